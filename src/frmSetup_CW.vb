''' <summary>
''' Edits the CW key and sidetone settings held by the objects frmMain owns. Load copies frmMain's
''' references, fills the controls from the stored values, and then clears bFlagInitialize so that
''' most change handlers start writing back. Control handlers push changes into oKeyCW or oAudioOut.
''' Events from oKeyCW and oClientInfo refresh the labels, the traffic light and the speed bar.
''' Activation enables the key and CW audio, deactivation disables them, and closing drops every
''' reference.
''' </summary>
Friend Class frmSetup_CW
    Private oIniFile As clsIniFile
    Private WithEvents oClientInfo As clsClientInfo
    Private oLanguage As clsLanguage
    Private WithEvents oKeyCW As clsKeyCW
    Private WithEvents oAudioOut As clsAudioOutput
    Private oAudioFunctions As clsAudioFunctions

    ''' <summary>
    ''' Stays True until Load finishes. Handlers that test it return early, so filling controls from
    ''' stored values does not write those values back.
    ''' </summary>
    Private bFlagInitialize As Boolean = True

    Private Sub frmSetup_CW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LangString As String = String.Empty
        Dim StringArray() As String = Nothing

        ' These are the same instances frmMain uses, so every change made here takes effect in the
        ' main form too.
        With frmMain
            oIniFile = .oIniFile
            oAudioOut = .oAudioOut
            oAudioFunctions = .oAudioFunctions
            oClientInfo = .oClientInfo
            oLanguage = .oLanguage
            oKeyCW = .oKeyCW
        End With

        ' Language
        Lab_HeadTonFrequ.Text = oLanguage.GetString("Mithörton")
        Lab_HeadCwVolume.Text = oLanguage.GetString("Lautstärke")
        Lab_StationSupport.Text = oLanguage.GetString("CW_Support")

        ' Com-Ports
        StringArray = oKeyCW.Ports
        With CBox_ComKeyCW
            ' An empty Ports array has UBound -1, so no items are added.
            For i As Integer = LBound(StringArray) To UBound(StringArray)
                .Items.Add(StringArray(i))
            Next
            ' Den aktuellen Port bestimmen und entsprechend darstellen
            .SelectedItem = oKeyCW.Port
        End With

        ' True converts to -1 as Short, so -1 And (MyState And 56) keeps the masked bits. For
        ' example, MyState 16 gives 16, which is nonzero, so the label shows. StationSupport True
        ' or KeyEnable False gives 0, which hides it.
        Lab_StationSupport.Visible = CBool(CShort(Not oKeyCW.StationSupport And oKeyCW.KeyEnable) And (oClientInfo.MyState And 56))

        ctlAmpel_CW.State = State2AmpelState(oKeyCW.PortMode)

        ' Speed
        TBar_CwSpeed.Value = (100 - oKeyCW.Speed) * 10
        Lab_SpeedCW.Text = oKeyCW.SpeedBpM.ToString & " BpM"

        ' Tonfrequenz
        If oKeyCW.AudioFrequenz >= TB_TonFreq.Minimum And oKeyCW.AudioFrequenz <= TB_TonFreq.Maximum Then ' Im gültigen Bereich ?
            TB_TonFreq.Value = oKeyCW.AudioFrequenz
            Lab_TonFrequ.Text = oKeyCW.AudioFrequenz.ToString & " Hz"
        End If

        ' Lautstärke
        TBar_CwVolume.Value = oAudioOut.CW_Volume + TBar_CwVolume.Maximum
        Lab_CwVolume.Text = oAudioOut.CW_Volume.ToString & " dB"

        ' Keymode
        If oKeyCW.KeyMode = clsKeyCW.enKeyMode.SingleKey Then
            RBT_Single.Checked = True
        ElseIf oKeyCW.KeyMode = clsKeyCW.enKeyMode.Squeeze Then
            RBT_Squeeze.Checked = True
        Else
            RBT_Single.Checked = True
        End If

        ' Invers
        CBox_InversPaddle.Checked = oKeyCW.PaddleInvers

        ' Key
        CBox_KeyEnable.Checked = oKeyCW.KeyEnable

        ' Key Enable
        CwKeyElements(oKeyCW.KeyEnable)

        ' Keymode
        For Each oControl As Control In Me.GBoxCW.Controls
            If TypeOf (oControl) Is RadioButton Then
                AddHandler CType(oControl, RadioButton).CheckedChanged, AddressOf ModeCW_Changed
            End If
        Next

        ' RxDelay
        TBar_RxDelay.Value = oKeyCW.RxDelay
        ' RxDelay is in milliseconds. For example, 1500 shows as "1.5 sec".
        Lab_RxDelayCW.Text = (TBar_RxDelay.Value / 1000.0F).ToString("0.0") & " sec"

        ' Mithörtongenerator definieren
        frmMain.TonGeneratorInit(eMode.CW)

        bFlagInitialize = False

    End Sub

    ''' <summary>
    ''' The key and CW audio output run only while this form is the active window.
    ''' </summary>
    Private Sub frmSetup_CW_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        oKeyCW.Enable = True
        oAudioOut.CW_Enable = True
    End Sub
    Private Sub frmSetup_CW_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The null checks cover deactivation after FormClosing has cleared the fields.
        If Not IsNothing(oKeyCW) Then oKeyCW.Enable = False
        If Not IsNothing(oAudioOut) Then oAudioOut.CW_Enable = False
    End Sub
    ''' <summary>
    ''' Switching buttons raises CheckedChanged twice, once for each button. Both calls read the
    ''' current state, so KeyMode ends up the same either way.
    ''' </summary>
    Private Sub ModeCW_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        If RBT_Single.Checked = True Then ' Key Mode
            oKeyCW.KeyMode = clsKeyCW.enKeyMode.SingleKey
        ElseIf RBT_Squeeze.Checked = True Then ' Key Mode
            oKeyCW.KeyMode = clsKeyCW.enKeyMode.Squeeze
        End If

    End Sub


    Private Sub CBox_InversPaddle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_InversPaddle.CheckedChanged
        If bFlagInitialize Then Exit Sub

        oKeyCW.PaddleInvers = CBox_InversPaddle.Checked
    End Sub

    Private Sub TBar_CwVolume_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBar_CwVolume.ValueChanged
        Dim Volume As Integer

        If bFlagInitialize Then Return

        ' Lautstärke
        Volume = TBar_CwVolume.Value - TBar_CwVolume.Maximum
        oAudioOut.CW_Volume = Volume
        Lab_CwVolume.Text = oAudioOut.CW_Volume.ToString & " dB"
    End Sub
    Private Sub CBox_ComKeyCW_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_ComKeyCW.SelectedIndexChanged
        oKeyCW.Port = CStr(CBox_ComKeyCW.SelectedItem)
    End Sub
    Private Sub CBox_KeyEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_KeyEnable.CheckedChanged
        If bFlagInitialize Then Exit Sub

        oKeyCW.KeyEnable = CBox_KeyEnable.Checked

        ' Greys out or re-enables the dependent controls to match the stored flag.
        CwKeyElements(oKeyCW.KeyEnable)
    End Sub
    ''' <summary>
    ''' Keeps the traffic light in step with port changes raised by the key object.
    ''' </summary>
    Private Sub oKeyCW_evPortMode(ByVal PortMode As clsKeyCW.ePortMode) Handles oKeyCW.evPortMode
        ctlAmpel_CW.State = State2AmpelState(PortMode)
    End Sub
    Private Sub TBar_CwSpeed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBar_CwSpeed.ValueChanged
        If IsNothing(oKeyCW) Then Exit Sub

        ' Dividing as Double and then CUShort rounds to nearest, with ties to even. Value 205
        ' gives 79.5, which becomes 80. Value 200 gives 80.
        oKeyCW.Speed = CUShort(100 - CDbl(TBar_CwSpeed.Value) / 10)

    End Sub
    Private Sub TBar_RxDelay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBar_RxDelay.ValueChanged
        If bFlagInitialize Then Exit Sub
        If IsNothing(oKeyCW) Then Exit Sub

        ' The label is not set here; oKeyCW_evRxDelay updates it.
        oKeyCW.RxDelay = TBar_RxDelay.Value
    End Sub
    Private Sub oKeyCW_evRxDelay(ByVal Delay As UShort) Handles oKeyCW.evRxDelay
        Lab_RxDelayCW.Text = (Delay / 1000.0F).ToString("0.0") & " sec"
    End Sub
    Private Sub oKeyCW_evSpeed(ByVal Speed As UShort) Handles oKeyCW.evSpeed
        ' Setting Value raises TBar_CwSpeed_ValueChanged. The round trip 100 - (100 - S) * 10 / 10
        ' gives back the same Speed.
        TBar_CwSpeed.Value = (100 - Speed) * 10

        Lab_SpeedCW.Text = oKeyCW.SpeedBpM.ToString & " BpM"
    End Sub
    Private Sub TB_TonFreq_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_TonFreq.ValueChanged
        If bFlagInitialize Then Exit Sub

        ' Stores the value snapped to a 50 Hz step. The bar keeps its raw position, while the
        ' label shows the snapped frequency.
        oKeyCW.AudioFrequenz = SetTonFrequ(TB_TonFreq.Value)
        Lab_TonFrequ.Text = oKeyCW.AudioFrequenz.ToString & " Hz"
    End Sub
    ''' <summary>
    ''' Maps the port state to a light colour. Any state not listed shows Red.
    ''' </summary>
    Private Function State2AmpelState(ByVal State As clsKeyCW.ePortMode) As ctlAmpel.eState

        Select Case State
            Case clsKeyCW.ePortMode.NotReady

                Return ctlAmpel.eState.Red

            Case clsKeyCW.ePortMode.Ready

                Return ctlAmpel.eState.Yellow

            Case clsKeyCW.ePortMode.KeyExist

                Return ctlAmpel.eState.Green

            Case Else

                Return ctlAmpel.eState.Red

        End Select

    End Function
    ''' <summary>
    ''' Rounds to the nearest multiple of 50 within 300..1050, with ties rounding up: 374 gives 350
    ''' and 375 gives 400. Anything below 325 gives 300 and anything from 1025 up gives 1050. The
    ''' chain covers every UShort value, so a value is always returned.
    ''' </summary>
    Private Function SetTonFrequ(ByVal TonFrequ As UShort) As UShort

        If TonFrequ < 325 Then
            Return 300
        ElseIf TonFrequ >= 325 And TonFrequ < 375 Then
            Return 350
        ElseIf TonFrequ >= 375 And TonFrequ < 425 Then
            Return 400
        ElseIf TonFrequ >= 425 And TonFrequ < 475 Then
            Return 450
        ElseIf TonFrequ >= 475 And TonFrequ < 525 Then
            Return 500
        ElseIf TonFrequ >= 525 And TonFrequ < 575 Then
            Return 550
        ElseIf TonFrequ >= 575 And TonFrequ < 625 Then
            Return 600
        ElseIf TonFrequ >= 625 And TonFrequ < 675 Then
            Return 650
        ElseIf TonFrequ >= 675 And TonFrequ < 725 Then
            Return 700
        ElseIf TonFrequ >= 725 And TonFrequ < 775 Then
            Return 750
        ElseIf TonFrequ >= 775 And TonFrequ < 825 Then
            Return 800
        ElseIf TonFrequ >= 825 And TonFrequ < 875 Then
            Return 850
        ElseIf TonFrequ >= 875 And TonFrequ < 925 Then
            Return 900
        ElseIf TonFrequ >= 925 And TonFrequ < 975 Then
            Return 950
        ElseIf TonFrequ >= 975 And TonFrequ < 1025 Then
            Return 1000
        ElseIf TonFrequ >= 1025 Then
            Return 1050
        End If

    End Function
    ''' <summary>
    ''' Only key-related controls are switched. CBox_KeyEnable and the volume bar stay usable, so
    ''' the key can be re-enabled and the volume changed while keying is off.
    ''' </summary>
    Private Sub CwKeyElements(ByVal Enable As Boolean)

        RBT_Single.Enabled = Enable
        RBT_Squeeze.Enabled = Enable
        CBox_InversPaddle.Enabled = Enable
        TB_TonFreq.Enabled = Enable
        Lab_TonFrequ.Enabled = Enable
        TBar_RxDelay.Enabled = Enable
        Lab_RxDelay.Enabled = Enable
        Lab_RxDelayCW.Enabled = Enable
        Lab_HeadTonFrequ.Enabled = Enable
        CBox_ComKeyCW.Enabled = Enable
        TBar_CwSpeed.Enabled = Enable
        Lab_Speed.Enabled = Enable
        Lab_SpeedCW.Enabled = Enable

    End Sub
    ''' <summary>
    ''' Recomputes the visibility formula from Load, using the support flag supplied by the event.
    ''' </summary>
    Private Sub oKeyCW_evStationSupport(ByVal Support As Boolean) Handles oKeyCW.evStationSupport

        Lab_StationSupport.Visible = CBool(CShort(Not Support And oKeyCW.KeyEnable) And (oClientInfo.MyState And 56))

    End Sub
    Private Sub oClientInfo_NewMyState(ByVal State As TrxClient.clsClientInfo.eClientState, ByVal OldState As TrxClient.clsClientInfo.eClientState) Handles oClientInfo.NewMyState

        ' Uses the new State from the event, not oClientInfo.MyState.
        Lab_StationSupport.Visible = CBool(CShort(Not oKeyCW.StationSupport And oKeyCW.KeyEnable) And (State And 56))

    End Sub
    Private Sub oKeyCW_evKeyEnable(ByVal KeyEnable As Boolean) Handles oKeyCW.evKeyEnable

        ' Same formula, taking KeyEnable from the event argument.
        Lab_StationSupport.Visible = CBool(CShort(Not oKeyCW.StationSupport And KeyEnable) And (oClientInfo.MyState And 56))

    End Sub
    Private Sub frmSetup_CW_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Setting WithEvents fields to Nothing detaches their Handles handlers, so key and client
        ' events no longer reach this closing form.
        oIniFile = Nothing
        oAudioOut = Nothing
        oAudioFunctions = Nothing
        oClientInfo = Nothing
        oLanguage = Nothing
        oKeyCW = Nothing

    End Sub
End Class
