' Cuts a cluster's bounding rectangle into bands parallel to its top-left to bottom-right diagonal
' and counts how many of the cluster's sim points fall in each band. init builds the bands as
' polygons and merges the two touching the diagonal into polygon 0. _build_histogram calls init,
' gives each point to the first band whose angle-sum test (_IsPointInPolygon via GetAngle,
' DotProduct, CrossProductLength and ATan2) contains it, and turns the counts into percentages. It
' also reduces the gaps between consecutive accepted points to one value stored on the cluster.
' lst_BandsPolygons is rebuilt on every build and read by _DiagonalFPsPercent afterwards.
#Region "Imports"

Imports System.Drawing
Imports System.Drawing.Imaging.ImageFormat
#End Region

Public Class cls_Histogram
    Private bm As Bitmap

    Private base_rect As New Rectangle
    Private g As Graphics


    ''' <summary>
    ''' After init, index 0 is the band around the diagonal, and i_BandsCount - 2 bands remain.
    ''' </summary>
    Public lst_BandsPolygons As New List(Of cls_Polygon)

    Public Class cls_Polygon
        Public lst_Points As New List(Of Point)
        Public i_HitsCtr As Integer = 0
        Public i_BandSimPointsPercent As Integer = 0

    End Class


    ''' <summary>
    ''' Reads the diagonal band from the last build; before any build the list is empty and indexing
    ''' it throws.
    ''' </summary>
    Public Function _DiagonalFPsPercent() As Integer
        Return lst_BandsPolygons(0).i_BandSimPointsPercent
    End Function

    ''' <summary>
    ''' Rebuilds the bands for the cluster's rectangle, sorts each sim point into them, then
    ''' measures the spacing of the accepted points.
    ''' </summary>
    Public Sub _build_histogram(ByVal c As cls_Cluster2, ByVal i_BandsCount As Integer)
        Dim lstValidPoints As New List(Of cls_SimPoint)
        init(c._rect.Width, c._rect.Height, i_BandsCount)
        Dim tmpPoint As New Point

        For Each sp As cls_SimPoint In c.lst_SimPoints

            ' Points are shifted into the rectangle's local frame, which is the frame init builds
            ' the bands in.
            tmpPoint.X = sp.p.X - c._rect.X
            tmpPoint.Y = sp.p.Y - c._rect.Y
            For Each poly As cls_Polygon In lst_BandsPolygons
                If _IsPointInPolygon(poly, tmpPoint) Then
                    lstValidPoints.Add(sp)
                    poly.i_HitsCtr += 1
                    ' A point counts only for the first band containing it. Points in no band are
                    ' left out of both the counts and the gap pass.
                    Exit For
                End If
            Next
        Next
        Dim lst As New List(Of cls_Polygon)
        Dim total As Integer = 0
        For Each poly As cls_Polygon In lst_BandsPolygons
            total += poly.i_HitsCtr
        Next
        For Each poly As cls_Polygon In lst_BandsPolygons
            ' Storing into an Integer rounds again: 3 hits of 8 give 37.5, stored as 38. With no
            ' hits, every share stays 0 from init.
            If total <> 0 Then poly.i_BandSimPointsPercent = Math.Round(((poly.i_HitsCtr * 100) / total), 2)
        Next
        Dim myComparer As New ic_point_by_X
        lst_BandsPolygons(0).lst_Points.Sort(myComparer)

        ' With no accepted points, c.i_MAD keeps its previous value.
        If lstValidPoints.Count = 0 Then Exit Sub
        ' Holds the Count-1 gaps between consecutive accepted points in lst_SimPoints order, and
        ' is empty for a single point. For example, (0,0),(3,4),(3,10) give {5, 6}.
        Dim ctr As Integer = lstValidPoints.Count - 2
        Dim arr(ctr) As Integer
        For i As Integer = 0 To ctr
            Dim p1 As Point = lstValidPoints(i).p
            Dim p2 As Point = lstValidPoints(i + 1).p
            arr(i) = _euc_Distance_int(p1.X, p1.Y,
                                       p2.X, p2.Y)
        Next
        Dim tm As New cls_Statistics
        ' The gap array and 20 go to cls_Statistics, and its result becomes the cluster's i_MAD.
        c.i_MAD = tm._calculate_TruncatedMean_opti(arr, 20)


    End Sub
    ''' <summary>
    ''' Euclidean distance rounded to a whole number, e.g. (0,0) to (3,4) gives 5.
    ''' </summary>
    Private Function _euc_Distance_int(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Integer
        Return CInt(Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2))
    End Function
    ''' <summary>
    ''' Builds n four-vertex bands between lines parallel to the diagonal, spaced a=ceil(2w/n)
    ''' across and b=ceil(2h/n) down. The first n/2 lines run from (0,k·b) to (w-k·a,h), and the
    ''' rest from (k·a,0) to (w,h-k·b).
    ''' </summary>
    Public Sub init(ByVal w As Integer, ByVal h As Integer, ByVal i_BandsCount_1b As Integer)
        lst_BandsPolygons.Clear()

        ' Debug.Assert fires only in debug builds, so an odd count still runs in release builds.
        Debug.Assert(i_BandsCount_1b Mod 2 <> 1, "i_BandsCount_1b MUST be even!")
        Debug.Assert(i_BandsCount_1b > 10, "i_BandsCount_1b IS STRONGLY advised to be larger than 12!")
        With base_rect
            .Width = w
            .Height = h
        End With
        Dim i_Offset As Integer = 0
        For i As Integer = 0 To i_BandsCount_1b - 1
            Dim poly As New cls_Polygon
            For k As Integer = 0 To 3
                poly.lst_Points.Add(New Point)
            Next
            lst_BandsPolygons.Add(poly)
        Next
        ' For w=h=8 and 4 bands, a=b=4, and the lines are (0,0)-(8,8), (0,4)-(4,8), (4,0)-(8,4)
        ' and the corner (8,0)-(8,0).
        Dim a As Integer = Math.Ceiling(w / i_BandsCount_1b * 2)
        Dim b As Integer = Math.Ceiling(h / i_BandsCount_1b * 2)
        Dim cx As Integer = 0
        Dim cy As Integer = 0
        Dim b_LeftEdgeCut As Boolean = True
        Dim ctr1 As Integer = 0
        For Each poly As cls_Polygon In lst_BandsPolygons

            If ctr1 >= (i_BandsCount_1b / 2) Then b_LeftEdgeCut = False

            For i As Integer = 0 To poly.lst_Points.Count - 1
                Dim pt As New Point
                Select Case i
                    Case 0
                        pt.X = cx
                        pt.Y = cy
                    Case 1

                    ' Slots 1 and 3 stay (0,0) here and are filled from a neighbouring band's line
                    ' below.
                    Case 2
                        If Not b_LeftEdgeCut Then
                            pt.X = w
                            pt.Y = h - b * (ctr1 - (i_BandsCount_1b / 2) + 1)
                        Else
                            pt.X = w - a * ctr1
                            pt.Y = h
                        End If
                    Case 3

                End Select
                poly.lst_Points(i) = pt
            Next
            If ctr1 + 1 >= (i_BandsCount_1b / 2) Then
                cx += a
                cy = 0
            Else
                cy += b
                cx = 0
            End If
            ctr1 += 1
        Next


        ' Bands below the middle take the next line. The first band past the middle takes band 0's
        ' line, the diagonal, and later ones take the previous line. The band at index n/2-1 pairs
        ' a lower line with an upper one and is removed below.
        Dim firstDiagonalHit As Boolean = False
        Dim ctr As Integer = 0
        Dim tmpSwap1 As New Point
        For i = 0 To lst_BandsPolygons.Count - 2
            If i > CInt(lst_BandsPolygons.Count / 2) - 1 Then
                If Not firstDiagonalHit Then
                    firstDiagonalHit = True
                    lst_BandsPolygons(i).lst_Points(1) = lst_BandsPolygons(0).lst_Points(0)
                    lst_BandsPolygons(i).lst_Points(3) = lst_BandsPolygons(0).lst_Points(2)
                Else
                    lst_BandsPolygons(i).lst_Points(1) = lst_BandsPolygons(i - 1).lst_Points(0)
                    lst_BandsPolygons(i).lst_Points(3) = lst_BandsPolygons(i - 1).lst_Points(2)
                End If
            Else
                lst_BandsPolygons(i).lst_Points(1) = lst_BandsPolygons(i + 1).lst_Points(0)
                lst_BandsPolygons(i).lst_Points(3) = lst_BandsPolygons(i + 1).lst_Points(2)
            End If
        Next
        ' Swapping the first two vertices turns each line pair into a non-crossing outline: for 4
        ' bands, band 0 becomes (0,4),(0,0),(8,8),(4,8).
        For Each poly As cls_Polygon In lst_BandsPolygons
            tmpSwap1 = poly.lst_Points(0)
            poly.lst_Points(0) = poly.lst_Points(1)
            poly.lst_Points(1) = tmpSwap1
        Next
        lst_BandsPolygons.RemoveAt((lst_BandsPolygons.Count / 2) - 1)

        ' pos now points at the band just above the diagonal. Its vertices are spliced between
        ' band 0's, giving for 4 bands (0,4),(0,0),(0,0),(4,0),(8,4),(8,8),(8,8),(4,8), and then
        ' it is removed.
        Dim pos As Integer = Math.Floor(lst_BandsPolygons.Count / 2)
        Dim pt0 As Point = lst_BandsPolygons(0).lst_Points(0)
        Dim pt1 As Point = lst_BandsPolygons(0).lst_Points(1)
        Dim pt2 As Point = lst_BandsPolygons(0).lst_Points(2)
        Dim pt3 As Point = lst_BandsPolygons(0).lst_Points(3)

        lst_BandsPolygons(0).lst_Points.Clear()
        lst_BandsPolygons(0).lst_Points.Add(pt0)
        lst_BandsPolygons(0).lst_Points.Add(pt1)
        lst_BandsPolygons(0).lst_Points.Add(lst_BandsPolygons(pos).lst_Points(0))
        lst_BandsPolygons(0).lst_Points.Add(lst_BandsPolygons(pos).lst_Points(1))
        lst_BandsPolygons(0).lst_Points.Add(lst_BandsPolygons(pos).lst_Points(2))
        lst_BandsPolygons(0).lst_Points.Add(lst_BandsPolygons(pos).lst_Points(3))
        lst_BandsPolygons(0).lst_Points.Add(pt2)
        lst_BandsPolygons(0).lst_Points.Add(pt3)
        lst_BandsPolygons.RemoveAt(pos)

    End Sub

    ''' <summary>
    ''' Winding test: sums the signed angle that each edge subtends at the target point. A total
    ''' near ±2π means inside and near 0 means outside, with π as the cut-off. Consecutive repeated
    ''' vertices, as in the merged band 0, add an angle of 0.
    ''' </summary>
    Private Function _IsPointInPolygon(ByVal ply_Polygon As cls_Polygon,
       ByVal p_TargetPoint As Point) As Boolean

        Dim totalAngle As Single
        With ply_Polygon
            ' first, init the angle collector with the
            ' final-to-start segment
            Dim ctr As Integer = .lst_Points.Count - 1
            totalAngle = GetAngle(.lst_Points(ctr).X,
                                  .lst_Points(ctr).Y,
                                  p_TargetPoint.X,
                                  p_TargetPoint.Y,
                                  .lst_Points(0).X,
                                  .lst_Points(0).Y)
            ' for every adjacent pair, add the angle
            ' formed by the vertex and the test point
            For i As Integer = 0 To .lst_Points.Count - 2

                totalAngle += GetAngle(.lst_Points(i).X,
                                       .lst_Points(i).Y,
                                       p_TargetPoint.X,
                                       p_TargetPoint.Y,
                                       .lst_Points(i + 1).X,
                                       .lst_Points(i + 1).Y)
            Next i
        End With

        ' if the total angles equal ~2pi,
        ' the point is inside, else it is outside
        Return (Math.Abs(totalAngle) > Math.PI)

    End Function


    ''' <summary>
    ''' Returns the signed angle at B from BA to BC. For example, A=(1,0), B=(0,0), C=(0,1) give dot
    ''' 0, cross 1 and π/2.
    ''' </summary>
    Private Function GetAngle(
         ByVal Ax As Single, ByVal Ay As Single,
         ByVal Bx As Single, ByVal By As Single,
         ByVal Cx As Single, ByVal Cy As Single) As Single

        Dim dotProd As Single = DotProduct(Ax, Ay,
                                           Bx, By,
                                           Cx, Cy)
        Dim crossLength As Single =
            CrossProductLength(Ax, Ay,
                               Bx, By,
                               Cx, Cy)
        Dim angle As Single = ATan2(crossLength,
                                    dotProd)
        Return angle

    End Function

    ''' <summary>
    ''' Returns an angle in (-π, π] chosen by the signs of adj and opp: opp 1 with adj -1 gives
    ''' 3π/4. When both are near zero it returns π/2.
    ''' </summary>
    Private Function ATan2(ByVal opp As Single,
                           ByVal adj As Single) As Single
        Dim ratio As Single
        Dim angle As Single

        ' if adjacent is zero, we have a div-by-zero
        ' condition, but it will map to 90 degrees if we
        ' make the ratio equal to the opposite value.
        ' Alternatively, we could test for an adjacent
        ' value of zero, make the ratio equal to PI/2,
        ' and skip the below If block.
        ' Using Single.Epsilon fails on some examples,
        ' so use an arbitrarily larger value.
        If Math.Abs(adj) < 0.0001 Then
            ' angle is 90 or -90; just devine the sign
            ' from opp, and shortcut the if block
            ratio = opp
            angle = Math.PI / 2

        Else
            ' calculate the angle normally
            ratio = opp / adj

            angle = Math.Abs(System.Math.Atan(ratio))
        End If

        ' constrain to pi/2 radians so that sin and cos
        ' are calculated within 90 degrees and directly
        ' correspond to the src and dest x-axes and y-axes
        ' convert to PI - angle if adjacent is negative
        If adj < 0.0F Then
            angle = System.Math.PI - angle
        End If
        ' use the original sign of the opposite value
        ' to keep all the angles in the correct quadrant
        If opp < 0.0F Then
            angle = -angle
        End If

        Return angle
    End Function


    Private Function DotProduct(
    ByVal Ax As Single, ByVal Ay As Single,
    ByVal Bx As Single, ByVal By As Single,
    ByVal Cx As Single, ByVal Cy As Single) As Single

        ' get the vectors' coordinates
        Dim BAx As Single = Ax - Bx
        Dim BAy As Single = Ay - By
        Dim BCx As Single = Cx - Bx
        Dim BCy As Single = Cy - By

        ' calculate the dot product
        Return (BAx * BCx + BAy * BCy)

    End Function

    Private Function CrossProductLength(
    ByVal Ax As Single, ByVal Ay As Single,
    ByVal Bx As Single, ByVal By As Single,
    ByVal Cx As Single, ByVal Cy As Single) As Single

        ' get the vectors' coordinates
        Dim BAx As Single = Ax - Bx
        Dim BAy As Single = Ay - By
        Dim BCx As Single = Cx - Bx
        Dim BCy As Single = Cy - By

        ' calculate the Z coord of the cross product
        Return (BAx * BCy - BAy * BCx)

    End Function


    Private Function _IsPointInPolygon2(ByVal pt As System.Drawing.Point,
                                       ByVal _pts() As System.Drawing.Point) As Boolean
        Dim num_points As Integer = _pts.GetUpperBound(0) - 1
        Dim y_save As Boolean = False

        Dim i As Integer
        Dim j As Integer = 0
        i = 0
        j = num_points - 1
        While i < num_points
            ' If the Y coordinate is between the end points
            ' of this edge and the point lies left of it,
            ' toggle the result.
            If (((_pts(i).Y <= pt.Y) AndAlso (pt.Y < _pts(j).Y)) OrElse
                ((_pts(j).Y <= pt.Y) AndAlso (pt.Y < _pts(i).Y))) AndAlso
               pt.X < (_pts(j).X - _pts(i).X) * (pt.Y - _pts(i).Y) / (_pts(j).Y - _pts(i).Y) + _pts(i).X Then
                ' An edge toggles the result when pt.Y lies in its y-span, with the smaller end
                ' included and the larger excluded, and pt lies left of where the edge crosses
                ' that height.
                y_save = Not y_save
            End If
            j = Math.Max(System.Threading.Interlocked.Increment(i), i - 1)
        End While

        Return (y_save)
    End Function
End Class
