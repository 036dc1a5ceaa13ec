Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging

Imports System.Linq

''' <summary>
''' Buckets points into a grid of square cells so nearby points can be found without scanning every
''' point. _build_index stores the cell size and adds each point to a list under a key made from its
''' cell coordinates. _get_all_neighbours then gathers the points of a point's own cell and the
''' eight cells around it. Every cell lookup divides by the stored size, so _build_index must run
''' first. Calling it again adds to the existing buckets rather than replacing them.
''' </summary>
<Serializable>
Public Class cls_SpatialIndex 'this spatial indexing scheme was based upon the wikipedia article about spatial indexing

    Public i_CellSize As Integer = 0
    ''' <summary>
    ''' Defaults to True, so each build prints its timing unless this is turned off.
    ''' </summary>
    Public b_PrintDebug As Boolean = True
    ''' <summary>
    ''' Keys are hashes of "cellX:cellY" strings, not cell coordinates.
    ''' </summary>
    Private dic_SpatialIndex As Dictionary(Of Integer, List(Of cls_SimPoint)) = New Dictionary(Of Integer, List(Of cls_SimPoint))
    Private rect_Matrix As Rectangle

    Public Sub _build_index(ByVal lst_Points As List(Of cls_SimPoint), ByVal i_CellSize As Integer, ByVal rect_m As Rectangle)


        Me.i_CellSize = i_CellSize
        rect_Matrix = rect_m

        Dim sw As Stopwatch = New Stopwatch
        If b_PrintDebug Then
            Debug.Print("building spatial index...")
            sw.Start()
        End If
        Dim hashCode As Integer = 0
        With dic_SpatialIndex
            For Each p As cls_SimPoint In lst_Points
                ' Pixel position to cell coordinates.
                Dim ptemp As System.Drawing.Point = _GetSpatialHashPoint(p.p)
                ' Only the string's hash is stored, so cell (3,-1) is keyed by the hash of "3:-1",
                ' and two cells whose strings hash alike would share one bucket.
                hashCode = (CStr(ptemp.X) + ":" + CStr(ptemp.Y)).GetHashCode
                If .ContainsKey(hashCode) = False Then
                    Dim lp As New List(Of cls_SimPoint)
                    lp.Add(p)
                    .Add(hashCode, lp)
                Else
                    dic_SpatialIndex(hashCode).Add(p)
                End If
            Next
        End With
        If b_PrintDebug = True Then
            sw.Stop()
            Debug.Print("spatial index built in: " + sw.Elapsed.TotalMilliseconds.ToString)
            Debug.Print("spatial index cell size = " + Me.i_CellSize.ToString)
            Debug.Print("spatial index size = " & dic_SpatialIndex.Count)
        End If
    End Sub

    Public Function _GetSpatialHashPoint(ByVal p As Point) As Point
        ' Floating-point division is floored, so negatives go to the lower cell: with size 10,
        ' x=25 gives 2 and x=-5 gives -1, not 0. A size of 0 yields infinity or NaN, and the
        ' conversion to Integer then throws.
        _GetSpatialHashPoint = New Point(Math.Floor(p.X / i_CellSize), Math.Floor(p.Y / i_CellSize))

    End Function

    Public Function _get_indexed_points(ByVal p As Point) As List(Of cls_SimPoint)
        ' Expects cell coordinates, not pixels, and returns the stored list itself, so adding to
        ' the result changes the index; a missing cell gives a new empty list.
        Dim hashCode As Integer = (CStr(p.X) + ":" + CStr(p.Y)).GetHashCode
        If dic_SpatialIndex.ContainsKey(hashCode) Then
            Return dic_SpatialIndex(hashCode)
        Else
            Return New List(Of cls_SimPoint)
        End If
    End Function


    ''' <summary>
    ''' For a point in cell (2,2) this reads cells (1,1) through (3,3); the result includes sp
    ''' itself if it was indexed.
    ''' </summary>
    Public Function _get_all_neighbours(sp As cls_SimPoint) As List(Of cls_SimPoint)
        Dim l As New List(Of cls_SimPoint)
        Dim sph = _GetSpatialHashPoint(sp.p)
        ' The point's own cell and the 8 cells around it.
        For dx As Integer = -1 To 1
            For dy As Integer = -1 To 1
                l.AddRange(_get_indexed_points(New Point(sph.X + dx, sph.Y + dy)))
            Next
        Next
        Return l
    End Function

    ''' <summary>
    ''' Same result as _GetSpatialHashPoint.
    ''' </summary>
    Public Function _GetRegion_BySHash(ByVal p As Point) As Point
        Return _GetSpatialHashPoint(p)
    End Function

    Private Sub _test_SimPointsList_for_duplicates(ByVal lst_SPs As List(Of cls_SimPoint))
        For i = 0 To lst_SPs.Count - 1
            For j = 0 To lst_SPs.Count - 1
                If i = j Then Continue For
                If lst_SPs(i).p.X = lst_SPs(j).p.X Then 'teste X
                    If lst_SPs(i).p.Y = lst_SPs(j).p.Y Then 'teste Y
                        Dim x As Integer = 0
                    End If
                End If
            Next
        Next
    End Sub

    Public Sub New()

    End Sub
End Class
