''' <summary>
''' Holds UI text. SetLocatizarion loads a language's strings.ini into a line array, gts fetches
''' entries by 1-based line number, and ReadMatrix loads a report template for the current UI
''' language.
''' </summary>
Module mod_Localization
    Private sa_Localization As String()
    Public Sub SetLocatizarion(ByVal l_LangID As Integer)
        Try
            Dim s_fn As String
            Select Case l_LangID
                Case 0
                    s_fn = "english.ini"
                Case 1
                    s_fn = "russian.ini"
                Case 2
                    s_fn = "ukrainian.ini"
            End Select
            Dim cls_IOR As New cls_IOResult
            s_fn = fs.fs_Trace2App("settings\localizations\" + l_LangID.ToString + "\strings.ini")
            cls_IOR = fs.fts(s_fn, False, False, False)
            ' The folder is the numeric l_LangID. The appended line break leaves a final empty
            ' element, so a 10-line file yields 11 entries.
            sa_Localization = Split(cls_IOR.s_Buf + vbNewLine, vbNewLine)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
  
    Public Function gts(ByVal id As Integer) As String
        If id = 0 Then Return "[zero_id]"
        ' SetLocatizarion must run first. With 11 entries, ids 1 to 11 are accepted and 12 returns
        ' an empty string.
        If id > sa_Localization.GetUpperBound(0) + 1 Then
            Debug.Print("localization string index overflow")
            Return ""
        End If
        Return sa_Localization(id - 1)
    End Function

    Public Function ReadMatrix(ByVal s_fn As String) As String
        Try
            Dim s_matrix As String = ""
            Dim cls_IOR As cls_IOResult
            Dim s_LCMF_template_pathfn As String = fs.fs_Trace2App("settings\localizations\" + gd.cls_PDAS_Settings.pen_UI_Language.ToString + "\report_matrix\" + s_fn)
            cls_IOR = fs.fts(s_LCMF_template_pathfn, False, False, False)

            ' Read failures are logged through lex and return an empty string instead of raising.
            If Not cls_IOR.b_Error Then
                s_matrix = cls_IOR.s_Buf
                Return s_matrix
            Else
                lex(cls_IOR.ErEx)
            End If

            Return ""
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function
End Module
