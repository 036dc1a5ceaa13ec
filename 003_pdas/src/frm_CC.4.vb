' Drives the control-centre form's database and service monitoring and the handlers for its
' buttons, tabs and tray icon. Queue polling reads every `_queue` row into `cls_Document` objects
' and hashes a few fields of each one. It redraws the queue grid and its per-action counters only
' when that hash changes. The service check compares the MySQL, Apache and processing-core service
' states with the shared `b_is_online` flag and alerts only when that combined state flips. The
' stop and restart handlers also write `b_is_online`. The remaining handlers forward to `gd`,
' `cls_DBM`, the service manager or other forms, mostly inside `frm_ProcessIndicatior`
' activate/deactivate pairs.
Option Explicit On
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports MySql
Imports MySql.Data.MySqlClient
Imports System.ServiceProcess
Imports System.Security.Principal
Imports Microsoft.Win32
Imports DevComponents.DotNetBar
Imports cls_pdas_shared
Imports ep_cls_pdas_Settings
Imports cls_ProductRegistrator4

Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form

#Region "UI must read DB status and visualize it"
#Region "Load MainQueue into Listview"
    'DEV
    Private Sub _init_queue_lgrid()
        With Me.lgrid_MainQueue
            .lv.Sorting = SortOrder.None
            ' Eight headers in this order: status, action, title, MD5, date added, user IP, user
            ' id, plus one header that `_display_updated_queue` never fills. The fourth column's
            ' width is the grid width minus 430 at the time this runs, so a 1000-pixel grid gives
            ' 570. The width is not recalculated here when the grid resizes.
            .lg_SetColumnHeaders(gts(169), 35, HorizontalAlignment.Left, _
                             gts(403), 90, HorizontalAlignment.Left, _
                             gts(427), 90, HorizontalAlignment.Left, _
                             gts(171), .Width - 430, HorizontalAlignment.Left, _
                             gts(172), 240, HorizontalAlignment.Left, _
                             gts(170), 140, HorizontalAlignment.Left, _
                             gts(404), 100, HorizontalAlignment.Left, _
                             gts(405), 150, HorizontalAlignment.Left)
            .lv.Alignment = ListViewAlignment.Left
            .lv.MultiSelect = True
        End With
    End Sub

    Private Sub _read_pdas_status()
        Dim str_sql As String = ""
        ' Reads the server's global `Threads_connected` counter, which counts every client session
        ' on the MySQL server and not just this application's.
        str_sql = "select VARIABLE_VALUE from information_schema.GLOBAL_STATUS" & _
                  " where VARIABLE_NAME = 'Threads_connected';"
        tb_MySQL_connections_count.Text = cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_sql).ToString

        Dim s_maint_mode_status As String = ""
        str_sql = "SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"
        s_maint_mode_status = cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_sql).ToString
        Dim img_old As Image = Me.pb_pdas_maintanance_mode_logo.Image
        ' Only the exact lowercase text "true" counts as on; any other stored value, such as
        ' "True" or an empty value, shows the off state.
        If s_maint_mode_status = "true" Then
            ' Assigning `Checked` raises `chk_maintenance_mode_CheckedChanged` only when the value
            ' actually changes. That handler writes the flag back and, when switching on, also
            ' overwrites `s_maint_msg` with the text box contents.
            Me.chk_maintenance_mode.Checked = True
            Me.pb_pdas_maintanance_mode_logo.Image = _
                Image.FromFile(Application.StartupPath & "\settings\uni_images\maintenance_mode_on.png")
        Else
            Me.chk_maintenance_mode.Checked = False
            Me.pb_pdas_maintanance_mode_logo.Image = _
                Image.FromFile(Application.StartupPath & "\settings\uni_images\maintenance_mode_off.png")
        End If
        ' The previous image is disposed only after the new one is assigned, so the picture box
        ' never shows a disposed image. `Image.FromFile` keeps its source file open until the
        ' image is disposed.
        If img_old IsNot Nothing Then img_old.Dispose()
    End Sub

    'DEV
    Private Sub _check_pdas_queue_for_changes()
        Dim o_reader As MySqlDataReader = Nothing
        Dim str_sql
        Try
            ' Fields below are read by column position, so this depends on `_queue`'s physical
            ' column order: 0 id, 1 title, 3 action, 4 status, 6 MD5, 7 date, 8 IP, 9 user id.
            str_sql = "Select * from _queue"
            Dim DB_Cmd As New MySqlCommand(str_sql, cls_DBM.cls_MySQL_mgmt.obj_MySqlConnection)
            o_reader = DB_Cmd.ExecuteReader
            Dim lst_new_snapshot As New List(Of cls_Document)
            While o_reader.Read
                Dim d As New cls_Document
                With d
                    .l_doc_db_queue_ID = CInt(o_reader(0))
                    .pen_DocStatus = CType(o_reader(4), SharedEnums.pen_DocStatus)
                    .pen_CurDocActionType = CInt(o_reader(3))
                    .s_Title = o_reader.GetValue(1).ToString
                    ' `CStr` on a database NULL throws, which aborts the whole refresh through the
                    ' Catch below and leaves the previous snapshot and grid unchanged.
                    .s_MD5 = CStr(o_reader(6))
                    .d_DateAdded = Convert.ToDateTime(o_reader.GetValue(7))
                    .s_user_id = CStr(o_reader(9))
                    .s_user_ip = CStr(o_reader(8))
                End With
                lst_new_snapshot.Add(d)
            End While
            ' The reader is closed before the grid is touched or any other command runs, because a
            ' MySQL connection allows only one open reader at a time.
            o_reader.Close()
            Dim i_hash_newQueue As Integer = _get_queue_snapshot_hash(lst_new_snapshot)
            ' The grid is rebuilt only when the snapshot hash differs. The new-file animation
            ' plays only when a changed queue is non-empty, so emptying the queue redraws the grid
            ' without animating.
            If Not Me.i_hash_DocsInQueue = i_hash_newQueue Then
                Me.lst_DocsInQueue = lst_new_snapshot
                Me.i_hash_DocsInQueue = i_hash_newQueue
                _display_updated_queue(Me.lst_DocsInQueue)
                If Me.lst_DocsInQueue.Count > 0 Then
                    _animate_pdas_incoming_file()
                End If
            End If
        Catch ex As Exception
            lex(ex)
            If Not o_reader Is Nothing Then o_reader.Close()
        End Try

    End Sub

    'DEV
    Private Function _get_queue_snapshot_hash(ByVal lst_new_snapshot As List(Of cls_Document)) As Integer
        Dim sb_tmp_hash_source As New StringBuilder
        For Each doc As cls_Document In lst_new_snapshot
            ' Only id, status and title feed the hash, so a change limited to MD5, date, user or
            ' action type does not trigger a redraw. For example, id 5, status 1 and title "a"
            ' contribute "51a".
            sb_tmp_hash_source.Append(doc.l_doc_db_queue_ID.ToString & CStr(doc.pen_DocStatus) & doc.s_Title)
        Next
        ' `String.GetHashCode` is used only to compare against the last value within this running
        ' process.
        Return sb_tmp_hash_source.ToString.GetHashCode
    End Function

    'DEV
    Private Sub _display_updated_queue(ByVal lst_queue As List(Of cls_Document))
        l(gts(437))
        Dim row As String() = New String(7) {}
        ' The counters are rebuilt from zero on every redraw, so they always describe exactly the
        ' list passed in.
        Me.i_q_size_search = 0
        Me.i_q_size_index = 0
        With Me.lgrid_MainQueue
            .lv.BeginUpdate()
            Me.lgrid_MainQueue.lg_rows_zero()
            For Each doc As cls_Document In lst_queue
                'error state - not always if != 0) 
                row(0) = Me._status_to_str(doc.pen_DocStatus) & " " & Me._error_to_str(doc.pen_DocError)
                'action (index/search)
                row(1) = _action_to_str(CType(doc.pen_CurDocActionType, SharedEnums.pen_DocAction))
                'queue size
                Select Case doc.pen_CurDocActionType
                    ' Rows with action -1 fall into neither counter. Two index rows and one search
                    ' row display as index 2 and search 1.
                    Case -1 '>> not set
                    Case SharedEnums.pen_DocAction.search : Me.i_q_size_search += 1
                    Case SharedEnums.pen_DocAction.index : Me.i_q_size_index += 1
                End Select
                'doc title
                row(2) = doc.s_Title
                'md5
                row(3) = doc.s_MD5
                'date added
                row(4) = doc.d_DateAdded.ToString
                'user ip
                row(5) = doc.s_user_ip
                'user id
                row(6) = doc.s_user_id
                Dim s_obj_id As String = CStr(doc.l_doc_db_queue_ID)
                ' The same `row` array is refilled for each document, and `row(7)` is never
                ' assigned, so the eighth column stays empty.
                .lg_row_add(s_obj_id, 0, row) '0=add on Top , 1=queue(on bottom) 
            Next
        End With
        Me.lgrid_MainQueue.lv.EndUpdate()
        ' Scrolls so the last list item is visible. With rows added at position 0 as noted above,
        ' that is the first document in the queue list.
        If Me.lgrid_MainQueue.lv.Items.Count > 0 Then
            Me.lgrid_MainQueue.lv.Items(Me.lgrid_MainQueue.lv.Items.Count - 1).EnsureVisible()
        End If
        Me.tb_q_size_search.Text = Me.i_q_size_search.ToString
        Me.tb_q_size_index.Text = Me.i_q_size_index.ToString
    End Sub
