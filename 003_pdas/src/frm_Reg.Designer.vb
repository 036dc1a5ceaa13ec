<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Reg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Reg))
        Me.gb_C = New System.Windows.Forms.GroupBox()
        Me.lbl_SuportInvi = New System.Windows.Forms.Label()
        Me.lbl_support = New System.Windows.Forms.LinkLabel()
        Me.tb_Registration = New System.Windows.Forms.TabControl()
        Me.tab_gen_info = New System.Windows.Forms.TabPage()
        Me.cb_BuyNowOnLineHelp = New DevComponents.DotNetBar.ButtonX()
        Me.cb_VisitBuyNowPage = New DevComponents.DotNetBar.ButtonX()
        Me.lbl_GenInfo = New System.Windows.Forms.Label()
        Me.tab_LicenseInfo = New System.Windows.Forms.TabPage()
        Me.lbl_SecondName_Data = New System.Windows.Forms.Label()
        Me.lbl_SecondName = New System.Windows.Forms.Label()
        Me.tb_cpu_id = New System.Windows.Forms.TextBox()
        Me.lbl_ProductID = New System.Windows.Forms.Label()
        Me.lbl_ProductIDText = New System.Windows.Forms.Label()
        Me.lbl_oid_data = New System.Windows.Forms.Label()
        Me.lbl_FirstName_Data = New System.Windows.Forms.Label()
        Me.lbl_oid = New System.Windows.Forms.Label()
        Me.lbl_FirstName = New System.Windows.Forms.Label()
        Me.lbl_ReggedToText = New System.Windows.Forms.Label()
        Me.tab_ProductActivation = New System.Windows.Forms.TabPage()
        Me.cb_OnlineHelp2 = New DevComponents.DotNetBar.ButtonX()
        Me.cb_StartUpdate = New DevComponents.DotNetBar.ButtonX()
        Me.lbl_Warning = New System.Windows.Forms.Label()
        Me.lbl_INotes = New System.Windows.Forms.Label()
        Me.lbl_OID_label = New System.Windows.Forms.Label()
        Me.tb_OrderId = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lbl_ActivationInfo = New System.Windows.Forms.Label()
        Me.cb_ActivateProduct = New DevComponents.DotNetBar.ButtonX()
        Me.pb_Logos = New System.Windows.Forms.PictureBox()
        Me.gb_C.SuspendLayout()
        Me.tb_Registration.SuspendLayout()
        Me.tab_gen_info.SuspendLayout()
        Me.tab_LicenseInfo.SuspendLayout()
        Me.tab_ProductActivation.SuspendLayout()
        CType(Me.pb_Logos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gb_C
        '
        Me.gb_C.Controls.Add(Me.lbl_SuportInvi)
        Me.gb_C.Controls.Add(Me.lbl_support)
        Me.gb_C.Controls.Add(Me.tb_Registration)
        Me.gb_C.Controls.Add(Me.pb_Logos)
        Me.gb_C.Location = New System.Drawing.Point(10, 7)
        Me.gb_C.Name = "gb_C"
        Me.gb_C.Size = New System.Drawing.Size(478, 652)
        Me.gb_C.TabIndex = 0
        Me.gb_C.TabStop = False
        Me.gb_C.Text = "[Registration details:]"
        '
        'lbl_SuportInvi
        '
        Me.lbl_SuportInvi.Location = New System.Drawing.Point(8, 596)
        Me.lbl_SuportInvi.Name = "lbl_SuportInvi"
        Me.lbl_SuportInvi.Size = New System.Drawing.Size(461, 26)
        Me.lbl_SuportInvi.TabIndex = 8
        Me.lbl_SuportInvi.Text = "[Feel free to contact our support service. It is free of charge for both registere" & _
    "d and trial users:]"
        Me.lbl_SuportInvi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_support
        '
        Me.lbl_support.AutoSize = True
        Me.lbl_support.Location = New System.Drawing.Point(153, 628)
        Me.lbl_support.Name = "lbl_support"
        Me.lbl_support.Size = New System.Drawing.Size(197, 13)
        Me.lbl_support.TabIndex = 7
        Me.lbl_support.TabStop = True
        Me.lbl_support.Text = "[support@helpdesk.example]"
        '
        'tb_Registration
        '
        Me.tb_Registration.Controls.Add(Me.tab_gen_info)
        Me.tb_Registration.Controls.Add(Me.tab_LicenseInfo)
        Me.tb_Registration.Controls.Add(Me.tab_ProductActivation)
        Me.tb_Registration.Location = New System.Drawing.Point(8, 110)
        Me.tb_Registration.Name = "tb_Registration"
        Me.tb_Registration.SelectedIndex = 0
        Me.tb_Registration.Size = New System.Drawing.Size(464, 485)
        Me.tb_Registration.TabIndex = 1
        '
        'tab_gen_info
        '
        Me.tab_gen_info.Controls.Add(Me.cb_BuyNowOnLineHelp)
        Me.tab_gen_info.Controls.Add(Me.cb_VisitBuyNowPage)
        Me.tab_gen_info.Controls.Add(Me.lbl_GenInfo)
        Me.tab_gen_info.Location = New System.Drawing.Point(4, 22)
        Me.tab_gen_info.Name = "tab_gen_info"
        Me.tab_gen_info.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_gen_info.Size = New System.Drawing.Size(456, 459)
        Me.tab_gen_info.TabIndex = 0
        Me.tab_gen_info.Text = "[General information:]"
        Me.tab_gen_info.UseVisualStyleBackColor = True
        '
        'cb_BuyNowOnLineHelp
        '
        Me.cb_BuyNowOnLineHelp.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_BuyNowOnLineHelp.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_BuyNowOnLineHelp.Image = CType(resources.GetObject("cb_BuyNowOnLineHelp.Image"), System.Drawing.Image)
        Me.cb_BuyNowOnLineHelp.ImageTextSpacing = 10
        Me.cb_BuyNowOnLineHelp.Location = New System.Drawing.Point(121, 217)
        Me.cb_BuyNowOnLineHelp.Name = "cb_BuyNowOnLineHelp"
        Me.cb_BuyNowOnLineHelp.Size = New System.Drawing.Size(220, 43)
        Me.cb_BuyNowOnLineHelp.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_BuyNowOnLineHelp.TabIndex = 7
        Me.cb_BuyNowOnLineHelp.Text = "[On-line &help]       "
        Me.cb_BuyNowOnLineHelp.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'cb_VisitBuyNowPage
        '
        Me.cb_VisitBuyNowPage.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_VisitBuyNowPage.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_VisitBuyNowPage.Image = CType(resources.GetObject("cb_VisitBuyNowPage.Image"), System.Drawing.Image)
        Me.cb_VisitBuyNowPage.ImageTextSpacing = 10
        Me.cb_VisitBuyNowPage.Location = New System.Drawing.Point(121, 168)
        Me.cb_VisitBuyNowPage.Name = "cb_VisitBuyNowPage"
        Me.cb_VisitBuyNowPage.Size = New System.Drawing.Size(220, 43)
        Me.cb_VisitBuyNowPage.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_VisitBuyNowPage.TabIndex = 6
        Me.cb_VisitBuyNowPage.Text = "[&Upgrade subscription]    "
        Me.cb_VisitBuyNowPage.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'lbl_GenInfo
        '
        Me.lbl_GenInfo.Location = New System.Drawing.Point(6, 19)
        Me.lbl_GenInfo.Name = "lbl_GenInfo"
        Me.lbl_GenInfo.Size = New System.Drawing.Size(440, 146)
        Me.lbl_GenInfo.TabIndex = 0
        Me.lbl_GenInfo.Text = resources.GetString("lbl_GenInfo.Text")
        '
        'tab_LicenseInfo
        '
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_SecondName_Data)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_SecondName)
        Me.tab_LicenseInfo.Controls.Add(Me.tb_cpu_id)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_ProductID)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_ProductIDText)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_oid_data)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_FirstName_Data)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_oid)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_FirstName)
        Me.tab_LicenseInfo.Controls.Add(Me.lbl_ReggedToText)
        Me.tab_LicenseInfo.Location = New System.Drawing.Point(4, 22)
        Me.tab_LicenseInfo.Name = "tab_LicenseInfo"
        Me.tab_LicenseInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_LicenseInfo.Size = New System.Drawing.Size(456, 459)
        Me.tab_LicenseInfo.TabIndex = 1
        Me.tab_LicenseInfo.Text = "[License Information:]"
        Me.tab_LicenseInfo.UseVisualStyleBackColor = True
        '
        'lbl_SecondName_Data
        '
        Me.lbl_SecondName_Data.AutoSize = True
        Me.lbl_SecondName_Data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_SecondName_Data.Location = New System.Drawing.Point(129, 105)
        Me.lbl_SecondName_Data.Name = "lbl_SecondName_Data"
        Me.lbl_SecondName_Data.Size = New System.Drawing.Size(151, 13)
        Me.lbl_SecondName_Data.TabIndex = 10
        Me.lbl_SecondName_Data.Text = "[UNREGISTERED USER]"
        '
        'lbl_SecondName
        '
        Me.lbl_SecondName.AutoSize = True
        Me.lbl_SecondName.Location = New System.Drawing.Point(6, 105)
        Me.lbl_SecondName.Name = "lbl_SecondName"
        Me.lbl_SecondName.Size = New System.Drawing.Size(105, 13)
        Me.lbl_SecondName.TabIndex = 9
        Me.lbl_SecondName.Text = "[User second name:]"
        '
        'tb_cpu_id
        '
        Me.tb_cpu_id.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tb_cpu_id.Location = New System.Drawing.Point(6, 204)
        Me.tb_cpu_id.Name = "tb_cpu_id"
        Me.tb_cpu_id.Size = New System.Drawing.Size(440, 20)
        Me.tb_cpu_id.TabIndex = 8
        Me.tb_cpu_id.Text = "[Computer id: ---- ---- ---- ----]"
        Me.tb_cpu_id.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tb_cpu_id.Visible = False
        '
        'lbl_ProductID
        '
        Me.lbl_ProductID.AutoSize = True
        Me.lbl_ProductID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_ProductID.Location = New System.Drawing.Point(129, 138)
        Me.lbl_ProductID.Name = "lbl_ProductID"
        Me.lbl_ProductID.Size = New System.Drawing.Size(178, 13)
        Me.lbl_ProductID.TabIndex = 6
        Me.lbl_ProductID.Text = "[Plagiarism Detector Personal]"
        '
        'lbl_ProductIDText
        '
        Me.lbl_ProductIDText.AutoSize = True
        Me.lbl_ProductIDText.Location = New System.Drawing.Point(6, 138)
        Me.lbl_ProductIDText.Name = "lbl_ProductIDText"
        Me.lbl_ProductIDText.Size = New System.Drawing.Size(67, 13)
        Me.lbl_ProductIDText.TabIndex = 5
        Me.lbl_ProductIDText.Text = "[Product ID:]"
        '
        'lbl_oid_data
        '
        Me.lbl_oid_data.AutoSize = True
        Me.lbl_oid_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_oid_data.Location = New System.Drawing.Point(129, 177)
        Me.lbl_oid_data.Name = "lbl_oid_data"
        Me.lbl_oid_data.Size = New System.Drawing.Size(71, 13)
        Me.lbl_oid_data.TabIndex = 4
        Me.lbl_oid_data.Text = "[undefined]"
        '
        'lbl_FirstName_Data
        '
        Me.lbl_FirstName_Data.AutoSize = True
        Me.lbl_FirstName_Data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_FirstName_Data.Location = New System.Drawing.Point(129, 83)
        Me.lbl_FirstName_Data.Name = "lbl_FirstName_Data"
        Me.lbl_FirstName_Data.Size = New System.Drawing.Size(151, 13)
        Me.lbl_FirstName_Data.TabIndex = 3
        Me.lbl_FirstName_Data.Text = "[UNREGISTERED USER]"
        '
        'lbl_oid
        '
        Me.lbl_oid.AutoSize = True
        Me.lbl_oid.Location = New System.Drawing.Point(6, 177)
        Me.lbl_oid.Name = "lbl_oid"
        Me.lbl_oid.Size = New System.Drawing.Size(56, 13)
        Me.lbl_oid.TabIndex = 2
        Me.lbl_oid.Text = "[Order ID:]"
        '
        'lbl_FirstName
        '
        Me.lbl_FirstName.AutoSize = True
        Me.lbl_FirstName.Location = New System.Drawing.Point(6, 83)
        Me.lbl_FirstName.Name = "lbl_FirstName"
        Me.lbl_FirstName.Size = New System.Drawing.Size(86, 13)
        Me.lbl_FirstName.TabIndex = 1
        Me.lbl_FirstName.Text = "[User first name:]"
        '
        'lbl_ReggedToText
        '
        Me.lbl_ReggedToText.AutoSize = True
        Me.lbl_ReggedToText.Location = New System.Drawing.Point(6, 19)
        Me.lbl_ReggedToText.Name = "lbl_ReggedToText"
        Me.lbl_ReggedToText.Size = New System.Drawing.Size(161, 13)
        Me.lbl_ReggedToText.TabIndex = 0
        Me.lbl_ReggedToText.Text = "[This application is registered to:]"
        '
        'tab_ProductActivation
        '
        Me.tab_ProductActivation.Controls.Add(Me.cb_OnlineHelp2)
        Me.tab_ProductActivation.Controls.Add(Me.cb_StartUpdate)
        Me.tab_ProductActivation.Controls.Add(Me.lbl_Warning)
        Me.tab_ProductActivation.Controls.Add(Me.lbl_INotes)
        Me.tab_ProductActivation.Controls.Add(Me.lbl_OID_label)
        Me.tab_ProductActivation.Controls.Add(Me.tb_OrderId)
        Me.tab_ProductActivation.Controls.Add(Me.lbl_ActivationInfo)
        Me.tab_ProductActivation.Controls.Add(Me.cb_ActivateProduct)
        Me.tab_ProductActivation.Location = New System.Drawing.Point(4, 22)
        Me.tab_ProductActivation.Name = "tab_ProductActivation"
        Me.tab_ProductActivation.Size = New System.Drawing.Size(456, 459)
        Me.tab_ProductActivation.TabIndex = 2
        Me.tab_ProductActivation.Text = "[Activate Subscription:]"
        Me.tab_ProductActivation.UseVisualStyleBackColor = True
        '
        'cb_OnlineHelp2
        '
        Me.cb_OnlineHelp2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_OnlineHelp2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_OnlineHelp2.Image = CType(resources.GetObject("cb_OnlineHelp2.Image"), System.Drawing.Image)
        Me.cb_OnlineHelp2.ImageTextSpacing = 10
        Me.cb_OnlineHelp2.Location = New System.Drawing.Point(29, 330)
        Me.cb_OnlineHelp2.Name = "cb_OnlineHelp2"
        Me.cb_OnlineHelp2.Size = New System.Drawing.Size(400, 43)
        Me.cb_OnlineHelp2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_OnlineHelp2.TabIndex = 15
        Me.cb_OnlineHelp2.Text = "[On-line &help]       "
        Me.cb_OnlineHelp2.Visible = False
        '
        'cb_StartUpdate
        '
        Me.cb_StartUpdate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_StartUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_StartUpdate.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_StartUpdate.Image = CType(resources.GetObject("cb_StartUpdate.Image"), System.Drawing.Image)
        Me.cb_StartUpdate.ImageTextSpacing = 10
        Me.cb_StartUpdate.Location = New System.Drawing.Point(263, 404)
        Me.cb_StartUpdate.Name = "cb_StartUpdate"
        Me.cb_StartUpdate.Size = New System.Drawing.Size(168, 43)
        Me.cb_StartUpdate.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_StartUpdate.TabIndex = 14
        Me.cb_StartUpdate.Text = "   [&Update now]"
        Me.cb_StartUpdate.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.cb_StartUpdate.Visible = False
        '
        'lbl_Warning
        '
        Me.lbl_Warning.AutoSize = True
        Me.lbl_Warning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Warning.ForeColor = System.Drawing.Color.Red
        Me.lbl_Warning.Location = New System.Drawing.Point(41, 338)
        Me.lbl_Warning.Name = "lbl_Warning"
        Me.lbl_Warning.Size = New System.Drawing.Size(270, 78)
        Me.lbl_Warning.TabIndex = 10
        Me.lbl_Warning.Text = "Warning: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You are using an outdated version of ""PDAS""!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This may result in activa" & _
    "tion Failure." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Update is critical:"
        Me.lbl_Warning.Visible = False
        '
        'lbl_INotes
        '
        Me.lbl_INotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_INotes.ForeColor = System.Drawing.Color.Red
        Me.lbl_INotes.Location = New System.Drawing.Point(9, 171)
        Me.lbl_INotes.Name = "lbl_INotes"
        Me.lbl_INotes.Size = New System.Drawing.Size(437, 29)
        Me.lbl_INotes.TabIndex = 9
        Me.lbl_INotes.Text = "[Important note: by clicking ""Activate Subscription"" you will be able to use PDA" & _
    "S on this computer only. You will not be able to use this License on any other c" & _
    "omputer.]"
        '
        'lbl_OID_label
        '
        Me.lbl_OID_label.AutoSize = True
        Me.lbl_OID_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_OID_label.Location = New System.Drawing.Point(26, 230)
        Me.lbl_OID_label.Name = "lbl_OID_label"
        Me.lbl_OID_label.Size = New System.Drawing.Size(67, 13)
        Me.lbl_OID_label.TabIndex = 7
        Me.lbl_OID_label.Text = "[Order ID:]"
        Me.lbl_OID_label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tb_OrderId
        '
        Me.tb_OrderId.Border.Class = "TextBoxBorder"
        Me.tb_OrderId.Location = New System.Drawing.Point(142, 228)
        Me.tb_OrderId.Name = "tb_OrderId"
        Me.tb_OrderId.Size = New System.Drawing.Size(285, 20)
        Me.tb_OrderId.TabIndex = 5
        '
        'lbl_ActivationInfo
        '
        Me.lbl_ActivationInfo.Location = New System.Drawing.Point(6, 19)
        Me.lbl_ActivationInfo.Name = "lbl_ActivationInfo"
        Me.lbl_ActivationInfo.Size = New System.Drawing.Size(440, 152)
        Me.lbl_ActivationInfo.TabIndex = 4
        Me.lbl_ActivationInfo.Text = resources.GetString("lbl_ActivationInfo.Text")
        '
        'cb_ActivateProduct
        '
        Me.cb_ActivateProduct.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_ActivateProduct.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_ActivateProduct.Image = CType(resources.GetObject("cb_ActivateProduct.Image"), System.Drawing.Image)
        Me.cb_ActivateProduct.Location = New System.Drawing.Point(29, 281)
        Me.cb_ActivateProduct.Name = "cb_ActivateProduct"
        Me.cb_ActivateProduct.Size = New System.Drawing.Size(400, 43)
        Me.cb_ActivateProduct.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_ActivateProduct.TabIndex = 3
        Me.cb_ActivateProduct.Text = "   [&Activate Subscription]      "
        '
        'pb_Logos
        '
        Me.pb_Logos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_Logos.Image = CType(resources.GetObject("pb_Logos.Image"), System.Drawing.Image)
        Me.pb_Logos.Location = New System.Drawing.Point(8, 18)
        Me.pb_Logos.Name = "pb_Logos"
        Me.pb_Logos.Size = New System.Drawing.Size(462, 86)
        Me.pb_Logos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Logos.TabIndex = 0
        Me.pb_Logos.TabStop = False
        '
        'frm_Reg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 671)
        Me.Controls.Add(Me.gb_C)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Reg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Registration screen:]"
        Me.TopMost = True
        Me.gb_C.ResumeLayout(False)
        Me.gb_C.PerformLayout()
        Me.tb_Registration.ResumeLayout(False)
        Me.tab_gen_info.ResumeLayout(False)
        Me.tab_LicenseInfo.ResumeLayout(False)
        Me.tab_LicenseInfo.PerformLayout()
        Me.tab_ProductActivation.ResumeLayout(False)
        Me.tab_ProductActivation.PerformLayout()
        CType(Me.pb_Logos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gb_C As System.Windows.Forms.GroupBox
    Friend WithEvents pb_Logos As System.Windows.Forms.PictureBox
    Friend WithEvents tb_Registration As System.Windows.Forms.TabControl
    Friend WithEvents tab_gen_info As System.Windows.Forms.TabPage
    Friend WithEvents tab_LicenseInfo As System.Windows.Forms.TabPage
    Friend WithEvents tab_ProductActivation As System.Windows.Forms.TabPage
    Friend WithEvents lbl_GenInfo As System.Windows.Forms.Label
    Friend WithEvents lbl_oid_data As System.Windows.Forms.Label
    Friend WithEvents lbl_FirstName_Data As System.Windows.Forms.Label
    Friend WithEvents lbl_oid As System.Windows.Forms.Label
    Friend WithEvents lbl_FirstName As System.Windows.Forms.Label
    Friend WithEvents lbl_ReggedToText As System.Windows.Forms.Label
    Friend WithEvents cb_ActivateProduct As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lbl_ActivationInfo As System.Windows.Forms.Label
    Friend WithEvents lbl_ProductID As System.Windows.Forms.Label
    Friend WithEvents lbl_ProductIDText As System.Windows.Forms.Label
    Friend WithEvents lbl_OID_label As System.Windows.Forms.Label
    Friend WithEvents tb_OrderId As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lbl_INotes As System.Windows.Forms.Label
    Friend WithEvents tb_cpu_id As System.Windows.Forms.TextBox
    Friend WithEvents lbl_support As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_SuportInvi As System.Windows.Forms.Label
    Friend WithEvents lbl_SecondName_Data As System.Windows.Forms.Label
    Friend WithEvents lbl_SecondName As System.Windows.Forms.Label
    Friend WithEvents cb_VisitBuyNowPage As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cb_BuyNowOnLineHelp As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lbl_Warning As System.Windows.Forms.Label
    Friend WithEvents cb_StartUpdate As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cb_OnlineHelp2 As DevComponents.DotNetBar.ButtonX
End Class
