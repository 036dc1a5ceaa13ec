''' <summary>
''' Loads two short texts into one global space, prints what the library makes of each, the
''' fingerprints they share (matched by hash) and their TF-IDF similarity.
''' </summary>
Module Program

    Sub Main()
        Dim s_Text1 As String = "The old mill stood by the river for two hundred years. Every spring the farmers brought their grain to the mill. The miller ground it into fine white flour! Was the work hard? It was."
        Dim s_Text2 As String = "Every spring the farmers brought their grain to the mill, and the miller ground it into fine white flour. Now the mill is a museum."

        Dim gs As New cls_GlobalSpace
        gs.cls_Parameters.b_vsm_DoCompleteAnalysis = True
        Dim t1 As New cls_Text_ex : t1._load_text(s_Text1, gs, True)
        Dim t2 As New cls_Text_ex : t2._load_text(s_Text2, gs, True)

        For Each t As cls_Text_ex In {t1, t2}
            Console.WriteLine("Text: " & t.lst_Sentences.Count & " sentences, " & t.dic_FPs.Count & " fingerprints")
            For Each s As cls_Sentence In t.lst_Sentences
                Console.WriteLine("  S" & s.i_index & " @" & s.i_Offset & ": " & s.s_RawText(t.s_OriginalText).Trim)
            Next
            Console.WriteLine("  keywords: " & String.Join(", ", t.lst_Keywords))
        Next

        ' The library leaves the matching to its caller: a fingerprint of text 1 whose hash text 2
        ' also holds gives a point (offset in text 1, offset in text 2).
        Dim lst_Points As New List(Of cls_SimPoint)
        For Each k As Integer In t1.dic_FPs.Keys
            Dim fp As cls_FP = t1.dic_FPs(k)
            If Not t2.dic_FPs_hashes.ContainsKey(fp.i_Hash) Then Continue For
            For Each k2 As Integer In t2.dic_FPs_hashes(fp.i_Hash)
                Dim sp As New cls_SimPoint With {.p = New Point(fp.i_FP_offset, t2.dic_FPs(k2).i_FP_offset), .hash = fp.i_Hash, .i_t1_FP_ptr = k, .i_t2_FP_ptr = k2}
                lst_Points.Add(sp)
                Console.WriteLine("shared (" & sp.p.X & ", " & sp.p.Y & "): " & fp.s_FP)
            Next
        Next
        Console.WriteLine("Shared fingerprints: " & lst_Points.Count)

        ' Stop words for the TF-IDF tokeniser; they must be set before its first use.
        StopWordsHandler.stopWordsList = New List(Of String)(gs.cls_StopWordsManager.dic_StopWords_complete.Keys).ToArray
        Console.WriteLine("TF-IDF similarity: " & New cls_TFIDFProcessor().GetSimilarity(s_Text1, s_Text2).ToString("0.000"))
    End Sub

End Module
