' Drives a bulk import of documents from a chosen folder. Before handing the folder to the shared
' document manager, it checks that the folder exists, that there is enough free disk space, that
' the licensed capacity is not exceeded and whether search or index work is still queued. The same
' button then aborts a running import. A timer tick drains the messages the document manager
' pushes onto a shared stack into the log list. Helpers let the user pick the folder, copy or save
' the failed-document list, and run a single-file text extraction test.
Imports System.IO
Public Class frm_FastImportWizard
    '############################################### DECLARATIONS #################################
    Public WithEvents tmr_LogUpdater As New System.Windows.Forms.Timer
    '############################################### EVENT HANDLERS ################################

    Private Sub frm_FastImportWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions are set first because _init writes the folder text box, which raises
        ' TextChanged and runs _validate_import_fp, and that method sets a localized status line.
        LL()
        _init()
    End Sub

    Private Sub tmr_LogUpdater_Tick(sender As Object, e As EventArgs) Handles tmr_LogUpdater.Tick
        ' Each tick empties the whole stack, so messages pushed between two ticks are listed
        ' newest-first within that batch. Selecting the last item keeps the list scrolled to the
        ' bottom. Any exception is swallowed so the next tick still runs.
        Try
            With Me.lb_Log
                If gd.cls_DocManager.stk_FE_Log.Count <> 0 Then
                    While gd.cls_DocManager.stk_FE_Log.Count > 0
                        .Items.Add(gd.cls_DocManager.stk_FE_Log.Pop.ToString)
                    End While
                    .SelectedIndex = .Items.Count - 1
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cb_StartFastImport_Click(sender As Object, e As EventArgs) Handles cb_StartFastImport.Click
        ' One button starts or stops the import, depending on the shared b_FI_is_in_progress flag.
        Try
            ' The button stays disabled while the checks run, so repeated clicks cannot start a
            ' second import.
            cb_StartFastImport.Enabled = False
            tc_FastImport.SelectedIndex = 0
            '------------------------- -------------------------- -------------------------- ------------------- 
            If gd.cls_DocManager.b_FI_is_in_progress = False Then
                '---------------------------------Disk space & DB integrity check!--- 
                Dim i_SourceFilesCount As Integer = 0
                Dim i_DBSourcesCount As Integer = 0
                Dim i_MbsAvalible As Integer = 0
                Dim l_FreeBytesAvalible As Long = 0
                Dim s_fp_to_check As String = cls_PDAS_Settings.s_fp_indexed_documents()
                cls_pdas_shared.cls_DiskSpace._GetFreeBytes(s_fp_to_check, l_FreeBytesAvalible)
                ' Converts bytes to MB with 1024*1024; for example 5,368,709,120 bytes gives 5120.
                ' Assigning the Double result to an Integer rounds it.
                i_MbsAvalible = l_FreeBytesAvalible / 1048576
                ' A value exactly equal to the configured minimum also counts as too little space.
                If i_MbsAvalible <= cls_PDAS_Settings.i_MinimalFreeSapceMbs Then
                    MsgBox(gts(447) & cls_PDAS_Settings.i_MinimalFreeSapceMbs &
                           " MBs!" & vbCrLf & gts(449) &
                           fs.GetParentFolderFromFNP(cls_PDAS_Settings.s_fp_documents_searched), vbCritical, gts(448))
                    cb_StartFastImport.Enabled = True
                    Return
                End If
                '-------------- ---------------------  -------------------------- ------------------- 
                i_SourceFilesCount = Directory.GetFiles(Me.tb_FastImportFolder.Text, "*.*", SearchOption.AllDirectories).Length
                i_DBSourcesCount = cls_DBM._getSourcesCount

                ' Example: capacity 1000, 900 sources already in the database and 250 files in the
                ' folder gives 1150 > 1000, so 100 can still be imported. With 1100 already stored
                ' the difference would be -100, which is clamped to 0.
                If i_DBSourcesCount + i_SourceFilesCount > gd_registration._get_pdas_capacity Then
                    Dim i_can_import As Integer = gd_registration._get_pdas_capacity - i_DBSourcesCount
                    If i_can_import < 0 Then i_can_import = 0
                    Dim s_msg As String = gts(471) & i_SourceFilesCount.ToString &
                        gts(472) & gd_registration._get_pdas_capacity.ToString &
                        gts(473) & i_can_import.ToString &
                        gts(474)

                    ' Neither answer starts the import: OK leaves maintenance mode, opens the
                    ' subscription upgrade and closes this form, and Cancel just returns.
                    Dim vbr As MsgBoxResult = MsgBox(s_msg, vbOKCancel, gts(475))
                    Me.cb_StartFastImport.Enabled = True
                    If vbr = vbCancel Then Exit Sub
                    If vbr = vbOK Then
                        cls_DBM._set_maint_mode(False, "")
                        frm_CC._upgrade_subscription()
                        Me.Close()
                        Exit Sub
                    End If
                End If

                'prevent fast import during search
                If frm_CC.i_q_size_search + frm_CC.i_q_size_index > 0 Then
                    ' Search or index requests are still queued; OK carries on with the import,
                    ' Cancel stops here.
                    Dim vbr As MsgBoxResult
                    vbr = MsgBox(gts(461), vbOKCancel, gts(462))
                    If vbr = vbCancel Then
                        cb_StartFastImport.Enabled = True
                        Exit Sub
                    Else
                        cb_StartFastImport.Enabled = True
                    End If
                End If

                If Me.tb_FastImportFolder.Text.Length = 0 Then
                    MsgBox(gts(245), vbInformation, gts(92))
                    Exit Sub
                End If

                ' Re-runs the folder check, which sets the button colours and writes a status line
                ' to the import log.
                _validate_import_fp()

                ' set gui state
                _UI_start_fast_import()
                ' Force the GUI to update before the time consuming processing begins
                Application.DoEvents()

                'save fast import folder
                cls_PDAS_Settings.s_FastImportLastUsedFolder = tb_FastImportFolder.Text
                ' The folder is saved before the import starts, so _init can offer it again the
                ' next time the form opens.
                Dim l_csmgr As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
                l_csmgr._GlobalSettings_Write(cls_PDAS_Settings)

                'set settings for processes requiring updated settings values
                cls_PDAS_Settings.b_use_7zip_for_doc_storage = False
                ' enable fast import
                'And do action:
                gd.cls_DocManager.b_FI_is_in_progress = True
                ' The in-progress flag is raised before the start call, so a click made while the
                ' import runs goes to the abort branch.
                gd.cls_DocManager._FastImport_start(tb_FastImportFolder.Text)
                ' chg gui state
                cb_StartFastImport.Image = New Bitmap(My.Resources.Resource1.pdas_doc_manager_import_stop)
                ' The button is re-enabled with the stop image so it can abort; the log-viewer
                ' button stays off while the import runs.
                cb_StartFastImport.Enabled = True
                cb_open_import_log.Enabled = False
            Else
                ' nop manual override
                gd.cls_DocManager.b_ManualAbortFastImport = True
                ' Both the document manager and its indexer get an abort flag. The in-progress
                ' flag is cleared at once, so the next click starts a new import.
                gd.cls_DocManager.cls_Indexer2.b_ManualAbort = True
                'and do - stop fast import!
                gd.cls_DocManager.b_FI_is_in_progress = False
                ' chg gui state
                cb_StartFastImport.Image = New Bitmap(My.Resources.Resource1.pdas_doc_manager_import_start4)
                cb_open_import_log.Enabled = True
                ' Stored-document totals change after an import, so the capacity display on the
                ' main form is recalculated.
                frm_CC.RecountAndDisplayDBCapacityStatus()
            End If

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub cb_ErrorCodesHelp_Click(sender As Object, e As EventArgs) Handles cb_ErrorCodesHelp.Click
        Try
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub cb_SelectImportFolder_Click(sender As Object, e As EventArgs) Handles cb_SelectImportFolder.Click
        _show_select_import_folder()
    End Sub

    Private Sub cb_CopyFailedFilesToFolder_Click(sender As Object, e As EventArgs) Handles cb_CopyFailedFilesToFolder.Click
        _copy_failed_files_to_folder()
    End Sub

    Private Sub cb_SaveFailedFilesList_Click(sender As Object, e As EventArgs) Handles cb_SaveFailedFilesList.Click
        _save_failed_files_list()
    End Sub

    Private Sub cb_DocManagerTEEHelp_Click(sender As Object, e As EventArgs) Handles cb_DocManagerTEEHelp.Click
        Dim s_url As String
        s_url = gts(314)
        ' The help address comes from the localized string table.
        Process.Start(s_url, "")
    End Sub

    Private Sub tb_FastImportFolder_TextChanged(sender As Object, e As EventArgs) Handles tb_FastImportFolder.TextChanged
        _validate_import_fp()

    End Sub

    Public Sub _UI_start_fast_import()
        ' Running state: the button shows the stop caption on a pink background.
        cb_StartFastImport.Text = gts(329)
        cb_StartFastImport.BackColor = Color.LightPink
    End Sub

    Public Sub _UI_stop_fast_import()
        ' Idle state: the start caption and a green background.
        cb_StartFastImport.Text = gts(192)
        cb_StartFastImport.BackColor = Color.LightGreen
    End Sub

    Private Sub cb_ManualTETest_Click(sender As Object, e As EventArgs) Handles cb_ManualTETest.Click
        Try
            ' Runs text extraction on a single user-chosen file and shows the text, the engine
            ' used and the result code in the validator form, so one file can be tested without a
            ' full import.
            Dim l_dl4 As New cls_DocLoader4.cls_docLoader4
            Dim l_frm_open_dlg As New OpenFileDialog
            With l_frm_open_dlg
                .Title = gts(337)
                .Filter = "All files (*.*)|*.*|All files (*.*)|*.*"
                ' FilterIndex is 1-based, so this selects the second of the two identical filters.
                .FilterIndex = 2
                .RestoreDirectory = True
            End With

            If l_frm_open_dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                With l_dl4.cls_dl4_settings
                    .s_fnp = l_frm_open_dlg.FileName
                    l_dl4._extract_text()
                    frm_PEValidator.Show()
                    With frm_PEValidator
                        .tb_Text.Text = l_dl4.cls_dl4_result.s_extracted_text
                        .lbl_TEE.Text = gts(454) & " " & CStr(l_dl4.cls_dl4_result.tee_used_engine)
                        .lbl_TE_result_code.Text = gts(455) & " " & l_dl4.cls_dl4_result.pen_error.ToString
                    End With
                End With


            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub tb_FilesError_TextChanged(sender As Object, e As EventArgs) Handles tb_FilesError.TextChanged
        'if files have errors - show it to user
        If tb_FilesError.Text <> "0" And tb_FilesError.Text <> "??" Then
            tb_FilesError.BackColor = Color.LightPink
        Else
            tb_FilesError.BackColor = Color.White
        End If

    End Sub

    Private Sub cb_open_import_log_Click(sender As Object, e As EventArgs) Handles cb_open_import_log.Click
        ' The import log is a fixed file in the temp folder and is opened only if it exists.
        Dim lfnp As String = GetTemp() & "\pdas_import_log.txt"
        If fs_FileExists(lfnp) Then
            Shell("notepad.exe " & lfnp, AppWinStyle.NormalFocus)
        End If
    End Sub
    '############################################### HELPER METHODS ################################

    Public Sub _show_select_import_folder()
        Try
            Dim lfbd As New Ookii.Dialogs.VistaFolderBrowserDialog
            With lfbd
                Dim s_start_folder As String = tb_FastImportFolder.Text
                ' A folder that no longer exists is not used as the starting point, so the dialog
                ' opens at its default location.
                If FolderExists(s_start_folder) Then
                    .SelectedPath = s_start_folder
                End If
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Setting the text raises TextChanged, which re-validates the chosen folder.
                    tb_FastImportFolder.Text = .SelectedPath
                End If
            End With
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub _init()
        Try
            tb_FastImportFolder.Text = cls_PDAS_Settings.s_FastImportLastUsedFolder

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub LL()
        Try
            lbl_FailedDocsList.Text = gts(406)
            cb_ManualTETest.Text = gts(395)
            lbl_speed_GBPM.Text = gts(392)
            lbl_speed_MBPM.Text = gts(393)
            cb_CopyFailedFilesToFolder.Text = gts(389)
            cb_SaveFailedFilesList.Text = gts(390)
            lb_FastImportSuccessRatio.Text = gts(388)
            tp_logs.Text = gts(330)
            tp_TTEconfig.Text = gts(331)
            Me.Text = gts(110)
            lbl_BaseImportFolder.Text = gts(188)
            lbl_TextExtractionProgress.Text = gts(189)
            cb_SelectImportFolder.Text = gts(191)
            cb_StartFastImport.Text = gts(192)
            gb_Stats.Text = gts(193)
            lbl_ETA.Text = gts(194)
            lbl_FilesCount.Text = gts(195)
            lbl_Speed.Text = gts(196)
            lbl_Errors.Text = gts(197)
            lbl_OKs.Text = gts(198)
            lbl_ElapsedTime.Text = gts(199)
            lbl_ErrorLog.Text = gts(289)
            lbl_fi_OperationLog.Text = gts(290)
            'toolstrip status!
            Dim ls() As String =
                {gts(315), gts(316), gts(317), gts(318), gts(319), gts(320), gts(321),
                gts(322), gts(323), gts(324), gts(154)}
            ' The first status-strip item joins two localized strings with a space.
            ss_Status.Items(0).Text = gts(326) & " " &
                                      gts(325)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub _validate_import_fp()
        ' Runs on every change of the folder text, including each keystroke, so every change
        ' writes a status line to the import log. Start is possible only while the folder exists.
        If FolderExists(tb_FastImportFolder.Text) Then
            cb_StartFastImport.Enabled = True
            tb_FastImportFolder.BackColor = Color.LightGreen
            cb_StartFastImport.BackColor = Color.LightGreen
            _set_fi_status(gts(327))
        Else
            cb_StartFastImport.Enabled = False
            tb_FastImportFolder.BackColor = Color.LightPink
            cb_StartFastImport.BackColor = DefaultBackColor
            _set_fi_status(gts(328))
        End If
    End Sub

    Public Sub _set_fi_status(s As String)
        ' DoEvents repaints the status strip before long work continues; the same text is then
        ' appended to the import log with a timestamp.
        tts_Status.Text = s
        ' Force the GUI to update before the time consuming processing begins
        Application.DoEvents()
        fi_log(Now.ToString & " " & s)
    End Sub

    Private Sub _copy_failed_files_to_folder()
        'get dir name
        Dim l_fbd As New FolderBrowserDialog
        With l_fbd
            .RootFolder = Environment.SpecialFolder.Desktop
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim s_out_dir As String = .SelectedPath
                'overwrite safe saving - just not saving file that exists
                For Each l_file As Object In Me.lb_FailedDocs.Items
                    Dim s_new_dest_fnp As String
                    ' Only the file name is kept. When two failed files share a name from
                    ' different folders, the second is skipped because the first copy already
                    ' exists.
                    s_new_dest_fnp = s_out_dir & "\" & fs.GetFileTitleFromFNP(l_file)
                    If fs_FileExists(s_new_dest_fnp) Then
                        'dont save file if it exist to prevent file overwrite
                    Else
                        ' A source that is gone or locked is logged; the other files are still copied.
                        Try
                            FileCopy(l_file, s_new_dest_fnp)
                        Catch ex As Exception
                            lex(ex)
                        End Try
                    End If
                Next
                ' This confirmation appears even when some files were skipped or could not be copied.
                MsgBox(gts(345), vbInformation, gts(101))

            End If
        End With
    End Sub

    Private Sub _save_failed_files_list()
        Dim ofd As New SaveFileDialog
        Dim of_filter_text As String = gts(346)
        With ofd
            .InitialDirectory = vbEmpty
            .FileName = "failed_files_list.txt"
            .Filter = of_filter_text
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim s_fnp As String = .FileName
                Dim lb_contents As New System.Text.StringBuilder
                For Each l_file In Me.lb_FailedDocs.Items
                    ' Writes one failed path per line, separated by CRLF.
                    lb_contents.Append(l_file & vbCrLf)
                Next
                fs.stf(s_fnp, lb_contents.ToString, True, False, True)
                ' The saved list is opened in Notepad straight away.
                Shell("Notepad.exe " & s_fnp, AppWinStyle.NormalFocus)
            End If
        End With
    End Sub
End Class
