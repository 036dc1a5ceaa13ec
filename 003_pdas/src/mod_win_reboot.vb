Imports System.Diagnostics

Module mod_win_reboot
    Public Sub _restart_windows()
        Dim psi = New ProcessStartInfo()
        'compose the command
        psi.FileName = "cmd"
        psi.WindowStyle = ProcessWindowStyle.Hidden
        'input the reboot command
        psi.Arguments = "/C shutdown -f -r -t 4"
        Process.Start(psi)
    End Sub
End Module
