<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlRotor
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
        Me.Lab_Direction = New System.Windows.Forms.Label
        Me.TBox_Direction = New System.Windows.Forms.TextBox
        Me.BtnRight = New TrxClient.ctlButton
        Me.BtnLeft = New TrxClient.ctlButton
        Me.SuspendLayout()
        '
        'Lab_Direction
        '
        Me.Lab_Direction.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Lab_Direction.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Direction.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Direction.ForeColor = System.Drawing.Color.Black
        Me.Lab_Direction.Location = New System.Drawing.Point(68, 63)
        Me.Lab_Direction.Name = "Lab_Direction"
        Me.Lab_Direction.Size = New System.Drawing.Size(49, 17)
        Me.Lab_Direction.TabIndex = 2
        Me.Lab_Direction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_Direction
        '
        Me.TBox_Direction.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.TBox_Direction.Location = New System.Drawing.Point(68, 61)
        Me.TBox_Direction.Name = "TBox_Direction"
        Me.TBox_Direction.Size = New System.Drawing.Size(47, 23)
        Me.TBox_Direction.TabIndex = 143
        Me.TBox_Direction.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TBox_Direction.Visible = False
        '
        'BtnRight
        '
        Me.BtnRight.Active = False
        Me.BtnRight.ButtonText = "CW"
        Me.BtnRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRight.KeyCode = CType(0, UInteger)
        Me.BtnRight.Location = New System.Drawing.Point(145, 113)
        Me.BtnRight.Name = "BtnRight"
        Me.BtnRight.Size = New System.Drawing.Size(38, 25)
        Me.BtnRight.TabIndex = 145
        Me.BtnRight.Valid = False
        '
        'BtnLeft
        '
        Me.BtnLeft.Active = False
        Me.BtnLeft.ButtonText = "CCW"
        Me.BtnLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLeft.KeyCode = CType(0, UInteger)
        Me.BtnLeft.Location = New System.Drawing.Point(2, 113)
        Me.BtnLeft.Name = "BtnLeft"
        Me.BtnLeft.Size = New System.Drawing.Size(38, 25)
        Me.BtnLeft.TabIndex = 144
        Me.BtnLeft.Valid = False
        '
        'ctlRotor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.BtnRight)
        Me.Controls.Add(Me.BtnLeft)
        Me.Controls.Add(Me.TBox_Direction)
        Me.Controls.Add(Me.Lab_Direction)
        Me.Name = "ctlRotor"
        Me.Size = New System.Drawing.Size(185, 141)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lab_Direction As System.Windows.Forms.Label
    Friend WithEvents TBox_Direction As System.Windows.Forms.TextBox
    Friend WithEvents BtnLeft As TrxClient.ctlButton
    Friend WithEvents BtnRight As TrxClient.ctlButton

End Class
