''' <summary>
''' Holds documents queued for checking, plus the result type returned when adding one.
''' cls_Documents keeps its items in a VB Collection in insertion order. AddDocument rejects a
''' second entry with the same file path, and GetDocument reads entries back by a zero-based
''' position. cls_Document carries one document's path, queue and database IDs, text, status and URL
''' sets. It derives a size string and a storage file name from those fields.
''' </summary>
Public Class cls_DocAdditionRes
    Public b_Success As Boolean = False
    Public s_Reason As String
End Class
Public Class cls_Document
    Public im_Image As Image
    Public s_fnp As String = ""
    Public oa_DocUrlMatrix() As cls_DocUrlSet
    Public pen_CurDocActionType As Integer
    Public l_doc_db_suspected_documents_ID As Integer = 0
    Public l_doc_db_queue_ID As Integer = 0
    Public la_DocSimMatrix() As Integer
    Public la_SourceSimMatrix() As Integer
    Public s_Title As String = ""
    Public s_Author As String = ""
    Public s_DocPlainText As String = ""
    Public s_MD5 As String = ""
    Public pen_DocStatus As cls_pdas_shared.SharedEnums.pen_DocStatus = cls_pdas_shared.SharedEnums.pen_DocStatus.Waiting
    Public pen_DocError As cls_pdas_shared.SharedEnums.pen_DocErrors = cls_pdas_shared.SharedEnums.pen_DocErrors.None
    Public sa_DocText() As String
    Public s_MetaInfo As String = ""
    Public d_DateAdded As Date = Nothing

    Public s_user_ip As String = ""
    Public s_user_id As String = ""

    ''' <summary>
    ''' Returns the file's byte length as text. If the path is unreadable or missing, it returns
    ''' message string 63 instead.
    ''' </summary>
    Public Function s_Size() As String
        Try
            Dim fnf As System.IO.FileInfo
            fnf = New System.IO.FileInfo(s_fnp)
            Return fnf.Length
        Catch ex As Exception
            Return gts(63)
        End Try
    End Function

    ''' <summary>
    ''' Fills s_Title from the path when it is empty, and that value persists. InStrRev gives a
    ''' 1-based position, so Substring starts just after the last dot. For example, "report.pdf"
    ''' with queue ID 42 gives "42.pdf". With no dot, idx is 0 and the whole title becomes the
    ''' extension, as in "42.report".
    ''' </summary>
    Public Function s_StorageFTitle() As String
        If s_Title = "" Then
            s_Title = fs.GetFileTitleFromFNP(s_fnp)
        End If
        Dim idx As Integer
        idx = InStrRev(s_Title, ".")
        Dim s_ext As String = s_Title.Substring(idx)
        Return l_doc_db_queue_ID & "." & s_ext
    End Function

    Public Function b_IsDocEastern() As Boolean
        Try

        Catch ex As Exception

        End Try
    End Function
End Class

Public Class cls_Documents
    ''' <summary>
    ''' Holds cls_pds_Document items, and the For Each in AddDocument casts each one to that type.
    ''' </summary>
    Private col_Documents As New Collection

    ''' <summary>
    ''' Duplicates are matched on s_fnp by exact, case-sensitive string comparison. The key passed
    ''' to Add is the new count, so it is 1 for the first item. Any exception is logged and returns
    ''' Nothing rather than a result object.
    ''' </summary>
    Public Function AddDocument(ByVal cls_Doc As cls_pds_Document) As cls_DocAdditionRes
        Try
            Dim idx As Integer = 0
            Dim res As New cls_DocAdditionRes
            For Each doc As cls_pds_Document In col_Documents
                If doc.s_fnp = cls_Doc.s_fnp Then
                    res.b_Success = False
                    res.s_Reason = gts(45)
                    Return res
                End If
            Next
            idx = col_Documents.Count
            col_Documents.Add(cls_Doc, idx + 1)
            res.s_Reason = gts(46)
            res.b_Success = True
            Return res
        Catch ex As Exception
            Lex(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetDocument(ByVal idx As Integer) As cls_pds_Document
        Try
            ' Collection positions start at 1, so the caller's zero-based idx is shifted up by
            ' one. An index out of range is logged and returns Nothing.
            Return col_Documents.Item(idx + 1)
        Catch ex As Exception
            Lex(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The extension is lowercased before matching. Any extension not listed maps to 0, the same
    ''' number used for text and web pages.
    ''' </summary>
    Private Function GetImageIDByExtension(ByVal s_doc_ext As String) As Integer
        Select Case s_doc_ext.ToLower
            Case ".txt"
                Return 0
            Case ".doc", ".docx"
                Return 1
            Case ".rtf"
                Return 2
            Case ".pdf"
                Return 3
            Case ".ppt"
                Return 4
            Case ".htm", "html", ".php", ".asp"
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    Public Function b_HasDocuments() As Boolean
        Try
            If col_Documents.Count > 0 Then Return True Else Return False
        Catch ex As Exception
            Lex(ex)
            Return False
        End Try
    End Function

    Public Sub Clear()
        Try
            ' Replaces the collection with a new one, so later GetDocument calls see no earlier
            ' items.
            col_Documents = New Collection
        Catch ex As Exception
            Lex(ex)
        End Try
    End Sub

    Public Function Count() As Integer
        Try
            Return col_Documents.Count
        Catch ex As Exception
            Lex(ex)
            Return 0
        End Try
    End Function
End Class

Public Class cls_DocUrlSet
    Public sa_Urls As String()
End Class
