<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlAntenneSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Pan_A = New System.Windows.Forms.Panel()
        Me.Lab_A = New System.Windows.Forms.Label()
        Me.Pan_B = New System.Windows.Forms.Panel()
        Me.Lab_B = New System.Windows.Forms.Label()
        Me.Pan_C = New System.Windows.Forms.Panel()
        Me.Lab_C = New System.Windows.Forms.Label()
        Me.Pan_D = New System.Windows.Forms.Panel()
        Me.Lab_D = New System.Windows.Forms.Label()
        Me.Pan_Ant = New System.Windows.Forms.Panel()
        Me.Lab_AntIW = New System.Windows.Forms.Label()
        Me.CBox_AntSW = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pan_AA = New System.Windows.Forms.Panel()
        Me.Pan_BB = New System.Windows.Forms.Panel()
        Me.Pan_CC = New System.Windows.Forms.Panel()
        Me.Pan_DD = New System.Windows.Forms.Panel()
        Me.Pan_A.SuspendLayout()
        Me.Pan_B.SuspendLayout()
        Me.Pan_C.SuspendLayout()
        Me.Pan_D.SuspendLayout()
        Me.Pan_Ant.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_A
        '
        Me.Pan_A.BackColor = System.Drawing.Color.SteelBlue
        Me.Pan_A.Controls.Add(Me.Lab_A)
        Me.Pan_A.Location = New System.Drawing.Point(6, 50)
        Me.Pan_A.Name = "Pan_A"
        Me.Pan_A.Size = New System.Drawing.Size(29, 31)
        Me.Pan_A.TabIndex = 146
        '
        'Lab_A
        '
        Me.Lab_A.BackColor = System.Drawing.Color.White
        Me.Lab_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_A.Location = New System.Drawing.Point(4, 5)
        Me.Lab_A.Name = "Lab_A"
        Me.Lab_A.Size = New System.Drawing.Size(21, 21)
        Me.Lab_A.TabIndex = 153
        Me.Lab_A.Tag = "0"
        Me.Lab_A.Text = "1"
        Me.Lab_A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_B
        '
        Me.Pan_B.BackColor = System.Drawing.Color.Transparent
        Me.Pan_B.Controls.Add(Me.Lab_B)
        Me.Pan_B.Location = New System.Drawing.Point(36, 50)
        Me.Pan_B.Name = "Pan_B"
        Me.Pan_B.Size = New System.Drawing.Size(29, 31)
        Me.Pan_B.TabIndex = 147
        '
        'Lab_B
        '
        Me.Lab_B.BackColor = System.Drawing.Color.White
        Me.Lab_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_B.Location = New System.Drawing.Point(4, 5)
        Me.Lab_B.Name = "Lab_B"
        Me.Lab_B.Size = New System.Drawing.Size(21, 21)
        Me.Lab_B.TabIndex = 153
        Me.Lab_B.Tag = "1"
        Me.Lab_B.Text = "2"
        Me.Lab_B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_C
        '
        Me.Pan_C.BackColor = System.Drawing.Color.Transparent
        Me.Pan_C.Controls.Add(Me.Lab_C)
        Me.Pan_C.Location = New System.Drawing.Point(66, 50)
        Me.Pan_C.Name = "Pan_C"
        Me.Pan_C.Size = New System.Drawing.Size(29, 31)
        Me.Pan_C.TabIndex = 148
        '
        'Lab_C
        '
        Me.Lab_C.BackColor = System.Drawing.Color.White
        Me.Lab_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_C.Location = New System.Drawing.Point(4, 5)
        Me.Lab_C.Name = "Lab_C"
        Me.Lab_C.Size = New System.Drawing.Size(21, 21)
        Me.Lab_C.TabIndex = 153
        Me.Lab_C.Tag = "2"
        Me.Lab_C.Text = "3"
        Me.Lab_C.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_D
        '
        Me.Pan_D.BackColor = System.Drawing.Color.Transparent
        Me.Pan_D.Controls.Add(Me.Lab_D)
        Me.Pan_D.Location = New System.Drawing.Point(96, 50)
        Me.Pan_D.Name = "Pan_D"
        Me.Pan_D.Size = New System.Drawing.Size(29, 31)
        Me.Pan_D.TabIndex = 149
        '
        'Lab_D
        '
        Me.Lab_D.BackColor = System.Drawing.Color.White
        Me.Lab_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_D.Location = New System.Drawing.Point(4, 5)
        Me.Lab_D.Name = "Lab_D"
        Me.Lab_D.Size = New System.Drawing.Size(21, 21)
        Me.Lab_D.TabIndex = 153
        Me.Lab_D.Tag = "3"
        Me.Lab_D.Text = "4"
        Me.Lab_D.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_Ant
        '
        Me.Pan_Ant.BackColor = System.Drawing.Color.SteelBlue
        Me.Pan_Ant.Controls.Add(Me.Lab_AntIW)
        Me.Pan_Ant.Controls.Add(Me.CBox_AntSW)
        Me.Pan_Ant.Controls.Add(Me.Label1)
        Me.Pan_Ant.Location = New System.Drawing.Point(3, 12)
        Me.Pan_Ant.Name = "Pan_Ant"
        Me.Pan_Ant.Size = New System.Drawing.Size(124, 31)
        Me.Pan_Ant.TabIndex = 151
        '
        'Lab_AntIW
        '
        Me.Lab_AntIW.BackColor = System.Drawing.Color.White
        Me.Lab_AntIW.Location = New System.Drawing.Point(6, 7)
        Me.Lab_AntIW.Name = "Lab_AntIW"
        Me.Lab_AntIW.Size = New System.Drawing.Size(94, 17)
        Me.Lab_AntIW.TabIndex = 154
        Me.Lab_AntIW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CBox_AntSW
        '
        Me.CBox_AntSW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_AntSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_AntSW.FormattingEnabled = True
        Me.CBox_AntSW.Location = New System.Drawing.Point(4, 5)
        Me.CBox_AntSW.Name = "CBox_AntSW"
        Me.CBox_AntSW.Size = New System.Drawing.Size(115, 21)
        Me.CBox_AntSW.TabIndex = 153
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 21)
        Me.Label1.TabIndex = 155
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_AA
        '
        Me.Pan_AA.BackColor = System.Drawing.Color.SteelBlue
        Me.Pan_AA.Location = New System.Drawing.Point(17, 41)
        Me.Pan_AA.Name = "Pan_AA"
        Me.Pan_AA.Size = New System.Drawing.Size(7, 17)
        Me.Pan_AA.TabIndex = 152
        '
        'Pan_BB
        '
        Me.Pan_BB.BackColor = System.Drawing.Color.Transparent
        Me.Pan_BB.Location = New System.Drawing.Point(46, 38)
        Me.Pan_BB.Name = "Pan_BB"
        Me.Pan_BB.Size = New System.Drawing.Size(7, 17)
        Me.Pan_BB.TabIndex = 153
        '
        'Pan_CC
        '
        Me.Pan_CC.BackColor = System.Drawing.Color.Transparent
        Me.Pan_CC.Location = New System.Drawing.Point(76, 38)
        Me.Pan_CC.Name = "Pan_CC"
        Me.Pan_CC.Size = New System.Drawing.Size(7, 17)
        Me.Pan_CC.TabIndex = 154
        '
        'Pan_DD
        '
        Me.Pan_DD.BackColor = System.Drawing.Color.Transparent
        Me.Pan_DD.Location = New System.Drawing.Point(106, 38)
        Me.Pan_DD.Name = "Pan_DD"
        Me.Pan_DD.Size = New System.Drawing.Size(7, 17)
        Me.Pan_DD.TabIndex = 155
        '
        'ctlAntenneSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Pan_D)
        Me.Controls.Add(Me.Pan_C)
        Me.Controls.Add(Me.Pan_B)
        Me.Controls.Add(Me.Pan_A)
        Me.Controls.Add(Me.Pan_Ant)
        Me.Controls.Add(Me.Pan_AA)
        Me.Controls.Add(Me.Pan_BB)
        Me.Controls.Add(Me.Pan_CC)
        Me.Controls.Add(Me.Pan_DD)
        Me.Name = "ctlAntenneSelect"
        Me.Size = New System.Drawing.Size(130, 90)
        Me.Pan_A.ResumeLayout(False)
        Me.Pan_B.ResumeLayout(False)
        Me.Pan_C.ResumeLayout(False)
        Me.Pan_D.ResumeLayout(False)
        Me.Pan_Ant.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pan_A As System.Windows.Forms.Panel
    Friend WithEvents Pan_B As System.Windows.Forms.Panel
    Friend WithEvents Pan_C As System.Windows.Forms.Panel
    Friend WithEvents Pan_D As System.Windows.Forms.Panel
    Friend WithEvents Pan_Ant As System.Windows.Forms.Panel
    Friend WithEvents CBox_AntSW As System.Windows.Forms.ComboBox
    Friend WithEvents Lab_AntIW As System.Windows.Forms.Label
    Friend WithEvents Lab_A As System.Windows.Forms.Label
    Friend WithEvents Lab_B As System.Windows.Forms.Label
    Friend WithEvents Lab_C As System.Windows.Forms.Label
    Friend WithEvents Lab_D As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Pan_AA As System.Windows.Forms.Panel
    Friend WithEvents Pan_BB As System.Windows.Forms.Panel
    Friend WithEvents Pan_CC As System.Windows.Forms.Panel
    Friend WithEvents Pan_DD As System.Windows.Forms.Panel
End Class
