''' <summary>
''' Exports logbook QSOs held by a server to an ADIF file chosen by the user. On load it borrows the
''' INI, network client, client info and language objects from frmMain. Each change of connection,
''' date range or QSL criterion sends an info request; the reply sets the record count, enables
''' Start and bounds the date pickers. Start sends the export criteria; the server answers with a
''' count, and records are then fetched one at a time, each reply triggering the next request. After
''' the last record arrives, a one-second timer writes them all out. Dates travel as hex strings of
''' OLE Automation doubles through the two conversion helpers.
''' </summary>
Public Class frmLogExport

    Private oIniFile As clsIniFile
    Private WithEvents oNetworkClient As clsNetworkClient
    Private oClientInfo As clsClientInfo
    Private oLanguage As clsLanguage
    ''' <summary>
    ''' Enabled only after the last export record arrives, so the file is written on the following
    ''' tick, about a second later, outside the receive handler.
    ''' </summary>
    Private WithEvents tTimer As System.Windows.Forms.Timer = Nothing
    ''' <summary>
    ''' Set by Abort and checked only when the next record arrives, so the transfer stops at the
    ''' first reply after the click.
    ''' </summary>
    Private bFlagAbort As Boolean
    ''' <summary>
    ''' Record count announced by the server in LogExportDataReady; it is the progress bar maximum
    ''' and the last index requested.
    ''' </summary>
    Private NumberOfExportData As Integer
    ''' <summary>
    ''' One-based index of the record most recently requested; it doubles as the progress bar value.
    ''' </summary>
    Private CounterExportData As Integer
    ''' <summary>
    ''' Raw semicolon-separated record strings, in arrival order, until WriteExportADI turns them
    ''' into ADIF.
    ''' </summary>
    Private arExportData As ArrayList
    '----------------------------------------------------------------------------
    '   Formular wird geladen
    '----------------------------------------------------------------------------
    Private Sub frmLogExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Location = frmMain.GetStartPosition(Me)

        With frmMain
            oIniFile = .oIniFile
            oNetworkClient = .oNetworkClient
            oClientInfo = .oClientInfo
            oLanguage = .oLanguage
        End With

        Me.Text = oLanguage.GetString("Logbuch Export")
        LabBegin.Text = oLanguage.GetString("Beginn")
        LabEnde.Text = oLanguage.GetString("Ende")
        BtnAbort.Text = oLanguage.GetString("Abbruch")
        RBtn_QsoAll.Text = oLanguage.GetString("alle QSO's")
        RBtn_QsoWithoutQslSent.Text = oLanguage.GetString("QSO's ohne QSL-Versand")
        CBox_SetQslSent.Text = oLanguage.GetString("QSL-Versand nach Export markieren")
        ' The pickers' original MinDate is kept in Tag so the LogExportInfo handler can widen the
        ' range back before setting new bounds.
        DateBegin.Tag = DateBegin.MinDate
        DateEnd.Tag = DateEnd.MinDate
        arExportData = New ArrayList
        ' Timer definieren
        tTimer = New Timer
        ' Only the interval is set here; the timer stays off until a complete export has been
        ' received.
        tTimer.Interval = 1000
        ' Anzeigezustand umschalten
        SetEnable(oNetworkClient.IsConnected)
    End Sub
#Region "Client Verbindungsstatus"
    Private Sub oNetworkClient_Connect(ByVal State As Boolean) Handles oNetworkClient.Connect
        SetEnable(State)
    End Sub
#End Region
#Region "Interne Funktionen"
    ' Empfangsstufe ändern:   Look up:   FormMain:MenuLogbuchExport_Click in frmMain.vb
    Friend Sub SetEnable(ByVal State As Boolean)

        If State = True Then
            ' Without dates, so the server reports the whole range of matching QSOs, and the reply
            ' sets the picker bounds.
            Me.RequestExportInfo(RBtn_QsoWithoutQslSent.Checked, False)
        Else
            ' When disconnected, the text boxes replace the pickers, and Start stays disabled
            ' until a new info reply arrives.
            TBoxBegin.Visible = Not State
            DateBegin.Visible = State
            TBoxEnd.Visible = Not State
            DateEnd.Visible = State
            Lab_RecordCount.Text = String.Empty
            BtnStart.Enabled = False
        End If
    End Sub
