<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSelectProperty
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlSelectProperty))
        Me.PBox_Selected = New System.Windows.Forms.PictureBox
        Me.Lab_Text = New System.Windows.Forms.Label
        Me.PBox_Unselected = New System.Windows.Forms.PictureBox
        Me.TextBox = New System.Windows.Forms.TextBox
        CType(Me.PBox_Selected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBox_Unselected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBox_Selected
        '
        Me.PBox_Selected.BackColor = System.Drawing.Color.Transparent
        Me.PBox_Selected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBox_Selected.ErrorImage = Nothing
        Me.PBox_Selected.Image = CType(resources.GetObject("PBox_Selected.Image"), System.Drawing.Image)
        Me.PBox_Selected.InitialImage = Nothing
        Me.PBox_Selected.Location = New System.Drawing.Point(1, 2)
        Me.PBox_Selected.Name = "PBox_Selected"
        Me.PBox_Selected.Size = New System.Drawing.Size(20, 18)
        Me.PBox_Selected.TabIndex = 31
        Me.PBox_Selected.TabStop = False
        '
        'Lab_Text
        '
        Me.Lab_Text.Location = New System.Drawing.Point(24, 4)
        Me.Lab_Text.Name = "Lab_Text"
        Me.Lab_Text.Size = New System.Drawing.Size(119, 15)
        Me.Lab_Text.TabIndex = 32
        '
        'PBox_Unselected
        '
        Me.PBox_Unselected.BackColor = System.Drawing.Color.Transparent
        Me.PBox_Unselected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBox_Unselected.Location = New System.Drawing.Point(1, 2)
        Me.PBox_Unselected.Name = "PBox_Unselected"
        Me.PBox_Unselected.Size = New System.Drawing.Size(20, 18)
        Me.PBox_Unselected.TabIndex = 33
        Me.PBox_Unselected.TabStop = False
        Me.PBox_Unselected.Visible = False
        '
        'TextBox
        '
        Me.TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox.Location = New System.Drawing.Point(26, 1)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(116, 21)
        Me.TextBox.TabIndex = 34
        '
        'ctlSelectProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.Lab_Text)
        Me.Controls.Add(Me.PBox_Selected)
        Me.Controls.Add(Me.PBox_Unselected)
        Me.Name = "ctlSelectProperty"
        Me.Size = New System.Drawing.Size(148, 22)
        CType(Me.PBox_Selected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBox_Unselected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBox_Selected As System.Windows.Forms.PictureBox
    Friend WithEvents Lab_Text As System.Windows.Forms.Label
    Friend WithEvents PBox_Unselected As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox As System.Windows.Forms.TextBox

End Class
