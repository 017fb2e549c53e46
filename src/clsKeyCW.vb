' Drives a Morse key attached to a serial port. On each tick of a high-speed timer it reads the
' CTS and DSR lines and turns them into a key-down state, either directly or through a squeeze
' state machine, and reports that state through events. A slower 200 ms timer sends a probe
' string, and the receive handler waits for the same string to come back; this moves the port mode
' between Ready and KeyExist, and keying is read only in KeyExist. Each tick also stores the key
' state in a 64-entry buffer. When the buffer is full it becomes a packed bit block and a
' tone-generator audio block. Events raised from ticks pass through Invoke on the caller object
' given to the constructor.
Imports System.IO.Ports
Imports System.Timers
Imports System.Threading


Friend Class clsKeyCW
    Friend Event evKeyEnable(KeyEnable As Boolean)
    Friend Event evStationSupport(Support As Boolean)
    Friend Event evChange_Port(Port As String)
    Friend Event evTxActive(Active As Boolean)
    Friend Event evKeyOut(Active As Boolean)
    Friend Event evPortMode(PortMode As ePortMode)
    Friend Event evKeyMode(KeyMode As enKeyMode)
    Friend Event evSqueezeMode(SqueezeMode As enSqueezeMode)
    Friend Event evPaddleInvers(Invers As Boolean)
    Friend Event evSpeed(Speed As UInt16)
    Friend Event evRxDelay(Delay As UInt16)
    Friend Event evAudioFrequenz(Frequenz As UInt16)
    ''' <summary>
    ''' AudioBuffer holds the 1024 bytes filled by the tone generator. CwBuffer holds the 64
    ''' recorded key samples packed eight per byte.
    ''' </summary>
    Friend Event evCwDataBlock(AudioBuffer() As Byte, CwBuffer() As Byte)


    Private WithEvents oHighSpeedTimer As clsHighSpeedTimer
    Private WithEvents SerialPort As SerialPort


    Friend Enum ePortMode
        NotReady
        Ready
        KeyExist
    End Enum
    Friend Enum enKeyMode
        SingleKey
        Squeeze
    End Enum
    Friend Enum enSqueezeMode
        ModeA
        ModeB
        ModeB_Cmos
    End Enum

    ''' <summary>
    ''' Invoke is called late-bound on this object with a delegate and an argument array, so
    ''' TxActive, KeyOut and data-block events run wherever that object dispatches them. Any
    ''' exception from that call is swallowed.
    ''' </summary>
    Private ReadOnly lcObjCaller As Object = Nothing
    Private lcRelease As Boolean = False
    Private lcKeyEnable As Boolean
    Private lcStationSupport As Boolean
    Private lcPort As String
    Private lcEnable As Boolean
    Private lcKeyMode As enKeyMode
    Private lcSqueezeMode As enSqueezeMode
    Private lcPortMode As ePortMode


    Private CharMemory As enCharMemory
    Private lcSqueezeState As enSqueezeState
    Private lcPaddleInvers As Boolean
    ''' <summary>
    ''' Ticks left in the current squeeze element or gap; each Squeeze call outside Restperiod takes
    ''' one off.
    ''' </summary>
    Private lcTimeCounter As UInt32
    ''' <summary>
    ''' Remembers the last element started so that holding both paddles alternates elements. It
    ''' falls back to Restperiod when no paddle is pressed at rest, so a fresh squeeze begins with a
    ''' dot.
    ''' </summary>
    Private lcLastElement As enSqueezeState
    ''' <summary>
    ''' Length of one dot in high-speed timer ticks; a stroke lasts three times as long and each gap
    ''' lasts one dot.
    ''' </summary>
    Private lcSpeed As UInt16 = 80
    ''' <summary>
    ''' Ticks that TxActive stays on after the key is released; the setter clamps it to 100..2000.
    ''' </summary>
    Private lcRxDelay As UInt16 = 400
    Private lcTxActive As Boolean
    ''' <summary>
    ''' Counts down once per tick after key release; when it reaches zero, TxActive drops.
    ''' </summary>
    Private lcTxActiveCounter As UInt16
    Private lcKeyOut As Boolean

    ''' <summary>
    ''' Next write position in lcCwBuffer; it runs from 0 to 63 and then wraps after a block is
    ''' sent.
    ''' </summary>
    Private lcCwBufferIndex As Int32
    Private lcCwBuffer(63) As Boolean

    Private oTonGenerator As clsTonGenerator


    Friend Sub New(objCaller As Object, Optional ByVal CW_Pegel As Double = 0.5)
        lcObjCaller = objCaller
        oHighSpeedTimer = New clsHighSpeedTimer(1, 1)
        ' The check timer only runs while a port is open; OpenPort enables it and ClosePort
        ' disables it.
        oCheckTimer = New System.Timers.Timer() With {.Interval = 200}
        Me.lcSqueezeState = enSqueezeState.Restperiod
        CharMemory = enCharMemory.NothingChar
        ' The buffer starts at its first slot, so the first block holds a full 64 samples.
        lcCwBufferIndex = LBound(lcCwBuffer)
        ' CW_Pegel is passed unchanged to the tone generator and used for every audio block.
        oTonGenerator = New clsTonGenerator() With {.Pegel = CW_Pegel}
    End Sub

    Friend Property Release As Boolean
        Get
            Return lcRelease
        End Get
        Set(value As Boolean)
            lcRelease = value
        End Set
    End Property

    ''' <summary>
    ''' Stops the probe timer and disposes the tick timer. After this call Enable only changes its
    ''' flag, because the timer reference is Nothing.
    ''' </summary>
    Friend Sub Close()
        oCheckTimer.Enabled = False
        oCheckTimer.Dispose()
        If Not IsNothing(oHighSpeedTimer) Then
            oHighSpeedTimer.Dispose()
            oHighSpeedTimer = Nothing
        End If
    End Sub


    Friend ReadOnly Property PeriodMin As Integer
        Get
            ' Depends on the high-speed timer still existing, so this fails after Close.
            Return oHighSpeedTimer.TimerCapabilities.PeriodMin
        End Get
    End Property
    Friend ReadOnly Property PeriodMax As Integer
        Get
            Return oHighSpeedTimer.TimerCapabilities.PeriodMax
        End Get
    End Property
    Friend Property AudioFrequenz As UInt16
        Get
            Return oTonGenerator.Frequenz
        End Get
        Set(value As UInt16)
            ' An unchanged value raises no event; the same early exit is used by every public
            ' setter here.
            If oTonGenerator.Frequenz = value Then Exit Property
            oTonGenerator.Frequenz = value
            RaiseEvent evAudioFrequenz(oTonGenerator.Frequenz)
        End Set
    End Property
    Friend Property StationSupport As Boolean
        Get
            Return lcStationSupport
        End Get
        Set(value As Boolean)
            If value = StationSupport Then Exit Property
            lcStationSupport = value
            RaiseEvent evStationSupport(StationSupport)
        End Set
    End Property
    Friend Property Enable As Boolean
        Get
            Return lcEnable
        End Get
        Set(value As Boolean)
            If Enable = value Then Exit Property
            lcEnable = value
            ' Once Close has run, the flag still changes but nothing is started or stopped.
            If IsNothing(oHighSpeedTimer) Then Exit Property
            If Enable Then
                oHighSpeedTimer.Start()
            Else
                oHighSpeedTimer.Stop()
            End If
        End Set
    End Property
    Friend Property KeyEnable As Boolean
        Get
            Return lcKeyEnable
        End Get
        Set(value As Boolean)
            If lcKeyEnable = value Then Exit Property
            lcKeyEnable = value
            RaiseEvent evKeyEnable(lcKeyEnable)
            ' Enabling opens the port named in Port and disabling closes it; ClosePort also sets
            ' the mode to NotReady, which releases the key.
            If lcKeyEnable Then
                OpenPort(Port)
            Else
                ClosePort()
            End If
        End Set
    End Property
    Friend Property KeyMode As enKeyMode
        Get
            Return lcKeyMode
        End Get
        Set(value As enKeyMode)
            If lcKeyMode = value Then Exit Property
            lcKeyMode = value
            RaiseEvent evKeyMode(lcKeyMode)
        End Set
    End Property
    Friend Property SqueezeMode As enSqueezeMode
        Get
            Return lcSqueezeMode
        End Get
        Set(value As enSqueezeMode)
            If lcSqueezeMode = value Then Exit Property
            lcSqueezeMode = value
            RaiseEvent evSqueezeMode(lcSqueezeMode)
        End Set
    End Property

    Friend Property PaddleInvers As Boolean
        Get
            Return lcPaddleInvers
        End Get
        Set(value As Boolean)
            If lcPaddleInvers = value Then Exit Property
            lcPaddleInvers = value
            RaiseEvent evPaddleInvers(lcPaddleInvers)
        End Set
    End Property
    Friend Property Speed As UInt16
        Get
            Return lcSpeed
        End Get
        Set(value As UInt16)
            If lcSpeed = value Then Exit Property
            lcSpeed = value
            RaiseEvent evSpeed(lcSpeed)
        End Set
    End Property
    Friend ReadOnly Property SpeedBpM As UInt16
        Get
            ' The result is 6000 divided by the ticks per dot and rounded by CUShort: Speed 80
            ' gives 75 and Speed 7 gives 857. Zero is returned instead of dividing by zero.
            If Speed > 0 Then
                Return CUShort(6000 / Speed)
            Else
                Return 0
            End If
        End Get
    End Property
    Friend Property RxDelay As UInt16
        Get
            Return lcRxDelay
        End Get
        Set(value As UInt16)
            If value = lcRxDelay Then Exit Property
            ' Out-of-range values are clamped rather than rejected: 50 is stored as 100 and 5000
            ' as 2000.
            If value < 100 Then
                lcRxDelay = 100
            ElseIf value > 2000 Then
                lcRxDelay = 2000
            Else
                lcRxDelay = value
            End If
            RaiseEvent evRxDelay(lcRxDelay)
        End Set
    End Property
    Friend ReadOnly Property TxActive As Boolean
        Get
            Return lcTxActive
        End Get
    End Property
    Private WriteOnly Property privTxActive As Boolean
        Set(value As Boolean)
            If lcTxActive = value Then Exit Property
            lcTxActive = value
            Dim Params(0) As Object
            Try
                Params(0) = lcTxActive
                ' The event goes through the caller's Invoke, so handlers do not run directly on
                ' the timer thread when that object marshals calls.
                lcObjCaller.Invoke(myEventTxActive, Params)
            Catch ex As Exception

            End Try
        End Set
    End Property
    Private Delegate Sub myBooleanDelegate(Data As Boolean)
    Private ReadOnly myEventTxActive As New myBooleanDelegate(AddressOf EventTxActive)
    Private Sub EventTxActive(Active As Boolean)
        RaiseEvent evTxActive(Active)
    End Sub
    Friend ReadOnly Property KeyOut As Boolean
        Get
            Return lcKeyOut
        End Get
    End Property
    Private WriteOnly Property privKeyOut As Boolean
        Set(value As Boolean)
            If lcKeyOut = value Then Exit Property
            ' Pressing the key turns TxActive on at once and cancels any running release
            ' countdown. Releasing it loads the countdown with RxDelay, so TxActive stays on for
            ' RxDelay more ticks.
            If value Then
                privTxActive = True
                lcTxActiveCounter = 0
            Else
                lcTxActiveCounter = lcRxDelay
            End If
            lcKeyOut = value
            Dim Params(0) As Object
            Try
                Params(0) = lcKeyOut
                lcObjCaller.Invoke(myEventKeyOut, Params)
            Catch ex As Exception

            End Try
        End Set
    End Property
    Private ReadOnly myEventKeyOut As New myBooleanDelegate(AddressOf EventKeyOut)
    Private Sub EventKeyOut(Active As Boolean)
        RaiseEvent evKeyOut(Active)
    End Sub
    Private WriteOnly Property privPortMode As ePortMode
        Set(value As ePortMode)
            If value = lcPortMode Then Exit Property
            lcPortMode = value
            ' Without a detected key the key is released and transmit ends at once.
            If value <> ePortMode.KeyExist Then
                privKeyOut = False
                ' The countdown is cleared before TxActive is dropped so that a later tick cannot
                ' end transmit a second time.
                lcTxActiveCounter = 0
                privTxActive = False
            End If
            RaiseEvent evPortMode(lcPortMode)
        End Set
    End Property
    Friend ReadOnly Property PortMode As ePortMode
        Get
            Return lcPortMode
        End Get
    End Property
    Friend ReadOnly Property Ports() As String()
        Get
            Return System.IO.Ports.SerialPort.GetPortNames()
        End Get
    End Property
    Friend Property Port As String
        Get
            Return lcPort
        End Get
        Set(value As String)
            ' When KeyEnable is on, a new name reopens the port immediately; otherwise the name is
            ' only stored for the next enable.
            If lcPort = value Then Exit Property
            lcPort = value
            RaiseEvent evChange_Port(lcPort)
            If Not KeyEnable Then Exit Property
            OpenPort(lcPort)
        End Set
    End Property
    Private Sub OpenPort(Port As String)
        ' Any earlier port is closed first, so only one SerialPort instance is held at a time.
        ClosePort()
        SerialPort = New SerialPort()
        With SerialPort
            Try
                .Handshake = Handshake.None
                .PortName = Port
                ' Line settings are fixed here. Keying itself is read from the CTS and DSR modem
                ' lines, and the data lines carry only the probe exchange.
                .BaudRate = 4800
                .StopBits = StopBits.Two
                .Parity = Parity.None
                .Open()
                .RtsEnable = False
                .DtrEnable = True
                ' Ready means the port is open, not that a key answered; KeyExist is set only
                ' after the probe is echoed back.
                privPortMode = ePortMode.Ready
                RaiseEvent evChange_Port(Port)
                oCheckTimer.Enabled = True
            Catch ex As Exception
                ' A failed open leaves the mode NotReady with the probe timer off.
                privPortMode = ePortMode.NotReady
            End Try
        End With
    End Sub
    Private Sub ClosePort()
        If Not IsNothing(SerialPort) Then
            If SerialPort.IsOpen Then
                Try
                    SerialPort.Close()
                Catch
                End Try
                SerialPort = Nothing
            End If
        End If
        oCheckTimer.Enabled = False
        ' Through privPortMode this also forces the key up and ends transmit.
        privPortMode = ePortMode.NotReady
    End Sub

    Private Sub oHighSpeedTimer_Elapsed(sender As Object, e As EventArgs) Handles oHighSpeedTimer.Elapsed
        ' Paddles are read only when a port exists and Release is set. The buffer code below still
        ' runs on every tick, so data blocks keep flowing with the last KeyOut value.
        If Not IsNothing(SerialPort) And Release Then
            With SerialPort
                If .IsOpen AndAlso PortMode = ePortMode.KeyExist Then
                    Try
                        Select Case KeyMode
                            Case enKeyMode.SingleKey
                                ' In straight-key mode, either line being high counts as key down.
                                privKeyOut = (.CtsHolding Or .DsrHolding)
                            Case enKeyMode.Squeeze
                                If Not PaddleInvers Then
                                    ' DSR is the dot paddle and CTS the stroke paddle;
                                    ' PaddleInvers swaps them.
                                    privKeyOut = (Squeeze(.DsrHolding, .CtsHolding))
                                Else
                                    privKeyOut = (Squeeze(.CtsHolding, .DsrHolding))
                                End If
                        End Select
                    Catch ex As Exception
                        ' A line-read failure forces the key up rather than leaving it held.
                        privKeyOut = False
                    End Try
                    ' The release countdown only advances while a key is present; leaving KeyExist
                    ' clears it through privPortMode.
                    If lcTxActiveCounter > 0 Then
                        lcTxActiveCounter -= 1
                        If lcTxActiveCounter = 0 Then privTxActive = False
                    End If
                End If

            End With
        End If

        lcCwBuffer(lcCwBufferIndex) = KeyOut
        ' The block is only sent once slot 63 has been written, so each event covers exactly 64
        ' ticks.
        If lcCwBufferIndex < UBound(lcCwBuffer) Then
            lcCwBufferIndex += 1
            Exit Sub
        End If

        Dim Params(1) As Object
        Try
            ' Both outputs are built from the same 64 samples, so audio and bit data describe the
            ' same interval.
            Params(0) = CreateAudioOutput(lcCwBuffer)
            Params(1) = CreateCwOutput(lcCwBuffer)
            lcObjCaller.Invoke(myEventCwDataBlock, Params)
        Catch ex As Exception

        End Try
        lcCwBufferIndex = LBound(lcCwBuffer)
    End Sub
    Private Delegate Sub myCwDataBlockDelegate(AudioBuffer() As Byte, CwBuffer() As Byte)
    Private ReadOnly myEventCwDataBlock As New myCwDataBlockDelegate(AddressOf EventCwDataBlock)
    Private Sub EventCwDataBlock(AudioBuffer() As Byte, CwBuffer() As Byte)
        RaiseEvent evCwDataBlock(AudioBuffer, CwBuffer)
    End Sub

