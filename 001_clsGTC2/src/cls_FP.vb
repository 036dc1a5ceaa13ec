''' <summary>
''' Holds one fingerprint of a chosen n-gram kind, with its sentence and that sentence's index, its
''' text and hash, its starting word index and its offset.
''' </summary>
<Serializable()> _
Public Class cls_FP
    Public Enum pen_fp_type
        regular_n_gram
        sw_ngram
        NE_gramm
    End Enum

    Public pen_Type As pen_fp_type = pen_fp_type.regular_n_gram
    Public cls_Sentence As cls_Sentence
    Public i_Sentence_ptr As Int32 = -1
    Public s_FP As String = 0
    Public i_Hash As Int32 = 0
    Public i_start_word_idx As Int32 = 0
    Public i_FP_offset As Int32 = 0
End Class
