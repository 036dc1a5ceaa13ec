Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Linq
Imports MySql.Data.MySqlClient
Imports Xunit
Imports cls_pdas_shared.SharedEnums
Imports PDAS_WinSrv_core

''' <summary>
''' The core as the service starts it: a settings file in a temp folder (the test database, a
''' temp data root), gd._g_init(True), rows in _queue with their originals, then the queue
''' manager's work. Each test stops the queue manager at its end.
''' </summary>
Public Class CoreServiceTests
    Implements IDisposable

    ''' <summary>
    ''' The starting folder is kept so Dispose can return to it, because the tests ChDir into their
    ''' own folder and the settings manager reads and writes pdas_settings.xml in the current
    ''' folder.
    ''' </summary>
    Private ReadOnly s_old_dir As String = CurDir()
    ''' <summary>
    ''' Each test instance gets its own folder, so its settings file, data root and result files
    ''' never meet another test's.
    ''' </summary>
    Private ReadOnly s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_core_test_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' This one connection string goes into both the core's settings file and this class's own _sql
    ''' helper, so both sides work on the same database.
    ''' </summary>
    Private ReadOnly s_conn As String = TestDb.CreateFresh()

    ''' <summary>
    ''' The search test quotes this text's second sentence, from "Several members" up to " The
    ''' engineers", and checks where that passage lies in both texts.
    ''' </summary>
    Private Const s_text_a As String = "The committee met on Tuesday to review the harbour plans. Several members argued that the " &
        "new breakwater would shift the sand banks northwards and close the fishing channel within a decade. " &
        "The engineers replied that their models showed only minor changes near the old lighthouse. " &
        "After a long debate the committee asked for an independent survey before any money is spent."

    ''' <summary>
    ''' The settings file has to exist in the current folder before gd._g_init runs, so it is
    ''' written first.
    ''' </summary>
    Private Sub _start_core(Optional ByVal b_beacon As Boolean = False)
        _write_settings(b_beacon)
        gd._g_init(True)
    End Sub

    ''' <summary>
    ''' The folder is created before ChDir, which would fail on a missing folder. Port 4242 is what
    ''' the beacon test expects to read back as "pdas server:4242".
    ''' </summary>
    Private Sub _write_settings(Optional ByVal b_beacon As Boolean = False)
        Directory.CreateDirectory(s_dir)
        ChDir(s_dir)
        Dim settings As New ep_cls_pdas_Settings.cls_PDAS_Settings With {.s_DB_connection_string = s_conn,
            .s_pdas_db_root = Path.Combine(s_dir, "data"), .b_isUDPBroadCastServerActive = b_beacon, .i_PDAS_Port = 4242}
        Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._GlobalSettings_Write(settings)
    End Sub

    ''' <summary>
    ''' Writes the original as &lt;id&gt;.&lt;ext&gt; under the originals folder, then queues the row.
    ''' </summary>
    Private Sub _queue(ByVal i_id As Integer, ByVal s_title As String, ByVal pen_action As pen_DocAction, ByVal s_text As String)
        ' The original is stored as the queue id plus the title's extension: id 2 with "essay.txt"
        ' gives "2.txt". Nothing here creates the originals folder, so it must already exist.
        File.WriteAllText(Path.Combine(s_dir, "data", "_documents_originals", i_id & Path.GetExtension(s_title)), s_text)
        ' The MD5 is written as uppercase hex without dashes. Two rows with the same text
        ' therefore get the same s_md5, which the duplicate test relies on.
        Dim s_md5 As String = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(s_text))).Replace("-", "")
        ' The file is written before the row, so it already exists when the row appears with
        ' i_status 0 (waiting). The action is stored as its number: Index is 1 and Search is 2.
        _sql("INSERT INTO _queue (id, s_doc_title, i_action_type, i_status, s_md5) VALUES (@id, @t, @a, 0, @m)",
             New MySqlParameter("@id", i_id), New MySqlParameter("@t", s_title), New MySqlParameter("@a", CInt(pen_action)), New MySqlParameter("@m", s_md5))
    End Sub

    ''' <summary>
    ''' Each call opens its own connection, separate from the core's, and returns the first column
    ''' of the first row. MySQL returns COUNT(*) as a Long, which is why the asserts compare counts
    ''' with 0L, 1L and 1000L.
    ''' </summary>
    Private Function _sql(ByVal s_sql As String, ParamArray prm() As MySqlParameter) As Object
        Using c As New MySqlConnection(s_conn)
            c.Open()
            Using cmd As New MySqlCommand(s_sql, c)
                cmd.Parameters.AddRange(prm)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The condition is polled every 100 ms for up to 30 s. The result is False after the timeout,
    ''' so callers assert on it instead of hanging.
    ''' </summary>
    Private Shared Function _wait_for(ByVal f As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < 30000
            If f() Then Return True
            Threading.Thread.Sleep(100)
        End While
        Return False
    End Function

    Private Sub _wait_queue_empty()
        ' The queue counts as worked once no rows are left in _queue. The tests then read each
        ' outcome from _completed by its queue id.
        Assert.True(_wait_for(Function() CInt(_sql("SELECT COUNT(*) FROM _queue")) = 0), "the queue was not worked")
    End Sub

    ''' <summary>
    ''' The column name is joined into the SQL text, while the queue id is passed as a parameter.
    ''' </summary>
    Private Function _completed(ByVal i_queue_id As Integer, ByVal s_column As String) As Object
        Return _sql("SELECT " & s_column & " FROM _completed WHERE i_queue_id = @q", New MySqlParameter("@q", i_queue_id))
    End Function

    ''' <summary>
    ''' The beacon and the queue manager are stopped first, and the test waits up to 30 s for
    ''' b_IsBuisy to clear. A failure to delete the folder is ignored.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If gd.cls_UDP_Beacon IsNot Nothing Then gd.cls_UDP_Beacon._stop()
        If gd.cls_QM IsNot Nothing Then
            gd.cls_QM._stop()
            _wait_for(Function() Not gd.cls_QM.b_IsBuisy)
        End If
        ChDir(s_old_dir)
        Try
            Directory.Delete(s_dir, True)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub Queued_index_row_ends_completed_with_an_indexed_document()
        _start_core()
        _queue(1, "harbour.txt", pen_DocAction.Index, s_text_a)
        _wait_queue_empty()

        ' A finished index row records status 4 (Finished), and its i_indexed_id is the id of the
        ' one row in _documents_indexed.
        Assert.Equal(CInt(pen_DocStatus.Finished), CInt(_completed(1, "i_status")))
        Assert.Equal("harbour.txt", _sql("SELECT s_doc_title FROM _documents_indexed"))
        Assert.Equal(_sql("SELECT id FROM _documents_indexed"), _completed(1, "i_indexed_id"))
    End Sub

    <Fact>
    Public Sub Queued_search_quoting_an_indexed_document_ends_with_percentages_and_an_xml_result()
        _start_core()
        _queue(1, "harbour.txt", pen_DocAction.Index, s_text_a)
        _wait_queue_empty()
        ' The length runs up to " The engineers", so the passage ends with the sentence's period
        ' but leaves out the space after it.
        Dim s_passage As String = s_text_a.Substring(s_text_a.IndexOf("Several members"), s_text_a.IndexOf(" The engineers") - s_text_a.IndexOf("Several members"))
        Dim s_search As String = "My essay on coastal towns begins with a quotation from the minutes. " & s_passage &
            " I then describe how the town grew around its market square and the railway station."
        _queue(2, "essay.txt", pen_DocAction.Search, s_search)
        _wait_queue_empty()

        Assert.Equal(CInt(pen_DocStatus.Finished), CInt(_completed(2, "i_status")))
        Dim i_pl As Integer = CInt(_completed(2, "i_percent_plagiarism"))
        ' Only part of the essay is quoted, so the plagiarism share must lie strictly between 0
        ' and 100, and the original share must be the rest.
        Assert.InRange(i_pl, 1, 99)
        Assert.Equal(100 - i_pl, CInt(_completed(2, "i_percent_original")))

        ' The XML result is named after the queue id. Exactly one feature is expected, because
        ' only one indexed document matches.
        Dim xd As XDocument = XDocument.Load(Path.Combine(s_dir, "data", "_xml_results", "2.xml"))
        Dim fe As XElement = xd.Root.Elements("feature").Single()
        Assert.Equal(_sql("SELECT id FROM _documents_indexed").ToString, fe.Attribute("source_reference").Value)
        Assert.Equal("harbour.txt", fe.Attribute("source_title").Value)
        ' this_offset locates the passage in the searched text and source_offset locates it in the
        ' indexed original; this_length is the passage's length.
        Assert.Equal(s_search.IndexOf(s_passage), CInt(fe.Attribute("this_offset").Value))
        Assert.Equal(s_passage.Length, CInt(fe.Attribute("this_length").Value))
        Assert.Equal(s_text_a.IndexOf(s_passage), CInt(fe.Attribute("source_offset").Value))
    End Sub

    <Fact>
    Public Sub Document_in_a_format_with_no_engine_ends_with_errors_and_its_reason()
        _start_core()
        ' The content is only the text "%PDF-1.4" under a .pdf title. The expected meta info is
        ' the error name, a space and the reason, and nothing may reach _documents_indexed.
        _queue(1, "scan.pdf", pen_DocAction.Index, "%PDF-1.4")
        _wait_queue_empty()

        Assert.Equal(CInt(pen_DocStatus.processed_w_errors), CInt(_completed(1, "i_status")))
        Assert.Equal(pen_DocErrors.DLFailure.ToString & " rc_format_not_supported", _completed(1, "s_meta_info"))
        Assert.Equal(0L, _sql("SELECT COUNT(*) FROM _documents_indexed"))
    End Sub

    <Fact>
    Public Sub Second_index_of_the_same_text_ends_already_indexed()
        _start_core()
        _queue(1, "harbour.txt", pen_DocAction.Index, s_text_a)
        ' Both rows have the same text but different titles, so their MD5 values match. The second
        ' row must end with AlreadyIndexed and leave a single indexed row.
        _queue(2, "harbour copy.txt", pen_DocAction.Index, s_text_a)
        _wait_queue_empty()

        Assert.Equal(CInt(pen_DocStatus.processed_w_errors), CInt(_completed(2, "i_status")))
        Assert.StartsWith(pen_DocErrors.AlreadyIndexed.ToString, CStr(_completed(2, "s_meta_info")))
        Assert.Equal(1L, _sql("SELECT COUNT(*) FROM _documents_indexed"))
    End Sub

    <Fact>
    Public Sub Index_at_full_capacity_ends_out_of_quota()
        ' seq_1_to_1000 is MariaDB's sequence table. This fills the store with 1000 filler rows
        ' before the core starts, and the test expects that count to stay at 1000.
        _sql("INSERT INTO _documents_indexed (s_doc_title, s_md5) SELECT 'filler', seq FROM seq_1_to_1000")
        _start_core()
        _queue(1, "harbour.txt", pen_DocAction.Index, s_text_a)
        _wait_queue_empty()

        Assert.Equal(CInt(pen_DocStatus.processed_w_errors), CInt(_completed(1, "i_status")))
        Assert.StartsWith(pen_DocErrors.OutOfQuota.ToString, CStr(_completed(1, "s_meta_info")))
        Assert.Equal(1000L, _sql("SELECT COUNT(*) FROM _documents_indexed"))
    End Sub

    <Fact>
    Public Sub Service_picks_up_and_clears_a_reinit_written_by_another_process()
        ' The core runs under mono-service as the README starts it; this process writes the command,
        ' as the control centre does.
        _write_settings()
        Dim s_log As String = Path.Combine(s_dir, "data", "PDAS_core_log.txt")
        ' Each call builds a polling condition for one text. An IOException, such as a log not yet
        ' created, returns False so the wait goes on.
        Dim f_logged As Func(Of String, Func(Of Boolean)) = Function(s) Function()
                                                                          Try
                                                                              Return File.ReadAllText(s_log).Contains(s)
                                                                          Catch ex As IOException
                                                                              Return False
                                                                          End Try
                                                                      End Function
        ' mono-service runs the core from the test's output folder. --no-daemon keeps it as a
        ' child process, and the working folder is s_dir so the core finds the settings file
        ' written there.
        Using p As Process = Process.Start(New ProcessStartInfo("mono-service", "--no-daemon -l:core.lock """ & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PDASWinSrvcore.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = s_dir})
            Try
                Assert.True(_wait_for(f_logged("enter: core._start")), "the service did not start")
                Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._reg_value_write("command", "reinit")
                Assert.True(_wait_for(f_logged("svc reinit called!")), "reinit was not picked up")
                ' CStr(Nothing) is "" in VB, so a deleted value passes this check as well as an
                ' emptied one.
                Assert.True(_wait_for(Function()
                                          Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(".DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server")
                                              Return CStr(k.GetValue("command")) = ""
                                          End Using
                                      End Function), "the command was not cleared")
                ' the new queue manager works the queue
                _queue(1, "scan.pdf", pen_DocAction.Index, "%PDF-1.4")
                _wait_queue_empty()
            Finally
                ' kill sends the default signal to the service's process, and the test then waits
                ' up to 10 s for it to end.
                Process.Start("kill", p.Id.ToString).WaitForExit()
                p.WaitForExit(10000)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Beacon_datagram_arrives_on_the_address_setting()
        ' The listener is bound before the core starts so the first datagram is not missed. The 5
        ' s timeout makes Receive throw instead of blocking forever.
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 11000))
            udp.Client.ReceiveTimeout = 5000
            _start_core(b_beacon:=True)
            Dim ep As New IPEndPoint(IPAddress.Any, 0)
            Assert.Equal("pdas server:4242", Text.Encoding.ASCII.GetString(udp.Receive(ep)))
            ' each tick's socket is closed after its send: eight more ticks open no handles
            Dim i_fds As Integer = Directory.GetFileSystemEntries("/proc/self/fd").Length
            For i As Integer = 1 To 8 : udp.Receive(ep) : Next
            Assert.InRange(Directory.GetFileSystemEntries("/proc/self/fd").Length - i_fds, -8, 3)
        End Using
    End Sub

    <Fact>
    Public Sub Result_processor_used_for_two_searches_writes_each_its_own_records()
        _start_core()
        ' One processor handles both documents. 2.xml must hold only the second document's
        ' feature, with this_offset 20 (10 × 2) and not also the first document's 10.
        Dim rp As New cls_ResultProcessor
        For i_id As Integer = 1 To 2
            Dim dsr As New cls_pdas_Searcher2.cls_DocSearchResults
            dsr.lst_SuspectedDocs.Add(New cls_pdas_Searcher2.cls_SuspectedDoc With {.l_doc_id = i_id})
            dsr.lst_SuspectedDocs(0).lst_FPSections.Add(New cls_pdas_Searcher2.cls_PSection With {.i_od_Offset = 10 * i_id, .i_od_Length = 5})
            rp.ProcessResult(dsr, New cls_pdas_shared.cls_Document With {.i_id_main_queue = i_id})
        Next
        Dim fe As XElement = XDocument.Load(Path.Combine(s_dir, "data", "_xml_results", "2.xml")).Root.Elements("feature").Single()
        Assert.Equal("20", fe.Attribute("this_offset").Value)
    End Sub

    <Fact>
    Public Sub Tool_writing_much_to_its_error_stream_still_returns_its_output()
        ' The command writes 200000 bytes to the error stream and then "done" to the output. The
        ' task is bounded at 20 s, so a read that never ends fails the test instead of hanging it.
        Dim t As Task(Of String) = Task.Run(Function() New cls_ConsoleManager().ExecuteAndReadOutput("sh", "-c ""head -c 200000 /dev/zero >&2; echo done"""))
        Assert.True(t.Wait(20000), "the read of the output never ended")
        Assert.Equal("done", t.Result.Trim())
    End Sub

    <Fact>
    Public Sub Empty_file_deserializes_to_nothing_and_is_left_unlocked()
        Directory.CreateDirectory(s_dir)
        Dim s_fnp As String = Path.Combine(s_dir, "empty.bin")
        File.WriteAllText(s_fnp, "")
        Assert.Null(New cls_Serializer()._de_serialize_from_file(s_fnp))
        ' Opening with FileShare.None throws an IOException while any other handle to the file is
        ' open, so this line fails the test if the deserializer left the file open.
        Using New FileStream(s_fnp, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

End Class
