' Stand-in for System.ServiceProcess.ServiceController, the client of the Windows service control manager,
' which Mono does not implement on Linux (it throws NotImplementedException). Only the members that
' 003_pdas' cls_ServiceManager calls. Each named service's state is kept in a file named after the service
' in the folder given by the environment variable PDAS_SCM_DIR (default: pdas-scm under the temp folder),
' so a start or stop shows in the next status read; a service never started reads Stopped.
Imports System.ComponentModel
Imports System.IO

Public Enum ServiceControllerStatus
    Stopped = 1
    Running = 4
End Enum

Public Class ServiceController
    Inherits Component

    Private ReadOnly s_state_fnp As String

    Public Sub New(ByVal name As String)
        Dim s_dir As String = Environment.GetEnvironmentVariable("PDAS_SCM_DIR")
        If String.IsNullOrEmpty(s_dir) Then s_dir = Path.Combine(Path.GetTempPath(), "pdas-scm")
        Directory.CreateDirectory(s_dir)
        For Each c As Char In Path.GetInvalidFileNameChars()
            name = name.Replace(c, "_"c)
        Next
        s_state_fnp = Path.Combine(s_dir, name)
    End Sub

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            If File.Exists(s_state_fnp) AndAlso File.ReadAllText(s_state_fnp).Trim() = "Running" Then
                Return ServiceControllerStatus.Running
            End If
            Return ServiceControllerStatus.Stopped
        End Get
    End Property

    ' As on Windows, starting a running service or stopping a stopped one is refused.
    Public Sub Start()
        If Status = ServiceControllerStatus.Running Then Throw New InvalidOperationException("An instance of the service is already running.")
        File.WriteAllText(s_state_fnp, "Running")
    End Sub

    Public Sub [Stop]()
        If Status = ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("The service has not been started.")
        File.WriteAllText(s_state_fnp, "Stopped")
    End Sub

    Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
        Dim t_end As DateTime = DateTime.Now + timeout
        Do Until Status = desiredStatus
            If DateTime.Now > t_end Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
            Threading.Thread.Sleep(100)
        Loop
    End Sub
End Class
