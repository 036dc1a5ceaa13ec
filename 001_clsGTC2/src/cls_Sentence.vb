''' <summary>
''' Describes one sentence as a span of a parent text, given by an offset and a length, along with
''' its words, their offsets, global index pointers, a local index and a vector; the raw text is cut
''' from the parent when needed rather than stored.
''' </summary>
<Serializable()> _
Public Class cls_Sentence
    Public i_index As Int32 = -1
    Public i_Offset As Int32 = -1
    Public s_CleanText As String = ""
    Public sa_words As String()
    Public ia_words_offsets As Int32()
    Public ia_words_global_index_ptrs As Int32()
    Public dic_words_sentence_local_index As Dictionary(Of Int32, Int32)
    Public sia_Vector As Single()

    Private i_iLength As Int32 = 0

    Public Function s_RawText(ByVal s_parent_text As String) As String
        ' Substring throws if the offset is still -1 or if the offset plus the length runs past
        ' the end of the text, so the caller must pass the same text the offset was measured in.
        Return s_parent_text.Substring(i_Offset, _length)
    End Function

    Public Property _length() As Int32
        Get
            Return i_iLength
        End Get
        Set(ByVal Value As Int32)
            i_iLength = Value
        End Set
    End Property

    Public Function _words_count() As Int32
        ' An empty word array gives an upper bound of -1, so the count is 0. An unassigned array
        ' throws instead.
        Return sa_words.GetUpperBound(0) + 1
    End Function

    ''' <summary>
    ''' With both minimums at their default of 0, any sentence whose length is not negative passes.
    ''' The word check needs sa_words to be assigned.
    ''' </summary>
    Public Function _is_analysis_valid(ByVal i_MinWordsInSentence As Int32, ByVal i_MinSentenceLengthChars As Int32) As Boolean
        If _length < i_MinSentenceLengthChars Then Return False
        If _words_count() < i_MinWordsInSentence Then Return False
        Return True
    End Function

    Public Function _validate_offset_length_by_cut_from_text(ByVal t As cls_Text_ex) As String
        Return t.s_OriginalText.Substring(i_Offset, _length)
    End Function

End Class
