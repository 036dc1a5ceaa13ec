' Partial form code that drives the Apache and MySQL services, the tray icon menu, a timer that
' restores the window when another instance asks for it, subscription upgrade, and saving
' settings. Each service handler checks admin rights through _CheckIfIsAdmin and then runs a
' cls_ServiceManager call on the service title from cls_PDAS_Settings. Stop and restart also clear
' b_is_online and play the offline animation before the call. Failures appear as a message box,
' and the button is re-enabled afterwards either way. Saving settings ends in a restart, a KillAll
' call, or closing the form, depending on the user's answer and on whether a debugger is attached.
Imports Microsoft.Win32
Imports pdas.frm_Reg
Imports pdas.cls_PDAS_DB_manager
Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form


#Region "Services START/STOP/DEINSTALL"



    Private Sub cb_srv_stop_apache_Click(sender As Object, e As EventArgs) Handles cb_srv_stop_apache.Click
        ' When the admin check fails the handler leaves at once, so the button state and online
        ' flag stay as they were.
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try

            ' The online flag is cleared before the stop is attempted, so the form shows offline
            ' even if the stop then throws.
            b_is_online = False
            _animate_pdas_offline()
            'define some constants
            cb_srv_stop_apache.Enabled = False
            ' The button stays disabled for the whole service call, which blocks repeat clicks
            ' while the call is running.
            Dim s_service_title As String = cls_PDAS_Settings.s_PDAS_serviceTitle_Apache
            Dim o_svc_mgr As New cls_ServiceManager()
            Call o_svc_mgr._stop_service(s_service_title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        ' This sits after the Try block, so it runs after a successful call and after a caught
        ' exception alike.
        cb_srv_stop_apache.Enabled = True
    End Sub

    Private Sub cb_srv_restart_apache_Click(sender As Object, e As EventArgs) Handles cb_srv_restart_apache.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try

            b_is_online = False
            _animate_pdas_offline()
            'define some constants
            Dim str_svc_args As String = ""
            cb_srv_restart_apache.Enabled = False
            Dim s_service_title As String = cls_PDAS_Settings.s_PDAS_serviceTitle_Apache
            Dim o_svc_mgr As New cls_ServiceManager()
            Call o_svc_mgr._restart_service(s_service_title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        cb_srv_restart_apache.Enabled = True
    End Sub
    ''' <summary>
    ''' Unlike stop and restart, starting MySQL leaves b_is_online and the animation alone.
    ''' </summary>
    Private Sub cb_srv_start_mysql_Click(sender As Object, e As EventArgs) Handles cb_srv_start_mysql.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try
            'define some constants
            Dim str_svc_args As String = ""


            cb_srv_start_mysql.Enabled = False
            Dim s_service_title As String = cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim o_svc_mgr As New cls_ServiceManager()
            Call o_svc_mgr._start_service(s_service_title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        cb_srv_start_mysql.Enabled = True
    End Sub

    Private Sub cb_srv_stop_mysql_Click(sender As Object, e As EventArgs) Handles cb_srv_stop_mysql.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try

            b_is_online = False
            _animate_pdas_offline()
            'define some constants
            cb_srv_stop_mysql.Enabled = False
            Dim s_service_title As String = cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim o_svc_mgr As New cls_ServiceManager()
            Call o_svc_mgr._stop_service(s_service_title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try

        cb_srv_stop_mysql.Enabled = True
    End Sub

    Private Sub cb_srv_restart_mysql_Click(sender As Object, e As EventArgs) Handles cb_srv_restart_mysql.Click
        If Not _CheckIfIsAdmin() Then Exit Sub
        Try

            b_is_online = False
            _animate_pdas_offline()
            'define some constants
            Dim str_svc_args As String = ""
            cb_srv_restart_mysql.Enabled = False
            Dim s_service_title As String = cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim o_svc_mgr As New cls_ServiceManager()
            Call o_svc_mgr._restart_service(s_service_title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try

        cb_srv_restart_mysql.Enabled = True
    End Sub

#End Region


#Region "NotifyIcon"

    Private Sub mi_ShowCC_Click(sender As System.Object, e As System.EventArgs) Handles mi_ShowCC.Click
        ShowForm()
    End Sub
    Private Sub mi_StartPDC_Click(sender As System.Object, e As System.EventArgs) Handles mi_StartPDC.Click
        Try
            ' An empty suggestion falls through to the two fixed install paths when the registry
            ' has no stored path.
            Dim s_main_exe_fnp_suggest As String = ""
            Dim s_main_exe_fnp_suggest_x86 As String = "c:\Program Files (x86)\Plagiarism Detector\Plagiarism Detector.exe"
            Dim s_main_exe_fnp_suggest_notx86 As String = "c:\Program Files\Plagiarism Detector\Plagiarism Detector.exe"

            'check if has stored main_exe_fnp in registry
            Try
                Dim regKey As RegistryKey
                ' OpenSubKey returns Nothing when the key is missing, so GetValue then throws, the
                ' inner Catch swallows it, and the suggestion stays empty.
                regKey = Registry.CurrentUser.OpenSubKey("Software\SkyLine\Plagiarism Detector", True)
                s_main_exe_fnp_suggest = regKey.GetValue("main_exe_fnp")
                regKey.Close()
            Catch ex As Exception
                '// failed to read from registry
            End Try

            Dim s_main_exe_fnp As String = ""
            ' A stored registry path that still exists on disk wins over both fixed paths.
            If fs_FileExists(s_main_exe_fnp_suggest, False) Then
                s_main_exe_fnp = s_main_exe_fnp_suggest
            Else
                If fs_FileExists(s_main_exe_fnp_suggest_x86, False) Then s_main_exe_fnp = s_main_exe_fnp_suggest_x86
                ' This check runs after the x86 one, so when both files exist the Program Files
                ' path is the one used.
                If fs_FileExists(s_main_exe_fnp_suggest_notx86, False) Then s_main_exe_fnp = s_main_exe_fnp_suggest_notx86
            End If

            ' If nothing was found, s_main_exe_fnp is still empty, and the user gets the
            ' not-installed message instead of a failed Process.Start.
            If fs_FileExists(s_main_exe_fnp, False) Then
                System.Diagnostics.Process.Start(s_main_exe_fnp)
            Else
                MsgBox(gts(232), MsgBoxStyle.Critical, gts(233)) ' message could not start PDC. could not find until once PDC is installed
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub mi_ShutDownPDAS_Click(sender As System.Object, e As System.EventArgs) Handles mi_ShutDownPDAS.Click
        Try
            ' b_KillAll is set before the exit so that code reacting to the shutdown can see a
            ' full exit was requested.
            b_KillAll = True
            ' The tray icon is disposed before Application.Exit so that it does not stay in the
            ' notification area after exit.
            ni_Main.Dispose()
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

#End Region

#Region "others"

    Private Sub tmr_2ndInstanceActivator_Tick(sender As System.Object, e As System.EventArgs) Handles tmr_2ndInstanceActivator.Tick
        Try
            ' The do_maximize flag lives in the VB settings store under the pdas application, and
            ' code outside this file sets it.
            If GetSetting("pdas", "settings", "do_maximize", "") = "true" Then
                ' The flag is reset before the window is shown, so each request to maximize is
                ' acted on only once.
                SaveSetting("pdas", "settings", "do_maximize", "false")
                Me.WindowState = FormWindowState.Maximized
                Me.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "UpgradeNow"


    Private Sub cb_UpgradeSubscriptionPlan_Click(sender As System.Object, e As System.EventArgs) Handles cb_UpgradeSubscriptionPlan.Click
        _upgrade_subscription()
    End Sub

    Sub _upgrade_subscription() 'Launch subscription management page!
        ' The registration form is shown before this form hides, so one window stays visible the
        ' whole time.
        frm_Reg._ShowRegScreen(Me)
        Me.Hide()
        Dim s_url As String = String.Empty
        ' A product id of 5 builds gts(478) & "?current_subscription=5". An id of 0 picks gts(88)
        ' and still appends "?current_subscription=0".
        If cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
            s_url = gts(478)
        Else
            s_url = gts(88)
        End If
        s_url = s_url & "?current_subscription=" & cls_PDAS_Settings.cls_RegData.i_product_id
        Process.Start(s_url, "")
        ' This places the registration form flush with the right edge of the primary screen's
        ' working area.
        frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width
        frm_Reg.tb_Registration.SelectedIndex = 2
    End Sub

#End Region


    Private Sub tmr_SubscriptionChecker_Tick(sender As Object, e As EventArgs) Handles tmr_SubscriptionChecker.Tick
        ' The timer turns itself off on its first tick, so each time it is enabled it ticks at
        ' most once and does nothing else.
        tmr_SubscriptionChecker.Enabled = False
    End Sub

#Region "settings save"


#Region "doing it the old ways"

    Private Sub cb_SaveSettings_Click(sender As System.Object, e As System.EventArgs) Handles cb_SaveSettings.Click
        Call _pdas_settings_save()

        ' Settings are already saved before this prompt, so Cancel only skips the restart and does
        ' not undo the save.
        Dim mbr As MsgBoxResult = MsgBox(gts(466), MsgBoxStyle.OkCancel, gts(210))
        If mbr = MsgBoxResult.Ok Then
            If Not Debugger.IsAttached() Then
                ' The one-second killer timer on frm_Reg is started before _restart_windows is
                ' called.
                frm_Reg.tmr_Killer.Interval = 1000
                frm_Reg.tmr_Killer.Enabled = True
                _restart_windows()
            Else
                ' With a debugger attached, KillAll is called instead of the restart.
                b_KillAll = True
                KillAll()
            End If

        Else
            MsgBox(gts(489), MsgBoxStyle.OkOnly, gts(210))
            Me.Close()
        End If


    End Sub
    Private Sub cb_log_rotate_MBs_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cb_log_rotate_MBs.KeyPress
        ' All three size fields share this filter, so they accept the same characters.
        _force_integers_only(sender, e)
    End Sub

    Private Sub cb_doc_max_raw_size_MBs_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cb_doc_max_raw_size_MBs.KeyPress
        _force_integers_only(sender, e)
    End Sub

    Private Sub cb_doc_max_pt_size_MBs_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cb_doc_max_pt_size_MBs.KeyPress
        _force_integers_only(sender, e)
    End Sub


    Private Sub _force_integers_only(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only allow control characters, digits and periods
        Dim c As Char = e.KeyChar
        ' Despite the method's name, a period is allowed, so "1.5" can be typed. Control
        ' characters such as Backspace also pass so the field can still be edited.
        If Not Char.IsControl(c) AndAlso Not Char.IsDigit(c) AndAlso c <> "."c Then
            ' Setting Handled to True discards the keystroke before it reaches the text box.
            e.Handled = True
        End If
    End Sub


#End Region

#End Region


End Class
