<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Splash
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Splash))
        Me.pb_Acc_Logo = New System.Windows.Forms.PictureBox()
        Me.lbl_Site = New System.Windows.Forms.LinkLabel()
        Me.pb_c = New System.Windows.Forms.PictureBox()
        Me.lbl_RegisteredTo = New System.Windows.Forms.Label()
        Me.lbl_ProductID = New System.Windows.Forms.Label()
        Me.lbl_UserNameSurname = New System.Windows.Forms.Label()
        Me.lbl_ProductID_data = New System.Windows.Forms.Label()
        Me.pb_PoweredByMySQLLogo = New System.Windows.Forms.PictureBox()
        Me.lbl_PoweredByMYSQL = New System.Windows.Forms.Label()
        Me.lbl_ParticipatedIn = New System.Windows.Forms.Label()
        Me.pb_1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_1 = New System.Windows.Forms.Label()
        Me.lbl_2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbl_3 = New System.Windows.Forms.Label()
        Me.pb_BrandedLogo = New System.Windows.Forms.PictureBox()
        Me.wr_main = New pdas.WorkRing()
        Me.pb_win10compatible = New System.Windows.Forms.PictureBox()
        CType(Me.pb_Acc_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_PoweredByMySQLLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_BrandedLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_win10compatible, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb_Acc_Logo
        '
        Me.pb_Acc_Logo.BackColor = System.Drawing.Color.White
        Me.pb_Acc_Logo.Image = CType(resources.GetObject("pb_Acc_Logo.Image"), System.Drawing.Image)
        Me.pb_Acc_Logo.Location = New System.Drawing.Point(106, 13)
        Me.pb_Acc_Logo.Name = "pb_Acc_Logo"
        Me.pb_Acc_Logo.Size = New System.Drawing.Size(344, 228)
        Me.pb_Acc_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Acc_Logo.TabIndex = 22
        Me.pb_Acc_Logo.TabStop = False
        '
        'lbl_Site
        '
        Me.lbl_Site.AutoSize = True
        Me.lbl_Site.BackColor = System.Drawing.Color.White
        Me.lbl_Site.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lbl_Site.LinkColor = System.Drawing.Color.Gray
        Me.lbl_Site.Location = New System.Drawing.Point(306, 433)
        Me.lbl_Site.Name = "lbl_Site"
        Me.lbl_Site.Size = New System.Drawing.Size(318, 13)
        Me.lbl_Site.TabIndex = 21
        Me.lbl_Site.TabStop = True
        Me.lbl_Site.Text = "[Plagiarism Detector by Northwind Labs www.northwind-labs.example]"
        Me.lbl_Site.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pb_c
        '
        Me.pb_c.BackColor = System.Drawing.Color.White
        Me.pb_c.Location = New System.Drawing.Point(5, 6)
        Me.pb_c.Name = "pb_c"
        Me.pb_c.Size = New System.Drawing.Size(941, 454)
        Me.pb_c.TabIndex = 17
        Me.pb_c.TabStop = False
        '
        'lbl_RegisteredTo
        '
        Me.lbl_RegisteredTo.AutoSize = True
        Me.lbl_RegisteredTo.BackColor = System.Drawing.Color.White
        Me.lbl_RegisteredTo.Location = New System.Drawing.Point(306, 404)
        Me.lbl_RegisteredTo.Name = "lbl_RegisteredTo"
        Me.lbl_RegisteredTo.Size = New System.Drawing.Size(79, 13)
        Me.lbl_RegisteredTo.TabIndex = 23
        Me.lbl_RegisteredTo.Text = "[Registered to:]"
        '
        'lbl_ProductID
        '
        Me.lbl_ProductID.AutoSize = True
        Me.lbl_ProductID.BackColor = System.Drawing.Color.White
        Me.lbl_ProductID.Location = New System.Drawing.Point(306, 382)
        Me.lbl_ProductID.Name = "lbl_ProductID"
        Me.lbl_ProductID.Size = New System.Drawing.Size(67, 13)
        Me.lbl_ProductID.TabIndex = 24
        Me.lbl_ProductID.Text = "[Product ID:]"
        '
        'lbl_UserNameSurname
        '
        Me.lbl_UserNameSurname.BackColor = System.Drawing.Color.White
        Me.lbl_UserNameSurname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_UserNameSurname.Location = New System.Drawing.Point(459, 404)
        Me.lbl_UserNameSurname.Name = "lbl_UserNameSurname"
        Me.lbl_UserNameSurname.Size = New System.Drawing.Size(470, 13)
        Me.lbl_UserNameSurname.TabIndex = 25
        Me.lbl_UserNameSurname.Text = "[Client First Name, Second Name]"
        '
        'lbl_ProductID_data
        '
        Me.lbl_ProductID_data.BackColor = System.Drawing.Color.White
        Me.lbl_ProductID_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_ProductID_data.Location = New System.Drawing.Point(459, 382)
        Me.lbl_ProductID_data.Name = "lbl_ProductID_data"
        Me.lbl_ProductID_data.Size = New System.Drawing.Size(468, 22)
        Me.lbl_ProductID_data.TabIndex = 26
        Me.lbl_ProductID_data.Text = "[Product ID]"
        '
        'pb_PoweredByMySQLLogo
        '
        Me.pb_PoweredByMySQLLogo.Image = CType(resources.GetObject("pb_PoweredByMySQLLogo.Image"), System.Drawing.Image)
        Me.pb_PoweredByMySQLLogo.Location = New System.Drawing.Point(12, 39)
        Me.pb_PoweredByMySQLLogo.Name = "pb_PoweredByMySQLLogo"
        Me.pb_PoweredByMySQLLogo.Size = New System.Drawing.Size(137, 71)
        Me.pb_PoweredByMySQLLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_PoweredByMySQLLogo.TabIndex = 27
        Me.pb_PoweredByMySQLLogo.TabStop = False
        '
        'lbl_PoweredByMYSQL
        '
        Me.lbl_PoweredByMYSQL.AutoSize = True
        Me.lbl_PoweredByMYSQL.BackColor = System.Drawing.Color.White
        Me.lbl_PoweredByMYSQL.Location = New System.Drawing.Point(12, 17)
        Me.lbl_PoweredByMYSQL.Name = "lbl_PoweredByMYSQL"
        Me.lbl_PoweredByMYSQL.Size = New System.Drawing.Size(107, 13)
        Me.lbl_PoweredByMYSQL.TabIndex = 28
        Me.lbl_PoweredByMYSQL.Text = "[Powered by MySQL]"
        '
        'lbl_ParticipatedIn
        '
        Me.lbl_ParticipatedIn.AutoSize = True
        Me.lbl_ParticipatedIn.BackColor = System.Drawing.Color.White
        Me.lbl_ParticipatedIn.Location = New System.Drawing.Point(459, 16)
        Me.lbl_ParticipatedIn.Name = "lbl_ParticipatedIn"
        Me.lbl_ParticipatedIn.Size = New System.Drawing.Size(361, 13)
        Me.lbl_ParticipatedIn.TabIndex = 30
        Me.lbl_ParticipatedIn.Text = "[The only commercial Plagiarism Detection solution that won recognition in:]"
        '
        'pb_1
        '
        Me.pb_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_1.Image = CType(resources.GetObject("pb_1.Image"), System.Drawing.Image)
        Me.pb_1.Location = New System.Drawing.Point(462, 123)
        Me.pb_1.Name = "pb_1"
        Me.pb_1.Size = New System.Drawing.Size(121, 54)
        Me.pb_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_1.TabIndex = 31
        Me.pb_1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(590, 36)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(337, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'lbl_1
        '
        Me.lbl_1.AutoSize = True
        Me.lbl_1.BackColor = System.Drawing.Color.White
        Me.lbl_1.Location = New System.Drawing.Point(460, 101)
        Me.lbl_1.Name = "lbl_1"
        Me.lbl_1.Size = New System.Drawing.Size(469, 13)
        Me.lbl_1.TabIndex = 33
        Me.lbl_1.Text = "[Awarded the 4-th Place In External Plagiarism Detection Competition, San Sebasti" & _
    "an, Spain 2009]"
        Me.lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_2
        '
        Me.lbl_2.AutoSize = True
        Me.lbl_2.BackColor = System.Drawing.Color.White
        Me.lbl_2.Location = New System.Drawing.Point(499, 184)
        Me.lbl_2.Name = "lbl_2"
        Me.lbl_2.Size = New System.Drawing.Size(429, 13)
        Me.lbl_2.TabIndex = 34
        Me.lbl_2.Text = "[Awarded the 8-th Place In External Plagiarism Detection Competition, Padova, Ita" & _
    "ly 2010]"
        Me.lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(589, 119)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(340, 62)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 35
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(587, 203)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(337, 60)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 36
        Me.PictureBox3.TabStop = False
        '
        'lbl_3
        '
        Me.lbl_3.AutoSize = True
        Me.lbl_3.BackColor = System.Drawing.Color.White
        Me.lbl_3.Location = New System.Drawing.Point(472, 268)
        Me.lbl_3.Name = "lbl_3"
        Me.lbl_3.Size = New System.Drawing.Size(452, 13)
        Me.lbl_3.TabIndex = 37
        Me.lbl_3.Text = "[Presented an Inoovative approach in Plagiarism Detection, New Castle upon Tyne," & _
    " UK, 2010]"
        Me.lbl_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pb_BrandedLogo
        '
        Me.pb_BrandedLogo.BackColor = System.Drawing.Color.White
        Me.pb_BrandedLogo.Location = New System.Drawing.Point(106, 247)
        Me.pb_BrandedLogo.Name = "pb_BrandedLogo"
        Me.pb_BrandedLogo.Size = New System.Drawing.Size(178, 130)
        Me.pb_BrandedLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_BrandedLogo.TabIndex = 38
        Me.pb_BrandedLogo.TabStop = False
        '
        'wr_main
        '
        Me.wr_main.BackColor = System.Drawing.Color.White
        Me.wr_main.Location = New System.Drawing.Point(31, 123)
        Me.wr_main.Name = "wr_main"
        Me.wr_main.Size = New System.Drawing.Size(59, 64)
        Me.wr_main.TabIndex = 29
        '
        'pb_win10compatible
        '
        Me.pb_win10compatible.BackColor = System.Drawing.Color.White
        Me.pb_win10compatible.Image = CType(resources.GetObject("pb_win10compatible.Image"), System.Drawing.Image)
        Me.pb_win10compatible.Location = New System.Drawing.Point(779, 311)
        Me.pb_win10compatible.Name = "pb_win10compatible"
        Me.pb_win10compatible.Size = New System.Drawing.Size(100, 125)
        Me.pb_win10compatible.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_win10compatible.TabIndex = 39
        Me.pb_win10compatible.TabStop = False
        '
        'frm_Splash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(952, 465)
        Me.Controls.Add(Me.pb_win10compatible)
        Me.Controls.Add(Me.pb_BrandedLogo)
        Me.Controls.Add(Me.lbl_3)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lbl_2)
        Me.Controls.Add(Me.lbl_1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pb_1)
        Me.Controls.Add(Me.lbl_ParticipatedIn)
        Me.Controls.Add(Me.wr_main)
        Me.Controls.Add(Me.lbl_PoweredByMYSQL)
        Me.Controls.Add(Me.pb_PoweredByMySQLLogo)
        Me.Controls.Add(Me.lbl_ProductID_data)
        Me.Controls.Add(Me.lbl_UserNameSurname)
        Me.Controls.Add(Me.lbl_ProductID)
        Me.Controls.Add(Me.lbl_RegisteredTo)
        Me.Controls.Add(Me.pb_Acc_Logo)
        Me.Controls.Add(Me.lbl_Site)
        Me.Controls.Add(Me.pb_c)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "frm_Splash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Plagiarism Detector Accumulator Server]"
        CType(Me.pb_Acc_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_PoweredByMySQLLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_BrandedLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_win10compatible, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_Acc_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Site As System.Windows.Forms.LinkLabel
    Friend WithEvents pb_c As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_RegisteredTo As System.Windows.Forms.Label
    Friend WithEvents lbl_ProductID As System.Windows.Forms.Label
    Friend WithEvents lbl_UserNameSurname As System.Windows.Forms.Label
    Friend WithEvents lbl_ProductID_data As System.Windows.Forms.Label
    Friend WithEvents pb_PoweredByMySQLLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_PoweredByMYSQL As System.Windows.Forms.Label
    Friend WithEvents wr_main As pdas.WorkRing
    Friend WithEvents lbl_ParticipatedIn As System.Windows.Forms.Label
    Friend WithEvents pb_1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents pb_BrandedLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pb_win10compatible As System.Windows.Forms.PictureBox
End Class
