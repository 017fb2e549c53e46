Friend Class frmSetup_Audio

#Region "Member"
    Private oIniFile As clsIniFile          'Klasse zum Lesen/Schreiben von ini-Dateien
    'Audio
    Private WithEvents oAudioIn As clsAudioInput           'Klasse Audio Input
    Private WithEvents oAudioOut As clsAudioOutput          'Klasse Audio Output
    Private oAudioFunctions As clsAudioFunctions    'Klasse für Audio Funktionen
    Private WithEvents oAudioRecord As clsAudioRecord        'Klasse Aufnehmen

    Private oLanguage As clsLanguage        'Klasse für Sprachen
    Private bFlagInitialize As Boolean = True
#End Region ' Member

#Region "Form related Events"
    '------------------------------------------------------------------------------------
    'Form Load: Event Form wird geladen
    '------------------------------------------------------------------------------------
    Private Sub frmSetup_Audio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sName As String = String.Empty
        Dim Level As Integer

        'Instanz der Klasse ermitteln von Class Main
        With My.Forms.frmMain
            ' These objects belong to frmMain and are shared. This form only borrows them.
            oIniFile = .oIniFile                    'Klasse zum lesen/Schreiben von ini-Dateien
            oAudioIn = .oAudioIn                    'Für Eingabe von Audio Input über Soundkarte
            oAudioOut = .oAudioOut                  'Für Audio Output über Soundkarte
            oAudioFunctions = .oAudioFunctions
            oAudioRecord = .oAudioRecord

            oLanguage = .oLanguage
        End With

        'Sprache vom Formular einstellen
        Lab_AudioBuffer.Text = oLanguage.GetString("Puffer:")

        'Alle verfügbaren Audio Input Geräte auflisten
        For Each sName In oAudioIn.GetNameDevice
            CBox_AudioIn.Items.Add(sName)
        Next
        ' A value of -1 leaves the box empty. A value outside the item list makes ComboBox throw.
        CBox_AudioIn.SelectedIndex = oAudioIn.GetIndexDevice

        'Alle verfügbaren Audio Output Geräte auflisten
        For Each sName In oAudioOut.GetNameDevice
            CBox_AudioOut.Items.Add(sName)
        Next
        CBox_AudioOut.SelectedIndex = oAudioOut.GetIndexDevice

        ' If DelayMode matches none of the three modes, no delay button is checked. The Rx rate
        ' buttons sit in Panel1, so they form a group separate from the delay buttons.
        Select Case oAudioOut.DelayMode
            Case clsAudioOutput.enDelayMode.Delay1
                RBtn_Delay1.Checked = True
            Case clsAudioOutput.enDelayMode.Delay2
                RBtn_Delay2.Checked = True
            Case clsAudioOutput.enDelayMode.Delay3
                RBtn_Delay3.Checked = True
        End Select

        'Audio Format einstellen
        If oAudioFunctions.RxFormat = WaveFormatType.WAVE_FORMAT_08M08 Then
            RBtn_Rx_08.Checked = True
        Else
            RBtn_Rx_16.Checked = True
        End If

        'Audio Format einstellen
        If oAudioFunctions.TxFormat = WaveFormatType.WAVE_FORMAT_08M08 Then
            RBtn_Tx_08.Checked = True
        Else
            RBtn_Tx_16.Checked = True
        End If

        'Tracker Balon aufnehmen einstellen
        Level = TBar_Audio.Maximum / 2
        ' The centre is Maximum / 2 = 25. An AttTx of -5 gives a slider value of 30, and an AttRx
        ' of -5 gives 20. Only values from -25 to -1 are mapped. Any other value, including 0,
        ' leaves the slider centred. AttTx is checked first.
        If (oAudioRecord.AttTx >= (0 - Level)) And (oAudioRecord.AttTx < 0) Then
            TBar_Audio.Value = (oAudioRecord.AttTx * -1) + Level
        ElseIf (oAudioRecord.AttRx >= (0 - Level)) And (oAudioRecord.AttRx < 0) Then
            TBar_Audio.Value = Level - (oAudioRecord.AttRx * -1)
        Else
            TBar_Audio.Value = Level
        End If

        'Initialisierung ist abgeschlossen
        bFlagInitialize = False
    End Sub

    '------------------------------------------------------------------------------------
    'Form Activated: Event Form Aktiviert aktivieren wenn Setup-Fenster aktiviert wird
    '------------------------------------------------------------------------------------
    Private Sub frmSetup_Audio_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'Pegel Anzeige aktiviern
        oAudioIn.LevelEnable = True
        ' There is no Nothing check here, so this relies on Load having already set the fields.
        oAudioOut.LevelEnable = True
    End Sub

    '------------------------------------------------------------------------------------
    'Form Deactivate: Event Form Deaktiviert deaktivieren wenn Setup-Fenster geschlossen wird
    '------------------------------------------------------------------------------------
    Private Sub frmSetup_Audio_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        'Pegel Anzeige deaktivieren
        If IsNothing(oAudioIn) = False Then
            ' Deactivate can follow FormClosing, which clears these fields, so each one is tested
            ' first.
            oAudioIn.LevelEnable = False
        End If
        If IsNothing(oAudioOut) = False Then
            oAudioOut.LevelEnable = False
        End If

        'Audio Output Stoppen
        If IsNothing(oAudioOut) = False Then
            ' Leaving the window stops playback and closes recording. Activated turns only the
            ' meters back on.
            oAudioOut.PlayStop()
        End If

        'Aufnehmen schließen
        If IsNothing(oAudioRecord) = False Then
            oAudioRecord.Close()
        End If
    End Sub
