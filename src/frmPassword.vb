Imports System.Timers

''' <summary>
''' Form for changing the account password: it sends the old, new and retyped password in encrypted
''' form over the shared network client, then reacts to the server's ChangePwdResult reply. On an
''' error it marks the faulty fields, and on success it may store the new password before closing.
''' </summary>
Public Class frmPassword

    ''' <summary>
    ''' Encrypts each of the three fields before they are sent; it is keyed with CryptKey_Pwd in the
    ''' Load handler.
    ''' </summary>
    Private oCrypt As clsSimpleCrypt
    ''' <summary>
    ''' This is frmMain's shared client, and WithEvents routes its replies into
    ''' oNetworkClient_ReceiveDataTCP.
    ''' </summary>
    Private WithEvents oNetworkClient As clsNetworkClient
    ''' <summary>
    ''' One-shot timer that shows the success message after the form has closed.
    ''' </summary>
    Private WithEvents oTimer As System.Timers.Timer

    Private oLanguage As clsLanguage
    Private oIniFile As clsIniFile

    Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Location = frmMain.GetStartPosition(Me)

        oNetworkClient = frmMain.oNetworkClient
        oIniFile = frmMain.oIniFile

        oCrypt = New clsSimpleCrypt(CryptKey_Pwd)

        'Language
        oLanguage = frmMain.oLanguage

        With oLanguage
            Me.Text = .GetString("Änderung Kennwort")
            Lab_OldPwd.Text = .GetString("altes Kennwort")
            Lab_NewPwd.Text = .GetString("neues Kennwort")
            Lab_RetypeNewPwd.Text = .GetString("Wiederholung Kennwort")
            Lab_Rule1.Text = .GetString("Kennwortregel:")
            Lab_Rule2.Text = .GetString(" - minimal 6 Zeichen")
            Lab_Rule3.Text = .GetString(" - maximal 80 Zeichen")
            Lab_Rule4.Text = .GetString(" - das eigene Call darf nicht enthalten sein")
            Btn_NoPwdCryp.Text = .GetString("anzeigen")
        End With

        ' With Interval 1 and AutoReset False, Elapsed fires once, almost at once, after Enabled
        ' is set to True on success.
        oTimer = New System.Timers.Timer
        With oTimer
            .Interval = 1
            .AutoReset = False
            .Enabled = False
        End With

        TBox_OldPwd.Focus()

    End Sub

    ''' <summary>
    ''' Mode True hides the old-password box and label. A non-empty OldPwd prefills the box, so
    ''' OK_Click still sends it while hidden. An empty OldPwd leaves the current text untouched.
    ''' </summary>
    Friend Sub WithoutOldPwd(ByVal Mode As Boolean, Optional ByVal OldPwd As String = "")

        If OldPwd <> "" Then
            TBox_OldPwd.Text = OldPwd
        End If
        TBox_OldPwd.Visible = Not Mode
        Lab_OldPwd.Visible = Not Mode

    End Sub

    ''' <summary>
    ''' Clears earlier error marks, then sends all three fields. The server checks them and answers
    ''' later through ReceiveDataTCP.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        Lab_OldPwd_Error.Visible = False
        Lab_NewPwdError.Visible = False
        Lab_RetypeNewPwd_Error.Visible = False

        Lab_ErrorMessage.Text = String.Empty

        With oCrypt
            oNetworkClient.SendDataTCP(eTeleDef.ChangePwd, .EnCrypt2String(TBox_OldPwd.Text), .EnCrypt2String(TBox_NewPwd.Text), .EnCrypt2String(TBox_RetypeNewPwd.Text))
        End With

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

        Me.Close()

    End Sub

    Private Sub Btn_NoPwdCryp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_NoPwdCryp.MouseDown

        ' Chr(0) makes the boxes show plain text only while the button is held down. MouseUp
        ' restores the asterisk, Chr(42).
        TBox_OldPwd.PasswordChar = Chr(0)
        TBox_NewPwd.PasswordChar = Chr(0)
        TBox_RetypeNewPwd.PasswordChar = Chr(0)

    End Sub

    Private Sub Btn_NoPwdCryp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_NoPwdCryp.MouseUp

        TBox_OldPwd.PasswordChar = Chr(42)
        TBox_NewPwd.PasswordChar = Chr(42)
        TBox_RetypeNewPwd.PasswordChar = Chr(42)

    End Sub

    ''' <summary>
    ''' Any exception from handling a reply is reported through frmMain.ExeptionMessage with its
    ''' stack trace instead of leaving this handler.
    ''' </summary>
    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP

        Try

            ReceiveDataTCP_Worker(Command, Data)

        Catch ex As Exception

            frmMain.ExeptionMessage(ex.Message & vbCr & vbCr & ex.StackTrace.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' The shared client raises this event for every telegram, so only ChangePwdResult is handled.
    ''' Any result value not listed below does nothing.
    ''' </summary>
    Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)

        Dim Answer As String = String.Empty

        If Command = eTeleDef.ChangePwdResult Then

            'PwdChangeAnswer

            Select Case CType(Data, ePwdChangeResult)

                Case ePwdChangeResult.Ok

                    ' The new password is saved only if the PasswordStore key is found and
                    ' converts to True. If the key cannot be converted, CType throws, and the
                    ' wrapper reports the exception.
                    If oIniFile.GetInfoString("Application", "PasswordStore", Answer) Then
                        If CType(Answer, Boolean) Then
                            oIniFile.SetInfoString("Application", "Password", frmLogin.ProtectPassword(TBox_NewPwd.Text))
                        End If
                    End If

                    ' The timer is started before Close, so the message box appears from Elapsed
                    ' after the form is gone.
                    oTimer.Enabled = True

                    Me.Close()

                Case ePwdChangeResult.OldPasswordInvalid

                    Lab_ErrorMessage.Text = "! " & oLanguage.GetString("Kennwort ungültig") & " !"

                    TBox_OldPwd.Focus()
                    Lab_OldPwd_Error.Visible = True

                Case ePwdChangeResult.NewPasswordsNotEqual

                    Lab_ErrorMessage.Text = "! " & oLanguage.GetString("Kennwortwiederholung nicht gleich") & " !"

                    ' Both new-password fields are marked, since either entry may hold the
                    ' mistake.
                    Lab_NewPwdError.Visible = True
                    Lab_RetypeNewPwd_Error.Visible = True


                Case ePwdChangeResult.NewPasswordRuleError

                    Lab_ErrorMessage.Text = "! " & oLanguage.GetString("Kennwort verletzt Regel") & " !"

                    Lab_NewPwdError.Visible = True
                    Lab_RetypeNewPwd_Error.Visible = True

                Case ePwdChangeResult.NewEqualOldPassword

                    Lab_ErrorMessage.Text = "! " & oLanguage.GetString("altes und neues Kennwort identisch") & " !"

                    Lab_NewPwdError.Visible = True
                    Lab_RetypeNewPwd_Error.Visible = True

            End Select

        End If

    End Sub

    Private Sub oTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimer.Elapsed

        ' Disabling again keeps the one-shot from repeating. oLanguage is released after this
        ' final use.
        oTimer.Enabled = False

        MsgBox(oLanguage.GetString("Kennwort geändert") & " !", MsgBoxStyle.Exclamation)
        oLanguage = Nothing

    End Sub

    Private Sub frmPassword_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Setting the WithEvents field to Nothing detaches the handler, so a closed form no longer
        ' reacts to the shared client.
        oNetworkClient = Nothing
        oIniFile = Nothing

    End Sub

End Class
