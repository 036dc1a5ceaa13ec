' Sorts clusters by the area of their rectangles, largest first. Width and height are multiplied
' as BigInteger, so the product cannot overflow. For example, 10×20 = 200 against 15×15 = 225
' returns 1, which puts the second cluster first.
Imports System.Numerics

<Serializable()> _
Public Class ic_Cluster2_ByTotalSquare_Desc : Implements IComparer(Of cls_Cluster2)

    Public Function Compare(x As cls_Cluster2, y As cls_Cluster2) As Integer Implements System.Collections.Generic.IComparer(Of cls_Cluster2).Compare
        Dim l1 As New BigInteger(x._rect.Width)
        Dim h1 As New BigInteger(x._rect.Height)
        Dim l2 As New BigInteger(y._rect.Width)
        Dim h2 As New BigInteger(y._rect.Height)
        Dim tSq1 As BigInteger = l1 * h1
        Dim tSq2 As BigInteger = l2 * h2

        If tSq1 = tSq2 Then
            Return 0
        ElseIf tSq1 < tSq2 Then
            Return 1
        ElseIf tSq1 > tSq2 Then
            Return -1
        End If

        Return 0
    End Function
End Class
