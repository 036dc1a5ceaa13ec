<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ProcessIndicatior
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ProcessIndicatior))
        Me.pb_Main = New System.Windows.Forms.ProgressBar()
        Me.lbl_operation_info = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pb_Main
        '
        Me.pb_Main.Location = New System.Drawing.Point(12, 39)
        Me.pb_Main.Name = "pb_Main"
        Me.pb_Main.Size = New System.Drawing.Size(360, 32)
        Me.pb_Main.TabIndex = 0
        '
        'lbl_operation_info
        '
        Me.lbl_operation_info.Location = New System.Drawing.Point(12, 17)
        Me.lbl_operation_info.Name = "lbl_operation_info"
        Me.lbl_operation_info.Size = New System.Drawing.Size(360, 16)
        Me.lbl_operation_info.TabIndex = 1
        Me.lbl_operation_info.Text = "Label1"
        Me.lbl_operation_info.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frm_ProcessIndicatior
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 112)
        Me.Controls.Add(Me.lbl_operation_info)
        Me.Controls.Add(Me.pb_Main)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 150)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 150)
        Me.Name = "frm_ProcessIndicatior"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Operation In Progress...]"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pb_Main As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_operation_info As System.Windows.Forms.Label
End Class
