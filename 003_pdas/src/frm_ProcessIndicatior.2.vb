'ten formularz jest generyczny - to czysta stateless operation rozwijana komponentnie w razie potrzeby.
'generalnie wystarczy go pokazywać i ukrywać.
Public Class frm_ProcessIndicatior

#Region "INTERNALS"
    Public b_IsActive As Boolean = False

#Region "TIMERS"

    Private WithEvents tmr_Deactivator As New Timer

#End Region

#End Region

#Region "BASIC"

    Private Sub frm_ProcessIndicatior_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If b_IsActive = True Then
            Exit Sub
        End If

    End Sub

    Private Sub frm_ProcessIndicatior_Load(sender As Object, e As EventArgs) Handles Me.Load
        With pb_Main
            ll()

            'timers

            tmr_Deactivator.Interval = 1000

            .Style = ProgressBarStyle.Marquee

        End With
    End Sub

    Public Sub _Activate(Optional ByVal s_operation_title As String = "")
        b_IsActive = True
        tmr_Deactivator.Enabled = False
        lbl_operation_info.Text = s_operation_title
        Me.Show()
        ' Refresh paints the new title at once, even if the caller keeps the UI thread busy right
        ' after.
        Me.Refresh()
    End Sub

    Public Sub _Deactivate()
        b_IsActive = False
        ' Hiding waits for one tick of about a second; a later _Activate stops a pending tick.
        tmr_Deactivator.Enabled = True
    End Sub

    Private Sub tmr_Deactivator_Tick(sender As Object, e As EventArgs) Handles tmr_Deactivator.Tick
        ' Disabled first so each _Deactivate hides the window only once.
        tmr_Deactivator.Enabled = False

        Me.Hide()

    End Sub

    Private Sub ll()
        Me.Text = gts(122) '"[Operation In Progress...]"
    End Sub

#End Region

End Class
