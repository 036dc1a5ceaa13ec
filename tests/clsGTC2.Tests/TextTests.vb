''' <summary>
''' Texts: loading into sentences, words and fingerprints; keywords; stemming; TF-IDF.
''' </summary>
Public Class TextTests

    ''' <summary>
    ''' Loads the text into a new global space. b_Analysis sets b_vsm_DoCompleteAnalysis, which only
    ''' the keyword test turns on.
    ''' </summary>
    Private Shared Function _load(ByVal s_Text As String, Optional ByVal b_Analysis As Boolean = False) As cls_Text_ex
        Dim gs As New cls_GlobalSpace
        gs.cls_Parameters.b_vsm_DoCompleteAnalysis = b_Analysis
        Dim t As New cls_Text_ex
        t._load_text(s_Text, gs, True)
        Return t
    End Function

    <Fact>
    Public Sub Load_Text_Gives_Sentences_Words_And_Fingerprints()
        Dim t = _load("The old mill stood by the river. Farmers brought their grain to the mill.")
        Assert.Equal(2, t.lst_Sentences.Count)
        Dim s1 = t.lst_Sentences(1)
        ' "The old mill stood by the river." is 32 characters, and with its following space the
        ' second sentence starts at 33. Words are lowercased and keep the trailing period, and 7 +
        ' 7 gives 14 words.
        Assert.Equal(33, s1.i_Offset)
        Assert.Equal({"farmers", "brought", "their", "grain", "to", "the", "mill."}, s1.sa_words)
        Assert.Equal(14, t.i_WordsCount)
        Assert.NotEmpty(t.dic_FPs)
        For Each kv In t.dic_FPs
            Dim fp = kv.Value
            Dim s = t.lst_Sentences(fp.i_Sentence_ptr)
            ' Each fingerprint's offset is its sentence offset plus its first word's offset within
            ' that sentence, and its key is listed under its hash.
            Assert.Equal(s.i_Offset + s.ia_words_offsets(fp.i_start_word_idx), fp.i_FP_offset)
            Assert.Contains(kv.Key, t.dic_FPs_hashes(fp.i_Hash))
        Next
    End Sub

    <Fact>
    Public Sub Fingerprints_After_A_Word_Of_Punctuation_Only_Point_At_Their_First_Word()
        Dim s_Text = "alpha beta , gamma delta epsilon zeta eta theta."
        Dim gs As New cls_GlobalSpace
        gs.cls_Parameters.b_PreprocessWords_RemovePunctuationSigns = True
        Dim t As New cls_Text_ex
        t._load_text(s_Text, gs, True)
        ' Nine tokens give eight words, so the lone comma is dropped. Each fingerprint's offset
        ' must still point at text that begins with its first word.
        Assert.Equal(8, t.lst_Sentences(0).sa_words.Length)
        For Each fp In t.dic_FPs.Values
            Dim s_word = t.lst_Sentences(fp.i_Sentence_ptr).sa_words(fp.i_start_word_idx)
            Assert.StartsWith(s_word, s_Text.Substring(fp.i_FP_offset))
        Next
    End Sub

    <Fact>
    Public Sub Fingerprints_Are_Stored_With_Their_Words_Sorted()
        Dim t = _load("the quick brown fox jumps over the lazy dog.")
        For Each fp In t.dic_FPs.Values
            Dim sa = fp.s_FP.Split(" "c)
            Dim sa_sorted = CType(sa.Clone, String())
            Array.Sort(sa_sorted)
            ' Words inside a fingerprint are stored in Array.Sort order, and i_Hash is the String
            ' hash code of the stored text.
            Assert.Equal(sa_sorted, sa)
            Assert.Equal(fp.s_FP.GetHashCode, fp.i_Hash)
        Next
    End Sub

    <Fact>
    Public Sub Parallel_And_Sequential_Loads_Give_The_Same_Fingerprints()
        Dim sb As New Text.StringBuilder
        ' Forty near-identical sentences give many fingerprints to load. Alpha sort and duplicate
        ' removal are off for both runs so their outputs can be compared.
        For i = 1 To 40
            sb.Append("it was one of the best of all the mills that there were in the land near " & i & ". ")
        Next
        Dim lst As New List(Of String())
        For Each b In {False, True}
            Dim gs As New cls_GlobalSpace
            gs.cls_Parameters.b_DoUseParallel = b
            gs.cls_Parameters.b_DoFPAlphaSort = False
            gs.cls_Parameters.b_DoRemoveDuplicateFPs = False
            Dim t As New cls_Text_ex
            t._load_text(sb.ToString, gs, True)
            ' Loading must not switch alpha sort back on.
            Assert.False(gs.cls_Parameters.b_DoFPAlphaSort)
            Dim fps = t.dic_FPs.OrderBy(Function(kv) kv.Key).Select(Function(kv) kv.Value).ToList
            Dim ia = fps.Select(Function(fp) fp.i_Sentence_ptr).ToArray
            ' Only the sequential run must number keys in sentence order. For both runs, offset,
            ' type and text, sorted as strings, must match exactly.
            If Not b Then Assert.Equal(ia.OrderBy(Function(i) i), ia)
            Assert.Contains(fps, Function(fp) fp.pen_Type = cls_FP.pen_fp_type.sw_ngram)
            lst.Add(fps.Select(Function(fp) fp.i_FP_offset & " " & fp.pen_Type & " " & fp.s_FP).OrderBy(Function(s) s).ToArray)
        Next
        Assert.Equal(lst(0), lst(1))
    End Sub

    <Fact>
    Public Sub Ngram_Borrows_Up_To_The_Last_Word_Of_The_Next_Sentence()
        ' Start word 3 of the first sentence needs both words of the second: delta echo foxtrot. golf hotel.
        Dim t = _load("alpha bravo charlie delta echo foxtrot. golf hotel.")
        Assert.Contains(t.dic_FPs.Values, Function(fp) fp.i_Sentence_ptr = 0 AndAlso fp.i_start_word_idx = 3)
    End Sub

    <Fact>
    Public Sub Sentence_Bounds_At_Offsets_And_At_The_End()
        ' "Hello there. " is 13 characters, so the second sentence starts at 13 and offset 15
        ' falls inside it. The trailing space adds no third sentence.
        Dim t = _load("Hello there. See you soon. ")
        Assert.Equal(2, t.lst_Sentences.Count)
        Assert.Equal({"see", "you", "soon."}, t.lst_Sentences(1).sa_words)
        Assert.Same(t.lst_Sentences(1), t._get_Sentence_by_offset(15))
        Assert.Same(t.lst_Sentences(0), t._get_Sentence_by_offset(2))
    End Sub

    <Fact>
    Public Sub Keywords_Are_The_Most_Frequent_Words_Without_Stop_Words()
        ' river occurs 3 times, boat 2 and mill once, while the stop words "the" and "of" are left
        ' out. Keywords therefore come out by count, and the local index maps river's global id to
        ' 3.
        Dim t = _load("river boat river the the the river of of boat mill", True)
        Assert.Equal({"river", "boat", "mill"}, t.lst_Keywords)
        Assert.False(t.ptr_gs.dic_GlobalWordsIndex.ContainsKey("the"))
        Assert.Equal(3, t.dic_LocalTextIndex(t.ptr_gs.dic_GlobalWordsIndex("river")))
    End Sub

    <Fact>
    Public Sub Porter_Stemmer_Stems_Words()
        Dim st As New cls_PorterStemmer
        Dim sa_Cases = {"caresses=caress", "ponies=poni", "agreed=agre", "plastered=plaster", "hopping=hop",
                        "filing=file", "happy=happi", "sky=sky", "relational=relat", "generalizations=gener",
                        "oscillators=oscil", "replacement=replac", "adoption=adopt", "rate=rate", "cease=ceas"}
        For Each s In sa_Cases
            ' Each case is written as word=stem and split on the equals sign.
            Dim sa = s.Split("="c)
            Assert.Equal(sa(1), st.stemTerm(sa(0)))
        Next
    End Sub

    <Fact>
    Public Sub TFIDF_Similarity_Of_Two_Texts()
        Dim tf As New cls_TFIDFProcessor
        Dim s_a = "The old mill stood by the river for two hundred years"
        ' Identical texts score 1 and texts sharing no word score 0, both to six decimal places.
        ' Partial overlap must fall strictly between.
        Assert.Equal(1.0, tf.GetSimilarity(s_a, s_a), 6)
        Assert.Equal(0.0, tf.GetSimilarity("alpha bravo charlie delta echo foxtrot", "golf hotel india juliet kilo lima"), 6)
        Dim dbl = tf.GetSimilarity(s_a, "Farmers brought grain to the old mill by the river")
        Assert.InRange(dbl, 0.01, 0.99)
    End Sub

    <Fact>
    Public Sub TFIDF_Preprocess_Drops_The_First_Three_Words_Only()
        Dim tf As New cls_TFIDFProcessor
        Dim s = "The quick brown fox jumps over the lazy dog"
        ' _preprocess rewrites its ByRef argument. Only the first three words go, so the later
        ' "the" stays.
        tf._preprocess(s)
        Assert.Equal("fox jumps over the lazy dog", s)
        s = "The quick brown foxes jump over"
        tf._preprocess(s)
        Assert.Equal("foxes jump over", s)
    End Sub
End Class
