''' <summary>
''' Prints labelled timings with one shared Stopwatch. Because _sw_start stops and then restarts
''' without a reset, each reported time includes all earlier start-stop pairs.
''' </summary>
Module mod_performance
    Private sw As New Stopwatch

    Private Sub _sw_start(ByVal s_msg As String)
        With sw
            .Stop()
            .Start()
            Debug.Print(s_msg)
        End With
    End Sub

    Private Sub _sw_stop(ByVal s_msg As String)
        With sw
            .Stop()
            Debug.Print(s_msg & " " & CStr(sw.Elapsed.TotalMilliseconds) & " msec.")
        End With
    End Sub

End Module
