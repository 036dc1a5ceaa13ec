' Holds the record for one matched region (a cluster) between two compared texts, plus the point
' type it is built from and the orderings used to sort those points. A cluster keeps a bounding
' rectangle, the similarity points and integer points inside it, and the resources (keyed by URL)
' it is tied to. _merge folds one cluster into another. _merge_via_roles picks between that full
' merge and building a new cluster, depending on whether either side is flagged as referenced, and
' edits the caller's cluster list in place. The comparers at the end sort cls_SimPoint lists by
' cluster id, by coordinates, by distance from the origin, or by membership in an ellipse.
Imports System.Drawing

<Serializable()> Public Class cls_Cluster2

    'cluster basic features
    Public en_Type As pen_c_type = pen_c_type.regular
    Public en_pdc_Type As pen_pdc_type = pen_pdc_type.undefined
    Public i_MAD As Int32 = 0
    Public i_DiagolalPercent As Int32 = 0
    ''' <summary>
    ''' Rectangle is a structure, so assigning it (as done for new_cluster) copies the value rather
    ''' than sharing it.
    ''' </summary>
    Public _rect As New Rectangle
    Public lst_SimPoints As New Generic.List(Of cls_SimPoint)
    ''' <summary>
    ''' Entries are appended unchanged on merge, so the same value can appear more than once.
    ''' </summary>
    Public lst_Points As New Generic.List(Of Integer)
    Public s_RemoveReason As String = ""
    ''' <summary>
    ''' Starts at -1 until a score is assigned.
    ''' </summary>
    Public si_SimScore As Single = -1.0

    'export
    Public lst_Resources As New Generic.List(Of cls_Resource)
    Public b_QuoteGlyphsDetected As Boolean = False
    Public b_IsReferenced As Boolean = False
    Public i_id As Int32 = 0
    Public i_WordsCount As Int32 = 0
    Public dbl_GlobalPercent As Double = 0

    Public Enum pen_pdc_type
        plagiarism_web
        plagiarism_pdas
        plagiarism_file
        refernce_web
        reference_pdas
        reference_file
        reference_quotes
        ARV2panels_compare
        undefined
    End Enum
    Public Enum pen_c_type
        regular
        VSM
        NE
        Expanded
    End Enum

    Public b_is_merged As Boolean = False

    ''' <summary>
    ''' lst_clusters must be the list that holds Me and c, because the method removes and adds
    ''' clusters in it; it is dereferenced on every path that changes it.
    ''' </summary>
    Public Sub _merge_via_roles(ByRef c As cls_Cluster2, Optional ByRef lst_clusters As Generic.List(Of cls_Cluster2) = Nothing)
        If Me.b_IsReferenced = True Or Me.b_QuoteGlyphsDetected = True Then
        End If
        If c.b_IsReferenced = True Or c.b_QuoteGlyphsDetected = True Then
        End If
        ' Same referenced state on both sides (both false, or both true below): c is absorbed into
        ' Me and taken out of the list.
        If Me.b_IsReferenced = False And c.b_IsReferenced = False Then
            Me._merge(c)
            lst_clusters.Remove(c)
            Me.validate()
        Else
            If c.b_IsReferenced = True And Me.b_IsReferenced = True Then
                Me._merge(c)
                lst_clusters.Remove(c)
                Me.validate()
            Else
                ' Mixed state: the rectangle-merge helper fills rect_intact, and a new cluster is
                ' added only when that rectangle has positive width; the new cluster copies Me's
                ' resources in this branch and in the one below.
                If Me.b_IsReferenced = True And c.b_IsReferenced = False Then
                    Dim rect_intact As New Rectangle
                    mod_rect_merger.rect_merge_r1_intact(Me._rect, c._rect, rect_intact)
                    If rect_intact.Width > 0 Then
                        Dim new_cluster As New cls_Cluster2
                        new_cluster._rect = rect_intact
                        new_cluster.lst_Resources.AddRange(Me.lst_Resources)
                        lst_clusters.Add(new_cluster)
                        new_cluster.validate()
                    End If
                    ' Any participant left with zero or negative width after the helper call is
                    ' dropped from the list.
                    If Me._rect.Width <= 0 Then
                        lst_clusters.Remove(Me)
                    End If
                    If c._rect.Width <= 0 Then
                        lst_clusters.Remove(c)
                    End If
                    c.validate()
                End If
                If Me.b_IsReferenced = False And c.b_IsReferenced = True Then
                    Dim rect_intact As New Rectangle
                    mod_rect_merger.rect_merge_r2_intact(Me._rect, c._rect, rect_intact)
                    If rect_intact.Width > 0 Then
                        Dim new_cluster As New cls_Cluster2
                        new_cluster._rect = rect_intact
                        new_cluster.lst_Resources.AddRange(Me.lst_Resources)
                        lst_clusters.Add(new_cluster)
                        new_cluster.validate()
                    End If
                    If Me._rect.Width <= 0 Then
                        lst_clusters.Remove(Me)
                    End If
                    If c._rect.Width <= 0 Then
                        lst_clusters.Remove(c)
                    End If
                    c.validate()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only reports through Debug.Print, which runs in debug builds alone; the rectangle is not
    ''' changed.
    ''' </summary>
    Public Sub validate()
        If Me._rect.Width <= 0 Then
            Debug.Print("cluster negative width!")
        End If
        If Me._rect.X < 0 Then
            Debug.Print("cluster negative X!")
        End If
    End Sub
    ''' <summary>
    ''' Union takes the smallest rectangle that covers both, including an empty one at the origin,
    ''' e.g. Me (0,0,0,0) with c (5,5,10,10) gives (0,0,15,15).
    ''' </summary>
    Public Sub _merge(ByVal c As cls_Cluster2)
        Me._rect = Rectangle.Union(Me._rect, c._rect)
        Dim lst_resources As Generic.List(Of cls_Resource)
        For Each i_point In c.lst_Points
            Me.lst_Points.Add(i_point)
        Next
        For Each fp In c.lst_SimPoints
            Me.lst_SimPoints.Add(fp)
        Next
        ' Each of c's resources is checked against Me's list as it stood before this append, so
        ' two entries of c that share a URL are both added.
        lst_resources = New Generic.List(Of cls_Resource)
        For Each rsrc In c.lst_Resources
            If Not Me._if_contains_resource(rsrc.s_Url) Then
                lst_resources.Add(rsrc)
            End If
        Next
        Me.lst_Resources.AddRange(lst_resources)
    End Sub
    ''' <summary>
    ''' Linear scan comparing s_Url with the = operator; returns on the first match.
    ''' </summary>
    Private Function _if_contains_resource(ByVal s_url As String) As Boolean
        For Each rsrc In Me.lst_Resources
            If rsrc.s_Url = s_url Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

#Region "points types"
<Serializable()> Public Class cls_SimPoint
    Public pen_Type As cls_FP.pen_fp_type = cls_FP.pen_fp_type.regular_n_gram
    Public p As New Point
    Public hash As Int32 = 0

    Public i_t1_FP_ptr As Int32 = 0
    Public i_t2_FP_ptr As Int32 = 0

    ''' <summary>
    ''' Stays at -1 until a clustering step assigns an id.
    ''' </summary>
    Public i_cluster_id As Int32 = -1 'default - not classified

    Public b_IsVisited As Boolean = False
    Public b_IsNoise As Boolean = False
