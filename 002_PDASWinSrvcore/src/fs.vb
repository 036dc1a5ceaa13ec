' Provides file-system helpers that other code calls directly. Text files are read into a
' cls_IOResult (fts) and written or appended through a BinaryWriter (stf) or a StreamWriter
' (stf_b1). Further helpers check existence, get sizes, resolve paths, split names, copy folder
' trees and list files recursively. Several methods take a b_Trace flag that turns a relative name
' into one beside the executing assembly. Most methods catch their own exceptions, pass them to
' lex, and return an error-flagged result, Nothing or a default value instead of throwing.
Imports System.Text
Imports System.IO
Imports System.Reflection

Friend Module fs

#Region "File_System"

    Private obj_BinaryRdr As BinaryReader
    Private obj_BinaryWrtr As BinaryWriter
    Private h_File As Integer = 0


    ''' <summary>
    ''' CodeBase is URI-style, so the first six characters of its directory part are cut off to
    ''' leave a plain path.
    ''' </summary>
    Public Function _StartPath() As String
        _StartPath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.GetName.CodeBase).Substring(6)
    End Function

    Public Function fts(ByRef s_fnp As String, Optional ByVal b_Trace As Boolean = False, Optional ByVal b_AsUTF8 As Boolean = False, Optional ByVal b_UseAutomaticEncodingDetection As Boolean = False, Optional ByVal obj_UseEncoding As System.Text.Encoding = Nothing) As cls_IOResult

        '--------------The function opens the file, and returns the file buffer.-------------------------
        '--- obj_UseEncoding - means that we will use the declared encoding to load the data.
        '--- b_UseAutomaticEncodingDetection - means that the file system will try to detect the original encoding of the data and load the data using the data original encoding.
        '---
        '--- Note: The function can load TEXT FORMAT files only (encoding based)!
        '---------------
        Dim obj_IOResult As New cls_IOResult
        Dim s_fnp_Trace As String
        Dim encoding_To_Use As Encoding = Nothing

        Try

            '--------
            If b_Trace = True Then
                s_fnp_Trace = fs_Trace2App(s_fnp)
            Else
                s_fnp_Trace = s_fnp
            End If
            '---------------
            If b_AsUTF8 Then b_UseAutomaticEncodingDetection = False

            '---- prepare the encoding --------------------
            If Not obj_UseEncoding Is Nothing Then
                encoding_To_Use = obj_UseEncoding
            Else
                If b_UseAutomaticEncodingDetection = True Then
                    Return Nothing
                Else
                    If b_AsUTF8 Then
                        encoding_To_Use = Encoding.UTF8
                    Else
                        encoding_To_Use = Encoding.Default
                    End If
                End If
            End If

            '------------ read the file content into the result structure -------------------
            obj_IOResult.s_Buf = My.Computer.FileSystem.ReadAllText(s_fnp_Trace, encoding_To_Use)

            fts = obj_IOResult

        Catch ex As Exception
            lex(ex, "")
            obj_IOResult.ErEx = ex
            obj_IOResult.b_Error = True
            fts = obj_IOResult
            Exit Function
        End Try
    End Function

    Public Function stf(ByRef s_FP As String, s_Data As String, Optional b_Overwrite As Boolean = False, Optional ByVal b_Trace As Boolean = False, Optional ByVal b_AsUTF8 As Boolean = False) As cls_IOResult
        '---------------
        Dim obj_Encoding As Encoding = Nothing
        Dim obj_IOResult As New cls_IOResult

        ' A Nothing payload is flagged as an error with no ErEx, and no file is touched.
        If s_Data Is Nothing Then
            obj_IOResult.b_Error = True
            Return obj_IOResult
        End If

        '---------------
        If FS_FileExists(s_FP, b_Trace) Then
            If b_Overwrite Then
                Kill(s_FP)
            End If
        End If

        If b_AsUTF8 Then
            obj_Encoding = Encoding.UTF8
        Else
            obj_Encoding = Encoding.Default
        End If

        '--- 
        Using obj_FS As New FileStream(s_FP, FileMode.OpenOrCreate, FileAccess.Write)
            '---
            Using obj_BW As New BinaryWriter(obj_FS, obj_Encoding)

                If b_Overwrite = False Then obj_BW.Seek(CInt(obj_FS.Length), SeekOrigin.Begin)

                ' The string is written as encoded characters without the length prefix that
                ' BinaryWriter.Write(String) would add, so the file holds plain text; an empty
                ' string still creates the file.
                obj_BW.Write(CType(s_Data, Char()), 0, s_Data.Length)
                obj_BW.Flush()

            End Using
        End Using

        Return obj_IOResult

    End Function


    Public Sub stf_b1(ByRef s_FP As String, ByRef sb As StringBuilder)

        '-------------------
        Using sw As New StreamWriter(s_FP, True, System.Text.Encoding.Default, 131072)
            sw.Write(sb.ToString)
            sw.Close()
        End Using

    End Sub



    Public Function FS_GetFileSize(ByRef s_FN As String) As cls_IOResult
        Dim obj_IOResult As New cls_IOResult
        '--------
        '------------- 
        Try
            '---------
            Dim fi_In As New System.IO.FileInfo(s_FN)
            ' A missing file or a size beyond Integer range throws here and is reported through
            ' b_Error and ErEx.
            obj_IOResult.l_FileSize = CInt(fi_In.Length)
            FS_GetFileSize = obj_IOResult

        Catch ex As Exception
            obj_IOResult.b_Error = True
            obj_IOResult.ErEx = ex
            FS_GetFileSize = obj_IOResult
            Exit Function
        End Try
    End Function
    '_________________________________________________________
    Public Function fs_FileExists(ByRef s_FP As String, Optional ByVal b_Trace As Boolean = False) As Boolean
        Try
            '-------
            If b_Trace = True Then s_FP = fs_Trace2App(s_FP)
            '-------------
            fs_FileExists = System.IO.File.Exists(s_FP)

        Catch ex As Exception
            lex(ex, "")
            Exit Function
        End Try
    End Function
    '_______________________________________________________________________________
    Public Function fs_FolderExists(ByRef s_FP As String, Optional ByVal b_Trace As Boolean = False) As Boolean
        Try
            '------------
            If b_Trace = True Then s_FP = fs_Trace2App(s_FP)
            '--------------------
            fs_FolderExists = System.IO.Directory.Exists(s_FP)

        Catch ex As Exception
            lex(ex, "")
            Exit Function
        End Try
    End Function
    '__________________________________________________________
    Public Function fs_Trace2App(ByRef s_FN As String) As String
        ' This uses the assembly's Location, whereas _StartPath works from CodeBase.
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\" & s_FN
    End Function
    '_____________________________________________________________________
    Public Function fs_Trace2CurDir(ByRef s_FN As String) As String
        ' This resolves against the process's current directory, which can change at run time,
        ' unlike fs_Trace2App.
        Return CurDir() & "\" & s_FN
    End Function

