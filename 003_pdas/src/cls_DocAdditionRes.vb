''' <summary>
''' Result of adding a document: a success flag and a reason text.
''' </summary>
Public Class cls_DocAdditionRes
    Public b_Success As Boolean = False
    Public s_Reason As String
End Class
