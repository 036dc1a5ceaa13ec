' Runs a background fast import of a folder into the document index and reports its progress in
' the import wizard, and also searches, pages, opens, exports and deletes indexed documents in the
' main form's grid. _FastImport_start puts the database into maintenance mode and clears the
' wizard, then a BackgroundWorker indexes the folder on a worker thread. Each per-document result
' from the indexer is passed through ReportProgress, so the wizard is updated on the UI thread. On
' completion the log is written to the temp folder, the capacity is checked and maintenance mode
' is switched off. SearchDocs keeps the last search SQL in s_search_sql_part for DeleteSearched,
' and the grid's first column holds the database id that the open, export and delete actions read
' back.
Imports MySql.Data.MySqlClient
Public Class cls_DocManager

    ''' <summary>
    ''' Result of importing one document; the code starts from the failed_exception code and keeps
    ''' it until a load result is assigned.
    ''' </summary>
    Public Class cls_DocImportResult
        Public s_doc_fnp As String = ""
        Public i_TEResult As cls_DocLoader4.cls_dl4_result.doc_load_result_codes = cls_DocLoader4.cls_dl4_result.doc_load_result_codes.failed_exception
    End Class

    ''' <summary>
    ''' Declared WithEvents so its Doc_indexing_result event reaches the handler that forwards each
    ''' document's status to the worker's progress report.
    ''' </summary>
    Public WithEvents cls_Indexer2 As New cls_pdas_Indexer2.Cls_pdas_Indexer2

    ''' <summary>
    ''' Holds the current page of search results; SearchDocs replaces it and DisplayFoundSearchDocs
    ''' draws the grid from it.
    ''' </summary>
    Private lst_SelectedSourceDocs As New List(Of cls_Document)
    Public Enum SearchDirection
        _FromStart
        _Previous
        _Next
    End Enum
    Private cls_fi_CurDoc As New cls_Document
    ''' <summary>
    ''' Runs the folder indexing off the UI thread; its ProgressChanged and RunWorkerCompleted
    ''' handlers run back on the UI thread and update the wizard.
    ''' </summary>
    Private WithEvents bw As New System.ComponentModel.BackgroundWorker


    ''' <summary>
    ''' Set when the user aborts; the progress handler then stops updating the wizard, and
    ''' completion shows the abort message and resets it to False.
    ''' </summary>
    Public b_ManualAbortFastImport As Boolean = False

    Public stk_FE_Log As New Stack(Of String)

    ''' <summary>
    ''' Last search SQL without LIMIT, kept so DeleteSearched can run the same filter again.
    ''' </summary>
    Public s_search_sql_part As String = ""


    Public b_FI_is_in_progress As Boolean = False

    Public Sub _FastImport_start(s_RootFolder As String)
        Try
            ' Maintenance mode stays on for the whole import and is switched off only at the end
            ' of bw_RunWorkerCompleted.
            gd.cls_DBM._set_maint_mode(True, gts(460))
            frm_FastImportWizard.lb_FailedDocs.Items.Clear()
            frm_FastImportWizard.tb_FastImportSuccessRatio.Text = "??"
            frm_FastImportWizard.tmr_LogUpdater.Enabled = True
            frm_FastImportWizard.lb_Log.Items.Clear()
            stk_FE_Log.Clear()


            frm_FastImportWizard._set_fi_status(gts(332))
            frm_FastImportWizard.pb_PreprocessingProgress.Value = 0

            ' The folder handed to the worker comes from the wizard's folder text box.
            _index_folder(frm_FastImportWizard.tb_FastImportFolder.Text)

        Catch ex As Exception
            Call lex(ex)
        End Try
    End Sub

    Private Sub _index_folder(s_fp As String)
        ' Progress reporting must be enabled before the run, or the ReportProgress calls from the
        ' indexing event handler would throw.
        bw.WorkerReportsProgress = True
        bw.RunWorkerAsync(s_fp)
    End Sub

    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' The worker builds and opens its own database manager rather than using the shared one,
        ' so the indexing has a connection of its own.
        Dim cls_dbm As New pdas_DB_manager.cls_pdas_DB_manager(gd.cls_PDAS_Settings)
        cls_dbm._dbm_init_MySQL()
        Dim i_max_threads As Integer = 100

        ' Blocks this worker thread until the folder has been indexed, with at most i_max_threads
        ' threads; per-document results come back through the Doc_indexing_result event.
        cls_Indexer2._internal_load_folder(e.Argument.ToString, cls_dbm,
                                           i_max_threads, gd.cls_PDAS_Settings)

    End Sub
    ''' <summary>
    ''' Counts progress calls so that DoEvents runs only on every sixth one.
    ''' </summary>
    Dim i_breather As Integer = 0
    ''' <summary>
    ''' Shows one document's indexing status in the wizard: progress bar, counters, speeds, success
    ''' ratio and a log line, and adds failed files to the failed list.
    ''' </summary>
    Public Sub _report_progress_ThSafe(value As Object)
        Try
            SyncLock Me
                ' With the counter at 0 to 4 it is only increased; when it reaches 5 it is reset
                ' and DoEvents runs, so calls one to five skip it and the sixth pumps messages.
                If i_breather >= 5 Then
                    i_breather = 0
                    System.Windows.Forms.Application.DoEvents()
                Else
                    i_breather += 1
                End If
            End SyncLock
        Catch ex As Exception

        End Try
        If gd.cls_DocManager.b_ManualAbortFastImport = True Then
            Exit Sub
        End If
        With frm_FastImportWizard
            Dim cls_PStatus As cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status =
                    CType(value, cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status)
            ' Once the indexer reports that MySQL reindexing has started, only the process
            ' indicator is shown and the counters are left as they were.
            If cls_PStatus.b_mysql_reindexing_started = True Then
                frm_ProcessIndicatior._Activate(gts(394))
            Else
                ' The bar is not moved again once it shows 100, and a percent over 100 is ignored
                ' so the assignment stays within the bar's range.
                If frm_FastImportWizard.pb_PreprocessingProgress.Value <> 100 Then
                    If cls_PStatus.i_percent <= 100 Then
                        frm_FastImportWizard.pb_PreprocessingProgress.Value = cls_PStatus.i_percent
                    End If
                End If
                .tb_ETA.Text = cls_PStatus.s_ETA
                .tb_FilesCount.Text = cls_PStatus.i_total
                .tb_ElapsedTime.Text = cls_PStatus.s_TimePassed
                .tb_Speed.Text = cls_PStatus.dbl_speed.ToString
                .tb_FilesOk.Text = cls_PStatus.i_files_ok_ctr
                .tb_FilesError.Text = cls_PStatus.i_files_failed_ctr
                frm_FastImportWizard.tb_speed_MBPM.Text = cls_PStatus.dbl_MBPS_speed
                ' Converts the MB per second figure to GB per minute, for example 12 * 60 / 1000 =
                ' 0.72.
                frm_FastImportWizard.tb_speed_GBPM.Text = Math.Round(cls_PStatus.dbl_MBPS_speed * 60 / 1000, 2)
                ' Share of files that loaded, for example 37 OK out of 40 gives 3700 / 40 = 92.5%.
                .tb_FastImportSuccessRatio.Text =
                    Math.Round((cls_PStatus.i_files_ok_ctr * 100) / cls_PStatus.i_total, 2) & "%"
                Dim s_log As String = ""
                If cls_PStatus.b_success = True Then
                    s_log = gts(396) & " " & fs.GetFileTitleFromFNP(cls_PStatus.s_fnp) & _
                            vbTab & vbTab & " " & gts(399) & " " & cls_PStatus.s_TEE_used
                Else
                    s_log = gts(397) & " " & fs.GetFileTitleFromFNP(cls_PStatus.s_fnp) & " " & gts(398) & " " & cls_PStatus.s_error
                    'logit fail
                    frm_FastImportWizard.lb_FailedDocs.Items.Add(cls_PStatus.s_fnp)
                    ' Selecting the last entry scrolls the list so the newest failure stays in
                    ' view.
                    frm_FastImportWizard.lb_FailedDocs.SelectedIndex = frm_FastImportWizard.lb_FailedDocs.Items.Count - 1

                End If

                frm_FastImportWizard.lb_Log.Items.Add(Now.ToShortDateString & " " & s_log)
                ' Selecting the newest log line keeps the log scrolled to the end.
                frm_FastImportWizard.lb_Log.SelectedIndex = frm_FastImportWizard.lb_Log.Items.Count - 1

            End If

        End With

    End Sub

    Private Sub bw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        ' UserState carries the status object that cls_Indexer2_doc_indexing_result passed to
        ' ReportProgress.
        _report_progress_ThSafe(e.UserState)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the indexing returns or throws; it writes the log file, reports
    ''' abort, error, capacity or success, and then resets the wizard and maintenance mode.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        frm_ProcessIndicatior._Deactivate()
        gd.cls_DocManager.b_FI_is_in_progress = False
        With frm_FastImportWizard
            .pb_PreprocessingProgress.Value = 100
            .tb_ETA.Text = "0"
            ._UI_stop_fast_import()
        End With
        frm_FastImportWizard.cb_open_import_log.Enabled = True
        ' The log is rebuilt from the wizard's log list, with the final statistics added after it.
        Dim s_fnp As String = GetTemp() & "\pdas_import_log.txt"
        Dim sb_log As New System.Text.StringBuilder
        For Each item In frm_FastImportWizard.lb_Log.Items
            sb_log.Append(item & vbNewLine)
        Next
        sb_log.Append(_get_stats_to_log)
        fs.stf(s_fnp, sb_log.ToString, True, False, True)

        ' An abort is checked first, so an aborted run gets the abort message even when the worker
        ' also ended with an error.
        If b_ManualAbortFastImport = True Then
            frm_FastImportWizard._set_fi_status(gts(334) & s_fnp)
            MsgBox(gts(387), MsgBoxStyle.OkOnly, gts(99))
        ElseIf e.Error IsNot Nothing Then
            ' The indexing work threw (e.g. no DB connection), so the import did not finish.
            lex(e.Error)
            frm_FastImportWizard._set_fi_status(gts(334) & s_fnp)
            MsgBox(gts(387) & vbCrLf & e.Error.Message, MsgBoxStyle.Critical, gts(101))
        Else
            'check capacity
            Dim cap As Integer = gd.cls_DBM._getSourcesCount

            ' At or over capacity, the registration screen opens on its third tab beside the right
            ' edge of the screen, and a subscription page opens in the browser.
            If cap >= gd_registration._get_pdas_capacity() Then
                frm_FastImportWizard._set_fi_status(gts(476))

                MsgBox(gts(477), MsgBoxStyle.OkOnly, gts(101))
                frm_Reg._ShowRegScreen(frm_CC)
                Application.DoEvents()
                frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width
                frm_Reg.tb_Registration.SelectedIndex = 2
                Dim s_pcf_url As String = ""
                ' A nonzero product id picks one page text and zero picks the other; the current
                ' product id is added as a query parameter in both cases.
                If gd.cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
                    s_pcf_url = gts(478)
                Else
                    s_pcf_url = gts(88)
                End If
                s_pcf_url = s_pcf_url & "?current_subscription=" & gd.cls_PDAS_Settings.cls_RegData.i_product_id
                Process.Start(s_pcf_url, "")
            Else
                frm_FastImportWizard._set_fi_status(gts(333) & s_fnp)
                MsgBox(gts(386), MsgBoxStyle.OkOnly, gts(99))
            End If

        End If
        ' Cleared here so the next import does not start in the aborted state.
        gd.cls_DocManager.b_ManualAbortFastImport = False
        With frm_FastImportWizard
            .cb_StartFastImport.Enabled = True
            .cb_StartFastImport.Image =
                     New Bitmap(My.Resources.Resource1.pdas_doc_manager_import_start4)
            ' The failed-file actions are enabled only when at least one document failed.
            If .lb_FailedDocs.Items.Count > 0 Then
                .cb_CopyFailedFilesToFolder.Enabled = True
                .cb_SaveFailedFilesList.Enabled = True
            End If
        End With


        frm_CC.RecountAndDisplayDBCapacityStatus()
        gd.cls_DBM._set_maint_mode(False, "")

    End Sub

    ''' <summary>
    ''' Raised for each document from the indexer on the worker thread; ReportProgress hands the
    ''' status to the UI thread, and the percent argument of 0 is not used because the status object
    ''' carries its own.
    ''' </summary>
    Private Sub cls_Indexer2_doc_indexing_result(cls_PStatus As cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status) Handles cls_Indexer2.Doc_indexing_result
        bw.ReportProgress(0, cls_PStatus)
    End Sub

    ''' <summary>
    ''' Builds the statistics block of the log file from the wizard's label and value pairs, one
    ''' pair per line.
    ''' </summary>
    Private Function _get_stats_to_log() As String
        Dim s_ret As String = ""
        With frm_FastImportWizard
            s_ret &= .lbl_ETA.Text & .tb_ETA.Text & vbNewLine
            s_ret &= .lbl_FilesCount.Text & .tb_FilesCount.Text & vbNewLine
            s_ret &= .lbl_Speed.Text & .tb_Speed.Text & vbNewLine
            s_ret &= .lbl_speed_GBPM.Text & .tb_speed_GBPM.Text & vbNewLine
            s_ret &= .lbl_speed_MBPM.Text & .tb_speed_MBPM.Text & vbNewLine
            s_ret &= .lbl_Errors.Text & .tb_FilesError.Text & vbNewLine
            s_ret &= .lbl_OKs.Text & .tb_FilesOk.Text & vbNewLine
            s_ret &= .lbl_ElapsedTime.Text & .tb_ElapsedTime.Text & vbNewLine
        End With
        Return s_ret
    End Function

    Sub init()
        _init_docs_searched_lgrid()
    End Sub

    ''' <summary>
    ''' When True, SearchDocs adds a LIMIT clause so only one page of rows is loaded.
    ''' </summary>
    Private b_UseLimiting As Boolean = True
    ''' <summary>
    ''' Offset of the row after the page currently shown; Next starts from it and Previous steps
    ''' back from it.
    ''' </summary>
    Private i_NextPageFirstRow As Integer = 0
    Private i_FirstRow As Integer = 0
    Private i_ShowRows As Integer = 0

    ''' <summary>
    ''' Builds the SQL for the chosen search mode, counts the matches, loads one page at the offset
    ''' given by the direction, and sets the result text and the Next and Previous buttons.
    ''' </summary>
    Public Sub SearchDocs(Optional ByVal pen_SearchNext As SearchDirection =
                                   SearchDirection._FromStart)
        Try

            ' A non-numeric page size is replaced by 0, so CInt below does not throw.
            If Not IsNumeric(frm_CC.cb_ShowRcordsMax.Text) Then
                frm_CC.cb_ShowRcordsMax.Text = "0"
            End If

            i_ShowRows = CInt(frm_CC.cb_ShowRcordsMax.Text)
            lst_SelectedSourceDocs = Nothing

            Dim sql As String = ""
            With frm_CC
                If .rb_ByName.Checked Then
                    If .tb_DocTitle.Text = "*" Then
                        sql = "SELECT * FROM _documents_indexed"
                    Else
                        sql = "SELECT * FROM _documents_indexed WHERE s_doc_title LIKE '%" & MySqlHelper.EscapeString(.tb_DocTitle.Text) & "%'"
                    End If

                End If
                If .rb_ByDate.Checked Then
                    ' The range runs from the start of the From day to the end of the To day.
                    Dim s_date_from As String = Format(.dp_from.Value, "yyyy-M-dd") & " 00:00:00"
                    Dim s_date_to As String = Format(.dp_to.Value, "yyyy-M-dd") & " 23:59:59"
                    ' Both ends of the range are inclusive, so documents queued on the To day are
                    ' included.
                    sql = "SELECT * FROM _documents_indexed WHERE d_dt_queued >= '" & s_date_from & "' AND d_dt_queued <= '" & s_date_to & "' "
                End If
                If .rb_ByID.Checked Then
                    sql = "SELECT * FROM _documents_indexed WHERE id = '" & MySqlHelper.EscapeString(.tb_DB_id.Text) & "'"
                End If

                ' Stored before LIMIT is added, so DeleteSearched runs against every match and not
                ' just the visible page.
                s_search_sql_part = sql
                ' Counts the rows matching the search. Both the result text and the Next button
                ' use this number.
                Dim i_SourcesCount As Integer = gd.cls_DBM.cls_MySQL_searcher.sql_ExecuteScalar("SELECT COUNT(*) FROM (" & sql & ") AS t")


                Select Case pen_SearchNext
                    Case SearchDirection._FromStart
                        i_FirstRow = 0
                    Case SearchDirection._Next
                        i_FirstRow = i_NextPageFirstRow
                    Case SearchDirection._Previous
                        ' i_NextPageFirstRow already points past the page on screen, so going
                        ' back needs two page sizes. For example, with 50 rows showing offsets 50
                        ' to 99 it is 100, and 100 - 100 = 0 gives the first page.
                        i_FirstRow = i_NextPageFirstRow - (i_ShowRows * 2)
                End Select
                ' For example, with 50 rows per page, starting from the beginning gives offsets 0
                ' to 49 and sets this to 50; Next then loads 50 to 99 and sets it to 100.
                i_NextPageFirstRow = i_FirstRow + i_ShowRows
                If b_UseLimiting Then
                    i_ShowRows = CInt(frm_CC.cb_ShowRcordsMax.Text)
                    sql = sql & " LIMIT " & i_FirstRow & "," & i_ShowRows
                End If
                lst_SelectedSourceDocs = New List(Of cls_Document)
                sql_GetSourceDocs(sql, lst_SelectedSourceDocs)
                If lst_SelectedSourceDocs.Count Then
                    If Not lst_SelectedSourceDocs(0) Is Nothing Then

                        .tb_SearchResult.Text = lst_SelectedSourceDocs.Count & gts(166) & i_SourcesCount & gts(246)
                        If i_FirstRow = 0 Then
                            .cb_Previous.Enabled = False
                        Else
                            .cb_Previous.Enabled = True
                        End If
                        ' Next stays enabled while the next page starts below the match count;
                        ' with 120 matches and the page at 100 to 149, 150 is not below 120, so
                        ' Next is disabled.
                        If Not i_NextPageFirstRow >= i_SourcesCount Then
                            .cb_Next.Enabled = True
                        Else
                            .cb_Next.Enabled = False
                        End If
                    Else
                        ' A list whose first entry is Nothing is handled like an empty result.
                        GoTo NoRecordsFound
                    End If
                Else
NoRecordsFound:
                    .cb_Next.Enabled = False
                    .cb_Previous.Enabled = False
                    .tb_SearchResult.Text = gts(165)
                End If
                Call DisplayFoundSearchDocs()
            End With

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Clears lst_Docs and fills it with one cls_Document per row of the query; an exception ends
    ''' the read, and the list keeps the rows read before it.
    ''' </summary>
    Public Shadows Function sql_GetSourceDocs(sql As String, ByRef lst_Docs As List(Of cls_Document)) As Boolean

        Dim myReader As MySqlDataReader = Nothing
        Try
            Dim cmd As New MySqlCommand(sql)

            lst_Docs.Clear()

            ' This uses the shared searcher connection, which allows one open reader at a time;
            ' the reader is closed after the loop, and in Finally when a row fails to read.
            cmd.Connection = gd.cls_DBM.cls_MySQL_searcher.obj_MySqlConnection
            myReader = cmd.ExecuteReader()

            While myReader.Read()
                Dim doc As cls_Document

                doc = New cls_Document()
                With doc
                    ' Columns are read by position, so this relies on the column order of
                    ' _documents_indexed that SELECT * returns: 0 id, 1 title, 5 MD5, 6 date
                    ' added, 7 IP and 8 user id.
                    .l_doc_db_suspected_documents_ID = (myReader.Item(0)).ToString
                    .s_Title = (myReader.Item(1)).ToString
                    .s_MD5 = (myReader.Item(5)).ToString
                    .s_user_ip = (myReader.Item(7)).ToString
                    .s_user_id = (myReader.Item(8)).ToString
                    ' An empty date column leaves d_DateAdded at its default rather than calling
                    ' Convert on it.
                    If (myReader.Item(6)).ToString <> "" Then
                        .d_DateAdded = Convert.ToDateTime((myReader.Item(6)))
                    End If

                End With
                lst_Docs.Add(doc)

            End While
            myReader.Close()

        Catch MysqlEx As MySqlException
        Catch ex As Exception
        Finally
            If myReader IsNot Nothing Then myReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Opens the indexed text file of the first selected grid row, using the database id in its
    ''' first column to build the file name.
    ''' </summary>
    Public Sub OpenFirstSelected()
        Try
            With frm_CC.lv_SearchedDocs.lv

                If .SelectedItems.Count = 0 Then
                    MsgBox(gts(503), MsgBoxStyle.Information, gts(92))
                    Exit Sub
                End If
                Dim sDBID As String = .SelectedItems(0).SubItems(0).Text


                ' Indexed documents are stored as <id>.txt in the indexed documents folder;
                ' ExportFirstSelected and both delete methods build the same path.
                Dim s_fnp As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & sDBID & ".txt"


                If Not fs.fs_FileExists(s_fnp) Then
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub
                End If

                Process.Start(s_fnp)
            End With
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the grid and adds one row per document in lst_SelectedSourceDocs, using the database
    ''' id as the row key that the other grid actions read from the first column.
    ''' </summary>
    Private Sub DisplayFoundSearchDocs()
        Try
            With frm_CC.lv_SearchedDocs
                .lg_rows_zero()
                If lst_SelectedSourceDocs.Count = 0 Then
                    Exit Sub
                End If
                Dim data(6) As String
                For counter As Integer = 0 To lst_SelectedSourceDocs.Count - 1
                    With frm_CC.lv_SearchedDocs
                        data(0) = CStr(lst_SelectedSourceDocs(counter).pen_DocStatus)
                        data(1) = lst_SelectedSourceDocs(counter).s_Title
                        data(2) = lst_SelectedSourceDocs(counter).d_DateAdded.ToString
                        data(3) = lst_SelectedSourceDocs(counter).s_user_ip

                        data(4) = lst_SelectedSourceDocs(counter).s_user_id
                        data(5) = lst_SelectedSourceDocs(counter).s_MD5
                        .lg_row_add(CStr(lst_SelectedSourceDocs(counter).l_doc_db_suspected_documents_ID), 0, data)
                    End With
                Next
            End With


        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the lowercased name ends in one of the listed extensions, so "Report.DOCX"
    ''' is accepted, and returns the default False if an exception is caught.
    ''' </summary>
    Private Function IsValidDocument(s_fnp As String) As Boolean
        Try
            Dim fn As String = s_fnp.ToLower

            If fn.EndsWith(".doc") _
             Or fn.EndsWith("docx") Or fn.EndsWith(".rtf") _
             Or fn.EndsWith(".htm") Or fn.EndsWith("html") Or fn.EndsWith(".php") Or fn.EndsWith(".asp") Or fn.EndsWith(".pdf") _
             Or fn.EndsWith(".txt") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Function


    Private Sub _init_docs_searched_lgrid()
        With frm_CC.lv_SearchedDocs
            ' The title column is the control's width minus 430, so it takes the space left over
            ' by the fixed-width columns.
            .lg_SetColumnHeaders(gts(169), 55, HorizontalAlignment.Left,
                                 gts(403), 55, HorizontalAlignment.Left,
                                 gts(171), .Width - 430, HorizontalAlignment.Left,
                                 gts(170), 140, HorizontalAlignment.Left,
                                 gts(404), 120, HorizontalAlignment.Left,
                                 gts(405), 120, HorizontalAlignment.Left,
                                 gts(172), 220, HorizontalAlignment.Left)
            .lv.Alignment = ListViewAlignment.Left
            ' Multiple selection lets DeleteSelected remove several documents at once, while open
            ' and export use only the first selected row.
            .lv.MultiSelect = True
        End With
    End Sub

    Public Sub ExportFirstSelected()

        Try
            With frm_CC.lv_SearchedDocs.lv
                If .SelectedItems.Count = 0 Then
                    Exit Sub
                End If
                ' The CInt and CStr round trip turns the cell text into a plain number, and
                ' non-numeric text throws into the handler below.
                Dim s_DBID As String = CStr(CInt(.SelectedItems(0).SubItems(0).Text))

                Dim s_doc_orig_name As String = .SelectedItems(0).SubItems(2).Text
                Dim s_fnp As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & s_DBID & ".txt"
                If Not fs.fs_FileExists(s_fnp) Then
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub
                End If
                With frm_CC.sfd_Main
                    .FileName = s_DBID
                    .Title = gts(107)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        .OverwritePrompt = True
                        ' Copies the stored text file to the chosen path; the index entry is not
                        ' changed.
                        FileCopy(s_fnp, .FileName)
                    End If
                End With
            End With
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the database row, content-index hashes and text file of every selected document,
    ''' then runs the search again from the start.
    ''' </summary>
    Public Sub DeleteSelected()
        With frm_CC.lv_SearchedDocs.lv
            Dim s_del_sql As String = ""
            If .SelectedItems.Count = 0 Then
                Exit Sub
            End If
            Dim l_DocsToDel As New List(Of Integer)
            For Each SelectedItem In .SelectedItems
                ' The id text from the first column is converted to Integer when added, so a
                ' non-numeric cell throws here.
                l_DocsToDel.Add(SelectedItem.SubItems(0).Text)

            Next
            If MsgBox(gts(355) & " " & l_DocsToDel.Count.ToString & " " & gts(356), MsgBoxStyle.OkCancel, gts(352)) _
                 = MsgBoxResult.Cancel Then Exit Sub
            frm_ProcessIndicatior._Activate("")
            For Each i_ID As Integer In l_DocsToDel
                Dim s_fnp As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & CStr(i_ID) & ".txt"
                ' When a file is missing the loop stops before touching that document, and
                ' documents earlier in the list stay deleted.
                If Not fs.fs_FileExists(s_fnp) Then
                    frm_ProcessIndicatior._Deactivate()
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub
                End If
                s_del_sql = "DELETE FROM _documents_indexed WHERE id = " & CStr(i_ID)
                gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_del_sql)
                gd.cls_DBM._dbm_delete_hashes_form_CIndex_by_doc_id(i_ID, 100)
                Kill(s_fnp)
            Next
            frm_ProcessIndicatior._Deactivate()
            MsgBox(gts(108), MsgBoxStyle.Information, gts(99))

            SearchDocs(SearchDirection._FromStart)
        End With
    End Sub
    ''' <summary>
    ''' Deletes every document matched by the last search, one at a time, and reports how many were
    ''' removed.
    ''' </summary>
    Public Sub DeleteSearched()
        With gd.cls_DocManager


            If .s_search_sql_part = "" Then
                MsgBox(gts(350), MsgBoxStyle.Critical, gts(351))
                Exit Sub
            End If
            If MsgBox(gts(353), MsgBoxStyle.OkCancel, gts(352)) _
                  = MsgBoxResult.Ok Then
                frm_ProcessIndicatior._Activate("")
                Dim counter As Integer = 0
                Dim s_del_sql As String = ""
' Each pass runs the saved search again with LIMIT 1 and takes the first column of the first row
' as the id; a deleted document no longer matches, so the loop ends when the id is no longer above
' zero.
RecheckDocs:
                Dim sql As String = .s_search_sql_part & " LIMIT 1"
                Dim i_ID As Integer = gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(sql)
                If i_ID > 0 Then
                    counter += 1
                    Dim s_fnp As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & i_ID & ".txt"
                    ' Hashes are removed before the row here, the opposite order to
                    ' DeleteSelected; a missing text file is skipped instead of stopping the loop.
                    gd.cls_DBM._dbm_delete_hashes_form_CIndex_by_doc_id(i_ID, 100)
                    s_del_sql = "DELETE FROM _documents_indexed WHERE id = " & CStr(i_ID)
                    gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_del_sql)
                    If fs.fs_FileExists(s_fnp) Then
                        Kill(s_fnp)
                    End If
                    Debug.Print("deleting: " & s_fnp)
                    GoTo RecheckDocs
                End If
                frm_ProcessIndicatior._Deactivate()
                MsgBox(CStr(counter) & " " & gts(354), MsgBoxStyle.Information, gts(99))
            End If
        End With

    End Sub
End Class
