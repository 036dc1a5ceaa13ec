Imports System.IO
Imports Xunit

''' <summary>
''' The control centre's dashboard jobs, each started through its own control on frm_CC behind the check:
''' capacity, service status, service buttons, queue view, maintenance mode, queue troubleshooting,
''' database commands, the main log; then the rules they rest on. Save settings ends the program:
''' CC_Settings_Tests.
''' </summary>
Public Class CC_Dashboard_Tests
    Implements IDisposable

    Private ReadOnly s_dir As String = BehindTheCheck()
    Private ReadOnly ans As New MsgBoxAnswerer

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseCC()
        ans.Dispose()
        ChDir(Path.GetTempPath())
        Directory.Delete(s_dir, True)
    End Sub

    Private Function Boxes() As List(Of String)
        Return ans.Seen.Select(Function(t) t.Item2).ToList
    End Function

    Private Sub AddDocs(ByVal n As Integer)
        SqlRun("INSERT INTO _documents_indexed (s_doc_title) SELECT 'd' FROM seq_1_to_" & n)
    End Sub

    ''' <summary>Selecting tab 0 recounts: 3 of 1000 is under 1 %, shown as 1 % used (99 % free).</summary>
    <Fact>
    Public Sub Capacity_shows_stored_documents_against_the_tier()
        Dim f As frm_CC = ShowCC()
        AddDocs(3)
        SqlRun("INSERT INTO _cindex_7 VALUES (7, 1, 0, 10), (107, 2, 0, 10)")
        f.tc_ControlPanels.SelectedIndex = 2
        f.tc_ControlPanels.SelectedIndex = 0
        Assert.Equal({"1000", "3", "99 %", "2", "PDAS Community"},
                     {f.lbl_CurMaxValue.Text, f.lbl_CurrentNumberOfDocsStoredValue.Text, f.lbl_PercentFree.Text,
                      f.lbl_srv_stats_index_size_val.Text, f.tb_SubscriptionType.Text})
        Assert.False(f.cb_UpgradeSubscriptionPlan.Visible)
    End Sub

    ''' <summary>The upgrade button appears at 10 % free or less (889 of 1000 rounds to 11 % free).</summary>
    <Fact>
    Public Sub Capacity_upgrade_button_appears_at_10_percent_free()
        Dim f As frm_CC = ShowCC()
        AddDocs(889)
        f.RecountAndDisplayDBCapacityStatus()
        Assert.Equal("11 %", f.lbl_PercentFree.Text)
        Assert.False(f.cb_UpgradeSubscriptionPlan.Visible)
        AddDocs(11)
        f.RecountAndDisplayDBCapacityStatus()
        Assert.Equal("10 %", f.lbl_PercentFree.Text)
        Assert.True(f.cb_UpgradeSubscriptionPlan.Visible)
    End Sub

    ''' <summary>
    ''' The poll asks the three services: stopped at start shows gts(459); all started goes online
    ''' (a new DB manager, gts(458)); one stopped goes offline on the services tab with gts(459).
    ''' </summary>
    <Fact>
    Public Sub Poll_shows_service_states_and_goes_online_and_offline()
        Dim f As frm_CC = ShowCC(False)
        Assert.True(PumpUntil(Function() Boxes.Contains(gts(459)), 3000))
        Assert.Equal({"Stopped", Color.Red.Name}, {f.lbl_srv_status_apache.Text, f.lbl_srv_status_apache.ForeColor.Name})
        Dim dbm_before = gd.cls_DBM
        Dim sm As New cls_ServiceManager
        With gd.cls_PDAS_Settings
            sm._start_service(.s_PDAS_serviceTitle_MySQL)
            sm._start_service(.s_PDAS_serviceTitle_Apache)
            sm._start_service(.s_PDAS_serviceTitle_ProcessingCore)
        End With
        Assert.True(PumpUntil(Function() Boxes.Contains(gts(458)), 3000))
        Assert.True(f.b_is_online)
        Assert.NotSame(dbm_before, gd.cls_DBM)
        Assert.Equal({"Running", Color.Green.Name}, {f.lbl_srv_status_apache.Text, f.lbl_srv_status_apache.ForeColor.Name})
        ans.Seen.Clear()
        sm._stop_service(gd.cls_PDAS_Settings.s_PDAS_serviceTitle_Apache)
        Assert.True(PumpUntil(Function() Boxes.Contains(gts(459)), 3000))
        Assert.False(f.b_is_online)
        Assert.Equal(2, f.tc_ControlPanels.SelectedIndex)
        Assert.Equal("Stopped", f.lbl_srv_status_apache.Text)
    End Sub

    ''' <summary>Stop, start and restart of each service change its state; the next poll shows it.</summary>
    <Fact>
    Public Sub Service_buttons_stop_start_and_restart_each_service()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 2
        With gd.cls_PDAS_Settings
            For Each t In {Tuple.Create(.s_PDAS_serviceTitle_MySQL, f.cb_srv_stop_mysql, f.cb_srv_start_mysql, f.cb_srv_restart_mysql, f.lbl_srv_status_mysql),
                           Tuple.Create(.s_PDAS_serviceTitle_Apache, f.cb_srv_stop_apache, f.cb_srv_start_apache, f.cb_srv_restart_apache, f.lbl_srv_status_apache),
                           Tuple.Create(.s_PDAS_serviceTitle_ProcessingCore, f.cb_srv_stop_pdas_core, f.cb_srv_start_pdas_core, f.cb_srv_restart_pdas_core, f.lbl_srv_status_processing_core)}
                Dim lbl As Label = t.Item5
                t.Item2.PerformClick()
                Assert.True(PumpUntil(Function() lbl.Text = "Stopped", 2000), t.Item1 & " stop")
                t.Item3.PerformClick()
                Assert.True(PumpUntil(Function() lbl.Text = "Running", 2000), t.Item1 & " start")
                ans.Seen.Clear()
                t.Item4.PerformClick()
                Assert.True(PumpUntil(Function() Boxes.Contains(gts(458)), 2000), t.Item1 & " restart")
            Next
        End With
        Assert.DoesNotContain(gts(439), Boxes)
    End Sub

    ''' <summary>
    ''' The poll fills the grid from _queue (status and error, action, title, MD5, date, IP, user),
    ''' counts searches and indexings, and shows the server's connection count.
    ''' </summary>
    <Fact>
    Public Sub Queue_rows_fill_the_grid_and_counts()
        Dim f As frm_CC = ShowCC()
        SqlRun("INSERT INTO _queue (s_doc_title, i_action_type, i_status, s_md5, d_dt_queued, s_ip, s_user_id) VALUES " &
               "(@p0, 1, 0, 'm1', '2024-05-06 07:08:09', '10.0.0.1', 'u1'), ('b.txt', 2, 1, 'm2', NOW(), '10.0.0.2', 'u2')", "a.txt")
        Assert.True(PumpUntil(Function() f.lgrid_MainQueue.lv.Items.Count = 2, 3000))
        Dim r As ListViewItem = f.lgrid_MainQueue.lv.Items(0)
        Assert.Equal({"1", gts(430) & " " & gts(434), gts(436), "a.txt", "m1", New Date(2024, 5, 6, 7, 8, 9).ToString, "10.0.0.1", "u1"},
                     r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(8).Select(Function(s) s.Text))
        Assert.Equal({"1", "1"}, {f.tb_q_size_search.Text, f.tb_q_size_index.Text})
        Assert.True(CInt(f.tb_MySQL_connections_count.Text) > 0)
    End Sub

    ''' <summary>The snapshot hash covers id, status and title: an MD5 change alone does not redraw.</summary>
    <Fact>
    Public Sub Queue_redraws_only_when_id_status_or_title_change()
        Dim f As frm_CC = ShowCC()
        SqlRun("INSERT INTO _queue (s_doc_title, i_action_type, s_md5) VALUES ('a', 1, 'old')")
        Dim md5 As Func(Of String) = Function() If(f.lgrid_MainQueue.lv.Items.Count = 1, f.lgrid_MainQueue.lv.Items(0).SubItems(4).Text, "")
        Assert.True(PumpUntil(Function() md5() = "old", 3000))
        SqlRun("UPDATE _queue SET s_md5 = 'new'")
        Assert.False(PumpUntil(Function() md5() = "new", 1500))
        SqlRun("UPDATE _queue SET i_status = 1")
        Assert.True(PumpUntil(Function() md5() = "new", 3000))
    End Sub

    ''' <summary>Queue status and action numbers to the grid's texts; anything else reads gts(434).</summary>
    <Fact>
    Public Sub Queue_status_and_action_texts()
        Dim f As frm_CC = ShowCC()
        SqlRun("INSERT INTO _queue (i_status, i_action_type) VALUES (1, 4), (2, 3), (4, 2), (3, -1)")
        Assert.True(PumpUntil(Function() f.lgrid_MainQueue.lv.Items.Count = 4, 3000))
        Dim s_dash As String = " " & gts(434)
        Assert.Equal({gts(431) & s_dash, gts(435), gts(428) & s_dash, gts(430), gts(432) & s_dash, gts(434), gts(434) & s_dash, gts(434)},
                     f.lgrid_MainQueue.lv.Items.Cast(Of ListViewItem).SelectMany(Function(i) {i.SubItems(1).Text, i.SubItems(2).Text}))
    End Sub

    ''' <summary>
    ''' The checkbox writes the flag and the message to _variables and sets the title; the poll
    ''' mirrors the flag back from the database.
    ''' </summary>
    <Fact>
    Public Sub Maintenance_mode_writes_variables_and_follows_the_database()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 2
        f.tb_Maintenance_Mode_message.Text = "Back at 5 o'clock"
        f.chk_maintenance_mode.Checked = True
        Assert.Equal({"true", "Back at 5 o'clock"}, {SqlRun("SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"),
                                                   SqlRun("SELECT s_value FROM _variables WHERE s_name = 's_maint_msg'")})
        Assert.Equal(gts(41) & gts(441), f.Text)
        SqlRun("UPDATE _variables SET s_value = 'false' WHERE s_name = 'b_maint_mode'")
        Assert.True(PumpUntil(Function() Not f.chk_maintenance_mode.Checked, 3000))
        Assert.Equal(gts(41), f.Text)
    End Sub

    ''' <summary>Clear the top document, truncate the queue, rebuild the index keys.</summary>
    <Fact>
    Public Sub Queue_troubleshooting_buttons()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 2
        SqlRun("INSERT INTO _queue (s_doc_title) VALUES ('a'), ('b')")
        f.cb_Clear1doc_in_queue.PerformClick()
        Assert.True(pdas.My.MyProject.Forms.frm_ProcessIndicatior.Visible)
        Assert.Equal("2,0", SqlRun("SELECT GROUP_CONCAT(i_status ORDER BY id) FROM _queue"))
        f.cb_ClearProcessingQueue.PerformClick()
        Assert.Equal(0L, SqlRun("SELECT COUNT(*) FROM _queue"))
        ans.Answer(DialogResult.Yes)
        f.cb_StartReindex.PerformClick()
        Assert.Equal({gts(348), gts(349)}, Boxes)
        Assert.True(PumpUntil(Function() Not pdas.My.MyProject.Forms.frm_ProcessIndicatior.Visible, 3000))
    End Sub

    <Fact>
    Public Sub Failing_queue_command_shows_its_message()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 2
        SqlRun("DROP TABLE _queue")
        f.cb_Clear1doc_in_queue.PerformClick()
        Assert.Contains(ans.Seen, Function(t) t.Item2 = gts(347) AndAlso t.Item1.Contains("_queue"))
    End Sub

    ''' <summary>
    ''' Unlocked by the checkbox: delete all search results, clean the main queue, erase the whole
    ''' database (the storage folders' files, reports' .html only, and the tables).
    ''' </summary>
    <Fact>
    Public Sub Database_commands_delete_files_and_tables()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 2
        Dim st = gd.cls_PDAS_Settings
        Dim a_files As String() = {st.s_fp_xml_results, st.s_fp_indexed_documents, st.s_fp_documents_originals,
                                   st.s_fp_documents_searched, st.s_fp_temp, st.s_fp_originality_reports}.Select(Function(d) d & "\x.html").ToArray
        Dim s_kept As String = st.s_fp_originality_reports & "\keep.txt"
        For Each s In a_files.Append(s_kept)
            File.WriteAllText(s, "x")
        Next
        AddDocs(2)
        SqlRun("INSERT INTO _queue (s_doc_title) VALUES ('a'); INSERT INTO _completed (s_doc_title) VALUES ('c'); INSERT INTO _cindex_3 VALUES (3, 1, 0, 1)")
        Assert.False(f.cb_db_mgmt_ErazeDatabase.Enabled)
        f.chk_activate_mgmt.Checked = True
        f.cb_db_mgmt_DeleteAllSearchResults.PerformClick()
        Assert.False(File.Exists(a_files(0)))
        Assert.True(File.Exists(a_files(1)))
        f.cb_db_mgmt_CleanMainQueue.PerformClick()
        Assert.Equal(0L, SqlRun("SELECT COUNT(*) FROM _queue"))
        ans.Answer(DialogResult.OK)
        f.cb_db_mgmt_ErazeDatabase.PerformClick()
        Assert.Equal({gts(127), gts(124), gts(120)}, Boxes)
        Assert.Equal({False, True}, {a_files.Any(Function(s) File.Exists(s)), File.Exists(s_kept)})
        Assert.Equal(0L, SqlRun("SELECT (SELECT COUNT(*) FROM _documents_indexed) + (SELECT COUNT(*) FROM _completed) + (SELECT COUNT(*) FROM _cindex_3)"))
    End Sub

    ''' <summary>The main log goes to the notepad stand-in.</summary>
    <Fact>
    Public Sub Open_main_log_hands_it_to_notepad()
        Dim f As frm_CC = ShowCC()
        f.cb_open_main_log.PerformClick()
        Dim s_log As String = Path.Combine(s_dir, "stubs.log")
        Assert.True(PumpUntil(Function() File.Exists(s_log), 5000))
        Assert.Equal("notepad.exe " & s_MainLogFnp, File.ReadAllText(s_log).Trim)
    End Sub

    ''' <summary>The size and log boxes take digits, "." and control keys only.</summary>
    <Fact>
    Public Sub Settings_boxes_take_digits_only()
        Dim f As frm_CC = ShowCC()
        Dim on_key As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each cb As ComboBox In {f.cb_log_rotate_MBs, f.cb_doc_max_raw_size_MBs, f.cb_doc_max_pt_size_MBs}
            Dim s_passed As String = ""
            For Each c As Char In "7a.-" & ChrW(8) & " "
                Dim e As New KeyPressEventArgs(c)
                on_key.Invoke(cb, {e})
                If Not e.Handled Then s_passed &= c
            Next
            Assert.Equal("7." & ChrW(8), s_passed)
        Next
    End Sub
End Class
