''' <summary>
''' Holds registration values that can be fixed in a build. b_IsHardcoded copies the name values
''' into the registration settings only when s_IsHardcoded equals "true". It returns False on an
''' exception and otherwise the Boolean default, also False. Hardcoded_ProdType converts a numeric
''' s_HardcodedProductType to a product type and falls back to Community. s_HardcodedCoreVer is the
''' version sent by the access check.
''' </summary>
Public Module mod_hardcoded_reg
    Public s_IsHardcoded As String = "[b_is_hardcoded]"
    Public s_HardcodedUFN As String = "[ufn]"
    Public s_HardcodedUSN As String = "[usn]"
    Public s_HardcodedCoreVer As String = "440"
    Public s_HardcodedProductType As String = "[i_product_id]"
    Public Function b_IsHardcoded() As Boolean
        Try
            If s_IsHardcoded = "true" Then
                With gd.cls_PDAS_Settings.cls_RegData
                    .s_UserFN = s_HardcodedUFN
                    .s_UserSN = s_HardcodedUSN
                End With
            End If
        Catch ex As Exception
            lex(ex)
            Return False
        End Try
    End Function
    Public Function Hardcoded_ProdType() As gd_registration.e_pdas_ProductType
        Try
            If IsNumeric(s_HardcodedProductType) Then
                Return CType(CInt(s_HardcodedProductType), gd_registration.e_pdas_ProductType)
            End If
        Catch ex As Exception
            Return gd_registration.e_pdas_ProductType.Community
        End Try
        Return gd_registration.e_pdas_ProductType.Community 'otherwise
    End Function
End Module
