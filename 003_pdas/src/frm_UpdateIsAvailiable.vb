' Update notice dialog whose captions are filled by LL at Load. Quit calls KillAll at once. The
' update button opens the update page, then starts a two-second timer whose tick calls KillAll.
' b_UpdateSelected makes FormClosing skip its own KillAll once that path is chosen, so the timer
' performs the shutdown instead.
Option Strict On

Public Class frm_UpdateIsAvailiable

    Private WithEvents tmr_Unloader As Timer = New Timer
    Dim b_UpdateSelected As Boolean = False

    Sub LL()
        Me.Text = gts(494) & " " & gts(501) & s_HardcodedCoreVer
        tb_info.Text = gts(495)
        cb_GotoUpdatePage.Text = gts(496)
        cb_Quit.Text = gts(497)
        lbl_WhatsNew.Text = gts(498)
    End Sub

    Private Sub cb_Quit_Click(sender As Object, e As EventArgs) Handles cb_Quit.Click
        b_KillAll = True
        KillAll()
    End Sub

    Private Sub cb_GotoUpdatePage_Click(sender As Object, e As EventArgs) Handles cb_GotoUpdatePage.Click

        Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width 'KeepAlive for another 2 seconds
        b_KillAll = True
        b_UpdateSelected = True
        Dim s_Ref As String

        Try
            ' The address is the gts(493) text with the running version appended; for core version
            ' "X" it ends in "?update_from=X". If the page fails to open, lex receives the error
            ' and the timer still starts.
            s_Ref = gts(493) & "?update_from=" & s_HardcodedCoreVer
            System.Diagnostics.Process.Start(s_Ref)

        Catch ex As Exception
            lex(ex)
        End Try

        With tmr_Unloader
            .Interval = 2000
            .Start()
        End With

    End Sub

    Private Sub frm_UpdateIsAvailiable_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If b_UpdateSelected = False Then KillAll()
    End Sub

    Private Sub frm_UpdateIsAvailiable_Load(sender As Object, e As EventArgs) Handles Me.Load
        LL()
    End Sub

    Private Sub tmr_Unloader_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr_Unloader.Tick
        KillAll()
    End Sub

    Private Sub lbl_WhatsNew_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_WhatsNew.LinkClicked
        Try
            ' The window is moved against the right edge of the working area before the browser
            ' opens, as in the update handler.
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
            System.Diagnostics.Process.Start(gts(499), "")
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub
End Class