#End Region

    Public Function GetFileTitleFromFNP(ByVal s_fnp As String) As String
        Try
            '---------------
            Dim l_idx As Integer = Math.Max(InStrRev(s_fnp, "\"), InStrRev(s_fnp, "/"))
            ' With no separator InStrRev returns 0 and the whole string comes back; "C:\a\b.txt"
            ' (or "/a/b.txt") gives "b.txt".
            GetFileTitleFromFNP = Right(s_fnp, s_fnp.Length - l_idx)
        Catch ex As Exception
            lex(ex, "")
            GetFileTitleFromFNP = ""
            Exit Function
        End Try
    End Function


    Public Function GetParentFolderFromFNP(ByVal s_fnp As String) As String
        Try
            '---------------
            Dim l_idx As Integer = InStrRev(s_fnp, "\")

            ' With no backslash, Left receives −1 and throws, so the catch returns "".
            GetParentFolderFromFNP = Left(s_fnp, l_idx - 1)

        Catch ex As Exception
            lex(ex, "")
            GetParentFolderFromFNP = ""
            Exit Function
        End Try
    End Function

    Public Function FolderExists(ByVal fnp As String) As Boolean
        Return Directory.Exists(fnp)
    End Function


    Public Sub fs_CopyDirectory(ByVal SourcePath As String, ByVal DestPath As String, Optional ByVal Overwrite As Boolean = False)
        Try
            '---------------
            Dim SourceDir As New DirectoryInfo(SourcePath)
            Dim DestDir As New DirectoryInfo(DestPath)

            If SourceDir.Exists Then

                ' Only the last level of the destination may be missing; its parent must already
                ' exist.
                If Not DestDir.Parent.Exists Then
                    Throw New DirectoryNotFoundException("Destination directory does not exist: " & DestDir.Parent.FullName)
                End If

                If Not DestDir.Exists Then
                    DestDir.Create()
                End If

                For Each File As FileInfo In SourceDir.GetFiles()
                    ' Without Overwrite, files that already exist at the destination are skipped
                    ' rather than raising an error.
                    If Overwrite Then

                        File.CopyTo(Path.Combine(DestDir.FullName, File.Name), True)

                    Else
                        If Not System.IO.File.Exists(Path.Combine(DestDir.FullName, File.Name)) Then
                            File.CopyTo(Path.Combine(DestDir.FullName, File.Name), False)
                        End If

                    End If
                Next

                ' Subfolders are copied by recursion, and each level creates its own destination
                ' folder.
                For Each SubDir As DirectoryInfo In SourceDir.GetDirectories()
                    fs_CopyDirectory(SubDir.FullName, Path.Combine(DestDir.FullName, SubDir.Name), Overwrite)
                Next

            Else
                Throw New DirectoryNotFoundException("Source directory does not exist: " & SourceDir.FullName)
            End If

        Catch ex As Exception
            lex(ex, "")
            Exit Sub

        End Try
    End Sub

    Public Function fs_GetFilesRecursive(ByVal s_RootFolder As String) As List(Of String)
        Try

            '------------------
            Dim result As List(Of String) = New List(Of String)() 'List that will hold the files and subfiles in path
            Dim stack As Stack(Of String) = New Stack(Of String)() 'Stack to hold the directories

            ' An explicit stack walks the tree depth-first without recursion; each folder's files
            ' are added before its subfolders are visited.
            stack.Push(s_RootFolder) 'Add the folder into the stack
            '------------------
            While stack.Count > 0 'Continue while there are directories in the stack
                Dim dir As String = stack.Pop() 'Get the next item from the stack
                Try
                    result.AddRange(Directory.GetFiles(dir, "*.*")) 'Add files from the current directory

                    Dim directoryName As String
                    For Each directoryName In Directory.GetDirectories(dir)
                        stack.Push(directoryName) 'add directories into the stack
                    Next

                Catch oEX As Exception
                    'Ignore if files/folder is protected so cannot be accessed
                    Continue While

                End Try
            End While
            '------------------
            fs_GetFilesRecursive = result

        Catch ex As Exception
            lex(ex, "")
            fs_GetFilesRecursive = Nothing
            Exit Function
        End Try
    End Function

    Public Function GetExtensionFormFN(ByVal s_FT As String) As String
        ' InStrRev is 1-based and Substring is 0-based, so "a.txt" gives 2 and returns "txt"; with
        ' no dot it gives 0 and returns the whole string.
        Dim l_idx As Integer = InStrRev(s_FT, ".")
        Return s_FT.Substring(l_idx)
    End Function

End Module
