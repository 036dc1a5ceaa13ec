Public Class cls_Document
    Public im_Image As System.Drawing.Image

    Public oa_DocUrlMatrix As cls_DocUrlSet()
    Public pen_CurDocActionType As Integer

    Public la_DocSimMatrix() As Integer
    Public la_SourceSimMatrix() As Integer

    Public sa_DocText() As String

#Region "Document information"
    Public s_fnp As String = ""
    Public s_Title As String = "", s_Author As String = ""
    Public l_doc_db_suspected_documents_ID As Integer = 0
    Public l_doc_db_queue_ID As Integer = 0
    Public s_DocPlainText As String = ""
    Public s_MD5 As String = ""
    Public pen_DocStatus As cls_pdas_shared.SharedEnums.pen_DocStatus = cls_pdas_shared.SharedEnums.pen_DocStatus.Indeterminate
    Public pen_DocError As cls_pdas_shared.SharedEnums.pen_DocErrors = cls_pdas_shared.SharedEnums.pen_DocErrors.Indeterminate
    Public s_MetaInfo As String = ""
    Public d_DateAdded As Date = New Date
    Public s_user_ip As String = ""
    Public s_user_id As String = ""
    ''' <summary>
    ''' File size in bytes as text. Any failure, such as a missing file or empty path, returns
    ''' gts(63) instead.
    ''' </summary>
    Public Function s_Size() As String
        Try
            Dim fi As New System.IO.FileInfo(s_fnp)
            Return fi.Length
        Catch
            Return mod_Localization.gts(63)
        End Try
    End Function
    Public Function s_StorageFTitle() As String '' <- returns file in format id.extension (e.g. "343.doc")
        '' no title? grab it
        '' substitute it with original title
        If s_Title = "" Then
            s_Title = fs.GetFileTitleFromFNP(s_fnp)
        End If

        '' find earliest dot from the back
        '' reason: MD5 + versions of file extensions can be more than one dot
        Dim l_DotPos As Integer = InStrRev(s_Title, ".")
        ' Starts just past the last dot: "a.v2.pdf" gives "pdf", and a title without a dot is used
        ' whole.
        Dim s_Ext = s_Title.Substring(l_DotPos)

        Return l_doc_db_queue_ID & "." & s_Ext
    End Function

    Public Function b_IsDocEastern() As Boolean

    End Function
#End Region
End Class
