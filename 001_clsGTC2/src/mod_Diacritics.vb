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
        Dim length__1 As Integer = normalized.Length
        Dim output__2 As New StringBuilder()

        ''*
        '* Iterate through each character
        '*/
        For i As Integer = 0 To length__1 - 1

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
                output__2.Append(normalized(i))

            End If
        Next

        ''*
        '* Special handling for the dotless letter ı
        '*/
        output__2.Replace("ı", "i")

        ''*
        '* Return the string, converting the output from FormD to FormC normalization
        '*/
        Return output__2.ToString().Normalize(NormalizationForm.FormC)

    End Function

End Module
