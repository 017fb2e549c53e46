' Keeps the transceiver form's controls in step with the local user's role and the other connected
' clients, and shows chat messages. On activation it relabels the recorder keys, sets which
' buttons are enabled for the current state, and rebuilds the connection list; events from
' oClientInfo later update single list rows and the role buttons. A role change is not applied
' locally: it is sent as a Login telegram, and the controls are changed by the NewMyState handler.
' RBtnFlag is shared by SetRbtnState and RadioButton_CheckedChanged so that ticking a radio button
' from code sends nothing. Chat telegrams go into oMessageStorage, whose event writes a formatted
' entry to RTBox and starts the blink timer.
Imports System.Threading
Imports System.Math


Partial Friend Class frmTransceiver
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

#Region " decalre Class Erweiterungen "
  'Class Variablen


#End Region

#Region " Form Functions "
  ''' <summary>
  ''' Rebuilds all state-dependent UI each time the form gets focus, because Deactivate stops
  ''' playback, recording and PTT. The scope chooses the ini section that labels the recorder keys:
  ''' the CW section or the phone section.
  ''' </summary>
  Private Sub frmTransceiver_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    Dim Control As Windows.Forms.Control
    Dim PictureString As String = String.Empty
    Dim Scope As String = String.Empty

    If oCatInterface.IsCW Then
      Scope = "AudioKey_CW"
    Else
      Scope = "AudioKey_Fone"
    End If
    ' Only buttons named F1 to F6 are touched. Each gets "F3 - " plus the ini text shortened by
    ' CutName to 8, or its bare name if no entry exists. The colours are reset so a key left red
    ' by PlayFile looks idle again.
    For Each Control In GBox_Recorder.Controls  '--- Kontrolliert die Recordingtaster auf den Button ----
      If TypeOf Control Is Windows.Forms.Button Then
        If IsNameF1ToF6(Control.Name) Then
          If oIniFile.GetInfoString(Scope, Control.Name, PictureString) Then
            Control.Text = Control.Name & " - " & CutName(PictureString, 8)
          Else
            Control.Text = Control.Name
          End If
          Control.BackColor = Me.BackColor
          Control.ForeColor = Color.Black
        End If
      End If
    Next

    'Tasteraktivierung
    ButtonEnable(oClientInfo.MyState, oClientInfo.MyUserPaIsForMe, oExpertPA.ControlEnable)
    'Rbtn aktivieren
    SetRBtnEnable()
    SetRbtnState(oClientInfo.MyState)

    'Liste aktuallisieren
    With LV_Connects
      Dim IdList As New ArrayList
      Dim Info As clsClientInfo.sClientInfo

      ' Takes clients in any of the six listed states. The list is cleared and refilled in full,
      ' so rows left over from before the last deactivation disappear.
      oClientInfo.GetIdList(IdList, clsClientInfo.eClientState.Connect Or clsClientInfo.eClientState.Logout Or clsClientInfo.eClientState.SysAdmin Or clsClientInfo.eClientState.OP Or _
                                    clsClientInfo.eClientState.SWL_Active Or clsClientInfo.eClientState.SWL_Passive)
      .Items.Clear()
      .BeginUpdate()
      For Each Info In IdList
        ListViewAddItem(LV_Connects, Info)
      Next
      .Sort()
      .EndUpdate()
    End With

    'Daten aktuallisieren
    oCatInterface.TriggerEvents()
    SetRotorDisplayEnable()
    'PTT
    oPTT.Enable = (oClientInfo.MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT)
    'CW
    oKeyCW.Enable = (oClientInfo.MyState = clsClientInfo.eClientState.OP And oCatInterface.IsCW And oCatInterface.EnablePTT)
    ' CW keying needs exact OP state, CW mode and PTT permission. Audio output follows the keyer
    ' flag so both switch together.
    oAudioOut.CW_Enable = oKeyCW.Enable
    Lab_CwSpeed.Text = oKeyCW.SpeedBpM.ToString & " BpM"
  End Sub

  ''' <summary>
  ''' Unregisters hotkey ids 1 and 2 on this window handle. Closing oAudioRecord here means leaving
  ''' the form also ends a running QSO recording. Each object is checked with IsNothing before use.
  ''' </summary>
  Private Sub frmTransceiver_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    'Hotkeys deaktivieren
    UnregisterHotKey(Me.Handle, 1)
    UnregisterHotKey(Me.Handle, 2)
    'AudioUndWav deaktivieren
    If Not IsNothing(oAudioOut) Then oAudioOut.PlayStop()
    If Not IsNothing(oAudioRecord) Then oAudioRecord.Close()
    If Not IsNothing(oPTT) Then oPTT.Enable = False
  End Sub

  ''' <summary>
  ''' EnableStateOP is true when MyState carries the OP or SWL_Active bit. Most buttons need it,
  ''' while PTT, call tone, VOX and tuner need exact OP. Each button's Tag holds a Boolean that can
  ''' veto enabling whatever the state.
  ''' </summary>
  Private Sub ButtonEnable(ByVal MyState As clsClientInfo.eClientState, ByVal PaIsForMe As Boolean, ByVal PA_ControlEnabled As Boolean)
    Dim EnableStateOP As Boolean = (MyState And (clsClientInfo.eClientState.OP Or clsClientInfo.eClientState.SWL_Active)) <> 0

    'PTT aktivierung
    Cmd_PTT.Enabled = CBool(Cmd_PTT.Tag) And MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT And (Not oCatInterface.IsCW)
    Cmd_Rufton.Enabled = Cmd_PTT.Enabled
    Cmd_VOX.Enabled = Cmd_PTT.Enabled
    ' VOX is switched off whenever its button goes grey, so it cannot keep keying after the user
    ' loses PTT rights.
    If Not Cmd_VOX.Enabled Then oPTT.VOX = False

    ' The tuner is also locked while the PA is operating or is switching to operate or to standby.
    Cmd_TUNER.Enabled = CBool(Cmd_TUNER.Tag) And MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT And _
                        Not (oExpertPA.WorkState = clsExpertPA.eWorkState.Operate Or oExpertPA.WorkState = clsExpertPA.eWorkState.ToOperate Or oExpertPA.WorkState = clsExpertPA.eWorkState.ToStandby)

    'Kanalwahl Tasterfrreischaltung
    PA_OP_Enable()

    'Memory aktivierung
    For i As Integer = LBound(CmdSK) To UBound(CmdSK)
      ' Without memory state a memory key is enabled only when it carries a caption; with memory
      ' state the slot's Release flag decides instead.
      If Not oMemory.State Then
        CmdSK(i).Enabled = CBool(CmdSK(i).Tag) And EnableStateOP And CmdSK(i).ButtonText <> String.Empty
      Else
        CmdSK(i).Enabled = CBool(CmdSK(i).Tag) And EnableStateOP And oMemory.GetData(i).Release
      End If
    Next i


    'Feste Tastenaktivierung
    prmPower.Enabled = EnableStateOP
    prmRF.Enabled = EnableStateOP
    prmNR.Enabled = EnableStateOP
    prmRIT.Enabled = EnableStateOP
    prmNB.Enabled = EnableStateOP
    prmNF.Enabled = EnableStateOP
    prmSQL.Enabled = EnableStateOP

    Cmd_VFO_Change.Enabled = EnableStateOP
    Cmd_VFO_Copy.Enabled = EnableStateOP
    Cmd_VM.Enabled = EnableStateOP
    Cmd_LSB.Enabled = EnableStateOP
    Cmd_LSB.Enabled = EnableStateOP
    Cmd_CW.Enabled = EnableStateOP
    Cmd_AM.Enabled = EnableStateOP
    Cmd_FM.Enabled = EnableStateOP
    Cmd_USB.Enabled = EnableStateOP
    Cmd_QSPLIT.Enabled = EnableStateOP
    Cmd_SPLIT.Enabled = EnableStateOP
    Cmd_DNF.Enabled = EnableStateOP
    Cmd_IPO.Enabled = EnableStateOP
    Cmd_ATT.Enabled = EnableStateOP
    Cmd_ZF_UP.Enabled = EnableStateOP
    Cmd_ZF_DOWN.Enabled = EnableStateOP
    Cmd_RFLT.Enabled = EnableStateOP
    ' Resets the CW button caption whenever the button is greyed out.
    If Not Cmd_CW.Enabled Then Cmd_CW.ButtonText = "CW"

    'Recording
    Cmd_RecQSO.Enabled = EnableStateOP Or MyState = clsClientInfo.eClientState.SWL_Passive
    'VFO Rad
    FreqVFO_A.EnableMouseWheel = EnableStateOP
    ctlVFO_Wheel.Enabled = EnableStateOP

    'Rotor
    RotorEnabled()
  End Sub

  ''' <summary>
  ''' Decides which role changes the user may request. In Logout all three role controls are off and
  ''' the client list is not read.
  ''' </summary>
  Private Sub SetRBtnEnable()
    Dim Info As clsClientInfo.sClientInfo
    Dim OperatorActive As Boolean = False
    Dim IsPlusMember As Boolean = False
    Dim Enable As Boolean

    If oClientInfo.MyState = clsClientInfo.eClientState.Logout Then
      RBtn_Operator.Enabled = False
      RBtn_SWL.Enabled = False
      Btn_Mode.Enabled = False
      Exit Sub
    End If

    Dim IdList As New ArrayList
    oClientInfo.GetIdList(IdList, clsClientInfo.eClientState.Connect Or clsClientInfo.eClientState.Logout Or clsClientInfo.eClientState.SysAdmin Or clsClientInfo.eClientState.OP Or _
                                  clsClientInfo.eClientState.SWL_Active Or clsClientInfo.eClientState.SWL_Passive)
    ' Only the first other client found in OP or SWL_Active counts, and its PlusMember flag is
    ' kept for the test below.
    For Each Info In IdList
      If Info.ID <> oClientInfo.MyID Then
        If (Info.State = clsClientInfo.eClientState.OP Or Info.State = clsClientInfo.eClientState.SWL_Active) Then
          OperatorActive = True
          IsPlusMember = Info.User.PlusMember
          Exit For
        End If
      End If
    Next

    Enable = (CInt(oClientInfo.MyMaxState) And CInt(clsClientInfo.eClientState.OP) Or CInt(oClientInfo.MyMaxState) And CInt(clsClientInfo.eClientState.SWL_Active)) <> 0 _
             And Not OperatorActive Or (oClientInfo.MyPlusMember And Not IsPlusMember)

    RBtn_Operator.Enabled = Enable
    ' SWL is offered whenever the current state has any ActiveUser bit.
    RBtn_SWL.Enabled = ((oClientInfo.MyState And clsClientInfo.eClientState.ActiveUser) <> 0)

    ' Btn_Mode toggles, so it is enabled by the control for the direction it would switch to:
    ' toward SWL from OP, toward operator otherwise.
    If oClientInfo.MyState = clsClientInfo.eClientState.OP Then
      Btn_Mode.Enabled = RBtn_SWL.Enabled
    Else
      Btn_Mode.Enabled = RBtn_Operator.Enabled
    End If
  End Sub

  ''' <summary>
  ''' True only for a two-character name of "F" plus a digit 1 to 6. For example "F7", "F10" and
  ''' "f1" give False. Paths that return nothing fall through to the default False.
  ''' </summary>
  Private Function IsNameF1ToF6(ByVal Name As String) As Boolean
    Dim Value As Integer

    If Len(Name) = 2 Then
      If Mid(Name, 1, 1) = "F" Then
        If IsNumeric(Mid(Name, 2, 1)) Then
          Value = CInt(Mid(Name, 2, 1))
          Return (Value >= 1 And Value <= 6)
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' The item key is the client ID as text, so ClientChange and ClientRemove find rows by it. The
  ''' main text is dConnectTime, which the list is sorted on. The sub-items are named Call, Time and
  ''' State so they can be addressed by name later.
  ''' </summary>
  Private Function ListViewAddItem(ByRef Control As ListView, ByVal Data As clsClientInfo.sClientInfo) As ListViewItem
    Dim MyItem As New ListViewItem
    With Control
      .BeginUpdate()
      MyItem = .Items.Add(Data.dConnectTime.ToString)
      MyItem.Name = Data.ID.ToString
      MyItem.ToolTipText = CreateToolTipText(Data.User)
      With MyItem.SubItems
        .Add(Data.User.UserCall).Name = "Call"
        .Add(Data.tConnectTime.ToShortTimeString).Name = "Time"
        .Add(GetStatusString(Data.State, Data.User.PlusMember)).Name = "State"
      End With
      .EndUpdate()
    End With
    Return MyItem
  End Function

  ''' <summary>
  ''' OP and SWL_Active both show as "OP", and a plus member gets a trailing "+". Any state not
  ''' listed shows as "Logout".
  ''' </summary>
  Friend Function GetStatusString(ByVal State As clsClientInfo.eClientState, ByVal PlusMember As Boolean) As String
    Select Case State
      Case clsClientInfo.eClientState.Connect
        Return "Connect"
      Case clsClientInfo.eClientState.Logout
        Return "Logout"
      Case clsClientInfo.eClientState.SysAdmin
        Return "SysAdmin"
      Case clsClientInfo.eClientState.OP, clsClientInfo.eClientState.SWL_Active
        If PlusMember Then
          Return "OP+"
        Else
          Return "OP"
        End If
      Case clsClientInfo.eClientState.SWL_Passive
        If PlusMember Then
          Return "SWL+"
        Else
          Return "SWL"
        End If
      Case Else
        Return "Logout"
    End Select
  End Function

#End Region

#Region "--- Buttons Click Recording ----"
  ''' <summary>
  ''' Plays the recording stored for the clicked key. It has no Handles clause, so it reacts only
  ''' where it is attached with AddHandler.
  ''' </summary>
  Private Sub Buttons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim Button As Button = CType(sender, Button)

    If IsNameF1ToF6(Button.Name) Then
      AudioStart(eAudioPlayType.RecordKey, Button.Name, "")
    End If
  End Sub
#End Region


#Region " RadioButton_CheckedChanged "
  ''' <summary>
  ''' Acts only for the button that became checked, and only when SetRbtnState is not setting it.
  ''' Operator requests the user's maximum state and SWL requests SWL_Passive. The request goes to
  ''' the server as a Login telegram carrying the call, the state number and the audio delay mode.
  ''' </summary>
  Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim Button As RadioButton = CType(sender, RadioButton)
    Dim MyMode As clsClientInfo.eClientState

    If Button.Checked And Not RBtnFlag Then
      Select Case Button.Name
        Case "RBtn_Operator"
          MyMode = oClientInfo.MyMaxState
        Case "RBtn_SWL"
          MyMode = clsClientInfo.eClientState.SWL_Passive
      End Select
      '--- Moduswechel persönlich senden -----------------------
      Me.oNetworkClient.SendDataTCP(eTeleDef.Login, 1.ToString, oClientInfo.MyUserCall, CInt(MyMode).ToString, String.Empty, CInt(oAudioOut.DelayMode).ToString)
    End If
  End Sub

  ''' <summary>
  ''' Asks for the maximum state when passive, or for SWL_Passive when at the maximum state. It
  ''' sends the same Login telegram as the radio buttons.
  ''' </summary>
  Private Sub Btn_Mode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Mode.Click
    Dim MyState As clsClientInfo.eClientState

    If oClientInfo.MyState = clsClientInfo.eClientState.SWL_Passive Then
      MyState = oClientInfo.MyMaxState
    ElseIf oClientInfo.MyState = oClientInfo.MyMaxState Then
      MyState = clsClientInfo.eClientState.SWL_Passive
    End If
    '--- Moduswechel persönlich senden -----------------------
    Me.oNetworkClient.SendDataTCP(eTeleDef.Login, 1.ToString, oClientInfo.MyUserCall, CInt(MyState).ToString, String.Empty, CInt(oAudioOut.DelayMode).ToString)
  End Sub

  ''' <summary>
  ''' RBtnFlag is raised around the assignments so the CheckedChanged events they cause send no
  ''' telegram. SWL_Active is shown as operator.
  ''' </summary>
  Private Sub SetRbtnState(ByVal State As clsClientInfo.eClientState)
    RBtnFlag = True
    Select Case State
      Case clsClientInfo.eClientState.Logout
        RBtn_Operator.Checked = False
        RBtn_SWL.Checked = False
        Btn_Mode.Text = ""
      Case clsClientInfo.eClientState.OP
        RBtn_Operator.Checked = True
        RBtn_SWL.Checked = False
        Btn_Mode.Text = "OP"
      Case clsClientInfo.eClientState.SWL_Active
        RBtn_Operator.Checked = True
        RBtn_SWL.Checked = False
        Btn_Mode.Text = "OP"
      Case clsClientInfo.eClientState.SWL_Passive
        RBtn_Operator.Checked = False
        RBtn_SWL.Checked = True
        Btn_Mode.Text = "SWL"
      Case Else
        RBtn_Operator.Checked = False
        RBtn_SWL.Checked = False
        Btn_Mode.Text = ""
    End Select
    RBtnFlag = False
  End Sub
