Imports SharpCompress.Archives
Imports SharpCompress.Archives.SevenZip
Imports SharpCompress.Common

Namespace cls_7ZipIO
    ''' <summary>
    ''' Reads the 7-Zip archives the document storage keeps (SharpCompress).
    ''' </summary>
    Public Class cls_7ZipIO

        ''' <summary>
        ''' Unpacks every file of s_fa into s_folder, overwriting files of the same name, and returns
        ''' the names of the unpacked files relative to s_folder, in archive order (the document's plain
        ''' text comes first). A broken or missing archive throws.
        ''' </summary>
        Public Function _decompress_fa2folder(ByVal s_fa As String, ByVal s_folder As String) As List(Of String)
            Dim lst_files As New List(Of String)
            Using arc As SevenZipArchive = SevenZipArchive.Open(s_fa)
                For Each ent As SevenZipArchiveEntry In arc.Entries
                    If ent.IsDirectory Then Continue For
                    ent.WriteToDirectory(s_folder, New ExtractionOptions With {.ExtractFullPath = True, .Overwrite = True})
                    lst_files.Add(ent.Key)
                Next
            End Using
            Return lst_files
        End Function

    End Class
End Namespace
