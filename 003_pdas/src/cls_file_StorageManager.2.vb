''' <summary>
''' Empties the program's storage folders by deleting the files in each configured path. The paths
''' come from the shared settings object. Each public delete method chooses one folder, and all of
''' them use a common routine that tolerates a file failing to delete. A private routine also copies
''' files from a document_storage folder under the startup path into the database root.
''' </summary>
Public Class cls_file_StorageManager
#Region "Delete Storage Content"
    Public Sub New()

    End Sub

    Public Sub _delete_indexed_documents()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_indexed_documents())
    End Sub

    Public Sub _delete_documents_originals()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_documents_originals())
    End Sub

    Public Sub _delete_documents_searched()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_documents_searched())
    End Sub

    Public Sub _delete_originality_reports()
        ' Only .html files are removed here, so other files in the reports folder stay.
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_originality_reports(), "*.html")
    End Sub

    Public Sub _delete_tmp()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_temp())
    End Sub

    Public Sub _delete_xml_results()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_xml_results())
    End Sub

    ''' <summary>
    ''' Deletes only files that match the mask, never subfolders. Each file has its own Try, so one
    ''' locked file logs message 32 and the loop goes on. Success logs message 31. An empty folder
    ''' gives an upper bound of -1, so nothing runs. A missing folder throws in GetFiles, and the
    ''' outer handler logs it.
    ''' </summary>
    Private Sub iDeleteFolder(ByVal s_fNpath As String, Optional ByVal s_file_mask As String = "*.*")
        Try
            Dim a As String() = System.IO.Directory.GetFiles(s_fNpath, s_file_mask)
            Dim u As Integer = a.GetUpperBound(0)

            Dim i As Integer = 0
            For i = 0 To u
                Try
                    Kill(a(i))
                    l(gts(31) & a(i))
                Catch ex As Exception
                    l(gts(32) & a(i))
                End Try
            Next
        Catch ex As Exception
            Lex(ex)
        End Try
    End Sub
#End Region

#Region "Restore Scripts"
    Private Sub _restore_web_scripts()
        Try
            Dim s_fp_web As String
            s_fp_web = Application.StartupPath & "\document_storage"
            Dim a As String() = System.IO.Directory.GetFiles(s_fp_web, "*.*")

            Dim u As Integer = a.GetUpperBound(0)

            Dim i As Integer = 0
            For i = 0 To u
                Try
                    Dim s_fnp As String
                    Dim s_fnp_dest As String
                    s_fnp = a(i)
                    ' The destination keeps the source file's name but moves it under the database
                    ' root.
                    s_fnp_dest = gd.cls_PDAS_Settings.s_pdas_db_root & "\" & fs.GetFileTitleFromFNP(s_fnp)

                    FileCopy(s_fnp, s_fnp_dest)
                Catch ex As Exception
                    Lex(ex)
                End Try
            Next
        Catch ex As Exception
            Lex(ex)
        End Try
    End Sub
#End Region
End Class
