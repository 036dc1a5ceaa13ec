<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkRing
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WorkRing))
        Me.il_Rings = New System.Windows.Forms.ImageList(Me.components)
        Me.tmr_Circler = New System.Windows.Forms.Timer(Me.components)
        Me.pb_Main = New System.Windows.Forms.PictureBox()
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'il_Rings
        '
        Me.il_Rings.ImageStream = CType(resources.GetObject("il_Rings.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_Rings.TransparentColor = System.Drawing.Color.Transparent
        Me.il_Rings.Images.SetKeyName(0, "7.bmp")
        Me.il_Rings.Images.SetKeyName(1, "0.bmp")
        Me.il_Rings.Images.SetKeyName(2, "1.bmp")
        Me.il_Rings.Images.SetKeyName(3, "2.bmp")
        Me.il_Rings.Images.SetKeyName(4, "3.bmp")
        Me.il_Rings.Images.SetKeyName(5, "4.bmp")
        Me.il_Rings.Images.SetKeyName(6, "5.bmp")
        Me.il_Rings.Images.SetKeyName(7, "6.bmp")
        '
        'tmr_Circler
        '
        '
        'pb_Main
        '
        Me.pb_Main.Location = New System.Drawing.Point(3, 3)
        Me.pb_Main.Name = "pb_Main"
        Me.pb_Main.Size = New System.Drawing.Size(51, 49)
        Me.pb_Main.TabIndex = 0
        Me.pb_Main.TabStop = False
        '
        'WorkRing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pb_Main)
        Me.Name = "WorkRing"
        Me.Size = New System.Drawing.Size(57, 55)
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents il_Rings As System.Windows.Forms.ImageList
    Friend WithEvents pb_Main As System.Windows.Forms.PictureBox
    Public WithEvents tmr_Circler As System.Windows.Forms.Timer
End Class
