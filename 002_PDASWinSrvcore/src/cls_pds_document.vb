''' <summary>
''' Holds a queued document's text, metadata, action, hash and file names, and builds a storage name
''' from its queue id.
''' </summary>
Public Class cls_pds_Document

    Public s_PlainText As String = ""

    Public s_Meta As String
    Public pen_ActionType As cls_pdas_shared.SharedEnums.pen_DocAction = cls_pdas_shared.SharedEnums.pen_DocAction.InsertNew

    Public l_Queue_Doc_DB_ID As Integer = Nothing
    Public s_MD5 As String = ""
    Public s_fnp As String
    Public s_FileTitle As String = ""

    Public Function s_StorageFTitle() As String
        ' For "a.pdf", InStrRev gives 2 and Substring(2) gives "pdf", so id 7 yields "7.pdf";
        ' without a dot the whole title is used.
        Dim i_DotPos As Integer = InStrRev(Me.s_FileTitle, ".")
        Dim s_Extension As String = s_FileTitle.Substring(i_DotPos)

        Return Me.l_Queue_Doc_DB_ID & "." & s_Extension

    End Function

End Class
