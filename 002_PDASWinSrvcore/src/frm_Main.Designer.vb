<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Main))
        Me.lb_log = New System.Windows.Forms.ListBox()
        Me.cb_OpenSystemCoreLog = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_IsOffline = New System.Windows.Forms.CheckBox()
        Me.bg_log = New System.Windows.Forms.GroupBox()
        Me.cb_Test = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.bg_log.SuspendLayout()
        Me.SuspendLayout()
        '
        'lb_log
        '
        Me.lb_log.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_log.FormattingEnabled = True
        Me.lb_log.Location = New System.Drawing.Point(7, 21)
        Me.lb_log.Name = "lb_log"
        Me.lb_log.Size = New System.Drawing.Size(530, 158)
        Me.lb_log.TabIndex = 0
        '
        'cb_OpenSystemCoreLog
        '
        Me.cb_OpenSystemCoreLog.Location = New System.Drawing.Point(6, 19)
        Me.cb_OpenSystemCoreLog.Name = "cb_OpenSystemCoreLog"
        Me.cb_OpenSystemCoreLog.Size = New System.Drawing.Size(159, 32)
        Me.cb_OpenSystemCoreLog.TabIndex = 2
        Me.cb_OpenSystemCoreLog.Text = "Open Core log"
        Me.cb_OpenSystemCoreLog.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_Test)
        Me.GroupBox1.Controls.Add(Me.chk_IsOffline)
        Me.GroupBox1.Controls.Add(Me.cb_OpenSystemCoreLog)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(170, 193)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Commands:"
        '
        'chk_IsOffline
        '
        Me.chk_IsOffline.AutoSize = True
        Me.chk_IsOffline.Location = New System.Drawing.Point(15, 59)
        Me.chk_IsOffline.Name = "chk_IsOffline"
        Me.chk_IsOffline.Size = New System.Drawing.Size(70, 17)
        Me.chk_IsOffline.TabIndex = 3
        Me.chk_IsOffline.Text = "- is offline"
        Me.chk_IsOffline.UseVisualStyleBackColor = True
        '
        'bg_log
        '
        Me.bg_log.Controls.Add(Me.lb_log)
        Me.bg_log.Location = New System.Drawing.Point(179, 2)
        Me.bg_log.Name = "bg_log"
        Me.bg_log.Size = New System.Drawing.Size(544, 193)
        Me.bg_log.TabIndex = 4
        Me.bg_log.TabStop = False
        Me.bg_log.Text = "System log:"
        Me.bg_log.Visible = False
        '
        'cb_Test
        '
        Me.cb_Test.Location = New System.Drawing.Point(6, 147)
        Me.cb_Test.Name = "cb_Test"
        Me.cb_Test.Size = New System.Drawing.Size(159, 32)
        Me.cb_Test.TabIndex = 4
        Me.cb_Test.Text = "Run Log rotation Test"
        Me.cb_Test.UseVisualStyleBackColor = True
        '
        'frm_Main
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(729, 202)
        Me.Controls.Add(Me.bg_log)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 10)
        Me.Name = "frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PDAS core UI:"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.bg_log.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lb_log As ListBox
    Friend WithEvents cb_OpenSystemCoreLog As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chk_IsOffline As CheckBox
    Friend WithEvents bg_log As GroupBox
    Friend WithEvents cb_Test As Button
End Class
