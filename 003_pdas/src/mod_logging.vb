' Buffers timestamped log lines in a queue and writes them to PDAS_CC_log.txt once a second from a
' Windows Forms timer, so l only enqueues and all file work happens on the tick. InitLogging must
' run to set the path and start the timer. Lines logged before that wait in the queue.
Imports System.IO

Module mod_logging
    Private WithEvents tmr_MainLTimer As System.Windows.Forms.Timer
    Public queue_SystemLog As New Queue
    Public s_MainLogFnp As String = ""
    Private s_MainBufLog As String = ""
    Public i_log_rotate_MBs_max As Integer = 10

    Sub InitLogging()
        Try
            '--------------- logging --------------------
            s_MainLogFnp = gd.cls_PDAS_Settings.s_pdas_db_root & "\PDAS_CC_log.txt"
            s_MainBufLog = ""
            tmr_MainLTimer = New Timer
            With tmr_MainLTimer
                .Interval = 1000
                .Enabled = True
            End With
            '------------- end logging -----------------------
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    Sub l(ByVal s_msg As String)
        s_msg = Now.ToString + " " + s_msg + vbNewLine
        queue_SystemLog.Enqueue(s_msg)
    End Sub
    Private Sub tmr_MainLTimer_Tick(sender As Object, e As EventArgs) Handles tmr_MainLTimer.Tick
        If queue_SystemLog.Count > 0 Then
            Dim sb As New Text.StringBuilder
            SyncLock queue_SystemLog
                While queue_SystemLog.Count > 0
                    sb.Append(CStr(queue_SystemLog.Dequeue))
                End While
                stf(s_MainLogFnp, sb.ToString, False, False, True)

                ' The limit is 1024*1024*i_log_rotate_MBs_max bytes, which is 10,485,760 by
                ' default. Past it, the file is moved to PDAS_CC_log_01.txt, replacing any earlier
                ' rotated file, so at most one older log is kept.
                If FS_GetFileSize(s_MainLogFnp).l_FileSize > (1024 * 1024 * i_log_rotate_MBs_max) Then
                    Dim s_target_rotated_fnp As String = s_MainLogFnp.Replace("PDAS_CC_log", "PDAS_CC_log_01")
                    If fs_FileExists(s_target_rotated_fnp, False) Then Kill(s_target_rotated_fnp)
                    File.Move(s_MainLogFnp, s_target_rotated_fnp)
                    Debug.Print("log rotated!")
                End If
            End SyncLock


        End If
    End Sub
End Module
