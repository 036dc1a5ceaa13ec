' Converts objects to and from XML text with XmlSerializer, and in both directions the serializer
' is chosen by the object's runtime type.
Imports System.Xml
Imports System.Xml.Serialization
Public Class cls_XML_Serializer
    Function _ObjectToXML(obj_Object As Object) As String

        Try
            Dim x As New XmlSerializer(obj_Object.GetType)

            Dim MemoryStream = New System.IO.MemoryStream()
            Dim xtw = New XmlTextWriter(MemoryStream, System.Text.Encoding.UTF8)
            xtw.Formatting = Xml.Formatting.Indented
            x.Serialize(xtw, obj_Object)
            MemoryStream = CType(xtw.BaseStream, IO.MemoryStream)
            Dim utf8 = New System.Text.UTF8Encoding()
            ' The UTF-8 writer emits a byte order mark, which decodes to a leading U+FEFF
            ' character; Substring(1) removes it so the text starts at the XML declaration.
            Return utf8.GetString(MemoryStream.ToArray()).Substring(1)

        Catch ex As Exception
            lex(ex, "")
            Return Nothing
        End Try


    End Function

    Sub _XMLToObject(s_XMLInput As String, ByRef obj_Object As Object)

        Try
            ' obj_Object must already hold an instance of the target type. On success the ByRef
            ' variable is replaced by the new object, and on failure it is left as it was.
            Dim x As New XmlSerializer(obj_Object.GetType)
            Dim utf8 = New System.Text.UTF8Encoding()
            Dim Data() As Byte = utf8.GetBytes(s_XMLInput)
            Dim ms = New System.IO.MemoryStream(Data)
            Dim xrs As New XmlReaderSettings()
            xrs.DtdProcessing = DtdProcessing.Prohibit
            xrs.XmlResolver = Nothing
            Using xr = XmlReader.Create(ms, xrs)
                obj_Object = x.Deserialize(xr)
            End Using

        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub


End Class
