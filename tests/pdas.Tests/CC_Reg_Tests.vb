Imports System.IO
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The registration and subscription jobs behind the check and the update notice.
''' The licence client is the stand-in, which refuses every activation.
''' </summary>
Public Class CC_Reg_Tests
    Inherits CC_JobTests

    ''' <summary>
    ''' Checks the registration form opened from the control centre, the update notice and the
    ''' cls_AD downloader used by the registration screen. The centre tests start from OpenCC and
    ''' read TheCC and TheReg. PageOpened counts exact "xdg-open &lt;url&gt;" lines in stubs.log and
    ''' waits up to 5 s for the count to equal i_times. The update notice's buttons must end the
    ''' process, so they run in child processes through ChildRun, and the parent checks their exit
    ''' code and output. The downloader tests start Serve, a local HttpListener whose answers go
    ''' through Reply, and wait on the completion events with PumpUntil.
    ''' </summary>
    Private Shared Function PageOpened(ByVal s_dir As String, ByVal s_url As String, ByVal i_times As Integer) As Boolean
        Dim s_log As String = Path.Combine(s_dir, "stubs.log")
        Return PumpUntil(Function() File.Exists(s_log) AndAlso File.ReadAllLines(s_log).Count(Function(x) x = "xdg-open " & s_url) = i_times, 5000)
    End Function

    <Fact>
    Public Sub Subscription_manager_shows_the_registration_over_the_disabled_centre_help_pages_and_fingerprint()
        Dim s_dir As String = OpenCC(True)
        ' The registration data set here is what the form shows; product id 3 is shown as
        ' "Intermediate".
        With cls_PDAS_Settings.cls_RegData
            .s_OrderID = "ORD-7" : .s_UserFN = "Ann" : .s_UserSN = "Lee" : .i_product_id = 3
        End With
        TheCC.cb_SubscriptionManager.PerformClick()
        Dim f As frm_Reg = TheReg()
        ' The registration form is open while the centre stays disabled; closing the form enables
        ' the centre again.
        Assert.True(f.Visible AndAlso Not TheCC.Enabled)
        Assert.Equal({"Ann", "Lee", "ORD-7", "Intermediate"}, {f.lbl_FirstName_Data.Text, f.lbl_SecondName_Data.Text, f.lbl_oid_data.Text, f.lbl_ProductID.Text})
        f.tb_Registration.SelectedIndex = 0
        f.cb_BuyNowOnLineHelp.PerformClick()
        ' The buy-now help button and the support link both open gts(305), so that page must be
        ' logged twice. A click on the logos shows the fingerprint box, which holds gts(87)
        ' followed by the hardware fingerprint hash.
        Raise(f.lbl_support, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Raise(f.pb_Logos, "OnClick", EventArgs.Empty)
        Assert.True(f.tb_cpu_id.Visible AndAlso pr4.cls_HID.s_hw_fingerprint_hash <> "")
        Assert.Equal(gts(87) & pr4.cls_HID.s_hw_fingerprint_hash, f.tb_cpu_id.Text)
        f.Close()
        Assert.True(TheCC.Enabled)
        Assert.True(PageOpened(s_dir, gts(305), 2))
    End Sub

    <Fact>
    Public Sub Activation_asks_for_an_order_id_then_shows_the_licence_clients_refusal()
        OpenCC(True)
        TheCC.cb_SubscriptionManager.PerformClick()
        Dim f As frm_Reg = TheReg()
        ' Tab 2 is the activation tab. With no order id, activating shows gts(470) and the
        ' online-help button; with ORD-1 it shows the refusal gts(467). Both boxes have the title
        ' gts(96).
        f.tb_Registration.SelectedIndex = 2
        Using ans As New MsgBoxAnswerer
            f.cb_ActivateProduct.PerformClick()
            Assert.True(f.cb_OnlineHelp2.Visible)
            f.tb_OrderId.Text = "ORD-1"
            f.cb_ActivateProduct.PerformClick()
            Assert.Equal({Tuple.Create(gts(96), gts(470)), Tuple.Create(gts(96), gts(467))}, ans.Seen)
        End Using
        ' The typed order id is kept in s_OID, and after the refusal the id box and the button are
        ' enabled again.
        Assert.Equal("ORD-1", pr4.cls_PR4_RegInfo.s_OID)
        Assert.True(f.tb_OrderId.Enabled AndAlso f.cb_ActivateProduct.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub Upgrade_button_at_10_percent_free_opens_the_activation_tab_and_the_upgrade_page()
        Dim s_dir As String = OpenCC(True)
        cls_PDAS_Settings.cls_RegData.i_product_id = 1 ' 2000 documents
        Using c As New MySqlConnection(cls_PDAS_Settings.s_DB_connection_string)
            c.Open()
            ' Inserts 1800 rows from the seq_1_to_1800 table, leaving 200 of 2000 free, which is
            ' 10 %.
            Call New MySqlCommand("INSERT INTO _documents_indexed (s_doc_title) SELECT 'doc' FROM seq_1_to_1800", c).ExecuteNonQuery()
        End Using
        TheCC.tc_ControlPanels.SelectTab(2)
        TheCC.tc_ControlPanels.SelectTab(0) ' tab 0 recounts
        ' The upgrade button hides the centre, shows the registration form on tab 2 and opens
        ' gts(478) with current_subscription=1, the product id.
        TheCC.cb_UpgradeSubscriptionPlan.PerformClick()
        Assert.True(TheReg.Visible AndAlso Not TheCC.Visible)
        Assert.Equal(2, TheReg.tb_Registration.SelectedIndex)
        Assert.True(PageOpened(s_dir, gts(478) & "?current_subscription=1", 1))
        TheReg.Close()
    End Sub

    <Fact>
    Public Sub Update_notice_shows_the_versions_go_to_update_opens_the_page_and_ends_Quit_ends()
        Dim s_dir As String = BehindTheCheck()
        ' As the check's "update-required" reply shows it.
        Dim f As frm_UpdateIsAvailiable = pdas.My.MyProject.Forms.frm_UpdateIsAvailiable
        f.Show()
        f.LL()
        ' The caption joins gts(494), a space, gts(501) and the core version; the info box holds
        ' gts(495).
        Assert.Equal({gts(494) & " " & gts(501) & s_HardcodedCoreVer, gts(495)}, {f.Text, f.tb_info.Text})
        f.Hide()
        Dim r As Tuple(Of Integer, String) = ChildRun(Inner(NameOf(Update_child_go)), s_dir)
        ' The child must exit with 0, with no "Total:" in its output, and must have printed the
        ' marker after 1.5 s. The page gts(493) with update_from set to the version must be logged
        ' once.
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:") AndAlso r.Item2.Contains("open after 1.5 s"), r.Item2)
        Assert.True(PageOpened(s_dir, gts(493) & "?update_from=" & s_HardcodedCoreVer, 1))
        r = ChildRun(Inner(NameOf(Update_child_quit)), s_dir)
        ' The Quit child must also exit with 0, with no "msgbox:" in its output.
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:") AndAlso Not r.Item2.Contains("msgbox:"), r.Item2)
    End Sub

    <ChildFact>
    Public Sub Update_child_go()
        ChDir(ChildRunDir())
        SetLocatizarion(0)
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.Show()
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.cb_GotoUpdatePage.PerformClick()
        ' The marker printed after 1.5 s shows the process was still running then. The 30 s pump
        ' gives the button time to end it, and reaching the assertion fails the child.
        Pump(1500)
        Console.WriteLine("open after 1.5 s")
        Pump(30000)
        Assert.True(False, "End was not reached")
    End Sub

    <ChildFact>
    Public Sub Update_child_quit()
        ChDir(ChildRunDir())
        SetLocatizarion(0)
        Dim ans As New MsgBoxAnswerer With {.Echo = True}
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.Show()
        ' Quit must end the process; reaching the next line fails the child.
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.cb_Quit.PerformClick()
        Assert.True(False, "End was not reached")
    End Sub

    ''' <summary>
    ''' The registration screen's downloader (cls_AD) against a local server on a free port, serving each
    ''' request on its own thread with answer(path, response) until disposed.
    ''' </summary>
    Private Shared Function Serve(ByVal answer As Action(Of String, Net.HttpListenerResponse), ByRef s_base As String) As Net.HttpListener
        ' A TcpListener on port 0 gets a free port from the system. The port is read and the
        ' listener stopped, so the HttpListener can take that port.
        Dim tl As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tl.Start()
        s_base = "http://127.0.0.1:" & CType(tl.LocalEndpoint, Net.IPEndPoint).Port & "/"
        tl.Stop()
        Dim hl As New Net.HttpListener
        hl.Prefixes.Add(s_base)
        hl.Start()
        ' A background loop takes each request and answers it on a new task, so a slow answer does
        ' not hold up the next one. GetContext throws once the listener is disposed, which ends
        ' the loop.
        Task.Run(Sub()
                     Try
                         While True
                             Dim c As Net.HttpListenerContext = hl.GetContext
                             Task.Run(Sub() answer(c.Request.Url.AbsolutePath, c.Response))
                         End While
                     Catch ex As Exception ' the listener was closed
                     End Try
                 End Sub)
        Return hl
    End Function

    Private Shared Sub Reply(ByVal r As Net.HttpListenerResponse, ByVal s_body As String, Optional ByVal i_status As Integer = 200)
        r.StatusCode = i_status
        ' SendChunked sends the body with chunked transfer coding and no content length. The body
        ' is ASCII, and Close ends the response.
        r.SendChunked = True
        Dim bt() As Byte = Text.Encoding.ASCII.GetBytes(s_body)
        r.OutputStream.Write(bt, 0, bt.Length)
        r.Close()
    End Sub

    <Fact>
    Public Sub Downloader_saves_a_chunked_reply_over_a_longer_file_and_a_replaced_download_leaves_the_new_file_alone()
        BehindTheCheck()
        Dim s_base As String = ""
        Using hl As Net.HttpListener = Serve(Sub(s_path, r)
                                                 ' /old waits 1.5 s before replying, and each reply's
                                                 ' body is its path without the leading slash.
                                                 If s_path = "/old" Then Threading.Thread.Sleep(1500)
                                                 Reply(r, s_path.Substring(1))
                                             End Sub, s_base)
            Dim ad As New cls_AD, l_done As New List(Of cls_AD.cls_ADResult)
            AddHandler ad.DownloadToFileCompleted, Sub(res As cls_AD.cls_ADResult, ByRef wr As Net.WebResponse) l_done.Add(res)
            Dim s_fnp As String = Path.Combine(CurDir(), "update.bin")
            ' The target already holds a longer text, so reading back exactly "new" shows the
            ' whole file was replaced and no tail of the old text is left.
            File.WriteAllText(s_fnp, "longer than the reply")
            ad.DownloadToFile(s_base & "new", s_fnp, "")
            Assert.True(PumpUntil(Function() l_done.Count = 1, 5000))
            Assert.True(l_done(0).b_Success, l_done(0).s_ReasonDesc)
            Assert.Equal("new", File.ReadAllText(s_fnp))
            ' A download started while an earlier one still waits for its reply.
            ad.DownloadToFile(s_base & "old", Path.Combine(CurDir(), "old.bin"), "")
            Pump(500)
            ' The second download, to update.bin, finishes first. After the /old reply arrives,
            ' update.bin still holds "new" and old.bin is never written.
            ad.DownloadToFile(s_base & "new", s_fnp, "")
            Assert.True(PumpUntil(Function() l_done.Count = 2, 5000))
            Pump(2000) ' the earlier one gets its reply
            Assert.Equal("new", File.ReadAllText(s_fnp))
            Assert.False(File.Exists(Path.Combine(CurDir(), "old.bin")))
        End Using
    End Sub

    <Fact>
    Public Sub Downloader_downloads_into_a_missing_folder_fail_and_free_their_connection_a_failed_upload_is_reported()
        BehindTheCheck()
        Dim s_base As String = ""
        Using hl As Net.HttpListener = Serve(Sub(s_path, r) Reply(r, "reply", If(s_path = "/upload", 500, 200)), s_base)
            Dim ad As New cls_AD, l_done As New List(Of cls_AD.cls_ADResult), l_replies As New List(Of String)
            AddHandler ad.DownloadToFileCompleted, Sub(res As cls_AD.cls_ADResult, ByRef wr As Net.WebResponse) l_done.Add(res)
            AddHandler ad.StringUploadCompleted, Sub(s) l_replies.Add(s)
            ' A reply left open holds one of the client's two connections to the server; with both held,
            ' the third download would wait for its 10 s timeout.
            For Each s_fnp As String In {"missing/a.bin", "missing/b.bin", "c.bin"}
                Dim i_before As Integer = l_done.Count
                ad.DownloadToFile(s_base & "file", Path.Combine(CurDir(), s_fnp), "")
                Assert.True(PumpUntil(Function() l_done.Count > i_before, 15000))
            Next
            ' The two downloads into the missing folder fail, and the third, to c.bin, succeeds
            ' within its wait.
            Assert.Equal({False, False, True}, l_done.Select(Function(x) x.b_Success))
            Assert.Equal("reply", File.ReadAllText(Path.Combine(CurDir(), "c.bin")))
            ' The upload goes to /upload, which answers with status 500; StringUploadCompleted is
            ' then raised with an empty string.
            ad.obj_WC.UploadStringAsync(New Uri(s_base & "upload"), "data")
            Assert.True(PumpUntil(Function() l_replies.Count = 1, 5000))
            Assert.Equal("", l_replies(0))
        End Using
    End Sub
End Class
