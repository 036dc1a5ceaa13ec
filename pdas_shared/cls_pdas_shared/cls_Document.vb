Namespace cls_pdas_shared

    ''' <summary>
    ''' The core's document: one queue row on its way through text extraction and indexing or
    ''' searching. The indexer and searcher fill i_indexed_id, the status and the statistics.
    ''' </summary>
    Public Class cls_Document
        Public i_id_main_queue As Integer = 0
        Public s_Title As String = ""
        Public pen_CurDocActionType As SharedEnums.pen_DocAction = SharedEnums.pen_DocAction.NoAction
        Public s_MD5 As String = ""
        Public s_user_ip As String = ""
        Public s_user_id As String = ""
        Public s_fnp As String = ""
        Public pen_DocStatus As SharedEnums.pen_DocStatus = SharedEnums.pen_DocStatus.not_defined
        Public pen_DocError As SharedEnums.pen_DocErrors = SharedEnums.pen_DocErrors.None
        Public s_PlainText As String = ""
        Public i_indexed_id As Integer = 0
        Public cls_dStats As New cls_DocStats
    End Class

    ''' <summary>
    ''' Percentages of a searched document, written to _completed.
    ''' </summary>
    Public Class cls_DocStats
        Public i_percent_Plagiarized As Integer = 0
        Public i_percent_Original As Integer = 0
        Public i_percent_Referenced_total As Integer = 0
    End Class

End Namespace
