' Dialog offering two ways out: hide this window and frm_CC to keep running in the tray, or set
' b_KillAll and call KillAll to quit. At Load, ll fills every caption from gts entries 598 to 604.
Option Strict On
Public Class frm_TrayWarning

    Private Sub cb_Later_Click(sender As Object, e As EventArgs)
        b_KillAll = True
        KillAll()
    End Sub

    Private Sub frm_TrayWarning_Load(sender As Object, e As EventArgs) Handles Me.Load
        ll()
    End Sub

    Private Sub ll()
        Me.Text = gts(598)
        cb_Quit.Text = gts(599)
        gb_Advanced.Text = gts(600)
        cb_HideToTray.Text = gts(601)
        ' Each "<br>" marker becomes a blank line, which splits the explanation into paragraphs.
        lbl_Explanation.Text = Replace(gts(602), "<br>", vbCrLf & vbCrLf)
        lbl_xp.Text = gts(603)
        lbl_Vista.Text = gts(604)
    End Sub

    Private Sub cb_HideToTray_Click(sender As Object, e As EventArgs) Handles cb_HideToTray.Click
        Me.Hide()
        frm_CC.Hide()
    End Sub

    Private Sub cb_Quit_Click(sender As Object, e As EventArgs) Handles cb_Quit.Click
        b_KillAll = True
        KillAll()
        Me.Dispose()
    End Sub
End Class
