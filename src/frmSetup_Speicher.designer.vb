<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetup_Speicher
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.Pan_Edit = New System.Windows.Forms.Panel
        Me.CBox_CTCSS = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.CBox_Mode = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Lab_Index = New System.Windows.Forms.Label
        Me.TBox_dfTx = New System.Windows.Forms.TextBox
        Me.TBox_VFO = New System.Windows.Forms.TextBox
        Me.TBox_Name = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn_Save = New System.Windows.Forms.Button
        Me.Btn_Clear = New System.Windows.Forms.Button
        Me.LV_Memory = New System.Windows.Forms.ListView
        Me.Btn_Focus = New System.Windows.Forms.Button
        Me.Pan_Edit.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_Edit
        '
        Me.Pan_Edit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Edit.Controls.Add(Me.CBox_CTCSS)
        Me.Pan_Edit.Controls.Add(Me.Label6)
        Me.Pan_Edit.Controls.Add(Me.CBox_Mode)
        Me.Pan_Edit.Controls.Add(Me.Label5)
        Me.Pan_Edit.Controls.Add(Me.Lab_Index)
        Me.Pan_Edit.Controls.Add(Me.TBox_dfTx)
        Me.Pan_Edit.Controls.Add(Me.TBox_VFO)
        Me.Pan_Edit.Controls.Add(Me.TBox_Name)
        Me.Pan_Edit.Controls.Add(Me.Label1)
        Me.Pan_Edit.Controls.Add(Me.Label3)
        Me.Pan_Edit.Controls.Add(Me.Label4)
        Me.Pan_Edit.Controls.Add(Me.Label2)
        Me.Pan_Edit.Location = New System.Drawing.Point(167, 164)
        Me.Pan_Edit.Name = "Pan_Edit"
        Me.Pan_Edit.Size = New System.Drawing.Size(653, 35)
        Me.Pan_Edit.TabIndex = 60
        Me.Pan_Edit.Visible = False
        '
        'CBox_CTCSS
        '
        Me.CBox_CTCSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_CTCSS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_CTCSS.FormattingEnabled = True
        Me.CBox_CTCSS.Location = New System.Drawing.Point(575, 6)
        Me.CBox_CTCSS.Name = "CBox_CTCSS"
        Me.CBox_CTCSS.Size = New System.Drawing.Size(69, 21)
        Me.CBox_CTCSS.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(573, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 23)
        Me.Label6.TabIndex = 48
        '
        'CBox_Mode
        '
        Me.CBox_Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_Mode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_Mode.FormattingEnabled = True
        Me.CBox_Mode.Location = New System.Drawing.Point(507, 6)
        Me.CBox_Mode.Name = "CBox_Mode"
        Me.CBox_Mode.Size = New System.Drawing.Size(66, 21)
        Me.CBox_Mode.TabIndex = 45
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(506, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 23)
        Me.Label5.TabIndex = 46
        '
        'Lab_Index
        '
        Me.Lab_Index.BackColor = System.Drawing.Color.White
        Me.Lab_Index.Location = New System.Drawing.Point(9, 7)
        Me.Lab_Index.Name = "Lab_Index"
        Me.Lab_Index.Size = New System.Drawing.Size(60, 19)
        Me.Lab_Index.TabIndex = 12
        Me.Lab_Index.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_dfTx
        '
        Me.TBox_dfTx.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_dfTx.Location = New System.Drawing.Point(436, 10)
        Me.TBox_dfTx.Name = "TBox_dfTx"
        Me.TBox_dfTx.Size = New System.Drawing.Size(67, 13)
        Me.TBox_dfTx.TabIndex = 2
        Me.TBox_dfTx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBox_VFO
        '
        Me.TBox_VFO.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_VFO.Location = New System.Drawing.Point(362, 10)
        Me.TBox_VFO.Name = "TBox_VFO"
        Me.TBox_VFO.Size = New System.Drawing.Size(67, 13)
        Me.TBox_VFO.TabIndex = 1
        Me.TBox_VFO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBox_Name
        '
        Me.TBox_Name.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_Name.Location = New System.Drawing.Point(76, 10)
        Me.TBox_Name.Name = "TBox_Name"
        Me.TBox_Name.Size = New System.Drawing.Size(278, 13)
        Me.TBox_Name.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(432, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 23)
        Me.Label1.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(72, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(287, 23)
        Me.Label3.TabIndex = 51
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(6, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 23)
        Me.Label4.TabIndex = 52
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(358, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 23)
        Me.Label2.TabIndex = 50
        '
        'Btn_Save
        '
        Me.Btn_Save.Location = New System.Drawing.Point(720, 393)
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.Size = New System.Drawing.Size(106, 27)
        Me.Btn_Save.TabIndex = 6
        Me.Btn_Save.Text = "Speichern"
        Me.Btn_Save.UseVisualStyleBackColor = True
        '
        'Btn_Clear
        '
        Me.Btn_Clear.Location = New System.Drawing.Point(597, 393)
        Me.Btn_Clear.Name = "Btn_Clear"
        Me.Btn_Clear.Size = New System.Drawing.Size(106, 27)
        Me.Btn_Clear.TabIndex = 5
        Me.Btn_Clear.Text = "Löschen"
        Me.Btn_Clear.UseVisualStyleBackColor = True
        '
        'LV_Memory
        '
        Me.LV_Memory.FullRowSelect = True
        Me.LV_Memory.GridLines = True
        Me.LV_Memory.HideSelection = False
        Me.LV_Memory.Location = New System.Drawing.Point(174, 113)
        Me.LV_Memory.MultiSelect = False
        Me.LV_Memory.Name = "LV_Memory"
        Me.LV_Memory.Size = New System.Drawing.Size(640, 240)
        Me.LV_Memory.TabIndex = 61
        Me.LV_Memory.UseCompatibleStateImageBehavior = False
        Me.LV_Memory.View = System.Windows.Forms.View.Details
        '
        'Btn_Focus
        '
        Me.Btn_Focus.Location = New System.Drawing.Point(207, 309)
        Me.Btn_Focus.Name = "Btn_Focus"
        Me.Btn_Focus.Size = New System.Drawing.Size(35, 29)
        Me.Btn_Focus.TabIndex = 62
        Me.Btn_Focus.UseVisualStyleBackColor = True
        '
        'frmSetup_Speicher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Edit)
        Me.Controls.Add(Me.LV_Memory)
        Me.Controls.Add(Me.Btn_Clear)
        Me.Controls.Add(Me.Btn_Save)
        Me.Controls.Add(Me.Btn_Focus)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_Speicher"
        Me.Text = "Setup_Speicher"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Pan_Edit.ResumeLayout(False)
        Me.Pan_Edit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pan_Edit As System.Windows.Forms.Panel
    Friend WithEvents TBox_dfTx As System.Windows.Forms.TextBox
    Friend WithEvents TBox_VFO As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Name As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Clear As System.Windows.Forms.Button
    Friend WithEvents Btn_Save As System.Windows.Forms.Button
    Friend WithEvents Lab_Index As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBox_Mode As System.Windows.Forms.ComboBox
    Friend WithEvents CBox_CTCSS As System.Windows.Forms.ComboBox
    Friend WithEvents LV_Memory As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Btn_Focus As System.Windows.Forms.Button
End Class
