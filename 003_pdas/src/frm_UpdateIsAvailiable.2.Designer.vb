<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_UpdateIsAvailiable
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_UpdateIsAvailiable))
        Me.pb_GiftLogo = New System.Windows.Forms.PictureBox()
        Me.cb_GotoUpdatePage = New DevComponents.DotNetBar.ButtonX()
        Me.cb_Quit = New DevComponents.DotNetBar.ButtonX()
        Me.tb_info = New System.Windows.Forms.TextBox()
        Me.lbl_WhatsNew = New System.Windows.Forms.LinkLabel()
        CType(Me.pb_GiftLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb_GiftLogo
        '
        Me.pb_GiftLogo.BackColor = System.Drawing.Color.White
        Me.pb_GiftLogo.Image = CType(resources.GetObject("pb_GiftLogo.Image"), System.Drawing.Image)
        Me.pb_GiftLogo.Location = New System.Drawing.Point(12, 12)
        Me.pb_GiftLogo.Name = "pb_GiftLogo"
        Me.pb_GiftLogo.Size = New System.Drawing.Size(449, 169)
        Me.pb_GiftLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pb_GiftLogo.TabIndex = 0
        Me.pb_GiftLogo.TabStop = False
        '
        'cb_GotoUpdatePage
        '
        Me.cb_GotoUpdatePage.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_GotoUpdatePage.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.cb_GotoUpdatePage.Image = CType(resources.GetObject("cb_GotoUpdatePage.Image"), System.Drawing.Image)
        Me.cb_GotoUpdatePage.ImageTextSpacing = 10
        Me.cb_GotoUpdatePage.Location = New System.Drawing.Point(13, 218)
        Me.cb_GotoUpdatePage.Name = "cb_GotoUpdatePage"
        Me.cb_GotoUpdatePage.Size = New System.Drawing.Size(221, 43)
        Me.cb_GotoUpdatePage.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cb_GotoUpdatePage.TabIndex = 3
        Me.cb_GotoUpdatePage.Text = "   [Get the update!]                        "
        Me.cb_GotoUpdatePage.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'cb_Quit
        '
        Me.cb_Quit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_Quit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_Quit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.cb_Quit.Image = CType(resources.GetObject("cb_Quit.Image"), System.Drawing.Image)
        Me.cb_Quit.ImageTextSpacing = 10
        Me.cb_Quit.Location = New System.Drawing.Point(241, 218)
        Me.cb_Quit.Name = "cb_Quit"
        Me.cb_Quit.Size = New System.Drawing.Size(221, 43)
        Me.cb_Quit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cb_Quit.TabIndex = 10
        Me.cb_Quit.Text = "  [Quit and Exit]"
        Me.cb_Quit.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'tb_info
        '
        Me.tb_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tb_info.Location = New System.Drawing.Point(11, 187)
        Me.tb_info.Multiline = True
        Me.tb_info.Name = "tb_info"
        Me.tb_info.Size = New System.Drawing.Size(451, 25)
        Me.tb_info.TabIndex = 11
        Me.tb_info.Text = "[Newer version is ready! You must update to continue!]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.tb_info.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_WhatsNew
        '
        Me.lbl_WhatsNew.AutoSize = True
        Me.lbl_WhatsNew.Location = New System.Drawing.Point(167, 274)
        Me.lbl_WhatsNew.Name = "lbl_WhatsNew"
        Me.lbl_WhatsNew.Size = New System.Drawing.Size(140, 13)
        Me.lbl_WhatsNew.TabIndex = 12
        Me.lbl_WhatsNew.TabStop = True
        Me.lbl_WhatsNew.Text = "[What's new in the update?]"
        '
        'frm_UpdateIsAvailiable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 299)
        Me.Controls.Add(Me.lbl_WhatsNew)
        Me.Controls.Add(Me.tb_info)
        Me.Controls.Add(Me.cb_Quit)
        Me.Controls.Add(Me.cb_GotoUpdatePage)
        Me.Controls.Add(Me.pb_GiftLogo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_UpdateIsAvailiable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Update is ready:]"
        Me.TopMost = True
        CType(Me.pb_GiftLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
