<System.Serializable()> _
Public Class cls_GlobalSpace
    ''' <summary>
    ''' Serializing this class also serializes everything reachable through this reference, plus the
    ''' parameters, dictionaries and stop-word manager, so all of those types must be serializable.
    ''' </summary>
    Public cls_GTC2_ptr As cls_GTC2
    Public cls_Parameters As New cls_Parameters
    Public dic_GlobalWordsIndex As New Dictionary(Of String, Int32) 'SHAREABLE OBJECTS.... This is used to hold and pass privately  ===== for fast lookup
    Public dic_iGlobalWordsIndex As New Dictionary(Of Int32, Int32) 'SHAREABLE OBJECTS .... This is used to hold and pass privately  ==== for fast lookup
    Public sa_words As String() '===== This is used for fast rescan and _show_words
    Public ia_GlobalWordsEntryiesPerDoc As Int32() 'SHAREABLE OBJECTS ....  ========== L_global_text_ptr->frequency Private shallow copy
    Public sia_GVS As Single()
    Public i_GlobalNoiseLevel As Int32 = -1 ' -1 if not calculated
    Public cls_StopWordsManager As New cls_StopWords

    Public i_ctr_summary_filter As Int32 = 0
    Public i_ctr_isVertical_filter As Int32 = 0
    Public i_ctr_DimentionRelation_filter As Int32 = 0
    Public i_ctr_DiagonalFPsPercent_filter As Int32 = 0
    Public i_ctr_Contains_filter As Int32 = 0
    Public i_ctr_MaxMAD_filter As Int32 = 0
    Public i_ctr_MinCharsLength As Int32 = 0
    Public i_ctr_MinFPsCount As Int32 = 0

End Class
