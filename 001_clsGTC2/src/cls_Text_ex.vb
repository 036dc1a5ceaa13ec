' Cleans a text, splits it into sentences and words with character offsets, and turns the words
' into hashed n-gram fingerprints. It can also count words against a word index shared through
' cls_GlobalSpace. _load_text drives everything. It lowercases and cleans the text, builds
' lst_Sentences, and counts words. It then optionally generates fingerprints: sliding word windows
' that may cross into the next sentence, their stemmed, deletion and odd/even variants, and chains
' of stop words. Next it removes duplicate fingerprints and, with complete analysis on, builds the
' global and local word indexes and extracts keywords. Fingerprints go into dic_FPs under
' insertion-numbered keys, with dic_FPs_hashes grouping keys by hash; both are written under
' SyncLock Me so sentences can be processed in parallel.
Imports System.Threading.Tasks


<Serializable()>
Public Class cls_Text_ex
    ''' <summary>
    ''' Total word tokens over all sentences after splitting and punctuation removal, repeats
    ''' included; set by _get_words_count.
    ''' </summary>
    Public i_WordsCount As Integer = 0 '<-count of individual words in text
    Public ptr_gs As cls_GlobalSpace
    Public lst_Sentences As New List(Of cls_Sentence) '<list of sentences in text
    Public s_OriginalText As String = "" '<original text
    Public s_IntactText As String = "" '<intact text
    ''' <summary>
    ''' Fingerprints keyed by the insertion number _add_FP hands out; after _remove_duplicate_FPs
    ''' the surviving keys keep their numbers.
    ''' </summary>
    Public dic_FPs As New Dictionary(Of Integer, cls_FP)
    ''' <summary>
    ''' Groups fingerprint keys by the string hash of the stored fingerprint text, so one bucket can
    ''' hold several keys.
    ''' </summary>
    Public dic_FPs_hashes As New Dictionary(Of Integer, List(Of Integer))
    Public b_isSpaceBased As Boolean = True
    ''' <summary>
    ''' Filled by _build_local_text_index with global word id mapped to the number of occurrences in
    ''' this text.
    ''' </summary>
    Public dic_LocalTextIndex As New Dictionary(Of Integer, Integer) '<global index to local index
    Public sia_TextVector() As Single
    Public cls_KeywordsMgr As cls_KeywordsMgr
    Public lst_Keywords As New List(Of String)
    Public i_SimWordsCount, i_SimCharsCount As Integer
    Public s_language As String = "undefined"
    ''' <summary>
    ''' True splits sentences into space-separated words; False makes every character its own word.
    ''' </summary>
    Dim b_do_SpaceBasedSplit As Boolean = False
    ''' <summary>
    ''' Joins words inside a fingerprint: a space in space-split mode, empty in character mode;
    ''' _split_into_words and _get_FP both reset it from b_do_SpaceBasedSplit.
    ''' </summary>
    Dim s_word_spacer As String = ""

    ''' <summary>
    ''' Order matters: word counting, fingerprints and indexes all read lst_Sentences, and both
    ''' local indexes look words up in the global index that _add_text_to_global_index fills just
    ''' before them.
    ''' </summary>
    Public Sub _load_text(ByVal t As String, ByRef gs As cls_GlobalSpace, ByVal b_UseSpaceSplit As Boolean)
        ptr_gs = gs
        b_do_SpaceBasedSplit = b_UseSpaceSplit
        Me.cls_KeywordsMgr = New cls_KeywordsMgr(ptr_gs.cls_Parameters.i_MaxKewordsToUse)
        With ptr_gs.cls_Parameters

            _remove_non_unicodes(t)
            s_IntactText = t
            ' This lowercased copy is what _split_text_into_sentences cleans and then overwrites,
            ' so sentence and word offsets point into the cleaned s_OriginalText while
            ' s_IntactText keeps the original casing.
            s_OriginalText = t.ToLower
            ' Heavy preprocessing is off here, so runs of spaces are kept rather than collapsed.
            _split_text_into_sentences(True, False)
            If ptr_gs.cls_Parameters.b_DoDebugPerformanceInfo = True Then
                Debug.Print("sentences #: " & lst_Sentences.Count)
            End If

            _get_words_count()
            If gs.cls_Parameters.b_GenerateFPs_onTextLoad = True Then
                _generate_FPs()
            End If

            If ptr_gs.cls_Parameters.b_DoRemoveDuplicateFPs = True Then
                _remove_duplicate_FPs()
            End If

            If .b_vsm_DoCompleteAnalysis = True Then
                _add_text_to_global_index(gs)
                _build_local_sentence_index(gs)
                _build_local_text_index(gs)
                ' Keywords are extracted last, after every index for this text has been built.
                Me.cls_KeywordsMgr._extract_Keywords(Me)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Walks every sentence and adds its sliding-window fingerprints and, when enabled, its
    ''' stop-word n-gram fingerprints, either in parallel or in sentence order.
    ''' </summary>
    Private Sub _generate_FPs()
        With ptr_gs.cls_Parameters
            Dim i_Charcount As Integer = 0
            Dim sb_FP As New System.Text.StringBuilder
            Dim sb_temp As New System.Text.StringBuilder
            If ptr_gs.cls_Parameters.b_DoUseParallel = True Then
                ' In parallel mode each sentence gets its own builder, since _get_FP fills and
                ' clears the builder it is given; the sequential branch reuses one builder, which
                ' _get_FP empties before returning.
                Parallel.ForEach(Of cls_Sentence)(Me.lst_Sentences, Sub(s)
                                                                        Dim sb_FP_s As New System.Text.StringBuilder
                                                                        If .b_GenerateRegularFPs = True Then
                                                                            Dim i As Integer
                                                                            ' Windows start every i_FP_step words: with step 2,
                                                                            ' length 3 and words w0..w5, starts are 0, 2 and 4,
                                                                            ' giving w0 w1 w2, w2 w3 w4, and w4 w5 plus the next
                                                                            ' sentence's first word.
                                                                            For i = 0 To s.sa_words.GetUpperBound(0) Step .i_FP_step
                                                                                _get_FP(s.sa_words, i, s, sb_FP_s)
                                                                            Next
                                                                        End If
                                                                        If .b_swng_GenerateFPs = True Then
                                                                            ' It turns sorting on for its own n-grams while it runs, so
                                                                            ' no other sentence's fingerprint is added meanwhile.
                                                                            SyncLock Me
                                                                                ' Monitor locks are re-entrant, so the SyncLock Me
                                                                                ' taken again inside _add_FP by this same thread
                                                                                ' does not block.
                                                                                _generate_FPs_from_SWNGs(s)
                                                                            End SyncLock
                                                                        End If
                                                                    End Sub)
            Else
                For Each s In lst_Sentences
                    If .b_GenerateRegularFPs = True Then
                        Dim i As Integer
                        For i = 0 To s.sa_words.GetUpperBound(0) Step .i_FP_step
                            _get_FP(s.sa_words, i, s, sb_FP)
                        Next
                    End If
                    If .b_swng_GenerateFPs = True Then
                        _generate_FPs_from_SWNGs(s)
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reorders a fingerprint's words in place so n-grams with the same words in any order give the
    ''' same text, e.g. "the cat sat" becomes "cat sat the".
    ''' </summary>
    Private Sub _alpha_sort_FP(ByRef sb As Text.StringBuilder)
        Dim s() As String = sb.ToString.Split(" ")
        Array.Sort(s)
        sb.Remove(0, sb.Length)
        sb.Append(String.Join(" ", s))
    End Sub

    ''' <summary>
    ''' Builds one window of i_FP_length words from i_start_word_idx and hands it to
    ''' _add_FP_and_variants; a window running past the sentence end borrows words from the
    ''' following sentence.
    ''' </summary>
    Private Sub _get_FP(ByVal s_words() As String, ByVal i_start_word_idx As Integer, ByVal s As cls_Sentence, ByRef sb_FP As Text.StringBuilder)
        If b_do_SpaceBasedSplit = True Then
            s_word_spacer = " "
        Else
            s_word_spacer = ""
        End If

        With ptr_gs.cls_Parameters
            ' Inclusive end of the window: start 2 with length 3 gives index 4.
            Dim i_last_word_idx As Integer = i_start_word_idx + .i_FP_length - 1
            Dim i As Integer
            For i = i_start_word_idx To i_last_word_idx
                ' The index is past this sentence's last word, so the word comes from the next
                ' sentence or the window is cut short.
                If i >= (s_words.GetUpperBound(0) + 1) Then
                    ' In the document's last sentence the window is stored with only the words it
                    ' has, e.g. "c d" instead of three words; _add_FP trims the trailing spacer.
                    If Me.lst_Sentences.Count = s.i_index + 1 Then
                        'reached last fp of the last sentence of the doc
                        _add_FP_and_variants(sb_FP, s, i_start_word_idx)
                        Exit For
                    End If
                    Dim sa_next_words() As String = lst_Sentences.Item(s.i_index + 1).sa_words
                    ' Position inside the next sentence: with four words (upper bound 3) and i =
                    ' 4, idx is 0, its first word.
                    Dim idx As Integer = (i - s_words.GetUpperBound(0) - 1)
                    ' The next sentence is too short to finish the window, so nothing is added and
                    ' the partial text is discarded by the clear after the loop.
                    If sa_next_words.GetUpperBound(0) < idx Then
                        Exit For
                    End If
                    ' Every word except the window's last is followed by the spacer, so the
                    ' finished fingerprint has no trailing separator.
                    If i < i_last_word_idx Then
                        sb_FP.Append(sa_next_words(idx) & s_word_spacer)
                    Else
                        sb_FP.Append(sa_next_words(idx))
                        'add fp
                        _add_FP_and_variants(sb_FP, s, i_start_word_idx)
                    End If
                Else
                    If i < i_last_word_idx Then
                        sb_FP.Append(s_words(i) & s_word_spacer)
                    Else
                        sb_FP.Append(s_words(i))
                        'add fp
                        _add_FP_and_variants(sb_FP, s, i_start_word_idx)
                    End If
                End If
            Next

            ' Leaves the builder empty for the next start index, whether or not a fingerprint was
            ' added.
            sb_FP.Remove(0, sb_FP.Length)
        End With
    End Sub

    ''' <summary>
    ''' Stores the window itself, then its stemmed form and its deletion and odd/even variants, each
    ''' as a separate fingerprint with the same sentence and start word.
    ''' </summary>
    Private Sub _add_FP_and_variants(ByVal sb_FP As Text.StringBuilder, ByVal s As cls_Sentence, ByVal i_start_word_idx As Integer)
        With ptr_gs.cls_Parameters
            _add_FP(sb_FP, s, i_start_word_idx)
            If .b_DoStemming = True Then
                ' _stem_FP repoints this local sb_FP at a new stemmed builder, so the variants
                ' below are built from stemmed words while the caller's builder keeps the
                ' unstemmed text.
                _stem_FP(sb_FP)
                _add_FP(sb_FP, s, i_start_word_idx)
            End If
            If .b_DoNgramExpand_byDeletion = True Then
                _ngram_expand_by_deletion(sb_FP, s, i_start_word_idx)
            End If
            If .b_DoNgramExpand_byOddEven = True Then
                _ngram_expand_by_odd_even(sb_FP, s, i_start_word_idx)
            End If
            ' Clears whichever builder sb_FP now refers to; with stemming on that is the stemmed
            ' copy, and the caller clears its own builder afterwards.
            sb_FP.Remove(0, sb_FP.Length)
        End With
    End Sub

    ''' <summary>
    ''' Turns the builder's text into a cls_FP, fills its position data and appends it under the
    ''' next key; empty text is ignored, so blank or fully deleted variants never become
    ''' fingerprints.
    ''' </summary>
    Private Sub _add_FP(ByVal sb As Text.StringBuilder, ByVal s As cls_Sentence, ByVal i_start_word_idx As Integer, _
                        Optional ByVal pen_fpt As cls_FP.pen_fp_type = cls_FP.pen_fp_type.regular_n_gram)
        Dim new_fp As New cls_FP
        With new_fp
            .s_FP = sb.ToString.Trim
            If .s_FP = "" Then
                Exit Sub
            End If

            ' The stored text and hash are the sorted ones; the caller's builder stays as it is.
            SyncLock Me
                If ptr_gs.cls_Parameters.b_DoFPAlphaSort = True Then
                    Dim sb_sorted As New Text.StringBuilder(.s_FP)
                    _alpha_sort_FP(sb_sorted)
                    .s_FP = sb_sorted.ToString
                End If
            End SyncLock

            .cls_Sentence = s
            .pen_Type = pen_fpt
            ' The hash is taken after the optional sort, so with sorting on "b a" and "a b" land
            ' in the same bucket.
            .i_Hash = .s_FP.GetHashCode
            .i_Sentence_ptr = s.i_index
            .i_start_word_idx = i_start_word_idx
            ' Absolute character position of the start word in s_OriginalText: a sentence at
            ' offset 120 whose start word is 7 characters in gives 127.
            .i_FP_offset = s.i_Offset + s.ia_words_offsets(i_start_word_idx)
        End With

        Dim i_idx As Integer = 0
        ' Keys are handed out as 0, 1, 2, … in insertion order. dic_FPs_hashes maps each hash to
        ' every key that has it. Sentences loaded in parallel add one at a time.
        SyncLock Me
            i_idx = Me.dic_FPs.Count
            dic_FPs.Add(i_idx, new_fp)
            If dic_FPs_hashes.ContainsKey(new_fp.i_Hash) Then
                dic_FPs_hashes(new_fp.i_Hash).Add(i_idx)
            Else
                Dim lst_temp As New List(Of Integer)
                lst_temp.Add(i_idx)
                dic_FPs_hashes.Add(new_fp.i_Hash, lst_temp)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Splits the fingerprint on spaces, runs each word through cls_PorterStemmer.stemTerm and
    ''' rejoins the results with single spaces.
    ''' </summary>
    Private Sub _stem_FP(ByRef sb_FP As System.Text.StringBuilder)
        Dim sb_temp As New Text.StringBuilder
        Dim stemmer As New cls_PorterStemmer
        Dim sa() As String = sb_FP.ToString.Split(" ")
        sb_temp.Remove(0, sb_temp.Length)
        Dim i As Integer
        For i = 0 To sa.GetUpperBound(0)
            If i = sa.GetUpperBound(0) Then
                sb_temp.Append(stemmer.stemTerm(sa(i)))
            Else
                sb_temp.Append(stemmer.stemTerm(sa(i)) & " ")
            End If
        Next
        ' Because sb_FP is ByRef, the caller's variable now points at the new builder; the builder
        ' it held before is left as it was.
        sb_FP = sb_temp

    End Sub

    ''' <summary>
    ''' Keeps one fingerprint per distinct hash of its stored text, then rebuilds dic_FPs_hashes so
    ''' each bucket lists only surviving keys.
    ''' </summary>
    Private Sub _remove_duplicate_FPs()
        If ptr_gs.cls_Parameters.b_DoDebugPerformanceInfo = True Then
            Debug.Print("gtc2: FPs count: " & Me.dic_FPs.Count.ToString)
        End If
        Dim dic_temp As New Dictionary(Of Integer, Integer)
        Dim dic_unique_FPs As New Dictionary(Of Integer, cls_FP)
        Dim lst_temp As New List(Of Integer)

        'find wich (unique) fp isn't in the dictionary and add it to the temp dic (uniques index)
        Dim fp_index, h As Integer
        For Each fp_index In Me.dic_FPs.Keys
            h = Me.dic_FPs.Item(fp_index).s_FP.GetHashCode
            ' The first key met with a given hash is kept and later ones are dropped, even from
            ' other sentences: keys 0 "a b", 1 "c d", 2 "a b" keep 0 and 1.
            If dic_temp.ContainsKey(h) = False Then
                dic_temp.Add(h, fp_index)
                dic_unique_FPs.Add(fp_index, Me.dic_FPs(fp_index))
            Else
                Me.dic_FPs_hashes.Remove(fp_index)
            End If
        Next
        If ptr_gs.cls_Parameters.b_DoDebugPerformanceInfo = True Then
            Debug.Print("gtc2: FPs uniqueue count: " & dic_temp.Count.ToString)
        End If
        ' Surviving keys keep their original numbers, so the key set can now have gaps, such as 0,
        ' 1, 3.
        Me.dic_FPs = dic_unique_FPs

        Dim lst_temp2 As New List(Of Integer)

        Dim dic_temp2 As New Dictionary(Of Integer, List(Of Integer))
        Dim i_key, i As Integer
        ' Filters each bucket down to keys still present; in the example the bucket for "a b" goes
        ' from 0, 2 to just 0.
        For Each i_key In dic_FPs_hashes.Keys
            lst_temp2 = New List(Of Integer)
            lst_temp = Me.dic_FPs_hashes.Item(i_key)
            For Each i In lst_temp
                If dic_FPs.ContainsKey(i) = True Then
                    lst_temp2.Add(i)
                End If
            Next
            dic_temp2.Add(i_key, lst_temp2)
        Next
        Me.dic_FPs_hashes = dic_temp2

        If ptr_gs.cls_Parameters.b_DoDebugEachFP = True Then
            For Each h In Me.dic_FPs.Keys
                Debug.Print(Me.dic_FPs(h).s_FP)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Linear scan for the sentence whose half-open range from its offset to offset plus length
    ''' contains i_offset; negative offsets or ones at or past the text end return Nothing, and
    ''' zero-length sentences never match.
    ''' </summary>
    Public Function _get_Sentence_by_offset(ByVal i_offset As Integer) As cls_Sentence
        Dim s As cls_Sentence
        For Each s In lst_Sentences
            If i_offset >= s.i_Offset AndAlso i_offset < s.i_Offset + s._length Then
                Return s
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds fingerprints built from chains of consecutive stop words from the swng50 list in one
    ''' sentence, leaving out the ordinary words between them.
    ''' </summary>
    Private Sub _generate_FPs_from_SWNGs(ByVal s As cls_Sentence)
        Dim b_DoFPAlphaSort As Boolean = ptr_gs.cls_Parameters.b_DoFPAlphaSort
        ' Sorting is forced on while these fingerprints are built because _add_FP reads this
        ' shared flag; the caller's setting is restored at the end.
        ptr_gs.cls_Parameters.b_DoFPAlphaSort = True
        '--phase 1: getting sw-ngs
        Dim lst_sws As New List(Of Integer)

        'gettin core stop words
        Dim c As Integer = 0
        Dim s_word As String
        ' Records word positions, not words: for "the cat is on the mat", if "the", "is" and "on"
        ' are listed, lst_sws holds 0, 2, 3, 4.
        For Each s_word In s.sa_words
            If ptr_gs.cls_StopWordsManager.dic_StopWords_swng50.ContainsKey(s_word) = True Then
                lst_sws.Add(c)
            End If
            c += 1
        Next

        '--phase 2: constructing the sw-fps
        Dim sb As New System.Text.StringBuilder
        Dim b_UseThreshold As Boolean = False

        Dim i_ngramm_min As Integer = ptr_gs.cls_Parameters.i_swng_NGramms_Min_length
        Dim i_ngramm_max_length As Integer = ptr_gs.cls_Parameters.i_swng_NGrammsMaxLength

        Dim b_stop As Boolean = False
        Dim i As Integer
        For i = 0 To lst_sws.Count - 1
            Dim j As Integer = 0
            sb.Remove(0, sb.Length)
            ' A chain starting at the i-th stop word appends up to i_ngramm_max_length + 1
            ' consecutive stop words, since d runs inclusively from 0.
            For d = 0 To i_ngramm_max_length
                If i + d > s.sa_words.GetUpperBound(0) - 1 Then
                    b_stop = True
                    Exit For
                End If

                If i + d > lst_sws.Count - 1 Then
                    Exit For
                End If

                ' A chain reaching a stop word in the sentence's final position sets b_stop, which
                ' ends processing of the whole sentence, not just this chain.
                If lst_sws.Item(i + d) > s.sa_words.GetUpperBound(0) - 1 Then
                    b_stop = True
                    Exit For
                End If

                sb.Append(s.sa_words(lst_sws.Item(i + d)))
                sb.Append(" ")
                ' j counts words appended before this one, so with a minimum of 2 the first
                ' fingerprint has three stop words and each further word adds a longer one: 3-, 4-
                ' and 5-word prefixes for a maximum of 4.
                If j >= i_ngramm_min Then
                    ' Every prefix of a chain records its first stop word's position as its start
                    ' word; the trailing space is trimmed in _add_FP.
                    _add_FP(sb, s, lst_sws.Item(i), cls_FP.pen_fp_type.sw_ngram)
                End If
                j += 1
            Next
            If b_stop = True Then
                Exit For
            End If
        Next

        ptr_gs.cls_Parameters.b_DoFPAlphaSort = b_DoFPAlphaSort
    End Sub

    ''' <summary>
    ''' Adds one fingerprint per word, each with that word left out: "a b c" yields "b c", "a c" and
    ''' "a b"; a one-word fingerprint gives only empty text, which _add_FP skips.
    ''' </summary>
    Private Sub _ngram_expand_by_deletion(ByVal sb_FP As System.Text.StringBuilder, ByVal s As cls_Sentence, ByVal i_start_word_idx As Integer)
        Dim sb_temp As New Text.StringBuilder
        Dim sa() As String = sb_FP.ToString.Split(" ")
        sb_temp.Remove(0, sb_temp.Length)

        Dim i As Integer
        Dim j As Integer
        For i = 0 To sa.GetUpperBound(0)
            For j = 0 To sa.GetUpperBound(0)
                If i = j Then
                    Continue For
                End If
                ' The final word gets no separator; when the final word is the one skipped, the
                ' trailing space is trimmed later in _add_FP.
                If j = sa.GetUpperBound(0) Then
                    sb_temp.Append(sa(j))
                Else
                    sb_temp.Append(sa(j) & " ")
                End If
            Next
            _add_FP(sb_temp, s, i_start_word_idx)
            sb_temp.Remove(0, sb_temp.Length)
        Next

    End Sub

    ''' <summary>
    ''' Adds the words at even positions and those at odd positions as two fingerprints; the loop
    ''' stops one short, so the final word is in neither: "a b c d e" gives "a c" and "b d".
    ''' </summary>
    Private Sub _ngram_expand_by_odd_even(ByVal sb_FP As System.Text.StringBuilder, ByVal s As cls_Sentence, ByVal i_start_word_idx As Integer)

        Dim sb_temp_even As New Text.StringBuilder
        Dim sb_temp_odd As New Text.StringBuilder
        Dim sa_words() As String = sb_FP.ToString.Split(" ")
        Dim i As Integer


        For i = 0 To sa_words.GetUpperBound(0) - 1
            If i Mod 2 = 0 Then
                sb_temp_even.Append(sa_words(i) & " ")
            Else
                sb_temp_odd.Append(sa_words(i) & " ")
            End If
        Next


        ' A one-word fingerprint leaves both groups empty and a two-word one leaves the odd group
        ' empty; _add_FP skips empty text.
        _add_FP(sb_temp_even, s, i_start_word_idx)
        _add_FP(sb_temp_odd, s, i_start_word_idx)

    End Sub

    ''' <summary>
    ''' Sums word-array lengths over all sentences; a sentence with no words has an empty array and
    ''' adds 0.
    ''' </summary>
    Private Sub _get_words_count()
        Dim words_count As Integer = 0
        Dim s As cls_Sentence
        For Each s In Me.lst_Sentences
            words_count += s.sa_words.GetUpperBound(0) + 1
        Next
        i_WordsCount = words_count
    End Sub

    ''' <summary>
    ''' Cleans s_OriginalText, stores the cleaned copy back into it, finds sentence starts after
    ''' terminators, and builds lst_Sentences with offsets, lengths, words and word offsets.
    ''' </summary>
    Public Sub _split_text_into_sentences(ByVal b_Preprocess As Boolean, ByVal b_HeavyPreprocess As Boolean)
        Dim lst_sentences As New List(Of cls_Sentence)
        Dim sb_text As New System.Text.StringBuilder
        Dim start_pos As Integer = 0
        sb_text.Append(s_OriginalText)

        _remove_non_unicodes(sb_text)

        ' Each replacement swaps in the same number of characters, e.g. the two-character CR LF
        ' becomes two spaces, so positions in the cleaned text match those in the text it was
        ' built from.
        sb_text.Replace(vbCrLf, "  ")
        sb_text.Replace(vbCr, " ")
        sb_text.Replace(vbLf, " ")
        sb_text.Replace(vbTab, " ")
        sb_text.Replace(ChrW(160), " ")
        sb_text.Replace(ChrW(8212), " ")
        sb_text.Replace(ChrW(96), " ")
        sb_text.Replace("'", " ")
        sb_text.Replace(":", " ")
        sb_text.Replace("[", " ")
        sb_text.Replace("]", " ")
        sb_text.Replace("\", " ")
        sb_text.Replace("/", " ")
        sb_text.Replace("#", " ")
        sb_text.Replace("№", " ")
        sb_text.Replace("&", " ")
        sb_text.Replace("<", " ")
        sb_text.Replace(">", " ")
        sb_text.Replace("(", " ")
        sb_text.Replace(")", " ")
        sb_text.Replace("=", " ")
        sb_text.Replace("-", " ")
        sb_text.Replace("_", " ")
        sb_text.Replace("}", " ")
        sb_text.Replace("{", " ")
        ' Quote marks are blanked only beside a space or comma, two characters for two, so offsets
        ' stay aligned.
        sb_text.Replace(" """, "  ")
        sb_text.Replace("""" & " ", "  ")
        sb_text.Replace("," & """", "  ")
        sb_text.Replace("""" & ",", "  ")
        sb_text.Replace("。", ".")
        ' Collapsing space runs shortens the text, so with heavy preprocessing cleaned offsets no
        ' longer match pre-cleaning positions.
        If b_HeavyPreprocess = True Then
            sb_text.Replace("   ", " ")
            sb_text.Replace("   ", " ")
            sb_text.Replace("  ", " ")
        End If

        Dim i_len_1, i_len_2 As Integer
        i_len_1 = sb_text.ToString.Length
        If ptr_gs.cls_Parameters.b_RemoveDiacritics = True Then
            Me.s_OriginalText = _removeDiacritics(sb_text.ToString)
            i_len_2 = Me.s_OriginalText.Length
            ' A changed length means diacritic removal shifted characters and offsets would no
            ' longer line up; this is only reported, not corrected.
            If i_len_1 <> i_len_2 Then
                Debug.Print("diacritics control failed!")
            End If

        Else
            Me.s_OriginalText = sb_text.ToString
        End If

        ' A break follows a terminator followed by a space or a quote; for quote patterns the
        ' break lands on the quote itself.
        Dim sa_sentence_terminators() As String = {". ", ".""", "! ", "!""", "? ", "?""", "… ", "…""", "» ", "»."}
        Dim li_breaks As New List(Of Integer)
        Dim s_pattern As String
        For Each s_pattern In sa_sentence_terminators
            start_pos = Me.s_OriginalText.IndexOf(s_pattern, 0, StringComparison.OrdinalIgnoreCase)
            ' IndexOf's -1 ends the loop, and so does a match at position 0, because the test is
            ' greater than 0.
            While start_pos > 0
                Dim j, v As Integer
                v = 0
                ' Skips the spaces after the terminator's first character: for "hi. there", ". "
                ' is at 2, one space is counted and the break lands on "t" at 4.
                For j = start_pos + 1 To Me.s_OriginalText.Length - 1
                    If Me.s_OriginalText.Substring(j, 1) = " " Then
                        v += 1
                    Else
                        start_pos += v + 1
                        Exit For
                    End If
                Next
                ' Only spaces follow up to the end of the text: no sentence starts here.
                If j = Me.s_OriginalText.Length Then Exit While
                li_breaks.Add(start_pos)
                Dim search_offset As Integer = 0
                While True
                    ' The next search starts at the new break; a match exactly there is stepped
                    ' over one character at a time so the scan keeps moving forward.
                    search_offset = Me.s_OriginalText.IndexOf(s_pattern, start_pos, StringComparison.OrdinalIgnoreCase)
                    If search_offset = start_pos Then
                        start_pos += 1
                    Else
                        Exit While
                    End If
                End While
                start_pos = search_offset
            End While
        Next
        'now we are certain of all borders - later create the actual sentences
        li_breaks.Add(0)
        ' Adding 0 and the text length makes neighbouring break pairs cover the whole text; an
        ' empty text gives breaks 0 and 0 and one empty sentence.
        li_breaks.Add(Me.s_OriginalText.Length)
        li_breaks.Sort()

        Dim i As Integer
        ' Each pair of neighbouring breaks becomes one sentence, so sentence offsets and lengths
        ' tile the cleaned text without gaps.
        For i = 0 To li_breaks.Count - 2
            Dim t As New cls_Sentence
            With t
                .i_Offset = li_breaks.Item(i)
                .i_index = lst_sentences.Count
                ._length = li_breaks.Item(i + 1) - li_breaks.Item(i)
            End With
            ' Words are split before punctuation stripping, so word offsets refer to the
            ' unstripped tokens.
            _split_into_words(t)
            If ptr_gs.cls_Parameters.b_PreprocessWords_RemovePunctuationSigns = True Then
                _preprocess_words(t)
            End If
            lst_sentences.Add(t)

        Next

        ' Replaces the previous list outright; i_index equals list position, which _get_FP relies
        ' on to find the next sentence.
        Me.lst_Sentences = lst_sentences
    End Sub

    ''' <summary>
    ''' Splits the sentence's raw text into words and records each word's start offset within the
    ''' sentence; blank pieces are dropped but still advance the offset.
    ''' </summary>
    Private Sub _split_into_words(ByRef s As cls_Sentence)
        Dim words As New List(Of String)
        Dim words_offsets As New List(Of Integer)
        Dim sa() As String = Nothing
        If b_do_SpaceBasedSplit = True Then
            sa = s.s_RawText(Me.s_OriginalText).Split(" ")
            s_word_spacer = " "
        Else
            s_word_spacer = ""
            ' In character mode every character becomes a one-character word, so fingerprints are
            ' character n-grams joined with no spacer.
            Dim sa_temp_char() As Char = s.s_RawText(Me.s_OriginalText).ToCharArray
            ReDim sa(sa_temp_char.GetUpperBound(0))
            Dim i_char_idx As Integer = 0
            For Each ch As Char In sa_temp_char
                sa(i_char_idx) = sa_temp_char(i_char_idx)
                i_char_idx += 1
            Next
        End If
        Dim ia_word_offsets(sa.GetUpperBound(0) + 2) As Integer
        ia_word_offsets(0) = 0
        Dim i_word_idx As Integer = 0
        Dim i_pos_increment As Integer = 0
        For Each s_word As String In sa
            ' Running end position of each piece plus its spacer: "hi  you" splits into "hi", ""
            ' and "you" with starts 0, 3 and 4, so the kept words are "hi" at 0 and "you" at 4.
            i_pos_increment += s_word.Length + s_word_spacer.Length
            ia_word_offsets(i_word_idx + 1) = i_pos_increment
            If s_word.Trim <> "" Then
                words.Add(s_word.Trim)
                words_offsets.Add(ia_word_offsets(i_word_idx))
            End If
            i_word_idx += 1
        Next

        ' With no words c is -1, and ReDim to -1 gives empty arrays rather than an error.
        Dim c As Integer = words.Count - 1
        ReDim s.sa_words(c)
        ReDim s.ia_words_offsets(c)
        Dim i As Integer
        For i = 0 To c
            s.sa_words(i) = words.Item(i)
            s.ia_words_offsets(i) = words_offsets.Item(i)
        Next
        c = ia_word_offsets.GetUpperBound(0)
        ia_word_offsets(c) = s.s_RawText(Me.s_OriginalText).Length
    End Sub

    ''' <summary>
    ''' Strips every Char.IsPunctuation character from each word, lowercases it, and drops words
    ''' that become empty together with their offsets.
    ''' </summary>
    Private Sub _preprocess_words(ByRef s As cls_Sentence)
        Dim sb As New System.Text.StringBuilder
        Dim U As Integer = s.sa_words.GetUpperBound(0)
        Dim li_temp As New List(Of String)
        Dim li_offsets As New List(Of Integer)
        Dim l As Integer
        For i = 0 To U
            Dim s_temp As String = s.sa_words(i)
            For j = 0 To s_temp.Length - 1
                Dim c As Char = s_temp(j)
                If Char.IsPunctuation(c) = False Then
                    sb.Append(c)
                End If
            Next
            If sb.Length <> 0 Then
                li_temp.Add(sb.ToString.ToLower)
                ' The offset stays that of the original token, so for "«hi" the word "hi" still
                ' points at the "«".
                li_offsets.Add(s.ia_words_offsets(i))
            End If
            sb.Remove(0, sb.Length)
        Next
        ' An all-punctuation sentence leaves li_temp empty, and ReDim to -1 gives an empty array.
        ReDim s.sa_words(li_temp.Count - 1)
        l = 0
        Dim s_word_temp As String
        For Each s_word_temp In li_temp
            s.sa_words(l) = s_word_temp.Trim
            l += 1
        Next
        s.ia_words_offsets = li_offsets.ToArray
    End Sub

    '"pbs_add_text_to_global_index()"
    Private Sub _add_text_to_global_index(ByRef gs As cls_GlobalSpace)
        ' Adds each non-stop word that gs has not seen, numbering new words by the index size;
        ' words already present, including ones from texts loaded earlier into the same gs, keep
        ' their numbers. A Nothing gs is replaced by a fresh one, returned to the caller through
        ' ByRef.
        If gs Is Nothing Then
            gs = New cls_GlobalSpace
            gs.dic_GlobalWordsIndex = New Dictionary(Of String, Integer)
            gs.dic_iGlobalWordsIndex = New Dictionary(Of Integer, Integer)
        End If

        Dim s As cls_Sentence
        For Each s In Me.lst_Sentences
            Dim sa() As String = s.sa_words
            Dim w As String
            For Each w In sa
                If ptr_gs.cls_StopWordsManager.dic_StopWords_complete.ContainsKey(w) = True Then
                    Continue For
                End If
                If gs.dic_GlobalWordsIndex.ContainsKey(w) = True Then
                    Continue For
                End If
                gs.dic_GlobalWordsIndex.Add(w, gs.dic_GlobalWordsIndex.Count)
                ' Maps the new id to the index size after adding, i.e. id + 1: the first word, id
                ' 0, is stored as 0 to 1.
                gs.dic_iGlobalWordsIndex.Add(gs.dic_GlobalWordsIndex.Item(w), gs.dic_GlobalWordsIndex.Count)
            Next
        Next

        ' gs.sa_words is rebuilt from every indexed word on each call, not only this text's words.
        ReDim gs.sa_words(gs.dic_GlobalWordsIndex.Keys.Count - 1)
        Dim i As Integer = 0
        Dim s_global_word As String
        For Each s_global_word In gs.dic_GlobalWordsIndex.Keys
            gs.sa_words(i) = s_global_word
            i += 1
        Next
    End Sub

    '"pbs_build_local_text_index()""
    Private Sub _build_local_text_index(ByVal gs As cls_GlobalSpace)
        ' Counts how often each globally indexed word occurs in the whole text, keyed by its
        ' global id; stop words and other unindexed words are not counted, e.g. "cat" with id 5
        ' seen three times gives 5 to 3.
        Dim i_local_word_index As Integer = 0
        dic_LocalTextIndex = New Dictionary(Of Integer, Integer)

        For Each s As cls_Sentence In lst_Sentences
            Dim sa() As String = s.sa_words
            For Each w As String In sa
                If gs.dic_GlobalWordsIndex.ContainsKey(w) = True Then
                    i_local_word_index = gs.dic_GlobalWordsIndex.Item(w)
                    If dic_LocalTextIndex.ContainsKey(i_local_word_index) = True Then
                        dic_LocalTextIndex.Item(i_local_word_index) += 1
                    Else
                        dic_LocalTextIndex.Add(i_local_word_index, 1)
                    End If
                End If
            Next
        Next
    End Sub

    'pbs_build_local_sentence_index()
    Private Sub _build_local_sentence_index(ByVal gs As cls_GlobalSpace)
        ' Same counting as _build_local_text_index but per sentence; each sentence gets a fresh
        ' dictionary, so earlier counts are discarded.
        Dim i_local_word_index As Integer = 0
        For Each s As cls_Sentence In lst_Sentences
            s.dic_words_sentence_local_index = New Dictionary(Of Integer, Integer)
            Dim sa() As String = s.sa_words
            For Each w As String In sa
                If gs.dic_GlobalWordsIndex.ContainsKey(w) = True Then
                    i_local_word_index = gs.dic_GlobalWordsIndex.Item(w)
                    If s.dic_words_sentence_local_index.ContainsKey(i_local_word_index) = True Then
                        s.dic_words_sentence_local_index.Item(i_local_word_index) += 1
                    Else
                        s.dic_words_sentence_local_index.Add(i_local_word_index, 1)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Relative frequency of a term in a document: 3 occurrences in 10 words gives 0.3.
    ''' </summary>
    Private Function _get_TF_for_single_term(ByVal i_DocTermFrequency As Integer, ByVal i_DocTotalWordCount As Integer) As Single
        ' VB's / divides as floating point, so integer inputs don't truncate to 0; a zero word
        ' count yields infinity or NaN rather than an exception.
        Return (i_DocTermFrequency / i_DocTotalWordCount) ' gets you the canonical term frequency
    End Function

    Public i_words_referenced_count As Integer = 0
    Public i_words_original_count As Integer = 0
    Public i_words_linked_count As Integer = 0
    Public i_percent_plagiarism As Integer = 0
    Public i_percent_linked As Integer = 0
    Public i_percent_original As Integer = 0
    Public i_percent_referenced As Integer = 0
End Class
