' Writes objects to files and reads them back with BinaryFormatter, locking on the instance so
' calls through one instance do not overlap. Errors are logged through lex, and reading returns
' Nothing when it fails.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class cls_Serializer

    Public Sub _serialize_to_file(cls_Class As Object, s_fnp As String)
        Try
            SyncLock Me
                If cls_Class Is Nothing Then Exit Sub

                ' FileMode.Create replaces any existing file at this path.
                Using fs_Stream As New FileStream(s_fnp, FileMode.Create, FileAccess.Write)
                Dim fm_formatter As New BinaryFormatter
                fm_formatter.Serialize(fs_Stream, cls_Class)
                fs_Stream.Flush()
                fs_Stream.Close()
                End Using
            End SyncLock
        Catch ex As Exception
            lex(ex, "")
        End Try
    End Sub

    Public Function _de_serialize_from_file(s_fnp As String) As Object
        Try
            SyncLock Me
                ' OpenOrCreate creates an empty file when none exists; deserializing it then
                ' throws, so Nothing is returned.
                Using fs_Stream As New FileStream(s_fnp, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Dim fm_formatter As New BinaryFormatter
                Dim oa_Obj As Object = fm_formatter.Deserialize(fs_Stream)
                fs_Stream.Close()
                Return oa_Obj
                End Using
            End SyncLock
        Catch ex As Exception
            lex(ex, "")
            Return Nothing
        End Try
    End Function

End Class
