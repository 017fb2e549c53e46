' Partial form code that ties the transceiver window to its helper objects. Events from the CAT
' interface, PA, memory, keyer, antenna and shuttle objects update buttons, sliders and labels,
' and user actions go to the server through oNetworkClient.SendDataTCP with an eTeleDef code. Most
' enable decisions combine oClientInfo.MyState (OP or SWL_Active), DisplayEnable and a Boolean
' kept in a button's Tag. TrxTypeActualize must fill FreqKeyName before SetShortKey labels the
' short-key buttons, and SetShortKey reuses that array whenever the memory events fire. Option
' Strict Off allows the implicit numeric-to-Boolean and Double-to-Integer conversions used below.
Option Strict Off
Option Explicit On

Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form

    'Verarbeitet WM_HOTKEY Windows-Nachricht
    Private Const WM_HOTKEY As Integer = &H312

#Region "Extended Controls"
''' <summary>
''' Label that paints itself into an off-screen buffer, which reduces flicker when its text or color
''' changes often.
''' </summary>
Friend Class LabelEx
    Inherits Label
    ''' <summary>
    ''' UserPaint plus OptimizedDoubleBuffer makes the control draw into a buffer that is then
    ''' copied to the screen in one step.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
End Class

Friend Class ListViewEx
    Inherits ListView
    ''' <summary>
    ''' ANSI SendMessage import, used only for the LVM_GETCOUNTPERPAGE query below.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal uMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' LVM_GETCOUNTPERPAGE asks a list view how many items fit in its visible area.
    ''' </summary>
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
    ''' <summary>
    ''' Returns the control's count when it is positive and -1 when it reports zero or less; the
    ''' Exit Property branch returns the Integer default of 0.
    ''' </summary>
    Public ReadOnly Property VisibleLines() As Integer
        Get
            If Not Me.Handle.Equals(IntPtr.Zero) Then
                Dim value As Integer = SendMessage(Me.Handle, LVM_GETCOUNTPERPAGE, 0, 0)
                If value > 0 Then Return value Else Return -1
            Else
                Exit Property
            End If
        End Get
    End Property
End Class
#End Region