#End Region

    'Check if user has admin privileges
    Friend Function IsRunAsAdmin() As Boolean
        ' Checks the role of the current process token without showing a message;
        ' `_CheckIfIsAdmin` performs the same test but also shows an error.
        Dim id As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim princip As New WindowsPrincipal(id)
        Return princip.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    'DEV
    Public Function _GetCurrentIndexSize() As Integer
        Try
            Dim str_check_on_index_capacity_limit As String = "Select COUNT(*) FROM _index"
            Dim o_total As String = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_check_on_index_capacity_limit))
            ' If the scalar comes back non-numeric or as Nothing, `IsNumeric` fails and the
            ' function falls through to -1, the same result as an exception. Callers must treat -1
            ' as "unknown" rather than as a count.
            If IsNumeric(o_total) Then Return CInt(o_total)
        Catch ex As Exception
            lex(ex)
        End Try
        'ERRR 
        Return -1
    End Function

    'DEV
    Public Function _GetSourcesCount() As Integer
        Try
            ' Counts rows in `_documents_indexed` and returns -1 on a non-numeric result or an
            ' exception, following the same contract as `_GetCurrentIndexSize`.
            Dim str_check_on_index_capacity_limit As String = "Select COUNT(*) FROM _documents_indexed"
            Dim o_total As String = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_check_on_index_capacity_limit))
            If IsNumeric(o_total) Then Return CInt(o_total)
        Catch ex As Exception
            lex(ex)
        End Try
        'ERROR 
        Return -1
    End Function

    Private Function _GetQueueCount()
        Try
            ' Rows whose `i_status` equals 2 are excluded from the count. The function declares no
            ' return type, so it returns Object holding either the count or -1.
            Dim str_get_queue_count As String = "SELECT COUNT(*) FROM _queue WHERE i_status <> 2"
            Dim o_total As String = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_get_queue_count))
            If IsNumeric(o_total) Then Return CInt(o_total)
        Catch ex As Exception
            lex(ex)
        End Try
        'ERROR 
        Return -1
    End Function
