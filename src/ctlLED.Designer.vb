<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlLED
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlLED))
        Me.PBox = New System.Windows.Forms.PictureBox
        Me.ImageList_LED = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBox
        '
        Me.PBox.Location = New System.Drawing.Point(0, 0)
        Me.PBox.Name = "PBox"
        Me.PBox.Size = New System.Drawing.Size(17, 17)
        Me.PBox.TabIndex = 0
        Me.PBox.TabStop = False
        '
        'ImageList_LED
        '
        Me.ImageList_LED.ImageStream = CType(resources.GetObject("ImageList_LED.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_LED.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_LED.Images.SetKeyName(0, "white-off.ico")
        Me.ImageList_LED.Images.SetKeyName(1, "green-off.ico")
        Me.ImageList_LED.Images.SetKeyName(2, "red-on.ico")
        Me.ImageList_LED.Images.SetKeyName(3, "yellow-on.ico")
        Me.ImageList_LED.Images.SetKeyName(4, "green-on.ico")
        '
        'ctlLED
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.PBox)
        Me.Name = "ctlLED"
        Me.Size = New System.Drawing.Size(17, 17)
        CType(Me.PBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBox As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList_LED As System.Windows.Forms.ImageList

End Class
