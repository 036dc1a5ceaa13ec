' A Windows Forms dialog for registering and activating the product. _ShowRegScreen disables the
' calling form and shows this one, and closing the dialog re-enables the caller through
' RestoreTheCallerForm. The tabs fill themselves when selected. Activation copies the typed order
' id into gd_registration.pr4, runs a synchronous activation and, on success, persists settings
' and registry values before restarting the application. The remaining buttons and links open
' addresses taken from gts or end the program through KillAll.
Imports System.Threading
Imports ep_cls_pdas_Settings

Public Class frm_Reg
    Private WithEvents cls_AD As New cls_AD(Nothing)
    ''' <summary>
    ''' The form that _ShowRegScreen disabled; RestoreTheCallerForm re-enables it and checks it for
    ''' Nothing, since it stays unset if the dialog was shown without _ShowRegScreen.
    ''' </summary>
    Private frm_Caller As Form

#Region "Form and common functions"
    ''' <summary>
    ''' Every close goes through RestoreTheCallerForm, so the disabled caller is given back its
    ''' input and focus.
    ''' </summary>
    Private Sub frm_Reg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            RestoreTheCallerForm()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub frm_Reg_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LL()
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills every caption from gts by index; three texts have "&lt;br&gt;" turned into CRLF so
    ''' they break across lines in their labels, and index 78 serves two buttons.
    ''' </summary>
    Private Sub LL()
        Try
            Me.Text = gts(64)
            gb_C.Text = gts(65)
            tab_gen_info.Text = gts(66)
            tab_LicenseInfo.Text = gts(67)
            tab_ProductActivation.Text = gts(68)
            lbl_GenInfo.Text = Replace(gts(465), "<br>", vbCrLf)
            cb_VisitBuyNowPage.Text = gts(70)
            lbl_ReggedToText.Text = gts(71)
            lbl_FirstName.Text = gts(72)
            lbl_oid.Text = gts(73)
            lbl_ActivationInfo.Text = Replace(gts(74), "<br>", vbCrLf)
            cb_ActivateProduct.Text = gts(75)
            lbl_SecondName.Text = gts(76)
            lbl_ProductIDText.Text = gts(77)
            cb_BuyNowOnLineHelp.Text = gts(78)
            lbl_OID_label.Text = gts(79)
            lbl_INotes.Text = gts(81)
            lbl_support.Text = gts(83)
            lbl_SuportInvi.Text = gts(84)
            lbl_Warning.Text = Replace(gts(85), "<br>", vbCrLf)
            cb_StartUpdate.Text = gts(86)
            cb_OnlineHelp2.Text = gts(78)

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub _ShowRegScreen(ByVal C As Form)
        Try
            frm_Caller = C
            ' The caller is disabled before Show, so while this non-modal dialog is open the user
            ' can only work in it.
            frm_Caller.Enabled = False
            Me.Show()
            Dim s = ""

            ' Any order id other than "0" jumps straight to tab 1; changing the index raises
            ' SelectedIndexChanged, which fills the registration labels.
            If gd.cls_PDAS_Settings.cls_RegData.s_OrderID <> "0" Then
                tb_Registration.SelectedIndex = 1
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub RestoreTheCallerForm()
        Try
            ' Hiding before re-enabling keeps the dialog from staying in front of the caller when
            ' focus returns to it.
            Me.Hide()
            If frm_Caller IsNot Nothing Then
                frm_Caller.Enabled = True
                frm_Caller.Focus()
            End If

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Initiates sync activation 
    ''' </summary>
    Private Sub cb_ActivateProduct_Click(sender As System.Object, e As System.EventArgs) Handles cb_ActivateProduct.Click
        Try
            ' An empty order id is rejected with a message and reveals the online-help button; no
            ' activation is attempted.
            If tb_OrderId.Text = "" Then
                MsgBox(gts(470), MsgBoxStyle.Critical, gts(96))
                cb_OnlineHelp2.Visible = True
            Else
                ' The box and button stay disabled during the blocking _activate_sync call, so a
                ' second click or Enter cannot start a parallel activation.
                tb_OrderId.Enabled = False
                cb_ActivateProduct.Enabled = False
                With gd_registration.pr4
                    With .cls_PR4_RegInfo
                        .s_OID = tb_OrderId.Text
                        .s_product_name = "pdas"
                        .s_inst_uid = gd.cls_PDAS_Settings.cls_RegData.s_inst_uid
                    End With
                    ' The reply's success flag is a string and only the exact value "true" counts
                    ' as success.
                    Dim ar As cls_ProductRegistrator4.cls_ActivationReply = ._activate_sync(s_HardcodedCoreVer, True, False, False, "")

                    With ar
                        If .s_activation_success = "true" Then

                            ' Order on success: save license data, write the global settings,
                            ' write "oid" and then the "reinit" command, and set the
                            ' settings_changed flag through SaveSetting under the "pdas"
                            ' application key.
                            _save_encrypted_license_data()
                            Dim svm As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
                            svm._GlobalSettings_Write(gd.cls_PDAS_Settings)

                            svm._reg_value_write("oid", gd_registration.pr4.cls_PR4_RegInfo.s_OID)
                            SaveSetting("pdas", "settings", "settings_changed", "true")
                            svm._reg_value_write("command", "reinit")


                            MsgBox(gts(466), MsgBoxStyle.OkCancel, gts(210))
                            ' A 200 ms pause followed by eleven DoEvents passes (i from 0 through
                            ' 10) lets pending window messages run before Application.Restart.
                            Thread.Sleep(200)
                            Dim i As Integer = 0
                            While i <= 10
                                Application.DoEvents()
                                i += 1
                            End While

                            Application.Restart()
                            Me.Close()
                        Else
                            ' Failed activation shows a message and offers online help, then falls
                            ' through to re-enable the inputs for another try.
                            MsgBox(gts(467), MsgBoxStyle.Information, gts(96))
                            cb_OnlineHelp2.Visible = True
                        End If
                    End With
                    cb_ActivateProduct.Enabled = True

                    tb_OrderId.Enabled = True
                End With
            End If
        Catch ex As Exception
            lex(ex)
            ' Only the button is re-enabled here; the order-id box keeps whatever state it had
            ' when the exception was thrown.
            cb_ActivateProduct.Enabled = True
        End Try
    End Sub

    Private Sub tb_Registration_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tb_Registration.SelectedIndexChanged
        Try
            Select Case tb_Registration.SelectedIndex
                Case 0
                'information

                Case 1
                    'registration info
                    Dim s As String = ""
                    ' Name and order labels are filled only for a registered user; for
                    ' "Unregistered User" they keep their designer text, while the product label
                    ' is always set through _product_id_to_pen.
                    If gd.cls_PDAS_Settings.cls_RegData.s_UserFN <> "Unregistered User" Then
                        lbl_FirstName_Data.Text = gd.cls_PDAS_Settings.cls_RegData.s_UserFN
                        lbl_SecondName_Data.Text = gd.cls_PDAS_Settings.cls_RegData.s_UserSN
                        lbl_oid_data.Text = gd.cls_PDAS_Settings.cls_RegData.s_OrderID
                    End If
                    lbl_ProductID.Text = gd_registration._product_id_to_pen(gd.cls_PDAS_Settings.cls_RegData.i_product_id).ToString
                Case 2
                    'insert license
                    tb_OrderId.Select()
                Case 3
                    'get license

            End Select
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub tb_FirstName_MouseEnter(sender As Object, e As System.EventArgs) Handles tb_OrderId.MouseEnter

    End Sub

    Private Sub tb_LastName_MouseEnter(sender As Object, e As System.EventArgs)
    End Sub


    Private Sub pb_Logos_Click(sender As Object, e As System.EventArgs) Handles pb_Logos.Click
        ' Switches to tab 1, recomputes the hardware fingerprint and reveals its hash, prefixed
        ' with gts(87), in the otherwise hidden box.
        tb_Registration.SelectedIndex = 1
        gd_registration.pr4.cls_HID._get_hw_fingerprint_method2()
        tb_cpu_id.Text = gts(87) & gd_registration.pr4.cls_HID.s_hw_fingerprint_hash
        tb_cpu_id.Visible = True
    End Sub

    Private Sub lbl_Support2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Builds a mailto URI from the support label text and a fixed subject and lets the shell
        ' open the default mail client.
        Dim email As String = lbl_support.Text
        Dim subject As String = "Assistance request - connection settings"
        Dim mybody As String = "test email"

        Dim myattachment As String = ""

        'start the default email client with a blank mail message
        Process.Start("mailto:" & email & "?subject=" & subject)
    End Sub

    Private Sub cb_BuyNowOnLineHelp_Click(sender As System.Object, e As System.EventArgs) Handles cb_BuyNowOnLineHelp.Click
        Try
            ' Moves the dialog against the right edge of the primary screen's working area before
            ' the browser opens gts(305).
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
            Dim s As String = gts(305)
            Process.Start(s, "")
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub cb_StartUpdate_Click(sender As System.Object, e As System.EventArgs) Handles cb_StartUpdate.Click
        Try
            ' Starts the program or address in gts(90), then ends this application through
            ' KillAll.
            Process.Start(gts(90))
            KillAll()
        Catch ex As Exception
            lex(ex)
        End Try

    End Sub

    Private Sub cb_VisitBuyNowPage_Click(sender As System.Object, e As System.EventArgs) Handles cb_VisitBuyNowPage.Click
        Try
            Dim s As String = ""
            ' A nonzero product id picks gts(478), otherwise gts(88); the id is always appended,
            ' so id 3 gives "...?current_subscription=3" and id 0 gives "...=0".
            If gd.cls_PDAS_Settings.cls_RegData.i_product_id <> 0 Then
                s = gts(478)
            Else
                s = gts(88)
            End If
            s = s & "?current_subscription=" & gd.cls_PDAS_Settings.cls_RegData.i_product_id
            Process.Start(s, "")
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
            ' Switches to tab 2 so the user can type the order id after buying.
            tb_Registration.SelectedIndex = 2
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub lbl_support_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_support.LinkClicked
        Try
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width

            Dim s As String = gts(305)
            ' Unlike the other handlers, a failure here is swallowed without logging.
            Process.Start(s, "")
        Catch

        End Try
    End Sub

    Public WithEvents tmr_Killer As New System.Windows.Forms.Timer
    Private Sub tmr_Killer_Tick(sender As System.Object, e As System.EventArgs) Handles tmr_Killer.Tick
        ' Sets b_KillAll before calling KillAll on each tick.
        b_KillAll = True
        KillAll()
    End Sub

    Private Sub cb_OnlineHelp2_Click(sender As System.Object, e As System.EventArgs) Handles cb_OnlineHelp2.Click
        Try
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
            Dim s As String = gts(305)
            Process.Start(s, "")
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub tb_OrderId_KeyDown(sender As Object, e As KeyEventArgs) Handles tb_OrderId.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter reuses the activation handler; it passes Nothing as event args, which that
            ' handler never reads.
            cb_ActivateProduct_Click(Me, Nothing)
        End If
    End Sub

    Public Sub _save_encrypted_license_data()
        ' Guid format "N" gives 32 hex digits without dashes, so the salt line is new on every
        ' call.
        Dim salt As String = Guid.NewGuid().ToString("N")
        With gd_registration.pr4
            gd_registration.pr4.cls_HID._get_hw_fingerprint_method2()
            Dim s As String = .cls_HID.s_hw_fingerprint_hash & "-pdas-core-enc-salt"
            Dim md5data As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            ' The key is tied to this machine: the fingerprint hash plus a fixed suffix goes
            ' through MD5, and Base64 of the 16-byte digest is a 24-character string.
            Dim password As String = Convert.ToBase64String(md5data.ComputeHash(System.Text.Encoding.ASCII.GetBytes(s)))
            ' CRLF-separated text: salt, the "[data-ok]" marker, first name, second name and
            ' product id.
            Dim data As String = salt & vbCrLf & "[data-ok]" & vbCrLf & gd.cls_PDAS_Settings.cls_RegData.s_UserFN & vbCrLf & gd.cls_PDAS_Settings.cls_RegData.s_UserSN & vbCrLf & gd.cls_PDAS_Settings.cls_RegData.i_product_id
            Dim d As New cls_ProductRegistrator4.cls_Rijndael

            Dim svm As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
            ' Ends by writing the global settings through a fresh settings manager.
            svm._GlobalSettings_Write(gd.cls_PDAS_Settings)

        End With
    End Sub


End Class
