' Strips HTML-sensitive content from strings. EncodeForHTML deletes quotes, numeric quote entities
' and angle brackets rather than escaping them, and KillMCode removes script and object elements.
Imports System.Text.RegularExpressions

Module mod_HTML_encode
    Public Function EncodeForHTML(ByVal s_Data As String) As String
        Try


            ' These patterns have no trailing semicolon, so "&#39;" leaves a ";" behind.
            s_Data = Replace(s_Data, "&#39", "")
            s_Data = Replace(s_Data, "&#34", "")


            s_Data = Replace(s_Data, "'", "")
            s_Data = Replace(s_Data, """", "")


            ' Whole bold and italic tags are removed before lone brackets, so "<b>x</b>" becomes
            ' "x" rather than "bx/b".
            s_Data = Replace(s_Data, "<b>", "")
            s_Data = Replace(s_Data, "</b>", "")
            s_Data = Replace(s_Data, "<i>", "")
            s_Data = Replace(s_Data, "</i>", "")
            s_Data = Replace(s_Data, "<", "")
            s_Data = Replace(s_Data, ">", "")

            Return s_Data
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try

    End Function


    Public Function KillMCode(ByVal s_html As String) As String
        Try

            Dim s_1st_step As String = ""


            ' The lazy [\s\S]*? ends each match at the first closing tag, so any text between two
            ' script blocks survives.
            s_1st_step = Regex.Replace(s_html, "<script[^>]*>[\s\S]*?</script>", "", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)

            s_html = Regex.Replace(s_1st_step, "<object[^>]*>[\s\S]*?</object>", "", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)

            Return s_html

        Catch ex As Exception
            ' s_html is reassigned only after both replacements succeed, so a failure returns the
            ' input unchanged.
            lex(ex)
            Return s_html
        End Try
    End Function
End Module
