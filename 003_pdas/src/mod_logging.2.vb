''' <summary>
''' Collects timestamped messages in a shared queue and writes them to a log file under the database
''' root once a second, from a timer. When the file grows past the size limit, it is moved to a
''' single _01 backup. InitLogging must run first, because it sets the path and creates the timer.
''' </summary>
Module mod_logging
    Public queue_SystemLog As New Queue ' messages that have to go into the System log
    Public s_MainLogFnp As String = "" 'the main logging file which is output in the data catalog.
    Public i_log_rotate_MBs_max As Integer = 10
    Private WithEvents tmr_MainLTimer As Timer
    Private s_MainBufLog As String = ""

    Public Sub InitLogging()
        Try
            s_MainLogFnp = gd.cls_PDAS_Settings.s_pdas_db_root & "\PDAS_CC_log.txt"
            s_MainBufLog = "" 'no MainLog data in the buffer at start-up
            tmr_MainLTimer = New Timer
            With tmr_MainLTimer
                .Interval = 1000
                .Enabled = True
            End With
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    Public Sub l(ByVal s_msg As String) 'this logs to the pdas_main_log
        ' Each message ends with vbNewLine, so the batched messages are written one per line.
        s_msg = Now.ToString & " " & s_msg & vbNewLine
        queue_SystemLog.Enqueue(s_msg)
    End Sub
    Private Sub tmr_MainLTimer_Tick(sender As Object, e As EventArgs) Handles tmr_MainLTimer.Tick
        If queue_SystemLog.Count > 0 Then
            Dim sb_DBuf As New System.Text.StringBuilder
            SyncLock queue_SystemLog
                Do While queue_SystemLog.Count > 0
                    Dim s_Msg As String = CType(queue_SystemLog.Dequeue, String)
                    sb_DBuf.Append(s_Msg)
                Loop
                ' All queued messages are joined and written in one call while the lock is held.
                stf(s_MainLogFnp, sb_DBuf.ToString, False, False, True)

                ' The limit is in megabytes, so the default of 10 means 10485760 bytes.
                If FS_GetFileSize(s_MainLogFnp).l_FileSize > 1024 * 1024 * i_log_rotate_MBs_max Then
                    ' The name is changed by text replacement, so ...\PDAS_CC_log.txt becomes
                    ' ...\PDAS_CC_log_01.txt, and only one older generation is kept.
                    Dim s_log_1_fnp As String = s_MainLogFnp.Replace("PDAS_CC_log", "PDAS_CC_log_01")
                    If fs_FileExists(s_log_1_fnp, False) Then
                        ' File.Move throws if the target exists, so the old backup is deleted
                        ' first.
                        Kill(s_log_1_fnp)
                    End If
                    System.IO.File.Move(s_MainLogFnp, s_log_1_fnp)
                    Debug.Print("log rotated!")
                End If
            End SyncLock
        End If
    End Sub

End Module
