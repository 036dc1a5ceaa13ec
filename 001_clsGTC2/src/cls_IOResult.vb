''' <summary>
''' Holds an error flag, an exception, a text buffer and a file size as public fields.
''' </summary>
Public Class cls_IOResult
    Public b_Error As Boolean
    Public ErEx As Exception
    Public s_Buf As String
    Public l_FileSize As Integer
End Class
