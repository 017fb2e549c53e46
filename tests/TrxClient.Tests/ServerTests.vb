Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports TrxClient

''' <summary>
''' The client's own classes against the running stand-in station server: frmMain connects to it
''' through its station list, as frmStationList selects a station; logins and commands go out as the
''' forms send them, and the asserts read what frmMain's shared objects show from the answers.
''' The tests share frmMain's connection to the class's server (ServerTestsStation).
''' </summary>
<Collection("UI")>
Public Class ServerTests
    Implements IClassFixture(Of ServerTestsStation)

    Private ReadOnly Server As StationServer
    Private ReadOnly TxWav As String

    Public Sub New(ByVal Station As ServerTestsStation)
        Server = Station.Server
        TxWav = Station.TxWav
        Ui(Sub() Main.Show())
    End Sub

    ''' <summary>
    ''' Login with a wrong password is refused (frmLogin shows why, the client stays logged out);
    ''' the right one logs in: the own record carries the call and the listener state.
    ''' </summary>
    <Fact>
    Public Sub Login_WrongPassword_IsRefused_RightPassword_LogsIn()
        Connect()
        ' The keep-alive's tick reaches frmMain on its own thread, as the other events do.
        Dim UiThreadID As Integer = Ui(Function() Threading.Thread.CurrentThread.ManagedThreadId)
        Dim TickThreadID As Integer = 0
        Dim OnTick As clsNetworkClient.TickEventHandler = Sub() TickThreadID = Threading.Thread.CurrentThread.ManagedThreadId
        Ui(Sub() AddHandler Main.oNetworkClient.Tick, OnTick)
        Assert.True(WaitFor(Function() TickThreadID <> 0, 3000), "no keep-alive tick")
        Ui(Sub() RemoveHandler Main.oNetworkClient.Tick, OnTick)
        Assert.Equal(UiThreadID, TickThreadID)
        ' From logged out: a user already logged in logs out first, as with the menu.
        If Ui(Function() Main.Logout_Item.Enabled) Then
            Ui(Sub() Main.Logout_Item.PerformClick())
            Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.Logout), "no logout")
        End If
        Dim Login As frmLogin = Ui(Function()
                                       Dim f As New frmLogin
                                       f.TBox_Call.Text = "DL1TST"
                                       f.Show()
                                       f.TBox_Password.Text = "9999"
                                       f.Btn_OK.PerformClick()
                                       Return f
                                   End Function)
        Try
            Assert.True(WaitFor(Function() Login.Pan_Result.Visible), "no login result shown")
            Ui(Sub()
                   ' DL1TST has a mail address: a new password may be requested.
                   Assert.True(Login.Lab_PwdRequest.Visible)
                   Assert.Equal(0, CInt(Main.oClientInfo.MyState And (clsClientInfo.eClientState.ActiveUser Or clsClientInfo.eClientState.SWL_Passive)))
                   Assert.Equal(String.Empty, Main.oClientInfo.MyUserCall)
                   Assert.False(Main.Logout_Item.Enabled)
               End Sub)

            ' As the user goes on: OK takes the message away, then the right password, saved.
            Ui(Sub()
                   Login.Btn_OK.PerformClick()
                   Login.CBox_Password.Checked = True
                   Login.TBox_Password.Text = "1234"
                   Login.Btn_OK.PerformClick()
               End Sub)
            Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.SWL_Passive), "not logged in: " & Server.Log)
            Assert.True(WaitFor(Function() Login.IsDisposed OrElse Not Login.Visible), "frmLogin stays open after a good login")
            Ui(Sub()
                   Assert.Equal("DL1TST", Main.oClientInfo.MyUserCall)
                   Assert.Equal(clsClientInfo.eClientState.OP, Main.oClientInfo.MyMaxState)
                   Assert.True(Main.Logout_Item.Enabled)
               End Sub)

            ' The saved password is not in the settings in clear; the next login window shows it.
            Dim Stored As String = String.Empty
            Ui(Sub() Main.oIniFile.GetInfoString("Application", "Password", Stored))
            Assert.NotEqual("1234", Stored)
            Assert.Equal("1234", Ui(Function()
                                       Dim Again As New frmLogin
                                       Again.Show()
                                       Dim Shown As String = Again.TBox_Password.Text
                                       Again.CBox_Password.Checked = False
                                       Again.Close()
                                       Return Shown
                                   End Function))
        Finally
            Ui(Sub() If Not Login.IsDisposed Then Login.Close())
        End Try
    End Sub

    ''' <summary>
    ''' One click on a key of the panel, as the program shows it, sends one telegram: ATT steps
    ''' once in the state sent back and stays there (a window that loaded twice sent two, and the
    ''' second step followed the first).
    ''' </summary>
    <Fact>
    Public Sub PanelKey_OneClick_StepsOnce()
        Connect()
        BecomeOperator()
        Dim Before As Byte = Ui(Function() Main.oCatInterface.ATT)
        Dim Stepped As Byte = Before

        Ui(Sub() Press(TrxClient.My.MyProject.Forms.frmTransceiver.Cmd_ATT))

        Assert.True(WaitFor(Function()
                                Stepped = Main.oCatInterface.ATT
                                Return Stepped <> Before
                            End Function), "ATT not changed: " & Server.Log)
        Threading.Thread.Sleep(500)
        Assert.Equal(Stepped, Ui(Function() Main.oCatInterface.ATT))
    End Sub

    ''' <summary>
    ''' One wheel step on the panel's RF slider sends its new level: the station's value comes back
    ''' in the state and stays.
    ''' </summary>
    <Fact>
    Public Sub LevelSlider_OneStep_ComesBackInTheState()
        Connect()
        BecomeOperator()
        Dim Slider As ctlParameter = Ui(Function() TrxClient.My.MyProject.Forms.frmTransceiver.prmRF)
        Assert.True(WaitFor(Function() Slider.Enabled AndAlso Slider.Valid), "RF slider not usable")
        Dim Sent As Integer = Ui(Function()
                                     Dim Delta As Integer = If(Slider.Value > Slider.MinValue, -120, 120)
                                     Raise("OnMouseWheel", Slider, New MouseEventArgs(MouseButtons.None, 0, 5, 5, Delta))
                                     Return Slider.Value
                                 End Function)
        Assert.True(WaitFor(Function() Main.oCatInterface.GainRF = Sent), "RF gain not at " & Sent & ": " & Server.Log)
        Threading.Thread.Sleep(500)
        Assert.Equal(Sent, CInt(Ui(Function() Main.oCatInterface.GainRF)))
    End Sub

    ''' <summary>
    ''' On the expert PA's connector, chosen with the panel's connector button, the PA button brings
    ''' the station's PA to operate. The transceiver's own connector is chosen again at the end.
    ''' </summary>
    <Fact>
    Public Sub ExpertPA_OnItsConnector_ButtonBringsOperate()
        Connect()
        BecomeOperator()
        Dim Panel As frmTransceiver = Ui(Function() TrxClient.My.MyProject.Forms.frmTransceiver)
        Try
            Ui(Sub() Press(Panel.ctlAntSelect.Lab_B))
            Assert.True(WaitFor(Function() Panel.Cmd_PA_Operate.Enabled), "PA button not released: " & Server.Log)
            Ui(Sub() Press(Panel.Cmd_PA_Operate))
            Assert.True(WaitFor(Function() Main.oExpertPA.WorkState = clsExpertPA.eWorkState.Operate), "PA not in operate: " & Server.Log)
        Finally
            Ui(Sub() Press(Panel.ctlAntSelect.Lab_A))
            WaitFor(Function() (Main.oCatInterface.AntSelect And &H30) = 0)
        End Try
    End Sub

    ''' <summary>
    ''' A line typed in the panel's message window, opened from another user's row of the panel's
    ''' list, reaches that user through the station.
    ''' </summary>
    <Fact>
    Public Sub ChatLine_FromThePanel_ReachesAnotherUser()
        Connect()
        BecomeOperator()
        Dim Lines As New Concurrent.ConcurrentQueue(Of String)
        Dim Other As clsNetworkClient = Ui(Function()
                                               Dim Client As New clsNetworkClient(Nothing, True, CryptKey_TCP)
                                               AddHandler Client.ReceiveDataTCP, Sub(Command As Byte, Data As String) If Command = eTeleDef.ChatMessage Then Lines.Enqueue(Data)
                                               Client.StartConnect(New clsNetworkClient.strucIpAddress With {
                                                   .Address = "127.0.0.1", .Port = CUInt(Server.Port), .Type = clsNetworkClient.enIpType.IPv4})
                                               Return Client
                                           End Function)
        Dim Panel As frmTransceiver = Ui(Function() TrxClient.My.MyProject.Forms.frmTransceiver)
        Try
            Assert.True(WaitFor(Function() Other.IsConnected, 20000), "other user not connected: " & Server.Log)
            Ui(Sub() SendLogin(Other, "DL2SWL", "5678"))
            Dim Row As ListViewItem = Nothing
            Assert.True(WaitFor(Function()
                                    Row = Panel.LV_Connects.Items.Cast(Of ListViewItem).FirstOrDefault(Function(r) r.SubItems("Call").Text = "DL2SWL")
                                    Return Row IsNot Nothing
                                End Function), "other user not in the list: " & Server.Log)
            Ui(Sub()
                   Dim Cell As Drawing.Rectangle = Row.SubItems("Call").Bounds
                   Raise("OnMouseClick", Panel.LV_Connects, New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + Cell.Height \ 2, 0))
                   With TrxClient.My.MyProject.Forms.frmMessageDialog
                       .TBox_Message.Text = "Hallo DL2SWL"
                       Raise("OnKeyDown", .TBox_Message, New KeyEventArgs(Keys.Enter))
                   End With
               End Sub)
            Dim Expected As String = Ui(Function() Main.oClientInfo.MyID) & ";Hallo DL2SWL"
            Assert.True(WaitFor(Function() Lines.Contains(Expected)), "line not received: " & String.Join(" | ", Lines) & " " & Server.Log)
        Finally
            Ui(Sub()
                   Other.Close()
                   TrxClient.My.MyProject.Forms.frmMessageDialog.Close()
               End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' Change of password from its menu item: the station answers OK (the window closes and shows
    ''' its message), and the new password then logs in. The old one is set again at the end.
    ''' </summary>
    <Fact>
    Public Sub ChangePassword_Ok_NewPasswordLogsIn()
        Connect()
        BecomeOperator()
        Dim Dialog As frmPassword = Ui(Function()
                                           Main.Passwort_Item.PerformClick()
                                           Dim f As frmPassword = TrxClient.My.MyProject.Forms.frmPassword
                                           f.TBox_OldPwd.Text = "1234"
                                           f.TBox_NewPwd.Text = "Neu5678"
                                           f.TBox_RetypeNewPwd.Text = "Neu5678"
                                           f.OK.PerformClick()
                                           Return f
                                       End Function)
        Try
            Assert.True(WaitFor(Function() Dialog.IsDisposed), "not changed: " & Ui(Function() Dialog.Lab_ErrorMessage.Text))
            Assert.Equal(1, EndDialogs("MessageBoxForm"))
            Ui(Sub() Main.Logout_Item.PerformClick())
            Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.Logout), "no logout")
            Ui(Sub() SendLogin(Main.oNetworkClient, "DL1TST", "Neu5678"))
            Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.SWL_Passive), "new password refused: " & Server.Log)
        Finally
            ' The station handles a connection's telegrams in turn: the next test's login comes
            ' after this.
            Dim Crypt As New clsSimpleCrypt(CryptKey_Pwd)
            Ui(Sub() Main.oNetworkClient.SendDataTCP(eTeleDef.ChangePwd, Crypt.EnCrypt2String("Neu5678"), Crypt.EnCrypt2String("1234"), Crypt.EnCrypt2String("1234")))
        End Try
    End Sub

    ''' <summary>
    ''' PTT from the button reaches the station in the transmit blocks: the state sent back shows
    ''' the transmitter on, and off again after release.
    ''' </summary>
    <Fact>
    Public Sub ButtonPTT_KeysTheStation_ReleaseUnkeys()
        Connect()
        BecomeOperator()
        ' frmTransceiver releases PTT for the operator with EnablePTT from the station.
        Assert.True(WaitFor(Function() Main.oPTT.Enable), "PTT not enabled for the operator")

        Dim Keyed As Boolean = False
        Dim OnState As clsCatInterface.evTrxStateEventHandler = Sub(State As Byte) If State = 2 Then Keyed = True
        Ui(Sub() AddHandler Main.oCatInterface.evTrxState, OnState)
        Try
            Ui(Sub() Main.oPTT.ButtonPTT = True)
            Assert.True(WaitFor(Function() Keyed), "station did not transmit: " & Server.Log)

            Ui(Sub() Main.oPTT.ButtonPTT = False)
            Assert.True(WaitFor(Function() Main.oCatInterface.TrxState <> 2), "station still transmits")
        Finally
            Ui(Sub()
                   Main.oPTT.ButtonPTT = False
                   RemoveHandler Main.oCatInterface.evTrxState, OnState
               End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' A clip played on the panel while PTT is held goes on air: its samples, not silence, are in
    ''' the station's transmit audio.
    ''' </summary>
    <Fact>
    Public Sub PlayedClip_WithPTT_ReachesTheStation()
        Connect()
        BecomeOperator()
        Assert.True(WaitFor(Function() Main.oPTT.Enable), "PTT not enabled for the operator")
        Dim Clip As String = IO.Path.Combine(IO.Path.GetTempPath, "TrxClip_" & Guid.NewGuid.ToString("N") & ".wav")
        Dim Recorder As New clsAudioRecord
        Recorder.Open(Clip, WaveFormatType.WAVE_FORMAT_08M16, False)
        For Block As Integer = 0 To 7
            Dim Audio(1023) As Byte
            For i As Integer = 0 To 511
                BitConverter.GetBytes(CShort(8000 * Math.Sin(2 * Math.PI * i / 8))).CopyTo(Audio, 2 * i)
            Next
            Recorder.PutData(Audio)
        Next
        Recorder.Close()
        Dim WasOpen As Boolean = Ui(Function() Main.oAudioOut.IsOpen)
        Try
            Ui(Sub()
                   If Not WasOpen Then Assert.True(Main.oAudioOut.OpenDevice(0, Main.WaveFormatType))
                   Main.oPTT.ButtonPTT = True
                   Main.oAudioOut.PlayStart(clsAudioRecord.eRecorderMode.Fone, Clip, "F1")
               End Sub)
            Assert.True(WaitFor(Function() Main.oAudioOut.PlayFileData), "clip does not play")
            Assert.True(WaitFor(Function() Not Main.oAudioOut.PlayFileData), "clip does not end")
        Finally
            Ui(Sub()
                   Main.oPTT.ButtonPTT = False
                   If Not WasOpen Then Main.oAudioOut.Close()
               End Sub)
            IO.File.Delete(Clip)
        End Try
        Threading.Thread.Sleep(500)
        Dim Wav() As Byte = IO.File.ReadAllBytes(TxWav)
        Dim Peak As Integer = Enumerable.Range(0, (Wav.Length - 44) \ 2).Max(Function(i) Math.Abs(CInt(BitConverter.ToInt16(Wav, 44 + 2 * i))))
        Assert.True(Peak > 4000, "no clip in the transmit audio, peak " & Peak.ToString & ": " & Server.Log)
    End Sub

    ''' <summary>
    ''' The operator opens the logbook from its menu item and logs a QSO with the form: it comes
    ''' back from the station as a row with the call, mode and reports of the form.
    ''' </summary>
    <Fact>
    Public Sub LoggedQso_ComesBackAsRowOfTheLogbook()
        Connect()
        BecomeOperator()
        Dim Log As frmLogbuch = Nothing
        Try
            Dim Qso As LoggedQso = LogQso("DL9XYZ", Log)
            Dim Row As ListViewItem = Nothing
            Assert.True(WaitFor(Function()
                                    Row = Log.LV_Logs.Items.Cast(Of ListViewItem).FirstOrDefault(Function(r) r.SubItems(2).Text = "DL9XYZ")
                                    Return Row IsNot Nothing
                                End Function), "no row: " & Server.Log)
            Ui(Sub()
                   Assert.Equal(Qso.Sent, Row.SubItems(6).Text)
                   Assert.Equal(Qso.Rcvd, Row.SubItems(7).Text)
                   Assert.Equal(Qso.Mode, Row.SubItems(12).Text)
               End Sub)
        Finally
            Ui(Sub() If Log IsNot Nothing Then Log.Close())
        End Try
    End Sub

    ''' <summary>
    ''' A QSO logged with the logbook is exported by frmLogExport, opened from its menu item, to the
    ''' file the save dialog offers: its ADIF record holds call, date, time, frequency, mode and
    ''' reports as logged.
    ''' </summary>
    <Fact>
    Public Sub AdifExport_WritesTheLoggedQso()
        Connect()
        BecomeOperator()
        Dim Folder As String = Path.Combine(Path.GetTempPath, "TrxAdif_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim Log As frmLogbuch = Nothing, Export As frmLogExport = Nothing
        Ui(Sub() Main.oIniFile.SetInfoString("ADIF_Export", "Path", Folder))
        Try
            Dim Qso As LoggedQso = LogQso("DL7ADI", Log)
            Ui(Sub()
                   Main.LogbuchExport_Item.PerformClick()
                   Export = TrxClient.My.MyProject.Forms.frmLogExport
               End Sub)
            Assert.True(WaitFor(Function() Export.BtnStart.Enabled), "nothing to export: " & Server.Log)
            Ui(Sub() Export.BeginInvoke(New Action(Sub() Export.BtnStart.PerformClick())))
            Assert.Equal(1, EndDialogs("DialogForm"))
            ' The export says when it is written; the window is closed once Start is enabled again.
            Assert.Equal(1, EndDialogs("MessageBoxForm"))
            Assert.True(WaitFor(Function() Export.BtnStart.Enabled))

            Dim Record As String = File.ReadAllText(Directory.GetFiles(Folder, "*.adi").Single).Split({"<EOR>"}, StringSplitOptions.None).
                First(Function(r) AdifField(r, "CALL") = "DL7ADI")
            Assert.Equal(Qso.Time.ToString("yyyyMMdd"), AdifField(Record, "QSO_DATE"))
            Assert.StartsWith(Qso.Time.ToString("HHmm"), AdifField(Record, "TIME_ON"))
            Assert.Equal(Qso.Freq, CLng(Math.Round(Double.Parse(AdifField(Record, "FREQ"), Globalization.CultureInfo.InvariantCulture) * 100000)))
            Assert.Contains(Qso.Mode, {AdifField(Record, "MODE"), AdifField(Record, "SUBMODE")})
            Assert.Equal(Qso.Sent, AdifField(Record, "RST_SENT"))
            Assert.Equal(Qso.Rcvd, AdifField(Record, "RST_RCVD"))
        Finally
            Ui(Sub()
                   If Export IsNot Nothing Then Export.Close()
                   If Log IsNot Nothing Then Log.Close()
               End Sub)
            Directory.Delete(Folder, True)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Adds the stand-in to the station list and selects it, as frmStationList does; frmMain
    ''' connects. Waits until the station's first state telegram is in. Once connected, stays so.
    ''' </summary>
    Private Sub Connect()
        If Ui(Function() Main.oNetworkClient.IsConnected AndAlso Main.oClientInfo.MyID > 0 AndAlso Main.oNetworkClient.RemoteIP.Port = CUInt(Server.Port)) Then Exit Sub
        Ui(Sub()
               Dim Station As clsStationList.strucStationData
               Station.ID = Main.oStationList.GetNewGUID
               Station.Name = "Stand-in"
               Station.LogBook = String.Empty
               Station.IP.Address = "127.0.0.1"
               Station.IP.Port = CUInt(Server.Port)
               Station.IP.Type = clsNetworkClient.enIpType.IPv4
               Main.oStationList.SelectedStation = Main.oStationList.SetStation(Station)
           End Sub)
        Assert.True(WaitFor(Function() Main.oNetworkClient.IsConnected AndAlso Main.oClientInfo.MyID > 0 _
                                AndAlso Main.oClientInfo.IsExist(Main.oClientInfo.MyID) AndAlso Main.oCatInterface.Connect, 20000),
                    "frmMain not connected: " & Server.Log)
    End Sub

    ''' <summary>Login, then the operator mode as frmTransceiver sends it.</summary>
    Private Sub BecomeOperator()
        If Ui(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.OP) Then Exit Sub
        If Ui(Function() Main.oClientInfo.MyState <> clsClientInfo.eClientState.SWL_Passive) Then Ui(Sub() SendLogin(Main.oNetworkClient, "DL1TST", "1234"))
        Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.SWL_Passive AndAlso Main.oClientInfo.MyMaxState = clsClientInfo.eClientState.OP), "login failed: " & Server.Log)
        Ui(Sub() Main.oNetworkClient.SendDataTCP(eTeleDef.Login, 1.ToString, Main.oClientInfo.MyUserCall, CInt(Main.oClientInfo.MyMaxState).ToString, String.Empty, CInt(Main.oAudioOut.DelayMode).ToString))
        Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.OP AndAlso Main.oCatInterface.EnablePTT), "not operator: " & Server.Log)
    End Sub

    ''' <summary>What the logbook form logged: reports, mode, UTC time and frequency.</summary>
    Private Structure LoggedQso
        Dim Sent, Rcvd, Mode As String
        Dim Time As Date
        Dim Freq As Long
    End Structure

    ''' <summary>
    ''' The operator opens the logbook from its menu item (Log, for the caller to close) and logs a
    ''' QSO with the call through the form.
    ''' </summary>
    Private Function LogQso(ByVal WorkedCall As String, ByRef Log As frmLogbuch) As LoggedQso
        Dim Book As frmLogbuch = Ui(Function()
                                        Main.LogbuchSichtbar_Item.PerformClick()
                                        Return TrxClient.My.MyProject.Forms.frmLogbuch
                                    End Function)
        Log = Book
        Assert.True(WaitFor(Function() Book.Btn_Log.Enabled AndAlso Book.BookName <> ""), "logbook not ready: " & Server.Log)
        Return Ui(Function()
                      Book.TBox_Call.Text = WorkedCall
                      Dim Qso As New LoggedQso With {
                          .Sent = Book.Rapport_Sent.Data.Replace(";", "").Trim,
                          .Rcvd = Book.Rapport_Rcvd.Data.Replace(";", "").Trim,
                          .Mode = Main.oLogInterface.ModeString,
                          .Time = Main.oLogInterface.DateTime.ToUniversalTime,
                          .Freq = Main.oLogInterface.Frequenz}
                      Book.Btn_Log.PerformClick()
                      Return Qso
                  End Function)
    End Function

    ''' <summary>The login telegram as frmLogin sends it.</summary>
    Private Shared Sub SendLogin(ByVal Client As clsNetworkClient, ByVal UserCall As String, ByVal Password As String)
        Client.SendDataTCP(eTeleDef.LoginRequest, CByte(eLoginComand.CompleteWithPassword).ToString, UserCall, Asc(" ").ToString, New clsSimpleCrypt(CryptKey_Pwd).EnCrypt2String(Password))
    End Sub

    ''' <summary>
    ''' Calls a control's protected event raiser (OnMouseDown, OnKeyDown, ...), as a user's input does.
    ''' </summary>
    Private Shared Sub Raise(ByVal Raiser As String, ByVal Target As Control, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Raiser, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>A click with the left button: pressed and released.</summary>
    Private Shared Sub Press(ByVal Target As Control)
        Raise("OnMouseDown", Target, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Raise("OnMouseUp", Target, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' Waits for the program's modal windows of one kind (Mono's MessageBoxForm, the save dialog's
    ''' DialogForm), then ends each with its accept button on its own thread; returns how many were
    ''' open. The short wait after the first lets repeats show.
    ''' </summary>
    Private Shared Function EndDialogs(ByVal Kind As String) As Integer
        WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = Kind))
        Threading.Thread.Sleep(300)
        Dim Found() As Form = Ui(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = Kind).ToArray)
        For Each Dialog As Form In Found
            Dialog.Invoke(New Action(Sub() If Dialog.AcceptButton IsNot Nothing Then Dialog.AcceptButton.PerformClick() Else Dialog.Close()))
        Next
        Return Found.Length
    End Function

    ''' <summary>The value of an ADIF field, "&lt;NAME:length&gt;value", in a record.</summary>
    Private Shared Function AdifField(ByVal Record As String, ByVal Name As String) As String
        Dim Tag As Match = Regex.Match(Record, "<" & Name & ":(\d+)>")
        If Not Tag.Success Then Return Nothing
        Return Record.Substring(Tag.Index + Tag.Length, CInt(Tag.Groups(1).Value))
    End Function

End Class

''' <summary>
''' The stand-in server of ServerTests, writing what is transmitted to TxWav. At the end the server
''' goes first, so that frmMain sees the connection drop, then the empty address stops frmMain's
''' reconnecting.
''' </summary>
Public Class ServerTestsStation
    Implements IDisposable

    Friend ReadOnly Server As StationServer
    Friend ReadOnly TxWav As String = IO.Path.Combine(IO.Path.GetTempPath, "TrxTx_" & Guid.NewGuid.ToString("N") & ".wav")

    Public Sub New()
        Environment.SetEnvironmentVariable("TRX_SERVER_TX_WAV", TxWav)
        Server = New StationServer
        Environment.SetEnvironmentVariable("TRX_SERVER_TX_WAV", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
        IO.File.Delete(TxWav)
        WaitFor(Function() Not Main.oCatInterface.Connect)
        Ui(Sub()
               Main.oNetworkClient.StartConnect(New clsNetworkClient.strucIpAddress With {.Address = String.Empty})
               Main.oStationList.SelectedStation = String.Empty
           End Sub)
        ' 500 ms later the connect thread of the empty address starts, closes the socket and ends.
        Dim Field As Reflection.FieldInfo = GetType(clsNetworkClient).GetField("thWaitAndCheckConnect", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Threading.Thread.Sleep(600)
        WaitFor(Function()
                    Dim t As Threading.Thread = CType(Field.GetValue(Main.oNetworkClient), Threading.Thread)
                    Return t Is Nothing OrElse Not t.IsAlive
                End Function)
    End Sub
End Class
