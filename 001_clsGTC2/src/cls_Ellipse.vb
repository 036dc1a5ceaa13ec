' Models a rotated ellipse by its two radii and an angle in degrees, and locates its foci to test
' points against it and to draw it. _draw stores the center in p_Location before computing the
' foci, and the foci are offset by that center. So _isPoint_InEllipse answers in screen
' coordinates only once p_Location holds the center. Each test or draw recomputes p_F1 and p_F2
' from the current radii and angle.
#Region "Imports"

Imports System.Drawing
#End Region

<Serializable()>
Public Class cls_Ellipse

    Public p_F1 As New Point
    Public p_F2 As New Point
    Public p_Location As Point


    Public i_OriginalR1 As Integer = 0
    Public i_OriginalR2 As Integer = 0

    Public i_XRadius As Integer = 0
    Public i_YRadius As Integer = 0
    Public i_Angle As Integer = 0      'degrees[-180-180]
    Public i_half_Eclipse_R1 As Integer = 0      'which is used for distance coiuntng
    Public i_half_Eclipse_R2 As Integer = 0

    ''' <summary>
    ''' Uses the focal-sum rule: a point is inside when its distances to both foci total less than
    ''' twice the larger radius. Take radii 5 and 3 at (0,0) with angle 0: the foci are (-4,0) and
    ''' (4,0). Then (3,0) gives 7+1=8&lt;10, inside, while (5,0) gives exactly 10 and counts as
    ''' outside.
    ''' </summary>
    Public Function _isPoint_InEllipse(ByVal p As Drawing.Point) As Boolean
        Dim dbl_D1 As Double
        Dim dbl_D2 As Double

        _countEllipseFocusesLocation()
        dbl_D1 = _euc_Distance_int(p, p_F1)
        dbl_D2 = _euc_Distance_int(p, p_F2)
        Dim i_half_MajorAxis As Integer = 0
        ' Equal radii fall to the else branch, where the focal distance is 0 and both foci sit at
        ' the center.
        If Me.i_XRadius > Me.i_YRadius Then
            i_half_MajorAxis = Me.i_XRadius
        Else
            i_half_MajorAxis = Me.i_YRadius
        End If


        If dbl_D1 + dbl_D2 < (2 * (i_half_MajorAxis)) Then Return True

        Return False
    End Function
    Private Sub _countEllipseFocusesLocation()
        Dim rt_F As Integer = 0
        Dim i_FociAngle As Integer = Me.i_Angle
        If Me.i_YRadius < Me.i_XRadius Then
            ' The Integer assignment rounds the focal distance: radii 6 and 4 give sqrt(20)≈4.47,
            ' which is stored as 4.
            rt_F = Math.Sqrt((Math.Pow(Me.i_XRadius, 2) - Math.Pow(Me.i_YRadius, 2)))
            ' A wider ellipse has its foci on the horizontal axis: the vertical pair turned by 90°.
            i_FociAngle += 90
        Else
            rt_F = Math.Sqrt((Math.Pow(Me.i_YRadius, 2) - Math.Pow(Me.i_XRadius, 2)))
        End If
        Me.p_F1.X = 0
        Me.p_F1.Y = rt_F

        Me.p_F1 = RotatePoint(i_FociAngle, Me.p_F1)
        Me.p_F2.X = 0
        Me.p_F2.Y = -rt_F

        Me.p_F2 = RotatePoint(i_FociAngle, Me.p_F2)

        ' Offsetting after rotating keeps the rotation about the ellipse center.
        _AdjustAbsoluteLocation(Me.p_F1)
        _AdjustAbsoluteLocation(Me.p_F2)

    End Sub
    Public Sub _draw(ByRef bm As Bitmap, ByVal p_DrawAtPoint As Point, ByVal c As Color, Optional ByVal obj_External_G As Graphics = Nothing)
        Dim gx As Graphics
        If obj_External_G IsNot Nothing Then
            gx = obj_External_G
        Else
            gx = Graphics.FromImage(bm)
        End If
        ' Must be set before the foci are computed below, since they are offset by it.
        p_Location = p_DrawAtPoint
        Dim b As Brush = New SolidBrush(c)
        Dim p As Pen = New Pen(Brushes.Red)

        Dim w, h As Integer : w = Me.i_XRadius * 2 : h = Me.i_YRadius * 2
        Dim r As Rectangle = New Rectangle(p_DrawAtPoint.X - Me.i_XRadius, p_DrawAtPoint.Y - Me.i_YRadius, w, h)

        gx.ResetTransform()

        gx.TranslateTransform(p_DrawAtPoint.X, p_DrawAtPoint.Y)
        gx.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        _countEllipseFocusesLocation()

        gx.RotateTransform(Me.i_Angle)

        ' The translation put the origin at the center, so the rectangle is re-centered there:
        ' radius 5 gives width 10 and X = -5.
        r.X = (0 - r.Width) / 2
        r.Y = (0 - r.Height) / 2
        gx.DrawRectangle(Pens.Red, r)
        gx.DrawEllipse(Pens.Red, r)

        ' The foci are already absolute, so the label is drawn without the translation and
        ' rotation.
        gx.ResetTransform()

        _DrawFocuses(gx)

    End Sub
    Private Sub _AdjustAbsoluteLocation(ByRef p As Point)
        p.X += Me.p_Location.X
        p.Y += Me.p_Location.Y
    End Sub
    ''' <summary>
    ''' Places the radii label 50 pixels left of and 30 above the 10×10 box centered on the first
    ''' focus.
    ''' </summary>
    Private Sub _DrawFocuses(ByVal g As Graphics)
        Dim p As Pen = New Pen(Brushes.Red)
        Dim sz As New Size(10, 10)
        Dim r1 As New Rectangle(Me.p_F1, sz)

        r1.X = r1.X - (r1.Width / 2)
        r1.Y = r1.Y - (r1.Height / 2)
        Dim r2 As New Rectangle(Me.p_F2, sz)

        r2.X = r2.X - (r2.Width / 2)
        r2.Y = r2.Y - (r2.Height / 2)
        Dim ft As Font = New Font("Tahoma", 10)
        Dim ptt As New Point(r1.X - 50, r1.Y - 30)

        g.DrawString("R1=" & Me.i_OriginalR1 & ", R2=" & Me.i_OriginalR2, ft, Brushes.Red, ptt)
    End Sub
    Private Function _euc_Distance_int(ByVal p1 As Point, ByVal p2 As Point) As Double
        Return Math.Sqrt((Math.Pow(p1.X - p2.X, 2)) + ((Math.Pow(p1.Y - p2.Y, 2))))
    End Function

    Public Function _getCoordinateByAngle(ByVal dbl_Angle As Double, ByVal dbl_Distance As Double) As Point
        dbl_Angle = dbl_Angle * Math.PI / 180
        Return New Point(dbl_Distance * Math.Cos(dbl_Angle), dbl_Distance * Math.Sin(dbl_Angle))
    End Function
    ''' <summary>
    ''' Applies the standard rotation about the origin, rounded to whole pixels: (0,4) turned by 90
    ''' gives (-4,0), which is clockwise on a y-down screen.
    ''' </summary>
    Function RotatePoint(ByVal dbl_Angle As Double, ByVal p As Point) As Point
        Dim r# = dbl_Angle * Math.PI / 180
        Dim x2# = Math.Cos(r)
        Dim y2# = Math.Sin(r)
        Return New Point(p.X * x2 - p.Y * y2, p.X * y2 + p.Y * x2)
    End Function


End Class