#End Region

#Region "Activate controls AFTER UI Init but BEFORE acces from user"
    'check services state
    Private Function _DisplaySrvStatuses() As Boolean
        Dim b_core_online As Boolean = False
        Try
            Dim b_is_apache_online As Boolean = False
            Dim b_is_mysql_online As Boolean = False
            Dim obj_service_mngr As New cls_ServiceManager
            Dim str_srv_status As String
            str_srv_status = obj_service_mngr._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL)
            ' A service counts as online when its status text merely contains "Running". The label
            ' colour below needs the exact text "Running".
            If str_srv_status.Contains("Running") Then b_is_mysql_online = True
            Me.lbl_srv_status_mysql.Text = str_srv_status
            _color_label_per_state(str_srv_status, Me.lbl_srv_status_mysql)
            '
            '
            str_srv_status = obj_service_mngr._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_Apache)
            If str_srv_status.Contains("Running") Then b_is_apache_online = True
            Me.lbl_srv_status_apache.Text = str_srv_status
            _color_label_per_state(str_srv_status, Me.lbl_srv_status_apache)
            '
            '
            str_srv_status = obj_service_mngr._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
            If str_srv_status.Contains("Running") Then b_core_online = True
            Me.lbl_srv_status_processing_core.Text = str_srv_status
            _color_label_per_state(str_srv_status, Me.lbl_srv_status_processing_core)

            'alert changes on CORE status 
            If b_core_online And b_is_apache_online And b_is_mysql_online Then
                If Me.b_is_online = False Then
                    ' The DBM is activated before the flag is set and before the modal message box
                    ' opens.
                    _activate_dbm()
                    Me.b_is_online = True
                    _animate_pdas_online()
                    MsgBox(gts(458), MsgBoxStyle.Information, gts(92))
                End If
            Else
                'core/services are not online 
                If Me.b_is_online = True Then
                    Me.b_is_online = False
                    _animate_pdas_offline()
                    ' Switches to the services tab so the offline cause is in view when the
                    ' critical message box appears.
                    Me.tc_ControlPanels.SelectTab(2) 'Show info here
                    MsgBox(gts(459), MsgBoxStyle.Critical, gts(92))
                End If
            End If
            ' If any step throws, the exception is logged and the function ends without this
            ' Return, so it yields False, the Boolean default.
            Return b_core_online
        Catch ex As Exception
            lex(ex)
        End Try
    End Function
    'ehm
    Private Sub _color_label_per_state(ByVal s_state As String, _
                                       ByRef lbl As Label)
        ' Exact, case-sensitive comparison: "Running" gives green, "Stopped" gives red, and every
        ' other text gives black.
        Select Case s_state
            Case "Running" : lbl.ForeColor = Color.Green
            Case "Stopped" : lbl.ForeColor = Color.Red
            Case Else : lbl.ForeColor = Color.Black
        End Select
    End Sub

    Private Sub DoInterfaceChanges()
        ' Every filter input is disabled first, then only the ones for the checked radio button
        ' are re-enabled. This keeps exactly one filter group editable whichever radio raised the
        ' event.
        Me.tb_DocTitle.Enabled = False
        Me.dp_from.Enabled = False
        Me.dp_to.Enabled = False
        Me.tb_DB_id.Enabled = False
        If rb_ByDate.Checked Then
            Me.dp_from.Enabled = True
            Me.dp_to.Enabled = True
        End If
        If rb_ByName.Checked Then Me.tb_DocTitle.Enabled = True
        If rb_ByID.Checked Then Me.tb_DB_id.Enabled = True
    End Sub

    'v1 - not used
    Private Sub _settings_save()
        Try
            Dim sm As New cls_pdas_SettingsManager
            ' Writes the whole shared settings object through the settings manager and confirms
            ' with a message box. Any failure is only logged.
            sm._GlobalSettings_Write(cls_PDAS_Settings)
            MsgBox(gts(129), MsgBoxStyle.Information, gts(99))
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
#End Region