#End Region
    '----------------------------------------------------------------------------
    '   Startzeitpunkt wurde verändert
    '----------------------------------------------------------------------------
    Private Sub DateBegin_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateBegin.CloseUp
        Me.RequestExportInfo(RBtn_QsoWithoutQslSent.Checked, True)
        BtnStart.Focus()
    End Sub
    '----------------------------------------------------------------------------
    '    Endzeitpunkt wurde verändert
    '----------------------------------------------------------------------------
    Private Sub DateEnd_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateEnd.CloseUp
        Me.RequestExportInfo(RBtn_QsoWithoutQslSent.Checked, True)
        BtnStart.Focus()
    End Sub
    '----------------------------------------------------------------------------
    '     Welches Exportkriterium gewählt wurde
    '----------------------------------------------------------------------------
    Private Sub RBtn_QsoWithoutQslSent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBtn_QsoWithoutQslSent.CheckedChanged
        ' Marking QSLs as sent only applies to the "without QSL sent" selection, so the box is
        ' cleared and locked otherwise.
        If RBtn_QsoWithoutQslSent.Checked = True Then
            CBox_SetQslSent.Enabled = True
        Else
            CBox_SetQslSent.Checked = False
            CBox_SetQslSent.Enabled = False
        End If
        Me.RequestExportInfo(RBtn_QsoWithoutQslSent.Checked, True)
        '' Jetzt  kann man den Start Button betätigen !
        BtnStart.Focus()
    End Sub
    '----------------------------------------------------------------------------
    '    Es gibt 11 UserDef Felder zur Verfügung die von TRX-4M verwendet wurden
    '     Für den standard reichen folgende :
    '   Den Abschluss in einer ADIF Datei ist :     <EOH> Ende Header
    '   NUR für klarheit :   fieldname:length
    '       USERDEF1:15:C<MY_CALL_USED>N
    '       USERDEF2:7<LOCATOR>
    '       USERDEF3:3<DOK>
    '       USERDEF4:7<ANT_TYPE>
    '       USERDEF5:9<QSL_CLUB>Y
    '       USERDEF6:7<QSL_OP>Y
    '       USERDEF7:13<QSL_SENT_DATE>010100000000.0
    '       USERDEF8:14<QSL_RCVD_DATE>011005911127.80
    '       USERDEF9:9<CALL_HOME>
    '       USERDEF10:13<CALL_PRAEFIX></CALL_PRAEFIX>
    '       USERDEF11:11<CALL_SUFFIX></CALL_SUFFIX>
    '       <EOH>
    '----------------------------------------------------------------------------
    Private Sub RequestExportInfo(ByVal WithoutQslSent As Boolean, ByVal WithDate As Boolean)
        ' The criterion goes as "0" or "1": True widens to -1, and -1 And 1 gives 1; False gives
        ' 0.
        If WithDate = False Then
            oNetworkClient.SendDataTCP(eTeleDef.RequLogExportInfo, CInt(WithoutQslSent And &H1).ToString)
        Else
            ' Both bounds have their time of day removed. The end is moved to the following
            ' midnight so QSOs on the chosen last day fall before it; a pick at 14:30 becomes
            ' midnight plus one day.
            oNetworkClient.SendDataTCP(eTeleDef.RequLogExportInfo, CInt(WithoutQslSent And &H1).ToString, DoubleToHexString(DateBegin.Value.Subtract(DateBegin.Value.TimeOfDay).ToOADate), DoubleToHexString(DateEnd.Value.Subtract(DateEnd.Value.TimeOfDay).AddDays(1).ToOADate))
        End If
    End Sub
