Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Test helpers for the control centre (run under Xvfb with xunit's -parallel none, so tests run on
''' the main thread and may create forms):
''' Pump / PumpUntil work the message loop; MsgBoxAnswerer answers message boxes; ChildRun and
''' ChildFact run a path that ends in VB's End in a child test host; BehindTheCheck sets up the state
''' the splash leaves, without passing the licence check.
''' </summary>
Public Module Harness

    ''' <summary>Works the message loop for ms milliseconds.</summary>
    Public Sub Pump(ByVal ms As Integer)
        PumpUntil(Function() False, ms)
    End Sub

    ''' <summary>Works the message loop until cond is true (returns True) or timeout_ms pass (False).</summary>
    Public Function PumpUntil(ByVal cond As Func(Of Boolean), ByVal timeout_ms As Integer) As Boolean
        If tmr_StrayBoxes Is Nothing Then
            tmr_StrayBoxes = New Timer With {.Interval = 1000, .Enabled = True}
            AddHandler tmr_StrayBoxes.Tick, AddressOf _close_stray_boxes
        End If
        Dim sw As Stopwatch = Stopwatch.StartNew
        While sw.ElapsedMilliseconds < timeout_ms
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(10)
        End While
        Return cond()
    End Function

    Private tmr_StrayBoxes As Timer
    Private ReadOnly dic_box_since As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' A message box that no answerer closed within 15 s (e.g. from a centre a test left polling) is
    ''' closed with Cancel and reported, so the run goes on instead of waiting for ever.
    ''' </summary>
    Private Sub _close_stray_boxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            If Not dic_box_since.ContainsKey(f) Then dic_box_since(f) = Now
            If (Now - dic_box_since(f)).TotalSeconds < 15 Then Continue For
            Console.WriteLine("stray message box closed: " & f.Text & " | " & CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            dic_box_since.Remove(f)
            f.DialogResult = DialogResult.Cancel
        Next
    End Sub

    ''' <summary>
    ''' A temp folder holding a pdas_settings.xml (the default settings, pointed at the given database
    ''' and at the data root &lt;folder&gt;/root), with PDAS_STUB_LOG and PDAS_SCM_DIR set to paths inside it.
    ''' </summary>
    Public Function NewSettingsFolder(ByVal s_conn As String) As String
        Dim s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_cc_test_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(s_dir)
        Environment.SetEnvironmentVariable("PDAS_STUB_LOG", Path.Combine(s_dir, "stubs.log"))
        Environment.SetEnvironmentVariable("PDAS_SCM_DIR", Path.Combine(s_dir, "scm"))
        Dim st As New ep_cls_pdas_Settings.cls_PDAS_Settings
        st.s_DB_connection_string = s_conn
        st.s_pdas_db_root = Path.Combine(s_dir, "root")
        st.s_ResultsBinaryExportDirectory = st.s_fp_xml_results
        Dim s_old As String = CurDir()
        ChDir(s_dir)
        Try
            Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._GlobalSettings_Write(st)
        Finally
            ChDir(s_old)
        End Try
        Return s_dir
    End Function

    ''' <summary>
    ''' The state the splash leaves behind the licence check: a fresh test database, a settings folder
    ''' (NewSettingsFolder) as the current folder, the settings read into gd.cls_PDAS_Settings, the
    ''' strings loaded and the log started. Returns the folder.
    ''' </summary>
    Public Function BehindTheCheck() As String
        ' Forms an earlier test left open (with their timers) would act on this test's state.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            For Each fi As FieldInfo In f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
                If fi.FieldType Is GetType(Timer) Then CType(fi.GetValue(f), Timer)?.Stop()
            Next
            f.Dispose()
        Next
        Dim s_dir As String = NewSettingsFolder(TestDb.CreateFresh())
        ChDir(s_dir)
        Call New ep_cls_pdas_Settings.cls_pdas_SettingsManager()._GlobalSettings_Read(gd.cls_PDAS_Settings)
        SetLocatizarion(0)
        InitLogging()
        Return s_dir
    End Function

    Private Const s_ChildVar As String = "PDAS_TEST_CHILD_RUN"

    ''' <summary>
    ''' Inside a child run, the folder ChildRun was given (the test runner moves to its own folder, so
    ''' the inner test goes back with ChDir(ChildRunDir())); elsewhere "".
    ''' </summary>
    Public Function ChildRunDir() As String
        Return If(Environment.GetEnvironmentVariable(s_ChildVar), "")
    End Function

    ''' <summary>
    ''' Runs one test (full name "Class.Method" with namespace) in a child test host, with
    ''' ChildRunDir() = s_dir, from the test dll s_dll (default: this one); returns its exit code and
    ''' its output (stdout and stderr). A run that reached End has exit code 0 and no "Total:" summary.
    ''' </summary>
    Public Function ChildRun(ByVal s_test As String, ByVal s_dir As String, Optional ByVal s_dll As String = "") As Tuple(Of Integer, String)
        Dim psi As New ProcessStartInfo("mono")
        psi.Arguments = """" & Environment.GetCommandLineArgs()(0) & """ """ & If(s_dll = "", GetType(Harness).Assembly.Location, s_dll) &
                        """ -method """ & s_test & """ -noshadow -parallel none"
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables(s_ChildVar) = s_dir
        Using p As Process = Process.Start(psi)
            Dim t_err = p.StandardError.ReadToEndAsync()
            Dim s_out As String = p.StandardOutput.ReadToEnd()
            If Not p.WaitForExit(120000) Then p.Kill()
            Return Tuple.Create(p.ExitCode, s_out & t_err.Result)
        End Using
    End Function
End Module

''' <summary>A test that runs only inside a child run (ChildRun); elsewhere it is skipped.</summary>
Public Class ChildFactAttribute
    Inherits FactAttribute
    Public Sub New()
        If ChildRunDir() = "" Then Skip = "runs only in a child run"
    End Sub
End Class

''' <summary>
''' Answers the program's message boxes (Mono's MessageBoxForm) from a Forms timer: records caption
''' and text of each box (printed to stdout when Echo is set, as "msgbox: caption | text") and closes
''' it with the next queued answer (Cancel when none is queued), once it has been open MinOpenMs.
''' </summary>
Public Class MsgBoxAnswerer
    Implements IDisposable

    Public ReadOnly Seen As New List(Of Tuple(Of String, String))
    Public Echo As Boolean = False
    Public MinOpenMs As Integer = 0
    Private ReadOnly q_answers As New Queue(Of DialogResult)
    Private ReadOnly dic_first_seen As New Dictionary(Of Form, Date)
    Private WithEvents tmr As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub Answer(ByVal r As DialogResult)
        q_answers.Enqueue(r)
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            If Not dic_first_seen.ContainsKey(f) Then dic_first_seen(f) = Now
            If (Now - dic_first_seen(f)).TotalMilliseconds < MinOpenMs Then Continue For
            Dim s_text As String = CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            Seen.Add(Tuple.Create(f.Text, s_text))
            If Echo Then Console.WriteLine("msgbox: " & f.Text & " | " & s_text)
            f.DialogResult = If(q_answers.Count > 0, q_answers.Dequeue, DialogResult.Cancel)
            dic_first_seen.Remove(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
    End Sub
End Class

''' <summary>
''' The control centre behind the check (for the tests of its jobs): ShowCC shows frm_CC's default instance as the
''' splash does; CloseCC stops its timers and the tray animation and disposes it. SqlRun works on the test
''' database from outside the program.
''' </summary>
Public Module CC_Harness

    ''' <summary>
    ''' With b_running, first starts the three services the settings name through cls_ServiceManager
    ''' (the stand-in's state files), so the first poll finds them all running. Then shows frm_CC and
    ''' waits for that poll.
    ''' </summary>
    Public Function ShowCC(Optional ByVal b_running As Boolean = True) As frm_CC
        If b_running Then
            Dim sm As New cls_ServiceManager
            sm._start_service(gd.cls_PDAS_Settings.s_PDAS_serviceTitle_MySQL)
            sm._start_service(gd.cls_PDAS_Settings.s_PDAS_serviceTitle_Apache)
            sm._start_service(gd.cls_PDAS_Settings.s_PDAS_serviceTitle_ProcessingCore)
        End If
        CloseCC()
        Dim f As frm_CC = pdas.My.MyProject.Forms.frm_CC
        f.Visible = True
        PumpUntil(Function() f.tb_MySQL_connections_count.Text <> "??", 5000)
        Return f
    End Function

    ''' <summary>
    ''' The form's timers are fields, not components: they would tick on after Dispose. Every centre
    ''' still open is stopped (code after a test, e.g. an import's end, may have made a new default one).
    ''' </summary>
    Public Sub CloseCC()
        Dim bf As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
        For Each f As frm_CC In Application.OpenForms.OfType(Of frm_CC).ToList.Append(pdas.My.MyProject.Forms.frm_CC)
            For Each fi As FieldInfo In GetType(frm_CC).GetFields(bf)
                If fi.FieldType Is GetType(Timer) Then CType(fi.GetValue(f), Timer)?.Stop()
            Next
            If f IsNot pdas.My.MyProject.Forms.frm_CC Then f.Dispose()
        Next
        CType(GetType(frm_CC).Assembly.GetType("pdas.mod_tray_icons").GetField("_tmr_Animator", bf).GetValue(Nothing), Timer)?.Stop()
        pdas.My.MyProject.Forms.frm_CC = Nothing
    End Sub

    ''' <summary>Runs s_sql on the test database; vals are its parameters @p0, @p1 ...</summary>
    Public Function SqlRun(ByVal s_sql As String, ParamArray vals() As Object) As Object
        Using c As New MySql.Data.MySqlClient.MySqlConnection(gd.cls_PDAS_Settings.s_DB_connection_string)
            c.Open()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(s_sql, c)
            For i As Integer = 0 To vals.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, vals(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module

''' <summary>
''' Answers the program's modal common dialogs (Mono's CommonDialog form) from a Forms timer, as
''' MsgBoxAnswerer does message boxes: each open dialog takes the next queued path (a folder
''' browser as its SelectedPath, then OK; a file dialog in its file-name box, then its Open/Save
''' button); with none queued it is cancelled.
''' </summary>
Public Class DialogAnswerer
    Inherits Timer

    Private ReadOnly q_paths As New Queue(Of String)

    Public Sub New()
        Interval = 50
        Enabled = True
    End Sub

    Public Sub Answer(ByVal s_path As String)
        q_paths.Enqueue(s_path)
    End Sub

    Protected Overrides Sub OnTick(e As EventArgs)
        Const bf As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "DialogForm" OrElse Not f.Visible Then Continue For
            Dim dlg As Object = f.GetType.GetField("owner", bf).GetValue(f)
            If q_paths.Count = 0 Then
                f.DialogResult = DialogResult.Cancel
            ElseIf TypeOf dlg Is FolderBrowserDialog Then
                DirectCast(dlg, FolderBrowserDialog).SelectedPath = q_paths.Dequeue
                f.DialogResult = DialogResult.OK
            Else
                ' The file view goes to the file's folder first: the dialog checks its current folder,
                ' which it takes from Mono's shared mwf_config (it may be gone).
                Dim s_fnp As String = q_paths.Dequeue
                Dim fv As Object = GetType(FileDialog).GetField("mwfFileView", bf).GetValue(dlg)
                fv.GetType.GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(fv, {Nothing, Path.GetDirectoryName(s_fnp)})
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(dlg), ComboBox).Text = s_fnp
                DirectCast(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(dlg), Button).PerformClick()
            End If
        Next
    End Sub
End Class
