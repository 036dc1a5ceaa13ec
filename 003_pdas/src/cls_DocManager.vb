' Runs a bulk folder import on a BackgroundWorker and handles searching, paging, opening,
' exporting and deleting indexed documents. _FastImport_start puts the database into maintenance
' mode, resets the wizard and hands the folder path to bw. bw_DoWork runs the indexer, whose
' per-file events pass through ReportProgress to _report_progress_ThSafe, and
' bw_RunWorkerCompleted writes the log, reports the outcome and leaves maintenance mode. Search
' builds SQL from the checked mode, keeps the unpaged text in s_search_sql_part for
' DeleteSearched, and pages with the row offsets i_FirstRow and i_NextPageFirstRow. Each
' document's text is stored as <id>.txt in the indexed-documents folder, so open, export and
' delete build that path from the id in the grid's first column.
Imports MySql.Data.MySqlClient
Imports pdas.mod_GetTempPath
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Text

''' <summary>
''' Import and search state live in instance fields, so flags and paging offsets persist between
''' calls; several methods reach the flags and the saved search through gd.cls_DocManager instead of
''' Me.
''' </summary>
Public Class cls_DocManager

    ''' <summary>
    ''' Its Doc_indexing_result event is handled below and forwarded to bw, so per-file results
    ''' reach the wizard through the worker's progress channel.
    ''' </summary>
    Public WithEvents cls_Indexer2 As New cls_pdas_Indexer2.cls_Pdas_Indexer2
    ''' <summary>
    ''' Results of the last search, replaced on each SearchDocs call and read by
    ''' DisplayFoundSearchDocs.
    ''' </summary>
    Dim lst_SelectedSourceDocs As New List(Of cls_Document)
    Private WithEvents cls_DocLoaderLib As New DocLoaderLib.cls_DocLoader_ap
    Private cls_fi_CurDoc As New cls_Document
    ''' <summary>
    ''' Runs the folder import off the UI thread; its DoWork, ProgressChanged and RunWorkerCompleted
    ''' handlers together form the import pipeline.
    ''' </summary>
    Private WithEvents bw As New System.ComponentModel.BackgroundWorker


    ''' <summary>
    ''' _Next and _Previous page relative to the offset kept in i_NextPageFirstRow. _FromStart
    ''' resets it to 0.
    ''' </summary>
    Enum SearchDirection
        _FromStart
        _Previous
        _Next
    End Enum

    ''' <summary>
    ''' Maintenance mode is switched on here and only switched off again at the end of
    ''' bw_RunWorkerCompleted, so the two calls stay paired. The folder handed to the worker is read
    ''' from the wizard's textbox, and any exception, including RunWorkerAsync on a busy worker, is
    ''' only logged.
    ''' </summary>
    Sub _FastImport_start(ByVal s_RootFolder As String)
        Try
            ' stop auto_indexer_loop since we are going to start full reindexing
            gd.cls_DBM._set_maint_mode(True, gts(460))

            frm_FastImportWizard.lb_FailedDocs.Items.Clear()
            frm_FastImportWizard.tb_FastImportSuccessRatio.Text = "??"
            frm_FastImportWizard.tmr_LogUpdater.Enabled = True
            frm_FastImportWizard.lb_Log.Items.Clear()

            ' The log stack is emptied so entries from an earlier import don't carry over.
            stk_FE_Log.Clear()

            frm_FastImportWizard._set_fi_status(gts(332))
            frm_FastImportWizard.pb_PreprocessingProgress.Value = 0

            ' Returns as soon as the worker starts; results arrive later through the worker's
            ' events.
            _index_folder(frm_FastImportWizard.tb_FastImportFolder.Text)

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread with its own DB manager and loader settings instead of the UI's
    ''' objects. Exceptions are not caught here; BackgroundWorker passes them to
    ''' bw_RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork

        Dim mysql As New cls_pdas_shared.cls_MySQL 'here we work with our MySQL DB, so init MySQL objects 
        Dim cls_Doc As New cls_Document 'init Document object. 
        Dim cls_DDB As New DocLoaderLib.cls_DDB
        Dim pdbm_WorkDBM As New pdas_DB_manager.cls_pdas_DB_manager(gd.cls_PDAS_Settings)

        cls_DDB.b_UseEnginesAutoconfig = False
        cls_DDB.en_ftteo_txt = DocLoaderLib.cls_DDB.pen_ftteo_Txt.en_ftteo_try_hard_to_detect_txt_codepage
        pdbm_WorkDBM._dbm_init_MySQL()
        Dim i_max_file_size = 100
        Dim b_terminate_file_indexing_by_force = False


        Dim s_thd_instance_name As String = ""

        Dim si_thread_countdown As Integer = 4
        Dim si_countdown_enabled As Integer = 5


        ' e.Argument is the path given to RunWorkerAsync in _index_folder; the worker finishes
        ' when this call returns.
        cls_Indexer2._internal_load_folder(e.Argument.ToString, pdbm_WorkDBM, cls_DDB, i_max_file_size, gd.cls_PDAS_Settings)


    End Sub

    ''' <summary>
    ''' Counts progress calls between message pumps in _report_progress_ThSafe.
    ''' </summary>
    Dim i_breather As Integer
    ''' <summary>
    ''' Refreshes the wizard from one indexing status. It is called from bw_ProgressChanged, so it
    ''' touches controls on the thread that started the worker; the status arrives as Object and is
    ''' cast to the indexer's status type.
    ''' </summary>
    Sub _report_progress_ThSafe(ByVal value As Object)
        Try
            SyncLock Me

                ' Pumps messages on every sixth call: calls one to five raise i_breather from 1 to
                ' 5, the sixth sees 5, resets it and calls DoEvents, keeping the window responsive
                ' under many updates. Errors in this block are swallowed.
                If i_breather >= 5 Then
                    i_breather = 0
                    Application.DoEvents()

                Else
                    i_breather += 1
                End If
            End SyncLock
        Catch ex As Exception

        End Try

        ' After a manual abort, later statuses are dropped and the wizard keeps what it showed at
        ' that moment.
        If gd.cls_DocManager.b_ManualAbortFastImport Then
            Exit Sub
        End If
        With frm_FastImportWizard
            Dim cls_pstatus As cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status = CType(value, cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status)
            ' Once the indexer reports that MySQL reindexing started, only the process indicator
            ' is shown and the counters are left unchanged for that status.
            If cls_pstatus.b_mysql_reindexing_started Then
                frm_ProcessIndicatior._Activate(gts(394))
                Exit Sub
            End If

            'If we still have records to process then updae status, else keep last one for benefit of user.
            If .pb_PreprocessingProgress.Value <> 100 Then
                ' The bar moves only while below 100 and only to values up to 100; once it reaches
                ' 100 it stays there, and larger percentages are never assigned.
                If cls_pstatus.i_percent <= 100 Then
                    .pb_PreprocessingProgress.Value = cls_pstatus.i_percent
                End If
            End If

            .tb_ETA.Text = cls_pstatus.s_ETA
            .tb_FilesCount.Text = cls_pstatus.i_total
            .tb_ElapsedTime.Text = cls_pstatus.s_TimePassed
            .tb_Speed.Text = cls_pstatus.dbl_speed.ToString
            .tb_FilesOk.Text = cls_pstatus.i_files_ok_ctr
            .tb_FilesError.Text = cls_pstatus.i_files_failed_ctr
            .tb_speed_MBPM.Text = cls_pstatus.dbl_MBPS_speed
            ' Converts MB per second to GB per minute: 5 MB/s gives 5*60/1000 = 0.3.
            .tb_speed_GBPM.Text = Math.Round(((cls_pstatus.dbl_MBPS_speed * 60) / 1000), 2)

            'Availability
            .tb_FastImportSuccessRatio.Text = Math.Round(CDbl(cls_pstatus.i_files_ok_ctr * 100) / cls_pstatus.i_total, 2) & "%"

            Dim s_false_reason As String = ""
            ' A success logs the file title and the engine used; a failure logs the title and
            ' error and also adds the path to the failed list, which the copy and save buttons
            ' enabled on completion act on.
            If cls_pstatus.b_success Then
                s_false_reason = gts(396) & " " & fs.GetFileTitleFromFNP(cls_pstatus.s_fnp) & vbTab & vbTab & _
                                                      " " & gts(399) & " " & cls_pstatus.s_TEE_used

            Else
                s_false_reason = gts(397) & " " & fs.GetFileTitleFromFNP(cls_pstatus.s_fnp) & " " & _
                                    gts(398) & " " & cls_pstatus.s_error
                .lb_FailedDocs.Items.Add(cls_pstatus.s_fnp)
                ' Selecting the last item scrolls the list to the newest entry.
                .lb_FailedDocs.SelectedIndex = .lb_FailedDocs.Items.Count - 1


            End If

            ' Every status adds one log line; bw_RunWorkerCompleted later writes all of them to
            ' the log file.
            .lb_Log.Items.Add(Now.ToShortDateString & " " & s_false_reason)
            .lb_Log.SelectedIndex = .lb_Log.Items.Count - 1
        End With
    End Sub

    ''' <summary>
    ''' looks like bw_progresschanged will be called always in ui thread? so its save to access frm_main_obj.etc
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        'callback which allows this thread to invoke methods of ui thread
        _report_progress_ThSafe(e.UserState)

    End Sub

    ''' <summary>
    ''' Runs after bw_DoWork returns or throws, on the same thread as the progress handler. It
    ''' finalises the wizard, writes the log file, then reports one of three outcomes: manual abort,
    ''' error, or completion, where completion also checks the stored source count against the
    ''' registered capacity. Clearing the abort flag and leaving maintenance mode happen on every
    ''' path.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        frm_ProcessIndicatior._Deactivate()

        gd.cls_DocManager.b_FI_is_in_progress = False

        With frm_FastImportWizard
            ' ETA and the bar get their final values before _get_stats_to_log reads them back from
            ' the controls.
            .pb_PreprocessingProgress.Value = 100
            .tb_ETA.Text = "0"
            ._UI_stop_fast_import()
        End With
        frm_FastImportWizard.cb_open_import_log.Enabled = True

        ' The log path is fixed inside the temp folder and is shown in the final status text.
        Dim s_log_fnp As String = GetTemp() & "\pdas_import_log.txt"

        Dim sb_import_log As New StringBuilder
        For Each itm In frm_FastImportWizard.lb_Log.Items
            sb_import_log.Append(itm & vbCrLf)
        Next

        ' Statistics follow all log lines, taken from the wizard's labels and textboxes.
        sb_import_log.Append(_get_stats_to_log)
        fs.stf(s_log_fnp, sb_import_log.ToString, True, False, True)

        ' Abort is tested before e.Error, so an aborted import that also threw shows the abort
        ' message.
        If b_ManualAbortFastImport Then
            frm_FastImportWizard._set_fi_status(gts(334) & s_log_fnp)
            MsgBox(gts(387), MsgBoxStyle.OkOnly, gts(99))
        ElseIf e.Error IsNot Nothing Then
            ' The folder load threw (e.g. no DB connection): the import ended without finishing.
            lex(e.Error)
            frm_FastImportWizard._set_fi_status(gts(334) & s_log_fnp)
            MsgBox(gts(387) & vbCrLf & e.Error.Message, MsgBoxStyle.Critical, gts(101))
        Else
            ' Counted after the import, so newly added documents are included.
            Dim i_docs_count As Integer = gd.cls_DBM._getSourcesCount

            ' Reaching or passing the registered capacity replaces the success message with the
            ' registration flow.
            If i_docs_count >= gd_registration._get_pdas_capacity Then

                frm_FastImportWizard._set_fi_status(gts(476))
                MsgBox(gts(477), MsgBoxStyle.OkOnly, gts(101))
                frm_Reg._ShowRegScreen(frm_CC)

                System.Windows.Forms.Application.DoEvents()

                'adjust
                frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width

                'show free/premium registration
                frm_Reg.tb_Registration.SelectedIndex = 2

                'open subscription page
                Dim s_full_url As String = ""
                ' A non-zero product id takes the URL from gts(478), zero takes gts(88); either
                ' way the current id is appended, for example current_subscription=0 for zero.
                If gd.cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
                    s_full_url = gts(478)

                Else
                    'not premium
                    s_full_url = gts(88)

                End If

                s_full_url &= "?current_subscription=" & gd.cls_PDAS_Settings.cls_RegData.i_product_id

                ' Opens the URL with the shell's default handler.
                Process.Start(s_full_url, "")

            Else
                frm_FastImportWizard._set_fi_status(gts(333) & s_log_fnp)
                MsgBox(gts(386), MsgBoxStyle.OkOnly, gts(99))
            End If
        End If

        ' Reset here so the next import starts without the abort flag.
        gd.cls_DocManager.b_ManualAbortFastImport = False


        With frm_FastImportWizard
            .cb_StartFastImport.Enabled = True

            .cb_StartFastImport.Image = New Bitmap(My.Resources.Resource1.pdas_doc_manager_import_start4)

            ' Failed-file actions are enabled only when at least one file failed.
            If .lb_FailedDocs.Items.Count > 0 Then
                .cb_CopyFailedFilesToFolder.Enabled = True
                .cb_SaveFailedFilesList.Enabled = True
            End If


        End With


        frm_CC.RecountAndDisplayDBCapacityStatus()

        ' Leaves maintenance mode last, after all UI and registration handling, closing the pair
        ' opened in _FastImport_start.
        gd.cls_DBM._set_maint_mode(False, "")
    End Sub

    ''' <summary>
    ''' Raised by the indexer for each processed file. ReportProgress delivers the status to
    ''' bw_ProgressChanged and needs WorkerReportsProgress, which _index_folder sets before
    ''' starting; the percent argument is 0 because the real percentage travels inside the status.
    ''' </summary>
    Private Sub cls_Indexer2_doc_indexing_result(ByVal cls_PStatus As cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status) Handles cls_Indexer2.Doc_indexing_result
        'callback to indexer thread
        bw.ReportProgress(0, cls_PStatus)
    End Sub

    ''' <summary>
    ''' Joins each label's caption with its textbox value, one per line, so the result is whatever
    ''' the controls show when it is called.
    ''' </summary>
    Private Function _get_stats_to_log() As String
        Dim s_stats As String = ""
        With frm_FastImportWizard
            s_stats &= .lbl_ETA.Text & .tb_ETA.Text & vbCrLf
            s_stats &= .lbl_FilesCount.Text & .tb_FilesCount.Text & vbCrLf
            s_stats &= .lbl_Speed.Text & .tb_Speed.Text & vbCrLf
            s_stats &= .lbl_speed_GBPM.Text & .tb_speed_GBPM.Text & vbCrLf
            s_stats &= .lbl_speed_MBPM.Text & .tb_speed_MBPM.Text & vbCrLf
            s_stats &= .lbl_Errors.Text & .tb_FilesError.Text & vbCrLf
            s_stats &= .lbl_OKs.Text & .tb_FilesOk.Text & vbCrLf
            s_stats &= .lbl_ElapsedTime.Text & .tb_ElapsedTime.Text & vbCrLf
        End With
        Return s_stats
    End Function

    ''' <summary>
    ''' Read by the progress and completion handlers and cleared at the end of every import.
    ''' </summary>
    Public b_ManualAbortFastImport As Boolean

    ''' <summary>
    ''' Emptied when an import starts.
    ''' </summary>
    Public stk_FE_Log As New Stack(Of String)


    ''' <summary>
    ''' Sets up the columns of the search results grid.
    ''' </summary>
    Sub init()

        _init_docs_searched_lgrid()

    End Sub


#Region "Transfered from INM_documetns"

    ''' <summary>
    ''' Pairs a document path with the loader's result code.
    ''' </summary>
    Public Class cls_DocImportResult
        Public s_doc_fnp As String = ""
        Public i_TEResult As DocLoaderLib.cls_DocLoader.doc_load_result_codes = Nothing
    End Class



    ''' <summary>
    ''' Last search SQL without its LIMIT clause, so DeleteSearched covers every match, not just the
    ''' shown page; it stays empty until a search runs.
    ''' </summary>
    Public s_search_sql_part As String = ""

    ''' <summary>
    ''' Cleared by bw_RunWorkerCompleted when the import worker finishes.
    ''' </summary>
    Public b_FI_is_in_progress As Boolean = False

    ''' <summary>
    ''' When True, SearchDocs appends LIMIT offset,count for paging.
    ''' </summary>
    Dim b_UseLimiting As Boolean = True


    ''' <summary>
    ''' Offset of the first row after the current page, updated by each search.
    ''' </summary>
    Dim i_NextPageFirstRow As Integer = 0


    Dim i_FirstRow As Integer = 0

    ''' <summary>
    ''' Page size, read from cb_ShowRcordsMax.
    ''' </summary>
    Dim i_ShowRows As Integer = 0

    ''' <summary>
    ''' Builds SQL from the checked mode (name, date or id), counts all matches, fetches one page
    ''' and sets the grid and paging buttons. Any exception is logged and the grid is not refreshed.
    ''' </summary>
    Sub SearchDocs(Optional ByVal pen_SearchNext As SearchDirection = SearchDirection._FromStart)
        Try
            ' A non-numeric page size becomes 0, so LIMIT returns no rows.
            If Not IsNumeric(frm_CC.cb_ShowRcordsMax.Text) Then : frm_CC.cb_ShowRcordsMax.Text = "0" : End If
            i_ShowRows = CInt(frm_CC.cb_ShowRcordsMax.Text)
            lst_SelectedSourceDocs = Nothing
            Dim s_sql As String = ""
            With frm_CC
                If .rb_ByName.Checked Then
                    ' A lone * lists every document; other text is matched as a substring of the
                    ' title after MySQL escaping.
                    If .tb_DocTitle.Text = "*" Then
                        s_sql = "SELECT * FROM _documents_indexed"

                    Else
                        s_sql = "SELECT * FROM _documents_indexed WHERE s_doc_title LIKE '%" & MySqlHelper.EscapeString(.tb_DocTitle.Text) & "%'"

                    End If

                End If

                If .rb_ByDate.Checked Then
                    ' The range runs from the start of the from-date to the end of the to-date.
                    Dim s_from As String = Format(.dp_from.Value, "yyyy-M-dd") & " 00:00:00"
                    Dim s_to As String = Format(.dp_to.Value, "yyyy-M-dd") & " 23:59:59"

                    s_sql = "SELECT * FROM _documents_indexed WHERE d_dt_queued >= '" & s_from & "' AND d_dt_queued <= '" & s_to & "' "

                End If

                If .rb_ByID.Checked Then
                    s_sql = "SELECT * FROM _documents_indexed WHERE id = '" & MySqlHelper.EscapeString(.tb_DB_id.Text) & "'"
                End If

                s_search_sql_part = s_sql   'save this thing because there are occasions when we need search result for other stuff (like deleting ALL)

                ' This counts the rows matching the search. The result text and the Next button
                ' use this count.
                Dim l_RowCount As Integer = gd.cls_DBM.cls_MySQL_searcher.sql_ExecuteScalar(("SELECT COUNT(*) FROM (" & s_sql & ") AS t"))

                Select Case pen_SearchNext
                    Case SearchDirection._FromStart
                        i_FirstRow = 0

                    Case SearchDirection._Next
                        ' i_NextPageFirstRow holds a row offset, not a document id. For example,
                        ' with 50 rows per page, the first page sets it to 50. Next uses offset 50
                        ' and stores 100. Previous then uses 100 - 2*50 = 0.
                        i_FirstRow = i_NextPageFirstRow

                    Case SearchDirection._Previous
                        i_FirstRow = i_NextPageFirstRow - (i_ShowRows * 2)

                End Select

                ' Computed before the page is fetched: with 120 matches and 50 per page, the third
                ' page has i_FirstRow 100 and stores 150.
                i_NextPageFirstRow = i_FirstRow + i_ShowRows

                If b_UseLimiting Then
                    i_ShowRows = CInt(frm_CC.cb_ShowRcordsMax.Text)
                    s_sql &= " LIMIT " & i_FirstRow & "," & i_ShowRows
                End If

                lst_SelectedSourceDocs = New List(Of cls_Document)

                sql_GetSourceDocs(s_sql, lst_SelectedSourceDocs)


                ' A non-empty list whose first entry exists shows the counts and sets the buttons;
                ' an empty list or a Nothing first entry jumps to l1, which disables both buttons
                ' and shows the no-results text.
                If lst_SelectedSourceDocs.Count Then
                    If Not lst_SelectedSourceDocs(0) Is Nothing Then
                        .tb_SearchResult.Text = lst_SelectedSourceDocs.Count & gts(166) & l_RowCount & gts(246)

                        If i_FirstRow = 0 Then
                            .cb_Previous.Enabled = False
                        Else
                            .cb_Previous.Enabled = True
                        End If

                        ' Next is disabled once the following offset reaches the total, e.g. 150
                        ' >= 120 on the last page above.
                        If i_NextPageFirstRow >= l_RowCount Then
                            .cb_Next.Enabled = False
                        Else
                            .cb_Next.Enabled = True
                        End If

                    Else
                        GoTo l1

                    End If

                Else
