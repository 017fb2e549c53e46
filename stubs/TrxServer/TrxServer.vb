' =====================================================================================================
' Stand-in for the remote station's server (the program at the station that commands the
' transceiver, antennas, rotor and logbook). It is a plain stand-in for running and testing
' TrxClient, not a rebuild: loopback TCP + UDP, the client's own protocol classes (linked from src/).
' =====================================================================================================
'
' The telegram formats it uses, and who reads or sends them on the client side:
'
' General rules: TCP string telegrams, fields joined with ";" (SendDataTCP), read with
' clsStringSplit. Booleans are sent as "True"/"False" (read with CBool / GetBool). Integers decimal,
' invariant culture, no thousands separator. Frequencies in 10 Hz. Dates = 16 hex chars (the 8 LE
' bytes of Date.ToOADate, as frmLogbuch's DoubleToHexString). "(empty)" = telegram without payload.
' The server sends a state telegram again after every change it makes, to every client.
'
' ## Session / roster  (server -> client)
' - VersionInfo2Client &HFF  `"<VersionNumber>;<VersionText>"`
'   VersionNumber UInt32 = Major*1000000 + Minor*1000 + Build of the update file offered
'   (0 = no update file); VersionText "Major.Minor.Build". frmMain: if VersionNumber > 0 and
'   VersionText is a higher version than its own My.Application.Info.Version, open frmUpdate and
'   call SetVersion(VersionNumber, VersionText, own version text). Sent first after connect.
' - EnableDataTransfer &HFE  (empty). Sent right after VersionInfo2Client. On it the client sends
'   ClientInfo2Server.
' - ClientInfo2Client &H28  one sClientInfo, 29 fields in this order:
'    0 ID (Integer, >0)            1 State (clsClientInfo.eClientState number)
'    2 dConnectTime (hex date, UTC; frmMain sets dConnectTime = the double and
'      tConnectTime = Date.FromOADate(it).ToLocalTime)
'    3 IP            4 Computer       5 ComputerUser    6 Domain     7 MAC
'    8 RandomKey (Integer, key for CreateRandomData, see audio; 0 in records of other clients)
'    9 AudioViaTCP (bool)           10 OS_Version
'   11 UserCall ("" before login)   12 MaxPossibleState (eClientState number)
'   13 Admin (bool) 14 QslManager (bool) 15 PA (bool) 16 PlusMember (bool) 17 OpTime (Integer, minutes)
'   18 PlusTime (hex date, or "" = Nothing)
'   19 FistName.Pub (bool) 20 FistName.Value 21 LastName.Pub 22 LastName.Value
'   23 Phone.Pub 24 Phone.Value 25 DOK.Pub 26 DOK.Value 27 Mail.Pub 28 Mail.Value
'   Fields 3-7 and 8 are filled only in the receiver's own record; in others' records they are "" / 0,
'   and unpublished Value fields (Pub = False) are "". No field contains ";".
'   frmMain: If oClientInfo.IsExist(ID) Then oClientInfo(ID) = record Else oClientInfo.Add(ID, record).
'   The server sends every record to a client before any change of it.
' - ConnectInfo2Client &H29  `"<MyID>;<StationCall>;<StationLocator>"`  StationCall "CALL[,CALL2...]".
'   Sent after the client's own ClientInfo2Client record -> MyID, StationCall, StationLocator.
' - ClientRemove2Client &H2A  `"<ID>"` (only IDs the client was sent) -> oClientInfo.Remove(ID).
' - ChangeMaximalPossibleState &H2B  `"<eClientState number>"` -> oClientInfo.MyMaxState (after MyID).
' Order on connect: VersionInfo2Client, EnableDataTransfer, ClientInfo2Client of every other
' client, then (to all, incl. the new one) ClientInfo2Client of the new client, then to the new one:
' ConnectInfo2Client, ChangeMaximalPossibleState, PowerScale2Client, RxDataTele, AntRotStatus,
' AntConfig2Client, RotorData2Client, Memory2Client, StartImage/ImageData/StopImage.
' On disconnect: ClientRemove2Client to every remaining client.
'
' ## Session (client -> server)
' - LoginRequest &H04 (sent by frmLogin). Results: 1 unknown call, 3 user locked (maxstate 2),
'   2 call already logged in on another connection, 4 wrong password (user without mail) or
'   9 wrong password (user has a mail: new password possible), 10 login OK with a one-time password
'   (frmMain should open frmPassword), 12 first login of this call since server start, 0 other logins.
'   After a good login: LoginResult, ClientInfo2Client (State 32 SWL_Passive) to all,
'   ChangeMaximalPossibleState, RxDataTele.
' - Login &H05 (sent by frmTransceiver.UsersAndMessages): `"1;UserCall;<state>;;<DelayMode>"`.
'   State 32, or the user's MaxPossibleState when no other client holds OP/SWL_Active/SysAdmin; otherwise the server
'   answers LoginResult &H2C "5" (OperatorIsRunning) and the state stays. Reply: ClientInfo2Client to all.
' - LogoutTrigger &H03 (empty): log out; State = Logout (2), UserCall "" -> ClientInfo2Client to all.
' - NewPwdRequest &H1E (empty): for the call of the client's last failed LoginRequest. User with mail:
'   a one-time 4-digit password is set (the stand-in writes it to mail_out.txt beside it) ->
'   NewPwdIsCreated "<mail>"; else NewPwdIsNotCreated "<reason>".
' - ChangePwd &H06 (sent by frmPassword): ChangePwdResult &H2D "<ePwdChangeResult>": checks in this order
'   OldPasswordInvalid, NewPasswordsNotEqual, NewEqualOldPassword, NewPasswordRuleError (4-16
'   characters, no ";", not starting with "!"), else Ok.
' - ChangeSingleUserData &H56 `"<eSingleUserData>;<value>"` (Pub values "-1"/"0") -> ClientInfo2Client to all.
' - ClientInfo2Server &H01  `"<Computer>;<ComputerUser>;<Domain>;<MAC>;<OS_Version>;<AudioViaTCP>;<ClientVersion>"`
'   (Environment.MachineName, Environment.UserName, Environment.UserDomainName,
'   frmMain.Get_MAC_FirstAdapter, Environment.OSVersion.ToString, bool, "Major.Minor.Build.Rev").
'   The server stores it and sends the updated ClientInfo2Client record to all.
'
' ## Transceiver state (server -> client)
' - RxDataTele &H09  66 fields (0-65), in this order (frmMain assigns the clsCatInterface properties in
'   this order, then calls oCatInterface.DataClock()):
'    0 Connect (bool)
'    1 TrxInfo.Valid (bool)  2 TrxInfo.FactoryName  3 TrxInfo.DeviceName
'    4 TrxInfo.Properties (eTrxProperties, ULong decimal)
'    5 TrxInfo.FreqKeys (12 band key names joined with "|", index 0 = SK1)
'    6 TrxInfo.IPO_Values (names joined with "|", index = IPO value, index 0 = "OFF")
'      (TrxInfo: assign only when one of fields 1-6 changed; its setter always raises evTrxInfo)
'    7 StartPhase (bool)
'    8 FrequenzA (UInt32, 10 Hz)   9 FrequenzB (UInt32, 10 Hz, 0 = no VFO B)
'   10 Mode (eMode number)  11 SMeter (Byte 0-255)  12 SWR (Byte 0-255)
'   13 TrxState (Byte: 0 receive, 1 receive with signal above squelch, 2 transmitting)
'   14 Power (Byte 0-100)  15 PowerScaleIndex (Integer, index into PowerScale2Client list)
'   16 GainRF (Byte)  17 Squelch (Byte)
'   18 NoiseBlanker (bool)  19 NoiseBlankerLevel (Byte)
'   20 NoiseReduction (bool)  21 NoiseReductionLevel (Byte)
'   22 NotchZF (bool)  23 NotchDigital (bool)  24 NotchLevel (UShort)
'   25 Clarifier (bool)  26 ClarOffset (Int16, Hz, -1000..1000; the panel shows +-1.00 kHz)
'   27 ATT (Byte, dB; 0 = off)  28 IPO (Byte, index into IPO_Values; 0 = off)
'   29 Split (bool)  30 Tuner (Byte: 0 off, 1 on, 2 tuning)  31 HiSWR (bool)  32 OVF (bool)
'   33 RoofingFilter (Byte code as frmTransceiver.StationEvents RoofingFilterInfo)
'   34 WithDSP (UShort, IF width in Hz)  35 Narrow (bool)  36 EnablePTT (bool: this client may key)
'   37 CTCSS (UShort, 0.1 Hz, 0 = off)
'   38 AntSelect (Byte: bits 4-5 connector index, bit 3 set, bits 0-2 antenna index in the
'      connector's full list)
'   39 AntSwitchInternal (bool)
'   40 RotorNumber (Integer, 1-based, 0 = none)  41 RotorVisible (bool)  42 RotorRemote (bool)
'   43 RotorDisplayEnable (bool)  44 RotorMotionActive (bool)  45 RotorValue (UShort, degrees)
'   46 RotorMoveEnableIfTransmit (bool)
'   47 ScopeType_Internal (eScopeType number)  48 ScopeHold_Internal (bool)
'   49 ScopeEdge_Internal (Byte, 1-based edge set of the band)
'   50 ScopeCenterFreqMode_Internal (eCenterFreqMode number)
'   51 ScopeRefLevel_Internal (Int16, -200..200)
'   ExpertPA (clsExpertPA properties, same order):
'   52 Enabled (bool) 53 ControlEnable (bool) 54 WorkState (eWorkState number)
'   55 PowerState (ePowerState number) 56 TuneCycle (bool) 57 Temp (Byte) 58 OperateRelease (bool)
'   59 TScale (bool) 60 PA_OUT (UShort) 61 IA (UShort) 62 SWR_GAIN (UShort)
'   63 LowPower (UShort) 64 MiddlePower (UShort) 65 HighPower (UShort)
'   Sent to every client after each change and once a second while anything metered changes
'   (SMeter, TrxState, rotor motion).
' - AntRotStatus &H47  fields 38-46 of RxDataTele alone, same order (9 fields): sent instead of
'   RxDataTele when only these fields changed (rotor turning, every 200 ms), and once on connect.
'   frmMain assigns them (no DataClock needed, but harmless).
' - PowerScale2Client &H42  `"min,max,format|..."` (read by SetPowerScale), e.g.
'   `"5,100,##0|1,25,#0"`. "." decimal.
' - AntConfig2Client &H40  connectors joined with "|", each `"<type>:<ant>;<ant>;..."`, each ant
'   `"<active bool>,<name>,<rotor number 1-based, 0 none>"`; type 1 transceiver, 2 through the
'   expert PA, 3 an external antenna switch (the panel offers its antennas in a drop-down), e.g.
'   `"1:True,Windom,0|2:True,Vertical,0|3:True,Beam,1;True,Dipol,0"`.
'   frmMain: oAntenne.ClearData(); for each "|" part oAntenne.Anschluss_Add(part); oAntenne.DataComplete().
' - RotorData2Client &H44  rotors joined with "|", position = 0-based rotor index for SetRotorInfo,
'   each `"<Enable bool>,<eRotorType number>,<WP Byte>,<Name>"` (WP = stop point, degrees / 2).
'   frmMain: for each part i: oCatInterface.SetRotorInfo(i, info).
' - Memory2Client &H48  12 entries joined with "|", each `"release:name:fVFO:dfTx:mode:ctcss"`
'   (release "True"/"False", fVFO/dfTx in 10 Hz, mode eMode number, ctcss 0.1 Hz)
'   -> oMemory.SetMemoryAll(Data). Sent on connect and after each MemoryChange/MemoryRemove.
' - StartImage &H4D `"<total bytes>"` -> oStationImage.ImageInit; ImageData &H4F byte-array telegram
'   (<= 1024 bytes) -> ImageData; StopImage &H4E (empty) -> ImageComplete.
' - OfflineMessage &H34  `"<text>"`: plain text (may hold no ";"); frmMain writes it as an RTF file
'   (e.g. a RichTextBox's Rtf of the text) to a temp file and calls frmServerOffline.WriteMessage(file).
'   Sent by the server when it goes off line (on stop, Ctrl+C / end of input) to every client.
'
' ## Transceiver commands (client -> server), payload as the existing senders build it
' - KeyPressed &H08 `"<eKey>"`: 1 TUNER_Short (tuner on/off), 2 TUNER_Long (tune: Tuner=2 for 2 s,
'   then 1), 4 ATT (0->6->12->18->0 dB), 5 IPO (0->1->2->0), 6 NB, 7 SPLIT, 8 QSPLIT (split on and
'   VFO B = VFO A + 1 kHz), 9 USB, 10 LSB, 11 CW (CW -> CW_R when already CW), 12 FM, 13 AM,
'   15 VFO_Change (A<->B), 16 VFO_Copy (B = A), 17/18 Band up/down, 19/20 IF width up/down,
'   21 RX_Clarifier, 22 RoofingFilter (1->2->3->1), 23 DNF, 24 ZF_NOTCH, 25..36 band keys, 37 NR.
'   3 PROC and 14 DIGITAL have no state field: ignored.
' - VFO_A_Increment &H07 / VFO_Wheel_Increment &H27  `"<signed step, 10 Hz>"`.
' - Level commands `"<value>"`: PwrValue &H0A (0-100), NoiseBlanker_Value &H0B, GainRF_Value &H0C,
'   ClarOffset_Value &H0D (-1000..1000 Hz), Notch_Value &H0E, NoiseReduction_Value &H6E,
'   Squelch_Value &H26 (Byte values clamped 0-255).
' - Only the client whose State is OP (or SWL_Active / SysAdmin) changes the transceiver; commands
'   of other clients are ignored (the state is sent back to them unchanged).
' - SetAntRequest &H1F `"<AntSelect byte>"` (ctlAntSelect value), SetAnschlussRequest &H45
'   `"<connector index 0..3>"` (selects the first active antenna of that connector).
' - RotorCommand &H11 `"<rotor number 1-based>;<eRotorCommand>;<degrees>"`: Left/Right turn
'   6 deg per 200 ms until Stop; Position turns to the target.
' - KeyPaOperate &H22 (empty): Standby -> ToOperate -> Operate (1 s), Operate -> ToStandby -> Standby.
'   KeyPaPower &H23 (empty): PowerState Low -> Middle -> High -> Low (only in Operate).
' - CTCSS_Clear &H4C (empty): CTCSS = 0.
' - MemoryActivated &H4B `"<1..12>"`: recall the channel (FrequenzA = fVFO, Mode, CTCSS; dfTx <> 0
'   -> Split on with FrequenzB = fVFO + dfTx).
'
' ## PTT, transmit audio, CW (client -> server)
' - No TCP telegram: PTT travels in the header of the transmit audio blocks (below). While
'   clsPTT.Change_State is True frmMain sends one block per captured 1024-byte block (or each
'   clsKeyCW evCwDataBlock); on Change_State(False) it sends one block with PTT byte 0 (audio may be
'   omitted: header-only block). The server sets TrxState = 2 while PTT = 1, and drops PTT when no
'   block came for 500 ms.
' - UDP port learning: after each clsNetworkClient.Tick, while Not UdpAvilable and MyID > 0, the
'   client sends a 16-byte datagram: byte 0 = 1 (eTeletypeUDP.PortCheck), bytes 1-4 = MyID (Int32 LE),
'   bytes 5-15 = 0. The server notes the sender's endpoint for that client and sends the same 16
'   bytes back (-> UdpAvilable / evUdpAvialable).
'
' ## Audio blocks (both directions; UDP datagram, or TCP AudioData &H35 byte-array telegram with the
' ## same bytes when UDP is not available / AudioViaTCP)
'   Built with clsAudioFunctions.ScrambleIn(0 = eTeletypeUDP.Audio, TeleNumber, Header, AudioData,
'   RandomData, Output) and read with ScrambleOut(Input, Header, RandomData, AudioData):
'   byte 0 = 0 (eTeletypeUDP.Audio); bytes 1-8 TeleNumber (UInt64, counts up per sender) XOR
'   RandomData(1..8); bytes 9-64 Header (conHeaderBufferLength = 56) XOR RandomData; then the audio
'   XOR RandomData: 1024 bytes = 512 samples 8 kHz mono 16 bit LE (WAVE_FORMAT_08M16), or 512 bytes
'   = the same block as 8 bit (Convert16to08), or nothing (header-only = silence).
'   RandomData: 1089 bytes (9 + 56 + 1024) from CreateRandomData(RandomKey, RandomData), RandomKey =
'   field 8 of the client's own ClientInfo2Client record (frmMain builds it when MyID's record arrives).
'   Header (56 bytes): bytes 0-7 CW key bits of the block (clsKeyCW CwBuffer: 64 x 1 ms, bit i of
'   byte i\8, as passed to OutDataA/evCwDataBlock); byte 8 PTT (1 = transmit, 0 = not);
'   byte 9 amplitude/VOX level 0-100 (clsAudioInput InData Amplitude); rest 0.
'   Server -> client: receive audio, header bytes 0-7 = 0 (byte 8 = 0), one block every 64 ms;
'   frmMain: ScrambleOut, then oAudioOut.OutDataA(audio, first 8 header bytes).
'   Client -> server: microphone / CW tone / clip audio while PTT (see above).
'
' ## Scope
' - Client -> server:
'   SetScopeType &H64 `"<eScopeType number>"`: 0 None = stop scope data (frmScope closed),
'   1 Fix, 2 Center. frmMain sends it when the scope window opens (current ScopeType, None -> 2),
'   when it closes ("0"), and on evScopeTypeChange (Fix <-> Center).
'   ScopeSpanChange &H65 (empty): next span (Center half widths 2.5, 5, 10, 25, 50, 100 kHz, cyclic).
'   ScopeEdgeChange &H66 (empty): next fixed-edge set of the current band (1..3, cyclic).
'   ScopeHoldChange &H67 (empty): toggle hold (Center: the centre stays where it was).
'   ScopeRefLevel &H68 `"<Int16 -200..200>"` (evScopeRefLevel value).
'   Click to tune: evFrequenzA_ChangeRequest(f) -> VFO_A_Increment `"<f - FrequenzA>"`.
' - Server -> client, UDP only (eTeletypeUDP.WaveScope = 2), 5 per second while the client asked for
'   the scope and UDP is known: byte 0 = 2, byte 1 = eScopeType, byte 2 = OutOfRange (1/0),
'   bytes 3-6 Parameter1, 7-10 Parameter2 (UInt32 LE), then 475 bytes, one per column, 0-160.
'   Fix: Parameter1 = low edge, Parameter2 = high edge (10 Hz). Center: Parameter1 = centre (10 Hz),
'   Parameter2 = half span in 100 Hz (as frmScope computes FrequenzA/10 +- Parameter2).
'   frmMain passes it to oCatInterface.WaveScopeDataAccept. The scope state itself comes in
'   RxDataTele fields 47-51.
'
' ## Logbook (both directions, frmLogbuch and frmLogExport)
' - LoggingData &H0F, 24 fields: op call; hex date (UTC); prefix; call; suffix; report sent R;S;T;
'   report received R;S;T (T is " " without a tone digit: ctlRapport.Data); name; QTH; locator;
'   comment; frequency (10 Hz); mode; DOK; power; antenna; direction ("-1" none); My; Club-QSL;
'   OP-QSL ("-1"/"0"). The stand-in keeps a report as its digits ("59", "599"). Reply LoggingFinished.
' - LogViewStatus &H12 `"<list type 1-4>;<lines>"`, LogSliderChanged &H13 `"<first record>;<lines>"`:
'   the stand-in answers NumberOfViewRecords &H31 `"<count>"` (view only) and one LogData &H30 per
'   record of the page, newest first: `"<position>;<total>;<id>;<hex date>;<prefix>;<call>;<suffix>;
'   <op call>;<report sent>;<report received>;<name>;<QTH>;<DOK>;<locator>;<comment>;<frequency>;
'   <mode>;<power>;<antenna>;<direction>;<My>;<Club-QSL>;<OP-QSL>;<QSL sent date>;<QSL received date>"`
'   (flags "True"/"False", QSL dates hex or ""). Fewer than one line asked gives a page of 20.
' - LogDataChanged &H17 `"<id>;<field name>;<value>"`, LogCallChanged &H18 `"<id>;<call>;<prefix>;
'   <suffix>"`, LogDataDelete &H20 `"<id>"`: only the QSO's operator or an admin (QSL dates also a QSL
'   manager); the viewers of the book get their page again.
' - RequLogExportInfo, CreateLogExportData, RequLogExportData: the 23 ADIF-ready fields frmLogExport
'   writes (date yyyyMMdd, time HHmmss, frequency in MHz).

' ## Stand-in behaviour worth knowing (not format)
' - Receive audio and scope datagrams go only to logged-in clients (State SWL_Passive/OP/SWL_Active/
'   SysAdmin); audio over UDP once the port check is done, else as TCP AudioData.
' - Scope settings (type/span/edge/hold/ref) change only by a controlling client (OP, SWL_Active,
'   SysAdmin); any client's SetScopeType switches its own scope data on ("1"/"2") or off ("0").
'   The station starts with ScopeType Center.
' - DB_AccessState is "DB_Ready" for logged-in clients, else "DB_NoAccess".
' - EnablePTT (field 36) is True only for the client in State OP.
' - Start: `mono TrxServer.exe [port]` beside TrxServer.ini and users.txt (test user DL1TST / 1234,
'   operator; DL2SWL / 5678, listener). Env TRX_SERVER_RX_WAV = receive audio WAV (looped),
'   TRX_SERVER_TX_WAV = file the transmit audio is written to. "q" + Enter: offline message and stop.

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Globalization

''' <summary>
''' Start, settings, listeners, the client list and the roster.
''' </summary>
Friend Module modTrxServer

    Friend ReadOnly Sync As New Object
    Friend ReadOnly Clients As New List(Of clsSrvClient)
    Friend Station As clsSrvStation
    Friend Users As clsSrvUsers
    Friend Logbook As New clsSrvLogbook
    Friend Udp As UdpClient
    Friend BaseDir As String
    Friend Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend StationCall As String = "DL0TRX"
    Friend StationLocator As String = "JO31HI"
    Friend UpdateData() As Byte = Nothing
    Friend UpdateVersionText As String = String.Empty
    Friend ImageData() As Byte = Nothing
    Private NextID As Integer = 0
    Private Listener As TcpListener

    Sub Main(ByVal args() As String)
        CultureInfo.DefaultThreadCurrentCulture = CultureInfo.InvariantCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        BaseDir = AppDomain.CurrentDomain.BaseDirectory
        ReadIni(Path.Combine(BaseDir, "TrxServer.ini"))

        Dim Port As Integer = CInt(NetPortPool(0))
        If Settings.ContainsKey("Port") Then Port = CInt(Settings("Port"))
        If args.Length > 0 Then Port = CInt(args(0))
        Dim Address As IPAddress = IPAddress.Loopback
        If Settings.ContainsKey("Address") Then Address = IPAddress.Parse(Settings("Address"))
        If Settings.ContainsKey("StationCall") Then StationCall = Settings("StationCall")
        If Settings.ContainsKey("StationLocator") Then StationLocator = Settings("StationLocator")

        Users = New clsSrvUsers(Path.Combine(BaseDir, Setting("UsersFile", "users.txt")))
        Station = New clsSrvStation(Environment.GetEnvironmentVariable("TRX_SERVER_RX_WAV"), Environment.GetEnvironmentVariable("TRX_SERVER_TX_WAV"))
        LoadUpdateFile()
        LoadImageFile()

        Listener = New TcpListener(Address, Port)
        Listener.Start()
        Udp = New UdpClient(New IPEndPoint(Address, Port))
        Console.WriteLine("TrxServer (stand-in) listening on {0}:{1} TCP+UDP, station {2}", Address, Port, StationCall)

        StartThread(AddressOf UdpReader)
        StartThread(AddressOf Station.TickLoop)
        StartThread(AddressOf Station.AudioLoop)
        AddHandler Console.CancelKeyPress, Sub(Sender, CancelArgs) GoOffline("Station server stopped.")
        StartThread(Sub()
                        Do
                            Dim Line As String = Console.ReadLine()
                            If Line Is Nothing Then Exit Do
                            If Line.Trim.ToLower = "q" Then
                                GoOffline("Station server stopped.")
                                Environment.Exit(0)
                            End If
                        Loop
                    End Sub)

        Do
            Dim Sock As Socket = Nothing
            Try
                Sock = Listener.AcceptSocket()
            Catch ex As SocketException
                ' Stopped by GoOffline: the process ends once the offline message is sent.
                Thread.Sleep(Timeout.Infinite)
            End Try
            Dim Client As clsSrvClient
            SyncLock Sync
                NextID += 1
                Client = New clsSrvClient(NextID, Sock)
            End SyncLock
            Client.Start()
        Loop
    End Sub

    Friend Sub StartThread(ByVal Work As ThreadStart)
        Dim th As New Thread(Work)
        th.IsBackground = True
        th.Start()
    End Sub

    Private Sub ReadIni(ByVal FileName As String)
        If Not File.Exists(FileName) Then Exit Sub
        For Each Line As String In File.ReadAllLines(FileName)
            Dim Entry As String = Line.Trim
            If Entry = "" OrElse Entry.StartsWith(";") OrElse Entry.StartsWith("[") Then Continue For
            Dim Position As Integer = Entry.IndexOf("="c)
            If Position > 0 Then Settings(Entry.Substring(0, Position).Trim) = Entry.Substring(Position + 1).Trim
        Next
    End Sub

    Friend Function Setting(ByVal Key As String, ByVal DefaultValue As String) As String
        If Settings.ContainsKey(Key) AndAlso Settings(Key) <> "" Then Return Settings(Key)
        Return DefaultValue
    End Function

    Private Sub LoadUpdateFile()
        Dim FileName As String = Path.Combine(BaseDir, Setting("UpdateFile", "update.bin"))
        If Not File.Exists(FileName) Then Exit Sub
        Dim Content() As Byte = File.ReadAllBytes(FileName)
        ReDim UpdateData(Content.Length + 3)
        Array.Copy(Content, UpdateData, Content.Length)
        Dim Crc As UInteger = New clsCRC32(CRC_Polynom).CalculateChecksum(UpdateData, 0, Content.Length)
        Array.Copy(BitConverter.GetBytes(Crc), 0, UpdateData, Content.Length, 4)
        UpdateVersionText = Setting("UpdateVersion", "1.0.1")
    End Sub

    Friend Function UpdateVersionNumber() As UInteger
        If UpdateData Is Nothing Then Return 0
        Dim Parts() As String = UpdateVersionText.Split("."c)
        Dim Number As UInteger = 0
        Dim Factor() As UInteger = {1000000UI, 1000UI, 1UI}
        For i As Integer = 0 To Math.Min(2, Parts.Length - 1)
            Number += CUInt(Val(Parts(i))) * Factor(i)
        Next
        Return Number
    End Function

    ''' <summary>
    ''' The station image: the file named in the settings, or a small PNG drawn at start and saved
    ''' beside the server.
    ''' </summary>
    Private Sub LoadImageFile()
        Dim FileName As String = Path.Combine(BaseDir, Setting("ImageFile", "station.png"))
        Try
            If Not File.Exists(FileName) Then
                Using bmp As New Bitmap(160, 100)
                    Using Canvas As Graphics = Graphics.FromImage(bmp)
                        Canvas.Clear(Color.SteelBlue)
                        Canvas.FillRectangle(Brushes.White, 10, 60, 140, 30)
                        Canvas.DrawLine(New Pen(Color.White, 3), 80, 10, 80, 60)
                        Canvas.DrawLine(New Pen(Color.White, 3), 50, 20, 110, 20)
                        Canvas.DrawString(StationCall.Split(","c)(0), SystemFonts.DefaultFont, Brushes.Black, 14, 68)
                    End Using
                    bmp.Save(FileName, Imaging.ImageFormat.Png)
                End Using
            End If
            ImageData = File.ReadAllBytes(FileName)
        Catch ex As Exception
            Console.WriteLine("No station image: " & ex.Message)
            ImageData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sends the offline message to every client; no client may connect again while the process ends.
    ''' </summary>
    Friend Sub GoOffline(ByVal Text As String)
        Listener.Stop()
        SyncLock Sync
            For Each Client As clsSrvClient In Clients
                Client.Send(eTeleDef.OfflineMessage, Text.Replace(";", ","))
            Next
        End SyncLock
        Thread.Sleep(300)
    End Sub

    Friend Function FindClient(ByVal ID As Integer) As clsSrvClient
        For Each Client As clsSrvClient In Clients
            If Client.ID = ID Then Return Client
        Next
        Return Nothing
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Roster
    ' ---------------------------------------------------------------------------------------------

    ''' <summary>
    ''' The 29 fields of ClientInfo2Client: the record of Subject as Receiver may see it.
    ''' </summary>
    Friend Function BuildClientInfo(ByVal Subject As clsSrvClient, ByVal Receiver As clsSrvClient) As String
        Dim Own As Boolean = Subject Is Receiver
        Dim User As clsSrvUser = Subject.User
        Dim Fields As New List(Of String)
        Fields.Add(Subject.ID.ToString)
        Fields.Add(CInt(Subject.State).ToString)
        Fields.Add(DoubleToHex(Subject.ConnectTime.ToOADate))
        Fields.Add(If(Own, Subject.IP, ""))
        Fields.Add(If(Own, Subject.Computer, ""))
        Fields.Add(If(Own, Subject.ComputerUser, ""))
        Fields.Add(If(Own, Subject.Domain, ""))
        Fields.Add(If(Own, Subject.MAC, ""))
        Fields.Add(If(Own, Subject.RandomKey, 0).ToString)
        Fields.Add(Subject.AudioViaTCP.ToString)
        Fields.Add(If(Own, Subject.OS_Version, ""))
        If User Is Nothing Then
            Fields.Add("") : Fields.Add(CInt(eClientState.Logout).ToString)
            Fields.Add("False") : Fields.Add("False") : Fields.Add("False") : Fields.Add("False") : Fields.Add("0") : Fields.Add("")
            For i As Integer = 0 To 4
                Fields.Add("False") : Fields.Add("")
            Next
        Else
            Fields.Add(User.UserCall)
            Fields.Add(User.MaxState.ToString)
            Fields.Add(User.Admin.ToString)
            Fields.Add(User.QslManager.ToString)
            Fields.Add(User.PA.ToString)
            Fields.Add(User.PlusMember.ToString)
            Fields.Add(User.OpTime.ToString)
            Fields.Add(If(User.PlusMember AndAlso User.PlusTime.HasValue, DoubleToHex(User.PlusTime.Value.ToOADate), ""))
            Dim Values() As String = {User.FirstName, User.LastName, User.Phone, User.DOK, User.Mail}
            For i As Integer = 0 To 4
                Fields.Add(User.Pub(i).ToString)
                Fields.Add(If(Own OrElse User.Pub(i), Clean(Values(i)), ""))
            Next
        End If
        Return String.Join(";", Fields)
    End Function

    ''' <summary>
    ''' Sends Subject's record to every client (each gets its own view of it).
    ''' </summary>
    Friend Sub BroadcastClientInfo(ByVal Subject As clsSrvClient)
        For Each Client As clsSrvClient In Clients
            Client.Send(eTeleDef.ClientInfo2Client, BuildClientInfo(Subject, Client))
        Next
    End Sub

    Friend Function Clean(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.Replace(";", ",").Replace("|", "/")
    End Function

    Friend Function DoubleToHex(ByVal Value As Double) As String
        Dim Bytes() As Byte = BitConverter.GetBytes(Value)
        Dim Result As New StringBuilder
        For Each Part As Byte In Bytes
            Result.Append(Part.ToString("X2"))
        Next
        Return Result.ToString
    End Function

    Friend Function HexToDouble(ByVal Text As String) As Double
        Dim Bytes(7) As Byte
        If Text IsNot Nothing AndAlso Text.Length = 16 Then
            For i As Integer = 0 To 7
                Bytes(i) = Byte.Parse(Text.Substring(i * 2, 2), NumberStyles.HexNumber)
            Next
        End If
        Return BitConverter.ToDouble(Bytes, 0)
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' UDP: port check from the client, transmit audio
    ' ---------------------------------------------------------------------------------------------
    Private Sub UdpReader()
        Do
            Dim ep As New IPEndPoint(IPAddress.Any, 0)
            Dim Data() As Byte
            Try
                Data = Udp.Receive(ep)
            Catch ex As Exception
                Continue Do
            End Try
            If Data Is Nothing OrElse Data.Length = 0 Then Continue Do
            SyncLock Sync
                If Data.Length = 16 AndAlso Data(0) = eTeletypeUDP.PortCheck Then
                    Dim Client As clsSrvClient = FindClient(BitConverter.ToInt32(Data, 1))
                    If Client IsNot Nothing Then
                        Client.UdpEP = ep
                        SendUdp(Client, Data)
                    End If
                ElseIf Data(0) = eTeletypeUDP.Audio Then
                    For Each Client As clsSrvClient In Clients
                        If Client.UdpEP IsNot Nothing AndAlso Client.UdpEP.Equals(ep) Then
                            Station.TxAudio(Client, Data)
                            Exit For
                        End If
                    Next
                End If
            End SyncLock
        Loop
    End Sub

    Friend Sub SendUdp(ByVal Client As clsSrvClient, ByVal Data() As Byte)
        If Client.UdpEP Is Nothing OrElse Data Is Nothing OrElse Data.Length = 0 Then Exit Sub
        Try
            Udp.Send(Data, Data.Length, Client.UdpEP)
        Catch
        End Try
    End Sub

End Module

''' <summary>
''' One connected client: its socket, telegram codec, send queue and session data.
''' </summary>
Friend Class clsSrvClient

    Friend ReadOnly ID As Integer
    Private ReadOnly Sock As Socket
    Private ReadOnly Decoder As clsTeleCodec
    Private ReadOnly Encoder As clsTeleCodec
    Private ReadOnly Queue As New System.Collections.Concurrent.BlockingCollection(Of Byte())
    Private Closed As Boolean = False

    Friend State As eClientState = eClientState.Connect
    Friend ConnectTime As Date = Date.UtcNow
    Friend IP As String = ""
    Friend Computer As String = ""
    Friend ComputerUser As String = ""
    Friend Domain As String = ""
    Friend MAC As String = ""
    Friend OS_Version As String = ""
    Friend AudioViaTCP As Boolean = False
    Friend ClientVersion As String = ""
    Friend ReadOnly RandomKey As Integer
    Friend ReadOnly RandomBuffer(9 + conHeaderBufferLength + 1024 - 1) As Byte
    Friend User As clsSrvUser = Nothing
    Friend LastLoginCall As String = ""
    Friend UdpEP As IPEndPoint = Nothing
    Friend WantScope As Boolean = False
    Friend LastRxData As String = ""
    Friend RxTeleNumber As ULong = 0
    ' logbook view
    Friend LogBook As String = ""
    Friend LogType As Integer = 0
    Friend LogLines As Integer = 20
    Friend LogFirst As Integer = 1
    Friend LogCallFilter As String = ""
    Friend ExportList As New List(Of clsSrvQso)

    Friend Sub New(ByVal NewID As Integer, ByVal Socket As Socket)
        ID = NewID
        Sock = Socket
        IP = CType(Sock.RemoteEndPoint, IPEndPoint).Address.ToString
        Decoder = New clsTeleCodec(ID, CryptKey_TCP, AddressOf OnData, AddressOf OnDataArray, AddressOf OnCheckClient, AddressOf OnCheckServer)
        Encoder = New clsTeleCodec(CryptKey_TCP)
        RandomKey = New Random().Next(1, Integer.MaxValue)
        clsAudioFunctions.CreateRandomData(RandomKey, RandomBuffer)
    End Sub

    Friend ReadOnly Property IsLoggedIn As Boolean
        Get
            Return User IsNot Nothing AndAlso (State And (eClientState.SysAdmin Or eClientState.OP Or eClientState.SWL_Active Or eClientState.SWL_Passive)) <> 0
        End Get
    End Property

    ''' <summary>
    ''' True when this client may command the transceiver (OP, SWL_Active or SysAdmin).
    ''' </summary>
    Friend ReadOnly Property IsController As Boolean
        Get
            Return User IsNot Nothing AndAlso (State And (eClientState.SysAdmin Or eClientState.OP Or eClientState.SWL_Active)) <> 0
        End Get
    End Property

    Friend Sub Start()
        StartThread(AddressOf WriteLoop)
        StartThread(AddressOf ReadLoop)
    End Sub

    ' ----- sending --------------------------------------------------------------------------------
    Friend Sub Send(ByVal Command As eTeleDef, ByVal Data As String)
        If Data Is Nothing Then Data = ""
        Dim Buffer(Encoding.UTF8.GetByteCount(Data) * 2 + 16) As Byte
        Dim Length As Integer = Encoder.Coder(CByte(Command), Data, Buffer)
        Enqueue(Buffer, Length)
    End Sub

    Friend Sub Send(ByVal Command As eTeleDef)
        Send(Command, String.Empty)
    End Sub

    Friend Sub SendBytes(ByVal Command As eTeleDef, ByVal Data() As Byte)
        Dim Buffer(Data.Length * 2 + 16) As Byte
        Dim Length As Integer = Encoder.Coder(CByte(Command), Data, Buffer)
        Enqueue(Buffer, Length)
    End Sub

    Private Sub Enqueue(ByVal Buffer() As Byte, ByVal Length As Integer)
        If Closed Then Exit Sub
        Dim Frame(Length - 1) As Byte
        Array.Copy(Buffer, Frame, Length)
        Try
            Queue.Add(Frame)
        Catch
        End Try
    End Sub

    Private Sub WriteLoop()
        Try
            For Each Frame As Byte() In Queue.GetConsumingEnumerable()
                Sock.Send(Frame)
            Next
        Catch
        End Try
    End Sub

    ' ----- receiving ------------------------------------------------------------------------------
    Private Sub ReadLoop()
        SyncLock Sync
            Clients.Add(Me)
            OnConnect()
        End SyncLock
        Dim Buffer(4095) As Byte
        Try
            Do
                Dim Count As Integer = Sock.Receive(Buffer)
                If Count <= 0 Then Exit Do
                Decoder.Decoder(Buffer, Count)
            Loop
        Catch ex As Exception
        End Try
        SyncLock Sync
            OnDisconnect()
        End SyncLock
        Closed = True
        Queue.CompleteAdding()
        Try
            Sock.Close()
        Catch
        End Try
    End Sub

    Private Sub OnCheckClient(ByVal CodecID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
        ' The client's keep-alive goes back unchanged.
        Dim Buffer(63) As Byte
        Dim Length As Integer = Encoder.TelConnectCheck(clsTeleCodec.eRecordType.ConnectCheck_Client, CheckID, Time, Buffer)
        Enqueue(Buffer, Length)
    End Sub

    Private Sub OnCheckServer(ByVal CodecID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
        ' Echo of a server check: the stand-in sends none, nothing to do.
    End Sub

    Private Sub OnData(ByVal CodecID As Integer, ByVal Command As Byte, ByVal Data As String)
        SyncLock Sync
            Try
                modHandlers.Handle(Me, CType(Command, eTeleDef), If(Data, ""))
            Catch ex As Exception
                Console.WriteLine("Client {0}: telegram {1} ""{2}"": {3}", ID, Command, Data, ex.Message)
            End Try
        End SyncLock
    End Sub

    Private Sub OnDataArray(ByVal CodecID As Integer, ByVal Command As Byte, ByVal Data() As Byte)
        SyncLock Sync
            Try
                If Command = eTeleDef.AudioData AndAlso Data IsNot Nothing Then Station.TxAudio(Me, Data)
            Catch ex As Exception
                Console.WriteLine("Client {0}: byte telegram {1}: {2}", ID, Command, ex.Message)
            End Try
        End SyncLock
    End Sub

    ' ----- session --------------------------------------------------------------------------------
    Private Sub OnConnect()
        Console.WriteLine("Client {0} connected from {1}", ID, IP)
        Send(eTeleDef.VersionInfo2Client, UpdateVersionNumber().ToString & ";" & UpdateVersionText)
        Send(eTeleDef.EnableDataTransfer)
        For Each Other As clsSrvClient In Clients
            If Other IsNot Me Then Send(eTeleDef.ClientInfo2Client, BuildClientInfo(Other, Me))
        Next
        BroadcastClientInfo(Me)
        Send(eTeleDef.ConnectInfo2Client, ID.ToString & ";" & StationCall & ";" & StationLocator)
        Send(eTeleDef.ChangeMaximalPossibleState, CInt(eClientState.Logout).ToString)
        Station.SendConfig(Me)
        If ImageData IsNot Nothing Then
            Send(eTeleDef.StartImage, ImageData.Length.ToString)
            For Position As Integer = 0 To ImageData.Length - 1 Step 1024
                Dim Chunk(Math.Min(1024, ImageData.Length - Position) - 1) As Byte
                Array.Copy(ImageData, Position, Chunk, 0, Chunk.Length)
                SendBytes(eTeleDef.ImageData, Chunk)
            Next
            Send(eTeleDef.StopImage)
        End If
    End Sub

    Private Sub OnDisconnect()
        Console.WriteLine("Client {0} disconnected", ID)
        Clients.Remove(Me)
        Station.ReleaseClient(Me)
        For Each Other As clsSrvClient In Clients
            Other.Send(eTeleDef.ClientRemove2Client, ID.ToString)
        Next
        Station.SendState()
    End Sub

End Class
