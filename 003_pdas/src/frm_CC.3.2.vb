' Control-center window that localizes its captions, loads settings from the settings file and the
' database, and keeps service, queue and capacity displays current. On load, LL sets captions and
' prepares the queue grid, MainStratup reads settings and starts the timers, and
' RecountAndDisplayDBCapacityStatus fills the capacity panel. The 500 ms poller then refreshes
' service statuses, the queue and the status on every tick. Closing only hides the form unless
' b_KillAll is set or Windows is shutting down. _pdas_settings_save writes the combo box values
' back to the database and the settings object back through the settings manager.
Imports System.Management, System.Reflection
Imports cls_pdas_shared.SharedEnums
Imports MySql.Data.MySqlClient
Imports System.Management.Instrumentation
Imports System.Web
Imports System.IO.Path
Imports cls_ProductRegistrator4.cls_ProductActivator
Imports ep_cls_pdas_Settings
Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The three refreshes run in this order on every 500 ms tick. An exception in one skips the
    ''' rest for that tick and is swallowed without logging, while the timer keeps firing.
    ''' </summary>
    Private Sub tmr_ServerStatusPoller_Tick(sender As Object, e As EventArgs) Handles tmr_ServerStatusPoller.Tick
        Try
            _DisplaySrvStatuses()
            _check_pdas_queue_for_changes()
            _read_pdas_status()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_CC_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing the window only hides it, unless b_KillAll is set or Windows is ending the
            ' session. This keeps the process and its timers running.
            If b_KillAll = False AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' LL must run before MainStratup so the queue grid and captions exist before timers start
    ''' refreshing them. The capacity panel is filled last, after MainStratup has read the settings.
    ''' </summary>
    Private Sub frm_CC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LL()
        MainStratup()
        RecountAndDisplayDBCapacityStatus()
        tmr_CC_Hider.Enabled = True
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' This is a one-shot timer: it disables itself first, so the check runs once after the form
    ''' has been shown.
    ''' </summary>
    Private Sub tmr_CC_Hider_Tick(sender As Object, e As EventArgs) Handles tmr_CC_Hider.Tick
        Try
            tmr_CC_Hider.Enabled = False
            ' An upper bound above 0 means at least one argument follows the executable path. Only
            ' the first argument is checked, as a substring, so "/silent" or "-silent" also hides
            ' the window.
            If Environment.GetCommandLineArgs.GetUpperBound(0) > 0 Then
                If Environment.GetCommandLineArgs()(1).Contains("silent") Then
                    Me.Hide()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tmr_DiagnosticsLoader_Tick(sender As Object, e As EventArgs) Handles tmr_DiagnosticsLoader.Tick
        ' One-shot as well: it fires once, 1000 ms after MainStratup starts it, then only lets
        ' pending window messages be processed.
        tmr_DiagnosticsLoader.Enabled = False
        Application.DoEvents()
    End Sub

    Sub MainStratup()
        Try

            l(gts(10))
            ' The path depends on the current directory, which the splash has moved to the
            ' executable folder if it held no settings.
            Dim s_config_path As String = CurDir() & "\" & "pdas_settings.xml"
            'get the actual location of the config file
            s_config_path = CurDir() & "\" & "pdas_settings.xml"

            l("main config: " & s_config_path)
            ' Without the settings file the method exits here. The poller, diagnostics and
            ' second-instance timers never start, and no database settings are loaded into the
            ' combo boxes.
            If fs_FileExists(s_config_path, False) Then
                Dim csm As New cls_pdas_SettingsManager
                csm._GlobalSettings_Read(cls_PDAS_Settings)
            Else
                l("main config does not exist! Please reinstall the program!")
                Exit Sub
            End If

            If _activate_dbm() = False Then
            End If

            With tmr_ServerStatusPoller
                .Interval = 500
                .Start()
            End With

            With tmr_DiagnosticsLoader
                .Interval = 1000
                .Start()
            End With

            With cls_PDAS_Settings
                'load some misc. settings
                If .i_doc_raw_max_size_MBs = Nothing Then
                    'read them from the DB
                    .i_doc_raw_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_raw_max_size")
                    .i_doc_txt_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_txt_max_size")
                End If

                ' The index quota is taken from the same capacity value that
                ' RecountAndDisplayDBCapacityStatus and _check_subscription_upgrade use.
                .i_index_quota = _get_pdas_capacity()

            End With

            ' The detected bitness is stored in pen_OS_Type and shown as an x64 or x86 suffix on
            ' the localized label.
            If is64BitOS() = True Then
                pen_OS_Type = en_OS_Type.x64
                lbl_OS_type.Text = gts(263) & "x64"
            Else
                pen_OS_Type = en_OS_Type.x86
                lbl_OS_type.Text = gts(263) & "x86"
            End If

            With tmr_2ndInstanceActivator
                .Interval = 500
                .Start()
            End With
            'get some settings from db
            i_log_rotate_MBs_max = cls_DBM._dbm_get_SettingsValueByName("i_log_rotate_MBs_max")
            ' The end date of the date search defaults to one day after now.
            dp_to.Value = Date.Now.AddDays(1)

            ' The database values are copied into the settings object and shown in the combo
            ' boxes. _pdas_settings_save later reads these combos back through _get_int_value.
            With cls_PDAS_Settings
                .i_doc_raw_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_raw_max_size")
                cb_doc_max_raw_size_MBs.Text = .i_doc_raw_max_size_MBs

                .i_doc_txt_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_txt_max_size")
                cb_doc_max_pt_size_MBs.Text = .i_doc_txt_max_size_MBs
            End With

            cb_log_rotate_MBs.Text = cls_DBM._dbm_get_SettingsValueByName("i_log_rotate_MBs_max")

            chk_do_serverside_report_generation.Checked = cls_PDAS_Settings.b_GenerateReports_serverside
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The user is prompted only when the source count has reached or passed the capacity. On OK,
    ''' the registration screen is opened, moved to the right edge of the primary screen's working
    ''' area and switched to tab index 2. The upgrade page is then opened with the current product
    ''' id as a query parameter. For example, product id 3 produces "…?current_subscription=3",
    ''' while id 0 uses the gts(88) base address instead of gts(478).
    ''' </summary>
    Private Sub _check_subscription_upgrade()
        Dim i_cur_sources_count As Integer = cls_DBM._getSourcesCount
        If i_cur_sources_count >= _get_pdas_capacity() Then
            Dim msgr As MsgBoxResult = MsgBox(gts(477), MsgBoxStyle.OkCancel, gts(101))
            If msgr = MsgBoxResult.Ok Then
                frm_Reg._ShowRegScreen(Me)
                Application.DoEvents()

                frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width

                frm_Reg.tb_Registration.SelectedIndex = 2
                Dim surl As String = ""
                If cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
                    surl = gts(478)
                Else
                    surl = gts(88)
                End If
                surl &= "?current_subscription=" & cls_PDAS_Settings.cls_RegData.i_product_id

                ' Starting a process with a URL hands it to the system's default handler, normally
                ' the browser.
                Process.Start(surl, "")
            Else

            End If
        End If
    End Sub
    ''' <summary>
    ''' The used share is computed as count × 100 / capacity. For 3 of 1000 sources this gives 0.3,
    ''' which is raised to 1 so a non-empty store never shows 0 %. For 1500 of 1000 it gives 150,
    ''' and free space is clamped to 0. A zero capacity makes the division or the integer conversion
    ''' throw, and the catch leaves the later labels unchanged.
    ''' </summary>
    Public Sub RecountAndDisplayDBCapacityStatus()
        Try

            Dim i_cur_capacity = _GetSourcesCount()

            l_MaxCapacity = _get_pdas_capacity()

            Dim i_capacity_percent_ocupped As Double = (i_cur_capacity * 100) / l_MaxCapacity

            'display the value no matter how small it is
            Dim i_int_capacity_percent_ocupped As Integer = 0
            If i_capacity_percent_ocupped < 1 And i_capacity_percent_ocupped > 0 Then
                i_int_capacity_percent_ocupped = 1
            Else
                ' Math.Round defaults to banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                i_int_capacity_percent_ocupped = Math.Round(i_capacity_percent_ocupped)
            End If

            lbl_CurMaxValue.Text = CStr(l_MaxCapacity)

            lbl_CurrentNumberOfDocsStoredValue.Text = CStr(i_cur_capacity)

            lbl_srv_stats_index_size_val.Text = cls_DBM._get_index_size(100).ToString
            tb_SubscriptionType.Text = "PDAS " & _product_id_to_pen(cls_PDAS_Settings.cls_RegData.i_product_id.ToString).ToString

            Dim percent_free As Integer = 100 - i_int_capacity_percent_ocupped
            If percent_free < 0 Then percent_free = 0
            lbl_PercentFree.Text = CStr(percent_free) & " %"
            bb_BattaryBarMain.Fill(i_int_capacity_percent_ocupped)

            ' The upgrade button is only ever made visible here and is never hidden again, so it
            ' stays shown even after usage drops.
            If percent_free <= 10 Then
                cb_UpgradeSubscriptionPlan.Visible = True
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' There is no Try block, so a bad combo value throws to the caller. Any database writes
    ''' already done stay in place, and the settings file is not written.
    ''' </summary>
    Private Sub _pdas_settings_save()
        With cls_PDAS_Settings
            .b_GenerateReports_serverside = chk_do_serverside_report_generation.Checked
        End With
        'get the numbers from the combos
        Dim i_val As Integer = _get_int_value(cb_log_rotate_MBs)
        cls_DBM._dbm_set_SettingsValueByName("i_log_rotate_MBs_max", i_val.ToString)
        i_val = _get_int_value(cb_doc_max_raw_size_MBs)
        cls_DBM._dbm_set_SettingsValueByName("i_doc_raw_max_size", i_val.ToString)
        i_val = _get_int_value(cb_doc_max_pt_size_MBs)
        cls_DBM._dbm_set_SettingsValueByName("i_doc_txt_max_size", i_val.ToString)


        Dim cls_sm As New cls_pdas_SettingsManager
        cls_sm._GlobalSettings_Write(cls_PDAS_Settings)
        MsgBox(gts(487), MsgBoxStyle.OkOnly, gts(92))
    End Sub
    ''' <summary>
    ''' Blank or whitespace-only text defaults to 10. Any other text is converted implicitly to
    ''' Integer, so non-numeric text throws and a decimal such as "12.6" is rounded to 13.
    ''' </summary>
    Private Function _get_int_value(cb As ComboBox) As Integer
        If cb.Text.Trim = "" Then
            Return 10
        Else
            Return cb.Text
        End If
    End Function
    ''' <summary>
    ''' Each known status maps to its localized text, and any other value falls back to gts(434).
    ''' </summary>
    Private Function _status_to_str(i_status As pen_DocStatus) As String
        Select Case i_status
            Case pen_DocStatus.Finished
                Return gts(428)
            Case pen_DocStatus.inQueueForIndex
                Return gts(430)
            Case pen_DocStatus.ProcessingIndexStage
                Return gts(431)
            Case pen_DocStatus.ProcessingExtractionStage
                Return gts(432)
            Case Else
                Return gts(434)
        End Select
    End Function
    ''' <summary>
    ''' Unknown error codes share the same gts(434) fallback text as unknown statuses and actions.
    ''' </summary>
    Private Function _error_to_str(i_status As pen_DocErrors) As String
        Select Case i_status
            Case pen_DocErrors.file_exists_in_database
                Return gts(429)
            Case pen_DocErrors.file_is_broken
                Return gts(422)
            Case pen_DocErrors.file_too_large
                Return gts(443)
            Case pen_DocErrors.general_extraction_error
                Return gts(444)
            Case pen_DocErrors.file_too_large_raw_or_text
                Return gts(445)
            Case pen_DocErrors.file_doesnt_exist
                Return gts(446)
            Case Else
                Return gts(434)
        End Select
    End Function
    ''' <summary>
    ''' Update shows the same text, gts(430), as the inQueueForIndex status.
    ''' </summary>
    Private Function _action_to_str(i_action_id As pen_DocAction) As String
        Select Case i_action_id
            Case pen_DocAction.NoAction
                Return gts(436)
            Case pen_DocAction.Add
                Return gts(435)
            Case pen_DocAction.Update
                Return gts(430)
            Case Else
                Return gts(434)
        End Select
    End Function
    ''' <summary>
    ''' The queue grid is initialized first, then all captions are set from localized strings.
    ''' Because everything is in one Try block, the first failing assignment skips every caption
    ''' after it, and also skips cls_DocManager.init.
    ''' </summary>
    Private Sub LL()
        Try

            'load listview
            _init_queue_lgrid()

            'server control
            cb_srv_start_pdas_core.Text = gts(424)
            cb_srv_start_mysql.Text = gts(424)
            cb_srv_start_apache.Text = gts(424)

            cb_srv_stop_pdas_core.Text = gts(425)
            cb_srv_stop_mysql.Text = gts(425)
            cb_srv_stop_apache.Text = gts(425)

            cb_srv_restart_pdas_core.Text = gts(426)
            cb_srv_restart_mysql.Text = gts(426)
            cb_srv_restart_apache.Text = gts(426)

            chk_maintenance_mode.Text = gts(420)
            gb_maintenance_mode.Text = gts(419)
            lbl_search_related_operations.Text = gts(413)
            lbl_DB_import.Text = gts(414)
            lbl_DB_export.Text = gts(415)
            lbl_client_message.Text = gts(421)
            tb_Maintenance_Mode_message.Text = gts(422)

            'troubleshooting 
            gb_troubleshooting.Text = gts(423)
            'step by step help
            cb_step_by_step_help.Text = gts(438)

            lbl_srv_stats_index_size_text.Text = gts(440)

            ' This overwrites the caption set from gts(423) above, so gts(450) is what the group
            ' box shows.
            gb_troubleshooting.Text = gts(450)
            cb_Clear1doc_in_queue.Text = gts(451)
            cb_ClearProcessingQueue.Text = gts(452)
            cb_StartReindex.Text = gts(453)


            tb4_Advanced.Text = gts(480)
            gb_misc_settings.Text = gts(481)
            lbl_log_rotate_max_size.Text = gts(482)
            chk_do_serverside_report_generation.Text = gts(483)
            lbl_doc_max_raw_size_MBs.Text = gts(484)
            lbl_doc_max_pt_size_MBs.Text = gts(485)
            cb_SaveSettings.Text = gts(486)

            'subscriptions
            cb_ExportDB_plaintexts.Text = gts(401)
            cb_ExportDB_originals.Text = gts(402)
            cb_UpgradeSubscriptionPlan.Text = gts(400)


            cb_DeleteSearched.Text = gts(381)
            gb_subscription_management.Text = gts(378)

            lbl_q_size_search.Text = gts(374)
            lbl_MySQL_connections_count.Text = gts(377)
            lbl_q_size_index.Text = gts(376)

            Me.Text = gts(41)
            gb_ControlPanels.Text = gts(42)
            With tc_ControlPanels
                ' The form's tab control needs at least three tab pages here. Fewer would throw
                ' and end caption loading early.
                .TabPages.Item(0).Text = gts(43)
                .TabPages.Item(1).Text = gts(44)
                .TabPages.Item(2).Text = gts(45)
            End With


            gb_ServerLoadMonitor.Text = gts(53)
            gb_QueueStatus.Text = gts(59)
            gb_DatabaseCommands.Text = gts(132)
            cb_db_mgmt_ErazeDatabase.Text = gts(133)
            cb_db_mgmt_CleanMainQueue.Text = gts(138)
            cb_db_mgmt_DeleteAllSearchResults.Text = gts(141)
            ' The document manager is initialized in the middle of caption loading, so it runs
            ' only if every earlier assignment succeeded.
            cls_DocManager.init()
            gb_SearchDocs.Text = gts(173)
            rb_ByName.Text = gts(174)
            rb_ByDate.Text = gts(175)
            rb_ByID.Text = gts(176)
            lbl_FromDate.Text = gts(177)
            lbl_ToDate.Text = gts(178)
            chk_LimitResults.Text = gts(209)
            lbl_SearchResult.Text = gts(179)
            cb_Search.Text = gts(180)
            cb_OpenSelected.Text = gts(181)
            cb_ExportSelected.Text = gts(182)
            cb_DeleteSelected.Text = gts(183)
            cb_ImportDocuments.Text = gts(184)
            cb_Previous.Text = gts(186)
            cb_Next.Text = gts(187)
            gb_CapacityDetails.Text = gts(203)
            lbl_MaxCapacityLabel.Text = gts(204)
            lbl_CurrentSubscriptionTypeLabel.Text = gts(205)
            lbl_FreePercentLabel.Text = gts(206)
            lbl_CurrentNumberOfDocsStoredLabel.Text = gts(207)

            ni_Main.Text = gts(228)
            ' The tray context menu must have at least three items for these indexed assignments.
            cm_Main.Items(0).Text = gts(229)
            cm_Main.Items(1).Text = gts(230)
            cm_Main.Items(2).Text = gts(231)
            cb_SubscriptionManager.Text = gts(248)

            lbl_CoreVer.Text = gts(283) & s_HardcodedCoreVer

            gb_ServiceControl.Text = gts(300)
            gb_srv_pdas_c.Text = gts(416)
            gb_srv_apache_c.Text = gts(417)
            gb_srv_mysql_c.Text = gts(418)


        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

End Class
