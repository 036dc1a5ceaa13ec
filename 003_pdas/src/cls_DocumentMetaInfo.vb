''' <summary>
''' Holds author and course text describing a document.
''' </summary>
Public Class cls_DocumentMetaInfo
    Public s_Author As String = ""
    Public s_Course As String = ""

End Class
