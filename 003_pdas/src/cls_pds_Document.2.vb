''' <summary>
''' Holds a queued document's text, metadata and file title. It builds a storage name from the queue
''' database ID plus the title's extension, so ID 42 with "report.pdf" gives "42.pdf".
''' </summary>
Public Class cls_pds_Document
    Public s_PlainText As String = ""
    Public s_Meta As String
    Public pen_ActionType As Integer = 0
    Public l_Queue_Doc_DB_ID As Integer = 0 'Future UID of the document
    Public s_fnp As String
    Public s_FileTitle As String = ""
    Public Function s_StorageFTitle() As String
        ' InStrRev is 1-based, so as a 0-based Substring start it skips the dot itself. With no
        ' dot it returns 0, so "notes" gives "42.notes".
        Dim l_ExtDotStartPtr As Integer = InStrRev(s_FileTitle, ".")
        Dim s_extension As String = s_FileTitle.Substring(l_ExtDotStartPtr)
        Return l_Queue_Doc_DB_ID & "." & s_extension

    End Function
End Class
