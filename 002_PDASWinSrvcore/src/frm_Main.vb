''' <summary>
''' Form that calls _g_init(False) on load and starts a 1.3-second timer that only disables itself.
''' One button opens the s_MainLogFnp log in Notepad. Another passes 1001 padded entries of about
''' 1000 characters each to l so that log rotation can be exercised.
''' </summary>
Public Class frm_Main

    Private WithEvents tmr_starter As New Timers.Timer


    Private Sub cb_OpenSystemCoreLog_Click(sender As Object, e As EventArgs) Handles cb_OpenSystemCoreLog.Click
        Shell("notepad.exe " & s_MainLogFnp, AppWinStyle.NormalFocus, False, -1)
    End Sub

    Private Sub frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tmr_starter.Interval = 1300
        tmr_starter.Start()
        _g_init(False)
    End Sub


    Private Sub tmr_starter_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmr_starter.Elapsed
        tmr_starter.Enabled = False
    End Sub


    Private Sub cb_Test_Click(sender As Object, e As EventArgs) Handles cb_Test.Click
        _test_log_rotation()

    End Sub


    Private Sub _test_log_rotation()
        Dim l_IDX As Integer = 0

        For l_IDX = 0 To 1000
            l(Now.ToString & " data ... " & New String(" "c, 1000))
        Next

        MsgBox("1000 log entires added!")
    End Sub
End Class
