' Keeps program-wide proxy settings in module fields and builds a WebProxy from them.
' ReadProxyConfig loads the settings from the current user's registry, and SetProxyDetails sets
' them from strings. Either one must run before GetProxy for the proxy to have a host. GetProxy
' returns a proxy for the stored host and port, with credentials only when b_IsUsingCredentials is
' set. When b_IsUsingProxy is off, it returns an empty proxy that uses default credentials.
Imports System.Net
Imports Microsoft.Win32

Module mod_Proxy
    Public b_IsConCheckRunning As Boolean
    Public s_ConnectionErrorMsg As String
    Public b_ShowConnectionTroubleShooting As Boolean
    Public obj_GlobalProxy As WebProxy
    Public b_IsUsingProxy As Boolean = False
    Public b_IsUsingCredentials As Boolean = False
    Private s_vProxyIP As String = ""
    Private i_vProxyPort As Integer = 0
    Private s_vProxyUserName As String = ""
    Private s_vProxyPassword As String = ""

    ''' <summary>
    ''' CInt throws on a non-numeric port and the exception reaches the caller; the IP has already
    ''' been stored by then. For example, "8080" becomes 8080.
    ''' </summary>
    Public Sub SetProxyDetails(ByVal s_IP As String, ByVal s_Port As String, ByVal s_UserName As String, ByVal s_Password As String)
        s_vProxyIP = s_IP
        i_vProxyPort = CInt(s_Port)
        s_vProxyUserName = s_UserName
        s_vProxyPassword = s_Password
    End Sub

    ''' <summary>
    ''' Same rules as cls_AD.GetProxy, but it reads the module fields instead of a cls_ProxyDetails
    ''' instance.
    ''' </summary>
    Public Function GetProxy() As WebProxy
        Try
            Try
                Dim obj_proxy As WebProxy
                If b_IsUsingProxy = True Then
                    obj_proxy = New WebProxy(s_vProxyIP, i_vProxyPort)
                    If b_IsUsingCredentials = True Then
                        obj_proxy.UseDefaultCredentials = False
                        obj_proxy.Credentials = New NetworkCredential(s_vProxyUserName, s_vProxyPassword)
                    End If

                    Return obj_proxy
                End If
                obj_proxy = New WebProxy
                obj_proxy.UseDefaultCredentials = True
                Return obj_proxy
            Catch ex As Exception
                lex(ex)
                Return Nothing
            End Try
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' If the key is missing, OpenSubKey returns Nothing and the first GetValue throws. That
    ''' exception is swallowed silently, so all fields keep their previous values.
    ''' </summary>
    Public Sub ReadProxyConfig()
        Try
            Dim o_reg = Registry.CurrentUser.OpenSubKey("Software\SkyLine\Plagiarism Detector", False)
            s_vProxyIP = CStr(o_reg.GetValue("proxy_ip"))

            Dim s_port As String = CStr(o_reg.GetValue("proxy_port"))
            ' A missing or non-numeric port leaves the previous port in place.
            If IsNumeric(s_port) Then i_vProxyPort = CInt(s_port)

            s_vProxyUserName = CStr(o_reg.GetValue("proxy_username"))
            s_vProxyPassword = CStr(o_reg.GetValue("proxy_password"))
            Dim s_use_proxy_credentials As String = CStr(o_reg.GetValue("use_proxy_credentials"))
            Dim s_proxy_enabled As String = CStr(o_reg.GetValue("use_proxy"))
            o_reg.Close()

            ' Only the exact lowercase text "true" turns a flag on; "True" or a missing value
            ' turns it off.
            If s_proxy_enabled = "true" Then : b_IsUsingProxy = True
            Else : b_IsUsingProxy = False
            End If

            If s_use_proxy_credentials = "true" Then : b_IsUsingCredentials = True
            Else : b_IsUsingCredentials = False
            End If


        Catch ex As Exception
        End Try
    End Sub


End Module
