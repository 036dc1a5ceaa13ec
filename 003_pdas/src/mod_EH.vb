Module mod_EH
    Public Sub lex(ex As Exception)
        ' Errors go through the same queue as other messages and reach the file on the next timer
        ' tick.
        l("! fatal error: " & ex.Message)
    End Sub
End Module
