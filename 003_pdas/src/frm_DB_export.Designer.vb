<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_DB_export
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_DB_export))
        Me.lbl_Folder_lbl = New System.Windows.Forms.Label()
        Me.tb_export_folder = New System.Windows.Forms.TextBox()
        Me.pb_export_progress = New System.Windows.Forms.ProgressBar()
        Me.lbl_progress = New System.Windows.Forms.Label()
        Me.cb_Abort = New System.Windows.Forms.Button()
        Me.gb_ExportStats = New System.Windows.Forms.GroupBox()
        Me.lbl_ctr_export_failures = New System.Windows.Forms.Label()
        Me.lbl_ctr_success_by_id_only = New System.Windows.Forms.Label()
        Me.lbl_ctr_success_by_ft = New System.Windows.Forms.Label()
        Me.cb_Start = New System.Windows.Forms.Button()
        Me.rb_export_plaintext = New System.Windows.Forms.RadioButton()
        Me.rb_export_originals = New System.Windows.Forms.RadioButton()
        Me.gb_ExportStats.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Folder_lbl
        '
        Me.lbl_Folder_lbl.AutoSize = True
        Me.lbl_Folder_lbl.Location = New System.Drawing.Point(12, 15)
        Me.lbl_Folder_lbl.Name = "lbl_Folder_lbl"
        Me.lbl_Folder_lbl.Size = New System.Drawing.Size(58, 13)
        Me.lbl_Folder_lbl.TabIndex = 0
        Me.lbl_Folder_lbl.Text = "[Export to:]"
        '
        'tb_export_folder
        '
        Me.tb_export_folder.Location = New System.Drawing.Point(76, 12)
        Me.tb_export_folder.Name = "tb_export_folder"
        Me.tb_export_folder.Size = New System.Drawing.Size(485, 20)
        Me.tb_export_folder.TabIndex = 1
        '
        'pb_export_progress
        '
        Me.pb_export_progress.Location = New System.Drawing.Point(76, 38)
        Me.pb_export_progress.Name = "pb_export_progress"
        Me.pb_export_progress.Size = New System.Drawing.Size(485, 24)
        Me.pb_export_progress.TabIndex = 2
        '
        'lbl_progress
        '
        Me.lbl_progress.AutoSize = True
        Me.lbl_progress.Location = New System.Drawing.Point(12, 44)
        Me.lbl_progress.Name = "lbl_progress"
        Me.lbl_progress.Size = New System.Drawing.Size(57, 13)
        Me.lbl_progress.TabIndex = 3
        Me.lbl_progress.Text = "[Progress:]"
        '
        'cb_Abort
        '
        Me.cb_Abort.Enabled = False
        Me.cb_Abort.Image = CType(resources.GetObject("cb_Abort.Image"), System.Drawing.Image)
        Me.cb_Abort.Location = New System.Drawing.Point(321, 178)
        Me.cb_Abort.Name = "cb_Abort"
        Me.cb_Abort.Size = New System.Drawing.Size(240, 43)
        Me.cb_Abort.TabIndex = 5
        Me.cb_Abort.Text = "  [Abort]"
        Me.cb_Abort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Abort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_Abort.UseVisualStyleBackColor = True
        '
        'gb_ExportStats
        '
        Me.gb_ExportStats.Controls.Add(Me.lbl_ctr_export_failures)
        Me.gb_ExportStats.Controls.Add(Me.lbl_ctr_success_by_id_only)
        Me.gb_ExportStats.Controls.Add(Me.lbl_ctr_success_by_ft)
        Me.gb_ExportStats.Location = New System.Drawing.Point(321, 68)
        Me.gb_ExportStats.Name = "gb_ExportStats"
        Me.gb_ExportStats.Size = New System.Drawing.Size(240, 104)
        Me.gb_ExportStats.TabIndex = 6
        Me.gb_ExportStats.TabStop = False
        Me.gb_ExportStats.Text = "[Export stats:]"
        '
        'lbl_ctr_export_failures
        '
        Me.lbl_ctr_export_failures.AutoSize = True
        Me.lbl_ctr_export_failures.ForeColor = System.Drawing.Color.Red
        Me.lbl_ctr_export_failures.Location = New System.Drawing.Point(17, 75)
        Me.lbl_ctr_export_failures.Name = "lbl_ctr_export_failures"
        Me.lbl_ctr_export_failures.Size = New System.Drawing.Size(97, 13)
        Me.lbl_ctr_export_failures.TabIndex = 2
        Me.lbl_ctr_export_failures.Text = "[Export failures: ??]"
        '
        'lbl_ctr_success_by_id_only
        '
        Me.lbl_ctr_success_by_id_only.AutoSize = True
        Me.lbl_ctr_success_by_id_only.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_ctr_success_by_id_only.Location = New System.Drawing.Point(17, 51)
        Me.lbl_ctr_success_by_id_only.Name = "lbl_ctr_success_by_id_only"
        Me.lbl_ctr_success_by_id_only.Size = New System.Drawing.Size(100, 13)
        Me.lbl_ctr_success_by_id_only.TabIndex = 1
        Me.lbl_ctr_success_by_id_only.Text = "[Success by ID: ??]"
        '
        'lbl_ctr_success_by_ft
        '
        Me.lbl_ctr_success_by_ft.AutoSize = True
        Me.lbl_ctr_success_by_ft.ForeColor = System.Drawing.Color.Green
        Me.lbl_ctr_success_by_ft.Location = New System.Drawing.Point(17, 27)
        Me.lbl_ctr_success_by_ft.Name = "lbl_ctr_success_by_ft"
        Me.lbl_ctr_success_by_ft.Size = New System.Drawing.Size(128, 13)
        Me.lbl_ctr_success_by_ft.TabIndex = 0
        Me.lbl_ctr_success_by_ft.Text = "[Success by File Title: ??]"
        '
        'cb_Start
        '
        Me.cb_Start.Image = CType(resources.GetObject("cb_Start.Image"), System.Drawing.Image)
        Me.cb_Start.Location = New System.Drawing.Point(76, 178)
        Me.cb_Start.Name = "cb_Start"
        Me.cb_Start.Size = New System.Drawing.Size(240, 43)
        Me.cb_Start.TabIndex = 7
        Me.cb_Start.Text = " [Start]"
        Me.cb_Start.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Start.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_Start.UseVisualStyleBackColor = True
        '
        'rb_export_plaintext
        '
        Me.rb_export_plaintext.AutoSize = True
        Me.rb_export_plaintext.Location = New System.Drawing.Point(82, 75)
        Me.rb_export_plaintext.Name = "rb_export_plaintext"
        Me.rb_export_plaintext.Size = New System.Drawing.Size(187, 17)
        Me.rb_export_plaintext.TabIndex = 8
        Me.rb_export_plaintext.TabStop = True
        Me.rb_export_plaintext.Text = "[- export as Plain Text Documents]"
        Me.rb_export_plaintext.UseVisualStyleBackColor = True
        '
        'rb_export_originals
        '
        Me.rb_export_originals.AutoSize = True
        Me.rb_export_originals.Enabled = False
        Me.rb_export_originals.Location = New System.Drawing.Point(82, 98)
        Me.rb_export_originals.Name = "rb_export_originals"
        Me.rb_export_originals.Size = New System.Drawing.Size(175, 17)
        Me.rb_export_originals.TabIndex = 9
        Me.rb_export_originals.TabStop = True
        Me.rb_export_originals.Text = "[- export as Original Documents]"
        Me.rb_export_originals.UseVisualStyleBackColor = True
        '
        'frm_DB_export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 228)
        Me.Controls.Add(Me.rb_export_originals)
        Me.Controls.Add(Me.rb_export_plaintext)
        Me.Controls.Add(Me.cb_Start)
        Me.Controls.Add(Me.gb_ExportStats)
        Me.Controls.Add(Me.cb_Abort)
        Me.Controls.Add(Me.lbl_progress)
        Me.Controls.Add(Me.pb_export_progress)
        Me.Controls.Add(Me.tb_export_folder)
        Me.Controls.Add(Me.lbl_Folder_lbl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(584, 266)
        Me.MinimizeBox = False
        Me.Name = "frm_DB_export"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Database Export:]"
        Me.gb_ExportStats.ResumeLayout(False)
        Me.gb_ExportStats.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_Folder_lbl As System.Windows.Forms.Label
    Friend WithEvents tb_export_folder As System.Windows.Forms.TextBox
    Friend WithEvents pb_export_progress As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_progress As System.Windows.Forms.Label
    Friend WithEvents cb_Abort As System.Windows.Forms.Button
    Friend WithEvents gb_ExportStats As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ctr_export_failures As System.Windows.Forms.Label
    Friend WithEvents lbl_ctr_success_by_id_only As System.Windows.Forms.Label
    Friend WithEvents lbl_ctr_success_by_ft As System.Windows.Forms.Label
    Friend WithEvents cb_Start As System.Windows.Forms.Button
    Friend WithEvents rb_export_plaintext As System.Windows.Forms.RadioButton
    Friend WithEvents rb_export_originals As System.Windows.Forms.RadioButton
End Class