#Region "Tray Icon DoubleClick"
    Private Sub ni_Main_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ni_Main.MouseDoubleClick
        ShowForm()
    End Sub

    Private Sub ni_Main_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ni_Main.MouseDown
        ' A single left press already restores the form, so a double-click also calls `ShowForm`
        ' from this handler before the double-click event fires.
        If e.Button = MouseButtons.Left Then
            ShowForm()
        End If
    End Sub

    Private Sub ShowForm()
        Try
            Me.Show()
            ' Showing the form alone would leave a minimised window minimised, so the state is
            ' reset to Normal before it is activated and raised.
            Me.WindowState = FormWindowState.Normal
            Me.Activate() 'ru
            Me.BringToFront() 'en
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
#End Region

#Region "Aux funtions"


    Private Function _CheckIfIsAdmin() As Boolean
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)
        Dim b As Boolean = principal.IsInRole(WindowsBuiltInRole.Administrator)
        If Not b Then
            MsgBox(gts(439), MsgBoxStyle.Critical, gts(357))
            Return False
        Else
            Return True
        End If
    End Function
#End Region

#Region "MainMenu"
    Private Sub frm_CC_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Forces the tab control to repaint after every resize of the form.
        Me.tc_ControlPanels.Refresh()
    End Sub

    Private Sub cb_ExportDB_originals_Click(sender As Object, e As EventArgs) Handles cb_ExportDB_originals.Click
        With frm_DB_export
            .Show()
            ' The export mode is set on the shared form instance before the folder picker opens.
            .rb_export_originals.Checked = True
            ._show_select_export_folder()
        End With
    End Sub

    Private Sub cb_ExportDB_plaintexts_Click(sender As Object, e As EventArgs) Handles cb_ExportDB_plaintexts.Click
        With frm_DB_export
            .Show()
            .Focus()
            .rb_export_plaintext.Checked = True
            ._show_select_export_folder()
        End With
    End Sub

