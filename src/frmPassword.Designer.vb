<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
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
    Friend WithEvents Lab_RetypeNewPwd As System.Windows.Forms.Label
    Friend WithEvents TBox_RetypeNewPwd As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lab_RetypeNewPwd = New System.Windows.Forms.Label
        Me.TBox_RetypeNewPwd = New System.Windows.Forms.TextBox
        Me.OK = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.TBox_NewPwd = New System.Windows.Forms.TextBox
        Me.Lab_NewPwd = New System.Windows.Forms.Label
        Me.TBox_OldPwd = New System.Windows.Forms.TextBox
        Me.Lab_OldPwd = New System.Windows.Forms.Label
        Me.Lab_Rule1 = New System.Windows.Forms.Label
        Me.Lab_Rule2 = New System.Windows.Forms.Label
        Me.Lab_Rule3 = New System.Windows.Forms.Label
        Me.Lab_Rule4 = New System.Windows.Forms.Label
        Me.Lab_OldPwd_Error = New System.Windows.Forms.Label
        Me.Lab_NewPwdError = New System.Windows.Forms.Label
        Me.Lab_RetypeNewPwd_Error = New System.Windows.Forms.Label
        Me.Lab_ErrorMessage = New System.Windows.Forms.Label
        Me.Btn_NoPwdCryp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Lab_RetypeNewPwd
        '
        Me.Lab_RetypeNewPwd.Location = New System.Drawing.Point(266, 149)
        Me.Lab_RetypeNewPwd.Name = "Lab_RetypeNewPwd"
        Me.Lab_RetypeNewPwd.Size = New System.Drawing.Size(157, 23)
        Me.Lab_RetypeNewPwd.TabIndex = 2
        Me.Lab_RetypeNewPwd.Text = "Wiederholung Kennwort"
        Me.Lab_RetypeNewPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_RetypeNewPwd
        '
        Me.TBox_RetypeNewPwd.Location = New System.Drawing.Point(266, 173)
        Me.TBox_RetypeNewPwd.Name = "TBox_RetypeNewPwd"
        Me.TBox_RetypeNewPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_RetypeNewPwd.Size = New System.Drawing.Size(142, 20)
        Me.TBox_RetypeNewPwd.TabIndex = 3
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(406, 205)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(69, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "&OK"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(322, 205)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(69, 23)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "&Abbrechen"
        '
        'TBox_NewPwd
        '
        Me.TBox_NewPwd.Location = New System.Drawing.Point(266, 130)
        Me.TBox_NewPwd.Name = "TBox_NewPwd"
        Me.TBox_NewPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_NewPwd.Size = New System.Drawing.Size(142, 20)
        Me.TBox_NewPwd.TabIndex = 2
        '
        'Lab_NewPwd
        '
        Me.Lab_NewPwd.Location = New System.Drawing.Point(266, 107)
        Me.Lab_NewPwd.Name = "Lab_NewPwd"
        Me.Lab_NewPwd.Size = New System.Drawing.Size(142, 23)
        Me.Lab_NewPwd.TabIndex = 7
        Me.Lab_NewPwd.Text = "neues Kennwort"
        Me.Lab_NewPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_OldPwd
        '
        Me.TBox_OldPwd.Location = New System.Drawing.Point(266, 73)
        Me.TBox_OldPwd.Name = "TBox_OldPwd"
        Me.TBox_OldPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_OldPwd.Size = New System.Drawing.Size(142, 20)
        Me.TBox_OldPwd.TabIndex = 1
        '
        'Lab_OldPwd
        '
        Me.Lab_OldPwd.Location = New System.Drawing.Point(266, 47)
        Me.Lab_OldPwd.Name = "Lab_OldPwd"
        Me.Lab_OldPwd.Size = New System.Drawing.Size(142, 23)
        Me.Lab_OldPwd.TabIndex = 9
        Me.Lab_OldPwd.Text = "altes Kennwort"
        Me.Lab_OldPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_Rule1
        '
        Me.Lab_Rule1.AutoSize = True
        Me.Lab_Rule1.Location = New System.Drawing.Point(20, 109)
        Me.Lab_Rule1.Name = "Lab_Rule1"
        Me.Lab_Rule1.Size = New System.Drawing.Size(78, 13)
        Me.Lab_Rule1.TabIndex = 10
        Me.Lab_Rule1.Text = "Kennwortregel:"
        '
        'Lab_Rule2
        '
        Me.Lab_Rule2.AutoSize = True
        Me.Lab_Rule2.Location = New System.Drawing.Point(8, 143)
        Me.Lab_Rule2.Name = "Lab_Rule2"
        Me.Lab_Rule2.Size = New System.Drawing.Size(101, 13)
        Me.Lab_Rule2.TabIndex = 11
        Me.Lab_Rule2.Text = " - minimal 6 Zeichen"
        '
        'Lab_Rule3
        '
        Me.Lab_Rule3.AutoSize = True
        Me.Lab_Rule3.Location = New System.Drawing.Point(8, 161)
        Me.Lab_Rule3.Name = "Lab_Rule3"
        Me.Lab_Rule3.Size = New System.Drawing.Size(110, 13)
        Me.Lab_Rule3.TabIndex = 12
        Me.Lab_Rule3.Text = " - maximal 80 Zeichen"
        '
        'Lab_Rule4
        '
        Me.Lab_Rule4.AutoSize = True
        Me.Lab_Rule4.Location = New System.Drawing.Point(8, 179)
        Me.Lab_Rule4.Name = "Lab_Rule4"
        Me.Lab_Rule4.Size = New System.Drawing.Size(204, 13)
        Me.Lab_Rule4.TabIndex = 13
        Me.Lab_Rule4.Text = " - das eigene Call darf nicht enthalten sein"
        '
        'Lab_OldPwd_Error
        '
        Me.Lab_OldPwd_Error.BackColor = System.Drawing.Color.Red
        Me.Lab_OldPwd_Error.Location = New System.Drawing.Point(263, 70)
        Me.Lab_OldPwd_Error.Name = "Lab_OldPwd_Error"
        Me.Lab_OldPwd_Error.Size = New System.Drawing.Size(147, 26)
        Me.Lab_OldPwd_Error.TabIndex = 14
        Me.Lab_OldPwd_Error.Visible = False
        '
        'Lab_NewPwdError
        '
        Me.Lab_NewPwdError.BackColor = System.Drawing.Color.Red
        Me.Lab_NewPwdError.Location = New System.Drawing.Point(263, 127)
        Me.Lab_NewPwdError.Name = "Lab_NewPwdError"
        Me.Lab_NewPwdError.Size = New System.Drawing.Size(147, 26)
        Me.Lab_NewPwdError.TabIndex = 15
        Me.Lab_NewPwdError.Visible = False
        '
        'Lab_RetypeNewPwd_Error
        '
        Me.Lab_RetypeNewPwd_Error.BackColor = System.Drawing.Color.Red
        Me.Lab_RetypeNewPwd_Error.Location = New System.Drawing.Point(263, 170)
        Me.Lab_RetypeNewPwd_Error.Name = "Lab_RetypeNewPwd_Error"
        Me.Lab_RetypeNewPwd_Error.Size = New System.Drawing.Size(147, 26)
        Me.Lab_RetypeNewPwd_Error.TabIndex = 16
        Me.Lab_RetypeNewPwd_Error.Visible = False
        '
        'Lab_ErrorMessage
        '
        Me.Lab_ErrorMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ErrorMessage.Location = New System.Drawing.Point(20, 14)
        Me.Lab_ErrorMessage.Name = "Lab_ErrorMessage"
        Me.Lab_ErrorMessage.Size = New System.Drawing.Size(403, 23)
        Me.Lab_ErrorMessage.TabIndex = 17
        Me.Lab_ErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_NoPwdCryp
        '
        Me.Btn_NoPwdCryp.Location = New System.Drawing.Point(429, 171)
        Me.Btn_NoPwdCryp.Name = "Btn_NoPwdCryp"
        Me.Btn_NoPwdCryp.Size = New System.Drawing.Size(65, 23)
        Me.Btn_NoPwdCryp.TabIndex = 18
        Me.Btn_NoPwdCryp.Text = "anzeigen"
        '
        'frmPassword
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(506, 240)
        Me.Controls.Add(Me.Btn_NoPwdCryp)
        Me.Controls.Add(Me.Lab_ErrorMessage)
        Me.Controls.Add(Me.TBox_RetypeNewPwd)
        Me.Controls.Add(Me.Lab_RetypeNewPwd_Error)
        Me.Controls.Add(Me.TBox_NewPwd)
        Me.Controls.Add(Me.Lab_NewPwdError)
        Me.Controls.Add(Me.TBox_OldPwd)
        Me.Controls.Add(Me.Lab_OldPwd_Error)
        Me.Controls.Add(Me.Lab_Rule4)
        Me.Controls.Add(Me.Lab_Rule3)
        Me.Controls.Add(Me.Lab_Rule2)
        Me.Controls.Add(Me.Lab_Rule1)
        Me.Controls.Add(Me.Lab_OldPwd)
        Me.Controls.Add(Me.Lab_NewPwd)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Lab_RetypeNewPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPassword"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Änderung Passwort"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBox_NewPwd As System.Windows.Forms.TextBox
    Friend WithEvents Lab_NewPwd As System.Windows.Forms.Label
    Friend WithEvents TBox_OldPwd As System.Windows.Forms.TextBox
    Friend WithEvents Lab_OldPwd As System.Windows.Forms.Label
    Friend WithEvents Lab_Rule1 As System.Windows.Forms.Label
    Friend WithEvents Lab_Rule2 As System.Windows.Forms.Label
    Friend WithEvents Lab_Rule3 As System.Windows.Forms.Label
    Friend WithEvents Lab_Rule4 As System.Windows.Forms.Label
    Friend WithEvents Lab_OldPwd_Error As System.Windows.Forms.Label
    Friend WithEvents Lab_NewPwdError As System.Windows.Forms.Label
    Friend WithEvents Lab_RetypeNewPwd_Error As System.Windows.Forms.Label
    Friend WithEvents Lab_ErrorMessage As System.Windows.Forms.Label
    Friend WithEvents Btn_NoPwdCryp As System.Windows.Forms.Button
End Class
