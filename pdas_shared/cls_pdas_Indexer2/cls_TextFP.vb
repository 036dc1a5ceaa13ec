Imports cls_GTC2

Namespace cls_pdas_Indexer2

    ''' <summary>
    ''' One word n-gram fingerprint of a text, as clsGTC2 makes it: hash, and character offset and
    ''' length in the text as given. The indexer stores these; the searcher looks them up.
    ''' </summary>
    Friend Class cls_TextFP
        Public i_hash As Integer
        Public i_offset As Integer
        Public i_length As Integer

        ''' <summary>
        ''' clsGTC2 with its default parameters, so that indexer and searcher agree. It keeps each
        ''' n-gram plain and stemmed (two hashes at the same place), adds the stop-word n-grams,
        ''' and keeps each hash once per text.
        ''' Its offsets refer to its lowercased, cleaned copy, which keeps the length and the
        ''' positions of the text given, so they hold for that text.
        ''' </summary>
        Friend Shared Function _get_text_FPs(ByVal s_text As String) As List(Of cls_TextFP)
            Dim lst As New List(Of cls_TextFP)
            If s_text.Trim = "" Then Return lst
            Dim gs As New cls_GlobalSpace
            Dim t As New cls_Text_ex
            t._load_text(s_text, gs, True)
            For Each fp As cls_FP In t.dic_FPs.Values
                lst.Add(New cls_TextFP With {.i_hash = fp.i_Hash, .i_offset = fp.i_FP_offset,
                                             .i_length = _fp_end(t, fp, gs.cls_Parameters.i_FP_length) - fp.i_FP_offset})
            Next
            Return lst
        End Function

        ''' <summary>
        ''' End of the n-gram's last word. As clsGTC2 builds them, an n-gram that runs past its
        ''' sentence takes the first words of the next one, and in the last sentence stops at
        ''' the last word. A stop-word n-gram is given as many words from its first stop word.
        ''' </summary>
        Private Shared Function _fp_end(ByVal t As cls_Text_ex, ByVal fp As cls_FP, ByVal i_FP_length As Integer) As Integer
            Dim s As cls_Sentence = t.lst_Sentences(fp.i_Sentence_ptr)
            Dim i_last As Integer = fp.i_start_word_idx + i_FP_length - 1
            Dim i_ub As Integer = s.sa_words.GetUpperBound(0)
            If i_last > i_ub Then
                If fp.i_Sentence_ptr + 1 < t.lst_Sentences.Count Then
                    Dim s_next As cls_Sentence = t.lst_Sentences(fp.i_Sentence_ptr + 1)
                    Dim i_idx As Integer = Math.Min(i_last - i_ub - 1, s_next.sa_words.GetUpperBound(0))
                    If i_idx >= 0 Then Return s_next.i_Offset + s_next.ia_words_offsets(i_idx) + s_next.sa_words(i_idx).Length
                End If
                i_last = i_ub
            End If
            Return s.i_Offset + s.ia_words_offsets(i_last) + s.sa_words(i_last).Length
        End Function
    End Class

End Namespace
