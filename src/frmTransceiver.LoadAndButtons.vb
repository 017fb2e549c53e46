' Sets up the transceiver form and turns user input into network telegrams sent through
' oNetworkClient. Load first takes the shared service objects from frmMain, because every later
' step reads them. It then gives each button a KeyCode and each parameter control a DataCode, and
' sets the initial display state from the ini file, the language, the CAT interface, the PA and
' the client state. Buttons send KeyPressed with their KeyCode, and parameter controls send their
' DataCode as the telegram type together with the new value. Short keys send MemoryActivated
' instead while memory mode is on, and the tuner button sends a different key code for a short
' press than for a long one.
Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form

    Private Sub frmTransceiver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strDummy As String = String.Empty

        Me.PB_StationImage.Visible = False      ' Bild nicht sofort anzeigen
        With frmMain
            Me.oIniFile = .oIniFile
            Me.oStationImage = .oStationImage
            Me.oModeControl = .oModeControl
            Me.oMemory = .oMemory
            Me.oNetworkClient = .oNetworkClient
            Me.oCatInterface = .oCatInterface
            Me.oClientInfo = .oClientInfo
            Me.oAntenne = .oAntenne
            Me.oAudioOut = .oAudioOut
            Me.oAudioRecord = .oAudioRecord
            Me.oPTT = .oPTT
            Me.oVFO_Wheel = .oVFO_Wheel
            Me.oExpertPA = .oExpertPA
            Me.oKeyCW = .oKeyCW
            Me.oLanguage = .oLanguage
        End With
        ' The twelve short-key buttons fill CmdSK in order, index 0 to 11. This must happen before
        ' the loop further down attaches SK_ButtonDown, or that loop would add handlers to empty
        ' entries.
        Me.CmdSK(0) = Me.Cmd_SK1
        Me.CmdSK(1) = Me.Cmd_SK2
        Me.CmdSK(2) = Me.Cmd_SK3
        Me.CmdSK(3) = Me.Cmd_SK4
        Me.CmdSK(4) = Me.Cmd_SK5
        Me.CmdSK(5) = Me.Cmd_SK6
        Me.CmdSK(6) = Me.Cmd_SK7
        Me.CmdSK(7) = Me.Cmd_SK8
        Me.CmdSK(8) = Me.Cmd_SK9
        Me.CmdSK(9) = Me.Cmd_SK10
        Me.CmdSK(10) = Me.Cmd_SK11
        Me.CmdSK(11) = Me.Cmd_SK12
        ' TTP initialisieren
        For i As Integer = LBound(TTP_CmdSK) To UBound(TTP_CmdSK)
            TTP_CmdSK(i) = New System.Windows.Forms.ToolTip
        Next
        Me.oShuttleXpress = New clsShuttleXpress
        ' Hot-Keys registrieren
        RegisterHotKey(Me.Handle, 1, 0, 129)
        RegisterHotKey(Me.Handle, 2, 0, 130)
        TrxTypeActualize(Me.oCatInterface.TrxInfo)      ' Trx-Info initialisieren
        ' DataCode becomes the telegram type in prmChangeValue. Controls that also get a KeyCode
        ' send key presses through ButtonDown, while RF and SQL only report value changes.
        Me.prmRF.DataCode = 12
        AddHandler Me.prmRF.ChangeValue, AddressOf prmChangeValue
        Me.prmNR.KeyCode = 37
        Me.prmNR.DataCode = 110
        AddHandler Me.prmNR.ButtonDown, AddressOf Me.ButtonDown
        AddHandler Me.prmNR.ChangeValue, AddressOf Me.prmChangeValue
        Me.prmRIT.KeyCode = 21
        Me.prmRIT.DataCode = 13
        AddHandler Me.prmRIT.ButtonDown, AddressOf Me.ButtonDown
        AddHandler Me.prmRIT.ChangeValue, AddressOf Me.prmChangeValue
        Me.prmNB.KeyCode = 6
        Me.prmNB.DataCode = 11
        AddHandler Me.prmNB.ButtonDown, AddressOf Me.ButtonDown
        AddHandler Me.prmNB.ChangeValue, AddressOf Me.prmChangeValue
        Me.prmNF.KeyCode = 24
        Me.prmNF.DataCode = 14
        AddHandler Me.prmNF.ButtonDown, AddressOf Me.ButtonDown
        AddHandler Me.prmNF.ChangeValue, AddressOf Me.prmChangeValue
        Me.prmSQL.DataCode = 38
        AddHandler Me.prmSQL.ChangeValue, AddressOf prmChangeValue
        ' Each of these buttons sends its KeyCode through ButtonDown; pressing Cmd_CW, for
        ' example, sends KeyPressed with the text "11".
        Me.Cmd_USB.KeyCode = 9
        AddHandler Me.Cmd_USB.ButtonDown, AddressOf ButtonDown
        Me.Cmd_LSB.KeyCode = 10
        AddHandler Me.Cmd_LSB.ButtonDown, AddressOf ButtonDown
        Me.Cmd_CW.KeyCode = 11
        AddHandler Me.Cmd_CW.ButtonDown, AddressOf ButtonDown
        Me.Cmd_FM.KeyCode = 12
        AddHandler Me.Cmd_FM.ButtonDown, AddressOf ButtonDown
        Me.Cmd_AM.KeyCode = 13
        AddHandler Me.Cmd_AM.ButtonDown, AddressOf ButtonDown
        Me.Cmd_VFO_Change.KeyCode = 15
        AddHandler Me.Cmd_VFO_Change.ButtonDown, AddressOf ButtonDown
        Me.Cmd_VFO_Copy.KeyCode = 16
        AddHandler Me.Cmd_VFO_Copy.ButtonDown, AddressOf ButtonDown
        Me.Cmd_ATT.KeyCode = 4
        AddHandler Me.Cmd_ATT.ButtonDown, AddressOf ButtonDown
        Me.Cmd_IPO.KeyCode = 5
        AddHandler Me.Cmd_IPO.ButtonDown, AddressOf ButtonDown
        Me.Cmd_DNF.KeyCode = 23
        AddHandler Me.Cmd_DNF.ButtonDown, AddressOf ButtonDown
        Me.Cmd_SPLIT.KeyCode = 7
        AddHandler Me.Cmd_SPLIT.ButtonDown, AddressOf ButtonDown
        Me.Cmd_QSPLIT.KeyCode = 8
        AddHandler Me.Cmd_QSPLIT.ButtonDown, AddressOf ButtonDown
        Me.Cmd_ZF_UP.KeyCode = 19
        AddHandler Me.Cmd_ZF_UP.ButtonDown, AddressOf ButtonDown
        Me.Cmd_ZF_DOWN.KeyCode = 20
        AddHandler Me.Cmd_ZF_DOWN.ButtonDown, AddressOf ButtonDown
        Me.Cmd_RFLT.KeyCode = 22
        AddHandler Me.Cmd_RFLT.ButtonDown, AddressOf ButtonDown
        For i As Integer = LBound(CmdSK) To UBound(CmdSK)
            AddHandler Me.CmdSK(i).ButtonDown, AddressOf SK_ButtonDown
        Next
        ' Only Buttons in the recorder group whose name passes IsNameF1ToF6 get Buttons_Click;
        ' other controls in the group are left without it.
        For Each ctl As Control In Me.GBox_Recorder.Controls
            If (TypeOf ctl Is Button) Then
                If IsNameF1ToF6(ctl.Name) Then
                    AddHandler ctl.Click, AddressOf Me.Buttons_Click
                End If
            End If
        Next
        ' SetModeControl runs at the end of Load with the same mode value and sets these three
        ' visibilities again, so its result is what finally stays on screen.
        If (Me.oModeControl.ModeControl = clsModeControl.eModeControl.RadioButton) Then
            Me.RBtn_Operator.Visible = True
            Me.RBtn_SWL.Visible = True
            Me.Btn_Mode.Visible = False
        ElseIf (Me.oModeControl.ModeControl = clsModeControl.eModeControl.ToggleButton) Then
            Me.RBtn_Operator.Visible = True
            Me.RBtn_SWL.Visible = False
            Me.Btn_Mode.Visible = False
        End If
        For Each myControl As Control In Me.GBox_Mode.Controls
            If TypeOf myControl Is RadioButton Then
                AddHandler CType(myControl, RadioButton).CheckedChanged, AddressOf Me.RadioButton_CheckedChanged
            End If
        Next
        ' The ID column has width 0, so it is not visible but still holds the value. Ascending
        ' sorting orders rows by the item text, which is that first column.
        With LV_Connects
            .Enabled = True
            .FullRowSelect = True
            .Sorting = System.Windows.Forms.SortOrder.Ascending
            With .Columns
                .Add("ID", 0, System.Windows.Forms.HorizontalAlignment.Right)
                .Add("Call", 70, System.Windows.Forms.HorizontalAlignment.Left)
                .Add(Me.oLanguage.GetString("Connect-Zeit"), 55, System.Windows.Forms.HorizontalAlignment.Left)
                .Add(Me.oLanguage.GetString("Status"), 45, System.Windows.Forms.HorizontalAlignment.Left)
            End With
        End With

        With Me.ttp
            .AutoPopDelay = 5000
            .InitialDelay = 200
            .ReshowDelay = 100
            .IsBalloon = True
        End With
        Me.GBox_Antenne.Text = Me.oLanguage.GetString("Antenne")
        Me.GBox_User.Text = Me.oLanguage.GetString("Benutzer")
        Me.GBox_Meassages.Text = Me.oLanguage.GetString("Meldungen")
        ' ctlAntSelect and the rotor display below include DisplayEnable in their conditions.
        ' Because it is set False here first, both start hidden.
        Me.DisplayEnable = False
        Me.ctlVFO_Wheel.Enabled = False
        ' The PA temperature is shown only when the PA is both worked and operating. A Temp of 45
        ' with TScale True reads "45 °C".
        Me.Lab_PA_Temp.Visible = (Me.oExpertPA.IsWorked And Me.oExpertPA.Operate)
        Me.Lab_PA_Temp.Text = Me.GetTempString(Me.oExpertPA.Temp, Me.oExpertPA.TScale)
        ' A numeric SelectDigit from 1 to 4 is used as given, and any other number falls back to
        ' 1; for example "3" gives 3 and "7" gives 1. A missing or non-numeric entry leaves the
        ' control's current setting unchanged.
        If (Me.oIniFile.GetInfoString("ShuttleXpress", "SelectDigit", strDummy)) Then
            If (IsNumeric(strDummy)) Then
                With Me.FreqVFO_A
                    Dim nofdigits As Integer = CInt(strDummy)
                    If (nofdigits >= 1 And nofdigits <= 4) Then
                        .SelectedDigitXtrem = nofdigits
                    Else
                        .SelectedDigitXtrem = 1
                    End If
                End With
            End If
        End If
        ' A numeric Mausrad value goes through CBool, so 0 gives False and any other number gives
        ' True. A missing or non-numeric value gives False.
        If (Me.oIniFile.GetInfoString("Application", "Mausrad", strDummy)) Then
            If (IsNumeric(strDummy)) Then
                Me.FreqVFO_A.WheelDirection = CBool(strDummy)
            Else
                Me.FreqVFO_A.WheelDirection = False
            End If
        Else
            Me.FreqVFO_A.WheelDirection = False
        End If
        Me.Panel_ControlOFF.Size = Me.Panel_Control.Size
        ' Ausrichtung des Rotors
        If (Me.oLanguage.SprachID = 0) Then         ' Deutsch
            Me.ctlRotor.EastSign = "O"c
        Else                                        ' Englisch
            Me.ctlRotor.EastSign = "E"c
        End If
        With Me.ctlAntSelect
            .NewData(Me.oAntenne.Data)
            .AntSwitchTrxInternal = Me.oCatInterface.AntSwitchInternal
            .AntSelect = Me.oCatInterface.AntSelect
            ' Visible requires that MyState masked with ActiveUser differs from Disconnect and
            ' that DisplayEnable is set, so it is False at load. Enabled holds only in the OP
            ' state.
            .Visible = ((Me.oClientInfo.MyState And clsClientInfo.eClientState.ActiveUser) <> clsClientInfo.eClientState.Disconnect) And Me.DisplayEnable
            .Enabled = (Me.oClientInfo.MyState = clsClientInfo.eClientState.OP)
        End With
        Me.Lab_StartPhase1.Text = Me.oLanguage.GetString("StartPhase")
        Me.DisplayStartPhase(Me.oCatInterface.StartPhase)
        Me.SetRotorDisplayEnable()
        Me.DisplayStatePA(Me.oExpertPA.WorkState)
        Me.SetModeControl(Me.oModeControl.ModeControl)
        Me.SetShortKey(Me.oMemory.State)
        ' The Rufton button appears only while the transceiver mode is FM.
        Me.Cmd_Rufton.Visible = (Me.oCatInterface.Mode = eMode.FM)
        Me.PB_StationImage.Image = Me.oStationImage.Image
    End Sub

    ''' <summary>
    ''' Shared handler for every control given a KeyCode in Load; the key code is sent as decimal
    ''' text in a KeyPressed telegram.
    ''' </summary>
    Private Sub ButtonDown(ByVal KeyCode As UInt32)
        Me.oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, KeyCode.ToString)
    End Sub

    Private Sub ButtonUp(ByVal KeyCode As UInt32)

    End Sub

    ''' <summary>
    ''' The same key code is sent either as an ordinary key press or, while memory mode is on, as a
    ''' MemoryActivated telegram.
    ''' </summary>
    Private Sub SK_ButtonDown(ByVal KeyCode As UInt32)
        If (Not Me.oMemory.State) Then
            Me.oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, KeyCode.ToString)
        Else
            Me.oNetworkClient.SendDataTCP(eTeleDef.MemoryActivated, KeyCode.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Each press flips memory mode, then relabels the short keys. Button enabling is evaluated
    ''' again using the current client state, whether the PA user is this client, and the PA control
    ''' flag.
    ''' </summary>
    Private Sub Cmd_VM_ButtonDown(ByVal KeyCode As UInt32) Handles Cmd_VM.ButtonDown
        Me.oMemory.State = Not Me.oMemory.State
        Me.SetShortKey(Me.oMemory.State)
        Me.ButtonEnable(Me.oClientInfo.MyState, CBool(Me.oClientInfo.MyUserPaIsForMe), Me.oExpertPA.ControlEnable)
    End Sub

    ''' <summary>
    ''' While the button is held, the PTT is flagged for Rufton and the CW tone output is switched
    ''' on. Releasing the button clears all three flags in the release handler.
    ''' </summary>
    Private Sub Cmd_Rufton_ButtonDown(ByVal KeyCode As UInt32) Handles Cmd_Rufton.ButtonDown
        Me.oPTT.Rufton = True
        Me.oAudioOut.CW_Enable = True
        Me.oAudioOut.CW_On = True
    End Sub

    Private Sub Cmd_Rufton_ButtonUp(ByVal KeyCode As UInt32) Handles Cmd_Rufton.ButtonUp
        Me.oPTT.Rufton = False
        Me.oAudioOut.CW_Enable = False
        Me.oAudioOut.CW_On = False
    End Sub

    ''' <summary>
    ''' Each press toggles VOX; there is no release handling.
    ''' </summary>
    Private Sub Cmd_VOX_ButtonDown(ByVal KeyCode As UInt32) Handles Cmd_VOX.ButtonDown
        Me.oPTT.VOX = Not Me.oPTT.VOX
    End Sub

    ''' <summary>
    ''' Pressing starts the timer, and the timer's interval separates a short press from a long one.
    ''' </summary>
    Private Sub Cmd_TUNER_ButtonDown(ByVal KeyCode As UInt32) Handles Cmd_TUNER.ButtonDown
        Me.Timer_KeyTuner.Start()
    End Sub

    Private Sub Cmd_TUNER_ButtonUp(ByVal KeyCode As UInt32) Handles Cmd_TUNER.ButtonUp
        ' If released before the timer fires, it counts as a short press and sends key code 1.
        ' After a tick the timer is already stopped, so the release sends nothing.
        If (Me.Timer_KeyTuner.Enabled) Then
            Me.Timer_KeyTuner.Stop()
            Me.oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, CULng(1).ToString)
        End If
    End Sub

    Private Sub Timer_KeyTuner_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_KeyTuner.Tick
        ' The long press is reported once, with key code 2, while the button is still held.
        Me.Timer_KeyTuner.Stop()
        Me.oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, CULng(2).ToString)
    End Sub

    ''' <summary>
    ''' PTT follows the button: on while held, off on release.
    ''' </summary>
    Private Sub Cmd_PTT_ButtonDown(ByVal KeyCode As UInt32) Handles Cmd_PTT.ButtonDown
        Me.oPTT.ButtonPTT = True
    End Sub

    Private Sub Cmd_PTT_ButtonUp(ByVal KeyCode As UInt32) Handles Cmd_PTT.ButtonUp
        Me.oPTT.ButtonPTT = False
    End Sub


    ''' <summary>
    ''' CByte limits DataCode to 0–255; the codes set in Load range from 11 to 110. Setting NR to 5,
    ''' for example, sends type 110 with the text "5".
    ''' </summary>
    Private Sub prmChangeValue(ByVal DataCode As UInt32, ByVal Data As Integer)
        Me.oNetworkClient.SendDataTCP(CByte(DataCode), Data.ToString)
    End Sub

    Private Sub SetModeControl(ByVal Data As clsModeControl.eModeControl)
        If (Data = clsModeControl.eModeControl.RadioButton) Then
            Me.RBtn_Operator.Visible = True
            Me.RBtn_SWL.Visible = True
            Me.Btn_Mode.Visible = False
        ElseIf (Data = clsModeControl.eModeControl.ToggleButton) Then
            Me.RBtn_Operator.Visible = False
            Me.RBtn_SWL.Visible = False
            Me.Btn_Mode.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Showing the labels resets the counter kept in the timer's Tag, clears the dots and starts
    ''' the animation. Hiding them stops the timer, and both labels follow Visible.
    ''' </summary>
    Private Sub DisplayStartPhase(ByVal Visible As Boolean)
        If (Visible) Then
            Me.Timer_StartPhase.Tag = 0
            Me.Timer_StartPhase.Start()
            Me.Lab_StartPhase2.Text = ""
        Else
            Me.Timer_StartPhase.Stop()
        End If
        Me.Lab_StartPhase1.Visible = Visible
        Me.Lab_StartPhase2.Visible = Visible
    End Sub

    Private Sub Timer_StartPhase_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_StartPhase.Tick
        ' Tag is an Object, so this arithmetic relies on late binding. Starting from 0, the ticks
        ' give ".", ". .", ". . .", and then empty text again.
        Me.Timer_StartPhase.Tag = (Me.Timer_StartPhase.Tag + 1) Mod 4
        Select Case Me.Timer_StartPhase.Tag
            Case 0
                Me.Lab_StartPhase2.Text = ""
            Case 1
                Me.Lab_StartPhase2.Text = "."
            Case 2
                Me.Lab_StartPhase2.Text = ". ."
            Case 3
                Me.Lab_StartPhase2.Text = ". . ."
        End Select
    End Sub

    ''' <summary>
    ''' TScale True selects Celsius and False selects Fahrenheit. The number is the byte value
    ''' unchanged, from 0 to 255.
    ''' </summary>
    Private Function GetTempString(ByVal Data As Byte, ByVal TScale As Boolean) As String
        Dim strReturn As String
        If (TScale) Then
            strReturn = Data.ToString & " °C"
        Else
            strReturn = Data.ToString & " °F"
        End If
        Return strReturn
    End Function

    Private Sub SetRotorDisplayEnable()
        ' The rotor display is on only when the display is enabled, the network is connected, and
        ' the ActiveUser bits of MyState differ from Disconnect. The rotor is then refreshed for
        ' the current rotor number.
        Me.ctlRotor.DisplayEnable = Me.DisplayEnable And Me.oNetworkClient.IsConnected And ((Me.oClientInfo.MyState And clsClientInfo.eClientState.ActiveUser) <> clsClientInfo.eClientState.Disconnect)
        Me.RotorRefresh(Me.oCatInterface.RotorNumber)
    End Sub

End Class
