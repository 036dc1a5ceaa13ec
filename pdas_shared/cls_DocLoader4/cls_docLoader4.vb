Namespace cls_DocLoader4

    ''' <summary>
    ''' Text extraction: set cls_dl4_settings, call _extract_text, read cls_dl4_result.
    ''' </summary>
    Public Class cls_docLoader4
        Friend Const s_tee_plain_text As String = "plain_text"

        Public cls_dl4_settings As New cls_dl4_settings
        Public cls_dl4_result As New cls_dl4_result

        Public Sub _extract_text()
            cls_dl4_result = New cls_dl4_result
        End Sub
    End Class

End Namespace
