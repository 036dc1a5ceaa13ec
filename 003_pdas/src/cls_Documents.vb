''' <summary>
''' Keeps a 1-based Collection of cls_pds_Document objects keyed by insertion position, and refuses
''' a second entry with the same s_fnp. AddDocument appends, GetDocument reads by 0-based position,
''' and Count, b_HasDocuments and Clear report on or reset that same collection.
''' </summary>
Public Class cls_Documents
    Private col_Documents As Collection = New Collection

    ''' <summary>
    ''' Every stored document is scanned before anything is added, so adding takes time in
    ''' proportion to the count. A match returns a failure result and leaves the collection
    ''' unchanged.
    ''' </summary>
    Public Function AddDocument(ByVal cls_Doc As cls_pds_Document) As cls_DocAdditionRes
        Try


            Dim i_count As Integer = 0
            Dim obj_res As cls_DocAdditionRes = New cls_DocAdditionRes
            Dim cls_d As cls_pds_Document
            For Each cls_d In Me.col_Documents
                If cls_d.s_fnp = cls_Doc.s_fnp Then
                    obj_res.b_Success = False
                    obj_res.s_Reason = gts(45)
                    Return obj_res
                End If
            Next
            i_count = Me.col_Documents.Count

            ' The key is the new 1-based position: with two documents stored, the next one gets
            ' key "3". No single-item removal exists, so keys stay unique until Clear.
            Me.col_Documents.Add(cls_Doc, CStr(i_count + 1))
            obj_res.s_Reason = gts(46)
            obj_res.b_Success = True

            Return obj_res

        Catch ex As Exception
            lex(ex)
            ' When an exception occurs, callers get Nothing rather than a failure result.
            Return Nothing
        End Try
    End Function

    Public Function GetDocument(ByVal idx As Integer) As cls_pds_Document

        Try

            ' idx is 0-based, so GetDocument(0) reads item 1. An out-of-range idx throws inside
            ' Item and yields Nothing.
            Return DirectCast(Me.col_Documents.Item(idx + 1), cls_pds_Document)
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The extension is lowercased before matching, and any unlisted value returns 0.
    ''' </summary>
    Private Function GetImageIDByExtension(ByVal s_doc_ext As String) As Integer

        Select Case s_doc_ext.ToLower
            Case ".txt"
                Return 0
            Case ".doc"
                Return 1
            Case "docx"
                Return 1
            Case ".rtf"
                Return 2
            Case ".pdf"
                Return 3
            Case ".ppt"
                Return 4
            Case ".htm"
                Return 0
            Case "html"
                Return 0
            Case ".php"
                Return 0
            Case ".asp"
                Return 0
            Case Else
                Return 0
        End Select

    End Function

    Public Function b_HasDocuments() As Boolean
        Try

            If Me.col_Documents.Count > 0 Then Return True Else Return False
        Catch ex As Exception
            lex(ex)
            Return False
        End Try
    End Function
    Public Sub Clear()
        Try


            Me.col_Documents = New Collection
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    Public Function Count() As Integer
        Try

            Return Me.col_Documents.Count
        Catch ex As Exception
            lex(ex)
            Return 0
        End Try
    End Function


End Class
