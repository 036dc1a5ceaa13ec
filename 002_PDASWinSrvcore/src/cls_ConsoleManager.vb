Public Class cls_ConsoleManager

    ''' <summary>
    ''' Blocks until the tool closes standard output, then returns that text, or "error: " plus the
    ''' message.
    ''' </summary>
    Function ExecuteAndReadOutput(s_FN As String, s_Arguments As String) As String
        Try

            Dim s_Output As String = ""
            Using oMyProcess As New Process
            With oMyProcess
                ' Must be False, or the output streams cannot be redirected.
                .StartInfo.UseShellExecute = False
                .StartInfo.RedirectStandardOutput = True
                .StartInfo.RedirectStandardError = True
                .StartInfo.FileName = s_FN
                .StartInfo.Arguments = s_Arguments
                .StartInfo.CreateNoWindow = True 'does not create the console window
                .Start()
                ' Standard error is drained on its own, so a tool that fills it cannot block.
                .BeginErrorReadLine()

                s_Output = .StandardOutput.ReadToEnd()
            End With
            End Using

            Return s_Output
        Catch ex As Exception
            lex(ex, "")
            Return "error: " & ex.Message
        End Try
    End Function
End Class
