Public Class cls_pds_Document
    Public s_PlainText As String = ""
    Public s_Meta As String
    Public pen_ActionType As Integer = 0
    Public l_Queue_Doc_DB_ID As Integer = 0
    Public s_fnp As String
    Public s_FileTitle As String = ""

    Public Function s_StorageFTitle() As String '' <- returns file in format id.extension (e.g. "343.doc")
        '' find earliest dot from the back
        '' reason: MD5 + versions of file extensions can be more than one dot
        Dim l_DotPos As Integer = InStrRev(s_FileTitle, ".")
        ' InStrRev is 1-based, so Substring at that value starts just past the last dot:
        ' "x.v2.doc" gives "doc", and a title without a dot is used whole.
        Dim s_Ext = s_FileTitle.Substring(l_DotPos)

        Return l_Queue_Doc_DB_ID & "." & s_Ext
    End Function
End Class