#End Region ' Form related Events

#Region "Class Events"
    '------------------------------------------------------------------------------------
    'Object oAudioIn: Änderung Eingang Auswahl
    '------------------------------------------------------------------------------------
    Private Sub CBox_AudioIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_AudioIn.SelectedIndexChanged
        ' Setting SelectedIndex in Load fires this event. The flag keeps that from reopening the
        ' device and rewriting the settings file.
        If bFlagInitialize = False Then
            ' The device name is saved only when OpenDevice returns True, so a failed open keeps
            ' the previously saved choice. The name is stored rather than the index.
            If (oAudioIn.OpenDevice(CBox_AudioIn.SelectedIndex, frmMain.WaveFormatType) = True) Then
                'Audio Input speichern
                oIniFile.SetInfoString("Audio", "Input", CBox_AudioIn.SelectedItem)
            End If
        End If
    End Sub

    '------------------------------------------------------------------------------------
    'Object oAudioOut: Änderung Ausgang Auswahl
    '------------------------------------------------------------------------------------
    Private Sub CBox_AudioOut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_AudioOut.SelectedIndexChanged
        If bFlagInitialize = False Then
            If (oAudioOut.OpenDevice(CBox_AudioOut.SelectedIndex, frmMain.WaveFormatType) = True) Then
                'Audio Output speichern
                oIniFile.SetInfoString("Audio", "Output", CBox_AudioOut.SelectedItem)
            End If
        End If
    End Sub

    '------------------------------------------------------------------------------------
    'Object oAudioIn: Eingangspegel <--- Class Audio Input
    '------------------------------------------------------------------------------------
    Private Sub oAudioIn_InLevel(ByVal Level As UInteger) Handles oAudioIn.InLevel
        ' The level word packs two fields. The low 8 bits are the meter value and bit 16 is the
        ' overload flag. For example, &H10040 shows 64 on the meter and lights the lamp.
        ctlInLevel.Value = Level And &HFFL
        LED_Overload_Input.State = (Level And &H10000L) <> 0     'Overload ?
    End Sub

    '------------------------------------------------------------------------------------
    'Object OAudioOut: Ausgangspegel <--- Class Audio Output
    '------------------------------------------------------------------------------------
    Private Sub oAudioOut_OutLevelA(ByVal Level As UInteger) Handles oAudioOut.OutLevelA
        ' The output level uses the same packing as the input level: the low byte is the meter
        ' value and bit 16 is the overload flag.
        ctlOutLevel.Value = Level And &HFFL
        LED_Overload_Output.State = (Level And &H10000L) <> 0     'Overload ?
    End Sub
#End Region ' Class Events