l1:
                    .cb_Next.Enabled = False
                    .cb_Previous.Enabled = False

                    .tb_SearchResult.Text = gts(165)

                End If

                'displays list of found
                DisplayFoundSearchDocs()

            End With

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Clears lst_Docs, then adds one cls_Document per row read on the searcher's connection.
    ''' Columns are read by position (0 id, 1 title, 5 MD5, 6 date, 7 user ip, 8 user id), so the
    ''' query must return _documents_indexed columns in table order, as SELECT * does. Errors are
    ''' swallowed, leaving the rows read before the failure in the list.
    ''' </summary>
    Function sql_GetSourceDocs(ByVal sql As String, ByRef lst_Docs As List(Of cls_Document)) As Boolean
        Dim dr As MySqlDataReader = Nothing
        Try

            Dim cmd As New MySqlCommand(sql)
            Dim str_FTypes As String = ""

            Dim i_ctr As Integer = 0
            Dim dbl_max_size_kb As String = ""
            Dim i_val As Integer
            lst_Docs.Clear()
            cmd.Connection = gd.cls_DBM.cls_MySQL_searcher.obj_MySqlConnection

            dr = cmd.ExecuteReader()
            Do While dr.Read()

                If i_ctr > lst_Docs.Count Then
                    i_val = lst_Docs.Count
                End If
                Dim cls_doc As New cls_Document

                With cls_doc
                    .l_doc_db_suspected_documents_ID = CInt(dr.Item(0).ToString)
                    .s_Title = dr.Item(1).ToString
                    .s_MD5 = dr.Item(5).ToString
                    .s_user_ip = dr.Item(7).ToString
                    .s_user_id = dr.Item(8).ToString
                    ' An empty date value leaves d_DateAdded at its default.
                    If dr.Item(6).ToString <> "" Then
                        .d_DateAdded = Convert.ToDateTime(dr.Item(6))
                    End If

                End With

                i_ctr += 1

                lst_Docs.Add(cls_doc)

            Loop
            dr.Close()

        Catch sql_ex As MySqlException

        Catch ex As Exception

        Finally
            ' A row that fails to read must not leave the reader open on the shared connection.
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Function


    ''' <summary>
    ''' The first subitem of the first selected row is the document id; a missing &lt;id&gt;.txt
    ''' shows an error instead of opening.
    ''' </summary>
    Sub OpenFirstSelected()
        Try

            With frm_CC.lv_SearchedDocs.lv
                If .SelectedItems.Count = 0 Then : MsgBox(gts(503), MsgBoxStyle.Information, gts(92)) : Exit Sub : End If

                Dim s_fnp_existing As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & .SelectedItems(0).SubItems(0).Text & ".txt"

                If fs.fs_FileExists(s_fnp_existing, False) = Nothing Then
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub

                End If


                ' Opens the file with its associated application.
                Diagnostics.Process.Start(s_fnp_existing)


            End With
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the stored text of the first selected document to a path chosen in the save dialog,
    ''' which is prefilled with the id; no selection or a cancelled dialog does nothing.
    ''' </summary>
    Sub ExportFirstSelected()
        Try

            With frm_CC.lv_SearchedDocs.lv
                If .SelectedItems.Count = 0 Then
                    Exit Sub
                End If

                ' CInt throws on a non-numeric id, which is caught and logged.
                Dim s_DocID As String = CInt(.SelectedItems(0).SubItems(0).Text)
                Dim s_fnp_existing As String = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & s_DocID & ".txt"
                Dim s_fnp_existing_original_filetitle As String = .SelectedItems(0).SubItems(2).Text

                If fs.fs_FileExists(s_fnp_existing, False) = Nothing Then
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub

                End If


                With frm_CC.sfd_Main
                    .FileName = s_DocID
                    .Title = gts(107)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                        .OverwritePrompt = True
                        FileCopy(s_fnp_existing, .FileName)


                    End If

                End With

            End With
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub


    ''' <summary>
    ''' After confirming the count, each selected id has its database row, its hashes and its text
    ''' file removed, in that order. A missing file shows an error and stops at that id: earlier ids
    ''' are already deleted, later ones are left. Finally the grid is refreshed with a search from
    ''' the start.
    ''' </summary>
    Sub DeleteSelected()

        With frm_CC.lv_SearchedDocs.lv

            Dim s_sql As String = ""
            If .SelectedItems.Count = 0 Then
                Exit Sub
            End If

            Dim s_file_this As String
            Dim l_FileID_this_preindexed_delete As Integer

            Dim ls_Ids As New List(Of Integer)

            For Each itm In .SelectedItems
                ls_Ids.Add(CInt(itm.SubItems(0).Text))

            Next

            If MsgBox(gts(355) & " " & ls_Ids.Count.ToString & " " & gts(356), MsgBoxStyle.OkCancel, gts(352)) = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            frm_ProcessIndicatior._Activate("")


            For Each l_FileID_this_preindexed_delete In ls_Ids
                s_file_this = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & l_FileID_this_preindexed_delete & ".txt"
                If fs.fs_FileExists(s_file_this, False) = Nothing Then
                    MsgBox(gts(105), MsgBoxStyle.Critical, gts(106))
                    Exit Sub

                End If


                s_sql = "DELETE FROM _documents_indexed" & " WHERE id = " & l_FileID_this_preindexed_delete

                gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_sql)
                gd.cls_DBM._dbm_delete_hashes_form_CIndex_by_doc_id(l_FileID_this_preindexed_delete, 100)
                Kill(s_file_this)

            Next
            frm_ProcessIndicatior._Deactivate()

            MsgBox(gts(108), MsgBoxStyle.Information, gts(99))
            SearchDocs()

        End With

    End Sub


    ''' <summary>
    ''' After confirmation, each pass runs the saved search with LIMIT 1 and takes the scalar, the
    ''' first column of the first row, which is the id; deleting that row lets the next pass find
    ''' the next match, and the loop ends when no positive id comes back. Unlike DeleteSelected, a
    ''' missing text file is skipped instead of stopping the run.
    ''' </summary>
    Sub DeleteSearched()

        With gd.cls_DocManager

            ' Without a previous search there is no query to repeat.
            If .s_search_sql_part = "" Then
                MsgBox(gts(350), MsgBoxStyle.Critical, gts(351))
                Exit Sub
            End If


            If MsgBox(gts(353), MsgBoxStyle.OkCancel, gts(352)) = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            frm_ProcessIndicatior._Activate("")

            Dim i_deleted_ctr As Integer = 0
            Dim l_id As Integer

            Dim s_sql As String = ""
            Dim s_file_this As String

            Do While 1 = 1
                l_id = gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar((.s_search_sql_part & " LIMIT 1"))

                If Not (l_id > 0) Then
                    Exit Do
                End If

                i_deleted_ctr += 1

                s_file_this = gd.cls_PDAS_Settings.s_fp_indexed_documents & "\" & l_id & ".txt"

                ' Here the hashes go first, then the row, then the file if it exists.
                gd.cls_DBM._dbm_delete_hashes_form_CIndex_by_doc_id(l_id, 100)

                s_sql = "DELETE FROM _documents_indexed" & " WHERE id = " & l_id

                gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_sql)

                If fs.fs_FileExists(s_file_this, False) Then
                    Kill(s_file_this)

                End If

                Debug.Print("deleting: " & s_file_this)

            Loop

            frm_ProcessIndicatior._Deactivate()
            MsgBox(i_deleted_ctr.ToString & " " & gts(354), MsgBoxStyle.Information, gts(99))

        End With

    End Sub


    ''' <summary>
    ''' Clears the grid and adds one row per found document, keyed by its id. d(6) declares seven
    ''' slots, indexes 0 to 6; d(0) ends up holding the status number, so the id reaches the grid
    ''' only as the row key argument.
    ''' </summary>
    Private Sub DisplayFoundSearchDocs()
        Try
            With frm_CC.lv_SearchedDocs
                .lg_rows_zero()
                If lst_SelectedSourceDocs.Count = 0 Then
                    Exit Sub
                End If
                Dim d(6) As String

                For i_row As Integer = 0 To lst_SelectedSourceDocs.Count - 1

                    d(0) = lst_SelectedSourceDocs(i_row).l_doc_db_suspected_documents_ID
                    d(0) = CInt(lst_SelectedSourceDocs(i_row).pen_DocStatus)
                    d(1) = lst_SelectedSourceDocs(i_row).s_Title
                    d(2) = lst_SelectedSourceDocs(i_row).d_DateAdded.ToString
                    d(3) = lst_SelectedSourceDocs(i_row).s_user_ip
                    d(4) = lst_SelectedSourceDocs(i_row).s_user_id
                    d(5) = lst_SelectedSourceDocs(i_row).s_MD5
                    frm_CC.lv_SearchedDocs.lg_row_add(lst_SelectedSourceDocs(i_row).l_doc_db_suspected_documents_ID, _
                                                              0, _
                                                             d)
                Next
            End With


        Catch ex As Exception
            lex(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the lowercased name ends with a listed ending; docx and html are matched
    ''' without the dot. An exception is logged and the Boolean default False is returned.
    ''' </summary>
    Private Function IsValidDocument(ByVal s_fnp As String) As Boolean
        Try
            Dim s_ext As String = s_fnp.ToLower

            If s_ext.EndsWith(".doc") Or
   s_ext.EndsWith("docx") Or
   s_ext.EndsWith(".rtf") Or
   s_ext.EndsWith(".htm") Or
   s_ext.EndsWith("html") Or
   s_ext.EndsWith(".php") Or
   s_ext.EndsWith(".asp") Or
   s_ext.EndsWith(".pdf") Or
   s_ext.EndsWith(".txt") Then
                Return True
            Else
                Return False

            End If

        Catch ex As Exception
            lex(ex)

        End Try

    End Function

    ''' <summary>
    ''' Defines seven columns; the third gets the control's width minus 430 at the time this runs.
    ''' MultiSelect lets DeleteSelected act on several rows at once.
    ''' </summary>
    Private Sub _init_docs_searched_lgrid()

        With frm_CC.lv_SearchedDocs

            .lg_SetColumnHeaders(gts(169), 55, HorizontalAlignment.Left, gts(403), 55, HorizontalAlignment.Left, _
                                  gts(171), .Width - 430, HorizontalAlignment.Left, gts(170), 140, HorizontalAlignment.Left, _
                                 gts(404), 120, HorizontalAlignment.Left, gts(405), 120, HorizontalAlignment.Left, _
                                 gts(172), 220, HorizontalAlignment.Left _
                                 )


            .lv.Alignment = ListViewAlignment.Left
            .lv.MultiSelect = True

        End With

    End Sub


#End Region


    ''' <summary>
    ''' WorkerReportsProgress must be set before RunWorkerAsync, since ReportProgress throws without
    ''' it; RunWorkerAsync itself throws while the worker is still busy.
    ''' </summary>
    Private Sub _index_folder(s_fp As String)

        bw.WorkerReportsProgress = True
        bw.RunWorkerAsync(s_fp)

    End Sub

End Class
