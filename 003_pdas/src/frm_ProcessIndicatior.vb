''' <summary>
''' Busy indicator with a marquee progress bar. _Activate shows it with an operation title, and
''' _Deactivate starts a one-second timer whose tick hides the form.
''' </summary>
Public Class frm_ProcessIndicatior
    Public b_IsActive As Boolean = False
    Private WithEvents tmr_Deactivator As New Timer

    Private Sub frm_ProcessIndicatior_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If b_IsActive = True Then
        Else
        End If
    End Sub
    Private Sub frm_ProcessIndicatior_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        With pb_Main
            ll()

            tmr_Deactivator.Interval = 1000

            .Style = ProgressBarStyle.Marquee
        End With
    End Sub
    Public Sub _Activate(Optional ByVal s_operation_title As String = "")
        b_IsActive = True
        ' Stopping the timer keeps a hide queued by an earlier _Deactivate from hiding the newly
        ' activated indicator.
        tmr_Deactivator.Enabled = False
        lbl_operation_info.Text = s_operation_title
        Me.Show()
        ' Refresh paints the form at once, so the title appears even while the caller keeps the UI
        ' thread busy.
        Me.Refresh()
    End Sub
    Public Sub _Deactivate()
        b_IsActive = False

        tmr_Deactivator.Enabled = True
    End Sub
    Private Sub tmr_Deactivator_Tick(sender As Object, e As System.EventArgs) Handles tmr_Deactivator.Tick
        ' Disabling first makes each _Deactivate hide the form only once.
        tmr_Deactivator.Enabled = False
        Me.Hide()
    End Sub

    Private Sub ll()
        Me.Text = gts(122)
    End Sub
End Class
