Imports System.Drawing

''' <summary>
''' Orders points by smaller X first, with ties broken by smaller Y.
''' </summary>
<Serializable()>
Public Class ic_point_by_X : Implements IComparer(Of Point)

    Public Function Compare(x As Point, y As Point) As Integer Implements IComparer(Of Point).Compare
        If x.X <> y.X Then Return x.X.CompareTo(y.X)
        Return x.Y.CompareTo(y.Y)
    End Function
End Class
