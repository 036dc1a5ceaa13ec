' Estimates progress for a job whose unit counts the caller updates in a shared cls_ETA_data
' object. _eta_start stores that object by reference and starts a one-second System.Timers.Timer.
' Each tick derives the elapsed time, the speed, the remaining time and the percentage, and raises
' eta_Progress. Because the timer fires on a thread-pool thread, handlers run off the caller's
' thread. _eta_stop or an overrun ends ticking, and ShowCompleted reports 100% on demand.
Imports System.Math
Public Class cls_ETA_data
    Public l_iTotalUnits As Integer = 0
    Public l_iCurrentUnit As Integer = 0
End Class

Public Class cls_ETA

    Private WithEvents tmr_Main As New Timers.Timer
    Public cls_iETA_data As cls_ETA_data
    Public Event eta_Progress(ByVal s_TimePassed As String, ByVal dbl_Speed As Double, ByVal s_ETA As String, ByVal l_Percent As Integer)
    Public l_SecondsPassed As Integer = 0


    Public Sub _eta_start(ByRef cls_ETA_data As cls_ETA_data)
        l_SecondsPassed = 0
        cls_iETA_data = cls_ETA_data

        With tmr_Main
            .Interval = 1000
            .Start()
        End With
    End Sub

    Public Sub _eta_stop()
        tmr_Main.Stop()
    End Sub

    Public Sub ShowCompleted()
        RaiseEvent eta_Progress(SecondsToTimeFormat(l_SecondsPassed), 0, "[completed]", 100)
    End Sub


    ''' <summary>
    ''' Going through DateTime with "HH" wraps at 24 hours, so 90000 seconds formats as "01:00:00".
    ''' </summary>
    Private Function SecondsToTimeFormat(l_Seconds As Integer) As String
        '----------
        Dim ts = New TimeSpan(0, 0, l_Seconds)
        Dim dt_Time As New DateTime(ts.Ticks)
        '----------
        SecondsToTimeFormat = dt_Time.ToString("HH:mm:ss")
    End Function

    Private Sub tmr_Main_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmr_Main.Elapsed
        Try

            '--------------------
            Dim s_ETA As String = ""
            Dim l_Percent As Integer = 0
            '--------------------
            If cls_iETA_data Is Nothing Then Exit Sub
            ' Time is not counted while the total is zero, so a job that sets its total late
            ' starts its clock from then.
            If cls_iETA_data.l_iTotalUnits = 0 Then Exit Sub

            '--------------------
            l_SecondsPassed += 1

            '-----------------
            Dim s_TimePassed As String = SecondsToTimeFormat(l_SecondsPassed)
            ' Speed is units per second since start; for example, 20 of 100 units after 10 s gives
            ' 2, then 100/2 − 10 = 40 seconds left and 20%.
            Dim dblSpeed As Double = cls_iETA_data.l_iCurrentUnit / Me.l_SecondsPassed
            Dim l_SecondsLeft As Integer = 0

            ' With no units done yet the remaining time is reported as zero rather than dividing
            ' by zero.
            If dblSpeed <> 0 Then
                l_SecondsLeft = CInt(cls_iETA_data.l_iTotalUnits / dblSpeed - Me.l_SecondsPassed)
            Else
                l_SecondsLeft = 0
            End If

            '-------------------

            If l_SecondsLeft < 0 Then
                _eta_stop()
                s_ETA = "0"
                l_Percent = 100
                RaiseEvent eta_Progress(s_TimePassed, dblSpeed, s_ETA, l_Percent)
                Exit Sub
            End If

            s_ETA = SecondsToTimeFormat(l_SecondsLeft)
            l_Percent = CInt((cls_iETA_data.l_iCurrentUnit * 100) / cls_iETA_data.l_iTotalUnits)
            If l_Percent > 100 Then l_Percent = 100
            '-------------------

            RaiseEvent eta_Progress(s_TimePassed, dblSpeed, s_ETA, l_Percent)

        Catch ex As Exception
            Debug.Print("Error in: Private Sub tmr_Main_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Main.Tick)")
            Exit Sub
        End Try
    End Sub

End Class
