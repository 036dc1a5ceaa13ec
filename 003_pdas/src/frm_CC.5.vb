' Drives the control-center form's buttons, menu items and timers. It starts, stops and restarts
' the web and database services through a service manager, shuts down the application, launches
' the desktop client, opens the subscription upgrade page, saves settings and filters size fields.
' Each service handler checks for admin rights, disables its own button during the call and
' re-enables it whether or not the call threw, showing any error in a message box. Stop and
' restart handlers clear the online flag and start the offline animation before the service call.
' Saving settings leads either to a timed shutdown with a registry command or, under a debugger,
' to an immediate kill.
Imports pdas.fs

Partial Public Class frm_CC
    Inherits System.Windows.Forms.Form

    Private Sub cb_srv_start_apache_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_start_apache.Click
        ' A failed admin check returns before the online flag or the button are touched.
        If Not _CheckIfIsAdmin() Then Return
        Try
            ' Unlike the stop and restart handlers, starting clears the online flag without the
            ' offline animation, and the flag stays false even if starting throws.
            b_is_online = False
            Me.cb_srv_start_apache.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_Apache

            cls_SM._start_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try

        ' Re-enabling sits after the Try block, so the button comes back after both success and a
        ' caught failure.
        Me.cb_srv_start_apache.Enabled = True
    End Sub

    Private Sub cb_srv_stop_apache_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_stop_apache.Click
        If Not _CheckIfIsAdmin() Then Return
        Try
            b_is_online = False
            ' The animation runs before the button is disabled and before the stop request, so the
            ' form shows offline even if stopping then fails.
            _animate_pdas_offline()
            Me.cb_srv_stop_apache.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_Apache

            cls_SM._stop_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_stop_apache.Enabled = True

    End Sub

    Private Sub cb_srv_restart_apache_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_restart_apache.Click
        If Not _CheckIfIsAdmin() Then Return
        Try
            b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_restart_apache.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_Apache
            Dim s_des As String = ""
            cls_SM._restart_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_restart_apache.Enabled = True
    End Sub

    Private Sub cb_srv_start_mysql_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_start_mysql.Click
        ' Starting the database changes neither the online flag nor the animation, unlike every
        ' other service handler here.
        If Not _CheckIfIsAdmin() Then Return
        Try
            Me.cb_srv_start_mysql.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim s_des As String = ""

            cls_SM._start_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_start_mysql.Enabled = True
    End Sub

    Private Sub cb_srv_stop_mysql_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_stop_mysql.Click
        If Not _CheckIfIsAdmin() Then Return
        Try
            b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_stop_mysql.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim s_des As String = ""

            cls_SM._stop_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_stop_mysql.Enabled = True

    End Sub

    Private Sub cb_srv_restart_mysql_Click(sender As System.Object, e As System.EventArgs) Handles cb_srv_restart_mysql.Click
        If Not _CheckIfIsAdmin() Then Return
        Try
            b_is_online = False
            _animate_pdas_offline()
            Me.cb_srv_restart_mysql.Enabled = False
            Dim cls_SM As New cls_ServiceManager
            Dim s_name As String = gd.cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL
            Dim s_des As String = ""

            cls_SM._restart_service(s_name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gts(106))
        End Try
        Me.cb_srv_restart_mysql.Enabled = True
    End Sub

    Private Sub mi_ShutDownPDAS_Click(sender As System.Object, e As System.EventArgs) Handles mi_ShutDownPDAS.Click
        Try
            ' The flag is set before Application.Exit, so any closing handler that runs during
            ' exit already sees it as true.
            b_KillAll = True
            ' Disposing the notify icon removes it from the tray before the application exits.
            Me.ni_Main.Dispose()
            Application.Exit()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub mi_StartPDC_Click(sender As System.Object, e As System.EventArgs) Handles mi_StartPDC.Click
        Try
            ' The executable is chosen from three candidates: a path stored in the registry first,
            ' then two fixed install paths.
            Dim s_main_exe_fnp_from_reg As String = ""
            Dim s_built_in_win7_installers_fnp As String = "c:\Program Files (x86)\Plagiarism Detector\Plagiarism Detector.exe"
            Dim s_built_in_win7_installers_fnp_x86 As String = "c:\Program Files\Plagiarism Detector\Plagiarism Detector.exe"

            Try
                Dim s_PDC_reg_base As String = "Software\SkyLine\Plagiarism Detector"
                ' Any failure here, for example a missing key leaving key as Nothing, is
                ' swallowed, so the registry path stays empty and the fixed paths are tried.
                Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(s_PDC_reg_base, True)
                s_main_exe_fnp_from_reg = CStr(key.GetValue("main_exe_fnp"))
                key.Close()
            Catch ex As Exception

            End Try


            Dim s_main_exe_fnp As String = ""

            ' If the registry path exists, it wins outright; otherwise both fixed paths are
            ' checked in order, and when both exist the second one overwrites the first.
            If fs_FileExists(s_main_exe_fnp_from_reg, False) Then
                s_main_exe_fnp = s_main_exe_fnp_from_reg
            Else
                If fs_FileExists(s_built_in_win7_installers_fnp, False) Then
                    s_main_exe_fnp = s_built_in_win7_installers_fnp
                End If

                If fs_FileExists(s_built_in_win7_installers_fnp_x86, False) Then
                    s_main_exe_fnp = s_built_in_win7_installers_fnp_x86
                End If
            End If

            ' If no candidate matched, an error message is shown instead of starting a process.
            If fs_FileExists(s_main_exe_fnp, False) Then
                System.Diagnostics.Process.Start(s_main_exe_fnp)
            Else
                MsgBox(gts(232), MsgBoxStyle.Critical, gts(233))
            End If

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub mi_ShowCC_Click(sender As System.Object, e As System.EventArgs) Handles mi_ShowCC.Click
        ShowForm()
    End Sub


    Private Sub tmr_2ndInstanceActivator_Tick(sender As System.Object, e As System.EventArgs) Handles tmr_2ndInstanceActivator.Tick
        Try
            ' The timer polls a registry flag; "true" requests that this instance be maximized and
            ' shown.
            Dim s_do_maximize As String = GetSetting("pdas", "settings", "do_maximize")

            If s_do_maximize = "true" Then
                ' The flag is reset before showing, so one request causes one maximize rather than
                ' one per tick.
                SaveSetting("pdas", "settings", "do_maximize", "false")
                Me.WindowState = FormWindowState.Maximized
                Me.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cb_UpgradeSubscriptionPlan_Click(sender As Object, e As EventArgs) Handles cb_UpgradeSubscriptionPlan.Click
        _upgrade_subscription()
    End Sub

    Public Sub _upgrade_subscription()
        ' The registration screen is shown with this form passed in, and the control center hides
        ' itself.
        My.Forms.frm_Reg._ShowRegScreen(Me)
        Me.Hide()

        Dim s_url As String = ""

        ' A nonzero product id selects one base URL text and zero selects another; either way the
        ' id is appended, e.g. id 5 adds "?current_subscription=5".
        If gd.cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
            s_url = gts(478)
        Else
            s_url = gts(88)
        End If

        s_url += "?current_subscription=" + gd.cls_PDAS_Settings.cls_RegData.i_product_id.ToString()

        ' The URL is handed to the shell, which opens it in the default handler.
        System.Diagnostics.Process.Start(s_url, "")

        ' Aligns the form to the right edge of the primary working area, e.g. an area ending at
        ' 1920 and a form width of 400 give Left 1520.
        frm_Reg.Left = Screen.PrimaryScreen.WorkingArea.Right - frm_Reg.Width
        ' Index 2 selects the third tab of the registration screen.
        frm_Reg.tb_Registration.SelectedIndex = 2
    End Sub

    Private Sub tmr_SubscriptionChecker_Tick(sender As Object, e As EventArgs) Handles tmr_SubscriptionChecker.Tick
        ' The timer disables itself on its first tick, so each enabling runs the handler once.
        tmr_SubscriptionChecker.Enabled = False
    End Sub

    Private Sub cb_SaveSettings_Click(sender As System.Object, e As System.EventArgs) Handles cb_SaveSettings.Click
        ' Settings are saved before the prompt, so they persist whichever button is chosen.
        _pdas_settings_save()
        Dim res As MsgBoxResult = MsgBox(gts(466), MsgBoxStyle.OkCancel, gts(210))

        If res = MsgBoxResult.Ok Then
            ' Without a debugger, the registration form's kill timer is armed for 1000 ms and a
            ' "reinit" command is written to the registry; under a debugger the process is killed
            ' at once instead.
            If Not System.Diagnostics.Debugger.IsAttached Then
                frm_Reg.tmr_Killer.Interval = 1000
                frm_Reg.tmr_Killer.Enabled = True

                Dim cls_sm As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
                cls_sm._reg_value_write("command", "reinit")
            Else
                b_KillAll = True
                KillAll()
            End If
        Else
            ' On Cancel the user gets a notice and only this form closes.
            MsgBox(gts(489), MsgBoxStyle.OkOnly, gts(210))
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' All three size fields share the same keystroke filter.
    ''' </summary>
    Private Sub cb_log_rotate_MBs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cb_log_rotate_MBs.KeyPress
        _force_integers_only(sender, e)
    End Sub

    Private Sub cb_doc_max_raw_size_MBs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cb_doc_max_raw_size_MBs.KeyPress
        _force_integers_only(sender, e)
    End Sub

    Private Sub cb_doc_max_pt_size_MBs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cb_doc_max_pt_size_MBs.KeyPress
        _force_integers_only(sender, e)
    End Sub

    Private Sub _force_integers_only(sender As Object, e As KeyPressEventArgs)
        ' Digits, control keys such as Backspace, and the period get through; every other
        ' character is dropped.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "."c Then
            ' Cancel the keystroke.
            e.Handled = True
        End If
    End Sub
End Class
