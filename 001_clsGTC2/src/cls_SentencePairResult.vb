''' <summary>
''' Pairs two sentences with a similarity score. A companion comparer orders pairs by the index of
''' their first sentence.
''' </summary>
<System.Serializable()> _
Public Class cls_SentencePairResult
    Public ptr_S1 As cls_Sentence
    Public ptr_S2 As cls_Sentence
    Public si_SimScore As Single = 0

    ''' <summary>
    ''' Only the lengths grow, never the offsets, so each merged span starts where this pair's
    ''' sentences start. For example, lengths 40 and 35 merged with 20 and 25 become 60 and 60. The
    ''' sentence objects themselves change, so every other pair that refers to the same sentences
    ''' sees the new lengths.
    ''' </summary>
    Public Sub _merge_with(ByVal spr As cls_SentencePairResult)
        With ptr_S1
            ._length += spr.ptr_S1._length
        End With
        With ptr_S2
            ._length += spr.ptr_S2._length
        End With
    End Sub
End Class

<System.Serializable()> _
Public Class ic_cls_SentencePairResult_by_index_Asc : Implements IComparer(Of cls_SentencePairResult)
    ''' <summary>
    ''' Orders pairs by ascending ptr_S1.i_index; pairs with the same index compare as equal,
    ''' whatever their ptr_S2 or score.
    ''' </summary>
    Public Function Compare(x As cls_SentencePairResult, y As cls_SentencePairResult) As Integer Implements System.Collections.Generic.IComparer(Of cls_SentencePairResult).Compare
        If x.ptr_S1.i_index > y.ptr_S1.i_index Then
            Return 1
        ElseIf x.ptr_S1.i_index < y.ptr_S1.i_index Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class
