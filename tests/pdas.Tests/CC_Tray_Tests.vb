Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The control centre's tray and instance jobs behind the check: the tray, the desktop client, the
''' silent start, the second start and KillAll.
''' </summary>
Public Class CC_Tray_Tests
    Inherits CC_JobTests

    <Fact>
    Public Sub Tray_blinks_hides_on_close_shows_on_click_and_shuts_down()
        Dim r As Tuple(Of Integer, String) = ChildRun(Inner(NameOf(Tray_child)), Path.GetTempPath)
        Assert.True(r.Item1 = 0 AndAlso r.Item2.Contains("Total: 1, Errors: 0, Failed: 0"), r.Item2)
    End Sub

    ''' <summary>In a child run: Shut down ends the message loop (Application.Exit).</summary>
    <ChildFact>
    Public Sub Tray_child()
        Using ans As New MsgBoxAnswerer
            ' Services stopped: the first poll goes offline, blinks the icon and shows gts(459).
            OpenCC(False)
            Dim f As frm_CC = TheCC()
            Dim l_icons As New List(Of Object) From {f.ni_Main.Icon}
            PumpUntil(Function()
                          If l_icons.Last IsNot f.ni_Main.Icon Then l_icons.Add(f.ni_Main.Icon)
                          Return False
                      End Function, 4500)
            Assert.Contains(Tuple.Create(gts(92), gts(459)), ans.Seen)
            Assert.Equal(12, l_icons.Count) ' the designer's icon, then 11 blink steps
            For Each a_show As Action In {Sub() Raise(f.ni_Main, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)),
                                          Sub() Raise(f.ni_Main, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)),
                                          Sub() f.mi_ShowCC.PerformClick()}
                f.Close()
                Assert.False(f.Visible OrElse f.IsDisposed)
                a_show()
                Assert.True(f.Visible)
            Next
            Dim tmr As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler tmr.Tick, Sub()
                                     tmr.Stop()
                                     f.mi_ShutDownPDAS.PerformClick()
                                 End Sub
            Application.Run()
            Assert.True(f.IsDisposed AndAlso f.ni_Main.Site Is Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub Tray_menu_starts_the_client_named_in_the_registry_or_says_it_is_missing()
        Dim s_dir As String = OpenCC(True)
        Dim s_log As String = Path.Combine(s_dir, "stubs.log")
        Dim s_key As String = "HKEY_CURRENT_USER\Software\SkyLine\Plagiarism Detector"
        Using ans As New MsgBoxAnswerer
            Registry.SetValue(s_key, "main_exe_fnp", "")
            TheCC.mi_StartPDC.PerformClick()
            Assert.Contains(Tuple.Create(gts(233), gts(232)), ans.Seen)
            Dim s_exe As String = Path.Combine(s_dir, "client")
            File.WriteAllText(s_exe, "#!/bin/sh" & vbLf & "echo client >> """ & s_log & """" & vbLf)
            Process.Start("chmod", "+x " & s_exe).WaitForExit()
            Registry.SetValue(s_key, "main_exe_fnp", s_exe)
            TheCC.mi_StartPDC.PerformClick()
            Registry.SetValue(s_key, "main_exe_fnp", "")
        End Using
        Assert.True(PumpUntil(Function() File.Exists(s_log) AndAlso File.ReadAllText(s_log).Contains("client"), 5000))
    End Sub

    <Fact>
    Public Sub Silent_first_argument_hides_the_centre_about_2_s_after_it_is_created()
        ' A child test host's first argument is its test dll: run it from a copy in a "silent" folder.
        Dim s_bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim s_copy As String = Path.Combine(s_bin, "..", "silent")
        Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(s_bin, s_copy, True)
        Dim r As Tuple(Of Integer, String) = ChildRun(Inner(NameOf(Silent_child)), s_copy, Path.Combine(s_copy, "pdas.Tests.dll"))
        Directory.Delete(s_copy, True)
        Assert.True(r.Item1 = 0 AndAlso r.Item2.Contains("Total: 1, Errors: 0, Failed: 0"), r.Item2)
    End Sub

    <ChildFact>
    Public Sub Silent_child()
        OpenCC(True)
        Assert.True(TheCC.Visible)
        Assert.True(PumpUntil(Function() Not TheCC.Visible, 3000))
    End Sub

    ''' <summary>
    ''' A second start, the running centre's half: the flag a second start leaves (do_maximize, VB SaveSetting) brings
    ''' the centre back from the tray and is reset. Not reached here: the second start's own half (stage
    ''' 2 finding the earlier copy: Mono names every other Mono process after the runtime, mono-sgen, so
    ''' GetProcessesByName finds none) and the maximising (Xvfb has no window manager to maximise).
    ''' </summary>
    <Fact>
    Public Sub Do_maximize_from_a_second_start_shows_the_centre_and_is_reset()
        OpenCC(True)
        TheCC.Close()
        SaveSetting("pdas", "settings", "do_maximize", "true")
        Assert.True(PumpUntil(Function() TheCC.Visible, 3000))
        Assert.Equal("false", GetSetting("pdas", "settings", "do_maximize"))
    End Sub

    <Fact>
    Public Sub KillAll_asks_before_it_ends()
        Dim r As Tuple(Of Integer, String) = ChildRun(Inner(NameOf(Quit_child)), Path.GetTempPath)
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:"), r.Item2)
        Assert.Equal(3, r.Item2.Split({"msgbox: Quit confirmation: | Do you really want to quit?"}, StringSplitOptions.None).Length)
    End Sub

    <ChildFact>
    Public Sub Quit_child()
        ChDir(ChildRunDir())
        Dim ans As New MsgBoxAnswerer With {.Echo = True}
        ans.Answer(DialogResult.Cancel)
        ans.Answer(DialogResult.OK)
        Assert.True(KillAll())
        KillAll()
        Assert.True(False, "End was not reached")
    End Sub
End Class

''' <summary>
''' Base of the control-centre job test classes: Inner names one of the class's tests for ChildRun;
''' after each test the control centre it showed is dropped.
''' </summary>
Public MustInherit Class CC_JobTests
    Implements IDisposable

    Protected Function Inner(ByVal s_name As String) As String
        Return Me.GetType.FullName & "." & s_name
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseCC()
    End Sub
End Class

''' <summary>Helpers of the control-centre job tests (CC_Tray_Tests, CC_Reg_Tests).</summary>
Friend Module CC_TestHelpers

    Friend Function TheCC() As frm_CC
        Return pdas.My.MyProject.Forms.frm_CC
    End Function

    Friend Function TheReg() As frm_Reg
        Return pdas.My.MyProject.Forms.frm_Reg
    End Function

    ''' <summary>
    ''' Behind the check: a freshly loaded control centre shown (one left by an earlier test is
    ''' dropped); with b_online its three services are started first, so the first poll shows no box.
    ''' Returns the settings folder.
    ''' </summary>
    Friend Function OpenCC(ByVal b_online As Boolean) As String
        Dim s_dir As String = BehindTheCheck()
        If b_online Then
            For Each s As String In {cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL, cls_PDAS_Settings.s_PDAS_serviceTitle_Apache, cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore}
                Call New cls_ServiceManager()._start_service(s)
            Next
        End If
        CloseCC()
        TheCC.Show()
        Pump(700)
        Return s_dir
    End Function

    ''' <summary>Raises a control's event as the user's action would (its own On... method).</summary>
    Friend Sub Raise(ByVal o As Object, ByVal s_on As String, ByVal e As EventArgs)
        o.GetType.GetMethod(s_on, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {e})
    End Sub
End Module
