Imports System.Text

Module mod_Diacritics

    Public Function _removeDiacritics(ByVal input As [String]) As [String]
        'https://en.wikipedia.org/wiki/Windows-1252
        ''*
        '* Generate the normalized form FormD - this will break the combined
        '* characters into a simple character followed by a combining character
        '* to represent the accent.
        '*/
        Dim normalized As [String] = input.Normalize(NormalizationForm.FormD)
        Dim i_length As Integer = normalized.Length
        Dim sb_output As New StringBuilder()

        ''*
        '* Iterate through each character
        '*/
        For i As Integer = 0 To i_length - 1

            ''*
            '* Get the Unicode category of each character
            '*/
            Dim c As Char = normalized(i)
            Dim ucInfo As System.Globalization.UnicodeCategory = System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c)

            ''*
            '* If input char does not have a non-spacing mark, build the string
            '* to return - use a StringBuilder because it is more efficient.
            '*/
            If ucInfo <> Globalization.UnicodeCategory.NonSpacingMark Then
                sb_output.Append(normalized(i))

            End If
        Next

        ''*
        '* Special handling for the dotless letter ı
        '*/
        sb_output.Replace("ı", "i")

        ''*
        '* Return the string, converting the output from FormD to FormC normalization
        '*/
        Return sb_output.ToString().Normalize(NormalizationForm.FormC)

    End Function

End Module
