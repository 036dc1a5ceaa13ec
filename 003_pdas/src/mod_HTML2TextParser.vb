' Returns the HTML unchanged and always reports success, without stripping any tags.
Option Compare Text

Module mod_HTML2TextParser
    Private ctr As Integer = 0

    Public Function HTML2Text(ByVal HTMLString As String, ByRef b_Success As Boolean) As String
        b_Success = True
        Return HTMLString
    End Function
End Module
