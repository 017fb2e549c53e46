<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    Friend WithEvents Lab_Call As System.Windows.Forms.Label
    Friend WithEvents Lab_Password As System.Windows.Forms.Label
    Friend WithEvents TBox_Call As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Password As System.Windows.Forms.TextBox
    Friend WithEvents Cancel As System.Windows.Forms.Button

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lab_Call = New System.Windows.Forms.Label
        Me.Lab_Password = New System.Windows.Forms.Label
        Me.TBox_Call = New System.Windows.Forms.TextBox
        Me.TBox_Password = New System.Windows.Forms.TextBox
        Me.Cancel = New System.Windows.Forms.Button
        Me.CBox_Password = New System.Windows.Forms.CheckBox
        Me.Btn_OK = New System.Windows.Forms.Button
        Me.Lab_Counter = New System.Windows.Forms.Label
        Me.Pan_Result = New System.Windows.Forms.Panel
        Me.Lab_PwdRequest = New System.Windows.Forms.Label
        Me.Lab_Result = New System.Windows.Forms.Label
        Me.TBox_Nutzungsinformation = New System.Windows.Forms.TextBox
        Me.Pan_Result.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lab_Call
        '
        Me.Lab_Call.Location = New System.Drawing.Point(139, 9)
        Me.Lab_Call.Name = "Lab_Call"
        Me.Lab_Call.Size = New System.Drawing.Size(144, 23)
        Me.Lab_Call.TabIndex = 0
        Me.Lab_Call.Text = "Call"
        Me.Lab_Call.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_Password
        '
        Me.Lab_Password.Location = New System.Drawing.Point(138, 61)
        Me.Lab_Password.Name = "Lab_Password"
        Me.Lab_Password.Size = New System.Drawing.Size(145, 23)
        Me.Lab_Password.TabIndex = 2
        Me.Lab_Password.Text = "Kennwort"
        Me.Lab_Password.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_Call
        '
        Me.TBox_Call.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_Call.Location = New System.Drawing.Point(141, 35)
        Me.TBox_Call.Name = "TBox_Call"
        Me.TBox_Call.Size = New System.Drawing.Size(143, 20)
        Me.TBox_Call.TabIndex = 2
        '
        'TBox_Password
        '
        Me.TBox_Password.Location = New System.Drawing.Point(140, 87)
        Me.TBox_Password.Name = "TBox_Password"
        Me.TBox_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_Password.Size = New System.Drawing.Size(143, 20)
        Me.TBox_Password.TabIndex = 1
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(221, 199)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(69, 23)
        Me.Cancel.TabIndex = 5
        Me.Cancel.TabStop = False
        Me.Cancel.Text = "&Abbrechen"
        '
        'CBox_Password
        '
        Me.CBox_Password.AutoSize = True
        Me.CBox_Password.Location = New System.Drawing.Point(9, 89)
        Me.CBox_Password.Name = "CBox_Password"
        Me.CBox_Password.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CBox_Password.Size = New System.Drawing.Size(120, 17)
        Me.CBox_Password.TabIndex = 7
        Me.CBox_Password.Text = "Kennwort speichern"
        Me.CBox_Password.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_Password.UseVisualStyleBackColor = True
        '
        'Btn_OK
        '
        Me.Btn_OK.Location = New System.Drawing.Point(146, 199)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(69, 24)
        Me.Btn_OK.TabIndex = 8
        Me.Btn_OK.Text = "&OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Lab_Counter
        '
        Me.Lab_Counter.Location = New System.Drawing.Point(6, 120)
        Me.Lab_Counter.Name = "Lab_Counter"
        Me.Lab_Counter.Size = New System.Drawing.Size(284, 17)
        Me.Lab_Counter.TabIndex = 9
        Me.Lab_Counter.Text = "Es sind noch 2 Login möglich, bitte Kennwort ändern !"
        Me.Lab_Counter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_Counter.Visible = False
        '
        'Pan_Result
        '
        Me.Pan_Result.Controls.Add(Me.Lab_PwdRequest)
        Me.Pan_Result.Controls.Add(Me.Lab_Result)
        Me.Pan_Result.Location = New System.Drawing.Point(6, 7)
        Me.Pan_Result.Name = "Pan_Result"
        Me.Pan_Result.Size = New System.Drawing.Size(281, 131)
        Me.Pan_Result.TabIndex = 11
        Me.Pan_Result.Visible = False
        '
        'Lab_PwdRequest
        '
        Me.Lab_PwdRequest.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Lab_PwdRequest.Location = New System.Drawing.Point(125, 100)
        Me.Lab_PwdRequest.Name = "Lab_PwdRequest"
        Me.Lab_PwdRequest.Size = New System.Drawing.Size(139, 17)
        Me.Lab_PwdRequest.TabIndex = 11
        Me.Lab_PwdRequest.Text = "Kennwort vergessen ?"
        Me.Lab_PwdRequest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_PwdRequest.Visible = False
        '
        'Lab_Result
        '
        Me.Lab_Result.BackColor = System.Drawing.Color.White
        Me.Lab_Result.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Result.Location = New System.Drawing.Point(6, 16)
        Me.Lab_Result.Name = "Lab_Result"
        Me.Lab_Result.Size = New System.Drawing.Size(269, 61)
        Me.Lab_Result.TabIndex = 1
        Me.Lab_Result.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_Nutzungsinformation
        '
        Me.TBox_Nutzungsinformation.BackColor = System.Drawing.SystemColors.Menu
        Me.TBox_Nutzungsinformation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_Nutzungsinformation.Enabled = False
        Me.TBox_Nutzungsinformation.Location = New System.Drawing.Point(18, 140)
        Me.TBox_Nutzungsinformation.Multiline = True
        Me.TBox_Nutzungsinformation.Name = "TBox_Nutzungsinformation"
        Me.TBox_Nutzungsinformation.Size = New System.Drawing.Size(260, 53)
        Me.TBox_Nutzungsinformation.TabIndex = 12
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(294, 235)
        Me.Controls.Add(Me.TBox_Nutzungsinformation)
        Me.Controls.Add(Me.Pan_Result)
        Me.Controls.Add(Me.Lab_Counter)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.CBox_Password)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.TBox_Password)
        Me.Controls.Add(Me.TBox_Call)
        Me.Controls.Add(Me.Lab_Password)
        Me.Controls.Add(Me.Lab_Call)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.TopMost = True
        Me.Pan_Result.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CBox_Password As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Lab_Counter As System.Windows.Forms.Label
    Friend WithEvents Pan_Result As System.Windows.Forms.Panel
    Friend WithEvents Lab_Result As System.Windows.Forms.Label
    Friend WithEvents Lab_PwdRequest As System.Windows.Forms.Label
    Friend WithEvents TBox_Nutzungsinformation As System.Windows.Forms.TextBox
End Class
