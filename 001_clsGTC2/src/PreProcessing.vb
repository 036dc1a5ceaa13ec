' Normalises two texts and scores their similarity with a TF-IDF measure over a three-document
' array. GetSimilarity runs _preprocess on each text, which passes it through _removeDiacritics,
' lowercases it and turns punctuation and listed symbols into spaces. It then builds a fresh
' TFIDFMeasure and compares documents 0 and 1. StopWordsHandler fills a shared stop-word table
' once, and Tokeniser.Partition uses it to drop stop words.
Imports System.Text.RegularExpressions
Public Class cls_TFIDFProcessor
    Private tf As TFIDFMeasure
    Private sa_Documents(2) As String
    Dim dbl_iResult As Double
    Function GetSimilarity(s_Text1 As String, s_Text2 As String) As Double
        _preprocess(s_Text1)
        _preprocess(s_Text2)

        sa_Documents(0) = s_Text1
        sa_Documents(1) = s_Text2
        ' The third slot always holds "-", so the measure spans three documents while only the
        ' first two are compared.
        sa_Documents(2) = "-"
        Dim st As New StopWordsHandler
        tf = New TFIDFMeasure(sa_Documents)
        Return tf.GetSimilarity(0, 1)
    End Function
    Sub _preprocess(ByRef t As String)

        ' For texts over 20 characters, the first three words within the first 20 are dropped:
        ' "one two three four five six seven" keeps "four f" plus "ive six seven", giving "four
        ' five six seven".
        If t.Length > 20 Then
            Dim s_temp As String = t.Substring(0, 20) + " "
            Dim sa_temp() As String = s_temp.Split(" "c)
            Dim s_temp2 As String = ""
            ' Starting at index 3 skips three words, and stopping one short skips the empty item
            ' made by the appended space.
            For iX As Integer = 3 To sa_temp.GetUpperBound(0) - 1
                s_temp2 = s_temp2 + sa_temp(iX) + " "
            Next
            ' s_temp2 ends with one space more than the first 20 characters held.
            t = s_temp2.Substring(0, Math.Max(0, s_temp2.Length - 1)) + t.Substring(20)
        End If
        t = mod_Diacritics._removeDiacritics(t)
        Dim tSB As New System.Text.StringBuilder
        For Each c As Char In t
            If Not Char.IsPunctuation(c) Then
                tSB.Append(Char.ToLower(c))
            Else
                tSB.Append(" ")
            End If
        Next
        mod_NLP_generics._remove_non_unicodes(tSB)
        tSB.Replace(vbCrLf, "  ") : tSB.Replace(vbCr, " ") : tSB.Replace(vbLf, " ") : tSB.Replace(vbTab, " ") : tSB.Replace(Chr(160), " ")
        tSB.Replace("—", " ") : tSB.Replace("`", " ") : tSB.Replace("'", " ") : tSB.Replace(":", " ") : tSB.Replace("[", " ")
        tSB.Replace("]", " ") : tSB.Replace("\", " ") : tSB.Replace("/", " ") : tSB.Replace("#", " ") : tSB.Replace("№", " ") : tSB.Replace("&", " ")
        tSB.Replace("<", " ") : tSB.Replace(">", " ") : tSB.Replace("(", " ") : tSB.Replace(")", " ") : tSB.Replace("=", " ") : tSB.Replace("-", " ")
        tSB.Replace("_", " ") : tSB.Replace("}", " ") : tSB.Replace("{", " ")
        tSB.Replace("。", ".")

        ' Shrinks the runs of spaces left by the replacements above.
        tSB.Replace("   ", " ") : tSB.Replace("   ", " ") : tSB.Replace("  ", " ")
        t = tSB.ToString
    End Sub
End Class
Public Class StopWordsHandler
    ''' <summary>
    ''' Must be filled before the first StopWordsHandler is constructed, or the shared table stays
    ''' empty.
    ''' </summary>
    Public Shared stopWordsList As String() = New String(-1) {}
    Private Shared _stopwords As Hashtable = Nothing

    ''' <summary>
    ''' Stores newValue under key and returns the value previously stored there, so duplicate words
    ''' just overwrite.
    ''' </summary>
    Public Shared Function AddElement(ByVal collection As IDictionary, ByVal key As Object, ByVal newValue As Object) As Object

        Dim element As Object = collection(key)

        collection(key) = newValue

        Return element
    End Function

    Public Shared Function IsStopword(ByVal str As String) As Boolean
        ' Needs a StopWordsHandler constructed first, since the table is built only in New.
        Return _stopwords.ContainsKey(str.ToLower())
    End Function

    Public Sub New()
        If _stopwords Is Nothing Then
            _stopwords = New Hashtable()
            Dim dummy As Double = 0

            For Each word As String In stopWordsList
                AddElement(_stopwords, word, dummy)
            Next
        End If
    End Sub

End Class

Friend Class Tokeniser
    Public Shared Function ArrayListToArray(ByVal arraylist As ArrayList) As String()
        Dim p(arraylist.Count - 1) As String

        For i As Integer = 0 To arraylist.Count - 1
            p(i) = CStr(arraylist.Item(i))
        Next

        Return p
    End Function

    Public Function Partition(ByVal input As String) As String()
        Dim r As New Regex("([ \t{}():;. " & vbLf & "])")

        input = input.ToLower()

        Dim tokens As String() = r.Split(input)

        Dim tokens_corr As New ArrayList()
        For iX As Integer = 0 To tokens.Length - 1
            Dim m As MatchCollection = r.Matches(tokens(iX))
            ' The capture group makes Split keep delimiters as items, and this test drops them,
            ' blanks and stop words, so "the cat." yields only "cat" when "the" is a stop word.
            If m.Count <= 0 AndAlso tokens(iX).Trim().Length > 0 AndAlso Not StopWordsHandler.IsStopword(tokens(iX)) Then
                tokens_corr.Add(tokens(iX))
            End If
        Next

        Return ArrayListToArray(tokens_corr)
    End Function
End Class
Public Interface StemmerInterface
    Function stemTerm(ByVal s As String) As String
End Interface
