Imports System.IO

Public Class frm_Splash
    Inherits System.Windows.Forms.Form

    Private l_load_ctr As Int32 = 0
    Public WithEvents tmr_Loader As New Timer()

    Private Sub frm_Splash_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated

        If gd.b_BoostIDELoad Then   'boost ide load by closing self if an instance is already debugged.
            ' This should only work if application runs in IDE
            If gd.b_IsInIDE Then
                frm_CC.Show()
                Me.Hide()
            End If
        Else

        End If
    End Sub

    Private Sub frm_Splash_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        FirstInit()
    End Sub

    Private Sub tmr_Loader_Tick(sender As Object, e As EventArgs) Handles tmr_Loader.Tick
        LoadStage()
    End Sub

    Private Sub FirstInit()
        Try
            ' Started from another folder (autostart, a shortcut with no start folder), the program
            ' works from its own folder, which holds its settings.
            If Not IO.File.Exists(IO.Path.Combine(CurDir(), "pdas_settings.xml")) Then ChDir(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location))

            ' Now based on Splash forms initializing first, we could add settings code in here.
            Dim set_manager As New ep_cls_pdas_Settings.cls_pdas_SettingsManager()
            set_manager._GlobalSettings_Read(gd.cls_PDAS_Settings)

            SetLocatizarion(0)
            InitLogging()

            ' Logging is initialised first so this line can be written.
            l(gts(9) & s_MainLogFnp)

            With tmr_Loader       ' start stage machine to start progressbar.
                .Interval = 700
                .Enabled = True
            End With

            Refresh()
            ' Runs stage 0 right away instead of waiting the first 700 ms tick.
            LoadStage()
            wr_main.ani_start()

        Catch ex As Exception
            lex(ex)
        End Try
        ' For localization purposes.
        LL()
    End Sub

    Private Sub LoadStage()
        Try

            Select Case l_load_ctr
                Case 0
                    ' Gather Data on current administrator
                    lbl_ProductID_data.Text = gts(468)
                    lbl_UserNameSurname.Text = gts(468)
                    Refresh()

                Case 1

                    ' The timer stops here, so stages 2 and later run only when LoadStage is
                    ' called again from elsewhere.
                    tmr_Loader.Enabled = False
                    bw_check_access_start()

                Case 2
                    If _detect_previous_instance() Then
                        ' The setting is saved before End because End stops this process at once.
                        SaveSetting("pdas", "settings", "do_maximize", "true") ' show second instance in maximized state
                        End
                    Else

                    End If

                Case 4

                    ' The main window is shown before the splash closes.
                    frm_CC.Visible = True
                    Me.Close()
                    wr_main.ani_stop()
                Case Else

            End Select


            ' The counter advances on every call, even for stages with no branch such as 3, so
            ' each call moves exactly one step.
            l_load_ctr += 1

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Function _detect_previous_instance() As Boolean
        Try
            Dim processThis As Process = Process.GetCurrentProcess()
            Dim modname As String = processThis.MainModule.ModuleName
            Dim nameWithOutExt = Path.GetFileNameWithoutExtension(modname)

            For Each p As Process In Process.GetProcessesByName(nameWithOutExt)
                ' Ignore processes started from another file, and those whose module cannot be read
                Try
                    If Not p.MainModule.FileName.ToLower = processThis.MainModule.FileName.ToLower Then Continue For
                Catch ex As Exception
                    Continue For
                End Try
                ' Ignore the current process
                If p.Id = processThis.Id Then Continue For
                ' If the process is already running then return true
                Return True
            Next
        Catch ee As Exception

        End Try
        ' Any other exception while reading the process list is treated as no previous instance.
        Return False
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
