''' <summary>
''' Ends the application. When b_KillAll is set it quits without asking; otherwise it asks for
''' confirmation and returns True only on Cancel. Before End it disposes ni_Main and pumps messages,
''' and any exception also ends the process.
''' </summary>
Module mod_KillAll
    Public b_KillAll As Boolean
    Public Function KillAll() As Boolean
        Try
            If b_KillAll = True Then
                frm_CC.ni_Main.Dispose()
                System.Windows.Forms.Application.DoEvents()
                End
            End If

            If MsgBox("Do you really want to quit?", MsgBoxStyle.OkCancel, "Quit confirmation:") = MsgBoxResult.Ok Then
                frm_CC.ni_Main.Dispose()
                System.Windows.Forms.Application.DoEvents()
                End
            Else
                Return True
            End If
        Catch ex As Exception
            End
        End Try
    End Function
End Module