#Region "Control Events"
    '------------------------------------------------------------------------------------
    'Tracker Balon
    '------------------------------------------------------------------------------------
    Private Sub TBar_Audio_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBar_Audio.ValueChanged
        Dim Level As Integer
        Dim RelLevel As Integer = 0
        Dim TxLevel As Integer = 0

        'Pegel Bereich ermitteln
        Level = TBar_Audio.Maximum / 2
        ' Only one side is ever attenuated and the other stays at 0 dB. A value of 30 gives Tx -5
        ' dB, a value of 20 gives Rx -5 dB, and 25 gives 0 dB on both.
        If TBar_Audio.Value < Level Then                        'Rx
            RelLevel = (Level - TBar_Audio.Value) * -1
        ElseIf TBar_Audio.Value > Level Then                    'Tx
            TxLevel = (TBar_Audio.Value - Level) * -1
        End If

        Lab_TxLevel.Text = TxLevel.ToString + " dB"             'Sendung
        Lab_RxLevel.Text = RelLevel.ToString + " dB"            'Empfang

        'Pegel anpassen
        If ((bFlagInitialize = False) And (IsNothing(oAudioRecord) = False)) Then
            With oAudioRecord
                .AttRx() = RelLevel
                .AttTx() = TxLevel
            End With
        End If
    End Sub

    'RadioButton LINE Delay1 checked
    Private Sub RBtn_Delay1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Delay1.CheckedChanged
        ' These handlers are not guarded by bFlagInitialize, so Load writes the current mode back
        ' once. The Checked test ignores the event raised by the button that is being unchecked.
        If RBtn_Delay1.Checked = True Then
            oAudioOut.DelayMode = clsAudioOutput.enDelayMode.Delay1
        End If
    End Sub

    'RadioButton LINE Delay2 checked
    Private Sub RBtn_Delay2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Delay2.CheckedChanged
        If RBtn_Delay2.Checked = True Then
            oAudioOut.DelayMode = clsAudioOutput.enDelayMode.Delay2
        End If
    End Sub

    'RadioButton LINE Delay3 checked
    Private Sub RBtn_Delay3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Delay3.CheckedChanged
        If RBtn_Delay3.Checked = True Then
            oAudioOut.DelayMode = clsAudioOutput.enDelayMode.Delay3
        End If
    End Sub

    'Audio Rx Format ändern
    Private Sub RBtn_Rx_08_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Rx_08.CheckedChanged
        If RBtn_Rx_08.Checked = True Then
            oAudioFunctions.RxFormat = WaveFormatType.WAVE_FORMAT_08M08
        End If
    End Sub
    'Audio Rx Format ändern
    Private Sub RBtn_Rx_16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Rx_16.CheckedChanged
        If RBtn_Rx_16.Checked = True Then
            ' The 128 KBit/sec choice maps to WAVE_FORMAT_08M16.
            oAudioFunctions.RxFormat = WaveFormatType.WAVE_FORMAT_08M16
        End If
    End Sub

    'Audio Tx Format ändern
    Private Sub RBtn_Tx_08_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Tx_08.CheckedChanged
        If RBtn_Tx_08.Checked = True Then
            oAudioFunctions.TxFormat = WaveFormatType.WAVE_FORMAT_08M08
        End If
    End Sub
    'Audio Tx Format ändern
    Private Sub RBtn_Tx_16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Tx_16.CheckedChanged
        If RBtn_Tx_16.Checked = True Then
            oAudioFunctions.TxFormat = WaveFormatType.WAVE_FORMAT_08M16
        End If
    End Sub
#End Region ' Control Events

    Private Sub frmSetup_Audio_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This clears only this form's references and does not dispose the shared objects. Setting
        ' the WithEvents fields to Nothing also detaches the level handlers.
        oIniFile = Nothing          'Klasse zum Lesen/Schreiben von ini-Dateien

        'Audio
        oAudioIn = Nothing           'Klasse Audio Input
        oAudioOut = Nothing          'Für Audio Output über Soundkarte
        oAudioFunctions = Nothing    'Klasse für Audio Funktionen
        oAudioRecord = Nothing

        oLanguage = Nothing
    End Sub

End Class
