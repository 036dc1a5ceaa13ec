' Downloads a URL on a BackgroundWorker, either into a file on disk or into a decoded string, and
' reports the outcome to handlers as a cls_ADResult. DownloadToString and DownloadToFile call
' init, which resets the result and swaps in a fresh worker. They then fill the shared fields
' (URL, cookie, path, b_ToFile) and start the worker. DoWork runs ProcessDownload, which leaves
' b_bw_Success, ex_bw_Ex, s_Data and WR behind; RunWorkerCompleted reads them and raises the
' matching completed event, or goes through Failure. Because every start and Abort replaces the
' worker, an older run that is still going stops before it writes any shared state. Upload replies
' from obj_WC are forwarded as StringUploadCompleted.
Imports System.Web.HttpUtility
Imports System.Text
Imports System.IO
Imports System.Net

Public Class cls_AD
    ''' <summary>
    ''' The identity of this worker marks the current download. ProcessDownload compares its sender
    ''' against it before touching shared state, and WithEvents moves the handlers to each new
    ''' instance.
    ''' </summary>
    Private WithEvents obj_BW As New System.ComponentModel.BackgroundWorker
    Private WithEvents cls_Timer As New System.Timers.Timer
    ''' <summary>
    ''' Set only by string downloads. RunWorkerCompleted reads its ResponseUri and hands it to
    ''' DownloadToStringCompleted handlers.
    ''' </summary>
    Private WR As WebResponse
    ''' <summary>
    ''' Replaced by init, Abort and Failure, so a handler that kept an earlier result keeps its own
    ''' object.
    ''' </summary>
    Public cls_ADR As New cls_ADResult
    Public cls_iProxyDetails As New cls_ProxyDetails
    Private pen_AT As pen_ActionType = pen_ActionType.Download2String
    ''' <summary>
    ''' Chooses the branch in ProcessDownload and RunWorkerCompleted, and which event Failure
    ''' raises.
    ''' </summary>
    Private b_ToFile As Boolean
    Private s_Data As String
    Private b_wr_e_reason As String = ""
    Private s_vUrl As String
    Private s_vFnp As String
    Private s_iCookie As String = ""
    ''' <summary>
    ''' Written on the worker thread and read in RunWorkerCompleted; ex_bw_Ex holds the exception
    ''' when this is False.
    ''' </summary>
    Private b_bw_Success As Boolean
    Private ex_bw_Ex As Exception
    Private b_BlockFinishEvent As Boolean
    Private s_iUrl_caption As String = ""

    Private l_SecondsElapsed As Integer = 0
    Public WithEvents obj_WC As New cls_WCx
    ''' <summary>
    ''' Without an argument, the default cls_ProxyDetails has b_UseProxy False, so file downloads
    ''' set no proxy.
    ''' </summary>
    Public Sub New(Optional ByVal cls_PDetails As cls_ProxyDetails = Nothing)
        If cls_PDetails IsNot Nothing Then
            cls_iProxyDetails = cls_PDetails
        End If


    End Sub
    Private Enum pen_ActionType
        Download2String = 0
        Download2File = 1
        UploadFile = 2
    End Enum
    ''' <summary>
    ''' Replacing the WithEvents worker unhooks the old one, so a download still running cannot
    ''' raise completion events here, and ProcessDownload stops it before it writes the file or the
    ''' fields.
    ''' </summary>
    Public Sub Abort()
        b_BlockFinishEvent = True
        cls_ADR = New cls_ADResult()
        cls_Timer.Enabled = True
        obj_BW = New System.ComponentModel.BackgroundWorker()
    End Sub
    Public Sub DownloadToString(ByVal s_url As String, Optional ByVal s_Cookie As String = "")
        Try

            ' init must come first: it replaces the worker, so the fields set below belong to this
            ' run and RunWorkerAsync starts the new instance.
            init()

            ' An empty cookie means no Cookie header is sent.
            s_iCookie = s_Cookie
            b_ToFile = False
            s_vUrl = s_url
            obj_BW.RunWorkerAsync()

        Catch ex As Exception
            ' Errors reach handlers as a completed event with b_Success False rather than as an
            ' exception.
            Failure(ex)
        End Try
    End Sub
    Public Sub DownloadToFile(ByVal s_url As String, ByVal s_fnp As String, ByVal s_url_caption As String)
        Try
            init()
            ' The caption is only copied into the result for handlers.
            s_iUrl_caption = s_url_caption
            b_ToFile = True
            s_vFnp = s_fnp
            s_vUrl = s_url
            obj_BW.RunWorkerAsync()

        Catch ex As Exception
            Failure(ex)
        End Try
    End Sub
    Private Sub obj_WC_UploadStringCompleted(ByVal sender As Object, ByVal e As System.Net.UploadStringCompletedEventArgs) Handles obj_WC.UploadStringCompleted
        Try
            Dim s_R As String = ""
            ' A null result, or a failed or cancelled upload (whose e.Result would throw), is turned
            ' into "" so handlers always receive a string.
            If e.Error IsNot Nothing OrElse e.Cancelled OrElse e.Result Is Nothing Then
                s_R = ""
            Else
                s_R = e.Result
            End If

            RaiseEvent StringUploadCompleted(s_R)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The sender is the worker instance, which ProcessDownload uses to tell whether this run has
    ''' been superseded.
    ''' </summary>
    Private Sub obj_BW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles obj_BW.DoWork


        ' Both download kinds go through ProcessDownload; b_ToFile, not this value, picks file or
        ' string.
        Select Case pen_AT

            Case pen_ActionType.Download2File
                ProcessDownload(sender)
            Case pen_ActionType.Download2String
                ProcessDownload(sender)


            Case pen_ActionType.UploadFile

        End Select
    End Sub

    Private Sub obj_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles obj_BW.RunWorkerCompleted
        Try


            l_SecondsElapsed = 0
            cls_Timer.Stop()
            ' The download threw, so Failure reports ex_bw_Ex with a fresh result.
            If Not b_bw_Success Then
                Failure(ex_bw_Ex)
                Exit Sub
            End If
            If b_ToFile Then
                With cls_ADR
                    .b_Success = True
                    .s_Url = s_vUrl
                    .s_UrlCaption = s_iUrl_caption
                    .s_Data = s_Data
                    .s_FNP = s_vFnp
                End With
                ' File downloads keep no response, so handlers receive Nothing in its place.
                RaiseEvent DownloadToFileCompleted(cls_ADR, Nothing)
                Exit Sub
            End If

            If WR Is Nothing Then
                cls_ADR.b_Success = False

                RaiseEvent DownloadToStringCompleted(cls_ADR, Nothing)

            Else
                ' DetectRedirect fills b_Redirect and s_RedirectUrl before the result fields are
                ' set below.
                DetectRedirect()
                With cls_ADR
                    .s_ActiveHost = WR.ResponseUri.AbsoluteUri
                    .b_Success = True
                    .s_Url = s_vUrl
                    .s_Data = s_Data
                End With

                RaiseEvent DownloadToStringCompleted(cls_ADR, WR)

            End If

        Catch ex As Exception
            lex(ex)
        End Try

    End Sub
    Public Event DownloadToStringCompleted(ByVal cls_ADResult As cls_ADResult, ByRef obj_WR As WebResponse)
    Public Event DownloadToFileCompleted(ByVal cls_ADResult As cls_ADResult, ByRef obj_WR As WebResponse)
    Public Event StringUploadCompleted(ByVal s_ServerReply As String)
    ''' <summary>
    ''' o_BW is the worker running it. Once Abort or a new download has replaced that worker, it
    ''' leaves the file, the fields and cls_ADR to the new one.
    ''' </summary>
    Private Sub ProcessDownload(ByVal o_BW As Object)

        Try ' download file to disk

            Dim bt_Buff(1023) As Byte
            If b_ToFile Then
                Dim wrq_File As HttpWebRequest = HttpWebRequest.Create(s_vUrl)
                Dim wrs_File As HttpWebResponse
                Dim br_Reader As BinaryReader
                Dim fs_Target As FileStream
                Dim bt_Data() As Byte
                With wrq_File
                    ' 10000 ms, that is 10 seconds, for GetResponse on file downloads; the string
                    ' branch keeps the default.
                    .Timeout = 10000
                    ' Only file downloads apply cls_iProxyDetails; string requests use the default
                    ' proxy settings.
                    If cls_iProxyDetails.b_UseProxy Then wrq_File.Proxy = GetProxy()
                    Dim suggestedUserAgent As String = "rua"
                    .UserAgent = suggestedUserAgent
                End With
                wrs_File = wrq_File.GetResponse()
                Using wrs_File
                    br_Reader = New BinaryReader(wrs_File.GetResponseStream())
                    ' Checked before the file is opened, because FileMode.Create truncates an
                    ' existing file at s_vFnp.
                    If o_BW IsNot obj_BW Then Exit Sub
                    fs_Target = New FileStream(s_vFnp, FileMode.Create, FileAccess.Write, FileShare.Write)
                    Using fs_Target
                        ' Reads the body to its end, also when the server sends no Content-Length
                        ' (chunked).
                        Dim ms_Body As New MemoryStream
                        ' The whole body is buffered in memory and then written in one call.
                        br_Reader.BaseStream.CopyTo(ms_Body)
                        bt_Data = ms_Body.ToArray()
                        fs_Target.Write(bt_Data, 0, bt_Data.Length)
                        fs_Target.Close()
                        br_Reader.Close()
                    End Using
                End Using
                If o_BW IsNot obj_BW Then Exit Sub
                ' A zero-length body leaves b_Success unchanged here.
                If bt_Data.Length <> 0 Then cls_ADR.b_Success = True
            Else
                Dim q As HttpWebRequest = HttpWebRequest.Create(s_vUrl)
                ' Sends no Windows credentials, whatever server the address names.
                q.UseDefaultCredentials = False


                If s_iCookie <> "" Then q.Headers.Set(HttpRequestHeader.Cookie, s_iCookie)

                Dim suggestedUserAgent As String = "rua"
                q.UserAgent = suggestedUserAgent

                ' Redirects are followed, so the stored response and its ResponseUri belong to the
                ' final address.
                q.AllowAutoRedirect = True
                q.Headers.Add(HttpRequestHeader.AcceptCharset, "utf8")
                Dim wr_Run As WebResponse = q.GetResponse()

                ' actual magic begins here! 
                Dim o_RegContentType As System.Text.RegularExpressions.Match = _
                    System.Text.RegularExpressions.Regex.Match(wr_Run.ContentType, "(charset|encoding)=(.+)$")
                ' Candidates in order: the header charset, then the meta tag charset. The first
                ' name GetEncoding accepts is used.
                Dim encodingsFound As New List(Of String)
                If (o_RegContentType.Success) Then
                    encodingsFound.Add(o_RegContentType.Groups(2).Value)
                End If


                Dim data As New List(Of Byte)
                Dim targetStream As Stream = wr_Run.GetResponseStream()


                Dim buff As Byte() = New Byte(1) {}
                ' Reads one byte at a time until Read returns 0 at the end of the stream.
                While (targetStream.Read(buff, 0, 1) > 0)
                    data.Add(buff(0))
                End While
                targetStream.Close()
                ' A superseded run stops here, before it overwrites WR or s_Data.
                If o_BW IsNot obj_BW Then Exit Sub
                WR = wr_Run
                If Not b_ToFile Then
                    Dim encoding As Encoding = Nothing
                    Dim bytes() As Byte = data.ToArray()
                    Dim temporaryDecodedString As String
                    ' The ASCII text is used only to search for the meta tag, whose markup is
                    ' plain ASCII.
                    temporaryDecodedString = System.Text.Encoding.ASCII.GetString(bytes)
                    Dim o_RegMetaTag As System.Text.RegularExpressions.Match = _
                    System.Text.RegularExpressions.Regex.Match(temporaryDecodedString, _
                    "<meta http-equiv=""Content-Type"" content="".*charset=(.+)""[^>]*>")
                    If (o_RegMetaTag.Success) Then
                        encodingsFound.Add(o_RegMetaTag.Groups(1).Value)

                    End If

                    For Each encodingName As String In encodingsFound
                        Try
                            ' An unknown name throws ArgumentException and leaves encoding
                            ' Nothing, so the loop tries the next candidate.
                            encoding = System.Text.Encoding.GetEncoding(encodingName)
                        Catch ex As ArgumentException

                        End Try

                        If (encoding IsNot Nothing) Then
                            Exit For
                        End If
                    Next
                    If (encoding Is Nothing) Then
                        ' Falls back to the system default encoding when no candidate was found or
                        ' accepted.
                        encoding = Encoding.Default
                    End If
                    ' Entities such as &amp; become their characters after decoding.
                    Dim s_ResultStr = HtmlDecode(encoding.GetString(bytes))
                    s_Data = s_ResultStr

                End If


            End If
            ' Reached only by the current worker, since both branches exit early when superseded.
            b_bw_Success = True
            cls_ADR.s_ReasonDesc = "ok"
        Catch ex As Exception
            System.Diagnostics.Debug.Print("cls_ad ex: " & ex.Message & vbNewLine & "-->url:" & s_vUrl)
            ' A superseded run's error is dropped so it cannot overwrite the newer run's result.
            If o_BW IsNot obj_BW Then Exit Sub
            b_bw_Success = False
            ex_bw_Ex = ex
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Reads Location from the stored response. A missing header gives Nothing, which VB compares
    ''' as equal to "", so no redirect is recorded. Errors are swallowed so completion still
    ''' proceeds.
    ''' </summary>
    Private Sub DetectRedirect()
        Try

            Dim s_Redirect As String = ""

            If WR IsNot Nothing Then
                s_Redirect = WR.Headers.Get("Location")

                If s_Redirect <> "" Then
                    cls_ADR.b_Redirect = True
                    cls_ADR.s_RedirectUrl = s_Redirect
                    cls_ADR.s_ActiveHost = WR.ResponseUri.AbsoluteUri
                End If

            End If


        Catch ex As Exception
        End Try
    End Sub
    Private Sub init()
        Try

            b_BlockFinishEvent = False
            cls_ADR = New cls_ADResult
            cls_Timer.Start()

            ' One-second ticks; RunWorkerCompleted stops the timer and resets l_SecondsElapsed.
            cls_Timer.Interval = 1000
            obj_BW = New System.ComponentModel.BackgroundWorker()
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub
    Private Sub Failure(ByVal i_ex As Exception)

        Try

            ' A fresh object, so fields from the failed run do not reach handlers. If reading the
            ' message throws, the catch drops it and no event is raised.
            cls_ADR = New cls_ADResult
            cls_ADR.b_Success = False
            cls_ADR.s_ReasonDesc = i_ex.Message
            If b_ToFile Then
                RaiseEvent DownloadToFileCompleted(cls_ADR, Nothing)
            Else
                RaiseEvent DownloadToStringCompleted(cls_ADR, Nothing)
            End If


        Catch ex As Exception

        End Try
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

    ''' <summary>
    ''' With b_UseProxy False it returns an empty WebProxy that uses default credentials. Errors,
    ''' such as a bad address or port, are logged and give Nothing, and assigning Nothing to a
    ''' request's Proxy means no proxy.
    ''' </summary>
    Public Function GetProxy() As System.Net.WebProxy
        Try

            With cls_iProxyDetails

                Dim proxyObj As New WebProxy()

                If .b_UseProxy Then
                    proxyObj = New WebProxy(.s_ProxyIP, .i_ProxyPort)
                    ' Without this flag the proxy gets no credentials.
                    If .b_IsUsingCredentials Then

                        proxyObj.UseDefaultCredentials = False
                        proxyObj.Credentials = New NetworkCredential(.s_ProxyUserName, .s_ProxyPassword)
                    Else

                    End If
                    Return proxyObj
                Else
                    proxyObj.UseDefaultCredentials = True
                    Return proxyObj
                End If

            End With

        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function
    Public Class cls_ProxyDetails
        Public s_ProxyIP As String = ""
        Public i_ProxyPort As Integer = 0
        Public b_UseProxy As Boolean = False
        Public b_IsUsingCredentials As Boolean = False
        Public s_ProxyUserName As String = ""
        Public s_ProxyPassword As String = ""
    End Class

End Class
