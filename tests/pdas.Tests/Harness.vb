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
        Dim sw As Stopwatch = Stopwatch.StartNew
        While sw.ElapsedMilliseconds < timeout_ms
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(10)
        End While
        Return cond()
    End Function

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
