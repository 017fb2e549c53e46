' Runs the transceiver window's side of a remote radio session: it enables or greys out the
' controls, turns keyboard, mouse and tuning-wheel input into tuning, PTT and audio actions, and
' repaints indicators when the CAT interface (oCatInterface) raises its per-setting events. User
' actions mostly go out as TCP telegrams through oNetworkClient or into FreqVFO_A, which reports
' steps back through ChangeFrequEvent. Many paths are gated on oClientInfo.MyState, so only OP
' (and for tuning also SWL_Active) clients can act. Frequency, split, mode and connect changes
' each end by calling CheckActiveMemory so the memory buttons follow the radio.
Imports TrxClient.modDefinitions
Imports TrxClient.clsClientInfo

Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form

#Region "Display Enable"

    ''' <summary>
    ''' Data True shows live controls and False greys them out. The power slider also needs the
    ''' external PA not to be operating, and CW speed also needs the CW keyer enabled and supported
    ''' by the station.
    ''' </summary>
    Private Sub EnableDisplay(ByVal Data As Boolean)
        Panel_ControlOFF.Visible = Not Data

        prmPower.Valid = Data And Not oExpertPA.Operate
        PowerLabel.Valid = Data
        Cmd_PA_Operate.Valid = Data
        prmNB.Valid = Data
        prmNR.Valid = Data
        prmNF.Valid = Data
        prmRF.Valid = Data
        prmSQL.Valid = Data
        prmRIT.Valid = Data
        prmCwSpeed.Valid = Data And oKeyCW.KeyEnable And oKeyCW.StationSupport
        Cmd_VM.Valid = Data
        Cmd_VFO_Change.Valid = Data
        Cmd_VFO_Copy.Valid = Data
        Cmd_LSB.Valid = Data
        Cmd_CW.Valid = Data
        Cmd_AM.Valid = Data
        Cmd_FM.Valid = Data
        Cmd_USB.Valid = Data
        Cmd_ATT.Valid = Data
        Cmd_IPO.Valid = Data
        Cmd_DNF.Valid = Data
        Cmd_SPLIT.Valid = Data
        Cmd_QSPLIT.Valid = Data
        Cmd_TUNER.Valid = Data
        Cmd_PTT.Valid = Data
        Cmd_RFLT.Valid = Data
        Cmd_ZF_DOWN.Valid = Data
        Cmd_ZF_UP.Valid = Data

        Lab_ATT_State.Visible = Data
        Lab_IPO_State.Visible = Data

        If Data Then
            barPower.BackColor = Color.White
        Else
            barPower.BackColor = Color.DarkGray
        End If

        ' Every softkey in CmdSK is switched with the display, using the array's own bounds so any
        ' size works.
        For i As Integer = LBound(CmdSK) To UBound(CmdSK)
            CmdSK(i).Valid = Data
        Next

        ' The state bitmask is ANDed with 56 and then with Data; True is -1 as an integer, so the
        ' bits survive, while False clears them. The selector is therefore visible only when some
        ' of those bits are set and the display is on.
        ctlAntSelect.Visible = ((oClientInfo.MyState And 56) And Data)

        SetRotorDisplayEnable()

        ' After enabling, TriggerEvents makes the CAT interface raise its events again. The
        ' handlers below then fill in the labels that were blanked when the display was switched
        ' off.
        If Data Then
            Lab_RoofingInfo.BackColor = Color.White
            Lab_DSP_State.BackColor = Color.White

            '--- Display aktualisieren
            oCatInterface.TriggerEvents()

        Else
            Lab_TransmitBusy.BackColor = Color.Gray
            Lab_RoofingInfo.BackColor = Color.Gray
            Lab_RoofingInfo.Text = ""
            Lab_DSP_State.BackColor = Color.Gray
            Lab_DSP_State.Text = ""

            ' When a memory is active its softkeys are reset too, so no memory stays highlighted
            ' while disconnected.
            If oMemory.State Then
                For i As Integer = LBound(CmdSK) To UBound(CmdSK)
                    CmdSK(i).Active = False
                    CmdSK(i).Enabled = False
                Next i
            End If
        End If

    End Sub

#End Region

#Region "QSO Liste"

    ''' <summary>
    ''' Opens the QSO recording list only if the recording folder exists, otherwise it warns in the
    ''' current language. A list form that is already created is brought to the front instead of
    ''' being reinitialised.
    ''' </summary>
    Private Sub Cmd_QsoList_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_QsoList.Click

        If IO.Directory.Exists(frmMain.PathRecord_QSO) Then
            With frmListQSO
                If Not .IsHandleCreated Then
                    .WaveFilePath = frmMain.PathRecord_QSO
                    .Show()
                Else
                    frmListQSO.SetTopMost()
                End If
            End With
        Else
            MsgBox(oLanguage.GetString("Verzeichnis") & " '" & frmMain.PathRecord_QSO & "' " & oLanguage.GetString("existiert nicht") & " !", MsgBoxStyle.Exclamation)
        End If

    End Sub

    '/// This event handler is called when the user clicks on a column header of List View 'LV_Connects' control
    Private Sub LV_Connects_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LV_Connects.ColumnClick

        ' A click on column 1 opens a message to all users, but only if at least one other client
        ' in the listed states is an active user. DestinationID 0 with tag "--> alle" marks the
        ' broadcast, and Exit For stops after the first match so the dialog opens once.
        If e.Column = 1 Then
            Dim List As New ArrayList()
            oClientInfo.GetIdList(List, eClientState.Connect Or eClientState.Logout Or eClientState.SysAdmin Or eClientState.OP Or eClientState.SWL_Active Or eClientState.SWL_Passive)

            For Each Item As clsClientInfo.sClientInfo In List
                With Item
                    If .ID <> oClientInfo.MyID AndAlso (oClientInfo.Item(.ID).State And clsClientInfo.eClientState.ActiveUser) <> 0 Then

                        With frmMessageDialog
                            .Show()
                            .TBox_Message.Clear()
                            .Text = oLanguage.GetString("Mitteilung an alle Benutzer") & " ... "
                            .Tag = "--> alle"
                            .DestinationID = 0
                            .SetFocus()
                        End With
                        Exit For
                    End If
                End With
            Next

        End If

    End Sub

    '/// This event handler is called when the user clicks on a row item of List View 'LV_Connects ' control
    Private Sub LV_Connects_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
                              Handles LV_Connects.MouseClick

        ' Only an active user may send direct messages. Each row's Name holds the client ID, which
        ' becomes the dialog's DestinationID.
        If oClientInfo.MyState And clsClientInfo.eClientState.ActiveUser Then
            Dim LvLine As ListViewItem = LV_Connects.GetItemAt(e.X, e.Y)

            Dim ClientID As Integer = CInt(LvLine.Name)

            ' Clicking one's own row does nothing, so a client never messages itself.
            If oClientInfo.MyID <> ClientID Then

                Dim ClientInfo As clsClientInfo.sClientInfo = oClientInfo.Item(ClientID)

                With frmMessageDialog
                    .Show()
                    .TBox_Message.Clear()
                    .Text = oLanguage.GetString("Mitteilung an") & " " & LvLine.SubItems("Call").Text & " ..."
                    .Tag = "--> " & LvLine.SubItems("Call").Text
                    .DestinationID = ClientID
                    .SetFocus()
                End With
            End If

        End If

    End Sub

    Private Sub LV_Connects_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
                              Handles LV_Connects.MouseDoubleClick

        frmMessageDialog.SetFocus()
    End Sub

