<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BattaryBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BattaryBar))
        Me.pb_Battery = New System.Windows.Forms.PictureBox()
        CType(Me.pb_Battery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb_Battery
        '
        Me.pb_Battery.Image = CType(resources.GetObject("pb_Battery.Image"), System.Drawing.Image)
        Me.pb_Battery.Location = New System.Drawing.Point(3, 3)
        Me.pb_Battery.Name = "pb_Battery"
        Me.pb_Battery.Size = New System.Drawing.Size(36, 129)
        Me.pb_Battery.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Battery.TabIndex = 0
        Me.pb_Battery.TabStop = False
        '
        'BattaryBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pb_Battery)
        Me.Name = "BattaryBar"
        Me.Size = New System.Drawing.Size(42, 135)
        CType(Me.pb_Battery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_Battery As System.Windows.Forms.PictureBox

End Class
