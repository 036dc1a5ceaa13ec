' Downloads a web address on a BackgroundWorker, either into a decoded string or into a file, and
' reports the outcome through events that carry a cls_ADResult. DownloadToString and
' DownloadToFile first call init, which creates a fresh result and a new worker. They then store
' the request in fields and start that worker. DoWork passes the worker to ProcessDownload, which
' fills s_Data, WR and the success fields. RunWorkerCompleted copies those fields into cls_ADR and
' raises the event that matches b_ToFile; a stored exception goes through Failure instead. Upload
' replies from obj_WC are forwarded separately as plain strings.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Runs one download at a time on a BackgroundWorker. ProcessDownload fills fields on the worker
''' thread while that worker is still the current one, and RunWorkerCompleted turns them into cls_ADR
''' and raises the matching event.
''' </summary>
Public Class cls_AD
    Private Enum pen_ActionType
        Download2String
        Download2File
        UploadFile
    End Enum

    Public Event DownloadToStringCompleted(ByVal cls_ADResult As cls_ADResult, ByRef obj_WR As WebResponse)
    Public Event DownloadToFileCompleted(ByVal cls_ADResult As cls_ADResult, ByRef obj_WR As WebResponse)
    Public Event StringUploadCompleted(ByVal s_ServerReply As String)

    Private WithEvents obj_BW As New BackgroundWorker
    Private WithEvents cls_Timer As New System.Timers.Timer

    Private WR As WebResponse

    ''' <summary>
    ''' Public and replaced by init, Abort and Failure, so a caller that kept an earlier reference
    ''' still holds the previous download's result.
    ''' </summary>
    Public cls_ADR As cls_ADResult = New cls_ADResult
    Public cls_iProxyDetails As New cls_ProxyDetails

    Public WithEvents obj_WC As cls_WCx = New cls_WCx

    Private pen_AT As pen_ActionType = pen_ActionType.Download2String

    ''' <summary>
    ''' Set on the calling thread before RunWorkerAsync, written by ProcessDownload on the worker,
    ''' and read by RunWorkerCompleted; a new download overwrites them all.
    ''' </summary>
    Private b_ToFile As Boolean,
            s_Data As String,
            b_wr_e_reason As String = "",
            s_vUrl As String,
            s_vFnp As String,
            s_iCookie As String = "",
            b_bw_Success As Boolean,
            ex_bw_Ex As Exception,
            b_BlockFinishEvent As Boolean ''<- block "result" from firing if object is aborted
    Private s_iUrl_caption As String = ""

    Dim l_SecondsElapsed As Integer = 0

    ''' <summary>
    ''' Proxy details passed here replace the default empty set; GetProxy reads them for file
    ''' downloads.
    ''' </summary>
    Public Sub New(Optional ByVal cls_PDetails As cls_ProxyDetails = Nothing)
        If cls_PDetails IsNot Nothing Then cls_iProxyDetails = cls_PDetails
    End Sub

    Public Class cls_ADResult
        Public s_Data As String = ""
        Public b_Success As Boolean = False
        Public s_ReasonDesc As String = ""
        Public s_FNP As String = ""
        Public b_Redirect As Boolean = False
        Public s_RedirectUrl As String = ""
        Public s_ActiveHost As String = ""
        Public s_Url As String = ""
        Public s_UrlCaption As String = ""
        Public s_PlainText As String = ""
    End Class

    Public Class cls_ProxyDetails
        Public s_ProxyIP As String = ""
        Public i_ProxyPort As Integer = 0
        Public b_UseProxy As Boolean = False
        Public b_IsUsingCredentials As Boolean = False
        Public s_ProxyUserName As String = ""
        Public s_ProxyPassword As String = ""
    End Class

    ''' <summary>
    ''' Clears the result and swaps the worker, so the abandoned download raises no completion
    ''' event.
    ''' </summary>
    Public Sub Abort()
        ''mark for not firing events
        b_BlockFinishEvent = True
        cls_ADR = New cls_ADResult
        cls_Timer.Enabled = True
        ' Assigning a WithEvents field moves the handlers to the new worker, so a download still
        ' running on the old one never raises completion here, and ProcessDownload stops it before
        ' it writes the file or the fields.
        obj_BW = New System.ComponentModel.BackgroundWorker
    End Sub

    ''' <summary>
    ''' init has to run before RunWorkerAsync, because it replaces obj_BW; the call then starts the
    ''' fresh worker, which is never busy. If starting fails, Failure raises
    ''' DownloadToStringCompleted at once on the calling thread.
    ''' </summary>
    Public Sub DownloadToString(ByVal s_url As String, Optional ByVal s_Cookie As String = "")
        Try
            init()
            s_iCookie = s_Cookie
            b_ToFile = False
            s_vUrl = s_url
            obj_BW.RunWorkerAsync()
        Catch ex As Exception
            Failure(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as DownloadToString, but b_ToFile sends ProcessDownload down the file branch,
    ''' and the caption is echoed back in the result.
    ''' </summary>
    Public Sub DownloadToFile(ByVal s_url As String, ByVal s_fnp As String, ByVal s_url_caption As String)
        Try
            init()
            s_iUrl_caption = s_url_caption
            b_ToFile = True
            s_vFnp = s_fnp
            s_vUrl = s_url
            obj_BW.RunWorkerAsync()
        Catch ex As Exception
            Failure(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the reply of an upload done through obj_WC; this path does not use the
    ''' BackgroundWorker.
    ''' </summary>
    Private Sub obj_WC_UploadStringCompleted(sender As Object, e As System.Net.UploadStringCompletedEventArgs) Handles obj_WC.UploadStringCompleted
        Try
            Dim s_Result As String = ""
            ' A failed or cancelled upload (whose e.Result would throw) is reported as "".
            If e.Error IsNot Nothing OrElse e.Cancelled OrElse e.Result Is Nothing Then
                s_Result = ""
            Else
                s_Result = e.Result
            End If

            RaiseEvent StringUploadCompleted(s_Result)
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub

    '#start
    Private Sub obj_BW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles obj_BW.DoWork
        ' Both download kinds go through ProcessDownload, which branches on b_ToFile itself;
        ' UploadFile does nothing here.
        Select Case pen_AT
            Case pen_ActionType.Download2File : ProcessDownload(sender)
            Case pen_ActionType.Download2String : ProcessDownload(sender)
            Case pen_ActionType.UploadFile

        End Select
    End Sub

    Private Sub obj_BW_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles obj_BW.RunWorkerCompleted
        Try
            l_SecondsElapsed = 0
            cls_Timer.Stop()
            ' A failed worker run replaces cls_ADR in Failure, so the exception message becomes
            ' s_ReasonDesc and any "ok" written by the worker is discarded.
            If b_bw_Success = False Then
                Failure(ex_bw_Ex)
                Exit Sub
            End If

            If b_ToFile = True Then
                With cls_ADR
                    .b_Success = True
                    .s_Url = s_vUrl
                    .s_UrlCaption = s_iUrl_caption
                    .s_Data = s_Data
                    .s_FNP = s_vFnp
                End With

                RaiseEvent DownloadToFileCompleted(cls_ADR, Nothing)
                Exit Sub
            End If

            ' In string mode WR is set only after a full read by the current worker, so Nothing
            ' here means no usable response; the event then fires with b_Success False.
            If WR Is Nothing Then
                cls_ADR.b_Success = False
                RaiseEvent DownloadToStringCompleted(cls_ADR, Nothing)
                Exit Sub
            End If
            DetectRedirect()
            With cls_ADR
                ' AllowAutoRedirect is on, so ResponseUri is the address that finally answered,
                ' not necessarily s_vUrl.
                .s_ActiveHost = WR.ResponseUri.AbsoluteUri
                .b_Success = True
                .s_Url = s_vUrl
                .s_Data = s_Data
            End With

            RaiseEvent DownloadToStringCompleted(cls_ADR, WR)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    '#finish

    ''' <summary>
    ''' o_BW is the worker running it. Once Abort or a new download has replaced that worker, it
    ''' leaves the file, the fields and cls_ADR to the new one.
    ''' </summary>
    Private Sub ProcessDownload(ByVal o_BW As Object)
        Try

            ' File mode skips the string request entirely and starts at pDF.
            If b_ToFile = True Then GoTo pDF

            Dim req = WebRequest.Create(s_vUrl), my_http = CType(req, HttpWebRequest)

            ' Sends no Windows credentials, whatever server the address names.
            my_http.UseDefaultCredentials = False

            ''add cookies
            If s_iCookie <> "" Then my_http.Headers.Set(HttpRequestHeader.Cookie, s_iCookie)

            ''cerate ua
            my_http.UserAgent = "rua"
            my_http.AllowAutoRedirect = True

            my_http.Headers.Add(HttpRequestHeader.AcceptCharset, "utf8")


            ' GetResponse throws a WebException for error statuses such as 404, which lands in the
            ' Catch and becomes a failure.
            Dim vWR As WebResponse = my_http.GetResponse


            ''trying to detect encoding, try here
            Dim match = Text.RegularExpressions.Regex.Match(vWR.ContentType, "(charset|encoding)=(.+)$")
            Dim encodings As New List(Of String)

            If match.Success Then
                encodings.Add(match.Groups(2).Value)
            End If

            Dim content As New List(Of Byte)
            Dim pageStream As IO.Stream = vWR.GetResponseStream
            Dim buf(1) As Byte

            ' Reads one byte per call until Read returns 0, so content ends up holding the whole
            ' body.
            Do While pageStream.Read(buf, 0, 1) > 0
                content.Add(buf(0))
            Loop
            pageStream.Close()
            ' A worker replaced by Abort or a newer download stops here, before it can touch WR.
            If o_BW IsNot obj_BW Then Exit Sub
            WR = vWR

            ' String mode jumps past the file branch to decoding.
            If b_ToFile = False Then GoTo pDLX
' File branch: a separate request with a 10,000 ms timeout, sent through GetProxy only when
' b_UseProxy is set.
pDF:        Dim my_http_2 As HttpWebRequest = CType(WebRequest.Create(s_vUrl), HttpWebRequest)
            my_http_2.Timeout = 10 * 1000
            If cls_iProxyDetails.b_UseProxy = True Then my_http_2.Proxy = GetProxy()

            my_http_2.UserAgent = "rua"

            Using vCX As HttpWebResponse = CType(my_http_2.GetResponse, HttpWebResponse)
                Dim vBR As New BinaryReader(vCX.GetResponseStream)
                ' Checked before the FileStream is opened, so a replaced worker never creates or
                ' truncates the file.
                If o_BW IsNot obj_BW Then Exit Sub
                Using vFS As New FileStream(s_vFnp, FileMode.Create, FileAccess.Write, FileShare.Write)

                    ' Reads the body to its end, also when the server sends no Content-Length (chunked).
                    Dim ms_Body As New MemoryStream
                    vBR.BaseStream.CopyTo(ms_Body)
                    Dim bin_file() As Byte = ms_Body.ToArray
                    vFS.Write(bin_file, 0, bin_file.Length)


                    vFS.Close()
                    vBR.Close()
                    If o_BW IsNot obj_BW Then Exit Sub
                    If bin_file.Length <> 0 Then cls_ADR.b_Success = True
                End Using
            End Using
            ' The file branch skips decoding and goes straight to marking success.
            GoTo pDone

pDLX:       Dim obj_Encoding As Encoding = Nothing
            Dim bytes = content.ToArray

            ' ASCII decoding is used only to search for a meta charset tag; the real text is
            ' decoded below with the chosen encoding.
            Dim content_str = Encoding.ASCII.GetString(bytes)
            Dim match2 = Text.RegularExpressions.Regex.Match(content_str, "<meta http-equiv=""Content-Type"" content="".*charset=(.+)""[^>]*>")

            If match2.Success Then
                encodings.Add(match2.Groups(1).Value)
            End If
            ' The first name that GetEncoding accepts wins; an unknown name raises
            ' ArgumentException and the next one is tried.
            For Each i_encoding In encodings
                Try
                    obj_Encoding = Encoding.GetEncoding(i_encoding)
                Catch ex As ArgumentException
                End Try

                If obj_Encoding IsNot Nothing Then Exit For
            Next

            If obj_Encoding Is Nothing Then
                ' Used when neither the header nor a meta tag gives a name the platform
                ' recognises.
                obj_Encoding = Encoding.Default
            End If

            ' Entities such as &amp; become characters; tags remain in s_Data.
            s_Data = System.Web.HttpUtility.HtmlDecode(obj_Encoding.GetString(bytes))

' Both branches end here. cls_ADR is the object init created for this download.
pDone:      b_bw_Success = True
            cls_ADR.s_ReasonDesc = "ok"
        Catch ex As Exception
            Debug.Print("cls_ad ex: " & ex.Message & vbNewLine & "-->url:" & s_vUrl)
            ' An exception from a replaced worker is dropped, so it cannot overwrite the current
            ' download's failure state.
            If o_BW IsNot obj_BW Then Exit Sub
            b_bw_Success = False
            ex_bw_Ex = ex
        End Try
    End Sub

    Private Sub DetectRedirect()
        Try
            Dim s_RedirectUrl As String = ""
            If WR Is Nothing = True Then Exit Sub

            ' Headers.Get returns Nothing when there is no Location header, and in VB Nothing <>
            ' "" is False, so no redirect is flagged.
            s_RedirectUrl = WR.Headers.Get("Location")
            If s_RedirectUrl <> "" Then
                cls_ADR.b_Redirect = True
                cls_ADR.s_RedirectUrl = s_RedirectUrl
                cls_ADR.s_ActiveHost = WR.ResponseUri.AbsoluteUri
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Order: reset the block flag, create a fresh result, start the one-second timer, then replace
    ''' the worker; RunWorkerCompleted stops the timer again.
    ''' </summary>
    Private Sub init()
        Try
            b_BlockFinishEvent = False
            cls_ADR = New cls_ADResult
            cls_Timer.Start()
            cls_Timer.Interval = 1000
            obj_BW = New System.ComponentModel.BackgroundWorker
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always raises the event for the current mode with a new result carrying only the message;
    ''' exceptions, including those thrown by handlers, are swallowed.
    ''' </summary>
    Private Sub Failure(ByVal i_ex As Exception)
        Try
            cls_ADR = New cls_ADResult
            cls_ADR.b_Success = False
            cls_ADR.s_ReasonDesc = i_ex.Message
            If b_ToFile = True Then
                RaiseEvent DownloadToFileCompleted(cls_ADR, Nothing)
            Else
                RaiseEvent DownloadToStringCompleted(cls_ADR, Nothing)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With b_UseProxy set, returns a proxy for the stored host and port, adding explicit
    ''' credentials when asked; otherwise it returns an empty WebProxy that uses default
    ''' credentials. Returns Nothing if building fails.
    ''' </summary>
    Public Function GetProxy() As WebProxy
        Try
            With cls_iProxyDetails
                Dim obj_proxy As New WebProxy

                If .b_UseProxy = True Then
                    obj_proxy = New WebProxy(.s_ProxyIP, .i_ProxyPort)
                    If .b_IsUsingCredentials = True Then
                        obj_proxy.UseDefaultCredentials = False
                        obj_proxy.Credentials = New NetworkCredential(.s_ProxyUserName, .s_ProxyPassword)
                    End If

                    Return obj_proxy
                End If

                obj_proxy.UseDefaultCredentials = True
                Return obj_proxy
            End With
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function
End Class
