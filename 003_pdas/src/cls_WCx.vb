''' <summary>
''' The web client of cls_AD: a WebClient, whose UploadStringCompleted event cls_AD handles.
''' </summary>
Public Class cls_WCx
    Inherits System.Net.WebClient
End Class
