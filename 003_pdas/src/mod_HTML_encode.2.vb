' Removes HTML-sensitive characters and active content from strings. EncodeForHTML deletes
' characters rather than escaping them. KillMCode cuts out script and object blocks.
Imports System.Text.RegularExpressions

Module mod_HTML_encode
    Public Function EncodeForHTML(ByVal s_Data As String) As String
        Try
            ' The entity codes are matched without their semicolon, so "&#39;x" leaves ";x".
            s_Data = Replace(s_Data, "&#39", "")
            s_Data = Replace(s_Data, "&#34", "")
            s_Data = Replace(s_Data, "'", "")
            s_Data = Replace(s_Data, """", "")
            ' Bold and italic tags go before the bare angle brackets. Removing brackets first
            ' would leave a stray "b" or "i" in the text.
            s_Data = Replace(s_Data, "<b>", "")
            s_Data = Replace(s_Data, "</b>", "")
            s_Data = Replace(s_Data, "<i>", "")
            s_Data = Replace(s_Data, "</i>", "")
            s_Data = Replace(s_Data, "<", "")
            s_Data = Replace(s_Data, ">", "")
            Return s_Data
        Catch ex As Exception
            Lex(ex)
            Return ""
        End Try
    End Function

    Public Function KillMCode(ByVal s_html As String) As String
        Try
            ' // Kill all the scripting code
            Dim s_RealHTML As String = ""

            ' The lazy [\s\S]*? with Singleline cuts each script block separately, even across
            ' line breaks, so text between two blocks survives.
            s_RealHTML = Regex.Replace(s_html, "<script[^>]*>[\s\S]*?</script>", "",
               RegexOptions.IgnoreCase Or
               RegexOptions.Compiled Or
               RegexOptions.Singleline
            )

            s_html = Regex.Replace(s_RealHTML, "<object[^>]*>[\s\S]*?</object>", "",
                RegexOptions.IgnoreCase Or
                RegexOptions.Compiled Or
                RegexOptions.Singleline
            )
            Return s_html
        Catch ex As Exception
            Lex(ex)
            ' s_html is reassigned only after the second replace, so an error returns the original
            ' input.
            Return s_html
        End Try
    End Function

End Module
