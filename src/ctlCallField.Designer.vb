<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlCallField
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
        Me.PBoxBack = New System.Windows.Forms.PictureBox()
        Me.TBox_CallSuffix = New System.Windows.Forms.TextBox()
        Me.TBox_CallPraefix = New System.Windows.Forms.TextBox()
        Me.Lab_SlashSuffix = New System.Windows.Forms.Label()
        Me.Lab_SlashPraefix = New System.Windows.Forms.Label()
        Me.TBox_Call = New System.Windows.Forms.TextBox()
        CType(Me.PBoxBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBoxBack
        '
        Me.PBoxBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBoxBack.Location = New System.Drawing.Point(0, 0)
        Me.PBoxBack.Name = "PBoxBack"
        Me.PBoxBack.Size = New System.Drawing.Size(141, 30)
        Me.PBoxBack.TabIndex = 0
        Me.PBoxBack.TabStop = False
        '
        'TBox_CallSuffix
        '
        Me.TBox_CallSuffix.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TBox_CallSuffix.Location = New System.Drawing.Point(110, 4)
        Me.TBox_CallSuffix.Name = "TBox_CallSuffix"
        Me.TBox_CallSuffix.Size = New System.Drawing.Size(25, 20)
        Me.TBox_CallSuffix.TabIndex = 63
        Me.TBox_CallSuffix.TabStop = False
        Me.TBox_CallSuffix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_CallPraefix
        '
        Me.TBox_CallPraefix.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_CallPraefix.Location = New System.Drawing.Point(5, 4)
        Me.TBox_CallPraefix.Name = "TBox_CallPraefix"
        Me.TBox_CallPraefix.Size = New System.Drawing.Size(26, 20)
        Me.TBox_CallPraefix.TabIndex = 62
        Me.TBox_CallPraefix.TabStop = False
        Me.TBox_CallPraefix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lab_SlashSuffix
        '
        Me.Lab_SlashSuffix.AutoSize = True
        Me.Lab_SlashSuffix.Location = New System.Drawing.Point(99, 8)
        Me.Lab_SlashSuffix.Name = "Lab_SlashSuffix"
        Me.Lab_SlashSuffix.Size = New System.Drawing.Size(12, 13)
        Me.Lab_SlashSuffix.TabIndex = 65
        Me.Lab_SlashSuffix.Text = "/"
        Me.Lab_SlashSuffix.Visible = False
        '
        'Lab_SlashPraefix
        '
        Me.Lab_SlashPraefix.AutoSize = True
        Me.Lab_SlashPraefix.Location = New System.Drawing.Point(29, 8)
        Me.Lab_SlashPraefix.Name = "Lab_SlashPraefix"
        Me.Lab_SlashPraefix.Size = New System.Drawing.Size(12, 13)
        Me.Lab_SlashPraefix.TabIndex = 64
        Me.Lab_SlashPraefix.Text = "/"
        Me.Lab_SlashPraefix.Visible = False
        '
        'TBox_Call
        '
        Me.TBox_Call.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_Call.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Call.Location = New System.Drawing.Point(40, 4)
        Me.TBox_Call.Name = "TBox_Call"
        Me.TBox_Call.Size = New System.Drawing.Size(61, 20)
        Me.TBox_Call.TabIndex = 61
        '
        'ctlCallField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TBox_CallSuffix)
        Me.Controls.Add(Me.TBox_CallPraefix)
        Me.Controls.Add(Me.TBox_Call)
        Me.Controls.Add(Me.PBoxBack)
        Me.Controls.Add(Me.Lab_SlashSuffix)
        Me.Controls.Add(Me.Lab_SlashPraefix)
        Me.Name = "ctlCallField"
        Me.Size = New System.Drawing.Size(141, 30)
        CType(Me.PBoxBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBoxBack As System.Windows.Forms.PictureBox
    Friend WithEvents TBox_CallSuffix As System.Windows.Forms.TextBox
    Friend WithEvents TBox_CallPraefix As System.Windows.Forms.TextBox
    Friend WithEvents Lab_SlashSuffix As System.Windows.Forms.Label
    Friend WithEvents Lab_SlashPraefix As System.Windows.Forms.Label
    Friend WithEvents TBox_Call As System.Windows.Forms.TextBox

End Class
