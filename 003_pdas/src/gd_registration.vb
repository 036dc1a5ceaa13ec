''' <summary>
''' Runs the startup access check on a background worker and applies the result on the UI thread.
''' bw_check_access_start launches DoWork, which puts the product name and order ID into pr4, loads
''' proxy settings from a shared XML file when one exists, and blocks on the access check, keeping
''' the reply in cls_car. RunWorkerCompleted then reads cls_car and does one of these: it opens the
''' update form, reports a failed connection, stores the product type and user name and saves
''' settings before enabling the splash loader, or ends the process. The conversion functions map
''' reply strings and ids onto e_pdas_ProductType, and _get_pdas_capacity turns the stored id into a
''' capacity.
''' </summary>
Public Module gd_registration
    Public WithEvents pr4 As New cls_ProductRegistrator4.cls_ProductRegistrator4(False)
    Private WithEvents bw_check_access As New System.ComponentModel.BackgroundWorker
    Public Enum e_pdas_ProductType As Integer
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
    ''' <summary>
    ''' ExtraLarge has no case of its own, so it falls to Case Else along with any unknown id and
    ''' gets 1000. The function has no declared return type, so it returns Object.
    ''' </summary>
    Public Function _get_pdas_capacity()
        Select Case gd.cls_PDAS_Settings.cls_RegData.i_product_id
            Case e_pdas_ProductType.Community
                Return 1000
            Case e_pdas_ProductType.Basic
                Return 2000
            Case e_pdas_ProductType.Simple
                Return 3000
            Case e_pdas_ProductType.Intermediate
                Return 4000
            Case e_pdas_ProductType.Medium
                Return 5000
            Case e_pdas_ProductType.MediumPlus
                Return 6000
            Case e_pdas_ProductType.MediumExtra
                Return 7000
            Case e_pdas_ProductType.Large
                Return 8000
            Case e_pdas_ProductType.DoubleExtraLarge
                Return 9000
            Case Else
                Return 1000
        End Select
    End Function
    ''' <summary>
    ''' DoWork writes this reply on the worker thread, and RunWorkerCompleted reads it afterward.
    ''' </summary>
    Private cls_car As cls_ProductRegistrator4.cls_CheckAccessReply
    Public Sub bw_check_access_start()
        ' RunWorkerAsync throws InvalidOperationException if the worker is still busy from an
        ' earlier call.
        bw_check_access.RunWorkerAsync()
    End Sub
    Private Sub bw_check_access_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_check_access.DoWork
        With pr4.cls_PR4_RegInfo
            .s_product_name = "pdas"
            .s_OID = gd.cls_PDAS_Settings.cls_RegData.s_OrderID
        End With

        ' A fresh config is set first, so the check runs with default proxy settings when the
        ' shared file is absent.
        pr4.cls_ProxyConfig = New cls_ProductRegistrator4.cls_ProxyConfig
        'load proxy config
        Dim ser As New cls_XML_Serializer
        Dim s_proxy_config_pn As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                                                        "\Plagiarism Detector shared\" & _
                                                        "pdc_shared_proxy.xml"
        If fs.fs_FileExists(s_proxy_config_pn, False) = True Then
            ' The file is read into the settings object, and that same object is then handed to
            ' pr4.
            ser._XMLFileToObject(s_proxy_config_pn, gd.cls_PDAS_Settings.cls_ProxyConfig)
            pr4.cls_ProxyConfig = gd.cls_PDAS_Settings.cls_ProxyConfig
        End If

        ' This blocks the worker thread until the reply arrives, and it sends s_HardcodedCoreVer
        ' ("440") as the version.
        cls_car = pr4._check_access_sync(s_HardcodedCoreVer, True)

    End Sub
    ''' <summary>
    ''' If no case matches, nothing is returned, so the result is the enum default 0, which is
    ''' Community. A Nothing argument throws at ToString.
    ''' </summary>
    Public Function _product_string_to_license_code(ByVal s_product_string As String) As e_pdas_ProductType
        Select Case s_product_string.ToString
            Case "0", "Community"
                Return e_pdas_ProductType.Community
            Case "Basic"
                Return e_pdas_ProductType.Basic
            Case "Simple"
                Return e_pdas_ProductType.Simple
            Case "Intermediate"
                Return e_pdas_ProductType.Intermediate
            Case "Medium"
                Return e_pdas_ProductType.Medium
            Case "MediumPlus"
                Return e_pdas_ProductType.MediumPlus
            Case "MediumExtra"
                Return e_pdas_ProductType.MediumExtra
            Case "Large"
                Return e_pdas_ProductType.Large
            Case "ExtraLarge"
                Return e_pdas_ProductType.ExtraLarge
            Case "DoubleExtraLarge"
                Return e_pdas_ProductType.DoubleExtraLarge
            Case Else
                'in case GUI reporting this event as error-able, please inform concrete details...
        End Select
    End Function
    Public Function _product_id_to_pen(ByVal id As Integer) As e_pdas_ProductType
        ' CType does no range check. For example, 42 becomes an unnamed value, and
        ' _get_pdas_capacity then maps it to 1000.
        Return CType(id, e_pdas_ProductType)
    End Function
    Private Sub bw_check_access_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_check_access.RunWorkerCompleted

        ' "update-required" exits here and skips every later check. The demo cases and any other
        ' value do nothing and fall through.
        Select Case cls_car.s_value1
            Case "update-required"

                frm_UpdateIsAvailiable.Show()
                frm_UpdateIsAvailiable.LL()
                frm_CC.Close()
                Exit Sub

            Case "demo-is-in-porgress"

            Case "demo-is-in-porgress-1st-run"

            Case Else

        End Select

        ' On a failed connection the user gets a message, frm_CC closes, and the localized string
        ' gts(506) is opened as a process target.
        If cls_car.cls_ConCeckResult.b_success = False Then

            MsgBox(gts(504), MsgBoxStyle.Critical, gts(505))
            frm_CC.Close()
            Process.Start(gts(506))

        Else

            With gd.cls_PDAS_Settings.cls_RegData

                ' Access is granted only for the exact string "true".
                If cls_car.s_access_allowed = "true" Then

                    frm_Splash.tmr_Loader.Enabled = True

                    'just for compatibility with version 1.1. this code witll be improved with new license status line logic
                    .i_product_id = _product_string_to_license_code(cls_car.s_product_type)

                    .s_UserFN = cls_car.s_user_fn
                    .s_UserSN = cls_car.s_user_sn

                    _main_config_save()

                    frm_Splash.lbl_UserNameSurname.Text = cls_car.s_user_fn & " " & cls_car.s_user_sn
                    frm_Splash.lbl_ProductID_data.Text = gts(502) & " " & cls_car.s_product_type
                Else

                    ' On denial the splash is hidden, gts(305) is opened, and the code waits 2
                    ' seconds, ignoring any error. The message follows, and End terminates the
                    ' process.
                    Try
                        frm_Splash.Hide()
                        Process.Start(gts(305), "")
                        Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                    End Try
                    MsgBox(gts(500), MsgBoxStyle.Critical, gts(462))
                    End

                End If
            End With
        End If

    End Sub
    Public Sub _main_config_save()
        Dim pdasSetMan As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
        pdasSetMan._GlobalSettings_Write(gd.cls_PDAS_Settings)
    End Sub
End Module
