' Hosts the control-centre window, which loads settings from an XML file and a database, shows
' document capacity, polls service and queue status, and saves edited limits back. Load first
' localizes every caption through gts, then runs MainStratup, then computes the capacity display.
' MainStratup needs the settings file in the current working directory; without it, it returns
' before any timer starts or any combo box is filled. Once started, three timers drive the form: a
' 500 ms status poller, a one-shot diagnostics tick and a 500 ms activator. Closing by the user
' only hides the window, so its timers and state outlive the close.
Imports System.ServiceProcess
Imports cls_pdas_shared.SharedEnums
Imports System.Windows.Forms
Imports ep_cls_pdas_Settings
Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents is what lets Handles clauses elsewhere in the class bind to events of these
    ''' controls.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chk_enable_PDC_API As System.Windows.Forms.CheckBox
    Friend WithEvents chk_enable_Moodle_API As System.Windows.Forms.CheckBox
    Friend WithEvents cb_SaveSettings As System.Windows.Forms.Button
    Friend WithEvents tb_pdc_api_password As System.Windows.Forms.TextBox
    Friend WithEvents tb_pdc_api_username As System.Windows.Forms.TextBox
    Friend WithEvents tb_moodle_api_password As System.Windows.Forms.TextBox
    Friend WithEvents tb_moodle_api_username As System.Windows.Forms.TextBox
    Friend WithEvents gb_Moodle As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_doc_max_pt_size_MBs As System.Windows.Forms.Label
    Friend WithEvents lbl_doc_max_raw_size_MBs As System.Windows.Forms.Label
    Friend WithEvents cb_doc_max_pt_size_MBs As System.Windows.Forms.ComboBox
    Friend WithEvents cb_doc_max_raw_size_MBs As System.Windows.Forms.ComboBox
    Friend WithEvents gb_misc_settings As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Runs every 500 ms once MainStratup starts the timer; the three calls run in this order, and
    ''' an exception in one skips the rest for that tick only, since the empty Catch discards it and
    ''' the timer keeps firing.
    ''' </summary>
    Private Sub tmr_ServerStatusPoller_Tick(sender As Object, e As EventArgs) Handles tmr_ServerStatusPoller.Tick
        Try
            _DisplaySrvStatuses()
            _check_pdas_queue_for_changes()
            _read_pdas_status()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only a Windows shutdown or a set b_KillAll lets the form really close; any other reason,
    ''' including the user's close button, cancels the close and hides the window instead.
    ''' </summary>
    Private Sub frm_CC_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not b_KillAll AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
                Me.Hide()
                e.Cancel = True
            End If

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Captions must be localized before MainStratup because MainStratup builds the OS label from
    ''' gts(263); the capacity figures are computed only after settings and the database are loaded.
    ''' </summary>
    Private Sub frm_CC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LL() 'localize first
        MainStratup()
        RecountAndDisplayDBCapacityStatus()

        tmr_CC_Hider.Enabled = True
        ' With KeyPreview on, the form receives key events before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Runs once after Load; a Hide inside Load would not stick, because the form becomes visible
    ''' after Load returns.
    ''' </summary>
    Private Sub tmr_CC_Hider_Tick(sender As Object, e As EventArgs) Handles tmr_CC_Hider.Tick
        Try
            tmr_CC_Hider.Enabled = False
            ' Element 0 is the program path, so an upper bound above 0 means there is at least one
            ' argument; only the first argument is checked, and as a substring, so "-silent" or
            ' "silently" also hide the window.
            If Environment.GetCommandLineArgs().GetUpperBound(0) > 0 Then
                If Environment.GetCommandLineArgs()(1).Contains("silent") Then
                    Me.Hide()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A one-shot tick one second after startup that turns itself off and lets pending window
    ''' messages be processed.
    ''' </summary>
    Private Sub tmr_DiagnosticsLoader_Tick(sender As Object, e As EventArgs) Handles tmr_DiagnosticsLoader.Tick
        tmr_DiagnosticsLoader.Enabled = False
        Application.DoEvents()
    End Sub

    Public Sub MainStratup()
        Try
            l(gts(10))

            ' The splash has moved to the program folder if the working folder held no settings.
            ' If the file is missing the sub returns here, so no timer starts and no limits or
            ' combo values are loaded.
            Dim s_main_config_file As String = CurDir() + "\pdas_settings.xml"
            l("main config: " + s_main_config_file)

            If fs_FileExists(s_main_config_file, False) Then
                Dim o_settings_mgr As New cls_pdas_SettingsManager
                o_settings_mgr._GlobalSettings_Read(cls_PDAS_Settings)
            Else
                l("main config does not exist! Please reinstall the program!")
                Exit Sub
            End If

            If Not _activate_dbm() Then
            End If

            ' Status polling starts only after settings are read, since the poll handlers run
            ' against the loaded state.
            With tmr_ServerStatusPoller
                .Interval = 500
                .Start()
            End With

            With tmr_DiagnosticsLoader
                .Interval = 1000
                .Start()
            End With

            With cls_PDAS_Settings
                ' A zero raw-size limit is treated as settings never saved, and both document
                ' limits are then taken from the database settings table.
                If .i_doc_raw_max_size_MBs = 0 Then  ' if settings never saved
                    .i_doc_raw_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_raw_max_size")
                    .i_doc_txt_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_txt_max_size")

                End If

                ' The index quota is set from the same capacity value used for the capacity
                ' percentage.
                .i_index_quota = _get_pdas_capacity()
            End With

            'finally tell only once what system are we !
            If Is64BitOS() Then
                pen_OS_Type = en_OS_Type.x64
                lbl_OS_type.Text = gts(263) + "x64"
            Else
                pen_OS_Type = en_OS_Type.x86
                lbl_OS_type.Text = gts(263) + "x86"
            End If

            ' Started only once settings, database and OS type are in place, and it then fires
            ' every 500 ms.
            With tmr_2ndInstanceActivator
                .Interval = 500
                .Start()
            End With

            i_log_rotate_MBs_max = cls_DBM._dbm_get_SettingsValueByName("i_log_rotate_MBs_max")

            ' Sets the search end date one day ahead of now, so documents dated today still fall
            ' inside the default range.
            dp_to.Value = Date.Now.AddDays(1)

            With cls_PDAS_Settings
                ' Both document limits are reread from the database here whatever the XML held, so
                ' the database values are what the combo boxes show.
                .i_doc_raw_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_raw_max_size")
                ' The Integer is converted to text implicitly when assigned to the combo box.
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
    ''' Runs the upgrade prompt only when the stored document count has reached or passed the
    ''' capacity.
    ''' </summary>
    Private Sub _check_subscription_upgrade()
        Dim i_CurDocCount As Integer = cls_DBM._getSourcesCount

        If i_CurDocCount >= _get_pdas_capacity() Then

            Dim rez As MsgBoxResult = MsgBox(gts(477), MsgBoxStyle.OkCancel, gts(101))

            ' On OK the registration form is shown, moved flush with the right edge of the primary
            ' screen's working area and switched to its third tab, and a web page is opened.
            If rez = MsgBoxResult.Ok Then
                frm_Reg._ShowRegScreen(Me)
                Application.DoEvents()
                frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width
                frm_Reg.tb_Registration.SelectedIndex = 2


                Dim s_url As String = ""

                ' A product id of 0 selects the gts(88) base address, any other id selects
                ' gts(478); the id is always appended as the current_subscription query value, for
                ' example "?current_subscription=0".
                If cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
                    s_url = gts(478)
                Else
                    s_url = gts(88)
                End If

                s_url += "?current_subscription=" & cls_PDAS_Settings.cls_RegData.i_product_id


                System.Diagnostics.Process.Start(s_url, "")
            Else

            End If

        End If
    End Sub
    Public Sub RecountAndDisplayDBCapacityStatus()
        Try


            Dim i_lastCapacity As Integer

            Dim iCurSources As Object = _GetSourcesCount()
            l_MaxCapacity = _get_pdas_capacity()
            ' The percentage used; for example 3 documents against a capacity of 1000 gives 0.3,
            ' which the next step raises to 1 so a non-empty store never shows as 0 % used.
            Dim d_proc_val As Double = iCurSources * 100 / l_MaxCapacity
            Dim i_proc_val As Integer = 0

            If d_proc_val < 1 And d_proc_val > 0 Then
                i_proc_val = 1
            Else
                ' Conversion to Integer rounds half to even, so 44.5 becomes 44 and 45.5 becomes
                ' 46.
                i_proc_val = d_proc_val
            End If

            lbl_CurMaxValue.Text = l_MaxCapacity
            lbl_CurrentNumberOfDocsStoredValue.Text = iCurSources
            lbl_srv_stats_index_size_val.Text = cls_DBM._get_index_size(100).ToString

            tb_SubscriptionType.Text = "PDAS " & gd_registration._product_id_to_pen(cls_PDAS_Settings.cls_RegData.i_product_id.ToString).ToString


            ' Free percent is the remainder; a store over capacity, for example 1200 of 1000,
            ' gives 120 used and -20 free, which is clamped to 0.
            i_lastCapacity = 100 - i_proc_val

            If i_lastCapacity < 0 Then
                i_lastCapacity = 0
            End If
            lbl_PercentFree.Text = i_lastCapacity & " %"
            bb_BattaryBarMain.Fill(i_proc_val)

            ' At 10 % free or less the upgrade button is shown; nothing in this form hides it
            ' again.
            If i_lastCapacity <= 10 Then
                cb_UpgradeSubscriptionPlan.Visible = True
            End If


        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three numeric limits to the database settings table first, then writes the whole
    ''' settings object to the XML file, and only then shows the confirmation.
    ''' </summary>
    Private Sub _pdas_settings_save()
        Try
            With cls_PDAS_Settings
                .b_GenerateReports_serverside = chk_do_serverside_report_generation.Checked

                Dim i_val As Integer
                'i_log_rotate_MBs_max

                i_val = _get_int_value(cb_log_rotate_MBs)
                cls_DBM._dbm_set_SettingsValueByName("i_log_rotate_MBs_max", i_val.ToString)

                i_val = _get_int_value(cb_doc_max_raw_size_MBs)
                cls_DBM._dbm_set_SettingsValueByName("i_doc_raw_max_size", i_val.ToString)


                i_val = _get_int_value(cb_doc_max_pt_size_MBs)
                cls_DBM._dbm_set_SettingsValueByName("i_doc_txt_max_size", i_val.ToString)

            End With

            Dim ManagerSettings As New cls_pdas_SettingsManager
            ManagerSettings._GlobalSettings_Write(cls_PDAS_Settings)

            MsgBox(gts(487), MsgBoxStyle.OkOnly, gts(92))

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A blank or whitespace entry gives 10; otherwise the text is converted to Integer implicitly,
    ''' so "25" gives 25 and " 25 " also converts.
    ''' </summary>
    Private Function _get_int_value(cb As ComboBox) As Integer
        If cb.Text.Trim = "" Then
            Return 10
        Else
            Return cb.Text
        End If
    End Function

    ''' <summary>
    ''' Maps a document status to its localized text; any value not listed falls back to gts(434).
    ''' </summary>
    Private Function _status_to_str(ByVal i_status As pen_DocStatus) As String
        Select Case i_status
            Case pen_DocStatus.PDAS_DCS_CANCELED : Return gts(428)
            Case pen_DocStatus.PDAS_DCS_SCHEDULED : Return gts(430)
            Case pen_DocStatus.PDAS_DCS_IN_PROGRESS : Return gts(431)
            Case pen_DocStatus.PDAS_DCS_DONE : Return gts(432)
            Case Else : Return gts(434)
        End Select

    End Function

    ''' <summary>
    ''' Maps a document error code to its localized text, with gts(434) for any value not listed.
    ''' </summary>
    Private Function _error_to_str(ByVal i_status As pen_DocErrors) As String
        Select Case i_status

            Case pen_DocErrors.PDAS_DCE_USER_CANCELLED : Return gts(429)
            Case pen_DocErrors.PDC_DCE_UNABLE_TO_DETECT_LANG : Return gts(422)
            Case pen_DocErrors.PDC_DCE_UNABLE_TO_INDEX : Return gts(443)
            Case pen_DocErrors.PDC_DCE_UNABLE_TO_STORE : Return gts(444)
            Case pen_DocErrors.PDC_DCE_UNABLE_TO_EXTRACT_TEXT : Return gts(445)
            Case pen_DocErrors.PDC_DCE_LIMITS_REACHED : Return gts(446)
            Case Else : Return gts(434)
        End Select

    End Function
    ''' <summary>
    ''' Maps a queue action to its localized text; reindex shares gts(430) with the scheduled
    ''' status, and unlisted actions give gts(434).
    ''' </summary>
    Private Function _action_to_str(ByVal i_action_id As pen_DocAction) As String
        Select Case i_action_id
            Case pen_DocAction.PDAS_DA_ADD : Return gts(436)
            Case pen_DocAction.PDAS_DA_DELETE : Return gts(435)
            Case pen_DocAction.PDAS_DA_REINDEX : Return gts(430)

            Case Else : Return gts(434)
        End Select

    End Function
    ''' <summary>
    ''' Sets every caption from the string table; a failure at any step is logged and the remaining
    ''' captions keep their designer text.
    ''' </summary>
    Private Sub LL()
        Try


            With Me
                ' The queue grid headers are built first, with their localized titles and widths.
                ._init_queue_lgrid()

                .cb_srv_start_pdas_core.Text = gts(424)
                .cb_srv_start_mysql.Text = gts(424)
                .cb_srv_start_apache.Text = gts(424)

                .cb_srv_stop_pdas_core.Text = gts(425)
                .cb_srv_stop_mysql.Text = gts(425)
                .cb_srv_stop_apache.Text = gts(425)

                .cb_srv_restart_pdas_core.Text = gts(426)
                .cb_srv_restart_mysql.Text = gts(426)
                .cb_srv_restart_apache.Text = gts(426)

                .chk_maintenance_mode.Text = gts(420)
                .gb_maintenance_mode.Text = gts(419)
                .lbl_search_related_operations.Text = gts(413)
                .lbl_DB_import.Text = gts(414)
                .lbl_DB_export.Text = gts(415)

                .lbl_client_message.Text = gts(421)
                .tb_Maintenance_Mode_message.Text = gts(422)
                .gb_troubleshooting.Text = gts(423)
                .cb_step_by_step_help.Text = gts(438)
                .lbl_srv_stats_index_size_text.Text = gts(440)
                .gb_troubleshooting.Text = gts(450)
                .cb_Clear1doc_in_queue.Text = gts(451)
                .cb_ClearProcessingQueue.Text = gts(452)
                .cb_StartReindex.Text = gts(453)
                .tb4_Advanced.Text = gts(480)
                .gb_misc_settings.Text = gts(481)
                .lbl_log_rotate_max_size.Text = gts(482)
                .chk_do_serverside_report_generation.Text = gts(483)
                .lbl_doc_max_raw_size_MBs.Text = gts(484)
                .lbl_doc_max_pt_size_MBs.Text = gts(485)
                .cb_SaveSettings.Text = gts(486)

            End With

            cb_ExportDB_plaintexts.Text = gts(401)
            cb_ExportDB_originals.Text = gts(402)
            cb_UpgradeSubscriptionPlan.Text = gts(400)
            cb_DeleteSearched.Text = gts(381)
            gb_subscription_management.Text = gts(378)
            lbl_q_size_search.Text = gts(374)
            lbl_MySQL_connections_count.Text = gts(377)
            lbl_q_size_index.Text = gts(376)

            Text = gts(41)
            gb_ControlPanels.Text = gts(42)
            ' Assumes at least three tab pages; fewer would throw and stop the remaining captions.
            With tc_ControlPanels
                .TabPages(0).Text = gts(43)
                .TabPages(1).Text = gts(44)
                .TabPages(2).Text = gts(45)
            End With
            gb_ServerLoadMonitor.Text = gts(53)
            gb_QueueStatus.Text = gts(59)
            gb_DatabaseCommands.Text = gts(132)
            cb_db_mgmt_ErazeDatabase.Text = gts(133)
            cb_db_mgmt_CleanMainQueue.Text = gts(138)
            cb_db_mgmt_DeleteAllSearchResults.Text = gts(141)
            ' The document manager is initialized here, in the middle of captioning, so it runs on
            ' every call to LL.
            gd.cls_DocManager.init()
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
            ' The tray menu must hold at least three items for these indexes.
            cm_Main.Items(0).Text = gts(229)
            cm_Main.Items(1).Text = gts(230)
            cm_Main.Items(2).Text = gts(231)

            cb_SubscriptionManager.Text = gts(248)


            ' The core version label joins the localized prefix with the version text held in
            ' s_HardcodedCoreVer.
            lbl_CoreVer.Text = gts(283) + s_HardcodedCoreVer

            With Me
                .gb_ServiceControl.Text = gts(300)
                .gb_srv_pdas_c.Text = gts(416)
                .gb_srv_apache_c.Text = gts(417)
                .gb_srv_mysql_c.Text = gts(418)
            End With


        Catch ex As Exception
            lex(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the main queue grid's eight columns with localized titles.
    ''' </summary>
    Private Sub _init_queue_lgrid()
        With lgrid_MainQueue
            ' No sorting keeps rows in the order they are added.
            .lv.Sorting = Windows.Forms.SortOrder.None

            With lgrid_MainQueue
                .lg_SetColumnHeaders(gts(169), 35, HorizontalAlignment.Left, _
                             gts(403), 90, HorizontalAlignment.Left, _
                             gts(427), 90, HorizontalAlignment.Left, _
                             gts(171), .Width - 430, HorizontalAlignment.Left, _
                             gts(172), 240, HorizontalAlignment.Left, _
                             gts(170), 140, HorizontalAlignment.Left, _
                             gts(404), 100, HorizontalAlignment.Left, _
                             gts(405), 150, HorizontalAlignment.Left)

            End With

            .lv.Alignment = ListViewAlignment.Left
            ' Several queue rows can be selected at once.
            .lv.MultiSelect = True

        End With
    End Sub

End Class
