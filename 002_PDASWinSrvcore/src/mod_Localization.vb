''' <summary>
''' Loads one localized string table into module state and serves strings from it by 1-based id, so
''' SetLocalization must run before gts; ReadMatrix separately reads report files for the UI
''' language setting.
''' </summary>
Module mod_Localization
    Dim sa_Localization() As String

    Public Sub SetLocalization(l_LangID As Integer)

        Try

            Dim s_fn_english = "english.ini"
            Dim s_fn_russian = "russian.ini"
            Dim s_fn_ukraine = "ukrainian.ini"

            Dim s_fn As String
            Select Case l_LangID
                Case 0
                    s_fn = s_fn_english
                Case 1
                    s_fn = s_fn_russian
                Case 2
                    s_fn = s_fn_ukraine
            End Select

            s_fn = fs_Trace2App("localizations\" & l_LangID.ToString & "\strings.txt")
            Dim o_ior As cls_IOResult = fts(s_fn, False, False, False, Nothing)

            sa_Localization = Split(o_ior.s_Buf & vbNewLine, vbNewLine)

        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub

    Function gts(id As Integer) As String

        Dim s As String = ""

        ' Ids are 1-based, so id n reads element n-1. Because a newline is appended before
        ' splitting, a three-line file gives four elements and gts(4) returns "".
        If id <= sa_Localization.GetUpperBound(0) + 1 Then
            s = sa_Localization(id - 1)
        Else
            Debug.Print("localization string index overflow")
            Return ""
        End If

        Return s

    End Function

    Function ReadMatrix(s_fn As String) As String

        Try
            Dim ior As cls_IOResult = fts(fs_Trace2App("settings\localizations\" & _
                                    cls_PDAS_Settings.pen_UI_Language & _
                                    "\report_matrix\" & s_fn), False, False, False, Nothing)

            ' Read errors and exceptions are both logged and returned as an empty string.
            If ior.b_Error = False Then
                Return ior.s_Buf
            Else
                lex(ior.ErEx, "")
                Return ""
            End If


        Catch ex As Exception
            lex(ex, "")
            Return ""
        End Try

    End Function

End Module
