''' <summary>
''' Supplies registration values fixed in these module strings. b_IsHardcoded copies fixed user
''' names into the registration data when s_IsHardcoded is "true", and Hardcoded_ProdType converts
''' s_HardcodedProductType to a product type.
''' </summary>
Public Module mod_hardcoded_reg
    Public s_IsHardcoded As String = "[b_is_hardcoded]"
    Public s_HardcodedUFN As String = "[ufn]"
    Public s_HardcodedUSN As String = "[usn]"
    ''' <summary>
    ''' bw_check_access_DoWork passes this as the version argument to pr4._check_access_sync.
    ''' </summary>
    Public s_HardcodedCoreVer As String = "533"
    Public s_HardcodedProductType As String = "[i_product_id]"

    Public Function b_IsHardcoded() As Boolean
        Try
            If s_IsHardcoded = "true" Then
                With cls_PDAS_Settings.cls_RegData
                    .s_UserFN = s_HardcodedUFN
                    .s_UserSN = s_HardcodedUSN
                End With
            End If
        Catch ex As Exception
            lex(ex)
            Return False
        End Try
    End Function

    Public Function Hardcoded_ProdType() As e_pdas_ProductType
        Try
            ' Non-numeric text gives Community, and so does a numeric string too large for CInt,
            ' since the overflow is caught.
            If IsNumeric(s_HardcodedProductType) Then Return CType(CInt(s_HardcodedProductType), e_pdas_ProductType)
        Catch ex As Exception
            Return e_pdas_ProductType.Community
        End Try
        Return e_pdas_ProductType.Community
    End Function
End Module
