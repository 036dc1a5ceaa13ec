''' <summary>
''' Clusters of similarity points: histogram, spatial index, merging, ordering, ellipse; and the
''' utilities (statistics, MD5, serializer).
''' </summary>
Public Class GeometryTests

    ''' <summary>
    ''' Builds a cluster with the given rectangle and one sim point per given point. With no points,
    ''' the cluster's point list stays empty, as the merge tests below rely on.
    ''' </summary>
    Private Shared Function _cluster(ByVal r As Rectangle, ParamArray pts() As Point) As cls_Cluster2
        Dim c As New cls_Cluster2 With {._rect = r}
        For Each p In pts
            c.lst_SimPoints.Add(New cls_SimPoint With {.p = p})
        Next
        Return c
    End Function

    <Fact>
    Public Sub Histogram_Counts_Points_On_The_Diagonal()
        ' The four points lie on the rectangle's main diagonal, at offsets (10,10), (20,20),
        ' (30,30) and (40,40) from its top-left corner (100,200).
        Dim c = _cluster(New Rectangle(100, 200, 100, 100), New Point(110, 210), New Point(120, 220), New Point(130, 230), New Point(140, 240))
        Dim h As New cls_Histogram
        h._build_histogram(c, 12)
        Assert.Equal(10, h.lst_BandsPolygons.Count)
        Assert.Equal(100, h._DiagonalFPsPercent())
        ' The build also leaves i_MAD set to 14 on the cluster itself, not only on the histogram.
        Assert.Equal(14, c.i_MAD)
        ' The fifth point is 90 right and 5 down from the corner, far off the diagonal, so
        ' rebuilding gives 4 of 5 points on the diagonal, which is 80 %.
        c.lst_SimPoints.Add(New cls_SimPoint With {.p = New Point(190, 205)})
        h._build_histogram(c, 12)
        Assert.Equal(80, h._DiagonalFPsPercent())
    End Sub

    <Fact>
    Public Sub Spatial_Index_Finds_Neighbours_In_Adjacent_Cells()
        Dim pts As New List(Of cls_SimPoint)
        For Each p In {New Point(5, 5), New Point(15, 5), New Point(50, 50)}
            pts.Add(New cls_SimPoint With {.p = p})
        Next
        Dim si As New cls_SpatialIndex
        ' With cell size 10, (15,5) lands in cell (1,0) and (5,5) in cell (0,0), which are
        ' adjacent, while (50,50) lands in cell (5,5), far from both.
        si._build_index(pts, 10, New Rectangle(0, 0, 60, 60))
        Assert.Equal(New Point(1, 0), si._GetSpatialHashPoint(pts(1).p))
        Dim lst = si._get_all_neighbours(pts(0))
        ' Two neighbours are expected for (5,5), and (15,5) from the adjacent cell must be one of
        ' them.
        Assert.Equal(2, lst.Count)
        Assert.Contains(pts(1), lst)
    End Sub

    <Fact>
    Public Sub Clusters_Of_The_Same_Role_Merge()
        ' The rectangles overlap on x 5..10, so after merging c1 covers their union, x 0..15, and
        ' c2 leaves the list.
        Dim c1 = _cluster(New Rectangle(0, 0, 10, 1), New Point(1, 1))
        Dim c2 = _cluster(New Rectangle(5, 0, 10, 1), New Point(6, 1))
        ' Both clusters hold resource "a" and c2 also holds "b". The merged count of 2 shows that
        ' the shared URL is kept once.
        c1.lst_Resources.Add(New cls_Resource With {.s_Url = "a"})
        c2.lst_Resources.Add(New cls_Resource With {.s_Url = "a"})
        c2.lst_Resources.Add(New cls_Resource With {.s_Url = "b"})
        Dim lst As New List(Of cls_Cluster2) From {c1, c2}
        c1._merge_via_roles(c2, lst)
        Assert.Equal({c1}, lst)
        Assert.Equal(New Rectangle(0, 0, 15, 1), c1._rect)
        Assert.Equal(2, c1.lst_SimPoints.Count)
        Assert.Equal(2, c1.lst_Resources.Count)
    End Sub

    <Fact>
    Public Sub Referenced_Cluster_Stays_And_The_Other_Is_Cut_Back()
        ' Each tuple gives the other cluster's X and its expected rectangle. Starting at 150, it
        ' spans 150..250 and is cut to 200..250. Starting at 50, it spans 50..150 and is cut to
        ' 50..100. The referenced cluster's 100..200 never changes.
        For Each t In {Tuple.Create(150, New Rectangle(200, 0, 50, 1)), Tuple.Create(50, New Rectangle(50, 0, 50, 1))}
            Dim c_ref = _cluster(New Rectangle(100, 0, 100, 1))
            c_ref.b_IsReferenced = True
            Dim c = _cluster(New Rectangle(t.Item1, 0, 100, 1))
            Dim lst As New List(Of cls_Cluster2) From {c_ref, c}
            c_ref._merge_via_roles(c, lst)
            Assert.Equal(New Rectangle(100, 0, 100, 1), c_ref._rect)
            Assert.Equal(t.Item2, c._rect)
            ' Cutting back removes neither cluster, so the list still holds both.
            Assert.Equal(2, lst.Count)
        Next
    End Sub

    <Fact>
    Public Sub Unreferenced_Cluster_Around_A_Referenced_One_Splits_On_Its_Row()
        ' c spans x 100..250 on row 7 and wholly contains c_ref's 150..200. So c keeps the left
        ' part, 100..150, and the right part, 200..250, is appended as a third list entry on the
        ' same row.
        Dim c = _cluster(New Rectangle(100, 7, 150, 1))
        Dim c_ref = _cluster(New Rectangle(150, 7, 50, 1))
        c_ref.b_IsReferenced = True
        Dim lst As New List(Of cls_Cluster2) From {c, c_ref}
        c._merge_via_roles(c_ref, lst)
        Assert.Equal(New Rectangle(100, 7, 50, 1), c._rect)
        Assert.Equal(New Rectangle(200, 7, 50, 1), lst(2)._rect)
    End Sub

    <Fact>
    Public Sub Clusters_Sort_By_Area_Largest_First()
        ' The areas 2,500,000,000 and 2,400,000,000 both exceed Int32.MaxValue (2,147,483,647).
        ' The expected order a, b, c holds only if the area comparison does not overflow.
        Dim a = _cluster(New Rectangle(0, 0, 50000, 50000))
        Dim b = _cluster(New Rectangle(0, 0, 60000, 40000))
        Dim c = _cluster(New Rectangle(0, 0, 10, 10))
        Dim lst As New List(Of cls_Cluster2) From {c, b, a}
        lst.Sort(New ic_Cluster2_ByTotalSquare_Desc)
        Assert.Equal({a, b, c}, lst)
    End Sub

    <Fact>
    Public Sub SimPoints_Sort_By_Distance_From_Zero_And_By_The_Ellipse()
        ' a and b mirror each other, with squared distance 2,142,500 from (0,0), so they tie. c at
        ' (1000,1200) has 2,440,000 and sorts after both.
        Dim a = New cls_SimPoint With {.p = New Point(1030, 1040)}
        Dim b = New cls_SimPoint With {.p = New Point(1040, 1030)}
        Dim c = New cls_SimPoint With {.p = New Point(1000, 1200)}
        Dim cz As New ic_SimPoint_by_zero_point
        Assert.Equal(0, cz.Compare(a, a))
        Assert.Equal(0, cz.Compare(a, b))
        Assert.Equal(-1, cz.Compare(a, c))
        Assert.Equal(1, cz.Compare(c, b))
        ' The ellipse is wide (X radius 600) and flat (Y radius 50). c lies 200 below its centre,
        ' so c sorts last here as well.
        Dim e As New cls_Ellipse With {.i_XRadius = 600, .i_YRadius = 50, .p_Location = New Point(1000, 1000)}
        Dim cd As New ic_SimPoint_by_distance
        cd._init(e)
        Assert.Equal(-1, cd.Compare(a, c))
        Assert.Equal(1, cd.Compare(c, b))
        Assert.Equal(0, cd.Compare(a, b))
        ' c appears twice and both copies must end up last. Sorting must also leave the ellipse's
        ' location untouched.
        Dim lst As New List(Of cls_SimPoint) From {c, a, c, b}
        lst.Sort(cd)
        Assert.Equal(c, lst(2))
        Assert.Equal(c, lst(3))
        Assert.Equal(New Point(1000, 1000), e.p_Location)
    End Sub

    <Fact>
    Public Sub Ellipse_Contains_Points_And_Turns_By_Its_Angle()
        Dim e As New cls_Ellipse With {.i_XRadius = 600, .i_YRadius = 50, .p_Location = New Point(1000, 1000)}
        Assert.True(e._isPoint_InEllipse(New Point(1000, 1000)))
        ' (1500,1000) is 500 along X, within radius 600, while (1000,1100) is 100 along Y, beyond
        ' radius 50.
        Assert.True(e._isPoint_InEllipse(New Point(1500, 1000)))
        Assert.False(e._isPoint_InEllipse(New Point(1000, 1100)))
        ' Turned 90 degrees, the long axis runs along Y, so the same offsets swap results.
        e.i_Angle = 90
        Assert.True(e._isPoint_InEllipse(New Point(1000, 1500)))
        Assert.False(e._isPoint_InEllipse(New Point(1500, 1000)))
        ' With the Y radius larger than the X radius, (10,14) at 4 up is inside, and (14,10) at 4
        ' across is beyond radius 3.
        Dim e_tall As New cls_Ellipse With {.i_XRadius = 3, .i_YRadius = 5, .p_Location = New Point(10, 10)}
        Assert.True(e_tall._isPoint_InEllipse(New Point(10, 14)))
        Assert.False(e_tall._isPoint_InEllipse(New Point(14, 10)))
        ' Rotating (0,4) by 90 gives (-4,0). The coordinate at angle 90 and distance 10 is (0,10),
        ' not offset by the ellipse's location.
        Assert.Equal(New Point(-4, 0), e.RotatePoint(90, New Point(0, 4)))
        Assert.Equal(New Point(0, 10), e._getCoordinateByAngle(90, 10))
    End Sub

    <Fact>
    Public Sub Statistics_Truncated_Mean_And_Mode()
        Dim st As New cls_Statistics
        ' Sorted, the data are 1,2,3,4,100. Trimming 20 % removes one value from each end, leaving
        ' 2,3,4 with mean 3, so the outlier has no effect. Both variants must agree.
        Assert.Equal(3, st._calculate_TruncatedMean({100, 2, 1, 4, 3}, 20))
        Assert.Equal(3, st._calculate_TruncatedMean_opti({100, 2, 1, 4, 3}, 20))
        ' The mode comes back as strings in an ArrayList. With no repeated value, it is the single
        ' entry "none".
        Assert.Equal(New ArrayList From {"2"}, st._calculate_StatsMode({1, 2, 2, 3}))
        Assert.Equal(New ArrayList From {"none"}, st._calculate_StatsMode({1, 2, 3}))
    End Sub

    <Fact>
    Public Sub MD5_Is_Base64_Safe_For_File_Names()
        Assert.Equal("kAFQmDzST7DWlj99KOF0cg==", New cls_MD5()._get_MD5fromString("abc"))
    End Sub

    <Fact>
    Public Sub Serializer_Round_Trip_Of_A_Loaded_Text()
        Dim gs As New cls_GlobalSpace
        Dim t As New cls_Text_ex
        t._load_text("The old mill stood by the river. Farmers brought their grain to the mill.", gs, True)
        ' A GUID in the temporary file name keeps runs apart, and Finally deletes the file even
        ' when an assertion fails.
        Dim s_fnp = IO.Path.Combine(IO.Path.GetTempPath(), "clsGTC2.Tests." & Guid.NewGuid.ToString & ".bin")
        Dim ser As New cls_Serializer
        Try
            ser._serialize_to_file(t, s_fnp)
            Dim t2 = CType(ser._de_serialize_from_file(s_fnp), cls_Text_ex)
            Assert.Equal(t.s_OriginalText, t2.s_OriginalText)
            Assert.Equal(t.dic_FPs.Count, t2.dic_FPs.Count)
            Assert.Equal(t.dic_FPs(0).s_FP, t2.dic_FPs(0).s_FP)
        Finally
            IO.File.Delete(s_fnp)
        End Try
        ' The parameters also serialize to XML, where a fresh global space writes b_DoStemming as
        ' lowercase true.
        Assert.Contains("<b_DoStemming>true</b_DoStemming>", ser._obj_to_xml(gs.cls_Parameters))
    End Sub
End Class
