''' <summary>
''' Computes the modes of an integer array and a truncated mean that drops the same number of
''' smallest and largest values before averaging. Both methods work on sorted copies, so the
''' caller's array keeps its order.
''' </summary>
Public Class cls_Statistics
    ''' <summary>
    ''' Returns every value tied for the highest count, as strings; {3,1,3,2,1} sorts to
    ''' {1,1,2,3,3}, giving clusters (1,2), (2,1) and (3,2), so the result is "1" and "3". An empty
    ''' array throws at tempArray(0).
    ''' </summary>
    Public Function _calculate_StatsMode(ByVal a_input() As Integer) As ArrayList
        Dim array_with_modes As New ArrayList
        Dim tempArray(a_input.Length - 1) As Integer
        Dim ClusterArray(a_input.Length - 1, 1) As Integer
        Dim i, CurrentMode, ClusterIndex As Integer
        Array.Copy(a_input, tempArray, a_input.Length)
        Array.Sort(tempArray)
        CurrentMode = tempArray(0)
        ClusterIndex = 0
        i = 0
        Do While i < tempArray.Length
            ClusterArray(ClusterIndex, 0) = CurrentMode
            ' Walks one run of equal values; the Exit Do stops the index before it passes the end.
            Do While CurrentMode.Equals(tempArray(i))
                ClusterArray(ClusterIndex, 1) += 1
                i += 1
                If i > tempArray.Length - 1 Then Exit Do
            Loop
            If i < tempArray.Length Then
                CurrentMode = tempArray(i)
                ClusterIndex += 1
            End If
        Loop
        ' tempArray is reused to hold cluster counts; unused rows count 0, so after sorting the
        ' highest count is last.
        Array.Clear(tempArray, 0, tempArray.Length)
        For i = 0 To tempArray.Length - 1
            tempArray(i) = ClusterArray(i, 1)
        Next
        Array.Sort(tempArray)
        ClusterIndex = tempArray.Length - 1
        ' A top count of 1 means no value repeats, so no mode is reported.
        Select Case tempArray(ClusterIndex)
            Case 0
                array_with_modes.Add("none")
            Case 1
                array_with_modes.Add("none")
            Case Else
                ' Length \ Rank is n*2 \ 2, i.e. the row count n; unused rows hold count 0 and
                ' never match a top count of 2 or more.
                For i = 0 To ClusterArray.Length \ ClusterArray.Rank - 1
                    If ClusterArray(i, 1).Equals(tempArray(ClusterIndex)) Then array_with_modes.Add(ClusterArray(i, 0).ToString)
                Next
        End Select
        Return array_with_modes
    End Function

    Public Function _calculate_TruncatedMean(a_input() As Integer, ByVal i_CutPercent As Integer) As Integer
        Dim i_LastIndex As Integer = a_input.GetUpperBound(0)
        ' The cut from each end is ceiling(percent × upper bound / 100); for 11 values (upper
        ' bound 10) at 10%, cut is 1 and 9 values from index 1 are kept. A percent large enough to
        ' make the kept count negative throws.
        Dim i_CutLength As Integer = Math.Ceiling(i_CutPercent * i_LastIndex / 100)
        a_input = a_input.Clone ' sorts a copy; the caller's array keeps its order
        Array.Sort(a_input)
        ' At 50% of 11 values the cut is 5, leaving one middle value.
        Dim a_ret() As Integer = New Integer(i_LastIndex - i_CutLength * 2) {}
        Array.Copy(a_input, i_CutLength, a_ret, 0, i_LastIndex - i_CutLength * 2 + 1)
        Return Average(a_ret)
    End Function

    ''' <summary>
    ''' Same calculation as _calculate_TruncatedMean, reading the upper bound in place rather than
    ''' from a local.
    ''' </summary>
    Public Function _calculate_TruncatedMean_opti(a_input() As Integer, ByVal i_CutPercent As Integer) As Integer
        Dim i_CutLength As Integer = Math.Ceiling(i_CutPercent * a_input.GetUpperBound(0) / 100)
        a_input = a_input.Clone ' sorts a copy; the caller's array keeps its order
        Array.Sort(a_input)
        Dim a_ret() As Integer = New Integer(a_input.GetUpperBound(0) - i_CutLength * 2) {}
        Array.Copy(a_input, i_CutLength, a_ret, 0, a_input.GetUpperBound(0) - i_CutLength * 2 + 1)
        Return Average(a_ret)
    End Function

    ''' <summary>
    ''' Sums in Double, and the return converts to Integer with VB banker's rounding: 2.5 gives 2
    ''' and 3.5 gives 4; an empty array gives 0.
    ''' </summary>
    Private Shared Function Average(ParamArray nums() As Integer) As Integer
        'https://stackoverflow.com/questions/30055317/how-to-write-a-function-that-accepts-a-list-of-numbers-calculates-their-avera
        If nums.Length = 0 Then Return 0
        Dim total As Double = 0
        For Each num In nums
            total += num
        Next
        Return total / nums.Length
    End Function
End Class
