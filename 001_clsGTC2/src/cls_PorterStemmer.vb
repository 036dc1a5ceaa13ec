''' <summary>
''' Porter's suffix-stripping algorithm (1980) for one lowercase English word, e.g. "relational"
''' gives "relat" and "ponies" gives "poni". Words of one or two letters stay as they are.
''' </summary>
<Serializable()>
Public Class cls_PorterStemmer
    Implements StemmerInterface

    ' Each step's rules, longer suffixes before their own tails: the first suffix that matches
    ' decides, and when its stem's measure is too small the word stays unchanged in that step.
    Private Shared ReadOnly sa_Step2(,) As String = {{"ational", "ate"}, {"tional", "tion"}, {"enci", "ence"},
        {"anci", "ance"}, {"izer", "ize"}, {"abli", "able"}, {"alli", "al"}, {"entli", "ent"}, {"eli", "e"},
        {"ousli", "ous"}, {"ization", "ize"}, {"ation", "ate"}, {"ator", "ate"}, {"alism", "al"},
        {"iveness", "ive"}, {"fulness", "ful"}, {"ousness", "ous"}, {"aliti", "al"}, {"iviti", "ive"},
        {"biliti", "ble"}}
    Private Shared ReadOnly sa_Step3(,) As String = {{"icate", "ic"}, {"ative", ""}, {"alize", "al"},
        {"iciti", "ic"}, {"ical", "ic"}, {"ful", ""}, {"ness", ""}}
    Private Shared ReadOnly sa_Step4(,) As String = {{"al", ""}, {"ance", ""}, {"ence", ""}, {"er", ""},
        {"ic", ""}, {"able", ""}, {"ible", ""}, {"ant", ""}, {"ement", ""}, {"ment", ""}, {"ent", ""},
        {"ion", ""}, {"ou", ""}, {"ism", ""}, {"ate", ""}, {"iti", ""}, {"ous", ""}, {"ive", ""}, {"ize", ""}}

    Public Function stemTerm(ByVal s As String) As String Implements StemmerInterface.stemTerm
        If s Is Nothing OrElse s.Length <= 2 Then Return s
        Dim w As String = _step1a(s)
        w = _step1b(w)
        ' Step 1c: a final y becomes i when the stem has a vowel.
        If w.EndsWith("y", StringComparison.Ordinal) AndAlso _has_vowel(w.Substring(0, w.Length - 1)) Then w = w.Substring(0, w.Length - 1) & "i"
        w = _apply_rules(w, sa_Step2, 0)
        w = _apply_rules(w, sa_Step3, 0)
        w = _apply_rules(w, sa_Step4, 1)
        ' Step 5a: a final e goes when m > 1, or when m = 1 and the stem does not end consonant-vowel-consonant.
        If w.EndsWith("e", StringComparison.Ordinal) Then
            Dim s_stem As String = w.Substring(0, w.Length - 1)
            Dim m As Integer = _measure(s_stem)
            If m > 1 OrElse (m = 1 AndAlso Not _ends_cvc(s_stem)) Then w = s_stem
        End If
        ' Step 5b: a final double l becomes single when m > 1.
        If _measure(w) > 1 AndAlso _ends_double_consonant(w) AndAlso w.EndsWith("l", StringComparison.Ordinal) Then w = w.Substring(0, w.Length - 1)
        Return w
    End Function

    Private Function _step1a(ByVal w As String) As String
        If w.EndsWith("sses", StringComparison.Ordinal) OrElse w.EndsWith("ies", StringComparison.Ordinal) Then Return w.Substring(0, w.Length - 2)
        If w.EndsWith("ss", StringComparison.Ordinal) Then Return w
        If w.EndsWith("s", StringComparison.Ordinal) Then Return w.Substring(0, w.Length - 1)
        Return w
    End Function

    Private Function _step1b(ByVal w As String) As String
        If w.EndsWith("eed", StringComparison.Ordinal) Then
            If _measure(w.Substring(0, w.Length - 3)) > 0 Then Return w.Substring(0, w.Length - 1)
            Return w
        End If
        Dim s_stem As String
        If w.EndsWith("ed", StringComparison.Ordinal) Then
            s_stem = w.Substring(0, w.Length - 2)
        ElseIf w.EndsWith("ing", StringComparison.Ordinal) Then
            s_stem = w.Substring(0, w.Length - 3)
        Else
            Return w
        End If
        If Not _has_vowel(s_stem) Then Return w
        ' After ed or ing is removed: at, bl, iz take an e back; a double consonant other than l, s, z
        ' loses one letter; a short stem (m = 1, consonant-vowel-consonant) takes an e.
        If s_stem.EndsWith("at", StringComparison.Ordinal) OrElse s_stem.EndsWith("bl", StringComparison.Ordinal) OrElse s_stem.EndsWith("iz", StringComparison.Ordinal) Then Return s_stem & "e"
        If _ends_double_consonant(s_stem) AndAlso "lsz".IndexOf(s_stem(s_stem.Length - 1)) < 0 Then
            Return s_stem.Substring(0, s_stem.Length - 1)
        End If
        If _measure(s_stem) = 1 AndAlso _ends_cvc(s_stem) Then Return s_stem & "e"
        Return s_stem
    End Function

    Private Function _apply_rules(ByVal w As String, ByVal sa_rules(,) As String, ByVal i_MinMeasure As Integer) As String
        For i As Integer = 0 To sa_rules.GetUpperBound(0)
            If Not w.EndsWith(sa_rules(i, 0), StringComparison.Ordinal) Then Continue For
            Dim s_stem As String = w.Substring(0, w.Length - sa_rules(i, 0).Length)
            If _measure(s_stem) <= i_MinMeasure Then Return w
            ' "ion" goes only after s or t.
            If sa_rules(i, 0) = "ion" AndAlso Not (s_stem.EndsWith("s", StringComparison.Ordinal) OrElse s_stem.EndsWith("t", StringComparison.Ordinal)) Then Return w
            Return s_stem & sa_rules(i, 1)
        Next
        Return w
    End Function

    ''' <summary>
    ''' A letter other than a, e, i, o, u; y counts as a consonant only at the start or after a vowel.
    ''' </summary>
    Private Function _is_consonant(ByVal w As String, ByVal i As Integer) As Boolean
        If "aeiou".IndexOf(w(i)) >= 0 Then Return False
        If w(i) = "y"c Then Return i = 0 OrElse Not _is_consonant(w, i - 1)
        Return True
    End Function

    ''' <summary>
    ''' m in the word's form [C](VC)^m[V]: the number of vowel-consonant sequences, e.g. "trouble" 1,
    ''' "troubles" 2.
    ''' </summary>
    Private Function _measure(ByVal w As String) As Integer
        Dim m As Integer = 0
        Dim i As Integer = 0
        While i < w.Length AndAlso _is_consonant(w, i)
            i += 1
        End While
        While i < w.Length
            While i < w.Length AndAlso Not _is_consonant(w, i)
                i += 1
            End While
            If i >= w.Length Then Exit While
            While i < w.Length AndAlso _is_consonant(w, i)
                i += 1
            End While
            m += 1
        End While
        Return m
    End Function

    Private Function _has_vowel(ByVal w As String) As Boolean
        For i As Integer = 0 To w.Length - 1
            If Not _is_consonant(w, i) Then Return True
        Next
        Return False
    End Function

    Private Function _ends_double_consonant(ByVal w As String) As Boolean
        Dim n As Integer = w.Length
        Return n >= 2 AndAlso w(n - 1) = w(n - 2) AndAlso _is_consonant(w, n - 1)
    End Function

    ''' <summary>
    ''' Consonant-vowel-consonant at the end, the last not w, x or y, e.g. "hop" but not "snow".
    ''' </summary>
    Private Function _ends_cvc(ByVal w As String) As Boolean
        Dim n As Integer = w.Length
        If n < 3 Then Return False
        Return _is_consonant(w, n - 3) AndAlso Not _is_consonant(w, n - 2) AndAlso _is_consonant(w, n - 1) _
            AndAlso "wxy".IndexOf(w(n - 1)) < 0
    End Function
End Class
