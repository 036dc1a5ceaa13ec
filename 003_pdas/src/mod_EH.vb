Module mod_EH
    ' The second argument is for the files shared with 002 (fs.vb), which pass ""; it is not logged.
    Public Sub lex(ex As Exception, Optional ByVal s_info As String = "")
        ' Errors go through the same queue as other messages and reach the file on the next timer
        ' tick.
        l("! fatal error: " & ex.Message)
    End Sub
End Module