#End Region

    Private Sub rb_ByDate_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByDate.CheckedChanged
        DoInterfaceChanges()
    End Sub

    Private Sub rb_ByName_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByName.CheckedChanged
        DoInterfaceChanges()
    End Sub

    Private Sub rb_ByID_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByID.CheckedChanged
        DoInterfaceChanges()
    End Sub

    Private Sub tc_ControlPanels_Selected(sender As Object, e As TabControlEventArgs) Handles tc_ControlPanels.Selected
        Select Case e.TabPageIndex
            Case 0 '"tp1_GeneralInformation"
                ' Tab 0 recounts capacity each time it is selected, and tab 3 reruns the document
                ' search from the start. Tabs 1 and 2 do nothing on selection.
                RecountAndDisplayDBCapacityStatus()
            Case 1 '"tp2_SearchDocuments"
            Case 2 '"tp3_DB_Services_Control"
            Case 3 'tp_search_docs
                gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._FromStart)
            Case Else
        End Select
    End Sub

    Private Sub cb_Search_Click(sender As Object, e As EventArgs) Handles cb_Search.Click
        gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._FromStart)
    End Sub

    Private Sub cb_OpenSelected_Click(sender As Object, e As EventArgs) Handles cb_OpenSelected.Click
        gd.cls_DocManager.OpenFirstSelected()
    End Sub

    Private Sub cb_ExportSelected_Click(sender As Object, e As EventArgs) Handles cb_ExportSelected.Click
        gd.cls_DocManager.ExportFirstSelected()
    End Sub

    Private Sub cb_DeleteSelected_Click(sender As Object, e As EventArgs) Handles cb_DeleteSelected.Click
        gd.cls_DocManager.DeleteSelected()
    End Sub

    Private Sub cb_DeleteSearched_Click(sender As Object, e As EventArgs) Handles cb_DeleteSearched.Click
        gd.cls_DocManager.DeleteSearched()
    End Sub

    Private Sub cb_ImportDocuments_Click(sender As Object, e As EventArgs) Handles cb_ImportDocuments.Click
        Try
            ' Passing `Me` makes this form the wizard's owner. Any exception while opening the
            ' wizard is swallowed without logging.
            frm_FastImportWizard.Show(Me)
            frm_FastImportWizard._show_select_import_folder()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cb_Next_Click(sender As Object, e As EventArgs) Handles cb_Next.Click
        ' The Next and Previous buttons page through results relative to the search started by
        ' `_FromStart`.
        gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._Next)
    End Sub

    Private Sub cb_Previous_Click(sender As Object, e As EventArgs) Handles cb_Previous.Click
        gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._Previous)
    End Sub

    Private Sub tp3_DB_Services_Control_Click(sender As Object, e As EventArgs) Handles tp3_DB_Services_Control.Click
        Me.gb_DatabaseCommands.Enabled = True
    End Sub