#Region "TCP Kommunikation"
    '----------------------------------------------------------------------------
    '   Hier wird der Export gestartet
    '----------------------------------------------------------------------------
    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim sPath As String = String.Empty

        With DlgSaveFile
            .Filter = "File|*.adi"
            .AddExtension = True
            ' A stored directory is used only if it still exists; otherwise the dialog opens with
            ' its own defaults.
            If oIniFile.GetInfoString("ADIF_Export", "Path", sPath) = True AndAlso IO.Directory.Exists(sPath) = True Then
                ' Adds a separator only when the stored path does not already end in "\", as with
                ' a drive root.
                .FileName = IO.Path.Combine(sPath, frmLogbuch.BookName & "_" & frmMain.oClientInfo.MyUserCall & ".adi")
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The chosen directory is saved before the request is sent, so the next export
                ' starts there even if this one is aborted.
                oIniFile.SetInfoString("ADIF_Export", "Path", IO.Path.GetDirectoryName(.FileName))
                ' Same criteria and date encoding as the info request, plus the mark-as-sent flag
                ' as "0" or "1". The server's reply is LogExportDataReady.
                oNetworkClient.SendDataTCP(eTeleDef.CreateLogExportData, CInt(RBtn_QsoWithoutQslSent.Checked And &H1).ToString, CInt(CBox_SetQslSent.Checked And &H1).ToString, DoubleToHexString(DateBegin.Value.Subtract(DateBegin.Value.TimeOfDay).ToOADate), DoubleToHexString(DateEnd.Value.Subtract(DateEnd.Value.TimeOfDay).AddDays(1).ToOADate))
                ' Start stays off and Abort on until the transfer ends, is aborted, or the server
                ' reports zero records.
                BtnStart.Enabled = False
                BtnAbort.Enabled = True
            End If
            .Dispose()
        End With
    End Sub
    '----------------------------------------------------------------------------
    '   Abbruch des Exports
    '----------------------------------------------------------------------------
    Private Sub BtnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbort.Click
        bFlagAbort = True
    End Sub
    ''' <summary>
    ''' Verteilt die empfangenen Pakete
    ''' </summary>
    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP
        ' Errors in parsing or UI updates are shown through frmMain instead of escaping the
        ' network event.
        Try
            ReceiveDataTCP_Worker(Command, Data)
        Catch ex As Exception
            frmMain.ExeptionMessage(ex.Message & vbCr & vbCr & ex.StackTrace.ToString)
        End Try
    End Sub
    Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)
        Select Case Command
            Case eTeleDef.LogExportInfo
                ' Field 0 is read as a Boolean, 1 and 2 are hex-encoded begin and end dates, and 3
                ' is the number of matching records.
                Dim oStringSplit As New clsStringSplit(Data, ";"c)
                Dim tBegin As String = oStringSplit.GetStr(1)
                Dim tEnde As String = oStringSplit.GetStr(2)
                ' Any exception here is caught and shown in oNetworkClient_ReceiveDataTCP.
                Dim nRecords As Integer = oStringSplit.GetInt(3)
                Dim sBegin As DateTime
                Dim sEnde As DateTime

                Lab_RecordCount.Text = nRecords.ToString
                ' A count of zero disables Start; any nonzero count enables it.
                BtnStart.Enabled = CBool(nRecords)
                ' If either bound is missing, the pickers are hidden, because no valid range
                ' exists to limit them.
                If tBegin = String.Empty Or tEnde = String.Empty Then
                    TBoxBegin.Visible = True
                    DateBegin.Visible = False
                    TBoxEnd.Visible = True
                    DateEnd.Visible = False
                Else
                    sBegin = DateTime.FromOADate(HexStringToDouble(tBegin))
                    sEnde = DateTime.FromOADate(HexStringToDouble(tEnde))
                    TBoxBegin.Visible = False
                    DateBegin.Visible = True
                    TBoxEnd.Visible = False
                    DateEnd.Visible = True
                    ' The picker values and bounds are rewritten only when field 0 is False;
                    ' otherwise the user's current selection stays.
                    If oStringSplit.GetBool(0) = False Then
                        ' The range is widened back to the stored minimum and the latest allowed
                        ' date before assigning Value. Assigning a date outside the current MinDate
                        ' to MaxDate throws, and the new range may lie outside the old one.
                        ' Narrowing comes only after Value is set.
                        DateBegin.MinDate = CDate(DateBegin.Tag)
                        DateBegin.MaxDate = DateTimePicker.MaximumDateTime
                        DateEnd.MinDate = CDate(DateEnd.Tag)
                        DateEnd.MaxDate = DateTimePicker.MaximumDateTime
                        DateBegin.Value = sBegin
                        DateEnd.Value = sEnde
                        DateBegin.MinDate = sBegin
                        DateBegin.MaxDate = sEnde
                        DateEnd.MinDate = sBegin
                        DateEnd.MaxDate = sEnde
                    End If
                End If
            Case eTeleDef.LogExportDataReady
                ' CInt throws on non-numeric data; the exception reaches the message in
                ' oNetworkClient_ReceiveDataTCP.
                NumberOfExportData = CInt(Data)
                If NumberOfExportData > 0 Then
                    ProgBarExport.Minimum = 0
                    ProgBarExport.Maximum = NumberOfExportData
                    ProgBarExport.Value = 0
                    arExportData.Clear()
                    ' Records are numbered from 1. For a count of 3, requests go out for 1, 2 and
                    ' 3, each sent only after the previous reply.
                    CounterExportData = 1
                    ' Cleared here so an Abort click from an earlier run does not end this
                    ' transfer.
                    bFlagAbort = False
                    oNetworkClient.SendDataTCP(eTeleDef.RequLogExportData, CounterExportData.ToString)
                Else
                    BtnStart.Enabled = True
                    BtnAbort.Enabled = False
                End If

            Case eTeleDef.LogExportData
                If bFlagAbort = False Then
                    ' Counter and progress value match, so the bar reaches Maximum on the last
                    ' record.
                    ProgBarExport.Value = CounterExportData
                    arExportData.Add(Data)
                    If CounterExportData < NumberOfExportData Then
                        CounterExportData += 1
                        oNetworkClient.SendDataTCP(eTeleDef.RequLogExportData, CounterExportData.ToString)
                    Else
                        ' Counter equal to the announced count means every record is stored; no
                        ' further request is sent.
                        tTimer.Enabled = True
                    End If
                Else
                    ' Aborting sends no further request, discards what was collected and restores
                    ' the buttons for a new attempt.
                    ProgBarExport.Value = 0
                    arExportData.Clear()
                    BtnStart.Enabled = True
                    BtnAbort.Enabled = False
                End If
        End Select
    End Sub
#End Region

    Private Sub tTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tTimer.Tick

        ' Turned off first so the write runs once per completed transfer.
        tTimer.Enabled = False

        ' Uses the name last chosen in the save dialog in BtnStart_Click.
        WriteExportADI(DlgSaveFile.FileName, arExportData)
        ProgBarExport.Value = 0
        arExportData.Clear()
        BtnStart.Enabled = True
        BtnAbort.Enabled = False

    End Sub
    Private Sub WriteExportADI(ByVal FileName As String, ByVal Data As ArrayList)
        Dim sProg As String = My.Application.Info.ProductName
        Dim sVer As String = String.Format("{0}", My.Application.Info.Version.ToString)
        Dim oSW As IO.StreamWriter = Nothing
        Dim Index As Integer
        Try
            ' False overwrites an existing file. If it cannot be opened, the error is shown and
            ' nothing is written.
            oSW = New IO.StreamWriter(FileName, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
        ' Local time as yyyyMMdd HHmmss, with month, day and time parts zero-padded to two digits.
        Dim tDate As String = Now.Year.ToString & Now.Month.ToString("d2") & Now.Day.ToString("d2") & " " & Now.Hour.ToString("d2") & Now.Minute.ToString("d2") & Now.Second.ToString("d2")
        oSW.WriteLine("")
        oSW.WriteLine(ADIF_String("ADIF_VER", "3.0.4"))
        oSW.WriteLine(ADIF_String("PROGRAMID", sProg))
        oSW.WriteLine(ADIF_String("PROGRAMVERSION", sVer))
        oSW.WriteLine(ADIF_String("CREATED_TIMESTAMP", tDate))
        ' Each USERDEF header entry declares a non-standard field used in the records; entries
        ' with {Y,N} list the allowed values.
        oSW.WriteLine(ADIF_String("USERDEF1", "MY_CALL_USED,{Y,N}"))
        oSW.WriteLine(ADIF_String("USERDEF2", "LOCATOR"))
        oSW.WriteLine(ADIF_String("USERDEF3", "DOK"))
        oSW.WriteLine(ADIF_String("USERDEF4", "ANT_TYPE"))
        oSW.WriteLine(ADIF_String("USERDEF5", "QSL_CLUB,{Y,N}"))
        oSW.WriteLine(ADIF_String("USERDEF6", "QSL_OP,{Y,N}"))
        oSW.WriteLine(ADIF_String("USERDEF7", "QSL_SENT_DATE"))
        oSW.WriteLine(ADIF_String("USERDEF8", "QSL_RCVD_DATE"))
        oSW.WriteLine(ADIF_String("USERDEF9", "CALL_HOME"))
        oSW.WriteLine(ADIF_String("USERDEF10", "CALL_PRAEFIX"))
        oSW.WriteLine(ADIF_String("USERDEF11", "CALL_SUFFIX"))
        oSW.WriteLine("<EOH>")
        oSW.WriteLine("")

        For Index = 0 To Data.Count - 1
            ' Keeps the form responsive while many records are written.
            Application.DoEvents()
            ' Fields used by index: 0 date, 1 time, 2–4 call prefix, home call and suffix, 5
            ' operator, 6–7 reports, 8–12 name, QTH, DOK, locator, comment, 13 frequency, 14 mode,
            ' 15–17 power, antenna and azimuth, 18–22 flags and QSL dates.
            Dim oStringSplit As clsStringSplit = New clsStringSplit(CStr(Data.Item(Index)), ";"c)
            oSW.WriteLine(ADIF_String("QSO_DATE", oStringSplit.GetStr(0)))
            oSW.WriteLine(ADIF_String("TIME_ON", oStringSplit.GetStr(1)))
            oSW.WriteLine(ADIF_String("MY_CALL_USED", YesNoState(oStringSplit.GetStr(18))))
            Dim tCall As String = String.Empty

            ' The full call joins prefix, home call and suffix with "/", skipping empty parts:
            ' "P","H","S" gives "P/H/S", and an empty prefix gives "H/S".
            If oStringSplit.GetStr(2) <> String.Empty Then
                tCall = oStringSplit.GetStr(2) & "/"
            End If
            tCall &= oStringSplit.GetStr(3)
            If oStringSplit.GetStr(4) <> String.Empty Then
                tCall &= "/" & oStringSplit.GetStr(4)
            End If
            oSW.WriteLine(ADIF_String("CALL", tCall))
            oSW.WriteLine(ADIF_String("CALL_PRAEFIX", oStringSplit.GetStr(2)))
            oSW.WriteLine(ADIF_String("CALL_HOME", oStringSplit.GetStr(3)))
            oSW.WriteLine(ADIF_String("CALL_SUFFIX", oStringSplit.GetStr(4)))
            oSW.WriteLine(ADIF_String("OPERATOR", oStringSplit.GetStr(5)))
            oSW.WriteLine(ADIF_String("STATION_CALLSIGN", frmLogbuch.BookName))
            Dim Mode As String = oStringSplit.GetStr(14)
            ' USB and LSB are written as mode SSB with the sideband as submode; any other mode is
            ' copied unchanged.
            If Mode = "USB" Or Mode = "LSB" Then
                oSW.WriteLine(ADIF_String("MODE", "SSB"))
                oSW.WriteLine(ADIF_String("SUBMODE", Mode))
            Else
                oSW.WriteLine(ADIF_String("MODE", Mode))
            End If
            oSW.WriteLine(ADIF_String("FREQ", oStringSplit.GetStr(13)))
            oSW.WriteLine(ADIF_String("NAME", oStringSplit.GetStr(8)))
            oSW.WriteLine(ADIF_String("QTH", oStringSplit.GetStr(9)))
            oSW.WriteLine(ADIF_String("DOK", oStringSplit.GetStr(10)))
            oSW.WriteLine(ADIF_String("LOCATOR", oStringSplit.GetStr(11)))
            oSW.WriteLine(ADIF_String("TX_PWR", oStringSplit.GetStr(15)))
            oSW.WriteLine(ADIF_String("ANT_TYPE", oStringSplit.GetStr(16)))
            ' Negative azimuths are written as an empty field.
            If oStringSplit.GetInt(17) >= 0 Then
                oSW.WriteLine(ADIF_String("ANT_AZ", oStringSplit.GetStr(17)))
            Else
                oSW.WriteLine(ADIF_String("ANT_AZ", String.Empty))
            End If
            oSW.WriteLine(ADIF_String("RST_SENT", oStringSplit.GetStr(6)))
            oSW.WriteLine(ADIF_String("RST_RCVD", oStringSplit.GetStr(7)))
            oSW.WriteLine(ADIF_String("QSL_CLUB", YesNoState(oStringSplit.GetStr(19))))
            oSW.WriteLine(ADIF_String("QSL_OP", YesNoState(oStringSplit.GetStr(20))))
            ' The sent and received flags are derived from the date fields: a non-empty date gives
            ' Y, and the date is also written as is.
            oSW.WriteLine(ADIF_String("QSL_SENT", YesNoState(oStringSplit.GetStr(21))))
            oSW.WriteLine(ADIF_String("QSL_SENT_DATE", oStringSplit.GetStr(21)))
            oSW.WriteLine(ADIF_String("QSL_RCVD", YesNoState(oStringSplit.GetStr(22))))
            oSW.WriteLine(ADIF_String("QSL_RCVD_DATE", oStringSplit.GetStr(22)))
            oSW.WriteLine(ADIF_String("COMMENT", oStringSplit.GetStr(12)))
            oSW.WriteLine("<EOR>")
            oSW.WriteLine("")
            oStringSplit = Nothing
        Next
        With oSW
            .Flush()
            .Close()
            .Dispose()
        End With
        ' The count shown is the number of records collected, not the number checked against the
        ' server.
        MsgBox(oLanguage.GetString("Export von ") & Data.Count.ToString & " QSO's " & oLanguage.GetString("ausgeführt") & " !", MsgBoxStyle.Exclamation)
        ' Asks for fresh info so the record count reflects QSOs the export may have marked as
        ' sent.
        Me.RequestExportInfo(RBtn_QsoWithoutQslSent.Checked, True)
    End Sub

    Private Function YesNoState(ByVal Element As String) As String
        ' Any non-empty text, including "0", yields "Y".
        If Element.Length = 0 Then
            Return "N"
        Else
            Return "Y"
        End If
    End Function
    Private Function ADIF_String(ByVal Key As String, ByVal Data As String) As String
        ' ADIF tags carry the data length, so ADIF_String("MODE","SSB") gives "<MODE:3>SSB", and
        ' an empty value gives "<KEY:0>".
        Return ("<" & Key & ":" & Data.Length.ToString & ">" & Data)
    End Function

    ' Konvertierung der Zeit
    Private Function HexStringToDouble(ByVal ValueStr As String) As Double
        Dim ByteArray(7) As Byte
        Dim Index As Integer

        ' Reverses DoubleToHexString. Each pair of hex characters is one byte in BitConverter
        ' order; any other length leaves the buffer zeroed, so the result is 0.
        If ValueStr.Length = 16 Then
            For Index = 0 To 7
                ByteArray(Index) = Byte.Parse(Mid(ValueStr, Index * 2 + 1, 2), Globalization.NumberStyles.HexNumber)
            Next
        End If

        Return (BitConverter.ToDouble(ByteArray, 0))
    End Function

    Private Function DoubleToHexString(ByVal Value As Double) As String
        Dim Bufer() As Byte = BitConverter.GetBytes(Value)
        Dim Result As String = String.Empty
        Dim Index As Integer

        ' Two uppercase hex digits per byte of the 8-byte double give a 16-character string, the
        ' only length HexStringToDouble decodes.
        For Index = LBound(Bufer) To UBound(Bufer)
            Result &= String.Format("{0:X2}", Bufer(Index))
        Next
        Return (Result)
    End Function
    '----------------------------------------------------------------------------
    '   Freigabe des Speichers
    '----------------------------------------------------------------------------
    Private Sub frmLogExport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        oIniFile = Nothing
        ' Setting a WithEvents field to Nothing also detaches its Connect and ReceiveDataTCP
        ' handlers from this form.
        oNetworkClient = Nothing
        oClientInfo = Nothing
        oLanguage = Nothing
    End Sub
    Public Sub Finish()
        ' Disposes the form through the base class.
        MyBase.Dispose()
    End Sub
End Class
