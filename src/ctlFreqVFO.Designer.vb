<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFreqVFO
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabPoint1 = New System.Windows.Forms.Label
        Me.LabDigit1 = New System.Windows.Forms.Label
        Me.LabDigit2 = New System.Windows.Forms.Label
        Me.LabDigit3 = New System.Windows.Forms.Label
        Me.LabDigit4 = New System.Windows.Forms.Label
        Me.LabDigit5 = New System.Windows.Forms.Label
        Me.LabPoint2 = New System.Windows.Forms.Label
        Me.LabDigit7 = New System.Windows.Forms.Label
        Me.LabDigit6 = New System.Windows.Forms.Label
        Me.LabDigit8 = New System.Windows.Forms.Label
        Me.LabDigit9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabPoint1
        '
        Me.LabPoint1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabPoint1.BackColor = System.Drawing.Color.Transparent
        Me.LabPoint1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPoint1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabPoint1.Location = New System.Drawing.Point(250, 0)
        Me.LabPoint1.Name = "LabPoint1"
        Me.LabPoint1.Size = New System.Drawing.Size(25, 57)
        Me.LabPoint1.TabIndex = 3
        Me.LabPoint1.Tag = "0"
        Me.LabPoint1.Text = "."
        Me.LabPoint1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit1
        '
        Me.LabDigit1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit1.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.75!, System.Drawing.FontStyle.Bold)
        Me.LabDigit1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit1.Location = New System.Drawing.Point(293, 2)
        Me.LabDigit1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit1.Name = "LabDigit1"
        Me.LabDigit1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit1.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit1.TabIndex = 4
        Me.LabDigit1.Tag = "1"
        Me.LabDigit1.Text = "8"
        Me.LabDigit1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit2
        '
        Me.LabDigit2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit2.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.75!, System.Drawing.FontStyle.Bold)
        Me.LabDigit2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit2.Location = New System.Drawing.Point(264, 2)
        Me.LabDigit2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit2.Name = "LabDigit2"
        Me.LabDigit2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit2.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit2.TabIndex = 5
        Me.LabDigit2.Tag = "2"
        Me.LabDigit2.Text = "8"
        Me.LabDigit2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit3
        '
        Me.LabDigit3.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit3.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit3.Location = New System.Drawing.Point(220, 0)
        Me.LabDigit3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit3.Name = "LabDigit3"
        Me.LabDigit3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit3.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit3.TabIndex = 6
        Me.LabDigit3.Tag = "3"
        Me.LabDigit3.Text = "8"
        Me.LabDigit3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit4
        '
        Me.LabDigit4.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit4.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit4.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit4.Location = New System.Drawing.Point(186, 0)
        Me.LabDigit4.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit4.Name = "LabDigit4"
        Me.LabDigit4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit4.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit4.TabIndex = 7
        Me.LabDigit4.Tag = "4"
        Me.LabDigit4.Text = "8"
        Me.LabDigit4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit5
        '
        Me.LabDigit5.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit5.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit5.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit5.Location = New System.Drawing.Point(152, 0)
        Me.LabDigit5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit5.Name = "LabDigit5"
        Me.LabDigit5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit5.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit5.TabIndex = 8
        Me.LabDigit5.Tag = "5"
        Me.LabDigit5.Text = "8"
        Me.LabDigit5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabPoint2
        '
        Me.LabPoint2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabPoint2.BackColor = System.Drawing.Color.Transparent
        Me.LabPoint2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPoint2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabPoint2.Location = New System.Drawing.Point(138, 0)
        Me.LabPoint2.Name = "LabPoint2"
        Me.LabPoint2.Size = New System.Drawing.Size(25, 57)
        Me.LabPoint2.TabIndex = 9
        Me.LabPoint2.Tag = "0"
        Me.LabPoint2.Text = "."
        Me.LabPoint2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit7
        '
        Me.LabDigit7.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit7.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit7.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit7.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit7.Location = New System.Drawing.Point(74, 0)
        Me.LabDigit7.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit7.Name = "LabDigit7"
        Me.LabDigit7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit7.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit7.TabIndex = 10
        Me.LabDigit7.Tag = "7"
        Me.LabDigit7.Text = "8"
        Me.LabDigit7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit6
        '
        Me.LabDigit6.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit6.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit6.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit6.Location = New System.Drawing.Point(108, 0)
        Me.LabDigit6.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit6.Name = "LabDigit6"
        Me.LabDigit6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit6.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit6.TabIndex = 11
        Me.LabDigit6.Tag = "6"
        Me.LabDigit6.Text = "8"
        Me.LabDigit6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit8
        '
        Me.LabDigit8.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit8.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit8.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit8.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit8.Location = New System.Drawing.Point(40, 0)
        Me.LabDigit8.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit8.Name = "LabDigit8"
        Me.LabDigit8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit8.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit8.TabIndex = 12
        Me.LabDigit8.Tag = "8"
        Me.LabDigit8.Text = "8"
        Me.LabDigit8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDigit9
        '
        Me.LabDigit9.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabDigit9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabDigit9.BackColor = System.Drawing.Color.Transparent
        Me.LabDigit9.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDigit9.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabDigit9.Location = New System.Drawing.Point(6, 0)
        Me.LabDigit9.Margin = New System.Windows.Forms.Padding(0)
        Me.LabDigit9.Name = "LabDigit9"
        Me.LabDigit9.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LabDigit9.Size = New System.Drawing.Size(34, 57)
        Me.LabDigit9.TabIndex = 13
        Me.LabDigit9.Tag = "9"
        Me.LabDigit9.Text = "8"
        Me.LabDigit9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlFreqVFO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LabDigit9)
        Me.Controls.Add(Me.LabDigit1)
        Me.Controls.Add(Me.LabDigit8)
        Me.Controls.Add(Me.LabDigit6)
        Me.Controls.Add(Me.LabDigit7)
        Me.Controls.Add(Me.LabDigit5)
        Me.Controls.Add(Me.LabDigit4)
        Me.Controls.Add(Me.LabDigit3)
        Me.Controls.Add(Me.LabDigit2)
        Me.Controls.Add(Me.LabPoint1)
        Me.Controls.Add(Me.LabPoint2)
        Me.Name = "ctlFreqVFO"
        Me.Size = New System.Drawing.Size(367, 57)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabPoint1 As System.Windows.Forms.Label
    Friend WithEvents LabDigit1 As System.Windows.Forms.Label
    Friend WithEvents LabDigit2 As System.Windows.Forms.Label
    Friend WithEvents LabDigit3 As System.Windows.Forms.Label
    Friend WithEvents LabDigit4 As System.Windows.Forms.Label
    Friend WithEvents LabDigit5 As System.Windows.Forms.Label
    Friend WithEvents LabPoint2 As System.Windows.Forms.Label
    Friend WithEvents LabDigit7 As System.Windows.Forms.Label
    Friend WithEvents LabDigit6 As System.Windows.Forms.Label
    Friend WithEvents LabDigit8 As System.Windows.Forms.Label
    Friend WithEvents LabDigit9 As System.Windows.Forms.Label

End Class