End Class
<Serializable()> Public Class ic_SimPoint_by_cluster_id
    Implements Generic.IComparer(Of cls_SimPoint)
    ''' <summary>
    ''' Ascending by cluster id, so unclassified points (-1) come before classified ones.
    ''' </summary>
    Public Function Compare(x As cls_SimPoint, y As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        If x.i_cluster_id > y.i_cluster_id Then
            Return 1
        ElseIf x.i_cluster_id < y.i_cluster_id Then
            Return -1
        End If
        Return 0
    End Function
End Class
<Serializable()> Public Class ic_SimPoint_by_X_Asc
    Implements Generic.IComparer(Of cls_SimPoint)
    Public Function Compare(x As cls_SimPoint, y As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        ' Orders by X ascending and breaks ties by Y ascending, e.g. (2,9) before (3,0), and (3,1)
        ' before (3,4).
        If x.p.X > y.p.X Then
            Return 1
        ElseIf x.p.X < y.p.X Then
            Return -1
        Else
            If x.p.X = y.p.X Then
                If x.p.Y > y.p.Y Then
                    Return 1
                ElseIf x.p.Y < y.p.Y Then
                    Return -1
                End If
            End If
        End If
        Return 0
    End Function
End Class
<Serializable()> Public Class ic_SimPoint_by_zero_point
    Implements Generic.IComparer(Of cls_SimPoint)
    Private p_zero As New Point(0, 0)
    ''' <summary>
    ''' Points at the same rounded distance compare equal. A Nothing argument on either side sorts
    ''' as greater.
    ''' </summary>
    Public Function Compare(ByVal p1 As cls_SimPoint, ByVal p2 As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        If p1 Is Nothing Or p2 Is Nothing Then
            Return 1
        End If

        ' Distances are rounded to whole numbers first, e.g. (3,4) gives 5 and (1,1) gives 1, the
        ' same as (1,0).
        Dim d1 As Double = _euc_Distance_int(Me.p_zero, p1.p)
        Dim d2 As Double = _euc_Distance_int(Me.p_zero, p2.p)
        If d1 > d2 Then
            Return 1
        ElseIf d1 < d2 Then
            Return -1
        End If
        Return 0

    End Function
    ''' <summary>
    ''' CInt rounds half to even, so a distance of 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Shared Function _euc_Distance_int(ByVal c1 As Point, ByVal c2 As Point) As Integer
        Return CInt(Math.Sqrt((c1.X - c2.X) ^ 2 + (c1.Y - c2.Y) ^ 2))
    End Function

End Class
<Serializable()> Public Class ic_SimPoint_by_distance
    Implements Generic.IComparer(Of cls_SimPoint)

    Private cls_iEllipse As cls_Ellipse

    ''' <summary>
    ''' Must be called before sorting, because Compare reads the ellipse through this field without
    ''' a null check.
    ''' </summary>
    Public Sub _init(ByVal cls_Ellipse As cls_Ellipse)
        cls_iEllipse = cls_Ellipse
    End Sub

    Public Function Compare(x As cls_SimPoint, y As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        ' The ellipse stays where its owner put it: points inside it come before those outside,
        ' and two points on the same side compare equal.
        With cls_iEllipse
            If ._isPoint_InEllipse(x.p) = ._isPoint_InEllipse(y.p) Then
                Return 0
            ElseIf ._isPoint_InEllipse(x.p) Then
                Return -1
            Else
                Return 1
            End If
        End With

    End Function

End Class
<Serializable()> Public Class ic_SimPoint_by_X_Desc
    Implements Generic.IComparer(Of cls_SimPoint)
    ''' <summary>
    ''' The reverse of the ascending order: X descending, then Y descending, so (3,4) comes before
    ''' (3,1).
    ''' </summary>
    Public Function Compare(x As cls_SimPoint, y As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        If x.p.X < y.p.X Then
            Return 1
        ElseIf x.p.X > y.p.X Then
            Return -1
        Else
            If x.p.X = y.p.X Then
                If x.p.Y < y.p.Y Then
                    Return 1
                ElseIf x.p.Y > y.p.Y Then
                    Return -1
                End If
            End If
        End If
        Return 0
    End Function
End Class
<Serializable()> Public Class ic_SimPoint_by_Y_Asc
    Implements Generic.IComparer(Of cls_SimPoint)
    Public Function Compare(x As cls_SimPoint, y As cls_SimPoint) As Integer Implements IComparer(Of cls_SimPoint).Compare
        ' Orders by Y ascending and breaks ties by X ascending, e.g. (9,2) before (0,3).
        If x.p.Y > y.p.Y Then
            Return 1
        ElseIf x.p.Y < y.p.Y Then
            Return -1
        Else
            If x.p.Y = y.p.Y Then
                If x.p.X > y.p.X Then
                    Return 1
                ElseIf x.p.X < y.p.X Then
                    Return -1
                End If
            End If
        End If
        Return 0
    End Function
End Class
#End Region
