<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ReindexProgress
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ReindexProgress))
        Me.pb_reindex_progress = New System.Windows.Forms.ProgressBar()
        Me.cb_AbortReindexing = New System.Windows.Forms.Button()
        Me.lbl_reindexTitle = New System.Windows.Forms.Label()
        Me.lbl_reindex_ETA = New System.Windows.Forms.Label()
        Me.lbl_reindex_ETA_value = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pb_reindex_progress
        '
        Me.pb_reindex_progress.Location = New System.Drawing.Point(12, 112)
        Me.pb_reindex_progress.Name = "pb_reindex_progress"
        Me.pb_reindex_progress.Size = New System.Drawing.Size(560, 30)
        Me.pb_reindex_progress.TabIndex = 0
        '
        'cb_AbortReindexing
        '
        Me.cb_AbortReindexing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_AbortReindexing.BackColor = System.Drawing.Color.Transparent
        Me.cb_AbortReindexing.Location = New System.Drawing.Point(408, 214)
        Me.cb_AbortReindexing.Name = "cb_AbortReindexing"
        Me.cb_AbortReindexing.Size = New System.Drawing.Size(164, 36)
        Me.cb_AbortReindexing.TabIndex = 18
        Me.cb_AbortReindexing.Text = "[&Abort]"
        Me.cb_AbortReindexing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_AbortReindexing.UseVisualStyleBackColor = False
        '
        'lbl_reindexTitle
        '
        Me.lbl_reindexTitle.AutoSize = True
        Me.lbl_reindexTitle.Location = New System.Drawing.Point(12, 92)
        Me.lbl_reindexTitle.Name = "lbl_reindexTitle"
        Me.lbl_reindexTitle.Size = New System.Drawing.Size(98, 13)
        Me.lbl_reindexTitle.TabIndex = 19
        Me.lbl_reindexTitle.Text = "[Reindex progress:]"
        '
        'lbl_reindex_ETA
        '
        Me.lbl_reindex_ETA.AutoSize = True
        Me.lbl_reindex_ETA.Location = New System.Drawing.Point(405, 92)
        Me.lbl_reindex_ETA.Name = "lbl_reindex_ETA"
        Me.lbl_reindex_ETA.Size = New System.Drawing.Size(37, 13)
        Me.lbl_reindex_ETA.TabIndex = 20
        Me.lbl_reindex_ETA.Text = "[ETA:]"
        '
        'lbl_reindex_ETA_value
        '
        Me.lbl_reindex_ETA_value.AutoSize = True
        Me.lbl_reindex_ETA_value.Location = New System.Drawing.Point(448, 92)
        Me.lbl_reindex_ETA_value.Name = "lbl_reindex_ETA_value"
        Me.lbl_reindex_ETA_value.Size = New System.Drawing.Size(25, 13)
        Me.lbl_reindex_ETA_value.TabIndex = 21
        Me.lbl_reindex_ETA_value.Text = "[??]"
        '
        'frm_ReindexProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 262)
        Me.Controls.Add(Me.lbl_reindex_ETA_value)
        Me.Controls.Add(Me.lbl_reindex_ETA)
        Me.Controls.Add(Me.lbl_reindexTitle)
        Me.Controls.Add(Me.cb_AbortReindexing)
        Me.Controls.Add(Me.pb_reindex_progress)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_ReindexProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Reindex progress:]"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
