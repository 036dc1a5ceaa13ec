<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_PEValidator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_PEValidator))
        Me.tb_Text = New System.Windows.Forms.TextBox()
        Me.lbl_TEQuestion = New System.Windows.Forms.Label()
        Me.lbl_TEE = New System.Windows.Forms.Label()
        Me.cb_Done = New DevComponents.DotNetBar.ButtonX()
        Me.pb_coreVersion2 = New System.Windows.Forms.PictureBox()
        Me.lbl_TE_result_code = New System.Windows.Forms.Label()
        CType(Me.pb_coreVersion2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tb_Text
        '
        Me.tb_Text.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_Text.Location = New System.Drawing.Point(12, 50)
        Me.tb_Text.Multiline = True
        Me.tb_Text.Name = "tb_Text"
        Me.tb_Text.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tb_Text.Size = New System.Drawing.Size(660, 219)
        Me.tb_Text.TabIndex = 0
        '
        'lbl_TEQuestion
        '
        Me.lbl_TEQuestion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TEQuestion.Location = New System.Drawing.Point(12, 271)
        Me.lbl_TEQuestion.Name = "lbl_TEQuestion"
        Me.lbl_TEQuestion.Size = New System.Drawing.Size(660, 28)
        Me.lbl_TEQuestion.TabIndex = 1
        Me.lbl_TEQuestion.Text = "[Is the text extracted correctly? If yes, you may continue, if no - adjust the en" & _
            "coding or contact the support]"
        Me.lbl_TEQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_TEE
        '
        Me.lbl_TEE.AutoSize = True
        Me.lbl_TEE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_TEE.Location = New System.Drawing.Point(56, 10)
        Me.lbl_TEE.Name = "lbl_TEE"
        Me.lbl_TEE.Size = New System.Drawing.Size(150, 13)
        Me.lbl_TEE.TabIndex = 10
        Me.lbl_TEE.Text = "[Document procesed by TEE:]"
        '
        'cb_Done
        '
        Me.cb_Done.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_Done.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_Done.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_Done.Image = CType(resources.GetObject("cb_Done.Image"), System.Drawing.Image)
        Me.cb_Done.ImageTextSpacing = 10
        Me.cb_Done.Location = New System.Drawing.Point(247, 301)
        Me.cb_Done.Name = "cb_Done"
        Me.cb_Done.Size = New System.Drawing.Size(184, 43)
        Me.cb_Done.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cb_Done.TabIndex = 12
        Me.cb_Done.Text = "[&Close]"
        Me.cb_Done.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'pb_coreVersion2
        '
        Me.pb_coreVersion2.Image = CType(resources.GetObject("pb_coreVersion2.Image"), System.Drawing.Image)
        Me.pb_coreVersion2.Location = New System.Drawing.Point(15, 9)
        Me.pb_coreVersion2.Name = "pb_coreVersion2"
        Me.pb_coreVersion2.Size = New System.Drawing.Size(35, 35)
        Me.pb_coreVersion2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_coreVersion2.TabIndex = 32
        Me.pb_coreVersion2.TabStop = False
        '
        'lbl_TE_result_code
        '
        Me.lbl_TE_result_code.AutoSize = True
        Me.lbl_TE_result_code.Location = New System.Drawing.Point(56, 28)
        Me.lbl_TE_result_code.Name = "lbl_TE_result_code"
        Me.lbl_TE_result_code.Size = New System.Drawing.Size(78, 13)
        Me.lbl_TE_result_code.TabIndex = 33
        Me.lbl_TE_result_code.Text = "[TE Result: ??]"
        '
        'frm_PEValidator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 356)
        Me.Controls.Add(Me.lbl_TE_result_code)
        Me.Controls.Add(Me.pb_coreVersion2)
        Me.Controls.Add(Me.cb_Done)
        Me.Controls.Add(Me.lbl_TEE)
        Me.Controls.Add(Me.lbl_TEQuestion)
        Me.Controls.Add(Me.tb_Text)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 394)
        Me.Name = "frm_PEValidator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Text Extraction Test:]"
        Me.TopMost = True
        CType(Me.pb_coreVersion2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_Text As System.Windows.Forms.TextBox
    Friend WithEvents lbl_TEQuestion As System.Windows.Forms.Label
    Friend WithEvents lbl_TEE As System.Windows.Forms.Label
    Friend WithEvents cb_Done As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pb_coreVersion2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_TE_result_code As System.Windows.Forms.Label
End Class
