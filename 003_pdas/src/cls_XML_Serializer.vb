Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Public Class cls_XML_Serializer

    ''' <summary>
    ''' The runtime type of obj_Object picks the serializer, so Nothing throws; the error is logged
    ''' and Nothing is returned.
    ''' </summary>
    Public Function _ObjectToXML(ByVal obj_Object As Object) As String
        Try
            '--------- Create a new XmlSerializer instance, specifying the type of object to serialize.
            Dim xmlSerial As New XmlSerializer(obj_Object.GetType())

            '--------- Create a new MemoryStream
            Dim memStream As MemoryStream = New MemoryStream()

            '--------- Create a new Xml writer - this will allow us to set the formatting to "Indented" so its easier to read.
            Dim xmlWriter As New XmlTextWriter(memStream, Text.Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented

            '--------- Serialise the object into a memory stream, then copy the stream contents into the result string 
            xmlSerial.Serialize(xmlWriter, obj_Object)
            memStream = xmlWriter.BaseStream

            Dim utfString As New Text.UTF8Encoding
            ' The UTF-8 writer emits a BOM that GetString keeps as a leading U+FEFF; Substring(1)
            ' drops it.
            Return utfString.GetString(memStream.ToArray()).Substring(1)
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' obj_Object must already hold an instance of the target type, since that type picks the
    ''' serializer; on success it is replaced by a new instance, and on failure it is left as
    ''' passed.
    ''' </summary>
    Public Sub _XMLToObject(ByVal s_XMLInput As String, ByRef obj_Object As Object)
        Try
            '--------- Create a new XmlSerializer instance, specifying the type of object to serialize.
            Dim xmlSerial As XmlSerializer = New XmlSerializer(obj_Object.GetType())

            '--------- Create a the datastream from s_XMLInput
            Dim byteArray() As Byte = Nothing

            '--------- convert it to byte-array
            Dim utfString As New Text.UTF8Encoding
            ' The bytes carry no BOM; the XML declaration, if any, is left for the serializer to
            ' read.
            byteArray = utfString.GetBytes(s_XMLInput)

            '--------- Use XMLTextReader to populate obgect
            Dim xmlstream As New MemoryStream(byteArray)

            '--------- load the byterray in the object
            obj_Object = xmlSerial.Deserialize(xmlstream)
        Catch ex As Exception
            lex(ex)
            If s_XMLInput IsNot Nothing AndAlso s_XMLInput.Length >= 16100 Then Debug.Print(s_XMLInput.Substring(16060, 40))
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites any existing file and writes UTF-8 with a BOM.
    ''' </summary>
    Public Sub _ObjectToXMLFile(ByVal obj_Object As Object, ByVal s_fnp As String)
        Try
            '--------- Create a new XmlSerializer instance, specifying the type of object to serialize.
            Dim myWriter As StreamWriter = New StreamWriter(s_fnp, False, Text.Encoding.UTF8)
            Dim xmlSerial As XmlSerializer = New XmlSerializer(obj_Object.GetType())

            '--------- Serialise the object into a file
            xmlSerial.Serialize(myWriter, obj_Object)

            myWriter.Close()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' As with _XMLToObject, obj_Object must already hold an instance of the expected type.
    ''' </summary>
    Public Sub _XMLFileToObject(ByVal s_fnp As String, ByRef obj_Object As Object)
        Try
            Dim xmlSerial As XmlSerializer = New XmlSerializer(obj_Object.GetType())

            Dim myFileStream As New StreamReader(s_fnp, Text.Encoding.UTF8)

            obj_Object = xmlSerial.Deserialize(myFileStream)
            myFileStream.Close()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Class
