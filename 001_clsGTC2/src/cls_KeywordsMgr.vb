''' <summary>
''' Counts how often each non-empty, non-stop-word token occurs across a text's sentences, sorts the
''' tokens by falling count, and appends the most frequent ones to that text's keyword list. The cap
''' on how many are kept is fixed when the object is built. Stop words are looked up through the
''' text's own stop-word manager, which must be reachable before extraction runs.
''' </summary>
<Serializable()>
Public Class cls_KeywordsMgr


    <Serializable> Public Class cls_WordAndFrequency
        Public s_Word As String = ""
        Public i_Frequency As Integer = 0
    End Class

    ''' <summary>
    ''' Cap on keywords added per call; zero or a negative value adds none.
    ''' </summary>
    Private i_iMaxKeywordsCount As Integer = 0

    Public Sub _extract_Keywords(ByVal t As cls_Text_ex)

        Try
            Dim dic_WordCounter As New Dictionary(Of String, Integer)
            With t
                For Each s As cls_Sentence In .lst_Sentences
                    For Each w As String In s.sa_words
                        If w = "" Then Continue For
                        ' Matching is exact and case-sensitive against the dictionary keys, so the
                        ' words need the same form as the stop-word list.
                        If t.ptr_gs.cls_StopWordsManager.dic_StopWords_complete.ContainsKey(w) Then Continue For
                        If dic_WordCounter.ContainsKey(w) Then
                            dic_WordCounter(w) += 1
                        Else
                            dic_WordCounter.Add(w, 1)
                        End If

                    Next
                Next


                Dim lst_keywordsfreq As New List(Of cls_WordAndFrequency)
                For Each k As String In dic_WordCounter.Keys
                    Dim kwf As New cls_WordAndFrequency
                    kwf.s_Word = k
                    kwf.i_Frequency = dic_WordCounter.Item(k)
                    lst_keywordsfreq.Add(kwf)
                Next
                Dim ic As New ic_cls_WordAndFrequency_by_Frequency
                ' List.Sort is not stable, so words with equal counts come out in no fixed order,
                ' and a cut at the cap may keep either of two tied words.
                lst_keywordsfreq.Sort(ic)
                Dim i_Keywords_count As Integer = 0
                ' Keeps the smaller of word count and cap; with 7 distinct words and a cap of 5,
                ' the first 5 are added.
                If lst_keywordsfreq.Count <= i_iMaxKeywordsCount Then
                    i_Keywords_count = lst_keywordsfreq.Count
                Else
                    i_Keywords_count = i_iMaxKeywordsCount
                End If
                For i As Integer = 0 To i_Keywords_count - 1
                    If i > lst_keywordsfreq.Count - 1 Then Return
                    .lst_Keywords.Add(lst_keywordsfreq(i).s_Word)
                Next

            End With
        Catch ex As Exception
            ' Any failure is only printed, and keywords added before it stay in the list.
            Debug.Print("error in _extract_Keywords")
        End Try

    End Sub

    <Serializable> Public Class ic_cls_WordAndFrequency_by_Frequency
        Implements IComparer(Of cls_WordAndFrequency)

        ''' <summary>
        ''' Comparison is reversed so higher counts sort first; counts 5 and 3 return -1, putting
        ''' the 5-count word ahead.
        ''' </summary>
        Public Function Compare(x As cls_WordAndFrequency, y As cls_WordAndFrequency) As Integer Implements IComparer(Of cls_WordAndFrequency).Compare
            If x.i_Frequency < y.i_Frequency Then Return 1
            If x.i_Frequency > y.i_Frequency Then Return -1
            Return 0
        End Function
    End Class

    Public Sub New(ByVal i_MaxKeywordsCount As Integer)
        i_iMaxKeywordsCount = i_MaxKeywordsCount
    End Sub

End Class
