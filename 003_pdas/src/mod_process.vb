''' <summary>
''' Finds or ends running processes by name, comparing Process.ProcessName case-insensitively with
''' the given name, which therefore takes no ".exe" suffix.
''' </summary>
Module mod_process
    'Requirement is: region referencing System.Diagnostics
    Public Function IsProcessActive(ByVal s_PName As String) As Boolean
        Try
            Dim p As Process
            Dim Procesos As Process() = Process.GetProcesses

            For i = 0 To Procesos.Length - 1
                p = Procesos(i)
                If LCase(p.ProcessName) = LCase(s_PName) Then
                    IsProcessActive = True
                    Exit Function
                End If
            Next
            IsProcessActive = False
        Catch ex As Exception
            ' On an error the function returns its default value, False.
            lex(ex)
        End Try
    End Function

    Public Sub KillProcess(ByVal s_PName As String)
        Try
            Dim p As Process
            Dim Procesos As Process() = Process.GetProcesses

            ' Every match is killed, but one failing Kill jumps to the Catch and skips the
            ' remaining processes.
            For i = 0 To Procesos.Length - 1
                p = Procesos(i)
                If LCase(p.ProcessName) = LCase(s_PName) Then
                    p.Kill()
                End If
            Next

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

End Module
