Imports TrxClient.modDefinitions
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Dialog that sends the call and password to the server over the network client shared with
''' frmMain, can keep the password in the INI file, and moves through eMenueState as the OK button
''' is clicked and server replies arrive.
''' </summary>
Public Class frmLogin

#Region "Properties "
    ''' <summary>
    ''' Decides what the OK button does: Login sends a request, PwdInvalid and WaitForQuit dismiss
    ''' the result panel, NewPwdRequest asks for a new password, and WaitForIsGenerated ignores the
    ''' click until the server answers.
    ''' </summary>
    Private Enum eMenueState
        Login = 0
        PwdInvalid = 1
        NewPwdRequest = 2
        WaitForIsGenerated = 3
        WaitForQuit = 4
    End Enum

    ''' <summary>
    ''' Declared WithEvents so ReceiveDataTCP is handled here while the field holds the client;
    ''' setting it to Nothing detaches the handler.
    ''' </summary>
    Private WithEvents oNetworkClient As clsNetworkClient
    Private oCrypt As clsSimpleCrypt
    Private oIniFile As clsIniFile
    ''' <summary>
    ''' True while the form fills its controls in Load, so that the CheckedChanged and TextChanged
    ''' handlers do not write those values back to the INI file.
    ''' </summary>
    Private InitFlag As Boolean = False
    ''' <summary>
    ''' Set by StartLogin and cleared after one LoginResult is handled, so a LoginResult that
    ''' arrives without a pending request is ignored.
    ''' </summary>
    Private AcceptFlag As Boolean = False
    Private oLanguage As clsLanguage
    ''' <summary>
    ''' Colour saved on hover and restored on leave, so the link label gets back whatever colour it
    ''' had before.
    ''' </summary>
    Private PwdForeColor As Color
    Private MenueState As eMenueState
#End Region

#Region "Initialize Form "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Create a new instance
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        With frmMain
            ' The client, INI file and language objects belong to frmMain; this form only borrows
            ' them and drops its references when it closes.
            Me.oNetworkClient = .oNetworkClient
            Me.oIniFile = .oIniFile
            Me.oLanguage = .oLanguage
        End With
        ' Used only to encrypt the password that goes out in the login telegram; the INI copy is
        ' protected separately by ProtectPassword.
        oCrypt = New clsSimpleCrypt(CryptKey_Pwd)
        Pan_Result.Visible = False

        Lab_Password.Text = oLanguage.GetString("Kennwort")
        CBox_Password.Text = oLanguage.GetString("Kennwort speichern")
        TBox_Nutzungsinformation.Text = oLanguage.GetString("Datennutzung")
        Lab_PwdRequest.Visible = False

        MenueState = eMenueState.Login
    End Sub

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Init Form after loaded
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sDummy As String = String.Empty

        Me.Location = frmMain.GetStartPosition(Me)
        ' Setting CBox_Password.Checked below raises CheckedChanged; without this flag, that event
        ' would rewrite PasswordStore and store the still-empty text box as the password.
        InitFlag = True

        ' GetInfoString returns True when the key exists and puts its value in sDummy. A missing
        ' key is treated the same as storing switched off.
        If (oIniFile.GetInfoString("Application", "PasswordStore", sDummy) = True) Then
            ' The value is written as CInt of a Boolean, so a checked box was saved as "-1" and
            ' reads back True, and "0" reads back False.
            CBox_Password.Checked = CBool(sDummy)
            If (CBox_Password.Checked = True) Then
                oIniFile.GetInfoString("Application", "Password", sDummy)
                ' UnprotectPassword also accepts an older clear-text value and returns it
                ' unchanged.
                TBox_Password.Text = UnprotectPassword(sDummy)
            Else
                TBox_Password.Text = ""
                TBox_Password.Focus()
            End If
        Else
            TBox_Password.Text = ""
            TBox_Password.Focus()
        End If
        InitFlag = False
    End Sub
#End Region

#Region "Handle OK and Cancel Button "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Start login procedure at Ok-Button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Enter in the password box calls StartLogin directly, whatever the state; only this
        ' button follows the state machine.
        Select Case (MenueState)
            Case eMenueState.Login
                StartLogin()

            Case eMenueState.PwdInvalid
                MenueState = eMenueState.Login
                Pan_Result.Visible = False

            Case eMenueState.NewPwdRequest
                ' Request of new Passords
                oNetworkClient.SendDataTCP(eTeleDef.NewPwdRequest)
                Lab_PwdRequest.Visible = False
                ' Stays in this state until NewPwdIsCreated or NewPwdIsNotCreated arrives and
                ' moves it to WaitForQuit.
                MenueState = eMenueState.WaitForIsGenerated

            Case eMenueState.WaitForQuit
                MenueState = eMenueState.Login
                Lab_PwdRequest.Visible = False
                Pan_Result.Visible = False

            Case eMenueState.WaitForIsGenerated
                ' Aktion kann nicht verlassen werden
        End Select
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
#End Region

