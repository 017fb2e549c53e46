''' <summary>
''' A setup form that binds WAV clips to the F1–F6 buttons for the current mode (Fone or CW), plays
''' and deletes them, and records QSOs into a temporary folder. On Load it takes the shared audio,
''' INI, CAT and language objects from frmMain. The RecorderMode property drives the form: a change
''' stops playback, closes any recording, empties the temp folder and relabels the buttons.
''' GetKeyAudioFile turns the mode into an INI section and an audio folder, and every assign, play
''' and delete step goes through it. Audio and CW events reach the recorder only while the mode
''' matches and this form is frmMain's active child.
''' </summary>
Friend Class frmSetup_FKeys

    ' API
    Private Declare Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As Integer, _
                          Optional ByVal pszSubAppName As String = vbNullString, _
                          Optional ByVal pszSubIdList As String = vbNullString) As Integer


    ' Declaration
    Private oIniFile As clsIniFile
    ''' <summary>
    ''' Raises InData. Those blocks are recorded only in Fone mode.
    ''' </summary>
    Private WithEvents oAudioIn As clsAudioInput
    ''' <summary>
    ''' PlayCall holds the name of the key that is playing. The PlayFile event recolors that button
    ''' and mutes the transmit path.
    ''' </summary>
    Private WithEvents oAudioOut As clsAudioOutput
    Private oAudioFunctions As clsAudioFunctions
    ''' <summary>
    ''' The Record event reports when recording starts and stops, and drives the color of
    ''' Cmd_RecQSO.
    ''' </summary>
    Private WithEvents oAudioRecord As clsAudioRecord
    Private oCatInterface As clsCatInterface
    ''' <summary>
    ''' Raises evCwDataBlock. Those blocks are recorded only in CW mode.
    ''' </summary>
    Private WithEvents oKeyCW As clsKeyCW
    Private oLanguage As clsLanguage
    Private WithEvents fMain As frmMain

    ' Private Vars
    Private KeyPressed As Boolean

    ''' <summary>
    ''' Pairs an INI section name with a folder path relative to frmMain.EnvironPath, as returned by
    ''' GetKeyAudioFile.
    ''' </summary>
    Private Structure strucAudioFileKeyInfo
        Dim Key As String
        Dim FilePath As String
    End Structure

    ''' <summary>
    ''' Folder for QSO recordings. It is created on Load, emptied on every mode change, deleted on
    ''' Dispose and set to Nothing after that.
    ''' </summary>
    Private TempDirInfo As IO.DirectoryInfo = Nothing

#Region "Common Form Options"
    ''' <summary>
    ''' Backing field for RecorderMode. Write it only through the property, so that a change
    ''' triggers the reset.
    ''' </summary>
    Private lcRecorderMode As clsAudioRecord.eRecorderMode
    Private bFlagInitialize As Boolean = True

    ''' <summary>
    ''' Copies the shared object references before anything else, because the other handlers use
    ''' them. CreateDirectory returns the existing folder when it is already there.
    ''' </summary>
    Private Sub frmSetup_FKeys_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim KeyName As String = String.Empty

        fMain = frmMain
        With frmMain
            oIniFile = .oIniFile
            oAudioIn = .oAudioIn
            oAudioOut = .oAudioOut
            oAudioFunctions = .oAudioFunctions
            oCatInterface = .oCatInterface
            oKeyCW = .oKeyCW
            oLanguage = .oLanguage

            oAudioRecord = .oAudioRecord
        End With

        ' Verzeichnis anlegen (wenn ungültig)
        TempDirInfo = IO.Directory.CreateDirectory(frmMain.EnvironPath & "\Temp")

        ' Events eintragen
        Dim c As Control
        For Each c In GBox_Recorder.Controls
            If TypeOf c Is Button Then
                ' InStr returns a 1-based position, and any non-zero value counts as True. So
                ' every button whose name contains "F" anywhere gets the handlers. MouseDown and
                ' KeyDown filter again with IsNameF1ToF6.
                If InStr(c.Name, "F") Then
                    AddHandler c.MouseDown, AddressOf Buttons_MouseDown
                    AddHandler c.DragEnter, AddressOf Buttons_DragEnter
                    AddHandler c.DragDrop, AddressOf Buttons_DragDrop
                    AddHandler c.KeyDown, AddressOf Buttons_KeyDown
                End If
            End If
        Next

        bFlagInitialize = False
    End Sub

    ''' <summary>
    ''' Runs on every activation. Setting RecorderMode to its current value does nothing, so
    ''' recordings survive reactivation unless the radio's mode has changed.
    ''' </summary>
    Private Sub frmSetup_FKeys_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Aufnahmeknopf aktivieren/deaktivieren
        Cmd_RecQSO.Enabled = TempDirInfo.Exists

        ' Changing Checked also raises the CheckedChanged handlers, which set RecorderMode and
        ' switch the CW keyer to match.
        If oCatInterface.IsCW Then
            RBtn_CW.Checked = True
            RBtn_Fone.Checked = False
            RecorderMode = clsAudioRecord.eRecorderMode.CW
        Else
            RBtn_CW.Checked = False
            RBtn_Fone.Checked = True
            RecorderMode = clsAudioRecord.eRecorderMode.Fone
        End If
    End Sub

    ''' <summary>
    ''' A left click toggles playback of the key. A right click offers to delete the assignment, but
    ''' not for the key that is playing.
    ''' </summary>
    Private Sub Buttons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Button As Button = CType(sender, Button)

        If IsNameF1ToF6(Button.Name) Then

            If e.Button = Windows.Forms.MouseButtons.Left Then
                AudioStart(Button.Name)
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                If oAudioOut.PlayCall <> Button.Name Then
                    DeleteAudioKey(Button)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works as a toggle: pressing the key that is playing stops it. Otherwise it reads the file
    ''' name from the mode's INI section and plays it. For example, with Fone and F2 set to "cq", it
    ''' plays EnvironPath\Audio\Fone\cq.wav. An unassigned key does nothing.
    ''' </summary>
    Private Sub AudioStart(ByVal KeyName As String)
        Dim FileName As String = String.Empty
        Dim b As strucAudioFileKeyInfo

        If oAudioOut.PlayCall <> KeyName Then

            b = GetKeyAudioFile(RecorderMode)

            If oIniFile.GetInfoString(b.Key, KeyName, FileName) Then
                oAudioOut.PlayStart(RecorderMode, frmMain.EnvironPath & b.FilePath & FileName & ".wav", KeyName)
            End If
        Else
            oAudioOut.PlayStop()
        End If
    End Sub

    ''' <summary>
    ''' DeleteAudioFile must run before RemoveInfoString, because it reads this key's INI entry to
    ''' find which file to delete.
    ''' </summary>
    Private Sub DeleteAudioKey(ByVal Control As Button)
        Dim C As Button

        C = Control

        If MsgBox("AudioKey '" & C.Name & "' " & oLanguage.GetString("löschen") & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = vbYes Then

            DeleteAudioFile(C.Name)

            Dim d As strucAudioFileKeyInfo
            d = GetKeyAudioFile(RecorderMode)
            oIniFile.RemoveInfoString(d.Key, C.Name)

            C.Text = C.Name
        End If
        C = Nothing
    End Sub

    ''' <summary>
    ''' Offers a Copy effect only for a single dropped file that opens as a wave file in the same
    ''' format as frmMain.WaveFormatType. In every other case the effect stays None, and the drop is
    ''' refused.
    ''' </summary>
    Private Sub Buttons_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim oAudioPlay As New clsAudioPlay
        Dim flen As Integer
        Dim WaveFormatType As WaveFormatType = WaveFormatType.WAVE_FORMAT_INVALID
        Dim FileNames() As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Funkt. Verzeichnis und Datei muss vorhanden sein
            FileNames = e.Data.GetData(DataFormats.FileDrop)

            If FileNames.Length = 1 Then
                ' Open returns the file's format through its ByRef argument. The file is closed at
                ' once because only the format is needed.
                If oAudioPlay.Open(FileNames(0), WaveFormatType, flen) Then
                    oAudioPlay.Close()

                    'Wenn Dateiformat = aktuelles Format ..
                    If WaveFormatType = frmMain.WaveFormatType Then
                        e.Effect = DragDropEffects.Copy
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the DragEnter checks on the dropped data before File2Button changes the INI and
    ''' copies the file.
    ''' </summary>
    Private Sub Buttons_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim oAudioPlay As New clsAudioPlay
        Dim flen As Integer = 0
        Dim WaveFormatType As WaveFormatType = WaveFormatType.WAVE_FORMAT_INVALID
        Dim FileNames() As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'Funkt. Verzeichnis 
            FileNames = e.Data.GetData(DataFormats.FileDrop)

            If FileNames.Length = 1 Then
                If oAudioPlay.Open(FileNames(0), WaveFormatType, flen) Then
                    oAudioPlay.Close()

                    'Wenn Dateiformat = aktuelles Format ..
                    If WaveFormatType = frmMain.WaveFormatType Then
                        File2Button(sender, FileNames(0))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Delete key on a focused F-button does the same as a right click.
    ''' </summary>
    Private Sub Buttons_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Control As Button

        If e.KeyCode = Keys.Delete Then
            Control = CType(sender, Button)

            If IsNameF1ToF6(Control.Name) Then
                If oAudioOut.PlayCall <> Control.Name Then
                    DeleteAudioKey(Control)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first time the list opens, it gets the temp folder path. Once the window's handle
    ''' exists, the list is only brought to the front.
    ''' </summary>
    Private Sub Cmd_QsoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_QsoList.Click
        With frmListQSO
            If Not .IsHandleCreated Then
                .WaveFilePath = TempDirInfo.FullName
                .Show()
            Else
                .SetTopMost()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Replaces the button's assignment with the dropped file's base name. For example, dropping
    ''' C:\x\hello_world.wav on F3 stores F3=hello_world, labels the button "F3 - hello_ ..." and
    ''' copies the file into the mode's folder.
    ''' </summary>
    Private Sub File2Button(ByVal Control As System.Windows.Forms.Control, ByVal FileName As String)
        Dim b As strucAudioFileKeyInfo

        b = GetKeyAudioFile(RecorderMode)

        ' lösche evtl. bereits vorhandene Datei
        DeleteAudioFile(Control.Name)

        Dim KeyName As String = IO.Path.GetFileNameWithoutExtension(FileName)

        ' The folder check and the copy run only when the INI write succeeds, so a file is never
        ' copied without an entry that points to it.
        If oIniFile.SetInfoString(b.Key, Control.Name, KeyName) Then
            ' Beschriftung aktualisieren
            Control.Text = Control.Name & " - " & CutName(KeyName, 8)

            ' Verz. anlegen falls vergessen
            If Not IO.Directory.Exists(frmMain.EnvironPath & b.FilePath) Then
                IO.Directory.CreateDirectory(frmMain.EnvironPath & b.FilePath)
            End If

            ' Overwrite is allowed. Dropping another file with the same base name replaces the
            ' clip for every key that names it.
            IO.File.Copy(FileName, frmMain.EnvironPath & b.FilePath & "\" & KeyName & ".wav", True)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the WAV of the given key only if no other key in the same INI section names the same
    ''' file. For example, if F1 and F4 both hold "cq", deleting F1 leaves cq.wav on disk. A key
    ''' with no entry deletes nothing.
    ''' </summary>
    Private Sub DeleteAudioFile(ByVal KeyName As String)
        Dim FileName As String = String.Empty
        Dim tmp As String = String.Empty
        Dim AudioKeys() As String = Nothing
        Dim n As Integer
        Dim Used As Boolean = False
        Dim b As strucAudioFileKeyInfo

        b = GetKeyAudioFile(RecorderMode)

        If oIniFile.GetInfoString(b.Key, KeyName, FileName) Then

            ' Wenn eine weitere Referenz auf die Datei in der INI vorhanden ist .. Datei nicht löschen
            If oIniFile.GetInfoStringArray(b.Key, AudioKeys) Then
                ' Skips the key's own entry. Used is OR-ed, so one match anywhere keeps the file.
                For n = LBound(AudioKeys) To UBound(AudioKeys)
                    If KeyName <> AudioKeys(n) Then
                        If oIniFile.GetInfoString(b.Key, AudioKeys(n), tmp) Then
                            Used = (Used Or FileName = tmp)
                        End If
                    End If
                Next
            End If

            If Not Used Then
                IO.File.Delete(frmMain.EnvironPath & b.FilePath & "\" & FileName & ".wav")
            End If
        End If
    End Sub

    ''' <summary>
    ''' True means recording started, and the button turns red. False means it stopped: the new file
    ''' goes into the QSO list if that window is open, and the colors are restored.
    ''' </summary>
    Private Sub oAudioRecord_Record(ByVal RecordState As Boolean, ByVal FileName As String) Handles oAudioRecord.Record

        If RecordState Then
            ' Umfärben ..
            Cmd_RecQSO.BackColor = Color.IndianRed
            Cmd_RecQSO.ForeColor = Color.White

        Else
            ' wenn Formular offen, Item hinzufügen
            If frmListQSO.IsHandleCreated Then
                frmListQSO.AddNewFile2List(FileName)
            End If

            ' Zurückfärben ..
            Cmd_RecQSO.BackColor = BackColor
            Cmd_RecQSO.ForeColor = Color.Black

        End If
    End Sub

    ''' <summary>
    ''' CW blocks are written only while a recording is open, the mode is CW and this form is the
    ''' active child. Fone input follows the same rule in oAudioIn_InData.
    ''' </summary>
    Private Sub oKeyCW_evCwDataBlock(ByVal AudioBuffer As Byte(), ByVal CwBuffer As Byte()) Handles oKeyCW.evCwDataBlock
        If oAudioRecord.IsRecord And (RecorderMode = clsAudioRecord.eRecorderMode.CW) Then
            If frmMain.ActiveChild = frmMain.eActiveChild.Setup_FKeys Then
                oAudioRecord.PutData(AudioBuffer, CwBuffer)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The CW keyer and CW output follow this radio button in both directions. The Fone handler
    ''' only sets the mode and relies on this handler to switch CW off when CW is unchecked.
    ''' </summary>
    Private Sub RBtn_CW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_CW.CheckedChanged
        If RBtn_CW.Checked Then
            oKeyCW.Enable = True
            oAudioOut.CW_Enable = True
            RecorderMode = clsAudioRecord.eRecorderMode.CW
        Else
            oKeyCW.Enable = False
            oAudioOut.CW_Enable = False
        End If
    End Sub

    Private Sub RBtn_Fone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Fone.CheckedChanged
        If RBtn_Fone.Checked Then
            RecorderMode = clsAudioRecord.eRecorderMode.Fone
        End If
    End Sub

    ''' <summary>
    ''' Key codes 112–117 are F1–F6 and map to button names. For example, 113 gives (113-112)+1 = 2,
    ''' which is "F2". F12 toggles a recording, and Escape stops playback.
    ''' </summary>
    Private Sub frmSetup_FKeys_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPressed is set after the first KeyDown and cleared on KeyUp, so a held key with
        ' auto-repeat acts only once.
        If Not KeyPressed Then

            If e.KeyCode >= 112 And e.KeyCode <= 117 Then
                AudioStart("F" & CType((e.KeyCode - 112) + 1, String))
                e.Handled = True

            ElseIf e.KeyCode = Keys.F12 Then
                ' Aufnahme starten/stoppen

                ' Record Keyboard Audio
                If Not oAudioRecord.IsRecord Then
                    ' The third argument is True in CW mode. The file is named by GetTimeStamp in
                    ' the temp folder.
                    oAudioRecord.Open(TempDirInfo.FullName & "\" & GetTimeStamp() & ".wav", frmMain.WaveFormatType, (RecorderMode = clsAudioRecord.eRecorderMode.CW))
                Else
                    oAudioRecord.Close()
                End If

            ElseIf e.KeyCode = Keys.Escape Then
                oAudioOut.PlayStop()
                e.Handled = True
            End If
            KeyPressed = True
        End If
    End Sub

    Private Sub frmSetup_FKeys_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        KeyPressed = False
    End Sub

    ''' <summary>
    ''' Same recording toggle as F12.
    ''' </summary>
    Private Sub Cmd_RecQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_RecQSO.Click
        If Not oAudioRecord.IsRecord Then
            oAudioRecord.Open(TempDirInfo.FullName & "\" & GetTimeStamp() & ".wav", frmMain.WaveFormatType, (RecorderMode = clsAudioRecord.eRecorderMode.CW))
        Else
            oAudioRecord.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns local time as yyyyMMdd_HHmmss. It has one-second resolution, so two recordings
    ''' started in the same second get the same name.
    ''' </summary>
    Private Function GetTimeStamp() As String
        Dim d As Date

        d = Now
        GetTimeStamp = Format$(d.Year, "0000") & Format$(d.Month, "00") & Format$(d.Day, "00") & "_" &
                       Format$(d.Hour, "00") & Format$(d.Minute, "00") & Format$(d.Second, "00")
    End Function

    ''' <summary>
    ''' First recolors the button whose name equals Key. Then, only while this form is the active
    ''' child, a start mutes channel C in Fone mode or channel A in CW mode, and a stop clears both
    ''' mutes.
    ''' </summary>
    Private Sub oAudioOut_PlayFile(ByVal State As Boolean, ByVal Key As String) Handles oAudioOut.PlayFile

        Dim C As Button

        For Each C In GBox_Recorder.Controls
            If TypeOf C Is Button Then
                If C.Name = Key Then
                    If State Then
                        ' Umfärben ..
                        C.BackColor = Color.IndianRed
                        C.ForeColor = Color.White
                    Else
                        ' Zurückfärben ..
                        C.BackColor = BackColor
                        C.ForeColor = Color.Black
                    End If
                End If
            End If
        Next

        If frmMain.ActiveChild = frmMain.eActiveChild.Setup_FKeys Then
            If State Then
                'TX Abwürgen

                ' Die Frage ist was ist das alert oder das call ?
                ' In TX-Sequencer wird das Call abgewürgt.
                ' Oder sollte man Effekte auch abwürgen ??
                ' ich lasse es mal offen ..

                If RecorderMode = clsAudioRecord.eRecorderMode.Fone Then
                    oAudioOut.MuteC = True
                ElseIf RecorderMode = clsAudioRecord.eRecorderMode.CW Then
                    oAudioOut.MuteA = True
                End If
            Else
                'TX freigeben
                oAudioOut.MuteA = False
                oAudioOut.MuteC = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The setter acts only when the value changes. Playback stops and the recording is closed
    ''' before the folder is emptied, so no file in it is still open. The buttons are then
    ''' relabeled, because each mode has its own INI section and folder.
    ''' </summary>
    Private Property RecorderMode() As clsAudioRecord.eRecorderMode
        Get
            Return lcRecorderMode
        End Get
        Set(ByVal Value As clsAudioRecord.eRecorderMode)
            If Value <> lcRecorderMode Then
                lcRecorderMode = Value
                ' Stoppt wiedergabe
                oAudioOut.PlayStop()
                ' Laufende Aufnahme schließen
                oAudioRecord.Close()
                ' Alle Dateien löschen
                ClearAllFilesInDir(TempDirInfo.FullName)
                ' Zeichnet Buttons neu auf .. versch. Verzeichnisse 
                InitFunctionKey(lcRecorderMode)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Deletes only the files directly inside the folder. Subfolders and the folder itself stay.
    ''' </summary>
    Private Sub ClearAllFilesInDir(ByVal DirName As String)
        Dim DirInfo As New IO.DirectoryInfo(DirName)
        Dim FileInfos As IO.FileInfo()
        Dim n As Integer

        ' Alle Files durchlaufen
        FileInfos = DirInfo.GetFiles()
        For n = 0 To FileInfos.Length - 1
            FileInfos(n).Delete()
        Next
    End Sub

    ''' <summary>
    ''' Labels each F1–F6 button from the mode's INI section and resets its colors. Keys with no
    ''' entry show their bare name.
    ''' </summary>
    Private Sub InitFunctionKey(ByVal RecorderMode As clsAudioRecord.eRecorderMode)
        Dim C As Control
        Dim FileName As String = String.Empty
        Dim b As strucAudioFileKeyInfo

        b = GetKeyAudioFile(RecorderMode)

        ' Beschriftungen setzen
        For Each C In GBox_Recorder.Controls
            If TypeOf C Is Button Then
                If IsNameF1ToF6(C.Name) Then

                    If oIniFile.GetInfoString(b.Key, C.Name, FileName) Then
                        C.Text = C.Name & " - " & CutName(FileName, 8)
                    Else
                        C.Text = C.Name
                    End If

                    C.BackColor = BackColor
                    C.ForeColor = Color.Black
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Names longer than Length keep their first Length-2 characters plus " ...". For example, with
    ''' 8, "hello_world" becomes "hello_ ...", and "cq" stays "cq".
    ''' </summary>
    Private Function CutName(ByVal Name As String, ByVal Length As Integer) As String
        If Len(Name) > Length Then
            CutName = Mid$(Name, 1, Length - 2) & " ..."
        Else
            CutName = Name
        End If
    End Function

    ''' <summary>
    ''' True only for exactly two characters: "F" followed by a digit from 1 to 6. "F7", "F10" and
    ''' "Fx" all return False.
    ''' </summary>
    Private Function IsNameF1ToF6(ByVal Name As String) As Boolean
        Dim tmp As Integer

        IsNameF1ToF6 = False

        If Len(Name) = 2 Then
            If Mid$(Name, 1, 1) = "F" And IsNumeric(Mid$(Name, 2, 1)) Then
                tmp = CType(Mid$(Name, 2, 1), Integer)
                IsNameF1ToF6 = (tmp >= 1 And tmp <= 6)
            End If
        End If
    End Function

    ''' <summary>
    ''' Any mode other than Fone or CW returns empty strings, so the INI lookups and paths that use
    ''' them find nothing.
    ''' </summary>
    Private Function GetKeyAudioFile(ByVal RecorderMode As clsAudioRecord.eRecorderMode) As strucAudioFileKeyInfo
        If RecorderMode = clsAudioRecord.eRecorderMode.Fone Then
            GetKeyAudioFile.Key = "AudioKey_Fone"
            GetKeyAudioFile.FilePath = "\Audio\Fone\"
        ElseIf RecorderMode = clsAudioRecord.eRecorderMode.CW Then
            GetKeyAudioFile.Key = "AudioKey_CW"
            GetKeyAudioFile.FilePath = "\Audio\CW\"
        Else
            GetKeyAudioFile.Key = String.Empty
            GetKeyAudioFile.FilePath = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Fone input is written only while a recording is open, the mode is Fone and this form is the
    ''' active child.
    ''' </summary>
    Private Sub oAudioIn_InData(ByVal WaveData() As Byte, ByVal Amplitude As Integer) Handles oAudioIn.InData
        If oAudioRecord.IsRecord And (RecorderMode = clsAudioRecord.eRecorderMode.Fone) Then
            If frmMain.ActiveChild = frmMain.eActiveChild.Setup_FKeys Then
                oAudioRecord.PutData(WaveData)
            End If
        End If
    End Sub

    Private Sub frmSetup_FKeys_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Deletes the temp folder and every recording in it. Mono disposes an MDI child twice, and
        ' the folder is gone after the first time.
        If TempDirInfo Is Nothing Then Exit Sub
        TempDirInfo.Delete(True)
        TempDirInfo = Nothing

        ' Events entfernen übernimmt GC
    End Sub

    ''' <summary>
    ''' Closes any open recording and drops the borrowed references.
    ''' </summary>
    Private Sub frmSetup_FKeys_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ## Main ##
        ' Kopie entfernen
        fMain = Nothing '     As frmMain - ObjektVar

        ' Events entfernen übernimmt GC
        oIniFile = Nothing
        ' Setting a WithEvents field to Nothing detaches its handlers, so the shared objects stop
        ' calling into this form once it closes.
        oAudioIn = Nothing
        oAudioOut = Nothing
        oAudioFunctions = Nothing
        oCatInterface = Nothing
        oKeyCW = Nothing
        oLanguage = Nothing
        ' Laufende Aufnahme schließen
        oAudioRecord.Close()
        oAudioRecord = Nothing
    End Sub
#End Region

End Class
