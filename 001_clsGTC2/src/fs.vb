' Provides file and folder helpers for reading and writing text, testing paths, copying and
' listing folders, and deleting files. fts and stf return a cls_IOResult that carries b_Error and
' the exception in place of throwing, while most other helpers catch exceptions, pass them to lex
' and return a neutral value. With b_Trace set, a relative name is joined to the application
' folder, and because several parameters are ByRef this can rewrite the caller's variable. stf
' keeps its writer in a module-level field, so calls to it must not overlap.
Imports System.IO
Imports System.Text

Module fs

    '************************************************************************************
    '* API (Application Programming Interface) Function - Standard Win32 API Function   *
    '************************************************************************************
    '  Win32 API definition:
    '
    '    DWORD GetTempPath (DWORD nBufferLength, LPTSTR lpBuffer)
    '
    '  Retrieves the path of the temporary file directory.
    '************************************************************************************
    Private Declare Ansi Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As System.Int64, ByVal lpBuffer As String) As System.Int64
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------


    Private obj_BinaryRdr As BinaryReader
    ''' <summary>
    ''' stf sets this field to Nothing after a normal close, so its final cleanup block closes the
    ''' writer only when a write failed partway.
    ''' </summary>
    Private obj_BinaryWrtr As BinaryWriter
    Private h_File As Int32 = 0

    ''' <summary>
    ''' Explicit obj_UseEncoding wins. Otherwise, if automatic detection is asked for, the function
    ''' returns without reading anything and without setting b_Error. Otherwise it reads as UTF-8 or
    ''' as Encoding.Default. For example, b_AsUTF8 = True together with detection = True clears the
    ''' detection flag and reads the file as UTF-8.
    ''' </summary>
    Public Function fts(ByRef s_fnp As String, Optional ByVal b_Trace As Boolean = False, Optional ByVal b_AsUTF8 As Boolean = False, Optional ByVal b_UseAutomaticEncodingDetection As Boolean = False, Optional obj_UseEncoding As System.Text.Encoding = Nothing) As cls_IOResult
        Dim res As New cls_IOResult
        Dim s_InternalLinkLocation As String
        Dim enc_target_Encoding As System.Text.Encoding = Nothing

        Try

            If b_Trace Then
                s_InternalLinkLocation = fs_Trace2App(s_fnp)
            Else
                s_InternalLinkLocation = s_fnp
            End If
            ' A UTF-8 request switches detection off, so the early return below is skipped for
            ' such calls.
            If b_AsUTF8 = True Then b_UseAutomaticEncodingDetection = False  'candidate for option "encoding"

            'If using manual defined option
            If obj_UseEncoding IsNot Nothing Then
                enc_target_Encoding = obj_UseEncoding
            Else
                If b_UseAutomaticEncodingDetection = True Then
                    Return res
                End If

                If b_AsUTF8 = True Then
                    enc_target_Encoding = System.Text.Encoding.UTF8
                Else
                    ' Encoding.Default depends on the runtime and on system settings, so the same
                    ' file can decode differently on another machine.
                    enc_target_Encoding = System.Text.Encoding.Default
                End If
            End If

            res.s_Buf = My.Computer.FileSystem.ReadAllText(s_InternalLinkLocation, enc_target_Encoding)
            Return res
        Catch ex As Exception
            res.ErEx = ex
            res.b_Error = True
            Return res
        End Try
    End Function

    ''' <summary>
    ''' Null data is reported as an error before the file is touched. Otherwise an existing file is
    ''' deleted first when b_Overwrite is set, or appended to when it is not. With b_Trace set, the
    ''' ByRef call to fs_FileExists rewrites s_FP, and the caller's variable too, to the
    ''' application-folder path, which Kill and the FileStream then use.
    ''' </summary>
    Public Function stf(ByRef s_FP As String, ByVal s_Data As String, Optional ByVal b_Overwrite As Boolean = False, Optional ByVal b_Trace As Boolean = False, Optional ByVal b_AsUTF8 As Boolean = False) As cls_IOResult
        Dim enc_encoding As System.Text.Encoding = Nothing
        Dim res As New cls_IOResult

        If s_Data Is Nothing Then
            res.b_Error = True
            Return res
        End If

        Try
            If fs_FileExists(s_FP, b_Trace) = True Then
                If b_Overwrite = True Then Kill(s_FP)
            End If

            If b_AsUTF8 = True Then
                enc_encoding = System.Text.Encoding.UTF8
            Else
                enc_encoding = System.Text.Encoding.Default
            End If

            Dim obj_FileStream As FileStream
            Try
                ' OpenOrCreate does not truncate the file, so a clean overwrite depends on the
                ' Kill above. Without it, bytes of a longer old file would remain after the new
                ' data.
                obj_FileStream = New FileStream(s_FP, FileMode.OpenOrCreate, FileAccess.Write)
                obj_BinaryWrtr = New IO.BinaryWriter(obj_FileStream, enc_encoding)
            Catch ex As IO.IOException
                res.b_Error = True
                Return res
            End Try

            If b_Overwrite = False Then
                ' Seeks to the end so that new data is appended. CInt throws OverflowException for
                ' files larger than Int32.MaxValue bytes, and the outer handler turns that into an
                ' error result.
                obj_BinaryWrtr.Seek(CInt(obj_FileStream.Length), SeekOrigin.Begin)
            End If
            Try

                ' Writing a char array encodes it with the writer's encoding and adds no length
                ' prefix, unlike Write(String), so the file holds plain text only.
                obj_BinaryWrtr.Write(s_Data.ToCharArray(), 0, s_Data.Length)
                obj_BinaryWrtr.Flush()
                ' Closing the writer also closes the FileStream underneath it, which releases the
                ' file.
                obj_BinaryWrtr.Close()
                obj_BinaryWrtr = Nothing ' reset variable to its default value (preventing the StreamWriter from being disposed more than once)
            Catch ex As Exception
                res.ErEx = ex
                res.b_Error = True
            End Try
        Catch ex As Exception
            res.ErEx = ex
            res.b_Error = True
        End Try

        ' Reached with a live writer only when a write failed after the writer was created. It
        ' closes the writer so the file handle is not left open.
        Try  'probably redundant...
            If Not obj_BinaryWrtr Is Nothing Then
                obj_BinaryWrtr.Close()
                obj_BinaryWrtr = Nothing
            End If
        Catch
        End Try
        Return res
    End Function

    Public Function FS_GetFileSize(ByRef s_FN As String) As cls_IOResult
        Dim res As New cls_IOResult
        Dim oFile As FileInfo
        Try
            oFile = New FileInfo(s_FN)
            ' A missing file makes Length throw, and a file larger than Int32.MaxValue bytes makes
            ' CInt overflow; both come back as b_Error with ErEx set.
            res.l_FileSize = CInt(oFile.Length)
        Catch ex As Exception
            res.b_Error = True
            res.ErEx = ex
        End Try
        Return res
    End Function

    Public Function fs_FileExists(ByRef s_FP As String, Optional ByVal b_Trace As Boolean = False) As Boolean
        Try
            ' Because s_FP is ByRef, the traced path replaces the caller's variable. File.Exists
            ' returns False rather than throwing for invalid or null paths.
            If b_Trace = True Then s_FP = fs_Trace2App(s_FP) 'replaced with Trace sPath call

            Return File.Exists(s_FP)
        Catch ex As Exception
            lex(ex)
            Return False
        End Try
    End Function

    Public Function fs_FolderExists(ByRef s_FP As String, Optional ByVal b_Trace As Boolean = False) As Boolean
        Try
            ' Rewrites the caller's path in the same ByRef way as fs_FileExists.
            If b_Trace = True Then s_FP = fs_Trace2App(s_FP) 'replaced with Trace sPath call

            Return Directory.Exists(s_FP)
        Catch ex As Exception
            lex(ex)
        End Try
        Return False
    End Function

    Public Function fs_Trace2App(ByRef s_FN As String) As String
        ' Plain concatenation with a backslash, so "data\a.txt" becomes the application folder
        ' followed by "\data\a.txt". A rooted path gets the prefix as well.
        Return My.Application.Info.DirectoryPath & "\" & s_FN
    End Function

    Public Function fs_Trace2CurDir(ByRef s_FN As String) As String
        Return CurDir() & "\" & s_FN
    End Function

    Public Function GetFileTitleFromFNP(ByVal s_fnp As String) As String
        Dim l_LastSlashPtr As Int32 = 0
        Try
            ' InStrRev returns the 1-based position of the last backslash, or 0 if there is none.
            ' For "dir\sub\b.txt" (13 chars, slash at 8), Right takes 5 chars and gives "b.txt".
            ' With no slash, the whole string comes back.
            l_LastSlashPtr = InStrRev(s_fnp, "\")
            Return Right(s_fnp, s_fnp.Length - l_LastSlashPtr)
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function

    Public Function GetParentFolderFromFNP(ByVal s_fnp As String) As String
        Dim l_LastSlashPtr As Int32 = 0
        Try
            l_LastSlashPtr = InStrRev(s_fnp, "\")
            ' For "dir\sub\b.txt", Left takes 7 chars and gives "dir\sub". With no slash the
            ' length is -1, Left throws, and the catch returns "".
            Return Left(s_fnp, l_LastSlashPtr - 1)
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function

    Public Function FolderExists(ByVal fnp As String) As Boolean
        Return Directory.Exists(fnp)
    End Function

    ''' <summary>
    ''' Copies recursively. Each recursive call has its own Try, so a failing subfolder is logged
    ''' and its siblings are still copied. A failure at any level leaves whatever was already copied
    ''' in place.
    ''' </summary>
    Public Sub fs_CopyDirectory(ByVal SourcePath As String, ByVal DestPath As String, Optional Overwrite As Boolean = False)
        Try
            Dim SourceDir As DirectoryInfo = New DirectoryInfo(SourcePath)
            Dim DestDir As DirectoryInfo = New DirectoryInfo(DestPath)
            ' the source directory must exist, otherwise throw an exception
            If (SourceDir.Exists) Then

                ' if destination SubDir's parent SubDir does not exist throw an exception
                If (Not DestDir.Parent.Exists()) Then
                    Throw New DirectoryNotFoundException("Destination directory does not exist: " + DestDir.Parent.FullName)
                End If

                If Not DestDir.Exists() Then
                    DestDir.Create()
                End If

                Dim File1 As IO.FileInfo
                For Each File1 In SourceDir.GetFiles
                    If Overwrite = True Then
                        ' Copies overwrite existing files only when Overwrite is set; otherwise
                        ' files that already exist are skipped without any error.
                        File1.CopyTo(Path.Combine(DestDir.FullName, File1.Name), True)
                    Else
                        If (Not File.Exists(Path.Combine(DestDir.FullName, File1.Name))) Then
                            File1.CopyTo(Path.Combine(DestDir.FullName, File1.Name), False)
                        End If
                    End If
                Next

                Dim SubDir As DirectoryInfo
                For Each SubDir In SourceDir.GetDirectories
                    fs_CopyDirectory(SubDir.FullName, Path.Combine(DestDir.FullName, SubDir.Name), Overwrite)
                Next
            Else
                Throw New DirectoryNotFoundException("Source directory does not exist: " + SourceDir.FullName)
            End If

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub


    Public Function fs_GetFilesRecursive(ByVal s_RootFolder As String) As List(Of String)
        Try

            ' An explicit stack walks the tree depth-first without recursion. The most recently
            ' pushed subfolder is listed next, so results are grouped by folder but not sorted.
            Dim dirsToCheck As New Stack(Of String)
            Dim fileList As New List(Of String)
            Dim currentDir As String

            dirsToCheck.Push(s_RootFolder)
            While dirsToCheck.Count > 0
                currentDir = dirsToCheck.Pop
                Try
                    ' Add all immediate file paths
                    fileList.AddRange(Directory.GetFiles(currentDir, "*.*"))

                    ' Loop through all subdirectories and add them to the stack.
                    Dim directoryName As String
                    For Each directoryName In Directory.GetDirectories(currentDir)
                        dirsToCheck.Push(directoryName)
                    Next

                Catch ex As Exception
                End Try
            End While
            Return fileList
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try

    End Function

    Public Function GetExtensionFormFN(ByVal s_FT As String) As String
        Dim last_dot As Integer
        last_dot = InStrRev(s_FT, ".")
        ' InStrRev is 1-based and Substring is 0-based, so the result begins just after the dot:
        ' "a.txt" gives position 2 and returns "txt". With no dot the position is 0 and the whole
        ' name comes back.
        Return s_FT.Substring(last_dot)
    End Function

    Public Function fs_IsFileInUse(ByVal s_fnp As String) As Boolean
        If File.Exists(s_fnp) Then
            Try
                ' Opening with FileShare.None fails with an IOException while another handle is
                ' open. Other exceptions, such as denied access, are not caught here, and a
                ' missing file counts as not in use.
                Using Str As New FileStream(s_fnp, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    Return False
                End Using
            Catch ex As IOException
                Return True
            End Try
        End If
        Return False
    End Function


    Public Function GetTemp() As String

        Dim s_temp As String
        Try
            s_temp = Path.GetTempPath()
            ' Removes the trailing backslash so callers can append one of their own.
            If s_temp.EndsWith("\") = True Then s_temp = s_temp.Substring(0, s_temp.Length - 1)

            Return s_temp
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function fs_GetUniqueFT() As String
        ' Hours, minutes and seconds plus up to three fraction digits, with trailing zeros dropped
        ' by FFF, so the length varies. Calls in the same millisecond, or at the same clock time
        ' on different days, return the same text.
        Return Format(Now, "HHmmssFFF")
    End Function

    Public Function IsFTValid(ByVal s_ft As String) As Boolean
        ' Checks file-name characters only; backslash is one of them, so a string that contains a
        ' path is rejected.
        For Each c As Char In Path.GetInvalidFileNameChars
            If s_ft.Contains(c) Then Return False
        Next
        Return True
    End Function

    Public Sub fs_KillFiles(ByVal f As String)
        Try
            Dim di As New System.IO.DirectoryInfo(f)
            Dim aryFi As System.IO.FileInfo() = di.GetFiles
            Dim fi As System.IO.FileInfo

            ' Deletes files in this folder only, not in subfolders. The first failure stops the
            ' loop, and the remaining files are left in place.
            For Each fi In aryFi
                Kill(fi.FullName)
            Next
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub


    Public Sub lex(ByVal ex As Exception)
        ' Debug.Print is compiled only when DEBUG is defined, so in other builds every error
        ' passed here is dropped silently.
        Debug.Print(ex.Message)
    End Sub


End Module
