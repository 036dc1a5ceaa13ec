''' <summary>
''' Draws a vertical level bar inside pb_Battery. Fill stores a percentage and forces a repaint, and
''' the Paint handler turns the stored value into a rectangle that grows upward from a fixed bottom
''' edge and is filled with a lime-yellow-red gradient.
''' </summary>
Public Class BattaryBar
    Private bm_CurrentBmp As Bitmap
    Private l_CurPer As Int64 = 0
    Private c_ActivColor As Color
    Private Const i_RedZone As Integer = 80
    Private Const i_YellowZone As Integer = 50
    Public Sub Fill(ByVal i_Percent As Integer)
        Try
            ' Only the top is clamped. A negative value is stored as is, and the paint handler
            ' turns it into a 1-pixel bar.
            If i_Percent > 100 Then i_Percent = 100
            l_CurPer = i_Percent
            pb_Battery.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub pb_Battery_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb_Battery.Paint
        Try
            Dim d_BarHeight As Double
            ' 100% maps to 75 pixels, so 40% gives 30, and the rectangle then spans y=53 to y=83.
            d_BarHeight = (l_CurPer * 75) / 100
            If d_BarHeight <= 0 Then
                d_BarHeight = 1
            End If
            If l_CurPer <= i_YellowZone Then
                c_ActivColor = Color.Lime
            End If
            ' At exactly 50 the color is yellow, and at 80 it is red, because the later branch
            ' overwrites the earlier one.
            If l_CurPer >= i_YellowZone And l_CurPer <= i_RedZone Then
                c_ActivColor = Color.Yellow
            End If
            If l_CurPer >= i_RedZone Then
                c_ActivColor = Color.Red
            End If
            Dim cBlend As New Drawing2D.ColorBlend(2)
            cBlend.Colors = New Color() {Color.Lime, Color.Yellow, Color.Red}
            cBlend.Positions = New Single() {0.0F, 0.5F, 1.0F}
            ' The gradient runs from y=100 (lime) to y=0 (red) in absolute coordinates, so a short
            ' bar only shows the lower colors.
            Dim p1 As New Point(0, 100)
            Dim p2 As New Point(0, 0)
            Dim pBr As New Drawing2D.LinearGradientBrush(p1, p2, Color.Lime, Color.Yellow)
            pBr.InterpolationColors = cBlend
            Dim ra As New Rectangle(3, CInt(83 - d_BarHeight), 30, CInt(d_BarHeight))
            e.Graphics.FillRectangle(pBr, ra)
        Catch ex As Exception
            Debug.Print("error in: Private Sub pb_Battery_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb_Battery.Paint")
        End Try
    End Sub
End Class
