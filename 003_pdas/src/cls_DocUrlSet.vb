''' <summary>
''' Holds a list of URL strings in one public array field.
''' </summary>
Public Class cls_DocUrlSet
    Public sa_Urls As String()
End Class
