Imports System.ServiceProcess

''' <summary>
''' Reports, starts and stops the Windows services of the system (MySQL, Apache, the processing core)
''' by name through the service control manager. The start and stop calls wait until the service has
''' reached the new state and throw when it cannot be reached; the callers show the message.
''' </summary>
Public Class cls_ServiceManager
    Private ReadOnly ts_wait As TimeSpan = TimeSpan.FromSeconds(30)

    ''' <summary>
    ''' The service's state as text ("Running", "Stopped", "StartPending" ...), or "service not found"
    ''' when no service of that name can be queried.
    ''' </summary>
    Public Function _service_status(ByVal s_service_name As String) As String
        Try
            Using sc As New ServiceController(s_service_name)
                Return sc.Status.ToString
            End Using
        Catch ex As Exception
            Return "service not found"
        End Try
    End Function

    Public Sub _start_service(ByVal s_service_name As String)
        Using sc As New ServiceController(s_service_name)
            sc.Start()
            sc.WaitForStatus(ServiceControllerStatus.Running, ts_wait)
        End Using
    End Sub

    Public Sub _stop_service(ByVal s_service_name As String)
        Using sc As New ServiceController(s_service_name)
            sc.Stop()
            sc.WaitForStatus(ServiceControllerStatus.Stopped, ts_wait)
        End Using
    End Sub

    ''' <summary>
    ''' Stops the service unless it is already stopped, then starts it.
    ''' </summary>
    Public Sub _restart_service(ByVal s_service_name As String)
        If _service_status(s_service_name) <> ServiceControllerStatus.Stopped.ToString Then _stop_service(s_service_name)
        _start_service(s_service_name)
    End Sub
End Class