#End Region

#Region " oNetworkClient - Eventhandler "
  ''' <summary>
  ''' Colours the recorder key whose name equals Key red while its file plays and restores it
  ''' afterwards. The key name "PTT" also drives the PTT button's Active look.
  ''' </summary>
  Private Sub oAudioOut_PlayFile(ByVal State As Boolean, ByVal Key As String) Handles oAudioOut.PlayFile
    Dim Control As Button
    For Each Control In GBox_Recorder.Controls
      If TypeOf Control Is Button Then
        With CType(Control, Button)
          If .Name = Key Then
            If State Then
              .BackColor = System.Drawing.Color.IndianRed
              .ForeColor = System.Drawing.Color.White
            Else
              .BackColor = Me.BackColor
              .ForeColor = Color.Black
            End If
          End If
        End With
      End If
    Next
    If Key = "PTT" Then Cmd_PTT.Active = State
  End Sub


  ''' <summary>
  ''' On start it saves MuteA in lcMute and mutes; on stop it restores the saved value. This relies
  ''' on starts and stops alternating, because a second start would save the already muted value.
  ''' </summary>
  Private Sub oAudioOut_evPlayFileC(ByVal Run As Boolean) Handles oAudioOut.evPlayFileC
    If Run Then
      lcMute = oAudioOut.MuteA
      oAudioOut.MuteA = Run
    Else
      oAudioOut.MuteA = lcMute
    End If
  End Sub

  ''' <summary>
  ''' Passes the selector's connector request to the server, with the byte sent as decimal text.
  ''' </summary>
  Private Sub AntSelect_evAnschlussRequest(ByVal Anschluss As Byte) Handles ctlAntSelect.evAnschlussRequest
    Me.oNetworkClient.SendDataTCP(eTeleDef.SetAnschlussRequest, Anschluss.ToString)
  End Sub

  Private Sub AntSelect_evAntenneRequest(ByVal AntRequest As Byte) Handles ctlAntSelect.evAntenneRequest
    Me.oNetworkClient.SendDataTCP(eTeleDef.SetAntRequest, AntRequest.ToString)
  End Sub

  Private Sub MemoryDataSent(ByVal Data As clsMemory.strucMemory)
    If Data.dfTx <> 0 Then
      Dim TxFreq As UInteger = CUInt(Data.fVFO + Data.dfTx)
    End If
  End Sub

  ''' <summary>
  ''' On disconnect it hides station-specific controls, zeroes the power bar, greys the busy lamp
  ''' and clears the chat box. The button states are recomputed from the current client state. The
  ''' rotor display is refreshed on both connect and disconnect.
  ''' </summary>
  Private Sub oNetworkClient_Connect(ByVal State As Boolean) Handles oNetworkClient.Connect
    If Not State Then
      'Wenn nicht Verbunden
      Cmd_Rufton.Visible = False
      Me.SetRBtnEnable()
      Lab_PA_Temp.Visible = False
      ctlAntSelect.Clear()
      DisplayEnable = False
      Lab_Device_Name.Text = String.Empty
      Lab_Device_Name.Visible = False
      PB_StationImage.Visible = False
      ButtonEnable(oClientInfo.MyState, oClientInfo.MyUserPaIsForMe, oExpertPA.ControlEnable)
      oExpertPA.Enabled = False
      barPower.Value = 0
      Lab_TransmitBusy.BackColor = Color.Gray
      RTBox.Clear()
    End If
    SetRotorDisplayEnable()
  End Sub

  ''' <summary>
  ''' Any exception thrown while handling a telegram is caught here and reported through frmMain
  ''' with its stack trace, so it does not reach the network client.
  ''' </summary>
  Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP
    Try
      Me.ReceiveDataTCP_Worker(Command, Data)
    Catch ex As Exception
      frmMain.ExeptionMessage(ex.Message & Chr(13) & Chr(13) & ex.StackTrace.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' LoginResult data is converted from its numeric text to eLoginResult; text that is not a number
  ''' throws and is caught by the caller. An auto login reloads the stored messages and a first
  ''' normal login clears them.
  ''' </summary>
  Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)
    Select Case Command
      Case eTeleDef.LoginResult
        Select Case CType(Data, eLoginResult)
          Case eLoginResult.OK_AutoLogin
            Me.oMessageStorage.GetAllMessages()
          Case eLoginResult.First_NormalLogin
            Me.oMessageStorage.Clear()
        End Select

      Case eTeleDef.ChatMessage
        ' Chat data is "ID;text". ID -1 is labelled with the station's own call; otherwise the
        ' sender's call is used, and an unknown ID is dropped. ColorInfo is True, so incoming chat
        ' starts the blinking.
        Dim Buffer As New clsStringSplit(Data, ";"c)
        Dim ID As Integer = Buffer.GetInt(0)

        If ID = -1 Then
          Call oMessageStorage.SetMessage(True, Now, True, Me.oClientInfo.FirstStationCall & " -->", Buffer.GetStr(1))

        Else
          If oClientInfo.IsExist(ID) Then
            Call oMessageStorage.SetMessage(True, Now, True, oClientInfo.Item(ID).User.UserCall & " -->", Buffer.GetStr(1))
          End If

        End If
    End Select
  End Sub

  ''' <summary>
  ''' Messages reach the box only through this event, both new ones and those reloaded by
  ''' GetAllMessages.
  ''' </summary>
  Private Sub oMessageStorage_evNewMessage(ByVal ColorInfo As Boolean, ByVal Time As Date, ByVal Direction As Boolean, ByVal Source As String, ByVal Data As String) Handles oMessageStorage.evNewMessage
    Me.MessageWrite(ColorInfo, Time, Direction, Source, Data)
  End Sub

  ''' <summary>
  ''' Writes an italic header line and then the text, black for Direction True and blue otherwise.
  ''' ColorInfo also turns the whole box background green.
  ''' </summary>
  Private Sub MessageWrite(ByVal ColorInfo As Boolean, ByVal Time As Date, ByVal Direction As Boolean, ByVal Source As String, ByVal Data As String)
    Dim i, ii As Integer
    Dim info As String
    With RTBox
      '-- message schreiben -----------
      i = Len(.Text)
      .SelectionFont = New Font(.SelectionFont, FontStyle.Italic)
      info = "---- " & Time.ToLongTimeString & "  " & Source & " ---------------------------------------------"
      ' Pads the header with dashes to roughly the box width, counting about 4 pixels per dash.
      ' Example: width 400 and a header measuring 300 px give (400+25-300)/4-1 = 30.25, so CInt
      ' gives 30 and the loop adds 31 dashes. A header wider than the box makes ii negative and
      ' adds none.
      ii = CInt((.Width + 25 - GetStringLengthAsPixel(info, .SelectionFont)) / 4 - 1)
      For t As Integer = 0 To ii
        info &= "-"
      Next t
      ' The line break goes in after the font is read: Mono's RichTextBox cannot give the font at
      ' the start of an empty last line. Mono breaks lines on vbLf only.
      If Len(.Text) > 0 Then .AppendText(vbLf)
      .AppendText(info & vbLf)
      ' The selection starts at the old text end, so the line break and the header are coloured
      ' together.
      .SelectionStart = i
      .SelectionLength = Len(.Text) - .SelectionStart
      If Direction Then
        .SelectionColor = Color.Black
        If ColorInfo Then .BackColor = System.Drawing.Color.GreenYellow
      Else
        .SelectionColor = Color.Blue
      End If
      i = Len(.Text)
      .AppendText(Data)
      .SelectionStart = i
      .SelectionLength = Len(.Text) - .SelectionStart
      .SelectionFont = New Font(.SelectionFont, FontStyle.Regular)
      If Direction Then
        .SelectionColor = Color.Black
        If ColorInfo Then .BackColor = System.Drawing.Color.GreenYellow
      Else
        .SelectionColor = Color.Blue
      End If
      ' The caret moves to the end so ScrollToCaret keeps the newest message in view.
      .SelectionStart = Len(.Text)
      .ScrollToCaret()
    End With
    If ColorInfo Then
      ' Starting the counter at 9 makes the first tick roll it to 0, so the box stays green until
      ' tick 2.
      Timer_Message.Enabled = True
      MessageCounter = 9
    End If
  End Sub

  ''' <summary>
  ''' Liefert des größten Bildpunkten eines Strings bezogen auf Font
  ''' </summary>
  ''' <param name="temp">der zu vermessende String</param>
  ''' <param name="font2use">der Font der zur Messung herangezogen wird</param>
  ''' <returns>die größt mögliche Anzahl Bildpunkte der breitesten Messung zwischen temp und font2use</returns>
  Private Function GetStringLengthAsPixel(ByVal temp As String, ByVal font2use As Font) As Integer
    Dim SZ As SizeF, B As Bitmap, G As Graphics
    B = New Bitmap(500, 50)
    G = Graphics.FromImage(B)
    SZ = G.MeasureString(temp, font2use)
    G.Dispose()
    B.Dispose()
    Return SZ.Width
  End Function

  ''' <summary>
  ''' The counter cycles 0 to 9. The box goes white at 2 and green at 9, so each ten-tick cycle
  ''' shows about three ticks green and seven white until ClearMessageInfo stops the timer.
  ''' </summary>
  Private Sub Timer_Message_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Message.Tick
    MessageCounter += 1
    MessageCounter = MessageCounter Mod 10
    Select Case MessageCounter
      Case 2 : RTBox.BackColor = System.Drawing.Color.White
      Case 9 : RTBox.BackColor = System.Drawing.Color.GreenYellow
    End Select
  End Sub

  ''' <summary>
  ''' Clicking, entering or leaving the box counts as seeing the message and stops the blinking.
  ''' </summary>
  Private Sub RTBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBox.Click
    ClearMessageInfo()
  End Sub

  Private Sub RTBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBox.MouseEnter
    ClearMessageInfo()
  End Sub

  Private Sub RTBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBox.MouseLeave
    ClearMessageInfo()
  End Sub

  Private Sub ClearMessageInfo()
    Timer_Message.Enabled = False
    RTBox.BackColor = System.Drawing.Color.White
  End Sub

#End Region

#Region " oClientInfo - eventHandler "
  ''' <summary>
  ''' A new client may be operating now, so the role buttons are re-evaluated after the row is
  ''' added.
  ''' </summary>
  Private Sub oClientInfo_ClientAdd(ByVal Data As clsClientInfo.sClientInfo) Handles oClientInfo.ClientAdd
    Dim Item As ListViewItem = ListViewAddItem(LV_Connects, Data)
    LV_Connects.Sort()

    SetRBtnEnable()
  End Sub

  ''' <summary>
  ''' Finds the row by the client ID key and rewrites its named sub-items. The list is re-sorted
  ''' only when the connect-time text, which is the sort key, has changed.
  ''' </summary>
  Private Sub oClientInfo_ClientChange(ByVal Data As clsClientInfo.sClientInfo) Handles oClientInfo.ClientChange

    SetRBtnEnable()

    'LVST_Verbindungen
    With LV_Connects
      .BeginUpdate()
      With .Items(Data.ID.ToString)
        .ToolTipText = CreateToolTipText(Data.User)
        With .SubItems
          .Item("Call").Text = Data.User.UserCall
          .Item("Time").Text = Data.tConnectTime.ToShortTimeString
          .Item("State").Text = GetStatusString(Data.State, Data.User.PlusMember)
        End With
        If .Text <> Data.dConnectTime.ToString Then
          .Text = Data.dConnectTime.ToString
          LV_Connects.Sort()
          LV_Connects.Refresh()
        End If
      End With
      .EndUpdate()
    End With

    'Transceiverdaten
    If oClientInfo.MyState = clsClientInfo.eClientState.Logout Then
      DisplayEnable = False
    Else
      oCatInterface.TriggerEvents()
    End If
    SetRotorDisplayEnable()
  End Sub

  ''' <summary>
  ''' The removed client may have held the operator slot, so the roles are re-evaluated.
  ''' </summary>
  Private Sub oClientInfo_ClientRemove(ByVal ID As Integer) Handles oClientInfo.ClientRemove
    LV_Connects.Items.RemoveByKey(ID.ToString)

    Me.SetRBtnEnable()
  End Sub

  Private Sub oClientInfo_NewMyMaxState(ByVal State As clsClientInfo.eClientState) Handles oClientInfo.NewMyMaxState
    SetRBtnEnable()
    ' PTT availability here follows the current state, not the maximum one.
    oPTT.Enable = oClientInfo.MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT
  End Sub

  ''' <summary>
  ''' Applies a new local state. Leaving OP stops playback. PTT, CW keying and the audio keys are
  ''' set before the buttons and role controls are recomputed.
  ''' </summary>
  Private Sub oClientInfo_NewMyState(ByVal State As clsClientInfo.eClientState, ByVal OldState As clsClientInfo.eClientState) Handles oClientInfo.NewMyState
    Dim Scope As String
    If oCatInterface.IsCW Then
      Scope = "AudioKey_CW"
    Else
      Scope = "AudioKey_Fone"
    End If

    If State <> clsClientInfo.eClientState.OP Then oAudioOut.PlayStop()

    oPTT.Enable = (State = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT)
    oKeyCW.Enable = State = clsClientInfo.eClientState.OP And oCatInterface.IsCW And oCatInterface.EnablePTT
    oAudioOut.CW_Enable = oKeyCW.Enable
    AudioButtonEnable(Scope, oPTT.Enable)

    ButtonEnable(State, oClientInfo.MyUserPaIsForMe, oExpertPA.ControlEnable)
    SetRBtnEnable()
    SetRbtnState(State)
    RotorEnabled()
    ' The antenna selector is shown for OP, SWL_Active or SWL_Passive while the display is on. It
    ' can be used only in exact OP and while TrxState is not 2.
    ctlAntSelect.Visible = CBool(State And (clsClientInfo.eClientState.OP Or clsClientInfo.eClientState.SWL_Active Or clsClientInfo.eClientState.SWL_Passive)) And Me.DisplayEnable
    ctlAntSelect.Enabled = (State = clsClientInfo.eClientState.OP) And (oCatInterface.TrxState <> 2)
  End Sub

  ''' <summary>
  ''' The rotor needs remote rotor control and OP or SWL_Active. It also needs TrxState other than
  ''' 2, unless RotorMoveEnableIfTransmit is set.
  ''' </summary>
  Private Sub RotorEnabled()
    Me.ctlRotor.Enabled = ((oCatInterface.TrxState <> 2) Or oCatInterface.RotorMoveEnableIfTransmit) And _
                          oCatInterface.RotorRemote And _
                          (oClientInfo.MyState = clsClientInfo.eClientState.OP Or oClientInfo.MyState = clsClientInfo.eClientState.SWL_Active)
  End Sub

#End Region

  ''' <summary>
  ''' Only fields whose Pub flag is set are shown, as a label, a tab and the value. First and last
  ''' name share one line, and each later field starts after a vbCr. Example: only last name and
  ''' mail public gives "Name:&lt;tab&gt;Last&lt;CR&gt;Mail:&lt;tab&gt;address". The phone label is
  ''' translated through oLanguage.
  ''' </summary>
  Private Function CreateToolTipText(ByVal User As clsClientInfo.strucUserInfo) As String
    Dim ToolTipText As String = String.Empty

    If User.FistName.Pub Then ToolTipText &= "Name:" & vbTab & User.FistName.Value & " "
    If User.LastName.Pub Then
      If Not User.FistName.Pub Then
        ToolTipText &= "Name:" & vbTab & User.LastName.Value
      Else
        ToolTipText &= " " & User.LastName.Value & " "
      End If
    End If
    If User.DOK.Pub Then
      If ToolTipText <> "" Then ToolTipText &= vbCr
      ToolTipText &= "DOK:" & vbTab & User.DOK.Value
    End If
    If User.Phone.Pub Then
      If ToolTipText <> "" Then ToolTipText &= vbCr
      ToolTipText &= oLanguage.GetString("Tel:") & vbTab & User.Phone.Value
    End If
    If User.Mail.Pub Then
      If ToolTipText <> "" Then ToolTipText &= vbCr
      ToolTipText &= "Mail:" & vbTab & User.Mail.Value
    End If
    Return ToolTipText
  End Function


#Region "--- Recoder für das Studio Funk Programm ----------------------------------------------------------"

  ''' <summary>
  ''' Toggles QSO recording. A new file in the QSO folder is named from the current time as
  ''' yyyyMMdd_HHmmss.wav and uses the main form's wave format.
  ''' </summary>
  Private Sub Cmd_RecQSO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_RecQSO.Click
    If Not oAudioRecord.IsRecord Then
      '--- Start File -------------------
      oAudioRecord.Open(frmMain.PathRecord_QSO & "\" & GetTimeStamp() & ".wav", frmMain.WaveFormatType, False)
    Else
      '--- Stop QSO Record --------------
      oAudioRecord.Close()
    End If
  End Sub

  Private Function GetTimeStamp() As String
    Dim ActTime As Date = Now
    Return Format(ActTime.Year, "0000") & Format(ActTime.Month, "00") & Format(ActTime.Day, "00") & "_" & Format(ActTime.Hour, "00") & Format(ActTime.Minute, "00") & Format(ActTime.Second, "00")
  End Function

  ''' <summary>
  ''' EnableDisplay runs only when the value actually changes, so the repeated sets from Connect and
  ''' ClientChange do not refresh the display each time.
  ''' </summary>
  Private Property DisplayEnable() As Boolean
    Get
      Return lcDisplayEnable
    End Get
    Set(ByVal Enable As Boolean)
      If lcDisplayEnable <> Enable Then
        lcDisplayEnable = Enable
        EnableDisplay(Me.DisplayEnable)
      End If
    End Set
  End Property

#End Region


End Class
