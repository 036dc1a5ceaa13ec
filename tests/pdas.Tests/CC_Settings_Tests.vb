Imports System.IO
Imports Xunit

''' <summary>
''' Save settings: the limits go to _variables and pdas_settings.xml, then on OK to the restart
''' question the restart command goes to cmd and the kill timer ends the program (run in a child).
''' </summary>
Public Class CC_Settings_Tests

    <Fact>
    Public Sub Save_settings_writes_limits_restarts_and_ends_on_OK()
        Dim s_dir As String = NewSettingsFolder(TestDb.CreateFresh())
        Dim r As Tuple(Of Integer, String) = ChildRun(GetType(CC_Settings_Tests).FullName & "." & NameOf(Save_settings_until_End), s_dir)
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:"), r.Item2)
        SetLocatizarion(0)
        Assert.Contains("msgbox: " & gts(92) & " | " & gts(487), r.Item2)
        Assert.Contains("msgbox: " & gts(210) & " | " & gts(466), r.Item2)
        Assert.Equal("cmd /C shutdown -f -r -t 4", File.ReadAllText(Path.Combine(s_dir, "stubs.log")).Trim)
        Dim st As New ep_cls_pdas_Settings.cls_PDAS_Settings
        ChDir(s_dir)
        Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._GlobalSettings_Read(st)
        Assert.True(st.b_GenerateReports_serverside)
        gd.cls_PDAS_Settings = st
        Assert.Equal("7,3,20", SqlRun("SELECT GROUP_CONCAT(s_value ORDER BY s_name) FROM _variables WHERE s_name LIKE 'i_%'"))
        ChDir(Path.GetTempPath())
        Directory.Delete(s_dir, True)
    End Sub

    ''' <summary>The child run: frm_CC behind the check; Save settings, OK to both boxes, must End.</summary>
    <ChildFact>
    Public Sub Save_settings_until_End()
        Dim ans As New MsgBoxAnswerer With {.Echo = True}
        ans.Answer(DialogResult.OK)
        ans.Answer(DialogResult.OK)
        ChDir(ChildRunDir())
        Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._GlobalSettings_Read(gd.cls_PDAS_Settings)
        SetLocatizarion(0)
        InitLogging()
        Dim f As frm_CC = ShowCC()
        f.tc_ControlPanels.SelectedIndex = 3
        f.cb_log_rotate_MBs.Text = "20"
        f.cb_doc_max_raw_size_MBs.Text = "7"
        f.cb_doc_max_pt_size_MBs.Text = "3"
        f.chk_do_serverside_report_generation.Checked = True
        f.cb_SaveSettings.PerformClick()
        Pump(10000)
        Assert.True(False, "End was not reached")
    End Sub
End Class