#Region "Handle Server Request "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Process Server Command
    ''' </summary>
    ''' <param name="Command"></param>
    ''' <param name="Data"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP
        Try
            ' Exceptions are caught here and shown through frmMain, so a bad telegram does not
            ' propagate back into the network client's event.
            ReceiveDataTCP_Worker(Command, Data)
        Catch ex As Exception
            frmMain.ExeptionMessage(ex.Message & vbCr & vbCr & ex.StackTrace.ToString())
        End Try
    End Sub

    Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)

        If (Command = eTeleDef.LoginResult) And (AcceptFlag = True) Then
            ' Data carries the result as a decimal byte string, for example "3" becomes byte 3,
            ' which is then read as an eLoginResult. A non-numeric string throws and is reported
            ' by the caller.
            Select Case (CType(CByte(Data), eLoginResult))
                ' Only these three results are accepted and close the dialog. Every other listed
                ' result shows Pan_Result and leaves the form open.
                Case eLoginResult.OK_NormalLogin, eLoginResult.NewPasswordRequired, eLoginResult.First_NormalLogin
                    Me.Close()

                Case eLoginResult.UserUnknown
                    Lab_Result.Text = oLanguage.GetString("Benutzer unbekannt !")
                    MenueState = eMenueState.WaitForQuit
                    Pan_Result.Visible = True

                Case eLoginResult.UserLevelNotValid
                    Lab_Result.Text = oLanguage.GetString("Benutzerrecht nicht ausreichend !")
                    MenueState = eMenueState.WaitForQuit
                    Pan_Result.Visible = True

                Case eLoginResult.UserAllreadyActive
                    Lab_Result.Text = oLanguage.GetString("Benutzer bereits aktiv !")
                    MenueState = eMenueState.WaitForQuit
                    Pan_Result.Visible = True

                Case eLoginResult.InvalidPassword
                    Lab_Result.Text = oLanguage.GetString("Kennwort ungültig") & " !"
                    ' In PwdInvalid the next OK hides the panel and returns to Login, so the user
                    ' can retype the password.
                    MenueState = eMenueState.PwdInvalid
                    Lab_PwdRequest.Visible = False
                    Pan_Result.Visible = True

                Case eLoginResult.InvalidPassword_NewPossible
                    Lab_Result.Text = oLanguage.GetString("Kennwort ungültig") & " !"
                    MenueState = eMenueState.PwdInvalid
                    Lab_PwdRequest.Visible = True
                    Pan_Result.Visible = True

                Case eLoginResult.OperatorIsRunning, eLoginResult.SwlIsRunning
                    Lab_Result.Text = oLanguage.GetString("Es ist bereits ein Operator angemeldet !")
                    MenueState = eMenueState.WaitForQuit
                    Pan_Result.Visible = True

            End Select
            ' Cleared even for values that no Case matches, so each request takes exactly one
            ' result.
            AcceptFlag = False

        ElseIf (Command = eTeleDef.NewPwdIsCreated) Then
            ' Semicolons are stripped from the server text before it is shown to the user.
            Lab_Result.Text = oLanguage.GetString("neues Kennwort per Mail gesendet an:") & vbCr & vbCr & _
                                   Replace(Data, ";", "")
            MenueState = eMenueState.WaitForQuit

        ElseIf (Command = eTeleDef.NewPwdIsNotCreated) Then
            Lab_Result.Text = oLanguage.GetString("neues Kennwort konnte nicht per Mail gesendet werden !") & vbCr & vbCr & Data
            MenueState = eMenueState.WaitForQuit
        End If
    End Sub
#End Region

#Region "Switch Password Store "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' The stored password is encrypted for the user logged in to the computer, so that the
    ''' settings file does not show it. A value that does not decrypt, as one stored in clear
    ''' before, is read as it stands.
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function ProtectPassword(ByVal Password As String) As String
        ' The encrypted bytes are Base64-encoded so that they can be stored as an INI text value.
        Return Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(Password), Nothing, DataProtectionScope.CurrentUser))
    End Function

    Friend Shared Function UnprotectPassword(ByVal Stored As String) As String
        Try
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(Stored), Nothing, DataProtectionScope.CurrentUser))
        Catch
            Return Stored
        End Try
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Change the mode for storing the password and update the Ini file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub CBox_Password_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_Password.CheckedChanged
        ' Ignored while Load sets the box, so only a change made by the user updates the file.
        If (InitFlag = False) Then
            oIniFile.SetInfoString("Application", "PasswordStore", CInt(CBox_Password.Checked).ToString())

            If (CBox_Password.Checked = True) Then
                oIniFile.SetInfoString("Application", "Password", ProtectPassword(TBox_Password.Text))
            Else
                ' Switching storage off deletes the saved password and clears the box, so no copy
                ' remains in the file or on screen.
                oIniFile.RemoveInfoString("Application", "Password")
                TBox_Password.Text = ""
            End If
        End If
    End Sub
#End Region

#Region "Handle CR Keypress "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Start login on CR
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub TBox_Password_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Password.KeyPress
        If (InitFlag = False) Then
            ' Chr(13) is the Enter key.
            If (e.KeyChar = Chr(13)) Then
                StartLogin()
            End If
        End If
    End Sub

    Private Sub TBox_Password_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBox_Password.TextChanged
        If (InitFlag = False) Then
            If (CBox_Password.Checked = True) Then
                ' Runs on every keystroke, so the stored copy always matches the text box while
                ' storage is on.
                oIniFile.SetInfoString("Application", "Password", ProtectPassword(TBox_Password.Text))
            End If
        End If
    End Sub
#End Region

#Region "Handle Login Request "
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Send the Login Request to the processor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub StartLogin()

        ' The comparison ignores case, so "administrator" is also rejected and no request is sent.
        If (UCase(TBox_Call.Text) <> UCase("Administrator")) Then
            Dim CallComand As eLoginComand
            If (TBox_Call.Enabled = True) Then
                ' ersten Aufruf des Programms beim Bediener
                CallComand = eLoginComand.CompleteWithPassword
            Else
                ' 2. ff Aufruf
                CallComand = eLoginComand.OnlyChangeMode
            End If
            ' The telegram sends, in order, the command byte as text, the call, "32" (the code of
            ' a space) and the encrypted password.
            oNetworkClient.SendDataTCP(eTeleDef.LoginRequest, _
                                       (CByte(CallComand)).ToString, _
                                       TBox_Call.Text, _
                                       Asc(" ").ToString, _
                                       oCrypt.EnCrypt2String(TBox_Password.Text))

            ' frmMain receives the plain password at the moment of sending, whatever the server
            ' later replies.
            frmMain.LoginPassword = TBox_Password.Text
            ' Arms ReceiveDataTCP_Worker to accept the next LoginResult.
            AcceptFlag = True
        Else
            Lab_Result.Text = "Call '" & TBox_Call.Text & "' " & oLanguage.GetString("nicht erlaubt") & " !"
            MenueState = eMenueState.WaitForQuit
            Pan_Result.Visible = True
        End If
    End Sub
#End Region

#Region "Handle Request New PWD "
    Private Sub Lab_PwdRequest_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lab_PwdRequest.MouseHover
        ' Saved on every hover and put back by MouseLeave.
        PwdForeColor = Lab_PwdRequest.ForeColor
        Lab_PwdRequest.ForeColor = Color.CornflowerBlue
    End Sub

    Private Sub Lab_PwdRequest_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lab_PwdRequest.MouseLeave
        Lab_PwdRequest.ForeColor = PwdForeColor
    End Sub

    Private Sub Lab_PwdRequest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lab_PwdRequest.Click
        ' Changes only the text and the state; the request itself is sent when the user confirms
        ' with OK.
        Lab_Result.Text = oLanguage.GetString("neues Kennwort generieren und per Mail senden ?")
        MenueState = eMenueState.NewPwdRequest
    End Sub

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Unlink from Network Client Object
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Detaches the WithEvents handler so that a closed dialog no longer reacts to replies from
        ' the shared client.
        oNetworkClient = Nothing
    End Sub

    Private Sub Btn_ResultOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Pan_Result.Visible = False
    End Sub
#End Region

#Region "Handle Call Keyinput "
    Private Sub TBox_Call_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Call.KeyPress
        ' Chr(59) is the semicolon; marking it Handled stops it from reaching the call box.
        If (e.KeyChar = Chr(59)) Then ' Vermeide Semikolon
            e.Handled = True
        End If
    End Sub
#End Region

#Region "Handle Form Closed Event "
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        ' Releases the references borrowed from frmMain; the objects themselves stay with frmMain.
        oNetworkClient = Nothing
        oIniFile = Nothing
        oLanguage = Nothing
    End Sub
#End Region

End Class