#Region "ShuttleXpress"
    ''' <summary>
    ''' ButtonIndex 0 to 4 are the shuttle buttons. Buttons 0 and 4 step the selected VFO digit up
    ''' or down on press only. Buttons 1 and 3 send KeyPressed with "1" or "2". Button 2 passes both
    ''' press and release to the space-key PTT, so holding it keys the transmitter.
    ''' </summary>
    Private Sub oShuttleXpress_ChangeButton(ByVal ButtonIndex As Integer, ByVal State As Boolean) Handles oShuttleXpress.ChangeButton
        Select Case ButtonIndex
            Case 0
                ' SWL_Active listeners may tune too, but PTT and key commands need OP.
                If oClientInfo.MyState = clsClientInfo.eClientState.OP Or oClientInfo.MyState = clsClientInfo.eClientState.SWL_Active Then
                    If State Then
                        FreqVFO_A.ShiftSelectedDigit_Up()
                    End If
                End If
            Case 1
                If oClientInfo.MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT Then
                    If State Then
                        ' CByte(1).ToString gives the text "1", which is the payload the server
                        ' receives for this key.
                        oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, CByte(1).ToString)
                    End If
                End If
            Case 2
                If oClientInfo.MyState = clsClientInfo.eClientState.OP Then
                    ' State goes through unchanged, so releasing the button clears the PTT flag
                    ' again.
                    oPTT.SpaceKeyPTT_X = State
                End If
            Case 3
                If oClientInfo.MyState = clsClientInfo.eClientState.OP And oCatInterface.EnablePTT Then
                    If State Then
                        oNetworkClient.SendDataTCP(eTeleDef.KeyPressed, CByte(2).ToString)
                    End If
                End If
            Case 4
                If oClientInfo.MyState = clsClientInfo.eClientState.OP Or oClientInfo.MyState = clsClientInfo.eClientState.SWL_Active Then
                    If State Then
                        FreqVFO_A.ShiftSelectedDigit_Down()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Jog steps are applied to the digit chosen for the shuttle (SelectedDigitXtrem). They are
    ''' ignored while the mouse is over the VFO display.
    ''' </summary>
    Private Sub oShuttleXpress_Jog(ByVal Inc As Integer) Handles oShuttleXpress.Jog
        If oClientInfo.MyState = clsClientInfo.eClientState.OP Or oClientInfo.MyState = clsClientInfo.eClientState.SWL_Active Then
            With FreqVFO_A
                If Not .MouseOver Then .ChangeFrequCommand(0, Inc, .SelectedDigitXtrem)
            End With
        End If
    End Sub

    Private Sub FreqVFO_Display_ChangeSelDigitXtremShuttle(ByVal Value As Integer) Handles FreqVFO_A.ChangeSelDigitXtremShuttle
        ' Stores the shuttle digit under section "ShuttleXpress", key "SelectDigit" each time the
        ' display reports a new choice.
        oIniFile.SetInfoString("ShuttleXpress", "SelectDigit", Value.ToString)
    End Sub
#End Region

#Region "Parameter Change Message"
    ''' <summary>
    ''' The same slider value has two meanings: in FM it is sent as squelch, in every other mode as
    ''' noise blanker level.
    ''' </summary>
    Private Sub TB_NoiseBlankerLevel_ValueChanged(ByVal Value As Integer)
        If oCatInterface.Mode = eMode.FM Then
            oNetworkClient.SendDataTCP(eTeleDef.Squelch_Value, Value.ToString)
        Else
            oNetworkClient.SendDataTCP(eTeleDef.NoiseBlanker_Value, Value.ToString)
        End If
    End Sub

#End Region

#Region "Transceiver Info"

    Private Sub oCatInterface_evClarifier(ByVal Data As Boolean) Handles oCatInterface.evClarifier
        prmRIT.Active = Data
    End Sub
    Private Sub oCatInterface_evStartPhase(ByVal Data As Boolean) Handles oCatInterface.evStartPhase
        DisplayStartPhase(Data)
    End Sub
    ''' <summary>
    ''' Data 0 shows gray, 1 lime, 2 red and any other value gray. With DisplayEnable off the label
    ''' stays gray whatever the state. Antenna selection is locked in state 2 and for non-operators.
    ''' The S-meter/SWR display and the active-memory marker are then refreshed for the new state.
    ''' </summary>
    Private Sub oCatInterface_evTrxState(ByVal Data As Byte) Handles oCatInterface.evTrxState
        If DisplayEnable Then
            Select Case Data
                Case 0
                    Lab_TransmitBusy.BackColor = Color.Gray
                Case 1
                    Lab_TransmitBusy.BackColor = Color.Lime
                Case 2
                    Lab_TransmitBusy.BackColor = Color.Red
                Case Else
                    Lab_TransmitBusy.BackColor = Color.Gray
            End Select
            RotorEnabled()
        Else
            Lab_TransmitBusy.BackColor = Color.Gray
        End If

        ctlAntSelect.Enabled = (oClientInfo.MyState = clsClientInfo.eClientState.OP) And (oCatInterface.TrxState <> 2)

        Display_SMeterOrSWR(oCatInterface.SMeter, oCatInterface.SWR)
        CheckActiveMemory()

    End Sub
    Private Sub oCatInterface_evNotchDigital(ByVal Data As Boolean) Handles oCatInterface.evNotchDigital
        Cmd_DNF.Active = Data
    End Sub
    Private Sub oCatInterface_evNotchZF(ByVal Data As Boolean) Handles oCatInterface.evNotchZF
        prmNF.Active = Data
    End Sub
    ''' <summary>
    ''' Recalculates every transmit-related control whenever the PTT permission changes. The ini
    ''' section for the F1-F6 audio buttons depends on the mode: "AudioKey_CW" in CW,
    ''' "AudioKey_Fone" otherwise.
    ''' </summary>
    Private Sub oCatInterface_evEnablePTT(ByVal Data As Boolean) Handles oCatInterface.evEnablePTT
        Dim AudioKey As String = String.Empty

        If oCatInterface.IsCW Then
            AudioKey = "AudioKey_CW"
        Else
            AudioKey = "AudioKey_Fone"
        End If
        ' Data is the new permission; the PTT object is only enabled for the operator.
        oPTT.Enable = (oClientInfo.MyState = clsClientInfo.eClientState.OP) And Data

        AudioButtonEnable(AudioKey, oPTT.Enable)

        ' Cmd_PTT.Tag holds a Boolean permission flag. Voice PTT is never enabled in CW. The call
        ' and VOX buttons copy the result.
        Cmd_PTT.Enabled = (CBool(Cmd_PTT.Tag) And (oClientInfo.MyState = clsClientInfo.eClientState.OP) And oCatInterface.EnablePTT And (Not oCatInterface.IsCW))
        Cmd_Rufton.Enabled = Cmd_PTT.Enabled
        Cmd_VOX.Enabled = Cmd_PTT.Enabled
        ' VOX is switched off when its button becomes disabled, so it cannot stay active with no
        ' control left to turn it off.
        If Not Cmd_VOX.Enabled Then oPTT.VOX = False

        With oExpertPA
            ' The same tuner rule appears in evWorkState and evTuneCycle. Tuning is blocked during
            ' a tune cycle and while the PA is in Operate, ToOperate or ToStandby. Keep all three
            ' copies identical.
            Cmd_TUNER.Enabled = CBool(Cmd_TUNER.Tag) And (oClientInfo.MyState = clsClientInfo.eClientState.OP) And _
                oCatInterface.EnablePTT And _
                Not (oExpertPA.TuneCycle) And _
                Not (.WorkState = clsExpertPA.eWorkState.Operate Or .WorkState = clsExpertPA.eWorkState.ToOperate Or .WorkState = clsExpertPA.eWorkState.ToStandby)
        End With

        ' The CW keyer and the CW audio output are enabled together, only for the operator, in CW
        ' mode, with PTT allowed.
        oKeyCW.Enable = ((oClientInfo.MyState = clsClientInfo.eClientState.OP) And oCatInterface.IsCW And oCatInterface.EnablePTT)
        oAudioOut.CW_Enable = oKeyCW.Enable
    End Sub

    ''' <summary>
    ''' Walks the Buttons in GBox_Recorder whose names pass IsNameF1ToF6. A button is enabled only
    ''' if the ini section Key has an entry under the button's name; without an entry it is always
    ''' disabled. In CW the keyer's station support is also required.
    ''' </summary>
    Private Sub AudioButtonEnable(ByVal Key As String, ByVal Enable As Boolean)
        Dim Con As Control
        Dim ShortCutInfo As String = String.Empty
        For Each Con In GBox_Recorder.Controls
            If TypeOf Con Is Button Then
                If IsNameF1ToF6(Con.Name) Then
                    If oIniFile.GetInfoString(Key, Con.Name, ShortCutInfo) Then
                        If oCatInterface.IsCW Then
                            Con.Enabled = Enable And oKeyCW.StationSupport
                        Else
                            Con.Enabled = Enable
                        End If
                    Else
                        Con.Enabled = False
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "Antenne"

    Private Sub oAntenne_evClearData() Handles oAntenne.evClearData
        ctlAntSelect.Clear()
    End Sub
    ''' <summary>
    ''' The internal-switch flag is set before the list is loaded and the selection is applied after
    ''' it, so NewData builds entries with the correct switch type. The rotor is refreshed next
    ''' because its display depends on the selected antenna.
    ''' </summary>
    Private Sub oAntenne_evNewData(ByVal Data As System.Collections.ArrayList) Handles oAntenne.evNewData
        ctlAntSelect.AntSwitchTrxInternal = oCatInterface.AntSwitchInternal
        ctlAntSelect.NewData(Data)
        ctlAntSelect.AntSelect = oCatInterface.AntSelect

        RotorRefresh(oCatInterface.RotorNumber)
    End Sub
#End Region

#Region "CW Speed"

    ''' <summary>
    ''' While the knob is held, the speed label follows the slider and the hide timer is stopped so
    ''' it cannot vanish mid-drag. Any other mouse state hides the label at once.
    ''' </summary>
    Private Sub prmCwSpeed_ChangeMouseState(ByVal MouseState As ctlSliderV.eMouseState) Handles prmCwSpeed.ChangeMouseState
        If MouseState = ctlSliderV.eMouseState.DownOverSlider Then
            SetLabCwSpeedLocation(prmCwSpeed.Value)
            Lab_CwSpeed.Visible = True
            Timer_CwSpeed.Stop()
        Else
            Lab_CwSpeed.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Slider value and keyer speed are inverse. Example: Data 300 gives 100 - 30 = 70. CUShort
    ''' rounds halves to even, so 305 gives 69.5, which becomes 70.
    ''' </summary>
    Private Sub prmCwSpeed_ChangeValue(ByVal Data As Integer) Handles prmCwSpeed.ChangeValue
        If prmCwSpeed.Enabled Then
            SetLabCwSpeedLocation(Data)
            oKeyCW.Speed = CUShort(100 - Data / 10)
            ' For changes not made by dragging, the timer is restarted so the label shows briefly
            ' and Timer_CwSpeed_Tick hides it.
            If prmCwSpeed.MouseState <> ctlSliderV.eMouseState.DownOverSlider Then
                Timer_CwSpeed.Stop()
                Timer_CwSpeed.Start()
                Lab_CwSpeed.Visible = True
            End If
        End If
    End Sub

    Private Sub Timer_CwSpeed_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_CwSpeed.Tick
        Timer_CwSpeed.Stop()
        Lab_CwSpeed.Visible = False
    End Sub

    Private Sub prmCwSpeed_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles prmCwSpeed.MouseLeave
        Timer_CwSpeed.Stop()
        Lab_CwSpeed.Visible = False
    End Sub

    ''' <summary>
    ''' Moves the label up as the value grows. Example: Speed 300 gives Y = 141 - 30 = 111. Only Y
    ''' changes; X is kept.
    ''' </summary>
    Private Sub SetLabCwSpeedLocation(ByVal Speed As Integer)
        Dim PointLabel As Point = Lab_CwSpeed.Location
        PointLabel.Y = CInt((141 - Speed / 10))
        Lab_CwSpeed.Location = PointLabel
    End Sub

    ''' <summary>
    ''' Displays SpeedBpM and sets the slider from the keyer. When keying is disabled the slider
    ''' shows 0. Otherwise Speed 70 gives (100 - 70) * 10 = 300, the inverse of the formula in
    ''' prmCwSpeed_ChangeValue.
    ''' </summary>
    Private Sub oKeyCW_evSpeed(ByVal Speed As UShort) Handles oKeyCW.evSpeed
        Lab_CwSpeed.Text = oKeyCW.SpeedBpM.ToString & " BpM"
        If Not oKeyCW.KeyEnable Then
            prmCwSpeed.Value = 0
        Else
            prmCwSpeed.Value = (100 - oKeyCW.Speed) * 10
        End If
    End Sub

