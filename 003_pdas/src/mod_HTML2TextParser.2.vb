''' <summary>
''' Returns the input unchanged and always sets b_Success to True.
''' </summary>
Module mod_HTML2TextParser
    Dim ctr As Integer = 0


    Public Function HTML2Text(ByVal HTMLString As String,
                              ByRef b_Success As Boolean) As String

        b_Success = True
        Return HTMLString
    End Function

End Module
