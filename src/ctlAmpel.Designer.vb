<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlAmpel
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlAmpel))
        Me.PBox_Ampel = New System.Windows.Forms.PictureBox
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PBox_Ampel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBox_Ampel
        '
        Me.PBox_Ampel.Image = CType(resources.GetObject("PBox_Ampel.Image"), System.Drawing.Image)
        Me.PBox_Ampel.Location = New System.Drawing.Point(0, 0)
        Me.PBox_Ampel.Name = "PBox_Ampel"
        Me.PBox_Ampel.Size = New System.Drawing.Size(29, 34)
        Me.PBox_Ampel.TabIndex = 21
        Me.PBox_Ampel.TabStop = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "ampel_rot.ico")
        Me.ImageList.Images.SetKeyName(1, "ampel_gelb.ico")
        Me.ImageList.Images.SetKeyName(2, "ampel_gruen.ico")
        '
        'ctlAmpel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PBox_Ampel)
        Me.Name = "ctlAmpel"
        Me.Size = New System.Drawing.Size(29, 34)
        CType(Me.PBox_Ampel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBox_Ampel As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList

End Class
