''' <summary>
''' Loads two stop-word lists from embedded resources into dictionaries keyed by word. Each value is
''' the word's position among the distinct entries.
''' </summary>
<Serializable()>
Public Class cls_StopWords

    Public dic_StopWords_swng50 As New Dictionary(Of String, Integer)
    Public dic_StopWords_complete As New Dictionary(Of String, Integer)

    Public Sub New()

        Dim s_swng50 As String, s_swCompl As String, sa() As String
        s_swng50 = My.Resources.stopwords_50_swng_en
        s_swCompl = My.Resources.stopwords_complete_en
        ' Splits on carriage return only; Trim removes the line feed left on each entry, and a
        ' repeated word keeps its first index.
        sa = s_swng50.Split(Chr(13))
        For Each s As String In sa
            If dic_StopWords_swng50.ContainsKey(s.Trim) Then Continue For
            dic_StopWords_swng50.Add(s.Trim, dic_StopWords_swng50.Count)
        Next

        sa = s_swCompl.Split(Chr(13))
        For Each s As String In sa
            If dic_StopWords_complete.ContainsKey(s.Trim) Then Continue For
            dic_StopWords_complete.Add(s.Trim, dic_StopWords_complete.Count)
        Next


    End Sub

End Class
