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

            ' As the user goes on: OK takes the message away, then the right password.
            Ui(Sub()
                   Login.Btn_OK.PerformClick()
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
        Finally
            Ui(Sub() If Not Login.IsDisposed Then Login.Close())
        End Try
    End Sub

    ''' <summary>
    ''' One click on a key of the panel, as the program shows it, sends one telegram: ATT steps
    ''' once in the state sent back (a window that loaded twice sent two and stepped twice).
    ''' </summary>
    <Fact>
    Public Sub PanelKey_OneClick_StepsOnce()
        Connect()
        BecomeOperator()
        Dim Before As Byte = Ui(Function() Main.oCatInterface.ATT)
        Dim Expected As Byte = If(Before >= 18, CByte(0), CByte(Before + 6))

        Ui(Sub() GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(TrxClient.My.MyProject.Forms.frmTransceiver.Cmd_ATT, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)}))

        Assert.True(WaitFor(Function() Main.oCatInterface.ATT <> Before), "ATT not changed: " & Server.Log)
        Threading.Thread.Sleep(500)
        Assert.Equal(Expected, Ui(Function() Main.oCatInterface.ATT))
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
        Ui(Sub()
               Main.LogbuchSichtbar_Item.PerformClick()
               Log = TrxClient.My.MyProject.Forms.frmLogbuch
           End Sub)
        Try
            Assert.True(WaitFor(Function() Log.Btn_Log.Enabled AndAlso Log.BookName <> ""), "logbook not ready: " & Server.Log)
            Dim Sent As String = "", Rcvd As String = "", Mode As String = ""
            Ui(Sub()
                   Log.TBox_Call.Text = "DL9XYZ"
                   Sent = Log.Rapport_Sent.Data.Replace(";", "").Trim
                   Rcvd = Log.Rapport_Rcvd.Data.Replace(";", "").Trim
                   Mode = Main.oLogInterface.ModeString
                   Log.Btn_Log.PerformClick()
               End Sub)
            Dim Row As ListViewItem = Nothing
            Assert.True(WaitFor(Function()
                                    Row = Log.LV_Logs.Items.Cast(Of ListViewItem).FirstOrDefault(Function(r) r.SubItems(2).Text = "DL9XYZ")
                                    Return Row IsNot Nothing
                                End Function), "no row: " & Server.Log)
            Ui(Sub()
                   Assert.Equal(Sent, Row.SubItems(6).Text)
                   Assert.Equal(Rcvd, Row.SubItems(7).Text)
                   Assert.Equal(Mode, Row.SubItems(12).Text)
               End Sub)
        Finally
            Ui(Sub() Log.Close())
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

    ''' <summary>Login as frmLogin sends it, then the operator mode as frmTransceiver sends it.</summary>
    Private Sub BecomeOperator()
        If Ui(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.OP) Then Exit Sub
        If Ui(Function() Main.oClientInfo.MyState <> clsClientInfo.eClientState.SWL_Passive) Then Ui(Sub() Main.oNetworkClient.SendDataTCP(eTeleDef.LoginRequest, CByte(eLoginComand.CompleteWithPassword).ToString, "DL1TST", Asc(" ").ToString, New clsSimpleCrypt(CryptKey_Pwd).EnCrypt2String("1234")))
        Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.SWL_Passive AndAlso Main.oClientInfo.MyMaxState = clsClientInfo.eClientState.OP), "login failed: " & Server.Log)
        Ui(Sub() Main.oNetworkClient.SendDataTCP(5, 1.ToString, Main.oClientInfo.MyUserCall, CInt(Main.oClientInfo.MyMaxState).ToString, String.Empty, CInt(Main.oAudioOut.DelayMode).ToString))
        Assert.True(WaitFor(Function() Main.oClientInfo.MyState = clsClientInfo.eClientState.OP AndAlso Main.oCatInterface.EnablePTT), "not operator: " & Server.Log)
    End Sub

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