#Region "Database commands"


    Private Sub cb_ExportDatabase_Click(sender As Object, e As EventArgs)
        frm_DB_export.Show()
        ' This handler has no Handles clause, so it runs only if it is attached elsewhere.
        frm_DB_export._choose_export_folder()
    End Sub

    Private Sub cb_Clear1doc_in_queue_Click(sender As Object, e As EventArgs) Handles cb_Clear1doc_in_queue.Click
        frm_ProcessIndicatior._Activate("")
        Try
            Dim i_new_status_value = CInt(SharedEnums.pen_DocStatus.ready_to_insert)
            ' Targets only the lowest-id queue row whose status is not already `ready_to_insert`;
            ' `LIMIT 1` changes at most one row per click. If ids 3 and 7 qualify, only row 3 is
            ' updated.
            Dim str_sql = "UPDATE _queue SET i_status = " & i_new_status_value.ToString & " WHERE i_status != " & i_new_status_value.ToString & " ORDER BY id LIMIT 1"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_sql)
        Catch ex As Exception
            MsgBox(gts(347), MsgBoxStyle.OkCancel, ex.Message)
        End Try
        frm_ProcessIndicatior._Deactivate()
    End Sub

    Private Sub cb_ClearProcessingQueue_Click(sender As Object, e As EventArgs) Handles cb_ClearProcessingQueue.Click
        frm_ProcessIndicatior._Activate("")
        Try
            Dim i_new_status_value = CInt(SharedEnums.pen_DocStatus.ready_to_insert)
            ' TRUNCATE removes every queue row regardless of status.
            Dim str_sql = "TRUNCATE _queue"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(str_sql)
        Catch ex As Exception
            MsgBox(gts(347), MsgBoxStyle.OkCancel, ex.Message)
        End Try
        frm_ProcessIndicatior._Deactivate()
    End Sub

    'DEV
    Private Sub cb_StartReindex_Click(sender As Object, e As EventArgs) Handles cb_StartReindex.Click
        'disable keys -> enable keys
        With frm_ProcessIndicatior
            If MsgBox(gts(348), MsgBoxStyle.YesNo, gts(101)) = MsgBoxResult.Yes Then
                ' Keys on the clustered index are disabled and then re-enabled to rebuild it. The
                ' progress indicator is shown only during the enable step.
                cls_DBM._disable_keys_clustered_index(100)
                ._Activate("")
                cls_DBM._enable_keys_clustered_index(100)
                ._Deactivate()
                MsgBox(gts(349), MsgBoxStyle.OkCancel, gts(101))
            End If
        End With
    End Sub
