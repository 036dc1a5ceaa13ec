''' <summary>
''' Holds the outcome of a file operation: error flag, exception, text buffer, byte size.
''' </summary>
Public Class cls_IOResult
    Public b_Error As Boolean
    Public ErEx As Exception
    Public s_Buf As String
    Public l_FileSize As Integer

End Class
