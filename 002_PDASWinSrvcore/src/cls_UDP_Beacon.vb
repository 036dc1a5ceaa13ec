' Advertises the service's port over UDP broadcast so clients can find it: the timer's Elapsed
' handler builds the message and passes it to _Broadcast, which opens a new socket for each send.
Imports System.Net.Sockets
Imports System.Text
Imports System.Net
Imports System.Timers
''' <summary>
''' Sends "pdas server:&lt;port&gt;" every 500 ms to UDP port 11000 at the address setting
''' (s_UDPBroadCastAddress), so clients can find the service.
''' </summary>
Public Class cls_UDP_Beacon

    Private WithEvents tmr_Beeper As Timer

    Sub _Broadcast(s_Message As String)

        Try
            ' A socket is created and disposed on every tick, and any parse or send failure is
            ' swallowed, so a bad broadcast address produces no beacon and no log entry.
            Using udpSocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            udpSocket.EnableBroadcast = True
            Dim broadcast As IPAddress = IPAddress.Parse(cls_PDAS_Settings.s_UDPBroadCastAddress)

            '// 2) data to send
            Dim sendbuf As Byte() = Encoding.ASCII.GetBytes(s_Message)
            Dim ep As New IPEndPoint(broadcast, 11000)

            '// 3) send the message
            udpSocket.SendTo(sendbuf, ep)
            End Using
        Catch ex As Exception
        End Try

    End Sub

    Sub _start()
        tmr_Beeper.Start()
    End Sub

    Sub _stop()
        tmr_Beeper.Stop()
    End Sub

    ''' <summary>
    ''' Beaconing starts at construction only when the broadcast setting is on; otherwise nothing is
    ''' sent until _start is called.
    ''' </summary>
    Sub New()

        tmr_Beeper = New Timers.Timer
        With tmr_Beeper
            .Interval = 500
            If cls_PDAS_Settings.b_isUDPBroadCastServerActive = True Then .Start()
        End With

    End Sub

    Private Sub tmr_Beeper_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmr_Beeper.Elapsed

        _Broadcast("pdas server:" & cls_PDAS_Settings.i_PDAS_Port.ToString)

    End Sub


End Class
