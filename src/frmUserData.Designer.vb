<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmUserData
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
    Friend WithEvents Lab_Call As System.Windows.Forms.Label
    Friend WithEvents Lab_Password As System.Windows.Forms.Label
    Friend WithEvents TBox_Password As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lab_Call = New System.Windows.Forms.Label
        Me.Lab_Password = New System.Windows.Forms.Label
        Me.TBox_Password = New System.Windows.Forms.TextBox
        Me.OK = New System.Windows.Forms.Button
        Me.Lab_Mail = New System.Windows.Forms.Label
        Me.Lab_FirstName = New System.Windows.Forms.Label
        Me.Lab_LastName = New System.Windows.Forms.Label
        Me.Lab_DOK = New System.Windows.Forms.Label
        Me.Lab_Phone = New System.Windows.Forms.Label
        Me.TBox_Call = New System.Windows.Forms.TextBox
        Me.Btn_PwdChange = New System.Windows.Forms.Button
        Me.GB_Mode = New System.Windows.Forms.GroupBox
        Me.ctlModeSWL = New TrxClient.ctlSelectProperty
        Me.ctlModeOp = New TrxClient.ctlSelectProperty
        Me.ctlPTT = New TrxClient.ctlSelectProperty
        Me.ctlPA = New TrxClient.ctlSelectProperty
        Me.ctlQslManager = New TrxClient.ctlSelectProperty
        Me.ctlAdministrator = New TrxClient.ctlSelectProperty
        Me.GB_Status = New System.Windows.Forms.GroupBox
        Me.Lab_TimePlus = New System.Windows.Forms.Label
        Me.ctlMemberTime = New TrxClient.ctlSelectProperty
        Me.ctlMemberTimePlus = New TrxClient.ctlSelectProperty
        Me.ctlMemberNormal = New TrxClient.ctlSelectProperty
        Me.ctlMail = New TrxClient.ctlSelectProperty
        Me.ctlDOK = New TrxClient.ctlSelectProperty
        Me.ctlPhone = New TrxClient.ctlSelectProperty
        Me.ctlLastName = New TrxClient.ctlSelectProperty
        Me.ctlFirstName = New TrxClient.ctlSelectProperty
        Me.GB_Mode.SuspendLayout()
        Me.GB_Status.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lab_Call
        '
        Me.Lab_Call.Location = New System.Drawing.Point(76, 17)
        Me.Lab_Call.Name = "Lab_Call"
        Me.Lab_Call.Size = New System.Drawing.Size(56, 23)
        Me.Lab_Call.TabIndex = 0
        Me.Lab_Call.Text = "Call"
        Me.Lab_Call.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_Password
        '
        Me.Lab_Password.Location = New System.Drawing.Point(76, 44)
        Me.Lab_Password.Name = "Lab_Password"
        Me.Lab_Password.Size = New System.Drawing.Size(56, 23)
        Me.Lab_Password.TabIndex = 2
        Me.Lab_Password.Text = "Kennwort"
        Me.Lab_Password.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_Password
        '
        Me.TBox_Password.Enabled = False
        Me.TBox_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Password.Location = New System.Drawing.Point(143, 46)
        Me.TBox_Password.Name = "TBox_Password"
        Me.TBox_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_Password.Size = New System.Drawing.Size(91, 21)
        Me.TBox_Password.TabIndex = 3
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(287, 433)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(69, 23)
        Me.OK.TabIndex = 9
        Me.OK.Text = "&OK"
        '
        'Lab_Mail
        '
        Me.Lab_Mail.Location = New System.Drawing.Point(12, 387)
        Me.Lab_Mail.Name = "Lab_Mail"
        Me.Lab_Mail.Size = New System.Drawing.Size(56, 23)
        Me.Lab_Mail.TabIndex = 11
        Me.Lab_Mail.Text = "Mail"
        Me.Lab_Mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_FirstName
        '
        Me.Lab_FirstName.Location = New System.Drawing.Point(12, 281)
        Me.Lab_FirstName.Name = "Lab_FirstName"
        Me.Lab_FirstName.Size = New System.Drawing.Size(56, 23)
        Me.Lab_FirstName.TabIndex = 10
        Me.Lab_FirstName.Text = "Vorname"
        Me.Lab_FirstName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_LastName
        '
        Me.Lab_LastName.Location = New System.Drawing.Point(12, 306)
        Me.Lab_LastName.Name = "Lab_LastName"
        Me.Lab_LastName.Size = New System.Drawing.Size(66, 23)
        Me.Lab_LastName.TabIndex = 12
        Me.Lab_LastName.Text = "Nachname"
        Me.Lab_LastName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_DOK
        '
        Me.Lab_DOK.Location = New System.Drawing.Point(12, 360)
        Me.Lab_DOK.Name = "Lab_DOK"
        Me.Lab_DOK.Size = New System.Drawing.Size(66, 23)
        Me.Lab_DOK.TabIndex = 14
        Me.Lab_DOK.Text = "DOK"
        Me.Lab_DOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_Phone
        '
        Me.Lab_Phone.Location = New System.Drawing.Point(12, 333)
        Me.Lab_Phone.Name = "Lab_Phone"
        Me.Lab_Phone.Size = New System.Drawing.Size(66, 23)
        Me.Lab_Phone.TabIndex = 16
        Me.Lab_Phone.Text = "Telefon"
        Me.Lab_Phone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_Call
        '
        Me.TBox_Call.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_Call.Enabled = False
        Me.TBox_Call.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Call.Location = New System.Drawing.Point(143, 19)
        Me.TBox_Call.Name = "TBox_Call"
        Me.TBox_Call.Size = New System.Drawing.Size(91, 20)
        Me.TBox_Call.TabIndex = 1
        Me.TBox_Call.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_PwdChange
        '
        Me.Btn_PwdChange.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_PwdChange.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Btn_PwdChange.Location = New System.Drawing.Point(253, 44)
        Me.Btn_PwdChange.Name = "Btn_PwdChange"
        Me.Btn_PwdChange.Size = New System.Drawing.Size(103, 23)
        Me.Btn_PwdChange.TabIndex = 44
        Me.Btn_PwdChange.Text = "Kennwort ändern"
        '
        'GB_Mode
        '
        Me.GB_Mode.Controls.Add(Me.ctlModeSWL)
        Me.GB_Mode.Controls.Add(Me.ctlModeOp)
        Me.GB_Mode.Controls.Add(Me.ctlPTT)
        Me.GB_Mode.Controls.Add(Me.ctlPA)
        Me.GB_Mode.Controls.Add(Me.ctlQslManager)
        Me.GB_Mode.Controls.Add(Me.ctlAdministrator)
        Me.GB_Mode.Location = New System.Drawing.Point(12, 82)
        Me.GB_Mode.Name = "GB_Mode"
        Me.GB_Mode.Size = New System.Drawing.Size(354, 89)
        Me.GB_Mode.TabIndex = 45
        Me.GB_Mode.TabStop = False
        Me.GB_Mode.Text = " Mode "
        '
        'ctlModeSWL
        '
        Me.ctlModeSWL.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlModeSWL.LabText = "SWL"
        Me.ctlModeSWL.Location = New System.Drawing.Point(65, 38)
        Me.ctlModeSWL.Name = "ctlModeSWL"
        Me.ctlModeSWL.SelectChangeEnabled = False
        Me.ctlModeSWL.Selected = False
        Me.ctlModeSWL.Size = New System.Drawing.Size(78, 23)
        Me.ctlModeSWL.TabIndex = 48
        Me.ctlModeSWL.TextChangeEnable = True
        Me.ctlModeSWL.TextColor = System.Drawing.Color.Blue
        Me.ctlModeSWL.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlModeOp
        '
        Me.ctlModeOp.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlModeOp.LabText = "Operator"
        Me.ctlModeOp.Location = New System.Drawing.Point(65, 15)
        Me.ctlModeOp.Name = "ctlModeOp"
        Me.ctlModeOp.SelectChangeEnabled = False
        Me.ctlModeOp.Selected = False
        Me.ctlModeOp.Size = New System.Drawing.Size(78, 23)
        Me.ctlModeOp.TabIndex = 47
        Me.ctlModeOp.TextChangeEnable = True
        Me.ctlModeOp.TextColor = System.Drawing.Color.Blue
        Me.ctlModeOp.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlPTT
        '
        Me.ctlPTT.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlPTT.LabText = "PTT"
        Me.ctlPTT.Location = New System.Drawing.Point(142, 16)
        Me.ctlPTT.Name = "ctlPTT"
        Me.ctlPTT.SelectChangeEnabled = False
        Me.ctlPTT.Selected = False
        Me.ctlPTT.Size = New System.Drawing.Size(60, 23)
        Me.ctlPTT.TabIndex = 46
        Me.ctlPTT.TextChangeEnable = True
        Me.ctlPTT.TextColor = System.Drawing.Color.Blue
        Me.ctlPTT.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlPA
        '
        Me.ctlPA.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlPA.LabText = "PA"
        Me.ctlPA.Location = New System.Drawing.Point(219, 61)
        Me.ctlPA.Name = "ctlPA"
        Me.ctlPA.SelectChangeEnabled = False
        Me.ctlPA.Selected = False
        Me.ctlPA.Size = New System.Drawing.Size(118, 23)
        Me.ctlPA.TabIndex = 45
        Me.ctlPA.TextChangeEnable = True
        Me.ctlPA.TextColor = System.Drawing.Color.Blue
        Me.ctlPA.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlQslManager
        '
        Me.ctlQslManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlQslManager.LabText = "QSL-Manager"
        Me.ctlQslManager.Location = New System.Drawing.Point(219, 38)
        Me.ctlQslManager.Name = "ctlQslManager"
        Me.ctlQslManager.SelectChangeEnabled = False
        Me.ctlQslManager.Selected = False
        Me.ctlQslManager.Size = New System.Drawing.Size(118, 23)
        Me.ctlQslManager.TabIndex = 44
        Me.ctlQslManager.TextChangeEnable = True
        Me.ctlQslManager.TextColor = System.Drawing.Color.Blue
        Me.ctlQslManager.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlAdministrator
        '
        Me.ctlAdministrator.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlAdministrator.LabText = "Administrator"
        Me.ctlAdministrator.Location = New System.Drawing.Point(219, 16)
        Me.ctlAdministrator.Name = "ctlAdministrator"
        Me.ctlAdministrator.SelectChangeEnabled = False
        Me.ctlAdministrator.Selected = False
        Me.ctlAdministrator.Size = New System.Drawing.Size(118, 23)
        Me.ctlAdministrator.TabIndex = 43
        Me.ctlAdministrator.TextChangeEnable = True
        Me.ctlAdministrator.TextColor = System.Drawing.Color.Blue
        Me.ctlAdministrator.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'GB_Status
        '
        Me.GB_Status.Controls.Add(Me.Lab_TimePlus)
        Me.GB_Status.Controls.Add(Me.ctlMemberTime)
        Me.GB_Status.Controls.Add(Me.ctlMemberTimePlus)
        Me.GB_Status.Controls.Add(Me.ctlMemberNormal)
        Me.GB_Status.Location = New System.Drawing.Point(13, 180)
        Me.GB_Status.Name = "GB_Status"
        Me.GB_Status.Size = New System.Drawing.Size(352, 96)
        Me.GB_Status.TabIndex = 46
        Me.GB_Status.TabStop = False
        Me.GB_Status.Text = "Mitglieds-Status"
        '
        'Lab_TimePlus
        '
        Me.Lab_TimePlus.BackColor = System.Drawing.SystemColors.Control
        Me.Lab_TimePlus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lab_TimePlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_TimePlus.Location = New System.Drawing.Point(187, 46)
        Me.Lab_TimePlus.Name = "Lab_TimePlus"
        Me.Lab_TimePlus.Size = New System.Drawing.Size(67, 20)
        Me.Lab_TimePlus.TabIndex = 39
        Me.Lab_TimePlus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctlMemberTime
        '
        Me.ctlMemberTime.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlMemberTime.LabText = "Plus ( befristet bis )"
        Me.ctlMemberTime.Location = New System.Drawing.Point(63, 45)
        Me.ctlMemberTime.Name = "ctlMemberTime"
        Me.ctlMemberTime.SelectChangeEnabled = False
        Me.ctlMemberTime.Selected = False
        Me.ctlMemberTime.Size = New System.Drawing.Size(128, 23)
        Me.ctlMemberTime.TabIndex = 37
        Me.ctlMemberTime.TextChangeEnable = True
        Me.ctlMemberTime.TextColor = System.Drawing.Color.Blue
        Me.ctlMemberTime.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlMemberTimePlus
        '
        Me.ctlMemberTimePlus.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlMemberTimePlus.LabText = "Plus ( unbefristet )"
        Me.ctlMemberTimePlus.Location = New System.Drawing.Point(63, 66)
        Me.ctlMemberTimePlus.Name = "ctlMemberTimePlus"
        Me.ctlMemberTimePlus.SelectChangeEnabled = False
        Me.ctlMemberTimePlus.Selected = False
        Me.ctlMemberTimePlus.Size = New System.Drawing.Size(118, 23)
        Me.ctlMemberTimePlus.TabIndex = 38
        Me.ctlMemberTimePlus.TextChangeEnable = True
        Me.ctlMemberTimePlus.TextColor = System.Drawing.Color.Blue
        Me.ctlMemberTimePlus.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlMemberNormal
        '
        Me.ctlMemberNormal.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlMemberNormal.LabText = "normal"
        Me.ctlMemberNormal.Location = New System.Drawing.Point(63, 25)
        Me.ctlMemberNormal.Name = "ctlMemberNormal"
        Me.ctlMemberNormal.SelectChangeEnabled = False
        Me.ctlMemberNormal.Selected = False
        Me.ctlMemberNormal.Size = New System.Drawing.Size(118, 23)
        Me.ctlMemberNormal.TabIndex = 36
        Me.ctlMemberNormal.TextChangeEnable = True
        Me.ctlMemberNormal.TextColor = System.Drawing.Color.Blue
        Me.ctlMemberNormal.TextMode = TrxClient.ctlSelectProperty.enTextMode.eLable
        '
        'ctlMail
        '
        Me.ctlMail.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlMail.LabText = ""
        Me.ctlMail.Location = New System.Drawing.Point(76, 386)
        Me.ctlMail.Name = "ctlMail"
        Me.ctlMail.SelectChangeEnabled = True
        Me.ctlMail.Selected = False
        Me.ctlMail.Size = New System.Drawing.Size(245, 23)
        Me.ctlMail.TabIndex = 36
        Me.ctlMail.TextChangeEnable = True
        Me.ctlMail.TextColor = System.Drawing.Color.Blue
        Me.ctlMail.TextMode = TrxClient.ctlSelectProperty.enTextMode.eTextBox
        '
        'ctlDOK
        '
        Me.ctlDOK.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ctlDOK.LabText = ""
        Me.ctlDOK.Location = New System.Drawing.Point(76, 360)
        Me.ctlDOK.Name = "ctlDOK"
        Me.ctlDOK.SelectChangeEnabled = True
        Me.ctlDOK.Selected = False
        Me.ctlDOK.Size = New System.Drawing.Size(66, 23)
        Me.ctlDOK.TabIndex = 35
        Me.ctlDOK.TextChangeEnable = True
        Me.ctlDOK.TextColor = System.Drawing.Color.Black
        Me.ctlDOK.TextMode = TrxClient.ctlSelectProperty.enTextMode.eTextBox
        '
        'ctlPhone
        '
        Me.ctlPhone.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlPhone.LabText = ""
        Me.ctlPhone.Location = New System.Drawing.Point(76, 334)
        Me.ctlPhone.Name = "ctlPhone"
        Me.ctlPhone.SelectChangeEnabled = True
        Me.ctlPhone.Selected = False
        Me.ctlPhone.Size = New System.Drawing.Size(169, 23)
        Me.ctlPhone.TabIndex = 34
        Me.ctlPhone.TextChangeEnable = True
        Me.ctlPhone.TextColor = System.Drawing.Color.Black
        Me.ctlPhone.TextMode = TrxClient.ctlSelectProperty.enTextMode.eTextBox
        '
        'ctlLastName
        '
        Me.ctlLastName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlLastName.LabText = ""
        Me.ctlLastName.Location = New System.Drawing.Point(76, 308)
        Me.ctlLastName.Name = "ctlLastName"
        Me.ctlLastName.SelectChangeEnabled = True
        Me.ctlLastName.Selected = False
        Me.ctlLastName.Size = New System.Drawing.Size(169, 23)
        Me.ctlLastName.TabIndex = 33
        Me.ctlLastName.TextChangeEnable = False
        Me.ctlLastName.TextColor = System.Drawing.Color.Black
        Me.ctlLastName.TextMode = TrxClient.ctlSelectProperty.enTextMode.eTextBox
        '
        'ctlFirstName
        '
        Me.ctlFirstName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.ctlFirstName.LabText = ""
        Me.ctlFirstName.Location = New System.Drawing.Point(76, 282)
        Me.ctlFirstName.Name = "ctlFirstName"
        Me.ctlFirstName.SelectChangeEnabled = True
        Me.ctlFirstName.Selected = False
        Me.ctlFirstName.Size = New System.Drawing.Size(169, 23)
        Me.ctlFirstName.TabIndex = 32
        Me.ctlFirstName.TextChangeEnable = False
        Me.ctlFirstName.TextColor = System.Drawing.Color.Black
        Me.ctlFirstName.TextMode = TrxClient.ctlSelectProperty.enTextMode.eTextBox
        '
        'frmUserData
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 470)
        Me.Controls.Add(Me.GB_Status)
        Me.Controls.Add(Me.GB_Mode)
        Me.Controls.Add(Me.Btn_PwdChange)
        Me.Controls.Add(Me.ctlMail)
        Me.Controls.Add(Me.ctlDOK)
        Me.Controls.Add(Me.ctlPhone)
        Me.Controls.Add(Me.ctlLastName)
        Me.Controls.Add(Me.ctlFirstName)
        Me.Controls.Add(Me.TBox_Call)
        Me.Controls.Add(Me.Lab_Phone)
        Me.Controls.Add(Me.Lab_DOK)
        Me.Controls.Add(Me.Lab_LastName)
        Me.Controls.Add(Me.Lab_Mail)
        Me.Controls.Add(Me.Lab_FirstName)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.TBox_Password)
        Me.Controls.Add(Me.Lab_Password)
        Me.Controls.Add(Me.Lab_Call)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserData"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "meine Benutzerdaten"
        Me.TopMost = True
        Me.GB_Mode.ResumeLayout(False)
        Me.GB_Status.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lab_Mail As System.Windows.Forms.Label
    Friend WithEvents Lab_FirstName As System.Windows.Forms.Label
    Friend WithEvents Lab_LastName As System.Windows.Forms.Label
    Friend WithEvents Lab_DOK As System.Windows.Forms.Label
    Friend WithEvents Lab_Phone As System.Windows.Forms.Label
    Friend WithEvents TBox_Call As System.Windows.Forms.TextBox
    Friend WithEvents ctlFirstName As TrxClient.ctlSelectProperty
    Friend WithEvents ctlLastName As TrxClient.ctlSelectProperty
    Friend WithEvents ctlPhone As TrxClient.ctlSelectProperty
    Friend WithEvents ctlDOK As TrxClient.ctlSelectProperty
    Friend WithEvents ctlMail As TrxClient.ctlSelectProperty
    Friend WithEvents Btn_PwdChange As System.Windows.Forms.Button
    Friend WithEvents GB_Mode As System.Windows.Forms.GroupBox
    Friend WithEvents GB_Status As System.Windows.Forms.GroupBox
    Friend WithEvents ctlMemberNormal As TrxClient.ctlSelectProperty
    Friend WithEvents ctlMemberTimePlus As TrxClient.ctlSelectProperty
    Friend WithEvents ctlMemberTime As TrxClient.ctlSelectProperty
    Friend WithEvents Lab_TimePlus As System.Windows.Forms.Label
    Friend WithEvents ctlAdministrator As TrxClient.ctlSelectProperty
    Friend WithEvents ctlQslManager As TrxClient.ctlSelectProperty
    Friend WithEvents ctlPA As TrxClient.ctlSelectProperty
    Friend WithEvents ctlPTT As TrxClient.ctlSelectProperty
    Friend WithEvents ctlModeOp As TrxClient.ctlSelectProperty
    Friend WithEvents ctlModeSWL As TrxClient.ctlSelectProperty
End Class
