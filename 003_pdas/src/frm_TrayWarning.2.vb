''' <summary>
''' The form fills its captions from numbered gts entries when it loads, then offers two ways out:
''' hiding both itself and frm_CC, or setting b_KillAll, calling KillAll and disposing itself.
''' </summary>
Public Class frm_TrayWarning
    Private Sub cb_Later_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        b_KillAll = True
        KillAll()
    End Sub

    Private Sub frm_TrayWarning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ll()
    End Sub

    Private Sub ll()
        Me.Text = gts(598)
        cb_Quit.Text = gts(599)
        gb_Advanced.Text = gts(600)
        cb_HideToTray.Text = gts(601)
        ' Each "<br>" in entry 602 becomes two line breaks, so the explanation shows a blank line
        ' between its paragraphs.
        lbl_Explanation.Text = Replace(gts(602), "<br>", vbCrLf & vbCrLf)
        lbl_xp.Text = gts(603)
        lbl_Vista.Text = gts(604)
    End Sub

    Private Sub cb_HideToTray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_HideToTray.Click
        ' Hiding keeps both forms alive, unlike cb_Quit, which disposes this one.
        Me.Hide()
        frm_CC.Hide()
    End Sub

    Private Sub cb_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Quit.Click

        b_KillAll = True
        KillAll()

        Me.Dispose()
    End Sub
End Class
