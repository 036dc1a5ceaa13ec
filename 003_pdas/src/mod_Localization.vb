''' <summary>
''' Loads a UI string table and serves strings by 1-based id. SetLocatizarion reads
''' settings\localizations\&lt;LangID&gt;\strings.ini under the application folder and splits it on
''' CRLF into sa_Localization. The file name chosen in its Select Case is overwritten, so only the
''' numeric folder decides which file is read. gts(n) returns line n: id 0 yields "[zero_id]", and
''' an id past the end yields an empty string. gts needs SetLocatizarion to have filled the array
''' first. ReadMatrix reads a named file from the report_matrix folder of the configured language
''' and logs any error, returning an empty string.
''' </summary>
Module mod_Localization
    Private sa_Localization() As String
    Public Sub SetLocatizarion(ByVal l_LangID As Integer)
        Try
            Dim s_res_fn As String
            Dim ioRes As cls_IOResult
            Select Case l_LangID
                Case 0 '0 = English
                    s_res_fn = "english.ini"
                Case 1 '1 = Russian
                    s_res_fn = "russian.ini"
                Case 2 '2 = Ukrainian
                    s_res_fn = "ukrainian.ini"
            End Select

            ioRes = New cls_IOResult
            s_res_fn = fs.fs_Trace2App("settings\localizations\" & l_LangID.ToString & "\strings.ini")
            ioRes = fs.fts(s_res_fn, False, False, False)
            'Valid line breaks are char(13) and char(10)
            sa_Localization = Split(ioRes.s_Buf & (Chr(13) + Chr(10)), Chr(13) + Chr(10))
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    Public Function gts(ByVal id As Integer) As String
        If id = 0 Then
            Return "[zero_id]"
        End If
        If id - 1 > sa_Localization.GetUpperBound(0) Then
            Debug.Print("localization string index overflow")
            Return ""
        Else
            Return sa_Localization(id - 1)
        End If
    End Function
    Public Function ReadMatrix(ByVal s_fn As String) As String
        Try
            Dim ioRes As cls_IOResult
            ioRes = fs.fts(fs.fs_Trace2App("settings\localizations\" & _
                                           CLng(gd.cls_PDAS_Settings.pen_UI_Language).ToString & _
                                           "\report_matrix\" & s_fn), False, False, False)
            If ioRes.b_Error = False Then
                Return ioRes.s_Buf
            Else
                lex(ioRes.ErEx)
                Return ""
            End If
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function
End Module
