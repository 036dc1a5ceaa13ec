Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization

''' <summary>
''' Writes an object graph to a file with BinaryFormatter, reads one back, and renders an object as
''' XML text. The two file methods lock on the instance, so calls through the same serializer run
''' one at a time. Exceptions in them are caught, and reading then returns Nothing.
''' </summary>
Public Class cls_Serializer


    Public Sub _serialize_to_file(ByVal cls_Class As Object, ByVal s_fnp As String)

        Try
            SyncLock Me
                ' Nothing is checked before the stream opens, so no file is created or truncated
                ' for it.
                If cls_Class Is Nothing Then Return
                ' FileMode.Create truncates an existing file before writing.
                Using fs As New FileStream(s_fnp, FileMode.Create, FileAccess.Write)
                    Dim formatter As New BinaryFormatter
                    formatter.Serialize(fs, cls_Class)
                    fs.Flush()
                    fs.Close()
                End Using
            End SyncLock
        Catch ex As Exception
            fs.lex(ex)
        End Try
    End Sub

    Public Function _de_serialize_from_file(ByVal s_fnp As String)

        Try
            SyncLock Me
                ' OpenOrCreate makes an empty file if the path is missing; deserializing that
                ' empty stream throws, so the call returns Nothing and leaves the empty file
                ' behind.
                Dim fs As New FileStream(s_fnp, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Dim cls_Class As Object
                Dim formatter As New BinaryFormatter

                cls_Class = formatter.Deserialize(fs)
                fs.Close()
                Return cls_Class
            End SyncLock

        Catch ex As Exception
            fs.lex(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Not wrapped in Try: a Nothing argument or a type XmlSerializer cannot handle throws to the
    ''' caller, and only public fields and properties are written.
    ''' </summary>
    Public Function _obj_to_xml(cls_Class As Object) As String
        Dim serializer As New XmlSerializer(cls_Class.GetType)

        Using sw As New StringWriter
            serializer.Serialize(sw, cls_Class)
            Return sw.ToString
        End Using

    End Function

End Class