#Region "squeeze_machine"
    Private Enum enCharMemory
        NothingChar
        Dot
        Stroke
    End Enum
    Private Enum enSqueezeState
        Restperiod
        Dot
        DotSeparator
        Stroke
        StrokeSeparator
    End Enum
    ''' <summary>
    ''' Advances the squeeze machine by one tick and returns True while a dot or stroke is sounding.
    ''' Pressing the opposite paddle during an element or its gap is stored in CharMemory and played
    ''' after the gap.
    ''' </summary>
    Private Function Squeeze(Dot As Boolean, Stroke As Boolean) As Boolean
        Select Case lcSqueezeState
            Case enSqueezeState.Restperiod
                ' With both paddles held at rest, the element opposite to the last one is started;
                ' with no previous element, a dot comes first.
                If Dot And Stroke Then
                    If lcLastElement = enSqueezeState.Dot Then
                        StartSqueezeElement(enSqueezeState.Stroke)
                    ElseIf lcLastElement = enSqueezeState.Stroke Then
                        StartSqueezeElement(enSqueezeState.Dot)
                    Else
                        StartSqueezeElement(enSqueezeState.Dot)
                    End If
                ElseIf Dot Then
                    StartSqueezeElement(enSqueezeState.Dot)
                ElseIf Stroke Then
                    StartSqueezeElement(enSqueezeState.Stroke)
                Else
                    lcLastElement = enSqueezeState.Restperiod
                End If
            Case enSqueezeState.Dot
                ' Only the opposite paddle is memorised here; holding the same paddle is handled
                ' after the gap through Restperiod.
                If Stroke Then CharMemory = enCharMemory.Stroke
                lcTimeCounter -= 1
                If lcTimeCounter = 0 Then
                    StartSqueezeElement(enSqueezeState.DotSeparator)
                End If
            Case enSqueezeState.Stroke
                If Dot Then CharMemory = enCharMemory.Dot
                lcTimeCounter -= 1
                If lcTimeCounter = 0 Then
                    StartSqueezeElement(enSqueezeState.StrokeSeparator)
                End If
            Case enSqueezeState.DotSeparator, enSqueezeState.StrokeSeparator
                If lcSqueezeState = enSqueezeState.DotSeparator Then
                    If Stroke Then CharMemory = enCharMemory.Stroke
                ElseIf lcSqueezeState = enSqueezeState.StrokeSeparator Then
                    If Dot Then CharMemory = enCharMemory.Dot
                End If
                lcTimeCounter -= 1
                If lcTimeCounter = 0 Then
                    ' A memorised element follows the gap directly, and the memory is cleared so
                    ' that it plays only once.
                    If CharMemory = enCharMemory.Dot Then
                        StartSqueezeElement(enSqueezeState.Dot)
                        CharMemory = enCharMemory.NothingChar
                    ElseIf CharMemory = enCharMemory.Stroke Then
                        StartSqueezeElement(enSqueezeState.Stroke)
                        CharMemory = enCharMemory.NothingChar
                    Else
                        ' If the same paddle is still held, the next call starts it again from
                        ' Restperiod. At Speed 80 this gives repeated dots 80 ticks long with gaps
                        ' of 81 ticks.
                        StartSqueezeElement(enSqueezeState.Restperiod)
                    End If
                End If
        End Select
        Return (lcSqueezeState = enSqueezeState.Dot Or lcSqueezeState = enSqueezeState.Stroke)
    End Function
    ''' <summary>
    ''' Sets the new state and loads its duration. At Speed 80 a dot lasts 80 ticks, a stroke 240
    ''' and a gap 80; Restperiod loads no count because it does not count down.
    ''' </summary>
    Private Sub StartSqueezeElement(Element As enSqueezeState)
        lcSqueezeState = Element
        Select Case Element
            Case enSqueezeState.Dot
                lcLastElement = Element
                lcTimeCounter = lcSpeed
            Case enSqueezeState.Stroke
                lcLastElement = Element
                lcTimeCounter = lcSpeed * 3
            Case enSqueezeState.DotSeparator, enSqueezeState.StrokeSeparator
                lcTimeCounter = lcSpeed
        End Select
    End Sub
    Private Function CreateCwOutput(CwSequence() As Boolean) As Byte()
        ' Eight samples go into each byte, least significant bit first. For 64 samples that makes
        ' 8 bytes, and sample 10 sets mask 4 in byte 1.
        Dim ret(CwSequence.Length \ 8 - 1) As Byte
        For i As Int32 = LBound(CwSequence) To UBound(CwSequence)
            Dim bi As Int32 = i \ 8
            If CwSequence(i) Then
                ret(bi) = CByte(ret(bi) Or BitMask(i And 7))
            Else
                ret(bi) = CByte(ret(bi) And (BitMask(i And 7) Xor &HFF))
            End If
        Next
        Return ret
    End Function
    Private Function CreateAudioOutput(CwSequence() As Boolean) As Byte()
        Dim Data(1023) As Byte
        ' The tone generator fills the fixed 1024-byte block from the 64 key samples.
        oTonGenerator.GetData(Data, CwSequence)
        Return Data
    End Function
    Private ReadOnly BitMask() As Byte = {1, 2, 4, 8, 16, 32, 64, 128}
#End Region

    Private WithEvents oCheckTimer As System.Timers.Timer
    ''' <summary>
    ''' Number of probe rounds still allowed without a reply before KeyExist drops back to Ready.
    ''' </summary>
    Private KeyExist_Counter As Int32
    Private RxFlag As Boolean = False
    ''' <summary>
    ''' Collects received characters until a carriage return ends the line; RxFlag tells whether a
    ''' line is in progress.
    ''' </summary>
    Private RxBuffer As String
    Private ReadOnly KeyCheck As String = "KeyReady?"

    Private Sub oCheckTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles oCheckTimer.Elapsed
        ' The probe is sent only while the port is open and usable; a write failure marks the port
        ' NotReady.
        If PortMode = ePortMode.Ready Or PortMode = ePortMode.KeyExist Then
            Try
                SerialPort.Write(KeyCheck & vbCr)
                ' A reply resets the count to 2. The next two rounds only count down, and a third
                ' unanswered round sets Ready, about 600 ms after the last reply.
                If KeyExist_Counter > 0 Then
                    KeyExist_Counter -= 1
                Else
                    privPortMode = ePortMode.Ready
                End If
            Catch ex As Exception
                privPortMode = ePortMode.NotReady
            End Try
        End If
    End Sub

    Private Sub SerialPort_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Dim Data() As Byte = Nothing
        If ReadSeriellPort(Data) Then
            For i As Int32 = LBound(Data) To UBound(Data)
                ' Zero bytes are skipped and never become part of a line.
                If Data(i) = 0 Then Continue For
                Dim RxChar As Char = Chr(Data(i))
                If Not RxFlag Then
                    ' A carriage return with no line in progress is ignored, so blank lines and CR
                    ' pairs are harmless.
                    If RxChar <> vbCr Then
                        RxBuffer = RxChar
                        RxFlag = True
                    End If
                ElseIf RxChar <> vbCr Then
                    RxBuffer &= RxChar
                Else
                    RxFlag = False
                    ' Only an exact echo of the probe text marks the key as present; any other
                    ' line is dropped.
                    If RxBuffer = KeyCheck Then
                        privPortMode = ePortMode.KeyExist
                        KeyExist_Counter = 2
                    End If
                End If
            Next
        End If
    End Sub
    Private Function ReadSeriellPort(ByRef Data() As Byte) As Boolean
        With SerialPort
            ' The array is sized to the bytes waiting; with none waiting it is empty and True is
            ' returned. If any read fails, False discards the whole batch.
            ReDim Data(.BytesToRead - 1)
            For i As Int32 = LBound(Data) To UBound(Data)
                Try
                    Data(i) = CByte(.ReadByte)
                Catch ex As Exception
                    Return False
                End Try
            Next
            Return True
        End With
    End Function


End Class
