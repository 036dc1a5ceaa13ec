' Keeps proxy settings in module state and builds a WebProxy from them. ReadProxyConfig or
' SetProxyDetails must run before GetProxy, which reads the private fields and the two flags.
' ReadProxyConfig sets those flags from the current user's registry.
Imports Microsoft.Win32

Module mod_Proxy
    Private s_vProxyIP As String = ""
    Private i_vProxyPort As Integer = 0
    Private s_vProxyUserName As String = ""
    Private s_vProxyPassword As String = ""
    Public b_IsUsingProxy As Boolean = False
    Public b_IsUsingCredentials As Boolean = False
    Public b_IsConCheckRunning As Boolean
    Public s_ConnectionErrorMsg As String
    Public b_ShowConnectionTroubleShooting As Boolean
    Public obj_GlobalProxy As System.Net.WebProxy

    ''' <summary>
    ''' s_Port is converted to Integer implicitly, so a non-numeric value throws to the caller. This
    ''' method does not change b_IsUsingProxy or b_IsUsingCredentials.
    ''' </summary>
    Public Sub SetProxyDetails(ByVal s_IP As String, ByVal s_Port As String, ByVal s_UserName As String, ByVal s_Password As String)
        s_vProxyIP = s_IP
        i_vProxyPort = s_Port
        s_vProxyUserName = s_UserName
        s_vProxyPassword = s_Password
    End Sub

    Public Function GetProxy() As System.Net.WebProxy
        Try
            Try

                If b_IsUsingProxy = True Then
                    Dim IEProxy As New System.Net.WebProxy(s_vProxyIP, i_vProxyPort)
                    If b_IsUsingCredentials = True Then
                        IEProxy.UseDefaultCredentials = False
                        IEProxy.Credentials =
                            New Net.NetworkCredential(s_vProxyUserName,
                                                      s_vProxyPassword)
                    Else

                    End If

                    Return IEProxy
                Else
                    ' Without a configured proxy, this returns a WebProxy with no address that
                    ' uses the default credentials.
                    Dim IEProxy As New System.Net.WebProxy()

                    IEProxy.UseDefaultCredentials = True

                    Return IEProxy
                End If
            Catch ex As Exception
                Lex(ex)
                Return Nothing
            End Try
        Catch ex As Exception
            Lex(ex)
            Return Nothing
        End Try
    End Function

    Public Sub ReadProxyConfig()
        Try
            Dim key As RegistryKey
            ' If the key is missing, key is Nothing and the next line throws. The empty Catch then
            ' leaves every earlier value unchanged.
            key = Registry.CurrentUser.OpenSubKey("Software\SkyLine\Plagiarism Detector", False)

            s_vProxyIP = key.GetValue("proxy_ip")

            Dim s_port As String = key.GetValue("proxy_port")

            ' A blank or non-numeric port keeps the previous i_vProxyPort.
            If IsNumeric(s_port) Then
                i_vProxyPort = s_port
            End If

            s_vProxyUserName = key.GetValue("proxy_username")
            s_vProxyPassword = key.GetValue("proxy_password")

            Dim s_use_proxy_credentials As String
            Dim s_use_proxy As String
            s_use_proxy_credentials = key.GetValue("use_proxy_credentials")
            s_use_proxy = key.GetValue("use_proxy")
            key.Close()

            ' Only the exact lowercase string "true" turns the flag on. "True" or a missing value
            ' turns it off.
            If s_use_proxy = "true" Then
                b_IsUsingProxy = True
            Else
                b_IsUsingProxy = False
            End If

            If s_use_proxy_credentials = "true" Then
                b_IsUsingCredentials = True
            Else
                b_IsUsingCredentials = False
            End If

        Catch ex As Exception

        End Try
    End Sub

End Module
