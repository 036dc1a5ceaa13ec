' Windows service entry point: Main runs a single Service1 through ServiceBase.Run, and the
' constructor calls _g_init(True) after designer initialization.
Imports System.ServiceProcess
Public Class Service1

    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Sub New()
        MyBase.New
        InitializeComponent()
        _g_init(True)
    End Sub
  
End Class
