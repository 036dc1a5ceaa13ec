Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.ServiceProcess
<RunInstaller(True)> Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' This runs after InitializeComponent, so it overrides the designer's start type.
        Me.ServiceInstaller1.StartType = ServiceProcess.ServiceStartMode.Automatic

        ' The installer raises AfterInstall once installation finishes. The handler only writes to
        ' the console.
        AddHandler AfterInstall, AddressOf AfterInstallEventHandler
        'Add initialization code after the call to InitializeComponent

    End Sub

    Private Sub AfterInstallEventHandler(ByVal sender As Object, ByVal e As InstallEventArgs)
        Console.WriteLine("Code for AfterInstallEventHandler")
    End Sub
End Class
