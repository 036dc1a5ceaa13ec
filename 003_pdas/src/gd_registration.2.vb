''' <summary>
''' Checks the product licence through pr4 and applies the answer to the shared settings and startup
''' forms. bw_check_access_start launches a BackgroundWorker. DoWork fills pr4's registration and
''' proxy data, then leaves the reply in cls_car. RunWorkerCompleted reads cls_car and either offers
''' an update, reports a failed connection, records the licensed product and user, or ends the
''' program. The product type arrives as a string, is stored as an e_pdas_ProductType ordinal in
''' i_product_id, and _get_pdas_capacity maps that id to a limit.
''' </summary>
Public Module gd_registration
    Public WithEvents pr4 As New cls_ProductRegistrator4.cls_ProductRegistrator4(False)
    Private WithEvents bw_check_access As New System.ComponentModel.BackgroundWorker
    Dim cls_car As cls_ProductRegistrator4.cls_CheckAccessReply

    ''' <summary>
    ''' The member order is the stored id, from Community = 0 through DoubleExtraLarge = 9, and
    ''' _get_pdas_capacity relies on it.
    ''' </summary>
    Public Enum e_pdas_ProductType
        Community
        Basic
        Simple
        Intermediate
        Medium
        MediumPlus
        MediumExtra
        Large
        ExtraLarge
        DoubleExtraLarge
    End Enum

    Public Function _get_pdas_capacity()
        ' For example, a reply of "Large" stores 7, which gives 500000. Any id outside 0 to 9
        ' falls back to the Community limit of 1000.
        Select Case gd.cls_PDAS_Settings.cls_RegData.i_product_id
            Case 0
                Return 1000
            Case 1
                Return 2000
            Case 2
                Return 5000
            Case 3
                Return 10000
            Case 4
                Return 20000
            Case 5
                Return 50000
            Case 6
                Return 100000
            Case 7
                Return 500000
            Case 8
                Return 1000000
            Case 9
                Return 2000000
            Case Else
                Return 1000
        End Select
    End Function

    Public Sub bw_check_access_start()
        ' Calling this again before the previous check completes makes RunWorkerAsync throw
        ' InvalidOperationException.
        bw_check_access.RunWorkerAsync()
    End Sub

    Private Sub bw_check_access_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_check_access.DoWork
        With pr4.cls_PR4_RegInfo
            .s_product_name = "pdas"
            .s_OID = gd.cls_PDAS_Settings.cls_RegData.s_OrderID
            .s_inst_uid = gd._reg_value_read("inst_uid")
        End With

        pr4.cls_ProxyConfig = New cls_ProductRegistrator4.cls_ProxyConfig

        Dim cls_xmlr As New cls_XML_Serializer
        Dim s_shared_config_pathfn As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Plagiarism Detector shared\pdc_shared_proxy.xml"

        ' If the shared proxy file exists, it replaces the default proxy config set above, and the
        ' same settings object is handed to pr4.
        If fs.fs_FileExists(s_shared_config_pathfn, False) Then
            cls_xmlr._XMLFileToObject(s_shared_config_pathfn, gd.cls_PDAS_Settings.cls_ProxyConfig)
            pr4.cls_ProxyConfig = gd.cls_PDAS_Settings.cls_ProxyConfig
        End If

        ' This call blocks the worker thread. The reply is parked in cls_car because
        ' RunWorkerCompleted, not DoWork, acts on it.
        cls_car = pr4._check_access_sync(s_HardcodedCoreVer, True, False, "")
    End Sub

    Public Function _product_string_to_license_code(ByVal s_product_string As String) As e_pdas_ProductType
        ' Matching is exact and case-sensitive. Any unlisted string reaches End Function and
        ' returns the enum default, Community (0).
        Select Case s_product_string.ToString
            Case "0"
                Return e_pdas_ProductType.Community
            Case "Basic"
                Return e_pdas_ProductType.Basic
            Case "Community"
                Return e_pdas_ProductType.Community
            Case "DoubleExtraLarge"
                Return e_pdas_ProductType.DoubleExtraLarge
            Case "ExtraLarge"
                Return e_pdas_ProductType.ExtraLarge
            Case "Intermediate"
                Return e_pdas_ProductType.Intermediate
            Case "Large"
                Return e_pdas_ProductType.Large
            Case "Medium"
                Return e_pdas_ProductType.Medium
            Case "MediumExtra"
                Return e_pdas_ProductType.MediumExtra
            Case "MediumPlus"
                Return e_pdas_ProductType.MediumPlus
            Case "Simple"
                Return e_pdas_ProductType.Simple
        End Select
    End Function

    Public Function _product_id_to_pen(ByVal id As Integer) As e_pdas_ProductType
        ' CType does no range check, so an id such as 12 yields a value with no named member.
        Return CType(id, e_pdas_ProductType)
    End Function

    Private Sub bw_check_access_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_check_access.RunWorkerCompleted
        ' This handler runs on the thread that started the worker, so it can touch forms. The two
        ' demo replies match but fall through to the checks below.
        Select Case cls_car.s_value1
            Case "update-required"
                frm_UpdateIsAvailiable.Show()
                frm_UpdateIsAvailiable.LL()
                frm_CC.Close()
                Exit Sub
            Case "demo-is-in-porgress"
            Case "demo-is-in-porgress-1st-run"
        End Select

        If cls_car.cls_ConCeckResult.b_success = False Then
            MsgBox(gts(504), MsgBoxStyle.Critical, gts(505))
            frm_CC.Close()
            Process.Start(gts(506))
        Else
            With gd.cls_PDAS_Settings.cls_RegData
                If cls_car.s_access_allowed = "true" Then
                    frm_Splash.tmr_Loader.Enabled = True
                    ' _main_config_save then persists the product id and user names for later
                    ' runs.
                    .i_product_id = _product_string_to_license_code(cls_car.s_product_type)
                    .s_UserFN = cls_car.s_user_fn
                    .s_UserSN = cls_car.s_user_sn
                    _main_config_save()
                    frm_Splash.lbl_UserNameSurname.Text = cls_car.s_user_fn & " " & cls_car.s_user_sn
                    frm_Splash.lbl_ProductID_data.Text = gts(502) & " " & cls_car.s_product_type
                Else
                    Try
                        ' Errors while hiding the splash or starting gts(305) are ignored, so the
                        ' denial message and End still run.
                        frm_Splash.Hide()
                        Process.Start(gts(305), "")
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                    End Try
                    MsgBox(gts(500), MsgBoxStyle.Critical, gts(462))
                    End
                End If
            End With
        End If
    End Sub

    Public Sub _main_config_save()
        Dim pdas_Settings As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
        pdas_Settings._GlobalSettings_Write(cls_PDAS_Settings)
    End Sub
End Module
