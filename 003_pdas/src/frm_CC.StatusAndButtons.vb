' Drives the control-center form's live status and its buttons. It polls the database for the
' connection count, the maintenance flag, the queue rows and table counts, and asks
' cls_ServiceManager for the state of three configured services. Button clicks become database
' updates, stored-file deletions, service calls, or calls into the document manager through gd.
' The queue grid is redrawn only when a string hash of the rows changes; that hash lives in
' i_hash_DocsInQueue beside lst_DocsInQueue. b_is_online is shared between the service poll and
' the service buttons, so a handler that forces it to False makes the next all-running poll
' re-activate the database manager.
Option Explicit On

Imports MySql.Data.MySqlClient
Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two scalar queries feed the form: one reads the server's Threads_connected counter, and one
    ''' reads the b_maint_mode row of _variables, which sets the checkbox and the logo image.
    ''' </summary>
    Private Sub _read_pdas_status()
        Dim s_sql, s_tmp As String
        ' global status
        s_sql = "select VARIABLE_VALUE from information_schema.GLOBAL_STATUS where VARIABLE_NAME = 'Threads_connected';"
        tb_MySQL_connections_count.Text = cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql).ToString

        ' maintenance mode
        s_sql = "SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"
        s_tmp = cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql).ToString
        ' The old image is kept and disposed only after the new one is assigned. Image.FromFile
        ' holds the file and graphics resources until disposal, and the picture box never points
        ' at a disposed image.
        Dim img_old As System.Drawing.Image = pb_pdas_maintanance_mode_logo.Image
        ' This is a plain string equality, so only the exact stored text true turns the mode on;
        ' under the default binary compare, True or 1 count as off.
        If s_tmp = "true" Then
            ' Setting Checked to a different value raises chk_maintenance_mode_CheckedChanged. So
            ' a read that flips the box also writes the flag and the text of
            ' tb_Maintenance_Mode_message back to _variables, and changes the title and animation.
            chk_maintenance_mode.Checked = True
            pb_pdas_maintanance_mode_logo.Image = System.Drawing.Image.FromFile(Application.StartupPath & "\settings\uni_images\maintenance_mode_on.png")
        Else
            chk_maintenance_mode.Checked = False
            pb_pdas_maintanance_mode_logo.Image = System.Drawing.Image.FromFile(Application.StartupPath & "\settings\uni_images\maintenance_mode_off.png")
        End If
        If img_old IsNot Nothing Then img_old.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every _queue row into a fresh list, hashes it, and replaces the shared list and
    ''' redraws the grid only when the hash differs from the last one kept.
    ''' </summary>
    Private Sub _check_pdas_queue_for_changes()
        Dim MySqlCon_Data As MySqlDataReader = Nothing
        Dim obj_cmd As MySqlCommand
        Dim s_command As String
        Try
            s_command = "Select * from _queue"
            ' The reader uses the shared connection directly, and the connection cannot run other
            ' commands while the reader is open. For that reason the reader is closed right after
            ' the loop and again in the Catch.
            obj_cmd = New MySqlCommand(s_command, cls_DBM.cls_MySQL_mgmt.obj_MySqlConnection)
            MySqlCon_Data = obj_cmd.ExecuteReader
            Dim lst_new As New List(Of cls_Document)
            Dim doc As cls_Document
            Do While MySqlCon_Data.Read()
                doc = New cls_Document
                ' Columns are read by position: 0 id, 1 title, 3 action, 4 status, 6 MD5, 7 date
                ' added, 8 user IP, 9 user id. Reordering the table's columns would mis-map these
                ' fields.
                doc.l_doc_db_queue_ID = CInt(MySqlCon_Data.Item(0))
                doc.pen_DocStatus = CType(CInt(MySqlCon_Data.Item(4)), cls_pdas_shared.SharedEnums.pen_DocStatus)
                doc.pen_CurDocActionType = CInt(MySqlCon_Data.Item(3))
                doc.s_Title = MySqlCon_Data.Item(1).ToString
                ' CStr on a DBNull throws, which jumps to the Catch and leaves the previous
                ' snapshot and hash in place. The title uses ToString, which turns DBNull into an
                ' empty string instead.
                doc.s_MD5 = CStr(MySqlCon_Data.Item(6))
                doc.d_DateAdded = Convert.ToDateTime(MySqlCon_Data.Item(7))
                doc.s_user_id = CStr(MySqlCon_Data.Item(9))
                doc.s_user_ip = CStr(MySqlCon_Data.Item(8))
                lst_new.Add(doc)
            Loop
            MySqlCon_Data.Close()

            Dim i_new_snapshot_hash As Int32 = _get_queue_snapshot_hash(lst_new)

            ' Only id, status and title feed the hash, so a change to any other column alone does
            ' not trigger a redraw.
            If i_hash_DocsInQueue <> i_new_snapshot_hash Then
                lst_DocsInQueue = lst_new
                i_hash_DocsInQueue = i_new_snapshot_hash
                _display_updated_queue(lst_DocsInQueue)
                ' The incoming-file animation plays only when the new snapshot has at least one
                ' row.
                If lst_DocsInQueue.Count > 0 Then
                    _animate_pdas_incoming_file()
                End If
            End If
        Catch ex As Exception
            ' On failure the old list and hash stay untouched, so the next poll compares against
            ' them again.
            lex(ex)
            If Not MySqlCon_Data Is Nothing Then MySqlCon_Data.Close()
        End Try
    End Sub

    Private Function _get_queue_snapshot_hash(ByVal lst_new_snapshot As List(Of cls_Document)) As Int32
        Dim s_signature_temp_unicode As New System.Text.StringBuilder
        For Each doc As cls_Document In lst_new_snapshot
            ' Each document adds its id, then the status as an integer, then the title, with no
            ' separator. For example, id 12, status 1 and title a.pdf give 121a.pdf.
            s_signature_temp_unicode.Append(CStr(doc.l_doc_db_queue_ID) & CInt(doc.pen_DocStatus) & doc.s_Title)
        Next
        Return s_signature_temp_unicode.ToString.GetHashCode
    End Function

    ''' <summary>
    ''' Rebuilds the queue grid from the list given. Both action counters start again at zero, the
    ''' rows are cleared and re-added inside BeginUpdate/EndUpdate to avoid repainting per row, and
    ''' the counts are copied to their text boxes at the end.
    ''' </summary>
    Private Sub _display_updated_queue(ByVal lst_queue As List(Of cls_Document))
        l(gts(437))                   '"refreshing queue   "  ' debug
        Dim props(7) As String
        i_q_size_search = 0
        i_q_size_index = 0
        With lgrid_MainQueue
            .lv.BeginUpdate()
            lgrid_MainQueue.lg_rows_zero()
            For Each ai_doc As cls_Document In lst_queue
                ' pen_DocError is not set when rows are read in _check_pdas_queue_for_changes, so
                ' this column shows whatever a new cls_Document holds for it.
                props(0) = _status_to_str(ai_doc.pen_DocStatus) & " " & _error_to_str(ai_doc.pen_DocError)
                props(1) = _action_to_str(CType(ai_doc.pen_CurDocActionType, cls_pdas_shared.SharedEnums.pen_DocAction))

                ' The action is stored as an integer and compared with the enum members. Actions
                ' other than searching and indexing are shown but not counted.
                Select Case ai_doc.pen_CurDocActionType
                    Case cls_pdas_shared.SharedEnums.pen_DocAction._searching
                        i_q_size_search = i_q_size_search + 1
                    Case cls_pdas_shared.SharedEnums.pen_DocAction._Indexing
                        i_q_size_index = i_q_size_index + 1
                End Select

                props(2) = ai_doc.s_Title
                props(3) = ai_doc.s_MD5
                props(4) = ai_doc.d_DateAdded.ToString
                props(5) = ai_doc.s_user_ip
                props(6) = ai_doc.s_user_id

                ' errors handled in document itself
                .lg_row_add(CStr(ai_doc.l_doc_db_queue_ID), 0, props)
            Next
            .lv.EndUpdate()
            If .lv.Items.Count > 0 Then
                ' Scrolls the last row added, which is the last row the SELECT returned, into
                ' view.
                .lv.Items.Item(.lv.Items.Count - 1).EnsureVisible()
            End If

        End With
        tb_q_size_search.Text = i_q_size_search.ToString
        tb_q_size_index.Text = i_q_size_index.ToString

    End Sub

    ''' <summary>
    ''' Tests the current Windows identity for the built-in Administrators role; under UAC a process
    ''' that is not elevated gets False.
    ''' </summary>
    Friend Function IsRunAsAdmin() As Boolean
        Dim principal As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
        Return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

    End Function

    ''' <summary>
    ''' Returns the number of rows in _index, or -1 when the query throws or its result is not
    ''' numeric, so callers can tell an unknown size from an empty table.
    ''' </summary>
    Public Function _GetCurrentIndexSize() As Integer
        Try
            Dim s_sql, s_result As String
            s_sql = "Select COUNT(*) FROM _index"
            s_result = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql))
            If IsNumeric(s_result) Then
                Return CInt(s_result)
            End If
        Catch ex As Exception
            lex(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same pattern as _GetCurrentIndexSize, counting rows of _documents_indexed, with -1 for
    ''' failure.
    ''' </summary>
    Public Function _GetSourcesCount() As Integer
        Try
            Dim s_sql, s_result As String
            s_sql = "Select COUNT(*) FROM _documents_indexed"
            s_result = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql))
            If IsNumeric(s_result) Then
                Return CInt(s_result)
            End If
        Catch ex As Exception
            lex(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Counts queue rows whose i_status is not 2, or gives -1 on failure. It is declared without
    ''' As, so the count comes back as an Object holding an Integer.
    ''' </summary>
    Private Function _GetQueueCount()
        Try
            Dim s_sql, s_result As String
            s_sql = "SELECT COUNT(*) FROM _queue WHERE i_status <> 2"
            s_result = CStr(cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql))
            If IsNumeric(s_result) Then
                Return CInt(s_result)
            End If
        Catch ex As Exception
            lex(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Checks the three configured services, shows each status text and color, and raises a message
    ''' only when the combined online state changes. Example: if all three contain Running while
    ''' b_is_online is False, the database manager is activated and the all-running message shows
    ''' once; later polls that find all three running do nothing. The return value reflects the
    ''' processing core alone.
    ''' </summary>
    Private Function _DisplaySrvStatuses() As Boolean
        Try
            Dim st_pc_ok As Boolean = False ' status of processing core
            Dim st_apache_ok As Boolean = False
            Dim st_sql_ok As Boolean = False

            Dim sm As New cls_ServiceManager
            Dim s_status As String

            ' check mysql
            s_status = sm._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL)
            ' A status counts as up when its text contains Running anywhere, which is looser than
            ' the exact match used for coloring.
            If s_status.Contains("Running") Then st_sql_ok = True
            lbl_srv_status_mysql.Text = s_status
            ' This runs after the Text assignment, whose TextChanged handler has already colored
            ' the label, so the color set here is the one that stays.
            _color_label_per_state(s_status, lbl_srv_status_mysql)

            ' check apache
            s_status = sm._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_Apache)
            If s_status.Contains("Running") Then st_apache_ok = True
            lbl_srv_status_apache.Text = s_status
            _color_label_per_state(s_status, lbl_srv_status_apache)

            ' check processing core
            s_status = sm._service_status(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
            If s_status.Contains("Running") Then st_pc_ok = True
            lbl_srv_status_processing_core.Text = s_status
            _color_label_per_state(s_status, lbl_srv_status_processing_core)

            ' if one of services dosent work
            If st_pc_ok = True And st_apache_ok = True And st_sql_ok = True Then
                If b_is_online = False Then
                    _activate_dbm()
                    b_is_online = True
                    _animate_pdas_online()
                    MsgBox(gts(458), MsgBoxStyle.Information, gts(92)) '"All the services are running!"
                End If
            Else
                If b_is_online = True Then
                    b_is_online = False
                    _animate_pdas_offline()
                    ' Switches to the tab with index 2, the tab the following message points the
                    ' user to.
                    tc_ControlPanels.SelectTab(2)
                    MsgBox(gts(459), MsgBoxStyle.Critical, gts(92)) '"The server has stopped wotking. Please troubleshoot PDAS System in the Services Tab of this dialog"
                End If
            End If
            Return st_pc_ok
        Catch ex As Exception
            lex(ex)
        End Try
    End Function


    ''' <summary>
    ''' Colors by exact text: Running green, Stopped red, and anything else black.
    ''' </summary>
    Private Sub _color_label_per_state(ByVal s_state As String, ByRef lbl As Label)
        Select Case s_state
            Case "Running"
                lbl.ForeColor = Color.Green
            Case "Stopped"
                lbl.ForeColor = Color.Red
            Case Else
                lbl.ForeColor = Color.Black
        End Select
    End Sub
    ''' <summary>
    ''' All three filter inputs are disabled first, and only those for the checked radio button are
    ''' re-enabled. Each radio button's CheckedChanged calls this, so a switch runs it twice with
    ''' the same result.
    ''' </summary>
    Private Sub DoInterfaceChanges()
        tb_DocTitle.Enabled = False
        dp_from.Enabled = False
        dp_to.Enabled = False
        tb_DB_id.Enabled = False
        If rb_ByDate.Checked = True Then
            dp_from.Enabled = True
            dp_to.Enabled = True
        End If
        If rb_ByName.Checked = True Then
            tb_DocTitle.Enabled = True
        End If
        If rb_ByID.Checked = True Then
            tb_DB_id.Enabled = True
        End If
    End Sub 'DoInterfaceChanges
#Region "save settings file"
    ''' <summary>
    ''' Writes the settings object through the settings manager and confirms with a message. A
    ''' failure goes to lex, and no confirmation is shown.
    ''' </summary>
    Private Sub _settings_save()
        Try
            Dim o_settings_mgr As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
            o_settings_mgr._GlobalSettings_Write(cls_PDAS_Settings)
            MsgBox(gts(129), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gts(99)) 'Settings have been saved successfully
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
#End Region
#Region "Tray Icon"
    Private Sub ni_Main_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ni_Main.MouseDoubleClick
        ShowForm()
    End Sub

    ''' <summary>
    ''' A left double-click also raises MouseDown, so ShowForm can run more than once per
    ''' double-click; each run only restores and focuses the form.
    ''' </summary>
    Private Sub ni_Main_MouseDown(sender As Object, e As MouseEventArgs) Handles ni_Main.MouseDown
        If e.Button = MouseButtons.Left Then
            ShowForm()
        End If
    End Sub

    ''' <summary>
    ''' The form is shown and restored from minimized before Activate and BringToFront, so focus
    ''' goes to a visible, normal-sized window.
    ''' </summary>
    Private Sub ShowForm()
        Try
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
            Me.BringToFront()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Makes the same role check as IsRunAsAdmin, but shows a message when it fails, so the service
    ''' buttons can return early.
    ''' </summary>
    Private Function _CheckIfIsAdmin() As Boolean
        Dim MyIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim MyPrincipal As New System.Security.Principal.WindowsPrincipal(MyIdentity)
        ' Is user Administrator?
        If MyPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) = False Then
            MsgBox(gts(439), MsgBoxStyle.Critical, gts(357))    '"This operation requires administrative privileges. Please restart PDAS with administrative privileges!"   "pdas.exe requires elevated permissions"
            Return False
        End If
        Return True
    End Function 'CheckIfIsAdmin
    Private Sub frm_CC_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        tc_ControlPanels.Refresh()
    End Sub

    Private Sub cb_ExportDB_originals_Click(sender As Object, e As EventArgs) Handles cb_ExportDB_originals.Click
        ' The export form is shown and its originals option is preselected before the folder
        ' chooser opens, so the choice applies to that export.
        With frm_DB_export
            .Show()
            .rb_export_originals.Checked = True
            ._show_select_export_folder()
        End With
    End Sub

    ''' <summary>
    ''' Same as the originals export, but also focuses the form and preselects plain text.
    ''' </summary>
    Private Sub cb_ExportDB_plaintexts_Click(sender As Object, e As EventArgs) Handles cb_ExportDB_plaintexts.Click
        With frm_DB_export
            .Show()
            .Focus()
            .rb_export_plaintext.Checked = True
            ._show_select_export_folder()
        End With
    End Sub

    Private Sub rb_ByDate_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByDate.CheckedChanged
        DoInterfaceChanges()
    End Sub

    Private Sub rb_ByName_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByName.CheckedChanged
        DoInterfaceChanges()
    End Sub

    Private Sub rb_ByID_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ByID.CheckedChanged
        DoInterfaceChanges()
    End Sub

    ''' <summary>
    ''' Tab 0 recounts database capacity, tab 1 reruns the document search from the start, and tabs
    ''' 2 and 3 do nothing when selected.
    ''' </summary>
    Private Sub tc_ControlPanels_Selected(sender As Object, e As TabControlEventArgs) Handles tc_ControlPanels.Selected
        Select Case e.TabPageIndex
            Case 0
                RecountAndDisplayDBCapacityStatus()
            Case 3
            Case 2
            Case 1  'documents
                gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._FromStart)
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

    ''' <summary>
    ''' Any exception from opening the import wizard is caught and dropped, so a failure leaves no
    ''' message or log entry.
    ''' </summary>
    Private Sub cb_ImportDocuments_Click(sender As Object, e As EventArgs) Handles cb_ImportDocuments.Click
        Try
            frm_FastImportWizard.Show(Me)
            frm_FastImportWizard._show_select_import_folder()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The search pages forward and backward through the document manager's SearchDirection values.
    ''' </summary>
    Private Sub cb_Next_Click(sender As Object, e As EventArgs) Handles cb_Next.Click
        gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._Next)
    End Sub

    Private Sub cb_Previous_Click(sender As Object, e As EventArgs) Handles cb_Previous.Click
        gd.cls_DocManager.SearchDocs(cls_DocManager.SearchDirection._Previous)
    End Sub
    Private Sub tp3_DB_Services_Control_Click(sender As Object, e As EventArgs) Handles tp3_DB_Services_Control.Click
        gb_DatabaseCommands.Enabled = True

    End Sub


    Private Sub cb_ExportDatabase_Click(sender As Object, e As EventArgs)
        frm_DB_export.Show()
        frm_DB_export._choose_export_folder()
    End Sub

    ''' <summary>
    ''' Moves one queue row to ready_to_insert. ORDER BY id LIMIT 1 picks the lowest id whose status
    ''' differs: with rows 5, 7 and 9 where only 7 is already ready, just row 5 changes.
    ''' </summary>
    Private Sub cb_Clear1doc_in_queue_Click(sender As Object, e As EventArgs) Handles cb_Clear1doc_in_queue.Click
        frm_ProcessIndicatior._Activate("")
        Dim s_sql As String
        Try
            Dim i_new_state As Integer = cls_pdas_shared.SharedEnums.pen_DocStatus.ready_to_insert
            s_sql = "UPDATE _queue SET i_status = " & CStr(i_new_state) & " WHERE i_status != " & CStr(i_new_state) & " ORDER BY id LIMIT 1"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql)
        Catch ex As Exception
            ' The failure message shows ex.Message as the box title. Because the exception is
            ' caught, the indicator below is always deactivated.
            MsgBox(gts(347), MsgBoxStyle.OkCancel, ex.Message)
        End Try
        frm_ProcessIndicatior._Deactivate()
    End Sub

    ''' <summary>
    ''' TRUNCATE removes every row of _queue at once, whatever its status.
    ''' </summary>
    Private Sub cb_ClearProcessingQueue_Click(sender As Object, e As EventArgs) Handles cb_ClearProcessingQueue.Click
        frm_ProcessIndicatior._Activate("")
        Dim s_sql As String
        Try
            s_sql = "TRUNCATE _queue"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql)
        Catch ex As Exception
            MsgBox(gts(347), MsgBoxStyle.OkCancel, ex.Message)
        End Try
        frm_ProcessIndicatior._Deactivate()
    End Sub

    ''' <summary>
    ''' After Yes, the keys of the clustered index are disabled and the indicator is shown while
    ''' they are enabled again. The indicator is then hidden and completion is confirmed.
    ''' </summary>
    Private Sub cb_StartReindex_Click(sender As Object, e As EventArgs) Handles cb_StartReindex.Click
        With frm_ProcessIndicatior
            If MsgBox(gts(348), MsgBoxStyle.YesNo, gts(101)) = MsgBoxResult.Yes Then
                cls_DBM._disable_keys_clustered_index(100)
                ._Activate("")
                cls_DBM._enable_keys_clustered_index(100)
                ._Deactivate()
                MsgBox(gts(349), MsgBoxStyle.OkCancel, gts(101))
            End If
        End With

    End Sub

    Private Sub lbl_srv_status_processing_core_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_processing_core.TextChanged
        _set_color_on_srv_state(lbl_srv_status_processing_core)
    End Sub

    Private Sub lbl_srv_status_apache_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_apache.TextChanged
        _set_color_on_srv_state(lbl_srv_status_apache)
    End Sub

    Private Sub lbl_srv_status_mysql_TextChanged(sender As Object, e As EventArgs) Handles lbl_srv_status_mysql.TextChanged
        _set_color_on_srv_state(lbl_srv_status_mysql)
    End Sub

    ''' <summary>
    ''' Matches only the lowercase texts service not found and running; other texts keep their
    ''' current color.
    ''' </summary>
    Private Sub _set_color_on_srv_state(ByRef lb As Label)
        Select Case lb.Text
            Case "service not found"
                lb.ForeColor = Color.Red
            Case "running"
                lb.ForeColor = Color.Green
        End Select
    End Sub

    ''' <summary>
    ''' Opens the main log file in Notepad; errors from Shell are swallowed.
    ''' </summary>
    Private Sub cb_open_main_log_Click(sender As Object, e As EventArgs) Handles cb_open_main_log.Click
        Try
            Shell("notepad.exe " & s_MainLogFnp, AppWinStyle.NormalFocus)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The loop from 0 to 1000 runs 1001 times, and each entry carries 1000 spaces from StrDup,
    ''' which grows the log file quickly.
    ''' </summary>
    Private Sub _test_log_rotation()
        For i = 0 To 1000
            l(Now.ToString & " data ... " & StrDup(1000, " "))
        Next
        MsgBox("1000 log entires added!")
    End Sub

    ''' <summary>
    ''' When checked, the flag is written as true and the maintenance message is stored after
    ''' MySqlHelper.EscapeString escapes it for the SQL literal; the title then gets its suffix.
    ''' When unchecked, only the flag is reset, and the stored message stays.
    ''' </summary>
    Private Sub chk_maintenance_mode_CheckedChanged(sender As Object, e As EventArgs) Handles chk_maintenance_mode.CheckedChanged
        Dim s_sql As String = ""
        If chk_maintenance_mode.Checked = True Then
            s_sql = "UPDATE _variables SET s_value = 'true' WHERE s_name = 'b_maint_mode'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_sql)
            s_sql = "UPDATE _variables SET s_value = '" & MySqlHelper.EscapeString(tb_Maintenance_Mode_message.Text) & "' WHERE s_name = 's_maint_msg'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_sql)
            _animate_pdas_offline()
            Me.Text = gts(41) & gts(441)  '"PDAS Control Center - Maintance mode"
        Else
            s_sql = "UPDATE _variables SET s_value = 'false' WHERE s_name = 'b_maint_mode'"
            cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_sql)
            _animate_pdas_online()
            Me.Text = gts(41)
        End If
    End Sub

    Private Sub cb_SubscriptionManager_Click(sender As Object, e As EventArgs) Handles cb_SubscriptionManager.Click
        frm_Reg._ShowRegScreen(Me)
    End Sub

    Private Sub frm_CC_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' In VB the comparison binds before And, so this reads as Control held and the A key
        ' pressed; it then selects every item in lv_SearchedDocs.
        If e.Control And e.KeyCode = Keys.A Then
            Dim x As ListViewItem
            For Each x In lv_SearchedDocs.lv.Items
                x.Selected = True
            Next
        End If
    End Sub

    Private Sub cb_db_mgmt_ErazeDatabase_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_ErazeDatabase.Click
        ' DefaultButton2 makes Cancel the default, so Enter or Esc aborts; only OK continues.
        If MsgBox(gts(120), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, gts(121)) = MsgBoxResult.Cancel Then Return
        frm_ProcessIndicatior._Activate("")

        ' Stored files are deleted by category first and the tables are truncated after. There is
        ' no Try here, so a step that throws ends the handler and the later steps do not run.
        With cls_DocStorageManager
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

        frm_ProcessIndicatior._Deactivate()
    End Sub

    Private Sub cb_db_mgmt_CleanMainQueue_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_CleanMainQueue.Click
        frm_ProcessIndicatior._Activate("")
        cls_DBM._dbm_truncate_queue()
        MsgBox(gts(124), MsgBoxStyle.Information, gts(99))
        frm_ProcessIndicatior._Deactivate()
    End Sub

    Private Sub cb_db_mgmt_DeleteAllSearchResults_Click(sender As Object, e As EventArgs) Handles cb_db_mgmt_DeleteAllSearchResults.Click
        frm_ProcessIndicatior._Activate("")
        cls_DocStorageManager._delete_xml_results()
        MsgBox(gts(127), MsgBoxStyle.Information, gts(99))
        frm_ProcessIndicatior._Deactivate()
    End Sub

    ''' <summary>
    ''' One checkbox arms the three destructive database buttons and shows their warning images
    ''' together.
    ''' </summary>
    Private Sub chk_activate_mgmt_CheckedChanged(sender As Object, e As EventArgs) Handles chk_activate_mgmt.CheckedChanged
        With Me
            .pb_wanr_line1.Visible = chk_activate_mgmt.Checked
            .pb_wanr_line2.Visible = chk_activate_mgmt.Checked
            .cb_db_mgmt_ErazeDatabase.Enabled = chk_activate_mgmt.Checked
            .cb_db_mgmt_DeleteAllSearchResults.Enabled = chk_activate_mgmt.Checked
            .cb_db_mgmt_CleanMainQueue.Enabled = chk_activate_mgmt.Checked
        End With
    End Sub

    ''' <summary>
    ''' The button is disabled during the call to block repeat clicks, and it is re-enabled after
    ''' the Try whether or not the start succeeded. b_is_online is left alone, so the next poll
    ''' notices the running core.
    ''' </summary>
    Private Sub cb_srv_start_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_start_pdas_core.Click
        If _CheckIfIsAdmin() = False Then Return
        Try
            Me.cb_srv_start_pdas_core.Enabled = False
            Dim sm As New cls_ServiceManager
            sm._start_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))          '"Service Manager"
        End Try
        Me.cb_srv_start_pdas_core.Enabled = True
    End Sub

    Private Sub cb_srv_stop_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_stop_pdas_core.Click
        If _CheckIfIsAdmin() = False Then Return
        Try
            ' Setting b_is_online to False before stopping means the next poll finds it already
            ' offline, so the stopped-working message is not shown for this deliberate stop.
            b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_stop_pdas_core.Enabled = False
            Dim sm As New cls_ServiceManager
            sm._stop_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))          '"Service Manager"

        End Try
        Me.cb_srv_stop_pdas_core.Enabled = True
    End Sub

    Private Sub cb_srv_restart_pdas_core_Click(sender As Object, e As EventArgs) Handles cb_srv_restart_pdas_core.Click
        If _CheckIfIsAdmin() = False Then Return
        Try
            ' As with stop, the flag is cleared first, so once the core is back, the next
            ' all-running poll re-activates the database manager and shows the all-running
            ' message.
            b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_restart_pdas_core.Enabled = False
            Dim sm As New cls_ServiceManager
            sm._restart_service(cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))          '"Service Manager"

        End Try
        Me.cb_srv_restart_pdas_core.Enabled = True
    End Sub

    Private Sub cb_srv_start_apache_Click(sender As Object, e As EventArgs) Handles cb_srv_start_apache.Click
        If _CheckIfIsAdmin() = False Then Return
        Try
            ' The flag is cleared without an animation, so the next poll that finds all three
            ' services running goes through the full re-activation path.
            b_is_online = False
            Me.cb_srv_start_apache.Enabled = False
            Dim sm As New cls_ServiceManager
            sm._start_service(cls_PDAS_Settings.s_PDAS_serviceTitle_Apache)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))          '"Service Manager"
        End Try
        Me.cb_srv_start_apache.Enabled = True
    End Sub
End Class
