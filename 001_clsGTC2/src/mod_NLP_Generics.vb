Imports System.Text


''' <summary>
''' Small text helpers: character and word counts, and replacing form-feed characters with spaces in
''' a string or a StringBuilder.
''' </summary>
Friend Module mod_NLP_generics


    Public Function _get_chars_count_from_text(ByVal s_buf As String) As Integer

        Return s_buf.Length

    End Function


    ''' <summary>
    ''' Words are runs between spaces and the listed punctuation, so "Hi, you." counts 2; Nothing
    ''' input returns Nothing, which as Integer is 0.
    ''' </summary>
    Function _get_words_count_from_text(ByVal s_buf As String) As Integer

        Dim sa_words() As String
        If s_buf Is Nothing = True Then Return Nothing
        sa_words = s_buf.Split(New Char() {" "c, ","c, ";"c, "."c, "!"c, """"c, "("c, ")"c, "?"c}, StringSplitOptions.RemoveEmptyEntries)
        Return sa_words.GetUpperBound(0) + 1
    End Function

    ''' <summary>
    ''' ByRef, so the caller's variable receives the new string.
    ''' </summary>
    Public Sub _remove_non_unicodes(ByRef t As String)

        Dim sb As New StringBuilder
        sb.Append(t)
        sb.Replace(vbFormFeed, " ")
        t = sb.ToString
        sb = Nothing
    End Sub

    Public Sub _remove_non_unicodes(ByRef sb As StringBuilder)
        sb.Replace(vbFormFeed, " ")
    End Sub

End Module
