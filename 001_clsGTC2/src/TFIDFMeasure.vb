''' <summary>
''' TF-IDF weights of a set of documents and the cosine similarity between two of them. Terms come
''' from Tokeniser.Partition (which drops StopWordsHandler's stop words) and are stemmed.
''' </summary>
Public Class TFIDFMeasure
    ''' <summary>
    ''' One weight vector per document, term mapped to weight; terms a document lacks are absent.
    ''' </summary>
    Private lst_Weights As New List(Of Dictionary(Of String, Double))

    ''' <summary>
    ''' A term's weight is its share of the document's terms times log(N / documents holding it),
    ''' so a term that every document holds weighs 0.
    ''' </summary>
    Public Sub New(ByVal documents As String())
        ' IsStopword reads the table this constructor fills.
        Dim st As New StopWordsHandler
        Dim tk As New Tokeniser
        Dim stemmer As StemmerInterface = New cls_PorterStemmer
        Dim lst_Counts As New List(Of Dictionary(Of String, Integer))
        Dim dic_DocFrequency As New Dictionary(Of String, Integer)
        For Each s_doc As String In documents
            Dim dic_count As New Dictionary(Of String, Integer)
            For Each s_token As String In tk.Partition(s_doc)
                Dim s_term As String = stemmer.stemTerm(s_token)
                If dic_count.ContainsKey(s_term) Then
                    dic_count(s_term) += 1
                Else
                    dic_count.Add(s_term, 1)
                    If dic_DocFrequency.ContainsKey(s_term) Then dic_DocFrequency(s_term) += 1 Else dic_DocFrequency.Add(s_term, 1)
                End If
            Next
            lst_Counts.Add(dic_count)
        Next
        For Each dic_count As Dictionary(Of String, Integer) In lst_Counts
            Dim i_total As Integer = 0
            For Each i_count As Integer In dic_count.Values
                i_total += i_count
            Next
            Dim dic_w As New Dictionary(Of String, Double)
            For Each kv As KeyValuePair(Of String, Integer) In dic_count
                dic_w.Add(kv.Key, (kv.Value / i_total) * Math.Log(documents.Length / dic_DocFrequency(kv.Key)))
            Next
            lst_Weights.Add(dic_w)
        Next
    End Sub

    ''' <summary>
    ''' Cosine of the angle between the two documents' weight vectors: 1 for the same terms in the
    ''' same proportions, 0 when they share no weighted term or either vector is empty.
    ''' </summary>
    Public Function GetSimilarity(ByVal doc_i As Integer, ByVal doc_j As Integer) As Double
        Dim dic_a As Dictionary(Of String, Double) = lst_Weights(doc_i)
        Dim dic_b As Dictionary(Of String, Double) = lst_Weights(doc_j)
        Dim dbl_dot As Double = 0, dbl_a As Double = 0, dbl_b As Double = 0
        For Each kv As KeyValuePair(Of String, Double) In dic_a
            dbl_a += kv.Value * kv.Value
            If dic_b.ContainsKey(kv.Key) Then dbl_dot += kv.Value * dic_b(kv.Key)
        Next
        For Each dbl_w As Double In dic_b.Values
            dbl_b += dbl_w * dbl_w
        Next
        If dbl_a = 0 OrElse dbl_b = 0 Then Return 0
        Return dbl_dot / Math.Sqrt(dbl_a * dbl_b)
    End Function
End Class
