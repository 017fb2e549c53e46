Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports TrxClient

''' <summary>
''' frmMain's handlers of the station's telegrams and audio blocks, fed as frmMain.oNetworkClient
''' raises them (its event raisers, on the UI thread), with payloads in the stand-in server's
''' telegram formats; the asserts read the shared objects the handlers change. Each test ends as a
''' disconnect does.
''' </summary>
<Collection("UI")>
Public Class NetworkTests
    Implements IDisposable

    Private Const MyID As Integer = 77
    Private Const RandomKey As Integer = 4711

    Public Sub New()
        Ui(Sub() Main.Show())
        ' No station may answer in between: the connection of an earlier test's server is gone
        ' and frmMain has handled its end (oCatInterface.Connect False).
        Assert.True(WaitFor(Function() Not Main.oNetworkClient.IsConnected AndAlso Not Main.oCatInterface.Connect), "frmMain is still connected to a station")
    End Sub

    ''' <summary>
    ''' Roster: the connect info gives the own ID, a record adds a client (its connect time from
    ''' the hex date), a later record changes it, ClientRemove2Client removes it.
    ''' </summary>
    <Fact>
    Public Sub Roster_AddChangeRemove_ReachClientInfo()
        Dim ConnectTime As New Date(2024, 5, 1, 12, 30, 15, DateTimeKind.Utc)
        Tcp(eTeleDef.ConnectInfo2Client, MyID & ";DL0TRX,DK0TRX;JO31HI")
        Tcp(eTeleDef.ClientInfo2Client, ClientRecord(MyID, clsClientInfo.eClientState.SWL_Passive, "DL1TST", RandomKey, ConnectTime))
        Ui(Sub()
               Assert.Equal(MyID, Main.oClientInfo.MyID)
               Assert.Equal("DL0TRX", Main.oClientInfo.FirstStationCall)
               Assert.Equal(clsClientInfo.eClientState.SWL_Passive, Main.oClientInfo.MyState)
               Assert.Equal("DL1TST", Main.oClientInfo.MyUserCall)
           End Sub)

        Tcp(eTeleDef.ClientInfo2Client, ClientRecord(78, clsClientInfo.eClientState.SWL_Passive, "DL3ABC", 0, ConnectTime))
        Ui(Sub()
               Assert.True(Main.oClientInfo.IsExist(78))
               Assert.Equal("DL3ABC", Main.oClientInfo(78).User.UserCall)
               Assert.Equal(ConnectTime.ToLocalTime, Main.oClientInfo(78).tConnectTime)
           End Sub)

        Tcp(eTeleDef.ClientInfo2Client, ClientRecord(78, clsClientInfo.eClientState.OP, "DL3ABC", 0, ConnectTime))
        Ui(Sub() Assert.Equal(clsClientInfo.eClientState.OP, Main.oClientInfo(78).State))

        Tcp(eTeleDef.ClientRemove2Client, "78")
        Ui(Sub()
               Assert.False(Main.oClientInfo.IsExist(78))
               Assert.True(Main.oClientInfo.IsExist(MyID))
           End Sub)
    End Sub

    ''' <summary>The state telegram sets frequency and mode; the logbook's QSO data follow.</summary>
    <Fact>
    Public Sub State_SetsFrequencyAndMode()
        Tcp(eTeleDef.RxDataTele, RxData(710123UI, eMode.AM))
        Ui(Sub()
               Assert.Equal(710123UI, Main.oCatInterface.FrequenzA)
               Assert.Equal(eMode.AM, Main.oCatInterface.Mode)
               Assert.Equal(710123L, Main.oLogInterface.Frequenz)
               Assert.Equal(eMode.AM, Main.oLogInterface.Mode)
           End Sub)
    End Sub

    ''' <summary>The panel shows the station's device name again after a reconnect.</summary>
    <Fact>
    Public Sub Reconnect_ShowsDeviceNameAgain()
        Dim Panel As frmTransceiver = Ui(Function() TrxClient.My.MyProject.Forms.frmTransceiver)
        Tcp(eTeleDef.RxDataTele, RxData(14200000UI, eMode.USB))
        Raise("EventConnect", False)
        Ui(Sub() Assert.False(Panel.Lab_Device_Name.Visible))
        Tcp(eTeleDef.RxDataTele, RxData(14200000UI, eMode.USB))
        Ui(Sub() Assert.True(Panel.Lab_Device_Name.Visible))
    End Sub

    ''' <summary>The memory list: the 12 channels as the station sends them.</summary>
    <Fact>
    Public Sub MemoryList_FillsMemory()
        Dim Channels As New List(Of String) From {"True:Relais DB0XYZ:14550000:-60000:" & CInt(eMode.FM) & ":885"}
        For i As Integer = 1 To 11
            Channels.Add("False::0:0:" & CInt(eMode.USB) & ":0")
        Next
        Channels(11) = "True:Bake:5010000:0:" & CInt(eMode.CW) & ":0"
        Tcp(eTeleDef.Memory2Client, String.Join("|", Channels))
        Ui(Sub()
               Dim m As clsMemory.strucMemory = Main.oMemory.GetData(0)
               Assert.True(m.Release)
               Assert.Equal("Relais DB0XYZ", m.Name)
               Assert.Equal(14550000UI, m.fVFO)
               Assert.Equal(-60000, m.dfTx)
               Assert.Equal(eMode.FM, m.Mode)
               Assert.Equal(CUShort(885), m.CTCSS)
               Assert.False(Main.oMemory.GetData(1).Release)
               Assert.Equal("Bake", Main.oMemory.GetName(11))
           End Sub)
    End Sub

    ''' <summary>The antenna list: connectors with their active antennas.</summary>
    <Fact>
    Public Sub AntennaList_FillsAntennas()
        Tcp(eTeleDef.AntConfig2Client, "1:True,Dipol 80m,0;False,Loop,0;True,Beam,1|2:True,Vertical,0")
        Ui(Sub()
               Assert.Equal(2, Main.oAntenne.NumberOfAnschluss)
               Assert.Equal(clsAntenne.eAnschlussType.Transceiver, Main.oAntenne.GetAnschlussType(&H0))
               Assert.Equal(2, Main.oAntenne.GetAnsData(&H0).AntData.Count)
               Assert.Equal("Beam", Main.oAntenne.GetAntData(&H1).Name)
               Assert.Equal(1, Main.oAntenne.GetAntData(&H1).RotorSelect)
               Assert.Equal(clsAntenne.eAnschlussType.ExpertPA, Main.oAntenne.GetAnschlussType(&H10))
               Assert.Equal("Vertical", Main.oAntenne.GetAntData(&H10).Name)
           End Sub)
    End Sub

    ''' <summary>A scope datagram (UDP) becomes the scope's waveform event.</summary>
    <Fact>
    Public Sub ScopeDatagram_RaisesWaveformData()
        Dim Datagram(11 + 475 - 1) As Byte
        Datagram(0) = CByte(eTeletypeUDP.WaveScope)
        Datagram(1) = CByte(eScopeType.Center)
        Datagram(2) = 1
        BitConverter.GetBytes(1420000UI).CopyTo(Datagram, 3)
        BitConverter.GetBytes(25UI).CopyTo(Datagram, 7)
        For i As Integer = 0 To 474
            Datagram(11 + i) = CByte(i Mod 161)
        Next
        Dim Got As strucWaveformData = Nothing
        Dim Count As Integer = 0
        Dim OnWave As clsCatInterface.evWaveFormDataEventHandler = Sub(ByRef Data As strucWaveformData)
                                                                       Got = Data
                                                                       Count += 1
                                                                   End Sub
        Ui(Sub() AddHandler Main.oCatInterface.evWaveFormData, OnWave)
        Try
            Udp(Datagram)
        Finally
            Ui(Sub() RemoveHandler Main.oCatInterface.evWaveFormData, OnWave)
        End Try
        Assert.Equal(1, Count)
        Assert.Equal(eScopeType.Center, Got.ScopeType)
        Assert.True(Got.OutOfRange)
        Assert.Equal(1420000UI, Got.Parameter1)
        Assert.Equal(25UI, Got.Parameter2)
        Assert.Equal(475, Got.Data.Length)
        Assert.Equal(CByte(200 Mod 161), Got.Data(200))
    End Sub

    ''' <summary>
    ''' A receive audio block, scrambled with the key of the own record, is played by oAudioOut:
    ''' its level meter shows the level of the block sent (a wrong key gives noise at full level).
    ''' </summary>
    <Fact>
    Public Sub ReceiveAudio_ReachesAudioOutput()
        OwnRecord()
        Dim WasOpen As Boolean = Ui(Function() Main.oAudioOut.IsOpen)
        Assert.True(Ui(Function() Main.oAudioOut.OpenDevice(0, Main.WaveFormatType)), "no output device")
        Try
            ' 8000 of 32767: 24 % in both bytes of the level.
            Dim Audio() As Byte = Sine(8000)
            For n As ULong = 1 To 10
                Udp(Scramble(n, Audio))
            Next
            Dim Expected As UInteger = 24UI * 257UI
            Assert.True(WaitFor(Function() Main.oAudioOut.LevelA = Expected), "level " & Ui(Function() Main.oAudioOut.LevelA).ToString & ", expected " & Expected.ToString)
        Finally
            If Not WasOpen Then Ui(Sub() Main.oAudioOut.Close())
        End Try
    End Sub

    ''' <summary>
    ''' A QSO recording on the transceiver panel holds the receive audio that came in, byte for
    ''' byte, behind its WAV header; the CW keyer's blocks, which run in CW while it does not
    ''' transmit, stay out.
    ''' </summary>
    <Fact>
    Public Sub RecordedQso_HoldsReceivedAudio()
        OwnRecord()
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "TrxRecord_" & Guid.NewGuid.ToString("N"))).FullName
        Dim FileName As String = Path.Combine(Folder, "QSO.wav")
        Dim Blocks As New List(Of Byte())
        For n As Integer = 1 To 3
            Blocks.Add(Sine(3000 * n))
        Next
        Try
            Ui(Sub()
                   Assert.Equal(frmMain.eActiveChild.Transceiver, Main.ActiveChild)
                   Main.oAudioRecord.Open(FileName, Main.WaveFormatType, False)
                   Main.oKeyCW.Enable = True
               End Sub)
            For n As Integer = 0 To Blocks.Count - 1
                Udp(Scramble(CULng(n + 1), Blocks(n)))
                Threading.Thread.Sleep(200)
            Next
            Ui(Sub() Main.oAudioRecord.Close())

            Dim Wav() As Byte = File.ReadAllBytes(FileName)
            Dim Expected() As Byte = Blocks.SelectMany(Function(b) b).ToArray
            Assert.Equal(44 + Expected.Length, Wav.Length)
            Assert.Equal(Expected.Length, BitConverter.ToInt32(Wav, 40))
            Assert.Equal(Expected, Wav.Skip(44).ToArray)

            ' In the recording list, renaming a copy to the recording's name is refused.
            Dim Copy As String = Path.Combine(Folder, "Copy.wav")
            File.Copy(FileName, Copy)
            Ui(Sub()
                   Dim List As New frmListQSO With {.WaveFilePath = Folder}
                   List.Show()
                   Dim Item As ListViewItem = List.LV_AudioFiles.Items(Copy)
                   Item.Focused = True
                   Dim Edit As New LabelEditEventArgs(Item.Index, "QSO")
                   GetType(ListView).GetMethod("OnAfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(List.LV_AudioFiles, {Edit})
                   List.Close()
                   Assert.True(Edit.CancelEdit)
               End Sub)
            Assert.True(File.Exists(Copy))
        Finally
            Ui(Sub()
                   Main.oKeyCW.Enable = False
                   Main.oAudioRecord.Close()
               End Sub)
            Directory.Delete(Folder, True)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------------

    ''' <summary>Connect info and the own record with its audio key, as after a connect.</summary>
    Private Sub OwnRecord()
        Tcp(eTeleDef.ConnectInfo2Client, MyID & ";DL0TRX;JO31HI")
        Tcp(eTeleDef.ClientInfo2Client, ClientRecord(MyID, clsClientInfo.eClientState.SWL_Passive, "DL1TST", RandomKey, Date.UtcNow))
    End Sub

    ''' <summary>512 samples of 500 Hz at 8 kHz, 16 bit, peak Amplitude.</summary>
    Private Shared Function Sine(ByVal Amplitude As Integer) As Byte()
        Dim Audio(1023) As Byte
        For i As Integer = 0 To 511
            BitConverter.GetBytes(CShort(Math.Round(Amplitude * Math.Sin(2 * Math.PI * i / 16)))).CopyTo(Audio, i * 2)
        Next
        Return Audio
    End Function

    ''' <summary>A receive audio block as the station sends it (header zero, key of the own record).</summary>
    Private Shared Function Scramble(ByVal TeleNumber As ULong, ByVal Audio() As Byte) As Byte()
        Dim Key(9 + conHeaderBufferLength + 1024 - 1) As Byte
        clsAudioFunctions.CreateRandomData(RandomKey, Key)
        Dim Header(conHeaderBufferLength - 1) As Byte
        Dim Output(9 + Header.Length + Audio.Length - 1) As Byte
        clsAudioFunctions.ScrambleIn(CByte(eTeletypeUDP.Audio), TeleNumber, Header, Audio, Key, Output)
        Return Output
    End Function

    ''' <summary>ClientInfo2Client: the 29 fields of one record.</summary>
    Private Shared Function ClientRecord(ByVal ID As Integer, ByVal State As clsClientInfo.eClientState, ByVal UserCall As String, ByVal Key As Integer, ByVal ConnectTime As Date) As String
        Dim f As New List(Of String) From {
            ID.ToString, CInt(State).ToString, HexDate(ConnectTime),
            If(Key <> 0, "127.0.0.1", ""), "", "", "", "", Key.ToString, "False", "",
            UserCall, CInt(clsClientInfo.eClientState.OP).ToString,
            "False", "False", "False", "False", "0", ""}
        For i As Integer = 0 To 4
            f.Add("False") : f.Add("")
        Next
        Return String.Join(";", f)
    End Function

    ''' <summary>RxDataTele: the 66 fields, the station's values but for frequency and mode.</summary>
    Private Shared Function RxData(ByVal FrequenzA As UInteger, ByVal Mode As eMode) As String
        Dim f As New List(Of String)
        f.AddRange({"True", "True", "Stand-in", "TRX", "0", "160m|80m|60m|40m|30m|20m|17m|15m|12m|10m|6m|2m", "OFF|AMP1|AMP2", "False"})    ' 0-7
        f.AddRange({FrequenzA.ToString, "0", CInt(Mode).ToString, "120", "0", "0", "50", "0", "100", "0"})                                  ' 8-17
        f.AddRange({"False", "5", "False", "5", "False", "False", "100", "False", "0", "0", "0", "False", "0", "False", "False", "1", "2400", "False", "False", "0"}) ' 18-37
        f.AddRange({"8", "False", "0", "False", "False", "False", "False", "0", "False"})                                                   ' 38-46
        f.AddRange({"2", "False", "1", "0", "0"})                                                                                           ' 47-51
        f.AddRange({"False", "False", "1", "0", "False", "35", "False", "False", "0", "0", "0", "227", "682", "2048"})                      ' 52-65
        Return String.Join(";", f)
    End Function

    Private Shared Function HexDate(ByVal Value As Date) As String
        Return String.Concat(BitConverter.GetBytes(Value.ToOADate).Select(Function(b) b.ToString("X2")))
    End Function

    Private Shared Sub Tcp(ByVal Command As eTeleDef, ByVal Data As String)
        Raise("EventReceiveDataTCP", CByte(Command), Data)
    End Sub

    Private Shared Sub Udp(ByVal Data() As Byte)
        Raise("EventReceiveDataUDP", New Object() {Data})
    End Sub

    ''' <summary>
    ''' Calls the network client's event raiser on the UI thread, as its reader threads do. A handler
    ''' that fails shows frmMain's message box; that is closed and reported.
    ''' </summary>
    Private Shared Sub Raise(ByVal Raiser As String, ByVal ParamArray Args() As Object)
        Dim Method As MethodInfo = GetType(clsNetworkClient).GetMethod(Raiser, BindingFlags.NonPublic Or BindingFlags.Instance)
        ' My.Forms is per thread: the UI thread's frmMain.
        Dim Form As frmMain = Ui(Function() Main)
        Dim Done As IAsyncResult = Form.BeginInvoke(New Action(Sub() Method.Invoke(Main.oNetworkClient, Args)))
        If Not Done.AsyncWaitHandle.WaitOne(10000) Then
            Dim Message As String = Ui(Function()
                                           Dim Text As String = String.Empty
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                               If f.Modal Then
                                                   ' Mono's message box keeps its text in a field of its own.
                                                   For Each Field As FieldInfo In f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                       If Field.FieldType Is GetType(String) Then Text &= CStr(Field.GetValue(f)) & " "
                                                   Next
                                                   f.Close()
                                               End If
                                           Next
                                           Return Text
                                       End Function)
            Throw New Xunit.Sdk.XunitException(Raiser & ": a handler failed, frmMain showed: " & Message)
        End If
        Form.EndInvoke(Done)
    End Sub

    ''' <summary>Ends as a disconnect does: frmMain clears the station's data.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Raise("EventConnect", False)
    End Sub

End Class
