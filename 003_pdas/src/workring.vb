''' <summary>
''' Робочия кръг
''' </summary>
''' <remarks></remarks>
Public Class WorkRing

    Private b_vIsWorking As Boolean
    Private l_vImgIdx As Integer

    Function IsWorking() As Boolean
        Return Me.b_vIsWorking
    End Function

    ''' <summary>
    ''' Shows frames 0 through 7 of il_Rings, wrapping after 7, so the list needs at least eight
    ''' images.
    ''' </summary>
    Private Sub tmr_Circler_Tick(sender As Object, e As EventArgs) Handles tmr_Circler.Tick
        Me.pb_Main.Image = Me.il_Rings.Images(Me.l_vImgIdx)

        If Me.l_vImgIdx = 7 Then
            Me.l_vImgIdx = 0
        Else
            Me.l_vImgIdx += 1
        End If

        Me.pb_Main.Refresh()
    End Sub

    ''' <summary>
    ''' The frame index is not reset, so a restarted animation resumes from the last frame.
    ''' </summary>
    Public Sub ani_start()
        Me.Visible = True
        tmr_Circler.Enabled = True
    End Sub

    Public Sub ani_stop()
        Me.Visible = False
        tmr_Circler.Enabled = False
    End Sub

End Class
