''' <summary>
''' Times code with one Stopwatch. _sw_start resumes it without resetting, so Elapsed accumulates
''' across start/stop pairs, and _sw_stop prints the running total in milliseconds through
''' Debug.Print.
''' </summary>
Public Class cls_PerformanceCounter

    Dim sw As New Stopwatch
    Public Sub New()
    End Sub
    Public Sub _sw_start(Optional ByVal s_msg As String = "")
        With sw
            .Stop()
            .Start()
            If s_msg.Length > 0 Then Debug.Print(s_msg & " started")
        End With
    End Sub
    Public Sub _sw_stop(ByVal s_msg As String)
        With sw
            .Stop()

            Debug.Print(s_msg & " completed in: " & sw.Elapsed.TotalMilliseconds & " msec.")
        End With
    End Sub

End Class
