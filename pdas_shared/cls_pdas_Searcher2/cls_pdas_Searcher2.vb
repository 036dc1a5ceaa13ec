Imports cls_pdas_shared
Imports ep_cls_pdas_Settings

Namespace cls_pdas_Searcher2

    ''' <summary>
    ''' Searches a document's text against the clustered index. The result stays in cls_DSR
    ''' after the call.
    ''' </summary>
    Public Class cls_pdas_Searcher2
        Public Event log_event(ByVal s_msg As String)

        Public cls_DSR As New cls_DocSearchResults

        Public Sub _search_document_sync(ByVal d As cls_Document, ByRef b_found As Boolean, ByRef s_error As String, ByVal mysql As cls_MySQL, ByVal settings As cls_PDAS_Settings, ByVal i_min_shared_fps As Integer)
        End Sub
    End Class

End Namespace
