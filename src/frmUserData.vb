''' <summary>
''' Shows the logged-in user's own account data and lets them choose which personal fields are
''' public and edit some of the values. On load the form borrows the network client, client-info
''' store and language object from frmMain. It fills its captions with localized strings and its
''' controls from the store entry at MyID. Each change handler reads that entry, changes one field,
''' stores the entry back through Item, and then sends a ChangeSingleUserData TCP message naming the
''' field and its new value. Closing the form drops the borrowed references.
''' </summary>
Public Class frmUserData

    ''' <summary>
    ''' These are frmMain's shared instances, assigned in Load. The change handlers below use them,
    ''' so they must be set before any control event fires.
    ''' </summary>
    Private WithEvents oNetworkClient As clsNetworkClient
    Private oClientInfo As clsClientInfo
    Private oLanguage As clsLanguage

    Private oCrypt As clsSimpleCrypt

    Friend bInitUserDataMenue As Boolean

    '####################################################################################################################################################################
    ' FORM Load

    Private Sub frmUserData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Placement comes from frmMain.GetStartPosition, so this form's start position follows
        ' that shared logic.
        Me.Location = frmMain.GetStartPosition(Me)

        Dim oCI As clsClientInfo.sClientInfo

        ' These are references to frmMain's objects, not new ones, so changes made here reach the
        ' same client-info store the rest of the program reads.
        With frmMain
            Me.oNetworkClient = .oNetworkClient
            Me.oClientInfo = .oClientInfo
            Me.oLanguage = .oLanguage
        End With
        Me.oCrypt = New clsSimpleCrypt(CryptKey_Pwd)

        With oLanguage
            Me.Text = .GetString("frmUD_HD")
            Lab_Password.Text = .GetString("frmUD_PWD")
            GB_Status.Text = .GetString("frmUD_State")
            Lab_FirstName.Text = .GetString("frmUD_FirstName")
            Lab_LastName.Text = .GetString("frmUD_LastName")
            Lab_Phone.Text = .GetString("frmUD_Phone")
            Btn_PwdChange.Text = .GetString("frmUD_ChangePWD")
            ctlMemberTime.LabText = .GetString("frmUD_Limited")
            ctlMemberTimePlus.LabText = .GetString("frmUD_Unlimited")
        End With

        ' This is a local snapshot of the user's own entry, used only to fill the controls.
        oCI = oClientInfo(oClientInfo.MyID)
        With oCI.User
            TBox_Call.Text = .UserCall
            ' The field shows a fixed mask, never the stored password. Changing the password goes
            ' through Btn_PwdChange instead.
            TBox_Password.Text = "***********"
            ctlAdministrator.Selected = .Admin
            ctlQslManager.Selected = .QslManager
            ctlPA.Selected = .PA
            ctlFirstName.LabText = .FistName.Value
            ctlFirstName.Selected = .FistName.Pub
            ctlLastName.LabText = .LastName.Value
            ctlLastName.Selected = .LastName.Pub
            ctlPhone.LabText = .Phone.Value
            ctlPhone.Selected = .Phone.Pub
            ctlDOK.LabText = .DOK.Value
            ctlDOK.Selected = .DOK.Pub
            ctlMail.LabText = .Mail.Value
            ctlMail.Selected = .Mail.Pub

            ' The highest allowed state picks the mode controls. OP selects operator mode with
            ' PTT, SWL_Active selects operator mode without PTT, and SWL_Passive selects SWL mode.
            ' Any other value selects nothing.
            Select Case .MaxPossibleState
                Case clsClientInfo.eClientState.OP
                    ctlModeOp.Selected = True
                    ctlPTT.Selected = True
                Case clsClientInfo.eClientState.SWL_Active
                    ctlModeOp.Selected = True
                    ctlPTT.Selected = False
                Case clsClientInfo.eClientState.SWL_Passive
                    ctlModeSWL.Selected = True

            End Select

            ' Membership has three cases. A non-plus member gets the normal option. A plus member
            ' with a PlusTime gets the time-limited option with its date shown. A plus member
            ' without one gets the unlimited option with an empty date label.
            If Not .PlusMember Then
                ctlMemberNormal.Selected = True
                Lab_TimePlus.Text = String.Empty
            Else
                If Not IsNothing(.PlusTime) Then
                    ctlMemberTime.Selected = True
                    ' CDate converts PlusTime, and ToShortDateString formats it in the current
                    ' culture's short date pattern.
                    Lab_TimePlus.Text = CDate(.PlusTime).ToShortDateString
                Else
                    ctlMemberTimePlus.Selected = True
                    Lab_TimePlus.Text = String.Empty
                End If
            End If
        End With
    End Sub


    '####################################################################################################################################################################
    ' FORM

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The references are set to Nothing so the closed form stops pointing at them. frmMain keeps
    ''' its own references.
    ''' </summary>
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.oNetworkClient = Nothing
        Me.oClientInfo = Nothing
        Me.oLanguage = Nothing
    End Sub


    ''' <summary>
    ''' The password form is opened before this form closes, so the user moves straight from one to
    ''' the other.
    ''' </summary>
    Private Sub Btn_PwdChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PwdChange.Click
        frmPassword.Show()
        Me.Close()
    End Sub


    ''' <summary>
    ''' The local copy is changed, written back and then sent. The value goes as CInt(Data), so
    ''' checking sends "-1" (CInt(True) in VB) and unchecking sends "0".
    ''' </summary>
    Private Sub ctlFirstName_evSelectedChanged(ByVal Data As Boolean) Handles ctlFirstName.evSelectedChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.FistName.Pub = Data
            .Item(.MyID) = oCI
        End With
        ' The field is identified by its eSingleUserData enum value converted to an integer
        ' string.
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.FirstNamePub).ToString, CInt(Data).ToString)
    End Sub
    Private Sub ctlLastName_evSelectedChanged(ByVal Data As Boolean) Handles ctlLastName.evSelectedChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.LastName.Pub = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.LastNamePub).ToString, CInt(Data).ToString)
    End Sub
    Private Sub ctlPhone_evSelectedChanged(ByVal Data As Boolean) Handles ctlPhone.evSelectedChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.Phone.Pub = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.PhonePub).ToString, CInt(Data).ToString)
    End Sub

    Private Sub ctlDOK_evSelectedChanged(ByVal Data As Boolean) Handles ctlDOK.evSelectedChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.DOK.Pub = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.DokPub).ToString, CInt(Data).ToString)
    End Sub
    Private Sub ctlMail_evSelectedChanged(ByVal Data As Boolean) Handles ctlMail.evSelectedChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.Mail.Pub = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.MailPub).ToString, CInt(Data).ToString)
    End Sub


    ''' <summary>
    ''' Text edits follow the same read, change and write-back steps, but the new text is sent
    ''' unchanged as the value.
    ''' </summary>
    Private Sub ctlPhone_evTextChanged(ByVal Data As String) Handles ctlPhone.evTextChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.Phone.Value = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.PhoneValue).ToString, Data)
    End Sub
    Private Sub ctlDOK_evTextChanged(ByVal Data As String) Handles ctlDOK.evTextChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.DOK.Value = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.DokValue).ToString, Data)
    End Sub
    Private Sub ctlMail_evTextChanged(ByVal Data As String) Handles ctlMail.evTextChanged
        With oClientInfo
            Dim oCI As clsClientInfo.sClientInfo = .Item(.MyID)
            oCI.User.Mail.Value = Data
            .Item(.MyID) = oCI
        End With
        oNetworkClient.SendDataTCP(eTeleDef.ChangeSingleUserData, CInt(eSingleUserData.MailValue).ToString, Data)
    End Sub

End Class
