''' <summary>
''' Quits the application by disposing frm_CC.ni_Main, pumping messages and calling End. It asks for
''' confirmation unless b_KillAll is set, and returns True only when the user cancels.
''' </summary>
Module mod_KillAll
    Public b_KillAll As Boolean

    Public Function KillAll() As Boolean
        Try
            If b_KillAll = True Then
                frm_CC.ni_Main.Dispose()
                Application.DoEvents()
                End
            End If

            If MsgBox("Do you really want to quit?", MsgBoxStyle.OkCancel, "Quit confirmation:") = MsgBoxResult.Ok Then
                frm_CC.ni_Main.Dispose()
                Application.DoEvents()
                End
            Else
                Return True
            End If
        Catch ex As Exception
            End
        End Try
    End Function
End Module