#End Region

    Private Sub oCatInterface_evTrxInfo(ByVal Data As clsCatInterface.strucTrxInfo) Handles oCatInterface.evTrxInfo
        TrxTypeActualize(Data)
    End Sub

    ''' <summary>
    ''' Nothing changes unless Data.Valid is set. Data.Properties is a bit set of eTrxProperties.
    ''' Positive flags show a control; the Not_ flags hide controls the radio lacks.
    ''' </summary>
    Private Sub TrxTypeActualize(ByVal Data As clsCatInterface.strucTrxInfo)
        If Data.Valid Then
            TrxProperties = Data.Properties
            Lab_Device_Name.Text = Data.FactoryName & "  " & Data.DeviceName
            Lab_Device_Name.Visible = True
            PB_StationImage.Visible = True

            ' The filter button appears if either filter flag is set. If both are set the roofing
            ' texts win because they are tested first. If neither is set the texts are left
            ' unchanged.
            Cmd_RFLT.Visible = CBool(Data.Properties And eTrxProperties.RoofingFilter) Or CBool(Data.Properties And eTrxProperties.DSP_Filter)
            Lab_RoofingInfo.Visible = CBool(Data.Properties And eTrxProperties.RoofingFilter) Or CBool(Data.Properties And eTrxProperties.DSP_Filter)
            If (Data.Properties And eTrxProperties.RoofingFilter) <> 0 Then 'RoofingFilter
                Cmd_RFLT.ButtonText = "R.FLT"
                Lab_ZF_Name.Text = "ZF Filter"
            ElseIf (Data.Properties And eTrxProperties.DSP_Filter) <> 0 Then 'DSP-Filter
                Cmd_RFLT.ButtonText = "Filter"
                Lab_ZF_Name.Text = "Breite"
            End If

            Cmd_SPLIT.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Split))
            Cmd_QSPLIT.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Split))
            Lab_ZF_Name.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Filter))
            Lab_DSP_State.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Filter))
            Cmd_ZF_UP.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Filter))
            Cmd_ZF_DOWN.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_Filter))

            prmRIT.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_RIT))

            Cmd_VFO_Copy.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_AtoB))
            Cmd_VFO_Change.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_SwapVFO))
            Cmd_VM.Visible = (Not CBool(Data.Properties And eTrxProperties.Not_SwapVFO))

            Cmd_ATT.Visible = CBool(Data.Properties And eTrxProperties.ATT)
            Cmd_IPO.Visible = CBool(Data.Properties And eTrxProperties.AMP)
            Cmd_DNF.Visible = CBool(Data.Properties And eTrxProperties.DNF)
            Cmd_TUNER.Visible = CBool(Data.Properties And eTrxProperties.Tuner)
            prmRF.Visible = CBool(Data.Properties And eTrxProperties.RF_GainSet)
            prmNB.Visible = CBool(Data.Properties And eTrxProperties.NB_Set)
            prmNF.Visible = CBool(Data.Properties And eTrxProperties.NotchSet)

            ctlAntSelect.Enabled = (oClientInfo.MyState = clsClientInfo.eClientState.OP) And (oCatInterface.TrxState <> 2)

            ' IPO_Values and FreqKeys arrive as '|'-separated lists. Index i of FreqKeys becomes
            ' FreqKeyName(i); missing entries become empty, so an older name cannot survive.
            IPO_Values = New clsStringSplit(Data.IPO_Values, "|"c)
            Dim FreqKeys As New clsStringSplit(Data.FreqKeys, "|"c)

            For i As Integer = LBound(FreqKeyName) To UBound(FreqKeyName)
                If FreqKeys.IsExist(i) Then
                    FreqKeyName(i) = FreqKeys.GetStr(i)
                Else
                    FreqKeyName(i) = String.Empty
                End If
            Next i
            ' Relabels the short keys with the new names, keeping the current memory mode.
            SetShortKey(oMemory.State)
        End If
    End Sub

    ''' <summary>
    ''' Mode False shows the radio's frequency keys with KeyCode &amp;H19 + i. Mode True shows
    ''' memory slots "M1", "M2"… with KeyCode &amp;H1 + i. For i = 2 that gives &amp;H1B or &amp;H3.
    ''' Tag is True only if a name exists. CmdSK and TTP_CmdSK must cover the bounds of FreqKeyName.
    ''' </summary>
    Private Sub SetShortKey(ByVal Mode As Boolean)
        For i As Integer = LBound(FreqKeyName) To UBound(FreqKeyName)
            With CmdSK(i)
                If Not Mode Then
                    .ButtonText = FreqKeyName(i)
                    .KeyCode = CUInt(&H19 + i)
                    .Tag = (Not String.IsNullOrEmpty(FreqKeyName(i)))
                    TTP_CmdSK(i).SetToolTip(CmdSK(i), String.Empty)
                Else
                    .ButtonText = "M" & (i + 1).ToString
                    .KeyCode = CUInt(&H1 + i)
                    .Tag = (Not String.IsNullOrEmpty(oMemory.GetName(i)))
                    TTP_CmdSK(i).SetToolTip(CmdSK(i), oMemory.GetName(i))
                End If
            End With
        Next i
    End Sub

#Region "Expert PA"
    ''' <summary>
    ''' The PA button is hidden when the PA is disabled. Its state text is refreshed only when it
    ''' becomes visible.
    ''' </summary>
    Private Sub oExpertPA_evEnabled(ByVal Enabled As Boolean) Handles oExpertPA.evEnabled
        Cmd_PA_Operate.Visible = Enabled
        If Enabled Then DisplayStatePA(oExpertPA.WorkState)
    End Sub
    ''' <summary>
    ''' In Operate the power bar shows the PA's power level and the transceiver power slider is
    ''' marked invalid. Otherwise the bar, slider and label return to the transceiver's own power
    ''' scale and value.
    ''' </summary>
    Private Sub oExpertPA_evWorkState(ByVal WorkState As clsExpertPA.eWorkState) Handles oExpertPA.evWorkState
        DisplayStatePA(WorkState)

        If oExpertPA.Operate Then
            prmPower.Valid = False
            DisplayPowerStatePA(oExpertPA.PowerState)
            Lab_PA_Temp.Visible = True
        Else
            Lab_PA_Temp.Visible = False
            barPower.MaxValue = prmPower.MaxValue
            prmPower.MaxDisplay = oCatInterface.PowerScaleMaximum
            prmPower.Value = oCatInterface.Power
            PowerLabel.Value = oCatInterface.Power
            prmPower.Valid = DisplayEnable
        End If

        Cmd_TUNER.Enabled = CBool(Cmd_TUNER.Tag) And (oClientInfo.MyState = clsClientInfo.eClientState.OP) And _
            oCatInterface.EnablePTT And _
            Not (oExpertPA.TuneCycle) And _
            Not (WorkState = clsExpertPA.eWorkState.Operate Or WorkState = clsExpertPA.eWorkState.ToOperate Or WorkState = clsExpertPA.eWorkState.ToStandby)
    End Sub

    Private Sub oExpertPA_evTuneCycle(ByVal Active As Boolean) Handles oExpertPA.evTuneCycle
        Cmd_TUNER.Enabled = CBool(Cmd_TUNER.Tag) And (oClientInfo.MyState = clsClientInfo.eClientState.OP) And _
            oCatInterface.EnablePTT And _
            Not (Active) And _
            Not (oExpertPA.WorkState = clsExpertPA.eWorkState.Operate Or oExpertPA.WorkState = clsExpertPA.eWorkState.ToOperate Or oExpertPA.WorkState = clsExpertPA.eWorkState.ToStandby)
        If Active Then Display_SMeterOrSWR(oCatInterface.SMeter, oCatInterface.SWR)
    End Sub

    ''' <summary>
    ''' Power-state changes are shown only in Operate or ToStandby, when the bar is showing PA
    ''' power.
    ''' </summary>
    Private Sub oExpertPA_evPowerState(ByVal PowerState As clsExpertPA.ePowerState) Handles oExpertPA.evPowerState
        If (oExpertPA.WorkState = clsExpertPA.eWorkState.Operate) Or (oExpertPA.WorkState = clsExpertPA.eWorkState.ToStandby) Then
            DisplayPowerStatePA(PowerState)
        End If
    End Sub
    ''' <summary>
    ''' Transitional states show the level they start from: LowToMiddle and LowToHigh show Low,
    ''' MiddleToHigh shows Middle, HighToLow shows High. The label shows the bar maximum as a whole
    ''' number. Other states leave the bar unchanged.
    ''' </summary>
    Private Sub DisplayPowerStatePA(ByVal PowerState As clsExpertPA.ePowerState)
        PowerLabel.Format = "##0"
        Select Case PowerState
            Case clsExpertPA.ePowerState.Low, clsExpertPA.ePowerState.LowToMiddle, clsExpertPA.ePowerState.LowToHigh
                barPower.MaxValue = oExpertPA.LowPower
                PowerLabel.Value = barPower.MaxValue
            Case clsExpertPA.ePowerState.Middle, clsExpertPA.ePowerState.MiddleToHigh
                barPower.MaxValue = oExpertPA.MiddlePower
                PowerLabel.Value = barPower.MaxValue
            Case clsExpertPA.ePowerState.High, clsExpertPA.ePowerState.HighToLow
                barPower.MaxValue = oExpertPA.HighPower
                PowerLabel.Value = barPower.MaxValue
        End Select
    End Sub
    ''' <summary>
    ''' Only sends the request; the new PA state comes back through evWorkState. Nothing is sent in
    ''' transceiver state 2.
    ''' </summary>
    Private Sub Cmd_PA_Operate_ButtonDown(ByVal KeyCode As UInteger) Handles Cmd_PA_Operate.ButtonDown
        If oCatInterface.TrxState <> 2 Then
            oNetworkClient.SendDataTCP(eTeleDef.KeyPaOperate)
        End If
    End Sub

    ''' <summary>
    ''' Active follows the state being left: ToOperate starts from Standby and is inactive,
    ''' ToStandby starts from Operate and stays active. Values not listed leave the button
    ''' unchanged.
    ''' </summary>
    Private Sub DisplayStatePA(ByVal WorkState As clsExpertPA.eWorkState)
        With Cmd_PA_Operate
            Select Case WorkState
                Case clsExpertPA.eWorkState.Off
                    .ButtonText = " PA  OFF"
                    .Active = False
                Case clsExpertPA.eWorkState.Standby
                    .ButtonText = " PA  RDY"
                    .Active = False
                Case clsExpertPA.eWorkState.Operate
                    .ButtonText = " PA  ON"
                    .Active = True
                Case clsExpertPA.eWorkState.ToOperate
                    .ButtonText = "---- >>"
                    .Active = False
                Case clsExpertPA.eWorkState.ToStandby
                    .ButtonText = "<< ----"
                    .Active = True
            End Select
        End With
    End Sub

    Private Sub oExpertPA_evPA_OUT(ByVal PA_OUT As UShort) Handles oExpertPA.evPA_OUT
        Display_SMeterOrSWR(oCatInterface.SMeter, oCatInterface.SWR)
    End Sub

    ''' <summary>
    ''' Clicking the power label asks the server to change the PA power level, only in Operate and
    ''' outside transceiver state 2.
    ''' </summary>
    Private Sub PowerLabel_evLabelClick() Handles PowerLabel.evLabelClick
        If (oExpertPA.WorkState = clsExpertPA.eWorkState.Operate) And (oCatInterface.TrxState <> 2) Then
            oNetworkClient.SendDataTCP(eTeleDef.KeyPaPower)
        End If
    End Sub

    Private Sub oExpertPA_evTemp(ByVal Temp As Byte, ByVal TScale As Byte) Handles oExpertPA.evTemp
        ' Any nonzero TScale converts to True, which selects the other temperature scale in
        ' GetTempString.
        Lab_PA_Temp.Text = GetTempString(Temp, CBool(TScale))
    End Sub
    Private Sub oExpertPA_evControlEnable(ByVal ControlEnable As Boolean) Handles oExpertPA.evControlEnable
        PA_OP_Enable()
    End Sub

    Private Sub oExpertPA_evOperateRelease(ByVal Data As Boolean) Handles oExpertPA.evOperateRelease
        PA_OP_Enable()
    End Sub

    ''' <summary>
    ''' All five conditions must hold: Tag permission, operator state, the PA assigned to this user,
    ''' PA control enabled and operate released. Both PA events funnel here so the rule lives in one
    ''' place.
    ''' </summary>
    Private Sub PA_OP_Enable()
        Cmd_PA_Operate.Enabled = CBool((CBool(Cmd_PA_Operate.Tag)) And (oClientInfo.MyState = clsClientInfo.eClientState.OP) And oClientInfo.MyUserPaIsForMe And oExpertPA.ControlEnable And oExpertPA.OperateRelease)
    End Sub

#End Region

    ''' <summary>
    ''' Hotkey messages are forwarded with their id in WParam. MyBase.WndProc runs for every
    ''' message, so normal form handling continues.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_HOTKEY Then
            oShuttleXpress.HotKey(CInt(m.WParam))
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub oCatInterface_evRotorNumber(ByVal RotorNumber As Integer) Handles oCatInterface.evRotorNumber
        RotorRefresh(RotorNumber)
    End Sub

    ''' <summary>
    ''' The bits of AntSelect above the lowest four select the antenna; for example &amp;H23 gives
    ''' 2. The rotor number is shown only if that antenna's connection type is nonzero and the rotor
    ''' display is enabled; otherwise 0 hides the rotor.
    ''' </summary>
    Private Sub RotorRefresh(ByVal RotorNumber As Integer)
        If ctlRotor.DisplayEnable Then
            If CBool(oAntenne.GetAnschlussType(CByte(oCatInterface.AntSelect >> 4))) Then
                DisplayRotor(RotorNumber)
            Else
                DisplayRotor(0)
            End If
        Else
            DisplayRotor(0)
        End If
    End Sub
    ''' <summary>
    ''' Number 0 means no rotor. Visibility depends only on RotorDisplayEnable and DisplayEnable.
    ''' Rotor info is zero-based, so rotor 1 reads index 0. The group box falls back to "Rotor" when
    ''' there is no rotor, no data or an empty name.
    ''' </summary>
    Private Sub DisplayRotor(ByVal RotorNumber As Integer)
        ctlRotor.Number = RotorNumber
        ctlRotor.Visible = oCatInterface.RotorDisplayEnable And DisplayEnable

        ' Under Option Strict Off any nonzero number counts as True here.
        If RotorNumber Then
            Dim RotorData As clsCatInterface.strucRotorInfo = oCatInterface.GetRotorInfo(RotorNumber - 1)
            If Not IsNothing(RotorData) Then
                If RotorData.Name <> String.Empty Then
                    GBox_Rotor.Text = RotorData.Name
                Else
                    GBox_Rotor.Text = "Rotor"
                End If
            Else
                GBox_Rotor.Text = "Rotor"
            End If
        Else
            GBox_Rotor.Text = "Rotor"
        End If
    End Sub
    Private Sub oClientInfo_evNewAzimut(ByVal Az As Integer) Handles oClientInfo.evNewAzimut
        ctlRotor.SetNewPosition(Az)
    End Sub

    Private Sub LV_Connects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Connects.SelectedIndexChanged
        ' Clears the selection as soon as it happens, so the connection list never keeps a
        ' highlighted row.
        LV_Connects.FocusedItem.Selected = False
    End Sub
    Private Sub oCatInterface_evCTCSS(ByVal Data As UShort) Handles oCatInterface.evCTCSS
        ' 0 means no tone and clears the label. Other values are in tenths, so 885 shows "88.5".
        If Data Then
            Lab_CTCSS.Text = (Data / 10.0F).ToString
        Else
            Lab_CTCSS.Text = String.Empty
        End If
        CheckActiveMemory()
    End Sub

    Private Sub Lab_CTCSS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lab_CTCSS.DoubleClick
        If oClientInfo.MyState = clsClientInfo.eClientState.OP Then
            oNetworkClient.SendDataTCP(eTeleDef.CTCSS_Clear)
        End If
    End Sub

    Private Sub oMemory_evStateChanged(ByVal State As Boolean) Handles oMemory.evStateChanged
        CheckActiveMemory()
    End Sub

    Private Sub oMemory_evActiveState(ByVal Number As Integer, ByVal State As Boolean) Handles oMemory.evActiveState
        ' A slot's button is only marked active while the display is enabled.
        CmdSK(Number).Active = State And DisplayEnable
    End Sub

    Private Sub oMemory_evNameChanged(ByVal Channel As Integer, ByVal Name As String) Handles oMemory.evNameChanged
        ' The names only label the buttons in memory mode, so frequency-key mode needs no refresh.
        If oMemory.State Then SetShortKey(oMemory.State)
    End Sub

    Private Sub oMemory_evDataClear() Handles oMemory.evDataClear
        ' Clears the stored frequency-key names as well. The buttons are relabeled at once only in
        ' memory mode.
        For i As Integer = LBound(FreqKeyName) To UBound(FreqKeyName)
            FreqKeyName(i) = String.Empty
        Next i
        If oMemory.State Then SetShortKey(oMemory.State)
    End Sub

    Private Sub oMemory_evDataNew() Handles oMemory.evDataNew
        If oMemory.State Then SetShortKey(oMemory.State)
    End Sub

    ''' <summary>
    ''' This handler and evStationSupport use the same rule, each taking its own argument in place
    ''' of the property. The slider is valid only when display, keying and station support are all
    ''' on, and it is then loaded with (100 - Speed) * 10.
    ''' </summary>
    Private Sub oKeyCW_evKeyEnable(ByVal KeyEnable As Boolean) Handles oKeyCW.evKeyEnable
        prmCwSpeed.Valid = DisplayEnable And KeyEnable And oKeyCW.StationSupport
        If prmCwSpeed.Valid Then prmCwSpeed.Value = (100 - oKeyCW.Speed) * 10
    End Sub
    Private Sub oKeyCW_evStationSupport(ByVal Support As Boolean) Handles oKeyCW.evStationSupport
        prmCwSpeed.Valid = DisplayEnable And oKeyCW.KeyEnable And Support
        If prmCwSpeed.Valid Then prmCwSpeed.Value = (100 - oKeyCW.Speed) * 10
    End Sub

    ''' <summary>
    ''' The file is opened only to read its format and is then closed. The Copy effect, and with it
    ''' the drop, is allowed only for exactly one file whose format equals frmMain.WaveFormatType.
    ''' </summary>
    Private Sub Cmd_PTT_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Cmd_PTT.DragEnter
        Dim oAudioFile As New clsAudioPlay
        Dim AudioLenMS As Integer
        Dim FrmtType As WaveFormatType = WaveFormatType.WAVE_FORMAT_INVALID

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim strFile() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If strFile.Length = 1 Then 'nur eine Datei ist unterstützt
                With oAudioFile
                    If .Open(strFile(0), FrmtType, AudioLenMS) Then
                        .Close()
                        If FrmtType = frmMain.WaveFormatType Then
                            e.Effect = DragDropEffects.Copy
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the file again because the drop delivers its own data. The QSO list window is closed
    ''' if its handle exists, then the file plays as PTT audio.
    ''' </summary>
    Private Sub Cmd_PTT_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Cmd_PTT.DragDrop
        Dim oAudioFile As New clsAudioPlay
        Dim FrmtType As WaveFormatType = WaveFormatType.WAVE_FORMAT_INVALID
        Dim AudioLenMS As Integer

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim strFile() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If strFile.Length = 1 Then 'nur eine Datei ist unterstützt
                With oAudioFile
                    If .Open(strFile(0), FrmtType, AudioLenMS) Then
                        .Close()
                        If FrmtType = frmMain.WaveFormatType Then
                            If frmListQSO.IsHandleCreated Then frmListQSO.Close()
                            AudioStart(eAudioPlayType.PTT_Key, "PTT", strFile(0))
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub ctlVFO_Wheel_fInc(ByVal Value As Long) Handles ctlVFO_Wheel.fInc
        ' Wheel steps are scaled by 10 before sending; for example, Value 5 sends "50".
        oNetworkClient.SendDataTCP(eTeleDef.VFO_A_Increment, (Value * 10).ToString)
    End Sub

    Private Sub oModeControl_evChange(ByVal ModeControl As clsModeControl.eModeControl) Handles oModeControl.evChange
        SetModeControl(ModeControl)
    End Sub
    ''' <summary>
    ''' Scales the bitmap to fit MaxSize while keeping its aspect ratio, using the smaller of the
    ''' two factors. Example: 800x600 into 200x200 gives mx 0.25 and my 0.333, so 0.25 is used and
    ''' the result is 200x150. Smaller images are enlarged the same way.
    ''' </summary>
    Private Function BildSkalieren(ByVal Input As Bitmap, ByVal MaxSize As Size) As Bitmap
        'multiplier to hit the max allowed width
        Dim mx As Double = MaxSize.Width / Input.Size.Width
        'multiplier to hit the max allowed height
        Dim my As Double = MaxSize.Height / Input.Size.Height

        Dim Multiplier As Double = 1
        If mx > my Then
            'choose whichever multiplier is more restrictive
            Multiplier = my
        Else
            Multiplier = mx
        End If

        ' The Double product is rounded to Integer implicitly under Option Strict Off.
        Dim NewWidth As Integer = Input.Size.Width * Multiplier
        Dim NewHeight As Integer = Input.Size.Height * Multiplier

        Dim bld As New Bitmap(NewWidth, NewHeight)
        Using gr As Graphics = Graphics.FromImage(bld)
            gr.DrawImage(Input, 0, 0, NewWidth, NewHeight)
        End Using
        Return bld
    End Function

    Private Sub oStationImage_NewImage(ByRef StationImage As System.Drawing.Bitmap) Handles oStationImage.NewImage
        PB_StationImage.Image = StationImage
    End Sub

    Private Sub prmPower_ChangeDisplayValue(ByVal Data As Single) Handles prmPower.ChangeDisplayValue
        PowerLabel.Value = Data
    End Sub
    Private Sub prmPower_ChangeValue(ByVal Data As Integer) Handles prmPower.ChangeValue
        ' While the PA is operating the slider does not control transceiver power, so no value is
        ' sent.
        If Not oExpertPA.Operate Then
            oNetworkClient.SendDataTCP(eTeleDef.PwrValue, Data.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Copies the CAT values into the sliders on each data clock, only while the display is
    ''' enabled. Power is skipped while the PA operates because the power display then belongs to
    ''' the PA.
    ''' </summary>
    Private Sub oCatInterface_evDataClock() Handles oCatInterface.evDataClock
        With oCatInterface
            If DisplayEnable Then
                If Not oExpertPA.Operate Then
                    prmPower.MaxDisplay = .PowerScaleMaximum
                    prmPower.Value = .Power
                End If

                prmRF.Value = .GainRF
                prmSQL.Value = .Squelch
                prmNB.Value = .NoiseBlankerLevel
                prmNR.Value = .NoiseReductionLevel
                prmRIT.Value = .ClarOffset
                prmNF.Value = .NotchLevel
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fields declared WithEvents, such as those named in this file's Handles clauses, lose their
    ''' handlers when set to Nothing, so their events no longer reach the closing form.
    ''' </summary>
    Private Sub frmTransceiver_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' RemHandler
        oIniFile = Nothing
        oStationImage = Nothing
        oModeControl = Nothing
        oMemory = Nothing
        oNetworkClient = Nothing
        oCatInterface = Nothing
        oClientInfo = Nothing
        oAntenne = Nothing
        oAudioOut = Nothing
        oAudioRecord = Nothing
        oPTT = Nothing
        oVFO_Wheel = Nothing
        oExpertPA = Nothing
        oKeyCW = Nothing
        oLanguage = Nothing
    End Sub


End Class
