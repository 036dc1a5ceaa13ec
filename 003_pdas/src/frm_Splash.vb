''' <summary>
''' Shows a splash window while the program starts, then hands over to frm_CC. On load it moves to
''' the program folder if needed, reads the global settings, sets up localization and logging, and
''' then runs startup stages through LoadStage. Each call to LoadStage runs the stage for the
''' current counter value and then moves the counter on. Stage 0 runs directly from FirstInit and
''' later stages run on the 500 ms timer ticks. Stage 1 turns the timer off, so stages 2 and 4 run
''' only after something enables tmr_Loader again.
''' </summary>
Public Class frm_Splash
    Public WithEvents tmr_Loader As New Timer

    Private Sub frm_Splash_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        ' With b_BoostIDELoad set inside the IDE, the staged startup is skipped: the splash hides
        ' and frm_CC shows on activation.
        If b_BoostIDELoad Then
            If b_IsInIDE() Then
                frm_CC.Show()
                Hide()
            End If
        Else

        End If
    End Sub

    Private Sub frm_Splash_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FirstInit()
    End Sub

    Private Sub tmr_Loader_Tick(sender As System.Object, e As System.EventArgs) Handles tmr_Loader.Tick
        LoadStage()
    End Sub

    Private Sub FirstInit()
        Try
            ' Started from another folder (autostart, a shortcut with no start folder), the program
            ' works from its own folder, which holds its settings.
            If Not IO.File.Exists(IO.Path.Combine(CurDir(), "pdas_settings.xml")) Then ChDir(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location))
            Dim _cls_pdas_SettingsManager As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
            ' Settings are read before localization and logging are set up, and gts is first used
            ' only after SetLocatizarion.
            _cls_pdas_SettingsManager._GlobalSettings_Read(cls_PDAS_Settings)
            SetLocatizarion(0)
            InitLogging()
            l(gts(9) & s_MainLogFnp)

            With tmr_Loader
                .Interval = 500
                .Enabled = True
            End With
            Refresh()
            ' Running stage 0 here fills the labels at once instead of after the first 500 ms
            ' tick.
            LoadStage()
            wr_main.ani_start()
        Catch ex As Exception
            lex(ex)
        End Try
        ' LL sits outside the Try, so the captions are set even if any initialization step failed.
        LL()
    End Sub

    ''' <summary>
    ''' If a stage throws, the counter is not advanced, and the same stage runs again on the next
    ''' call.
    ''' </summary>
    Private l_load_ctr As Int32 = 0
    Private Sub LoadStage()
        Try
            Select Case l_load_ctr
                Case 0
                    lbl_ProductID_data.Text = gts(468)
                    lbl_UserNameSurname.Text = gts(468)
                    Refresh()
                Case 1
                    tmr_Loader.Enabled = False
                    bw_check_access_start()
                Case 2
                    If _detect_previous_instance() = True Then
                        SaveSetting(appName:="pdas", section:="settings", key:="do_maximize", setting:="true")
                        End
                    End If
                Case 4
                    frm_CC.Visible = True
                    Close()
                    wr_main.ani_stop()
            End Select
            l_load_ctr += 1
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Function _detect_previous_instance() As Boolean 'Uses ProcessName and ExeName
        Dim b_dupeflag As Boolean
        Try
            Dim proc As Process = Process.GetCurrentProcess
            Dim exename As String = proc.MainModule.ModuleName
            Dim procname As String = IO.Path.GetFileNameWithoutExtension(exename)
            For Each p As Process In Process.GetProcessesByName(procname)
                ' Full paths are compared ignoring case, so a same-named program from another
                ' folder is not treated as a duplicate.
                ' A process whose module cannot be read (another user, another bitness) is skipped.
                Try
                    If p.MainModule.FileName.ToLower = proc.MainModule.FileName.ToLower Then
                        If p.Id <> proc.Id Then
                            b_dupeflag = True
                            Exit For
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        ' Any failure while listing processes leaves the flag False, so startup continues.
        Return b_dupeflag
    End Function

    Private Sub LL()
        Try
            Text = gts(1)
            lbl_PoweredByMYSQL.Text = gts(2)
            lbl_RegisteredTo.Text = gts(3)
            lbl_ProductID.Text = gts(208)
            lbl_Site.Text = gts(5)

            lbl_ParticipatedIn.Text = gts(223)
            lbl_1.Text = gts(224)
            lbl_2.Text = gts(225)
            lbl_3.Text = gts(226)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Class
