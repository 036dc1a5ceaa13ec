''' <summary>
''' Offers an update, with all its texts taken from gts entries when it loads. Choosing the update
''' opens a page built from entry 493 plus the current version, then starts a two-second timer whose
''' tick calls KillAll. b_UpdateSelected is shared between the button handler and FormClosing, so
''' closing the form calls KillAll directly only when the update was not chosen.
''' </summary>
Public Class frm_UpdateIsAvailiable

    Public Sub LL()
        ' The title joins entries 494 and 501 with s_HardcodedCoreVer, with one space between the
        ' two entries.
        Me.Text = gts(494) & " " & gts(501) & s_HardcodedCoreVer

        Me.tb_info.Text = gts(495)
        Me.cb_GotoUpdatePage.Text = gts(496)
        Me.cb_Quit.Text = gts(497)
        Me.lbl_WhatsNew.Text = gts(498)
    End Sub

    Private Sub cb_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Quit.Click
        b_KillAll = True
        KillAll()
    End Sub
    Private b_UpdateSelected As Boolean = False
    Private Sub cb_GotoUpdatePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_GotoUpdatePage.Click
        ' The form's right edge is aligned with the right edge of the primary screen's working
        ' area; for example, Right 1920 and Width 400 give Left 1520.
        Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width

        b_KillAll = True

        b_UpdateSelected = True

        Try
            ' The version goes into the query string as update_from, so the page receives the
            ' version being updated from.
            Dim s_url = gts(493) & "?update_from=" & s_HardcodedCoreVer
            Process.Start(s_url)
        Catch ex As Exception
            lex(ex)
        End Try

        ' KillAll runs only from the tick handler, 2000 ms after this point, and is not called
        ' here.
        With tmr_Unloader
            .Interval = 2000
            .Start()
        End With

    End Sub

    Private Sub frm_UpdateIsAvailiable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Once the update button has set the flag, FormClosing leaves KillAll to the timer.
        If b_UpdateSelected = False Then
            KillAll()
        End If
    End Sub

    Private Sub frm_UpdateIsAvailiable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LL()
    End Sub

    Private WithEvents tmr_Unloader As New Timer

    Private Sub tmr_Unloader_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Unloader.Tick
        KillAll()
    End Sub

    Private Sub lbl_WhatsNew_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_WhatsNew.LinkClicked
        Try
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
            ' The empty second argument starts the target from entry 499 with no arguments.
            Process.Start(gts(499), "")
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Class
