''' <summary>
''' Small dialog, shown owned by frm_CC, that sets its caption, question label and button text from
''' gts on load and closes when the button is clicked.
''' </summary>
Public Class frm_PEValidator
    Public Sub _show()
        Me.Show(frm_CC)
    End Sub
    Private Sub frm_PEValidator_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        LL()
    End Sub
    Public Sub LL()
        Try

            Me.Text = gts(338)
            lbl_TEQuestion.Text = gts(339)
            cb_Done.Text = gts(340)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub cb_Done_Click(sender As System.Object, e As System.EventArgs) Handles cb_Done.Click
        Me.Close()
    End Sub
End Class