#End Region

    Private Sub lbl_srv_status_processing_core_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_processing_core.TextChanged
        _set_color_on_srv_state(lbl_srv_status_processing_core)
    End Sub

    Private Sub lbl_srv_status_apache_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_apache.TextChanged
        _set_color_on_srv_state(lbl_srv_status_apache)
    End Sub

    Private Sub lbl_srv_status_mysql_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_mysql.TextChanged
        _set_color_on_srv_state(lbl_srv_status_mysql)
    End Sub

    Private Sub _set_color_on_srv_state(ByRef lb As Label)
        ' Only the exact texts "service not found" and "running" change the colour. Any other text
        ' keeps the colour set by `_color_label_per_state`.
        Select Case lb.Text
            Case "service not found"
                lb.ForeColor = Color.Red
            Case "running"
                lb.ForeColor = Color.Green
        End Select
    End Sub

    Private Sub cb_open_main_log_Click(sender As Object, e As EventArgs) Handles cb_open_main_log.Click
        Try
            ' The log path is appended to the command line unquoted. Any exception from `Shell` is
            ' swallowed.
            Shell("notepad.exe " & s_MainLogFnp, AppWinStyle.NormalFocus)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub _test_log_rotation()
        Dim i As Integer = 0
        Do
            ' The loop runs while `i` goes from 0 to 1000, writing 1001 entries. Each entry
            ' carries 1000 spaces, so the log grows by roughly one megabyte in total.
            l(Now.ToString & " data ... " & New String(" "c, 1000))
            i += 1
        Loop Until i > 1000
        MsgBox("1000 log entires added!")
    End Sub

    Private Sub chk_maintenance_mode_CheckedChanged(sender As Object, e As EventArgs) Handles chk_maintenance_mode.CheckedChanged
        Dim str_sql As String = ""
        If Me.chk_maintenance_mode.Checked Then
            str_sql = "UPDATE _variables SET s_value = 'true' WHERE s_name = 'b_maint_mode'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(str_sql)
            'update the system message 
            str_sql = "UPDATE _variables SET s_value = '" & MySqlHelper.EscapeString(Me.tb_Maintenance_Mode_message.Text) & "' WHERE s_name = 's_maint_msg'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(str_sql)
            _animate_pdas_offline()
            ' The window title gains the maintenance suffix while the mode is on. The off branch
            ' restores the plain title.
            Me.Text = gts(041) & gts(441)
        Else
            str_sql = "UPDATE _variables SET s_value = 'false' WHERE s_name = 'b_maint_mode'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(str_sql)
            _animate_pdas_online()
            Me.Text = gts(041)
        End If
    End Sub

    Private Sub cb_SubscriptionManager_Click(sender As Object, e As EventArgs) Handles cb_SubscriptionManager.Click
        frm_Reg._ShowRegScreen(Me)
    End Sub

    Private Sub frm_CC_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' `=` binds tighter than `And`, so this tests Ctrl together with KeyCode A. A form
        ' receives key events from focused child controls only when its `KeyPreview` property is
        ' True.
        If e.Control And e.KeyCode = Keys.A Then
            For Each LI As ListViewItem In Me.lv_SearchedDocs.lv.Items
                LI.Selected = True 'select all
            Next
        End If
    End Sub

    Private Sub cb_db_mgmt_ErazeDatabase_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_ErazeDatabase.Click
        ' `DefaultButton2` makes Cancel the default, so pressing Enter does not erase anything.
        If MsgBox(gts(120), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, gts(121)) = MsgBoxResult.Ok Then
            frm_ProcessIndicatior._Activate("") 'erease dbb
            With gd.cls_DocStorageManager
                ' Stored files are deleted first, then the clustered index, indexed, completed and
                ' queue tables are truncated.
                ._delete_indexed_documents()
                ._delete_documents_originals()
                ._delete_documents_searched()
                ._delete_originality_reports()
                ._delete_tmp()
                ._delete_xml_results()
            End With

            With cls_DBM
                ._dbm_truncate_clustered_index(100)
                ._dbm_truncate_indexed()
                ._dbm_truncate_completed()
                ._dbm_truncate_queue()
            End With
            frm_ProcessIndicatior._Deactivate() 'erease dbb
        End If
    End Sub

    ''' <summary>
    ''' Empties the queue table only; stored files are left in place.
    ''' </summary>
    Private Sub cb_db_mgmt_CleanMainQueue_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_CleanMainQueue.Click
        frm_ProcessIndicatior._Activate("") 'erease dbb
        cls_DBM._dbm_truncate_queue()
        Dim fsm As New cls_file_StorageManager
        MsgBox(gts(124), MsgBoxStyle.Information, gts(099))
        frm_ProcessIndicatior._Deactivate() 'erease dbb
    End Sub

    Private Sub cb_db_mgmt_DeleteAllSearchResults_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_DeleteAllSearchResults.Click
        frm_ProcessIndicatior._Activate("") 'erease searsh results
        gd.cls_DocStorageManager._delete_xml_results()
        MsgBox(gts(127), MsgBoxStyle.Information, gts(099))
        frm_ProcessIndicatior._Deactivate()
    End Sub

    Private Sub chk_activate_mgmt_CheckedChanged(sender As Object, e As EventArgs) Handles chk_activate_mgmt.CheckedChanged
        ' One checkbox gates the three destructive database buttons and the warning images
        ' together, so none of them can be used while it is unchecked.
        Me.pb_wanr_line1.Visible = Me.chk_activate_mgmt.Checked
        Me.pb_wanr_line2.Visible = Me.chk_activate_mgmt.Checked
        Me.cb_db_mgmt_ErazeDatabase.Enabled = Me.chk_activate_mgmt.Checked
        Me.cb_db_mgmt_DeleteAllSearchResults.Enabled = Me.chk_activate_mgmt.Checked
        Me.cb_db_mgmt_CleanMainQueue.Enabled = Me.chk_activate_mgmt.Checked
    End Sub

    Private Sub cb_srv_start_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_start_pdas_core.Click
        ' Service control requires an elevated process. Without it the user sees a message and
        ' nothing else runs.
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try
            Me.cb_srv_start_pdas_core.Enabled = False
            Dim obj_service_mngr As New cls_ServiceManager
            ' The button is disabled for the duration of the call. It is re-enabled after the Try
            ' block whether the call succeeded or threw.
            obj_service_mngr._start_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_start_pdas_core.Enabled = True
    End Sub

    Private Sub cb_srv_stop_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_stop_pdas_core.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try
            ' `b_is_online` is cleared before stopping, so the next `_DisplaySrvStatuses` poll
            ' sees no change and shows no offline alert. The online alert fires again once all
            ' services are running.
            Me.b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_stop_pdas_core.Enabled = False
            Dim obj_service_mngr As New cls_ServiceManager
            obj_service_mngr._stop_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_stop_pdas_core.Enabled = True
    End Sub

    Private Sub cb_srv_restart_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_restart_pdas_core.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try
            ' As with stop, the flag is cleared first, so once the restarted core and the other
            ' services report Running the online transition re-activates the DBM and shows the
            ' online message.
            Me.b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_restart_pdas_core.Enabled = False
            Dim obj_service_mngr As New cls_ServiceManager
            obj_service_mngr._restart_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_restart_pdas_core.Enabled = True
    End Sub

End Class