#End Region

#Region "PTT per Leertaste"

    Private Sub frmTransceiver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' KeyPressed stays True from KeyDown until KeyUp, so auto-repeat of a held key runs no
        ' action again. It is set for any key, not only the handled ones.
        If Not frmMain.KeyPressed Then
            ' An F-key counts only while its button is enabled. Keys.F1 is 112, so "F" & KeyCode -
            ' 112 + 1 (the & binds last) gives "F1" for F1 and "F3" for KeyCode 114.
            If ((e.KeyCode = Keys.F1) And F1.Enabled) Or ((e.KeyCode = Keys.F2) And F2.Enabled) _
            Or ((e.KeyCode = Keys.F3) And F3.Enabled) Or ((e.KeyCode = Keys.F4) And F4.Enabled) _
            Or ((e.KeyCode = Keys.F5) And F5.Enabled) Or ((e.KeyCode = Keys.F6) And F6.Enabled) Then

                If oClientInfo.MyState = eClientState.OP Then
                    AudioStart(eAudioPlayType.RecordKey, "F" & e.KeyCode - 112 + 1)
                End If

            ElseIf e.KeyCode = Keys.F12 Then

                With oAudioRecord

                    ' F12 toggles QSO recording. A new file is named from GetTimeStamp in the QSO
                    ' folder, and oAudioRecord_Record reports start and stop.
                    If Not .IsRecord Then
                        .Open(frmMain.PathRecord_QSO & "\" & GetTimeStamp() & ".wav", frmMain.WaveFormatType, False)
                    Else
                        .Close()
                    End If
                End With

            ElseIf e.KeyCode = Keys.Space Then

                ' Focus moves to Btn_FocusPort first, so the space bar does not press whichever
                ' button had focus.
                Btn_FocusPort.Focus()

                ' The space key only drives PTT when the space-key mode is limited to this
                ' application.
                If oPTT.SpaceKeyMode = clsPTT.eSpaceKeyMode.OnlyApplication Then
                    oPTT.SpaceKeyPTT = True
                End If

            ElseIf e.KeyCode = Keys.Escape Then

                oAudioOut.PlayStop()

            End If

            frmMain.KeyPressed = True

            e.Handled = True

        End If

    End Sub

    Private Sub frmTransceiver_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        frmMain.KeyPressed = False
    End Sub

    ''' <summary>
    ''' Arrow keys tune VFO A: Left and Right step with shift 2, Up and Down with shift 1. The
    ''' Integer result converts to Boolean, so ±1 returns True and the arrow is consumed, while 0
    ''' (any other key) returns False and normal key handling runs.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

        Dim Amount As Integer
        Dim Shift As Integer

        Select Case keyData
            Case Keys.Right

                Amount = 1
                Shift = 2

            Case Keys.Left

                Amount = -1
                Shift = 2

            Case Keys.Up

                Amount = 1
                Shift = 1

            Case Keys.Down

                Amount = -1
                Shift = 1

        End Select

        If Amount Then

            ' The arrow is consumed even when the user may not tune; the step is just not applied.
            If oClientInfo.MyState = eClientState.OP Or _
               oClientInfo.MyState = eClientState.SWL_Active Then

                FreqVFO_A.ChangeFrequCommand(0, Amount, Shift)

            End If
        End If

        Return Amount

    End Function
#End Region

#Region "Recorder und Audio Wiedergabe"

    ''' <summary>
    ''' Selects where AudioStart finds its file: an INI-mapped key recording or a file path passed
    ''' in directly.
    ''' </summary>
    Public Enum eAudioPlayType
        RecordKey
        PTT_Key
    End Enum

    ''' <summary>
    ''' Works as a toggle: if KeyName is already playing (PlayCall matches), playback stops instead
    ''' of restarting. For RecordKey the INI section and folder follow the CW/phone mode, e.g. phone
    ''' with F2 mapped to "cq" plays EnvironPath &amp; "\Audio\Fone\cq.wav". If the key has no INI
    ''' entry, nothing plays.
    ''' </summary>
    Private Sub AudioStart(ByVal PlayType As eAudioPlayType, ByVal KeyName As String, Optional ByVal FileName As String = "")
        Dim FN As String = String.Empty
        Dim PlayCall As String = oAudioOut.PlayCall

        If oAudioOut.PlayCall <> KeyName Then

            If PlayType = eAudioPlayType.RecordKey Then

                Dim IniSection As String
                Dim AudioPath As String
                If oCatInterface.IsCW = False Then

                    IniSection = "AudioKey_Fone"
                    AudioPath = "\Audio\Fone\"
                Else
                    IniSection = "AudioKey_CW"
                    AudioPath = "\Audio\CW\"
                End If

                If oIniFile.GetInfoString(IniSection, KeyName, FN) Then

                    If oCatInterface.IsCW = False Then
                        oAudioOut.PlayStart(clsAudioRecord.eRecorderMode.Fone, frmMain.EnvironPath & AudioPath & FN & ".wav", KeyName)
                    Else
                        oAudioOut.PlayStart(clsAudioRecord.eRecorderMode.CW, frmMain.EnvironPath & AudioPath & FN & ".wav", KeyName)
                    End If

                End If

            ElseIf PlayType = eAudioPlayType.PTT_Key Then

                oAudioOut.PlayStart(clsAudioRecord.eRecorderMode.Fone, FileName, KeyName)

            End If
        Else
            oAudioOut.PlayStop()
        End If

    End Sub

    ''' <summary>
    ''' Shortens long names for button labels. With Length 8, "Contest12" (9 chars) becomes the
    ''' first 6 characters plus "...", i.e. "Contes...". Names of 8 or fewer characters are returned
    ''' unchanged.
    ''' </summary>
    Private Function CutName(ByVal Name As String, ByVal Length As Integer) As String

        If Len(Name) > Length Then
            CutName = Mid(Name, 1, Length - 2) & "..."
        Else
            CutName = Name
        End If

    End Function

    ''' <summary>
    ''' On stop, the finished file is added to the QSO list only if that form exists. Otherwise the
    ''' list picks it up when it loads the folder.
    ''' </summary>
    Private Sub oAudioRecord_Record(ByVal RecordState As Boolean, ByVal FileName As String) Handles oAudioRecord.Record

        If RecordState Then
            Cmd_RecQSO.BackColor = Color.IndianRed
            Cmd_RecQSO.ForeColor = Color.White
        Else
            If frmListQSO.IsHandleCreated Then
                frmListQSO.AddNewFile2List(FileName)
            End If

            Cmd_RecQSO.BackColor = Me.BackColor
            Cmd_RecQSO.ForeColor = Color.Black
        End If

    End Sub

#End Region

#Region "Dialog"

    Private Sub frmTransceiver_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Me.Hide()

    End Sub

#End Region

#Region "ToolTip für TeilnehmerListe"

    ''' <summary>
    ''' The hovered row's Name is cached in m_HoveredItemName, so the tooltip is reset only when the
    ''' pointer enters another row and not on every move. Leaving all rows clears the cache and
    ''' removes the tooltips.
    ''' </summary>
    Private Sub LV_Connects_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Connects.MouseMove

        Dim LvLine As ListViewItem = LV_Connects.GetItemAt(e.X, e.Y)
        If Not (LvLine Is Nothing) Then
            If LvLine.Name <> m_HoveredItemName Then
                m_HoveredItemName = LvLine.Name
                ttp.SetToolTip(LV_Connects, LvLine.ToolTipText)
            End If
        Else
            m_HoveredItemName = String.Empty
            ttp.RemoveAll()
        End If

    End Sub

#End Region

#Region "Frequenzänderung"

    ''' <summary>
    ''' Turns step requests from the frequency display into telegrams: target 0 sends
    ''' VFO_A_Increment and target 1 sends VFO_Wheel_Increment, each with the step value as text.
    ''' Clients that are not OP or SWL_Active send nothing.
    ''' </summary>
    Private Sub FreqVFO_Display_ChangeFrequEvent(ByVal Target As Byte, ByVal Value As Long) Handles FreqVFO_A.ChangeFrequEvent

        If oClientInfo.MyState = eClientState.OP Or _
           oClientInfo.MyState = eClientState.SWL_Active Then

            If Target = 0 Then
                oNetworkClient.SendDataTCP(eTeleDef.VFO_A_Increment, Value.ToString)

            ElseIf Target = 1 Then
                oNetworkClient.SendDataTCP(eTeleDef.VFO_Wheel_Increment, Value.ToString)
            End If
        End If

    End Sub

    '/// Schnelle Abstimmung "

    Private Sub Pic_MainTuning_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' The direction is kept in Timer_MainTuning.Tag (left -1 down, right +1 up) so each timer
        ' tick repeats the same step. Any other button leaves the previous direction in Tag. One
        ' step is sent at once, then the timer repeats it until MouseUp stops it.
        If oClientInfo.MyState = eClientState.OP Or _
           oClientInfo.MyState = eClientState.SWL_Active Then

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Timer_MainTuning.Tag = -1
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                Timer_MainTuning.Tag = 1
            End If

            FreqVFO_A.ChangeFrequCommand(0, Timer_MainTuning.Tag, 2)
            Timer_MainTuning.Enabled = True
        End If
    End Sub

    Private Sub Pic_MainTuning_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Timer_MainTuning.Enabled = False
    End Sub

    Private Sub Timer_MainTuning_Tick(sender As Object, e As System.EventArgs) Handles Timer_MainTuning.Tick
        FreqVFO_A.ChangeFrequCommand(0, Timer_MainTuning.Tag, 2)
    End Sub

#End Region

#Region "Antwort von der Gegenstelle"

    Private Sub oCatInterface_evATT(ByVal Data As Byte) Handles oCatInterface.evATT

        ' Data is the attenuation in dB, shown e.g. as " - 12 dB". Zero clears the label and
        ' releases the ATT button.
        If Data <> 0 Then
            Lab_ATT_State.Text = " - " & Data.ToString & " dB"
            Cmd_ATT.Active = True
        Else
            Lab_ATT_State.Text = String.Empty
            Cmd_ATT.Active = False
        End If

    End Sub

    ''' <summary>
    ''' DisplayEnable follows the connection state, and the memory check runs afterwards against the
    ''' newly connected radio.
    ''' </summary>
    Private Sub oCatInterface_evConnect(ByVal Data As Boolean) Handles oCatInterface.evConnect

        '-- Schalte die Anzeige ein --
        DisplayEnable = Data

        '--- Ist eine Speicher aktive ?
        CheckActiveMemory()

    End Sub

    Private Sub oCatInterface_evFrequenzA(ByVal Data As Long) Handles oCatInterface.evFrequenzA
        FreqVFO_A.Data = Data

        '--- Ist eine Speicher aktive ?
        CheckActiveMemory()
    End Sub

    Private Sub oCatInterface_evFrequenzB(ByVal Data As Long) Handles oCatInterface.evFrequenzB

        ' A VFO B frequency of 0 hides the second display instead of showing zero.
        If Data = 0 Then
            FreqVFO_B.Visible = False
        Else
            FreqVFO_B.Visible = True
            FreqVFO_B.Data = Data
        End If

        '--- Ist eine Speicher aktive ?
        CheckActiveMemory()

    End Sub

    Private Sub oCatInterface_evNoiseBlankerLevel(ByVal Data As Byte) Handles oCatInterface.evNoiseBlankerLevel
        If DisplayEnable Then
            prmNB.Value = Data
        End If
    End Sub

    Private Sub oCatInterface_evIPO(ByVal Data As Byte) Handles oCatInterface.evIPO

        ' IPO values are shown only if IPO_Values exists and knows the code. A missing table or an
        ' unknown code clears the label just like 0 does.
        If Data = 0 Then
            Lab_IPO_State.Text = String.Empty
            Cmd_IPO.Active = False
        Else
            If Not IsNothing(IPO_Values) Then
                If IPO_Values.IsExist(Data) Then
                    Lab_IPO_State.Text = IPO_Values.GetStr(Data)
                    Cmd_IPO.Active = True
                Else
                    Lab_IPO_State.Text = String.Empty
                    Cmd_IPO.Active = False
                End If
            Else
                Lab_IPO_State.Text = String.Empty
                Cmd_IPO.Active = False
            End If
        End If
    End Sub

    Private Sub oCatInterface_evSplit(ByVal Data As Boolean) Handles oCatInterface.evSplit
        Cmd_SPLIT.Active = Data

        '--- Ist eine Speicher aktive ?
        CheckActiveMemory()
    End Sub

    ''' <summary>
    ''' Runs the mode-dependent setup: mode buttons (CW-R shares the CW button with a changed
    ''' caption), the FM-only Rufton button, and PTT rights. PTT needs Cmd_PTT.Tag True, OP state,
    ''' PTT allowed by the radio and a non-CW mode. Rufton and VOX follow PTT, and VOX is switched
    ''' off when it loses rights.
    ''' </summary>
    Private Sub oCatInterface_evMode(ByVal Data As modDefinitions.eMode) Handles oCatInterface.evMode

        Cmd_USB.Active = Data = eMode.USB
        Cmd_LSB.Active = Data = eMode.LSB
        Cmd_CW.Active = Data = eMode.CW Or Data = eMode.CW_R
        Cmd_FM.Active = Data = eMode.FM
        Cmd_AM.Active = Data = eMode.AM

        If Data = eMode.CW_R Then
            Cmd_CW.ButtonText = "CW-R"
        Else
            Cmd_CW.ButtonText = "CW"
        End If

        Cmd_Rufton.Visible = Data = eMode.FM

        If DisplayEnable Then
            Lab_DSP_State.Text = CStr(oCatInterface.WithDSP) & " Hz"
        End If

        Cmd_PTT.Enabled = (CBool(Cmd_PTT.Tag) And oClientInfo.MyState = eClientState.OP And _
                            oCatInterface.EnablePTT And oCatInterface.IsCW = False)
        Cmd_Rufton.Enabled = Cmd_PTT.Enabled
        Cmd_VOX.Enabled = Cmd_PTT.Enabled

        If Cmd_VOX.Enabled = False Then
            oPTT.VOX = False
        End If

        ' Playback is stopped because the F1-F6 recordings belong to the old mode's INI section.
        oAudioOut.PlayStop()

        Dim OKW As String

        If oCatInterface.IsCW = True Then
            OKW = "AudioKey_CW"
        Else
            OKW = "AudioKey_Fone"
        End If

        Dim KeyFiles As String = String.Empty

        ' Only buttons in GBox_Recorder whose names pass IsNameF1ToF6 are relabelled, e.g. "F3 - "
        ' plus the mapped file name cut to 8. Unmapped keys show just their name, and colours
        ' reset from any playing highlight.
        For Each obj As Object In GBox_Recorder.Controls
            If TypeOf obj Is Button Then
                If IsNameF1ToF6(obj.Name) Then
                    If oIniFile.GetInfoString(OKW, obj.Name, KeyFiles) Then
                        obj.Text = obj.Name & " - " & CutName(KeyFiles, 8)
                    Else
                        obj.Text = obj.Name
                    End If
                    obj.BackColor = Me.BackColor
                    obj.ForeColor = Color.Black
                End If
            End If
        Next

        AudioButtonEnable(OKW, oClientInfo.MyState = eClientState.OP And oCatInterface.EnablePTT)

        ' The CW keyer, and CW through the audio output, run only for an OP in CW mode with PTT
        ' allowed.
        oKeyCW.Enable = oClientInfo.MyState = eClientState.OP And oCatInterface.IsCW = True And oCatInterface.EnablePTT = True
        oAudioOut.CW_Enable = oKeyCW.Enable

        '--- Ist eine Speicher aktive ?
        CheckActiveMemory()

    End Sub

    Private Sub oCatInterface_evNoiseBlanker(ByVal Data As Boolean) Handles oCatInterface.evNoiseBlanker
        prmNB.Active = Data
    End Sub

    Private Sub oCatInterface_evNoiseReduction(ByVal Data As Boolean) Handles oCatInterface.evNoiseReduction
        prmNR.Active = Data
    End Sub

    ''' <summary>
    ''' Compares the radio's state with stored memories. This runs only while connected, and not
    ''' while split is on at the same time as the SWR transceiver state.
    ''' </summary>
    Private Sub CheckActiveMemory()

        With oCatInterface
            If .Connect And Not (.Split And .TrxState = eTrxState.SWR) Then
                oMemory.CheckMemoryActive(.FrequenzA, .FrequenzB, .Split, .Mode, .CTCSS)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Maps a filter-width index to a label, which depends on the mode. In SSB/FM/AM index 0 gives
    ''' 1800 Hz when Narrow is set and 2400 Hz otherwise, and 1-20 follow the table. In CW 0 gives
    ''' 500 or 2400 Hz, 3-13 follow the table, and 1, 2 or anything higher fall to "----". E.g. CW
    ''' with Width 7 gives "500 Hz".
    ''' </summary>
    Private Function GetWidthToString(ByVal Width As Byte, ByVal Mode As eMode, ByVal Narrow As Boolean) As String
        Select Case Mode
            Case eMode.LSB, _
                 eMode.USB, _
                 eMode.FM, _
                 eMode.AM

                Select Case Width
                    Case 0 : If Narrow Then GetWidthToString = "1800" Else GetWidthToString = "2400"
                    Case 1 : GetWidthToString = "200"
                    Case 2 : GetWidthToString = "400"
                    Case 3 : GetWidthToString = "600"
                    Case 4 : GetWidthToString = "850"
                    Case 5 : GetWidthToString = "1100"
                    Case 6 : GetWidthToString = "1350"
                    Case 7 : GetWidthToString = "1500"
                    Case 8 : GetWidthToString = "1650"
                    Case 9 : GetWidthToString = "1800"
                    Case 10 : GetWidthToString = "1950"
                    Case 11 : GetWidthToString = "2100"
                    Case 12 : GetWidthToString = "2250"
                    Case 13 : GetWidthToString = "2400"
                    Case 14 : GetWidthToString = "2450"
                    Case 15 : GetWidthToString = "2500"
                    Case 16 : GetWidthToString = "2600"
                    Case 17 : GetWidthToString = "2700"
                    Case 18 : GetWidthToString = "2800"
                    Case 19 : GetWidthToString = "2900"
                    Case 20 : GetWidthToString = "3000"
                    Case Else : GetWidthToString = "----"
                End Select

            Case eMode.CW, _
                 eMode.CW_R

                Select Case Width
                    Case 0 : If Narrow Then GetWidthToString = "500" Else GetWidthToString = "2400"
                    Case 3 : GetWidthToString = "100"
                    Case 4 : GetWidthToString = "200"
                    Case 5 : GetWidthToString = "300"
                    Case 6 : GetWidthToString = "400"
                    Case 7 : GetWidthToString = "500"
                    Case 8 : GetWidthToString = "800"
                    Case 9 : GetWidthToString = "1200"
                    Case 10 : GetWidthToString = "1400"
                    Case 11 : GetWidthToString = "1700"
                    Case 12 : GetWidthToString = "2000"
                    Case 13 : GetWidthToString = "2400"
                    Case Else : GetWidthToString = "----"
                End Select


            Case Else : GetWidthToString = "----"

        End Select

        GetWidthToString = GetWidthToString & " Hz"

    End Function

    Private Sub oCatInterface_evWithDSP(ByVal Data As Int32) Handles oCatInterface.evWithDSP
        If DisplayEnable Then
            Lab_DSP_State.Text = Data.ToString() & " Hz"
        End If
    End Sub

    ''' <summary>
    ''' Data 0 means tuner off and any other value on. Value 2 shows WAIT and, with the external PA
    ''' enabled, the PA's SWR reading in Lab_HISWR.
    ''' </summary>
    Private Sub oCatInterface_evTuner(ByVal Data As Byte) Handles oCatInterface.evTuner

        Cmd_TUNER.Active = Data <> 0
        Lab_WAIT.Visible = Data = 2
        If oExpertPA.Enabled Then
            Lab_HISWR.Visible = Lab_WAIT.Visible
            If Lab_WAIT.Visible Then
                Lab_HISWR.Text = SWR2String(oExpertPA.SWR_GAIN)
            End If
        End If

    End Sub

    ''' <summary>
    ''' SWR updates reach the label only while the tuner WAIT state is showing, so they do not
    ''' overwrite a HI SWR warning.
    ''' </summary>
    Private Sub oExpertPA_evSWR_GAIN(ByVal SWR_GAIN As UInt16) Handles oExpertPA.evSWR_GAIN
        If Lab_WAIT.Visible And oExpertPA.Enabled Then
            Lab_HISWR.Text = SWR2String(SWR_GAIN)
        End If
    End Sub

    ''' <summary>
    ''' SWR arrives in hundredths, e.g. 150 shows "1.50". Zero shows "--.--".
    ''' </summary>
    Private Function SWR2String(ByVal SWR As UInt16) As String
        If SWR > 0 Then
            Return (SWR / 100.0F).ToString("#0.00")
        Else
            Return "--.--"
        End If
    End Function

    Private Sub oCatInterface_evRotorDisplayEnable(ByVal Data As Boolean) Handles oCatInterface.evRotorDisplayEnable
        SetRotorDisplayEnable()

    End Sub

    Private Sub oCatInterface_evRotorMotionActive(ByVal Data As Boolean) Handles oCatInterface.evRotorMotionActive
        ctlRotor.MotionActive = Data
    End Sub

    Private Sub oCatInterface_evRotorRemote(ByVal Data As Boolean) Handles oCatInterface.evRotorRemote
        RotorEnabled()
    End Sub

    Private Sub oCatInterface_evRotorValue(ByVal Data As UInt16) Handles oCatInterface.evRotorValue
        ctlRotor.ActValue = Data
    End Sub

    Private Sub oCatInterface_evAntSelect(ByVal AntSelect As Byte) Handles oCatInterface.evAntSelect
        ctlAntSelect.AntSelect = AntSelect
    End Sub

    Private Sub oCatInterface_evOVF(ByVal Data As Boolean) Handles oCatInterface.evOVF
        Lab_OVF.Visible = Data
    End Sub

    Private Sub oCatInterface_evSMeter(ByVal Data As Byte) Handles oCatInterface.evSMeter
        Display_SMeterOrSWR(Data, oCatInterface.SWR)
    End Sub

    ''' <summary>
    ''' In the SWR transceiver state the meter shows SWR_Data and the power bar shows S_Data / 2.5
    ''' (200 gives 80), or PA_OUT / 10 while the PA operates. Otherwise the meter shows S_Data *
    ''' 0.941 (255 gives about 240) and the power bar is zeroed. The scale label colours mark which
    ''' reading is live.
    ''' </summary>
    Private Sub Display_SMeterOrSWR(ByVal S_Data As Byte, ByVal SWR_Data As Byte)
        If oCatInterface.TrxState = eTrxState.SWR Then
            Lab_S.ForeColor = Color.Gray
            Lab_SMeterSkala.ForeColor = Color.Gray
            Lab_SWR.ForeColor = Color.Black
            Lab_SWR_Skala.ForeColor = Color.Black

            ctlMeter.Value = SWR_Data

            If Not oExpertPA.Operate Then
                barPower.Value = CByte(S_Data / 2.5)
            Else
                barPower.Value = oExpertPA.PA_OUT / 10
            End If

        Else
            Lab_S.ForeColor = Color.Black
            Lab_SMeterSkala.ForeColor = Color.Black
            Lab_SWR.ForeColor = Color.Gray
            Lab_SWR_Skala.ForeColor = Color.Gray

            ctlMeter.Value = S_Data * 0.941

            barPower.Value = 0
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Keying PTT in a non-CW mode stops any audio playback.
    ''' </summary>
    Private Sub oPTT_Change_State(ByVal State As Boolean) Handles oPTT.Change_State
        If State Then
            If Not oCatInterface.IsCW Then oAudioOut.PlayStop()
        End If
    End Sub

    Private Sub oPTT_Change_VOX(ByVal Enable As Boolean) Handles oPTT.Change_VOX
        Cmd_VOX.Active = Enable
    End Sub

    ''' <summary>
    ''' Lab_HISWR is shared with the tuner SWR readout. Its text is set only for a warning, while
    ''' Data always drives its visibility.
    ''' </summary>
    Private Sub oCatInterface_evHiSWR(ByVal Data As Boolean) Handles oCatInterface.evHiSWR
        If Data Then
            Lab_HISWR.Text = "HI SWR"
        End If
        Lab_HISWR.Visible = Data
    End Sub

    Private Sub oCatInterface_evRoofingFilter(ByVal Data As Byte) Handles oCatInterface.evRoofingFilter
        If DisplayEnable Then
            Lab_RoofingInfo.Text = RoofingFilterInfo(Data)
        End If
    End Sub

    ''' <summary>
    ''' Roofing-filter radios take precedence over DSP-filter radios when TrxProperties has both
    ''' flags. Codes 1-10 map to roofing widths, 1-3 to "FIL n", and anything else gives an empty
    ''' string.
    ''' </summary>
    Private Function RoofingFilterInfo(ByVal Data As Byte) As String

        If (TrxProperties And eTrxProperties.RoofingFilter) Then
            Select Case Data
                Case 1 : Return "15 kHz"
                Case 2 : Return "6 kHz"
                Case 3 : Return "3 kHz"
                Case 4 : Return "Auto 15 kHz"
                Case 5 : Return "Auto 6 kHz"
                Case 6 : Return "Auto 3 kHz"

                Case 7 : Return "300 Hz"
                Case 8 : Return "500 Hz"
                Case 9 : Return "3 kHz"
                Case 10 : Return "12 kHz"

                Case Else : Return String.Empty
            End Select

        ElseIf (TrxProperties And eTrxProperties.DSP_Filter) Then

            Select Case Data
                Case 1 : Return "FIL 1"
                Case 2 : Return "FIL 2"
                Case 3 : Return "FIL 3"

                Case Else : Return String.Empty
            End Select

        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' A press sends a rotor command with code "0" for left and "1" for right, and a release sends
    ''' "3". The rotor number goes first, and the trailing "0" fills the value field.
    ''' </summary>
    Private Sub ctlRotor_evBtnCommand(ByVal Number As Integer, ByVal Cmd As ctlRotor.enBtnCmd, ByVal State As Boolean) Handles ctlRotor.evBtnCommand

        If State Then

            If Cmd = ctlRotor.enBtnCmd.CmdLeft Then
                oNetworkClient.SendDataTCP(eTeleDef.RotorCommand, Number.ToString(), "0", "0")
            ElseIf Cmd = ctlRotor.enBtnCmd.CmdRight Then
                oNetworkClient.SendDataTCP(eTeleDef.RotorCommand, Number.ToString(), "1", "0")
            End If

        Else
            oNetworkClient.SendDataTCP(eTeleDef.RotorCommand, Number.ToString(), "3", "0")
        End If

    End Sub

    ''' <summary>
    ''' Code "2" sets a target, with the requested value passed as text.
    ''' </summary>
    Private Sub ctlRotor_evSetValue(ByVal Number As Integer, ByVal Data As UInt16) Handles ctlRotor.evSetValue
        oNetworkClient.SendDataTCP(eTeleDef.RotorCommand, Number.ToString(), "2", Data.ToString())
    End Sub

    ''' <summary>
    ''' Wheel steps use target 1 and the display's SelectedDigitXtrem as the shift. They are ignored
    ''' while the mouse is over the display.
    ''' </summary>
    Private Sub oVFO_Wheel_evWheelIncrement(ByVal Increment As Integer) Handles oVFO_Wheel.evWheelIncrement

        If oClientInfo.MyState = eClientState.OP Or _
           oClientInfo.MyState = eClientState.SWL_Active Then

            With FreqVFO_A
                If Not .MouseOver Then
                    .ChangeFrequCommand(1, Increment, .SelectedDigitXtrem)
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Signal 0 drives external PTT, for OP only. Signals 1 and 2 move the selected tuning digit up
    ''' or down on the press edge (Value True) for OP or SWL_Active.
    ''' </summary>
    Private Sub oVFO_Wheel_evSignalChanged(ByVal Signal As Byte, ByVal Value As Boolean) Handles oVFO_Wheel.evSignalChanged

        Select Case Signal

            Case 0
                oPTT.SpaceKeyPTT_X = Value And oClientInfo.MyState = eClientState.OP

            Case 1
                If (oClientInfo.MyState = eClientState.OP Or _
                    oClientInfo.MyState = eClientState.SWL_Active) AndAlso Value Then

                    FreqVFO_A.ShiftSelectedDigit_Up()
                End If

            Case 2
                If oClientInfo.MyState = eClientState.OP Or _
                    oClientInfo.MyState = eClientState.SWL_Active Then

                    If Value Then
                        FreqVFO_A.ShiftSelectedDigit_Down()
                    End If
                End If

        End Select

    End Sub


End Class
