' Stand-in for the licence client cls_ProductRegistrator4 (the maker's library, not available). It
' contacts no server and always refuses: the connection "succeeds", access is not allowed and
' activation does not succeed, whatever the settings, keys or inputs.

''' <summary>
''' Registration data sent with a check or an activation (003 fills it; the stand-in ignores it).
''' </summary>
Public Class cls_PR4_RegInfo
    Public s_product_name As String = ""
    Public s_OID As String = ""
    Public s_inst_uid As String = ""
End Class

''' <summary>
''' Hardware fingerprint. The stand-in reads no hardware: the hash is the MD5 (hex) of the machine
''' name and the processor count.
''' </summary>
Public Class cls_HID
    Public s_hw_fingerprint_hash As String = ""

    Public Sub _get_hw_fingerprint_method2()
        Dim b_hash As Byte() = Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(Environment.MachineName & "/" & Environment.ProcessorCount))
        s_hw_fingerprint_hash = BitConverter.ToString(b_hash).Replace("-", "")
    End Sub
End Class

Public Class cls_ConCeckResult
    Public b_success As Boolean = False
End Class

''' <summary>
''' Reply of an access check: s_access_allowed = "true" lets the program start.
''' </summary>
Public Class cls_CheckAccessReply
    Public s_value1 As String = ""
    Public cls_ConCeckResult As New cls_ConCeckResult
    Public s_access_allowed As String = "false"
    Public s_product_type As String = "0"
    Public s_user_fn As String = ""
    Public s_user_sn As String = ""
End Class

''' <summary>
''' Reply of an activation: s_activation_success = "true" means activated.
''' </summary>
Public Class cls_ActivationReply
    Public s_activation_success As String = "false"
End Class

''' <summary>
''' Stand-in for the encryption helper; 003 only creates it.
''' </summary>
Public Class cls_Rijndael
End Class

Public Class cls_ProductRegistrator4
    Public cls_PR4_RegInfo As New cls_PR4_RegInfo
    Public cls_ProxyConfig As New cls_ProxyConfig
    Public cls_HID As New cls_HID

    Public Sub New(ByVal b_flag As Boolean)
    End Sub

    ''' <summary>
    ''' Always: connection succeeded, access not allowed.
    ''' </summary>
    Public Function _check_access_sync(ByVal s_core_ver As String, ByVal b_flag As Boolean, Optional ByVal b_flag2 As Boolean = False, Optional ByVal s_arg As String = "") As cls_CheckAccessReply
        Dim car As New cls_CheckAccessReply
        car.cls_ConCeckResult.b_success = True
        car.s_access_allowed = "false"
        Return car
    End Function

    ''' <summary>
    ''' Always: activation did not succeed.
    ''' </summary>
    Public Function _activate_sync(ByVal s_core_ver As String, ByVal b_flag1 As Boolean, ByVal b_flag2 As Boolean, ByVal b_flag3 As Boolean, ByVal s_arg As String) As cls_ActivationReply
        Return New cls_ActivationReply
    End Function
End Class
