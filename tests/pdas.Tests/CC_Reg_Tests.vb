Imports System.IO
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The registration and subscription jobs behind the check (J15-J18) and the update notice (J36).
''' The licence client is the stand-in, which refuses every activation.
''' </summary>
Public Class CC_Reg_Tests
    Inherits CC_JobTests

    Private Shared Function PageOpened(ByVal s_dir As String, ByVal s_url As String, ByVal i_times As Integer) As Boolean
        Dim s_log As String = Path.Combine(s_dir, "stubs.log")
        Return PumpUntil(Function() File.Exists(s_log) AndAlso File.ReadAllLines(s_log).Count(Function(x) x = "xdg-open " & s_url) = i_times, 5000)
    End Function

    <Fact>
    Public Sub Subscription_manager_shows_the_registration_over_the_disabled_centre_help_pages_and_fingerprint()
        Dim s_dir As String = OpenCC(True)
        With cls_PDAS_Settings.cls_RegData
            .s_OrderID = "ORD-7" : .s_UserFN = "Ann" : .s_UserSN = "Lee" : .i_product_id = 3
        End With
        TheCC.cb_SubscriptionManager.PerformClick()
        Dim f As frm_Reg = TheReg()
        Assert.True(f.Visible AndAlso Not TheCC.Enabled)
        Assert.Equal({"Ann", "Lee", "ORD-7", "Intermediate"}, {f.lbl_FirstName_Data.Text, f.lbl_SecondName_Data.Text, f.lbl_oid_data.Text, f.lbl_ProductID.Text})
        f.tb_Registration.SelectedIndex = 0
        f.cb_BuyNowOnLineHelp.PerformClick()
        Raise(f.lbl_support, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Raise(f.pb_Logos, "OnClick", EventArgs.Empty)
        Assert.True(f.tb_cpu_id.Visible AndAlso pr4.cls_HID.s_hw_fingerprint_hash <> "")
        Assert.Equal(gts(87) & pr4.cls_HID.s_hw_fingerprint_hash, f.tb_cpu_id.Text)
        f.Close()
        Assert.True(TheCC.Enabled)
        Assert.True(PageOpened(s_dir, gts(305), 2))
    End Sub

    <Fact>
    Public Sub Activation_asks_for_an_order_id_then_shows_the_licence_clients_refusal()
        OpenCC(True)
        TheCC.cb_SubscriptionManager.PerformClick()
        Dim f As frm_Reg = TheReg()
        f.tb_Registration.SelectedIndex = 2
        Using ans As New MsgBoxAnswerer
            f.cb_ActivateProduct.PerformClick()
            Assert.True(f.cb_OnlineHelp2.Visible)
            f.tb_OrderId.Text = "ORD-1"
            f.cb_ActivateProduct.PerformClick()
            Assert.Equal({Tuple.Create(gts(96), gts(470)), Tuple.Create(gts(96), gts(467))}, ans.Seen)
        End Using
        Assert.Equal("ORD-1", pr4.cls_PR4_RegInfo.s_OID)
        Assert.True(f.tb_OrderId.Enabled AndAlso f.cb_ActivateProduct.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub Upgrade_button_at_10_percent_free_opens_the_activation_tab_and_the_upgrade_page()
        Dim s_dir As String = OpenCC(True)
        cls_PDAS_Settings.cls_RegData.i_product_id = 1 ' 2000 documents
        Using c As New MySqlConnection(cls_PDAS_Settings.s_DB_connection_string)
            c.Open()
            Call New MySqlCommand("INSERT INTO _documents_indexed (s_doc_title) SELECT 'doc' FROM seq_1_to_1800", c).ExecuteNonQuery()
        End Using
        TheCC.tc_ControlPanels.SelectTab(2)
        TheCC.tc_ControlPanels.SelectTab(0) ' tab 0 recounts
        TheCC.cb_UpgradeSubscriptionPlan.PerformClick()
        Assert.True(TheReg.Visible AndAlso Not TheCC.Visible)
        Assert.Equal(2, TheReg.tb_Registration.SelectedIndex)
        Assert.True(PageOpened(s_dir, gts(478) & "?current_subscription=1", 1))
        TheReg.Close()
    End Sub

    <Fact>
    Public Sub Update_notice_shows_the_versions_go_to_update_opens_the_page_and_ends_Quit_ends()
        Dim s_dir As String = BehindTheCheck()
        ' As the check's "update-required" reply shows it.
        Dim f As frm_UpdateIsAvailiable = pdas.My.MyProject.Forms.frm_UpdateIsAvailiable
        f.Show()
        f.LL()
        Assert.Equal({gts(494) & " " & gts(501) & s_HardcodedCoreVer, gts(495)}, {f.Text, f.tb_info.Text})
        f.Hide()
        Dim r As Tuple(Of Integer, String) = ChildRun(Inner(NameOf(Update_child_go)), s_dir)
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:") AndAlso r.Item2.Contains("open after 1.5 s"), r.Item2)
        Assert.True(PageOpened(s_dir, gts(493) & "?update_from=" & s_HardcodedCoreVer, 1))
        r = ChildRun(Inner(NameOf(Update_child_quit)), s_dir)
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:") AndAlso Not r.Item2.Contains("msgbox:"), r.Item2)
    End Sub

    <ChildFact>
    Public Sub Update_child_go()
        ChDir(ChildRunDir())
        SetLocatizarion(0)
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.Show()
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.cb_GotoUpdatePage.PerformClick()
        Pump(1500)
        Console.WriteLine("open after 1.5 s")
        Pump(30000)
        Assert.True(False, "End was not reached")
    End Sub

    <ChildFact>
    Public Sub Update_child_quit()
        ChDir(ChildRunDir())
        SetLocatizarion(0)
        Dim ans As New MsgBoxAnswerer With {.Echo = True}
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.Show()
        pdas.My.MyProject.Forms.frm_UpdateIsAvailiable.cb_Quit.PerformClick()
        Assert.True(False, "End was not reached")
    End Sub
End Class
