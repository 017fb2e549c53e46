' Keeps a TCP link to one remote host, plus a UDP channel to the same endpoint, and reconnects in
' a loop on a background thread. StartConnect arms a half-second form timer. Its tick starts
' WaitAndCheckConnect, a state machine that resolves the address, retries Connect, starts the TCP
' and UDP reader threads, sends periodic connect-check telegrams and, when the link is lost,
' cleans up and starts over. Incoming TCP bytes go to the clsTeleCodec decoder, whose four
' callbacks come back into this class and are raised as events. When a caller object was given,
' events are passed through its late-bound Invoke; otherwise they are raised on the worker or
' reader thread. Most sends take the htSync lock, so telegrams from the worker, the codec
' callbacks and the callers go out one at a time.
Option Explicit On

Imports System.Math
Imports System.Net
Imports System.Net.Dns
Imports System.Net.Sockets
Imports System.Threading

Friend Class clsNetworkClient

    ''' <summary>
    ''' Holds the check ID and tick time that are echoed back in a server-side connect-check reply;
    ''' it is used only by oTeleCodec_ConnectCheckServer.
    ''' </summary>
    Private Structure strucConnectCheckData
        Dim CheckID As ULong
        Dim Time As Integer
    End Structure
    '#####################################
    '#### Konstante und Deklarationen ####
    Private ReadOnly lcObjCaller As Object = Nothing
    ''' <summary>
    ''' Replaced with a new socket on every Init pass and set to Nothing by Close; the worker, both
    ''' reader threads, every send and IsConnected all work on whatever instance this holds at that
    ''' moment.
    ''' </summary>
    Private TcpSocket As Socket = Nothing
    ''' <summary>
    ''' Resolved once when the object is built; the constructor sizes lcHostIP from its address
    ''' list.
    ''' </summary>
    Private ReadOnly ipHostInfo As IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
    ''' <summary>
    ''' One-shot Windows Forms timer; its Tag carries the address from StartConnect to the tick
    ''' handler, which then starts the worker thread.
    ''' </summary>
    Private WithEvents Start_Timer As Windows.Forms.Timer = New Windows.Forms.Timer
    ''' <summary>
    ''' Only its SyncRoot is used, as the lock object that keeps sends on the shared sockets from
    ''' overlapping.
    ''' </summary>
    Private htSync As New Hashtable
    Friend Structure strucIpAddress
        Dim Address As String
        Dim Type As enIpType
        Dim Port As UInteger
    End Structure
    Private lcRemoteIP As strucIpAddress
    ''' <summary>
    ''' Set to "address:port" or "[address]:port" once a connection succeeds, and cleared when
    ''' Connect(False) is raised.
    ''' </summary>
    Private lcResolvedRemoteIP As String = String.Empty
    ''' <summary>
    ''' Index into lcHostIP, or -1 for none. A change while connected makes CheckConnect drop the
    ''' link, because it compares this with the value saved at Init.
    ''' </summary>
    Private SelectHostIP As Integer = -1
    ''' <summary>
    ''' Snapshot of the local addresses as strings, taken in the constructor and never refreshed.
    ''' </summary>
    Private ReadOnly lcHostIP() As String
    Private ReadOnly lcDisableUDP As Boolean
    Private UdpClient As UdpClient

    ''' <summary>
    ''' Set by the UDP reader on the first marker datagram, and reset in Finish so each new link
    ''' must announce UDP again.
    ''' </summary>
    Private lcUdpAvilable As Boolean = False
    Private lcEnableConnectCheck As Boolean
    ''' <summary>
    ''' Tick count stored when the latest check telegram was built.
    ''' </summary>
    Private TimeStampConnectCheck As Integer
    ''' <summary>
    ''' Incremented for each check telegram; only a reply carrying the current value produces a
    ''' ResponseTime event, so late replies to older checks are dropped.
    ''' </summary>
    Private ConnectCheckID As ULong = 0
    Private oTeleCodec As clsTeleCodec
    ''' <summary>
    ''' Set by StartConnect and cleared when a worker run starts; the worker tests it after every
    ''' state step and leaves through Finish when it is set.
    ''' </summary>
    Private bAbort_WaitAndCheckConnect As Boolean = False

    Friend Enum enIpType As Integer
        IPv4 = 0
        IPv6 = 1
    End Enum

    '###################################
    '#### Delegate's und Events    #####
    Friend Event Connect(ByVal State As Boolean)
    Friend Event ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String)
    Friend Event ReceiveDataArrayTCP(ByVal Command As Byte, ByVal Data() As Byte)
    Friend Event ReceiveDataUDP(ByVal Data() As Byte)
    Friend Event ResponseTime(ByVal Time As Integer)
    Friend Event evUdpAvialable()

    Private Delegate Sub myConnectDelegate(ByVal State As Boolean)
    Private Delegate Sub myReceiveTcpDataDelegate(ByVal Command As Byte, ByVal Data As String)
    Private Delegate Sub myReceiveTcpDataArrayDelegate(ByVal Command As Byte, ByVal Data() As Byte)
    Private Delegate Sub myReceiveUdpDataDelegate(ByVal Data() As Byte)
    Private Delegate Sub myResponseTimeDelegate(ByVal Time As Integer)
    Private Delegate Sub myUdpAvilable()
    Private Delegate Sub myTickDelegate()

    '#########################################
    '#### Funktionen für Initialisierung ####

    Private thWaitAndCheckConnect As System.Threading.Thread = Nothing
    Private thReadTcpData As System.Threading.Thread
    Private thReadUdpData As System.Threading.Thread

    Friend Event Tick()

    ''' <summary>
    ''' Takes the first address of a fresh lookup of the local host name that is not IPv6, or an
    ''' empty string when there is none. The test only excludes InterNetworkV6, so any other family
    ''' would also be returned.
    ''' </summary>
    Friend ReadOnly Property HostAddressIPv4 As String
        Get
            Dim ip As IPAddress = Nothing
            Dim ips As IPAddress() = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList
            For Each ipA As IPAddress In ips
                If ipA.AddressFamily = AddressFamily.InterNetworkV6 Then Continue For
                ip = ipA
                Exit For
            Next

            If Not IsNothing(ip) Then
                Return ip.ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same lookup, but keeps the first InterNetworkV6 address; returns an empty string when the
    ''' host has no IPv6 address.
    ''' </summary>
    Friend ReadOnly Property HostAddressIPv6 As String
        Get
            Dim ip As IPAddress = Nothing
            Dim ips As IPAddress() = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList
            For Each ipA As IPAddress In ips
                If ipA.AddressFamily <> AddressFamily.InterNetworkV6 Then Continue For
                ip = ipA
                Exit For
            Next

            If Not IsNothing(ip) Then
                Return ip.ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Friend ReadOnly Property UdpAvilable As Boolean
        Get
            Return lcUdpAvilable
        End Get
    End Property

    ''' <summary>
    ''' CryptKey goes straight to the codec. objCaller, when set, must offer Invoke, because every
    ''' event path calls it late-bound.
    ''' </summary>
    Friend Sub New(Optional ByVal objCaller As Object = Nothing _
                   , Optional ByVal DisableUDP As Boolean = False _
                   , Optional ByVal CryptKey As String = "")
        lcObjCaller = objCaller
        lcDisableUDP = DisableUDP
        ' With an empty address list the upper bound is -1, so ReDim creates a zero-length array;
        ' HostIP, SetHostIP and Get_HostIPs then see no entries.
        ReDim lcHostIP(ipHostInfo.AddressList.GetUpperBound(0))
        For i As Integer = ipHostInfo.AddressList.GetLowerBound(0) To ipHostInfo.AddressList.GetUpperBound(0)
            ' Each entry is read by index from a fresh lookup of the host name rather than from
            ' ipHostInfo.
            lcHostIP(i) = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList(i).ToString
        Next

        ' The codec gets ID 0 and the key, and the four AddressOf callbacks route decoded text,
        ' byte-array and connect-check telegrams back into this class.
        oTeleCodec = New clsTeleCodec(0, CryptKey, AddressOf oTeleCodec_Data, AddressOf oTeleCodec_DataArray, AddressOf oTeleCodec_ConnectCheckClient, AddressOf oTeleCodec_ConnectCheckServer)
    End Sub

    ''' <summary>
    ''' EventConnect turns this off when Connect(False) is raised, so a caller must set it again
    ''' after every reconnect to keep getting ResponseTime.
    ''' </summary>
    Friend Property EnableConnectCheck() As Boolean
        Get
            Return lcEnableConnectCheck
        End Get
        Set(ByVal Value As Boolean)
            lcEnableConnectCheck = Value
        End Set
    End Property

    Friend ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    ''' <summary>
    ''' Setting the abort flag makes any running worker go through Finish and exit on its next pass;
    ''' after 500 ms the timer starts a new worker for RemoteIP. An empty Address only closes the
    ''' current socket.
    ''' </summary>
    Friend Sub StartConnect(ByVal RemoteIP As strucIpAddress)
        bAbort_WaitAndCheckConnect = True
        lcRemoteIP = RemoteIP
        With Start_Timer
            .Interval = 500
            .Tag = RemoteIP
            .Enabled = True
        End With
    End Sub

    Private Sub Start_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Start_Timer.Tick
        ' Disabled first so the timer fires only once per StartConnect.
        Start_Timer.Enabled = False
        If Not (IsNothing(thWaitAndCheckConnect)) Then
            ' Any previous worker is aborted and given up to 100 ms to end before a new one is
            ' started with the address stored in Tag.
            thWaitAndCheckConnect.Abort()
            thWaitAndCheckConnect.Join(100)
        End If
        thWaitAndCheckConnect = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf WaitAndCheckConnect))
        With thWaitAndCheckConnect
            .IsBackground = True
            .Start(CType(Start_Timer.Tag, strucIpAddress))
        End With
    End Sub

    Friend ReadOnly Property HostIP() As String
        Get
            ' Both bounds are checked, so -1 or any stale index returns an empty string.
            If SelectHostIP >= lcHostIP.GetLowerBound(0) And SelectHostIP <= lcHostIP.GetUpperBound(0) Then
                Return lcHostIP(SelectHostIP)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Selects the first entry that equals Value exactly as a string; on a miss the selection is
    ''' reset to -1 and False is returned.
    ''' </summary>
    Friend Function SetHostIP(ByVal Value As String) As Boolean
        For i As Integer = lcHostIP.GetLowerBound(0) To lcHostIP.GetUpperBound(0)
            If Value = lcHostIP(i) Then
                SelectHostIP = i
                Return True
            End If
        Next
        SelectHostIP = -1
        Return False
    End Function

    Friend ReadOnly Property HostName() As String
        Get
            Return System.Net.Dns.GetHostName
        End Get
    End Property

    Friend ReadOnly Property RemoteIP() As strucIpAddress
        Get
            Return lcRemoteIP
        End Get
    End Property

    Friend ReadOnly Property ResolvedRemoteIP() As String
        Get
            Return lcResolvedRemoteIP
        End Get
    End Property

    Friend Function Get_HostIPs() As String
        Dim HostIPs As String = ""
        For i As Integer = lcHostIP.GetLowerBound(0) To lcHostIP.GetUpperBound(0)
            HostIPs = HostIPs & ";" & lcHostIP(i)
        Next
        Return Mid(HostIPs, 2)
    End Function

    ''' <summary>
    ''' Runs on its own background thread and cycles Init → ReadDnsIP → WaitForConnect →
    ''' StartReceiveThreads → CheckConnect → Finish. From Finish it goes back to Init to reconnect,
    ''' unless the abort flag is set, in which case it returns.
    ''' </summary>
    Private Sub WaitAndCheckConnect(ByVal IP As strucIpAddress)
        Dim _lastSelectHostIP As Integer
        Dim TimeStampConnectCheck_NextSend As Date
        ' A VB array bound of 1536 gives 1537 bytes; this buffer holds the connect-check telegram
        ' built by the codec.
        Dim Buffer(1536) As Byte
        Dim BufferSize As Integer
        ' Records that Connect(True) was raised for the current link, so Finish raises
        ' Connect(False) exactly once for it.
        Dim PassConnectEventTrue As Boolean = False
        Dim AdressFamily As AddressFamily
        Dim State As enWaitAndConnect_State = enWaitAndConnect_State.Init
        Dim vDestinationIP_List As New ArrayList
        Dim DestinationIpIndex As Integer
        ' Cleared here, so only a StartConnect or an address change issued after this run began
        ' can stop it.
        bAbort_WaitAndCheckConnect = False
        If IP.Type = enIpType.IPv6 Then
            AdressFamily = Net.Sockets.AddressFamily.InterNetworkV6
        Else
            AdressFamily = Net.Sockets.AddressFamily.InterNetwork
        End If

        ' An empty address means disconnect: the socket is shut down and closed, and the run ends
        ' without raising any Connect event.
        If IP.Address = String.Empty Then
            If Not TcpSocket Is Nothing Then
                If IsConnected() Then
                    TcpSocket.Shutdown(SocketShutdown.Both)
                    TcpSocket.Disconnect(False)
                End If
                TcpSocket.Close()
            End If
            Exit Sub
        End If

        Do

            Select Case State

                '## Init
                Case enWaitAndConnect_State.Init
                    ' Saved so CheckConnect can notice a SetHostIP call made while the link is up.
                    _lastSelectHostIP = SelectHostIP
                    If TcpSocket IsNot Nothing Then
                        If IsConnected() Then
                            TcpSocket.Shutdown(SocketShutdown.Both)
                            TcpSocket.Disconnect(False)
                        End If
                        TcpSocket.Close()
                    End If
                    ' A new socket is created on each Init pass because the previous one has just
                    ' been closed.
                    TcpSocket = New Socket(AdressFamily, SocketType.Stream, ProtocolType.IP)
                    State = enWaitAndConnect_State.ReadDnsIP

                    '## ReadDnsIP
                Case enWaitAndConnect_State.ReadDnsIP
                    ' IPv4 targets are resolved through DNS into a list of addresses; an IPv6
                    ' target is used exactly as given.
                    If IP.Type = enIpType.IPv4 Then
                        vDestinationIP_List = GetIP_List(IP.Address, enIpType.IPv4)
                    Else
                        vDestinationIP_List.Clear()
                        vDestinationIP_List.Add(IP.Address)
                    End If
                    ' An empty list leaves the state at ReadDnsIP, so the lookup is repeated on
                    ' the next pass. GetIP falls back to the name itself when a lookup fails, so
                    ' the list is empty only when the lookup succeeds but returns no address of
                    ' the wanted family.
                    If vDestinationIP_List.Count > 0 Then
                        DestinationIpIndex = 0
                        State = enWaitAndConnect_State.WaitForConnect
                    End If

                    '## WaitForConnect
                Case enWaitAndConnect_State.WaitForConnect
                    ' On success, the IPv4 form reports the list entry that was last attempted;
                    ' the IPv6 form reports the address that was passed to StartConnect.
                    If IsConnected() Then    ' succesfull connected
                        If IP.Type = enIpType.IPv4 Then
                            lcResolvedRemoteIP = vDestinationIP_List.Item(DestinationIpIndex).ToString & ":" & IP.Port.ToString
                        Else
                            lcResolvedRemoteIP = "[" & lcRemoteIP.Address.ToString & "]:" & IP.Port.ToString
                        End If
                        State = enWaitAndConnect_State.StartReceiveThreads
                    Else    ' not connected

                        ' The index is advanced before each attempt. With three addresses the
                        ' attempts go 1, 2, 0, 1…; with one address it stays 0.
                        DestinationIpIndex = (DestinationIpIndex + 1) Mod vDestinationIP_List.Count

                        ' Connect failures are ignored. The 100 ms sleep paces retries until
                        ' IsConnected turns true or the abort flag ends the run.
                        Try
                            TcpSocket.Connect(vDestinationIP_List.Item(DestinationIpIndex).ToString, IP.Port)
                        Catch
                        End Try

                        Thread.Sleep(100)
                    End If

                    '## StartReceiveThreads
                Case enWaitAndConnect_State.StartReceiveThreads
                    ' The UDP client is created for the same address family and connected to the
                    ' TCP peer's address and port. The codec is cleared so no partial data from an
                    ' earlier link is mixed into the new one.
                    UdpClient = New System.Net.Sockets.UdpClient(AdressFamily)
                    UdpClient.Connect(TcpSocket.RemoteEndPoint)
                    oTeleCodec.Clear()
                    ' Lese Daten vom Server
                    thReadTcpData = New System.Threading.Thread(AddressOf ReadTcpData)
                    With thReadTcpData
                        .IsBackground = True
                        .Start()
                    End With

                    thReadUdpData = New System.Threading.Thread(AddressOf ReadUdpData)
                    With thReadUdpData
                        .IsBackground = True
                        .Start()
                    End With

                    ' The first connect check is due one second after the link comes up.
                    TimeStampConnectCheck_NextSend = DateAndTime.Now.ToUniversalTime.AddSeconds(1)

                    State = enWaitAndConnect_State.CheckConnect
                    PassConnectEventTrue = FireConnectEvent(True)

                    '## CheckConnect
                Case enWaitAndConnect_State.CheckConnect
                    ' The link stays in this state only while the socket reports connected and the
                    ' host selection is unchanged; either change leads to Finish.
                    If (IsConnected() And _lastSelectHostIP = SelectHostIP) Then
                        ' At most one check per second, and only while EnableConnectCheck is true.
                        ' The ID and tick count sent here are echoed by the peer and handled in
                        ' oTeleCodec_ConnectCheckClient.
                        If lcEnableConnectCheck And DateAndTime.Now.ToUniversalTime > TimeStampConnectCheck_NextSend Then
                            TimeStampConnectCheck_NextSend = DateAndTime.Now.ToUniversalTime.AddSeconds(1)
                            ConnectCheckID += 1
                            TimeStampConnectCheck = Environment.TickCount
                            BufferSize = oTeleCodec.TelConnectCheck(clsTeleCodec.eRecordType.ConnectCheck_Client, ConnectCheckID, TimeStampConnectCheck, Buffer)

                            SyncLock htSync.SyncRoot
                                Try
                                    TcpSocket.Send(Buffer, BufferSize, SocketFlags.None)
                                Catch
                                    ' A failed send ends the link; the following sleep still runs,
                                    ' and Finish comes on the next pass.
                                    State = enWaitAndConnect_State.Finish
                                End Try
                            End SyncLock

                            ' The Tick event goes with each check and is raised only when UDP is
                            ' not disabled. Exceptions from the caller's Invoke are swallowed.
                            If lcDisableUDP = False Then
                                If lcObjCaller IsNot Nothing Then
                                    Try
                                        lcObjCaller.Invoke(New myTickDelegate(AddressOf EventTick))
                                    Catch
                                    End Try
                                Else
                                    RaiseEvent Tick()
                                End If
                            End If
                        End If
                        ' Sets the loop pace to about 100 ms while connected.
                        Thread.Sleep(100)
                    Else
                        State = enWaitAndConnect_State.Finish
                    End If

                    '## Finish
                Case enWaitAndConnect_State.Finish
                    ' The readers are aborted and the UDP client is closed before Connect(False)
                    ' is raised. No receive event can follow the disconnect event. The UDP reader
                    ' is aborted while it still waits on its client: without one it spins on
                    ' exceptions, and aborting it then ends the process under Mono.
                    If Not (IsNothing(thReadTcpData)) Then
                        thReadTcpData.Abort()
                    End If
                    If Not (IsNothing(thReadUdpData)) Then
                        thReadUdpData.Abort()
                    End If
                    UdpClose()

                    lcUdpAvilable = False

                    If PassConnectEventTrue = True Then
                        lcResolvedRemoteIP = ""
                        PassConnectEventTrue = FireConnectEvent(False)
                    End If

                    ' With the abort flag set, the run ends here only after the cleanup above;
                    ' otherwise it goes back to Init and reconnects.
                    If bAbort_WaitAndCheckConnect = True Then Exit Do

                    State = enWaitAndConnect_State.Init
            End Select

            ' Checked after every state step, so an abort from any state is routed through Finish
            ' before the loop exits.
            If bAbort_WaitAndCheckConnect = True Then
                State = enWaitAndConnect_State.Finish
            End If

        Loop

    End Sub

    Private Enum enWaitAndConnect_State As Integer
        Init = 1
        ReadDnsIP = 2
        WaitForConnect = 3
        StartReceiveThreads = 4
        CheckConnect = 5
        Finish = 6
    End Enum

    Private Function GetIP_List(ByVal DestName As String, ByVal IpType As enIpType) As ArrayList    ' enIpType

        Dim Original_DnsName As New ArrayList
        Original_DnsName.Add(DestName)

        Dim step1 As ArrayList = GetIP(Original_DnsName, IpType)
        If (step1.Count = 1) And (step1.Item(0).ToString = "127.0.0.1") Then
            Return GetIP(step1, IpType)
        Else
            Return step1
        End If

    End Function

    ''' <summary>
    ''' Looks up every entry and keeps only addresses of the requested family, duplicates included.
    ''' An entry whose lookup throws is passed on unchanged, so Connect later receives it exactly as
    ''' written.
    ''' </summary>
    Private Function GetIP(ByVal IpList As ArrayList _
                           , ByVal IpType As enIpType) As ArrayList     ' enIpType

        Dim AddressFamilyIP As IPAddress
        Dim Return_IpList As New ArrayList

        For i As Integer = 0 To IpList.Count - 1
            Try
                For Each AddressFamilyIP In System.Net.Dns.GetHostEntry(IpList.Item(i).ToString).AddressList
                    If (AddressFamilyIP.AddressFamily = AddressFamily.InterNetwork And IpType = enIpType.IPv4) _
                    Or (AddressFamilyIP.AddressFamily = AddressFamily.InterNetworkV6 And IpType = enIpType.IPv6) Then Return_IpList.Add(AddressFamilyIP.ToString)
                Next
            Catch
                Return_IpList.Add(IpList.Item(i).ToString)
            End Try
        Next
        Return Return_IpList
    End Function

    ''' <summary>
    ''' Raises Connect through the caller's Invoke or directly, and swallows exceptions from Invoke.
    ''' It returns State unchanged, so PassConnectEventTrue follows the requested state even if the
    ''' event failed.
    ''' </summary>
    Private Function FireConnectEvent(ByVal State As Boolean) As Boolean

        Dim myDelegate As New myConnectDelegate(AddressOf EventConnect)
        Dim Args(0) As Object

        If lcObjCaller IsNot Nothing Then
            Try

                Args(0) = State
                lcObjCaller.Invoke(myDelegate, Args)

            Catch ex As Exception
            End Try
        Else
            EventConnect(State)
        End If
        Return State
    End Function

    ''' <summary>
    ''' Blocks on Receive and passes each chunk, with its byte count, to the codec decoder. The
    ''' codec callbacks, and therefore the TCP receive events, run on this thread unless the
    ''' caller's Invoke moves them.
    ''' </summary>
    Private Sub ReadTcpData()
        Dim Buffer(1536) As Byte
        Dim Size As Integer = 0

        Do While True
            Dim errFlag As Boolean
            Try
                ' Receive errors are swallowed and the loop keeps going. It ends when the peer
                ' closes the link (0 bytes) or when Finish or Close aborts the thread.
                Size = TcpSocket.Receive(Buffer)
                errFlag = True
            Catch ex As Exception
                errFlag = False
            End Try

            ' errFlag means Receive returned normally; a return of 0 bytes is the peer's orderly
            ' close and ends the thread, which IsConnected then sees as a lost link.
            If errFlag = True And Size = 0 Then Exit Do
            If errFlag = True Then
                oTeleCodec.Decoder(Buffer, Size)
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Receives datagrams from the TCP peer's endpoint on its own thread; a failed Receive gives
    ''' Nothing and the loop simply tries again.
    ''' </summary>
    Private Sub ReadUdpData()
        Dim myRunUdpAvilable As New myUdpAvilable(AddressOf EventUdpAvilable)
        Dim myDelegateUDP As New myReceiveUdpDataDelegate(AddressOf EventReceiveDataUDP)
        Dim myArgsUDP(0) As Object
        Dim Data() As Byte = Nothing

        Do
            Try
                Data = UdpClient.Receive(DirectCast(TcpSocket.RemoteEndPoint, IPEndPoint))
            Catch ex As Exception
                Data = Nothing
            End Try

            If Not IsNothing(Data) Then

                ' A 16-byte datagram whose first byte is 1 marks UDP as working. It raises
                ' evUdpAvialable only the first time for each link and is never forwarded as data.
                If Data(0) = 1 And Data.Length = 16 Then
                    If lcUdpAvilable = False Then
                        lcUdpAvilable = True
                        If lcObjCaller IsNot Nothing Then
                            lcObjCaller.Invoke(myRunUdpAvilable)
                        Else
                            RaiseEvent evUdpAvialable()
                        End If
                    End If

                Else
                    ' Every other datagram is forwarded whole as ReceiveDataUDP, through the
                    ' caller's Invoke when one was given.
                    If lcObjCaller IsNot Nothing Then
                        myArgsUDP(0) = Data
                        lcObjCaller.Invoke(myDelegateUDP, myArgsUDP)
                    Else
                        RaiseEvent ReceiveDataUDP(Data)
                    End If
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' These Event* helpers are the targets passed to the caller's Invoke, so the matching event is
    ''' raised on the caller's side.
    ''' </summary>
    Private Sub EventUdpAvilable()
        RaiseEvent evUdpAvialable()
    End Sub

    Private Sub EventTick()
        RaiseEvent Tick()
    End Sub

    ''' <summary>
    ''' Called by the decoder on the TCP reader thread; the codec ID is not used, and Command and
    ''' the text are passed on as ReceiveDataTCP.
    ''' </summary>
    Private Sub oTeleCodec_Data(ByVal ID As Integer, ByVal Command As Byte, ByVal Data As String)

        If lcObjCaller IsNot Nothing Then
            Dim myDelegate As New myReceiveTcpDataDelegate(AddressOf EventReceiveDataTCP)
            Dim Args(1) As Object
            Args(0) = Command
            Args(1) = Data
            lcObjCaller.Invoke(myDelegate, Args)
        Else
            RaiseEvent ReceiveDataTCP(Command, Data)
        End If

    End Sub

    ''' <summary>
    ''' Same path as oTeleCodec_Data, but for byte-array payloads, which are raised as
    ''' ReceiveDataArrayTCP.
    ''' </summary>
    Private Sub oTeleCodec_DataArray(ByVal ID As Integer, ByVal Command As Byte, ByVal Data() As Byte)

        If lcObjCaller IsNot Nothing Then
            Dim myDelegate As New myReceiveTcpDataArrayDelegate(AddressOf EventReceiveDataArrayTCP)
            Dim Args(1) As Object
            Args(0) = Command
            Args(1) = Data
            lcObjCaller.Invoke(myDelegate, Args)
        Else
            RaiseEvent ReceiveDataArrayTCP(Command, Data)
        End If

    End Sub
    ''' <summary>
    ''' Handles the peer's echo of a check sent by the worker. Only the latest CheckID counts, and
    ''' the round trip is the current tick count minus the echoed time; for example, sent at 1000
    ''' and answered at 1042 gives 42 ms.
    ''' </summary>
    Private Sub oTeleCodec_ConnectCheckClient(ByVal ID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
        If Me.ConnectCheckID = CheckID Then
            If lcObjCaller IsNot Nothing Then
                Dim myDelegate As New myResponseTimeDelegate(AddressOf EventResponseTime)
                Dim Args(0) As Object
                Args(0) = Environment.TickCount - Time
                lcObjCaller.Invoke(myDelegate, Args)
            Else
                EventResponseTime(Environment.TickCount - Time)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Answers a check started by the peer: the same CheckID and Time are sent back as a
    ''' ConnectCheck_Server telegram, so the peer can measure its own round trip. Nothing is sent
    ''' when not connected, and send errors are swallowed.
    ''' </summary>
    Private Sub oTeleCodec_ConnectCheckServer(ByVal ID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
        Dim Length As Integer
        Dim TelConnectCheck As strucConnectCheckData


        Dim Buffer(1536) As Byte
        TelConnectCheck.CheckID = CheckID
        TelConnectCheck.Time = Time
        If IsConnected() Then
            Length = oTeleCodec.TelConnectCheck(clsTeleCodec.eRecordType.ConnectCheck_Server, TelConnectCheck.CheckID, TelConnectCheck.Time, Buffer)
            Try
                SyncLock htSync.SyncRoot
                    TcpSocket.Send(Buffer, Length, SocketFlags.None)
                End SyncLock
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub EventResponseTime(ByVal Time As Integer)
        RaiseEvent ResponseTime(Time)
    End Sub

    ''' <summary>
    ''' A disconnect turns the periodic connect check off before the event is raised.
    ''' </summary>
    Private Sub EventConnect(ByVal State As Boolean)
        If State = False Then
            EnableConnectCheck = False
        End If
        RaiseEvent Connect(State)
    End Sub

    Private Sub EventReceiveDataTCP(ByVal Command As Byte, ByVal Data As String)
        RaiseEvent ReceiveDataTCP(Command, Data)
    End Sub

    Private Sub EventReceiveDataArrayTCP(ByVal Command As Byte, ByVal Data() As Byte)
        RaiseEvent ReceiveDataArrayTCP(Command, Data)
    End Sub

    Private Sub EventReceiveDataUDP(ByVal Data() As Byte)
        RaiseEvent ReceiveDataUDP(Data)
    End Sub

    ''' <summary>
    ''' All string overloads end in _SendDataTCP. Multi-field overloads join their fields with ";",
    ''' keeping empty fields, so ("a", "", "c") becomes "a;;c".
    ''' </summary>
    Friend Overloads Sub SendDataTCP(ByVal Command As Byte)
        _SendDataTCP(Command, "")
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String)
        _SendDataTCP(Command, Data1)
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String, ByVal Data4 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        DataBuffer.Append(";")
        DataBuffer.Append(Data4)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String, ByVal Data4 As String, ByVal Data5 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        DataBuffer.Append(";")
        DataBuffer.Append(Data4)
        DataBuffer.Append(";")
        DataBuffer.Append(Data5)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String, ByVal Data4 As String, ByVal Data5 As String, ByVal Data6 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        DataBuffer.Append(";")
        DataBuffer.Append(Data4)
        DataBuffer.Append(";")
        DataBuffer.Append(Data5)
        DataBuffer.Append(";")
        DataBuffer.Append(Data6)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String, ByVal Data4 As String, ByVal Data5 As String, ByVal Data6 As String, ByVal Data7 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        DataBuffer.Append(";")
        DataBuffer.Append(Data4)
        DataBuffer.Append(";")
        DataBuffer.Append(Data5)
        DataBuffer.Append(";")
        DataBuffer.Append(Data6)
        DataBuffer.Append(";")
        DataBuffer.Append(Data7)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data1 As String, ByVal Data2 As String, ByVal Data3 As String, ByVal Data4 As String, ByVal Data5 As String, ByVal Data6 As String, ByVal Data7 As String, ByVal Data8 As String)
        Dim Buffer(1536) As Byte
        Dim DataBuffer As New System.Text.StringBuilder(1536)
        DataBuffer.Append(Data1)
        DataBuffer.Append(";")
        DataBuffer.Append(Data2)
        DataBuffer.Append(";")
        DataBuffer.Append(Data3)
        DataBuffer.Append(";")
        DataBuffer.Append(Data4)
        DataBuffer.Append(";")
        DataBuffer.Append(Data5)
        DataBuffer.Append(";")
        DataBuffer.Append(Data6)
        DataBuffer.Append(";")
        DataBuffer.Append(Data7)
        DataBuffer.Append(";")
        DataBuffer.Append(Data8)
        _SendDataTCP(Command, DataBuffer.ToString)
        DataBuffer = Nothing
    End Sub

    ''' <summary>
    ''' The byte-array payload is encoded into a 1537-byte buffer before the connection test; when
    ''' not connected nothing is sent, and send errors are ignored.
    ''' </summary>
    Friend Overloads Sub SendDataTCP(ByVal Command As Byte, ByVal Data() As Byte)
        Dim Lenght As Integer
        Dim Buffer(1536) As Byte
        Lenght = oTeleCodec.Coder(Command, Data, Buffer)

        If IsConnected() Then
            Try
                TcpSocket.Send(Buffer, Lenght, SocketFlags.None)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends are dropped silently when not connected. Coder fills the buffer and returns the length
    ''' to send, and exceptions from Send are swallowed.
    ''' </summary>
    Private Sub _SendDataTCP(ByVal Command As Byte, ByVal Data As String)
        If IsConnected() Then
            Dim Buffer(1536) As Byte
            Dim Length As Integer = oTeleCodec.Coder(Command, Data, Buffer)

            Try
                SyncLock htSync.SyncRoot
                    TcpSocket.Send(Buffer, Length, SocketFlags.None)
                End SyncLock
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The TCP link state decides whether UDP is sent. Each call is one datagram to the connected
    ''' endpoint; any exception, including a client that has been closed or not yet created, is
    ''' swallowed.
    ''' </summary>
    Friend Sub SendDataUDP(ByVal Data() As Byte)

        If IsConnected() Then

            Try
                SyncLock htSync.SyncRoot
                    UdpClient.Send(Data, Data.Length)
                End SyncLock
            Catch
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns True only for a socket that reports Connected and passes the poll test below; any
    ''' exception, such as a socket closed by another thread, gives False.
    ''' </summary>
    Friend Function IsConnected() As Boolean
        IsConnected = False
        Try
            If TcpSocket IsNot Nothing Then
                With TcpSocket
                    If .Connected Then
                        ' Poll with SelectRead is true when data is waiting or when the peer has
                        ' closed. Readable with zero bytes available therefore means the link is
                        ' gone, even though Connected is still true; but a running TCP reader may
                        ' have taken the data in between, so the link counts as gone once it ended.
                        IsConnected = Not (.Poll(1, SelectMode.SelectRead) And (.Available = 0)) OrElse
                            (thReadTcpData IsNot Nothing AndAlso thReadTcpData.IsAlive)
                    End If
                End With
            End If
        Catch e As Exception
            IsConnected = False
        End Try
    End Function

    ''' <summary>
    ''' Closing the client ends a pending Receive, and clearing the field makes later UDP sends fail
    ''' inside their Try.
    ''' </summary>
    Private Sub UdpClose()
        If Not IsNothing(UdpClient) Then
            UdpClient.Close()
        End If
        UdpClient = Nothing
    End Sub

    ''' <summary>
    ''' Passes the text straight to the codec's GetLenght and returns its result.
    ''' </summary>
    Friend Function GetLenght(ByRef Data As String) As Integer
        Return oTeleCodec.GetLenght(Data)
    End Function

    ''' <summary>
    ''' Stops the worker first, so it cannot reconnect, then both readers, then UDP, and finally
    ''' shuts down and drops the TCP socket. Each Abort has its own Try because a thread may never
    ''' have been created. Close raises no Connect(False) itself, and does nothing when there is no
    ''' socket.
    ''' </summary>
    Friend Sub Close()
        If Not IsNothing(TcpSocket) Then

            Try
                thWaitAndCheckConnect.Abort()
            Catch
            End Try

            Try
                thReadTcpData.Abort()
            Catch
            End Try
            Try
                thReadUdpData.Abort()
            Catch
            End Try

            UdpClose()
            If IsConnected() Then
                TcpSocket.Shutdown(SocketShutdown.Both)
                TcpSocket.Disconnect(False)
            End If

            TcpSocket.Close()
            ' With the socket cleared, IsConnected returns False, so later sends are dropped until
            ' a new StartConnect builds a socket again.
            TcpSocket = Nothing
        End If
    End Sub

End Class
