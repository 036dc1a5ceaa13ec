''' <summary>
''' Draws a battery-style level bar on pb_Battery. Fill stores a percentage in l_CurPer and forces a
''' repaint, and the Paint handler turns that stored value into a filled rectangle.
''' </summary>
Public Class BattaryBar
    Dim bm_CurrentBmp As Bitmap
    Dim l_CurPer As Long = 0
    Dim c_ActivColor As System.Drawing.Color

    Const i_RedZone As Integer = 80
    Const i_YellowZone As Integer = 50

    Public Sub Fill(ByVal i_Percent As Integer)
        Try
            If i_Percent > 100 Then i_Percent = 100

            l_CurPer = i_Percent
            pb_Battery.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pb_Battery_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb_Battery.Paint
        Try
            ' The bar is 75 pixels tall at 100 percent and its bottom edge sits at y = 83, so it
            ' grows upward. At 60 percent the height is 45 and the rectangle spans y = 38 to 83.
            ' Zero or negative values are lifted to a 1-pixel sliver.
            Dim l_heigth As Double = (l_CurPer * 75) / 100
            If l_heigth <= 0 Then l_heigth = 1

            If l_CurPer <= BattaryBar.i_YellowZone Then c_ActivColor = Color.Lime
            If l_CurPer >= BattaryBar.i_YellowZone And l_CurPer <= BattaryBar.i_RedZone Then c_ActivColor = Color.Yellow
            If l_CurPer >= BattaryBar.i_RedZone Then c_ActivColor = Color.Red

            Dim ColorBL As New System.Drawing.Drawing2D.ColorBlend(2)
            ColorBL.Colors = New Color() {Drawing.Color.Lime, Drawing.Color.Yellow, Drawing.Color.Red}
            ColorBL.Positions = New Single() {0.0F, 0.5F, 1.0F}

            Dim BrushPoint1 As New Point(0, 100)
            Dim BrushPoint2 As New Point(0, 0)
            ' The gradient runs from lime at y = 100 to red at y = 0, with yellow halfway. The
            ' colour at the bar's top therefore follows its pixel height, not a zone chosen per
            ' percent.
            Dim LGBrush As New Drawing2D.LinearGradientBrush(BrushPoint1, BrushPoint2, Drawing.Color.Lime, Drawing.Color.Yellow)
            LGBrush.InterpolationColors = ColorBL

            Dim Rect As New Rectangle(3, 83 - l_heigth, 30, l_heigth)
            e.Graphics.FillRectangle(LGBrush, Rect)
        Catch ex As Exception
            Debug.Print("error in: Private Sub pb_Battery_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb_Battery.Paint")
        End Try
    End Sub
End Class
