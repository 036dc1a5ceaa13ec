<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_TrayWarning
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_TrayWarning))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_Quit = New DevComponents.DotNetBar.ButtonX()
        Me.gb_Advanced = New System.Windows.Forms.GroupBox()
        Me.pb_vista = New System.Windows.Forms.PictureBox()
        Me.pb_xp = New System.Windows.Forms.PictureBox()
        Me.lbl_Vista = New System.Windows.Forms.Label()
        Me.lbl_xp = New System.Windows.Forms.Label()
        Me.lbl_Explanation = New System.Windows.Forms.Label()
        Me.cb_HideToTray = New DevComponents.DotNetBar.ButtonX()
        Me.GroupBox1.SuspendLayout()
        Me.gb_Advanced.SuspendLayout()
        CType(Me.pb_vista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_xp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_Quit)
        Me.GroupBox1.Controls.Add(Me.gb_Advanced)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(466, 498)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "[Action options:]"
        '
        'cb_Quit
        '
        Me.cb_Quit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_Quit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cb_Quit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_Quit.Image = CType(resources.GetObject("cb_Quit.Image"), System.Drawing.Image)
        Me.cb_Quit.ImageTextSpacing = 10
        Me.cb_Quit.Location = New System.Drawing.Point(12, 22)
        Me.cb_Quit.Name = "cb_Quit"
        Me.cb_Quit.Size = New System.Drawing.Size(442, 43)
        Me.cb_Quit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cb_Quit.TabIndex = 15
        Me.cb_Quit.Text = "  [&Terminate and quit]                                                 "
        Me.cb_Quit.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'gb_Advanced
        '
        Me.gb_Advanced.Controls.Add(Me.pb_vista)
        Me.gb_Advanced.Controls.Add(Me.pb_xp)
        Me.gb_Advanced.Controls.Add(Me.lbl_Vista)
        Me.gb_Advanced.Controls.Add(Me.lbl_xp)
        Me.gb_Advanced.Controls.Add(Me.lbl_Explanation)
        Me.gb_Advanced.Controls.Add(Me.cb_HideToTray)
        Me.gb_Advanced.Location = New System.Drawing.Point(6, 74)
        Me.gb_Advanced.Name = "gb_Advanced"
        Me.gb_Advanced.Size = New System.Drawing.Size(454, 410)
        Me.gb_Advanced.TabIndex = 15
        Me.gb_Advanced.TabStop = False
        Me.gb_Advanced.Text = "[Advanced:]"
        '
        'pb_vista
        '
        Me.pb_vista.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_vista.Image = CType(resources.GetObject("pb_vista.Image"), System.Drawing.Image)
        Me.pb_vista.Location = New System.Drawing.Point(46, 317)
        Me.pb_vista.Name = "pb_vista"
        Me.pb_vista.Size = New System.Drawing.Size(361, 81)
        Me.pb_vista.TabIndex = 22
        Me.pb_vista.TabStop = False
        '
        'pb_xp
        '
        Me.pb_xp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_xp.Image = CType(resources.GetObject("pb_xp.Image"), System.Drawing.Image)
        Me.pb_xp.Location = New System.Drawing.Point(46, 196)
        Me.pb_xp.Name = "pb_xp"
        Me.pb_xp.Size = New System.Drawing.Size(361, 82)
        Me.pb_xp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_xp.TabIndex = 21
        Me.pb_xp.TabStop = False
        '
        'lbl_Vista
        '
        Me.lbl_Vista.AutoSize = True
        Me.lbl_Vista.Location = New System.Drawing.Point(15, 291)
        Me.lbl_Vista.Name = "lbl_Vista"
        Me.lbl_Vista.Size = New System.Drawing.Size(86, 13)
        Me.lbl_Vista.TabIndex = 20
        Me.lbl_Vista.Text = "[Windows Vista:]"
        '
        'lbl_xp
        '
        Me.lbl_xp.AutoSize = True
        Me.lbl_xp.Location = New System.Drawing.Point(15, 170)
        Me.lbl_xp.Name = "lbl_xp"
        Me.lbl_xp.Size = New System.Drawing.Size(77, 13)
        Me.lbl_xp.TabIndex = 19
        Me.lbl_xp.Text = "[Windows XP:]"
        '
        'lbl_Explanation
        '
        Me.lbl_Explanation.Location = New System.Drawing.Point(15, 83)
        Me.lbl_Explanation.Name = "lbl_Explanation"
        Me.lbl_Explanation.Size = New System.Drawing.Size(416, 82)
        Me.lbl_Explanation.TabIndex = 18
        Me.lbl_Explanation.Text = resources.GetString("lbl_Explanation.Text")
        '
        'cb_HideToTray
        '
        Me.cb_HideToTray.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_HideToTray.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cb_HideToTray.Image = CType(resources.GetObject("cb_HideToTray.Image"), System.Drawing.Image)
        Me.cb_HideToTray.ImageTextSpacing = 10
        Me.cb_HideToTray.Location = New System.Drawing.Point(6, 19)
        Me.cb_HideToTray.Name = "cb_HideToTray"
        Me.cb_HideToTray.Size = New System.Drawing.Size(442, 45)
        Me.cb_HideToTray.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cb_HideToTray.TabIndex = 17
        Me.cb_HideToTray.Text = "  [Hide to system tray]  "
        Me.cb_HideToTray.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'frm_TrayWarning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 520)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_TrayWarning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Important note:]"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.gb_Advanced.ResumeLayout(False)
        Me.gb_Advanced.PerformLayout()
        CType(Me.pb_vista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_xp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gb_Advanced As System.Windows.Forms.GroupBox
    Friend WithEvents cb_HideToTray As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lbl_Explanation As System.Windows.Forms.Label
    Friend WithEvents pb_vista As System.Windows.Forms.PictureBox
    Friend WithEvents pb_xp As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Vista As System.Windows.Forms.Label
    Friend WithEvents lbl_xp As System.Windows.Forms.Label
    Friend WithEvents cb_Quit As DevComponents.DotNetBar.ButtonX
End Class
