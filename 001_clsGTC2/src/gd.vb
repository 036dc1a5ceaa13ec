Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
''' <summary>
''' Sets a shared abort flag on a timer tick once a shared stopwatch has run past 60 seconds;
''' nothing here starts the stopwatch or the timer, or clears the flag.
''' </summary>
Friend Module gd


    Dim i_timeout As Integer = 60
    Public b_GlobalAbort As Boolean = False
    Public sw As New Stopwatch

    Public WithEvents tmr_timeouter As New System.Timers.Timer
    Private Sub tmr_timeouter_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles tmr_timeouter.Elapsed
        If sw.Elapsed.TotalSeconds > i_timeout Then
            sw.Stop()
            sw.Reset()
            b_GlobalAbort = True
            tmr_timeouter.Stop()
        End If
    End Sub

End Module
