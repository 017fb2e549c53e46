' Stand-in for the remote station's server: the transceiver state it keeps (in place of a real
' transceiver), antennas, rotor, expert PA, memory channels, scope and receive/transmit audio.
Imports System.IO
Imports System.Threading

Friend Class clsSrvStation

    ' ----- bands (10 Hz units) --------------------------------------------------------------------
    Private ReadOnly BandName() As String = {"160m", "80m", "60m", "40m", "30m", "20m", "17m", "15m", "12m", "10m", "6m", "2m"}
    Private ReadOnly BandLow() As UInteger = {181000, 350000, 535150, 700000, 1010000, 1400000, 1806800, 2100000, 2489000, 2800000, 5000000, 14400000}
    Private ReadOnly BandHigh() As UInteger = {200000, 380000, 536650, 720000, 1015000, 1435000, 1816800, 2145000, 2499000, 2970000, 5200000, 14600000}
    Private ReadOnly BandFreq(11) As UInteger
    Private ReadOnly BandMode(11) As eMode
    Private ReadOnly Edges(11, 3, 1) As Integer         ' band, row, low/high in kHz
    Private ReadOnly Widths() As Integer = {300, 500, 1000, 1800, 2100, 2400, 2700, 3000, 6000}
    Private ReadOnly SpanHalf() As Integer = {25, 50, 100, 250, 500, 1000}   ' 100 Hz units

    ' ----- transceiver state ----------------------------------------------------------------------
    Friend FrequenzA As UInteger = 1420000
    Friend FrequenzB As UInteger = 0
    Friend Mode As eMode = eMode.USB
    Friend SMeter As Byte, SWR As Byte, TrxState As Byte
    Friend Power As Byte = 50
    Friend GainRF As Byte = 100, Squelch As Byte = 0
    Friend NoiseBlanker As Boolean, NoiseBlankerLevel As Byte = 5
    Friend NoiseReduction As Boolean, NoiseReductionLevel As Byte = 5
    Friend NotchZF As Boolean, NotchDigital As Boolean, NotchLevel As UShort = 100
    Friend Clarifier As Boolean, ClarOffset As Short
    Friend ATT As Byte, IPO As Byte, Split As Boolean, Tuner As Byte, HiSWR As Boolean, OVF As Boolean
    Friend RoofingFilter As Byte = 1, WithDSP As UShort = 2400
    Friend CTCSS As UShort
    Friend AntSelect As Byte = &H8
    Friend RotorBearing(5) As Integer
    Private RotorDir(5) As Integer                      ' -1, 0, +1
    Private RotorTarget(5) As Integer                   ' -1 = none
    Friend ScopeType As eScopeType = eScopeType.Center
    Friend ScopeHold As Boolean, ScopeEdge As Byte = 1, ScopeRefLevel As Short, ScopeSpan As Integer = 2
    Private ScopeHoldCenter As UInteger
    ' expert PA
    Friend PaWorkState As Integer = 1, PaPowerState As Integer = 0
    Private PaUntil As Date = Date.MinValue
    Private TuneUntil As Date = Date.MinValue
    ' PTT
    Friend PttClientID As Integer = 0
    Private PttLast As Date
    Private Fading As Double = 1.0
    ' memory channels
    Friend MemRelease(11) As Boolean, MemName(11) As String, MemVFO(11) As UInteger, MemDfTx(11) As Integer, MemMode(11) As eMode, MemCTCSS(11) As UShort

    ' ----- antennas: the transceiver's internal switch between its connectors (type 1 transceiver,
    ' 2 through the expert PA, 3 an external antenna switch), each with its antennas
    ' "active,name,rotor number" -------------------------------------------------------------------
    Private ReadOnly ConnType() As Integer = {1, 2, 3}
    Private ReadOnly ConnAnts()() As String = {New String() {"True,Windom 80-10m,0"},
                                                New String() {"True,Vertical 160m,0"},
                                                New String() {"True,Beam 20-10m,1", "True,Dipol 40m,0", "False,Reserve,0", "True,Loop 80m,0"}}
    Private ReadOnly RotorDef() As String = {"True,1,0,Beam rotor"}

    ' ----- audio ----------------------------------------------------------------------------------
    Private RxAudio() As Byte = Nothing                 ' 8 kHz mono 16 bit
    Private RxPos As Integer = 0
    Private ReadOnly TxWavFile As String

    Friend Sub New(ByVal RxWav As String, ByVal TxWav As String)
        For BandIndex As Integer = 0 To 11
            BandFreq(BandIndex) = BandLow(BandIndex) + CUInt((BandHigh(BandIndex) - BandLow(BandIndex)) \ 10)
            BandMode(BandIndex) = If(BandIndex < 4, eMode.LSB, eMode.USB)
            If BandIndex = 11 Then BandMode(BandIndex) = eMode.FM
            Dim LowK As Integer = CInt(BandLow(BandIndex) \ 100), HighK As Integer = CInt(BandHigh(BandIndex) \ 100)
            Dim StepK As Integer = Math.Max(1, (HighK - LowK) \ 4)
            For Row As Integer = 0 To 3
                Edges(BandIndex, Row, 0) = LowK + Row * StepK
                Edges(BandIndex, Row, 1) = If(Row = 3, HighK, LowK + (Row + 1) * StepK)
            Next
        Next
        For i As Integer = 0 To 11
            MemName(i) = "" : MemMode(i) = eMode.LSB
        Next
        MemRelease(0) = True : MemName(0) = "Relais" : MemVFO(0) = 14560000 : MemDfTx(0) = -60000 : MemMode(0) = eMode.FM : MemCTCSS(0) = 885
        MemRelease(1) = True : MemName(1) = "20m SSB" : MemVFO(1) = 1420000 : MemMode(1) = eMode.USB
        For Rotor As Integer = 0 To 5
            RotorTarget(Rotor) = -1
        Next
        LoadRxWav(RxWav)
        TxWavFile = TxWav
    End Sub

    ' ----- telegrams to the clients ---------------------------------------------------------------
    Friend Function AntRotFields() As String
        Dim Rotor As Integer = RotorNumber()
        Return String.Join(";", {AntSelect.ToString, "True", Rotor.ToString, "True", "True", (Rotor > 0).ToString,
                                 (Rotor > 0 AndAlso (RotorDir(Rotor - 1) <> 0 OrElse RotorTarget(Rotor - 1) >= 0)).ToString,
                                 If(Rotor > 0, RotorBearing(Rotor - 1), 0).ToString, "False"})
    End Function

    Private Function RotorNumber() As Integer
        Dim Conn As Integer = (AntSelect And &H30) >> 4, Ant As Integer = AntSelect And 7
        If Conn < ConnAnts.Length AndAlso Ant < ConnAnts(Conn).Length Then Return CInt(Val(ConnAnts(Conn)(Ant).Split(","c)(2)))
        Return 0
    End Function

    Private Function PaEnabled() As Boolean
        Return ConnType(Math.Min(ConnType.Length - 1, (AntSelect And &H30) >> 4)) = 2
    End Function

    Friend Function BuildRxData(ByVal Client As clsSrvClient) As String
        Dim Fields As New List(Of String)
        Dim Props As ULong = eTrxProperties.RoofingFilter Or eTrxProperties.AntennaSwitch Or eTrxProperties.PowerSet Or eTrxProperties.RF_GainSet Or
                             eTrxProperties.NB_Set Or eTrxProperties.NotchSet Or eTrxProperties.ATT Or eTrxProperties.AMP Or eTrxProperties.DNF Or
                             eTrxProperties.Tuner Or eTrxProperties.Scope Or eTrxProperties.SpecialPttPort
        Fields.Add("True") : Fields.Add("True") : Fields.Add("TrxServer") : Fields.Add("Stand-in TRX") : Fields.Add(Props.ToString)
        Fields.Add(String.Join("|", BandName)) : Fields.Add("OFF|AMP1|AMP2") : Fields.Add("False")
        Fields.Add(FrequenzA.ToString) : Fields.Add(FrequenzB.ToString) : Fields.Add(CInt(Mode).ToString)
        Fields.Add(SMeter.ToString) : Fields.Add(SWR.ToString) : Fields.Add(TrxState.ToString)
        Fields.Add(Power.ToString) : Fields.Add(If(PaEnabled() AndAlso PaWorkState = 3, 1, 0).ToString)
        Fields.Add(GainRF.ToString) : Fields.Add(Squelch.ToString)
        Fields.Add(NoiseBlanker.ToString) : Fields.Add(NoiseBlankerLevel.ToString)
        Fields.Add(NoiseReduction.ToString) : Fields.Add(NoiseReductionLevel.ToString)
        Fields.Add(NotchZF.ToString) : Fields.Add(NotchDigital.ToString) : Fields.Add(NotchLevel.ToString)
        Fields.Add(Clarifier.ToString) : Fields.Add(ClarOffset.ToString)
        Fields.Add(ATT.ToString) : Fields.Add(IPO.ToString) : Fields.Add(Split.ToString) : Fields.Add(Tuner.ToString)
        Fields.Add(HiSWR.ToString) : Fields.Add(OVF.ToString) : Fields.Add(RoofingFilter.ToString) : Fields.Add(WithDSP.ToString)
        Fields.Add((WithDSP <= 1000).ToString)
        Fields.Add((Client.User IsNot Nothing AndAlso Client.State = eClientState.OP).ToString)
        Fields.Add(CTCSS.ToString)
        Fields.Add(AntRotFields())
        Fields.Add(CInt(ScopeType).ToString) : Fields.Add(ScopeHold.ToString) : Fields.Add(ScopeEdge.ToString)
        Fields.Add("0") : Fields.Add(ScopeRefLevel.ToString)
        Dim PaOn As Boolean = PaEnabled()
        Dim PaOut As Integer = If(PaOn AndAlso PaWorkState = 3 AndAlso TrxState = 2, {227, 682, 2048}(Math.Min(2, PaPowerState)) * Power \ 100, 0)
        Fields.Add(PaOn.ToString)
        Fields.Add((PaOn AndAlso Client.User IsNot Nothing AndAlso Client.User.PA AndAlso Client.State = eClientState.OP).ToString)
        Fields.Add(PaWorkState.ToString) : Fields.Add(PaPowerState.ToString) : Fields.Add((Tuner = 2).ToString) : Fields.Add("35")
        Fields.Add((PaOn AndAlso (PaWorkState = 1 OrElse PaWorkState = 3)).ToString) : Fields.Add("False")
        Fields.Add(PaOut.ToString) : Fields.Add((PaOut \ 40).ToString)
        Fields.Add(If(TrxState = 2, 120, 0).ToString) : Fields.Add("227") : Fields.Add("682") : Fields.Add("2048")
        Return String.Join(";", Fields)
    End Function

    ''' <summary>
    ''' Sends the state to every client whose last copy differs: only the antenna/rotor part as
    ''' AntRotStatus when nothing else changed, else the whole RxDataTele.
    ''' </summary>
    Friend Sub SendState()
        For Each Client As clsSrvClient In Clients
            Dim Now_ As String = BuildRxData(Client)
            If Now_ = Client.LastRxData Then Continue For
            Dim NewFields() As String = Now_.Split(";"c), OldFields() As String = Client.LastRxData.Split(";"c)
            Dim OnlyAntRot As Boolean = (NewFields.Length = OldFields.Length)
            If OnlyAntRot Then
                For i As Integer = 0 To NewFields.Length - 1
                    If (i < 38 OrElse i > 46) AndAlso NewFields(i) <> OldFields(i) Then OnlyAntRot = False : Exit For
                Next
            End If
            If OnlyAntRot Then
                Client.Send(eTeleDef.AntRotStatus, String.Join(";", NewFields, 38, 9))
            Else
                Client.Send(eTeleDef.RxDataTele, Now_)
            End If
            Client.LastRxData = Now_
        Next
    End Sub

    Friend Sub SendConfig(ByVal Client As clsSrvClient)
        Client.Send(eTeleDef.PowerScale2Client, "5,100,##0|0,180,##0")
        ' The state before the antenna list: the panel takes the internal switch flag from the state
        ' when the list arrives.
        SendState()
        Client.Send(eTeleDef.AntRotStatus, AntRotFields())
        Dim Conns As New List(Of String)
        For i As Integer = 0 To ConnType.Length - 1
            Conns.Add(ConnType(i).ToString & ":" & String.Join(";", ConnAnts(i)))
        Next
        Client.Send(eTeleDef.AntConfig2Client, String.Join("|", Conns))
        Client.Send(eTeleDef.RotorData2Client, String.Join("|", RotorDef))
        SendMemory(Client)
    End Sub

    Private Sub SendMemory(ByVal Client As clsSrvClient)
        Dim Entries As New List(Of String)
        For i As Integer = 0 To 11
            Entries.Add(String.Join(":", {MemRelease(i).ToString, Clean(MemName(i)).Replace(":", " "), MemVFO(i).ToString, MemDfTx(i).ToString,
                    CInt(MemMode(i)).ToString, MemCTCSS(i).ToString}))
        Next
        Client.Send(eTeleDef.Memory2Client, String.Join("|", Entries))
    End Sub

    Friend Function FixedEdgesBands() As String
        Dim Parts As New List(Of String)
        For BandIndex As Integer = 0 To 11
            Parts.Add((BandLow(BandIndex) / 100000.0).ToString("0.000") & "_" & (BandHigh(BandIndex) / 100000.0).ToString("0.000"))
        Next
        Return String.Join(",", Parts)
    End Function

    Friend Function FixedEdgesOfBand(ByVal Band As Integer) As String
        If Band < 0 OrElse Band > 11 Then Return ""
        Dim Parts As New List(Of String)
        For Row As Integer = 0 To 3
            Parts.Add(Edges(Band, Row, 0).ToString) : Parts.Add(Edges(Band, Row, 1).ToString)
        Next
        Return String.Join(";", Parts)
    End Function

    Friend Sub SetFixedEdge(ByVal Band As Integer, ByVal Row As Integer, ByVal LowK As Integer, ByVal HighK As Integer)
        If Band < 0 OrElse Band > 11 OrElse Row < 0 OrElse Row > 3 OrElse LowK >= HighK OrElse LowK < 0 Then Exit Sub
        Edges(Band, Row, 0) = LowK : Edges(Band, Row, 1) = HighK
    End Sub

    ' ----- commands -------------------------------------------------------------------------------
    Private Function Band(ByVal Freq As UInteger) As Integer
        For BandIndex As Integer = 0 To 11
            If Freq >= BandLow(BandIndex) AndAlso Freq <= BandHigh(BandIndex) Then Return BandIndex
        Next
        Return -1
    End Function

    Private Sub SetFreqA(ByVal Freq As Long)
        FrequenzA = CUInt(Math.Max(1000L, Math.Min(50000000L, Freq)))
    End Sub

    Private Shared Function ClampByte(ByVal Value As Integer) As Byte
        Return CByte(Math.Max(0, Math.Min(255, Value)))
    End Function

    Private Sub SelectBand(ByVal BandIndex As Integer)
        If BandIndex < 0 OrElse BandIndex > 11 Then Exit Sub
        Dim Cur As Integer = Band(FrequenzA)
        If Cur >= 0 Then BandFreq(Cur) = FrequenzA : BandMode(Cur) = Mode
        FrequenzA = BandFreq(BandIndex) : Mode = BandMode(BandIndex)
    End Sub

    Friend Sub Command(ByVal Client As clsSrvClient, ByVal Cmd As eTeleDef, ByVal Fields As clsStringSplit)
        Dim Value As Integer = Fields.GetInt(0)
        Select Case Cmd
            Case eTeleDef.KeyPressed : KeyPressed(CType(Value, eKey))
            Case eTeleDef.VFO_A_Increment, eTeleDef.VFO_Wheel_Increment : SetFreqA(CLng(FrequenzA) + Value)
            Case eTeleDef.PwrValue : Power = CByte(Math.Max(0, Math.Min(100, Value)))
            Case eTeleDef.NoiseBlanker_Value : NoiseBlankerLevel = ClampByte(Value)
            Case eTeleDef.GainRF_Value : GainRF = ClampByte(Value)
            Case eTeleDef.ClarOffset_Value : ClarOffset = CShort(Math.Max(-1000, Math.Min(1000, Value)))
            Case eTeleDef.Notch_Value : NotchLevel = CUShort(Math.Max(0, Math.Min(65535, Value)))
            Case eTeleDef.NoiseReduction_Value : NoiseReductionLevel = ClampByte(Value)
            Case eTeleDef.Squelch_Value : Squelch = ClampByte(Value)
            Case eTeleDef.SetAntRequest
                Dim Conn As Integer = (Value And &H30) >> 4, Ant As Integer = Value And 7
                If Conn < ConnAnts.Length AndAlso Ant < ConnAnts(Conn).Length AndAlso ConnAnts(Conn)(Ant).StartsWith("True") Then AntSelect = CByte((Conn << 4) Or 8 Or Ant)
            Case eTeleDef.SetAnschlussRequest
                If Value >= 0 AndAlso Value < ConnAnts.Length Then
                    For Antenna As Integer = 0 To ConnAnts(Value).Length - 1
                        If ConnAnts(Value)(Antenna).StartsWith("True") Then AntSelect = CByte((Value << 4) Or 8 Or Antenna) : Exit For
                    Next
                End If
            Case eTeleDef.RotorCommand
                Dim Rotor As Integer = Value - 1
                If Rotor >= 0 AndAlso Rotor < RotorDef.Length Then
                    Select Case CType(Fields.GetInt(1), eRotorCommand)
                        Case eRotorCommand.RotorLeft : RotorDir(Rotor) = -1 : RotorTarget(Rotor) = -1
                        Case eRotorCommand.RotorRight : RotorDir(Rotor) = 1 : RotorTarget(Rotor) = -1
                        Case eRotorCommand.RotorStop : RotorDir(Rotor) = 0 : RotorTarget(Rotor) = -1
                        Case eRotorCommand.RotorPosition : RotorDir(Rotor) = 0 : RotorTarget(Rotor) = Math.Max(0, Math.Min(RotorMax(Rotor), Fields.GetInt(2)))
                    End Select
                End If
            Case eTeleDef.KeyPaOperate
                If PaEnabled() AndAlso TrxState <> 2 Then
                    If PaWorkState = 1 Then PaWorkState = 2 : PaUntil = Date.UtcNow.AddSeconds(1)
                    If PaWorkState = 3 Then PaWorkState = 4 : PaUntil = Date.UtcNow.AddSeconds(1)
                End If
            Case eTeleDef.KeyPaPower
                If PaEnabled() AndAlso PaWorkState = 3 AndAlso TrxState <> 2 Then
                    PaPowerState = {3, 5, 6}(Math.Min(2, PaPowerState)) : PaUntil = Date.UtcNow.AddMilliseconds(500)
                End If
            Case eTeleDef.CTCSS_Clear : CTCSS = 0
            Case eTeleDef.MemoryActivated
                Dim Channel As Integer = Value - 1
                If Channel >= 0 AndAlso Channel <= 11 AndAlso MemRelease(Channel) Then
                    FrequenzA = MemVFO(Channel) : Mode = MemMode(Channel) : CTCSS = MemCTCSS(Channel)
                    Split = MemDfTx(Channel) <> 0
                    If Split Then FrequenzB = CUInt(Math.Max(0L, CLng(MemVFO(Channel)) + MemDfTx(Channel)))
                End If
            Case eTeleDef.MemoryChange
                If Value >= 0 AndAlso Value <= 11 Then
                    Dim Entry As New clsStringSplit(Fields.GetStr(1), ":"c)
                    MemRelease(Value) = Entry.GetBool(0) : MemName(Value) = Entry.GetStr(1)
                    MemVFO(Value) = CUInt(Math.Max(0, Entry.GetInt(2))) : MemDfTx(Value) = Entry.GetInt(3)
                    MemMode(Value) = CType(Entry.GetInt(4), eMode) : MemCTCSS(Value) = CUShort(Math.Max(0, Entry.GetInt(5)))
                    For Each Other As clsSrvClient In Clients
                        SendMemory(Other)
                    Next
                End If
            Case eTeleDef.MemoryRemove
                If Value >= 0 AndAlso Value <= 11 Then
                    MemRelease(Value) = False : MemName(Value) = "" : MemVFO(Value) = 0 : MemDfTx(Value) = 0 : MemMode(Value) = eMode.LSB : MemCTCSS(Value) = 0
                    For Each Other As clsSrvClient In Clients
                        SendMemory(Other)
                    Next
                End If
            Case eTeleDef.ScopeSpanChange : ScopeSpan = (ScopeSpan + 1) Mod SpanHalf.Length
            Case eTeleDef.ScopeEdgeChange : ScopeEdge = CByte(ScopeEdge Mod 4 + 1)
            Case eTeleDef.ScopeHoldChange
                ScopeHold = Not ScopeHold
                ScopeHoldCenter = FrequenzA
            Case eTeleDef.ScopeRefLevel : ScopeRefLevel = CShort(Math.Max(-200, Math.Min(200, Value)))
        End Select
    End Sub

    Private Function RotorMax(ByVal Rotor As Integer) As Integer
        Return If(RotorDef(Rotor).Split(","c)(1) = "1", 450, 360)
    End Function

    Private Sub KeyPressed(ByVal Key As eKey)
        Select Case Key
            Case eKey.TUNER_Short : Tuner = If(Tuner = 0, CByte(1), CByte(0))
            Case eKey.TUNER_Long : Tuner = 2 : TuneUntil = Date.UtcNow.AddSeconds(2)
            Case eKey.ATT : ATT = If(ATT >= 18, CByte(0), CByte(ATT + 6))
            Case eKey.IPO : IPO = CByte((IPO + 1) Mod 3)
            Case eKey.NB : NoiseBlanker = Not NoiseBlanker
            Case eKey.SPLIT
                Split = Not Split
                If Split AndAlso FrequenzB = 0 Then FrequenzB = FrequenzA
            Case eKey.QSPLIT : Split = True : FrequenzB = FrequenzA + 100UI
            Case eKey.USB : Mode = eMode.USB
            Case eKey.LSB : Mode = eMode.LSB
            Case eKey.CW : Mode = If(Mode = eMode.CW, eMode.CW_R, eMode.CW) : If WithDSP > 1000 Then WithDSP = 500
            Case eKey.FM : Mode = eMode.FM
            Case eKey.AM : Mode = eMode.AM
            Case eKey.VFO_Change
                If FrequenzB = 0 Then FrequenzB = FrequenzA
                Dim Temp As UInteger = FrequenzA : FrequenzA = FrequenzB : FrequenzB = Temp
            Case eKey.VFO_Copy : FrequenzB = FrequenzA
            Case eKey.Band_UP : SelectBand((Math.Max(0, Band(FrequenzA)) + 1) Mod 12)
            Case eKey.Band_DOWN : SelectBand((Math.Max(0, Band(FrequenzA)) + 11) Mod 12)
            Case eKey.ZF_UP, eKey.ZF_DOWN
                Dim Index As Integer = Array.IndexOf(Widths, CInt(WithDSP))
                If Index < 0 Then Index = 5
                Index = Math.Max(0, Math.Min(Widths.Length - 1, Index + If(Key = eKey.ZF_UP, 1, -1)))
                WithDSP = CUShort(Widths(Index))
            Case eKey.RX_Clarifier : Clarifier = Not Clarifier
            Case eKey.RoofingFilter : RoofingFilter = CByte(RoofingFilter Mod 3 + 1)
            Case eKey.DNF : NotchDigital = Not NotchDigital
            Case eKey.ZF_NOTCH : NotchZF = Not NotchZF
            Case eKey.BandSelect1 To eKey.BandSelect12 : SelectBand(CInt(Key) - CInt(eKey.BandSelect1))
            Case eKey.NR : NoiseReduction = Not NoiseReduction
        End Select
    End Sub

    ''' <summary>
    ''' A client leaving control (logout, listener mode, disconnect) drops its PTT.
    ''' </summary>
    Friend Sub ReleaseClient(ByVal Client As clsSrvClient)
        If PttClientID = Client.ID Then PttClientID = 0
        Client.WantScope = Client.WantScope AndAlso Clients.Contains(Client)
    End Sub

    ' ----- signal model: a few carriers per band; S-meter and scope read the same model ----------
    Private Function Level(ByVal Freq As Double) As Double
        Dim Total As Double = 20
        Dim BandIndex As Integer = Band(CUInt(Math.Max(0, Freq)))
        If BandIndex >= 0 Then
            Dim Number As Integer = 1
            Dim Carrier As Double = BandLow(BandIndex) + 1500
            Do While Carrier < BandHigh(BandIndex)
                Dim Strength As Double = 40 + (Number * 37) Mod 150
                Dim Distance As Double = (Freq - Carrier) / 120.0
                If Math.Abs(Distance) < 5 Then Total += Strength * Math.Exp(-Distance * Distance) * Fading
                Number += 1
                Carrier = BandLow(BandIndex) + Number * 1500 + (Number * 370) Mod 700
            Loop
        End If
        Return Total
    End Function

    Private Function Received(ByVal Signal As Double) As Double
        Dim Value As Double = Signal * GainRF / 100.0 - ATT * 3 + IPO * 12
        If NoiseBlanker Then Value -= 2
        Return Math.Max(0, Value)
    End Function

    Private Sub Meter()
        Dim Tx As Boolean = PttClientID <> 0
        If Tx Then
            TrxState = 2
            SMeter = ClampByte(CInt(Power * 2.5))
            SWR = If(Tuner <> 0, CByte(10), CByte(20 + 10 * (AntSelect And 7)))
            HiSWR = SWR > 60
            OVF = False
        Else
            Dim Value As Double = Received(Level(FrequenzA + If(Clarifier, ClarOffset / 10.0, 0)))
            SMeter = ClampByte(CInt(Value))
            OVF = Value >= 250
            SWR = 0
            HiSWR = False
            TrxState = If(SMeter > Math.Max(CInt(Squelch), 60), CByte(1), CByte(0))
        End If
    End Sub

    ' ----- 200 ms tick: transitions, rotor, PTT timeout, meters, scope ------------------------------
    Friend Sub TickLoop()
        Dim Ticks As Integer = 0
        Do
            Thread.Sleep(200)
            Ticks += 1
            SyncLock Sync
                Dim Now_ As Date = Date.UtcNow
                If Tuner = 2 AndAlso Now_ >= TuneUntil Then Tuner = 1
                If (PaWorkState = 2 OrElse PaWorkState = 4) AndAlso Now_ >= PaUntil Then PaWorkState = If(PaWorkState = 2, 3, 1)
                If PaPowerState >= 3 AndAlso Now_ >= PaUntil Then PaPowerState = {0, 0, 0, 1, 2, 2, 0}(PaPowerState)
                For Rotor As Integer = 0 To RotorDef.Length - 1
                    If RotorDir(Rotor) <> 0 Then
                        RotorBearing(Rotor) = Math.Max(0, Math.Min(RotorMax(Rotor), RotorBearing(Rotor) + 6 * RotorDir(Rotor)))
                        If RotorBearing(Rotor) = 0 OrElse RotorBearing(Rotor) = RotorMax(Rotor) Then RotorDir(Rotor) = 0
                    ElseIf RotorTarget(Rotor) >= 0 Then
                        Dim Distance As Integer = RotorTarget(Rotor) - RotorBearing(Rotor)
                        RotorBearing(Rotor) += Math.Sign(Distance) * Math.Min(6, Math.Abs(Distance))
                        If RotorBearing(Rotor) = RotorTarget(Rotor) Then RotorTarget(Rotor) = -1
                    End If
                Next
                If PttClientID <> 0 AndAlso (Now_ - PttLast).TotalMilliseconds > 500 Then PttClientID = 0
                If Ticks Mod 5 = 0 Then Fading = 0.85 + 0.15 * Math.Sin(Now_.TimeOfDay.TotalSeconds * 2 * Math.PI / 10)
                Meter()
                SendState()
                For Each Client As clsSrvClient In Clients
                    If Client.WantScope AndAlso Client.UdpEP IsNot Nothing AndAlso Client.IsLoggedIn Then SendUdp(Client, ScopeDatagram())
                Next
            End SyncLock
        Loop
    End Sub

    Private Function ScopeDatagram() As Byte()
        Const Columns As Integer = 475
        Dim Datagram(10 + Columns) As Byte
        Dim Low As Double, High As Double, P1 As UInteger, P2 As UInteger, Out As Boolean = False
        If ScopeType = eScopeType.Fix Then
            Dim BandIndex As Integer = Band(FrequenzA)
            If BandIndex < 0 Then
                Out = True
                P1 = FrequenzA : P2 = FrequenzA + 10000UI
            Else
                P1 = CUInt(Edges(BandIndex, ScopeEdge - 1, 0) * 100) : P2 = CUInt(Edges(BandIndex, ScopeEdge - 1, 1) * 100)
            End If
            Low = P1 : High = P2
        Else
            Dim Center As UInteger = If(ScopeHold, ScopeHoldCenter, FrequenzA)
            P1 = Center : P2 = CUInt(SpanHalf(ScopeSpan))
            Low = CDbl(Center) - P2 * 10.0 : High = CDbl(Center) + P2 * 10.0
        End If
        Datagram(0) = CByte(eTeletypeUDP.WaveScope)
        Datagram(1) = CByte(ScopeType)
        Datagram(2) = If(Out, CByte(1), CByte(0))
        Array.Copy(BitConverter.GetBytes(P1), 0, Datagram, 3, 4)
        Array.Copy(BitConverter.GetBytes(P2), 0, Datagram, 7, 4)
        For i As Integer = 0 To Columns - 1
            Dim Freq As Double = Low + (High - Low) * i / Columns
            Dim Value As Double = If(Out, 0, Received(Level(Freq)) * 160 / 255 + ScopeRefLevel / 5.0)
            Datagram(11 + i) = CByte(Math.Max(0, Math.Min(160, CInt(Value))))
        Next
        Return Datagram
    End Function

    ' ----- audio ----------------------------------------------------------------------------------
    Private Sub LoadRxWav(ByVal FileName As String)
        Try
            RxAudio = CaptureSource.Load(FileName, clsAudioFunctions.SetWaveFormat(WaveFormatType.WAVE_FORMAT_08M16))
            If RxAudio IsNot Nothing Then Console.WriteLine("Receive audio from {0}: {1} s", FileName, RxAudio.Length \ 16000)
        Catch ex As Exception
            Console.WriteLine("Receive WAV not read: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One 512-sample block (8 kHz, 16 bit) every 64 ms to every logged-in client.
    ''' </summary>
    Friend Sub AudioLoop()
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        Dim Blocks As Long = 0
        Do
            Dim Due As Long = Blocks * 64
            Dim Wait As Long = Due - Clock.ElapsedMilliseconds
            If Wait > 0 Then Thread.Sleep(CInt(Wait))
            Blocks += 1
            Dim Audio(1023) As Byte
            SyncLock Sync
                If RxAudio IsNot Nothing AndAlso PttClientID = 0 Then
                    For i As Integer = 0 To 1023
                        Audio(i) = RxAudio(RxPos)
                        RxPos = (RxPos + 1) Mod RxAudio.Length
                    Next
                End If
                Dim Header(conHeaderBufferLength - 1) As Byte
                For Each Client As clsSrvClient In Clients
                    If Not Client.IsLoggedIn Then Continue For
                    Client.RxTeleNumber += 1UL
                    Dim Datagram(9 + Header.Length + Audio.Length - 1) As Byte
                    clsAudioFunctions.ScrambleIn(CByte(eTeletypeUDP.Audio), Client.RxTeleNumber, Header, Audio, Client.RandomBuffer, Datagram)
                    If Client.UdpEP IsNot Nothing AndAlso Not Client.AudioViaTCP Then
                        SendUdp(Client, Datagram)
                    Else
                        Client.SendBytes(eTeleDef.AudioData, Datagram)
                    End If
                Next
            End SyncLock
        Loop
    End Sub

    ''' <summary>
    ''' Transmit audio block of a client (UDP or TCP AudioData): PTT in header byte 8. The audio
    ''' goes to the TX WAV file as 16 bit (ScrambleOut widens 8-bit blocks).
    ''' </summary>
    Friend Sub TxAudio(ByVal Client As clsSrvClient, ByVal Datagram() As Byte)
        Dim HeaderEnd As Integer = 9 + conHeaderBufferLength
        If Datagram.Length < HeaderEnd OrElse Datagram(0) <> eTeletypeUDP.Audio OrElse Datagram.Length > Client.RandomBuffer.Length Then Exit Sub
        Dim Ptt As Boolean = (Datagram(9 + 8) Xor Client.RandomBuffer(9 + 8)) = 1
        If Ptt AndAlso Client.State = eClientState.OP AndAlso (PttClientID = 0 OrElse PttClientID = Client.ID) Then
            PttClientID = Client.ID
            PttLast = Date.UtcNow
        ElseIf Not Ptt AndAlso PttClientID = Client.ID Then
            PttClientID = 0
        End If
        If PttClientID = Client.ID AndAlso Datagram.Length > HeaderEnd AndAlso Not String.IsNullOrEmpty(TxWavFile) Then
            Dim Header(conHeaderBufferLength - 1) As Byte, Audio(1023) As Byte
            clsAudioFunctions.ScrambleOut(Datagram, Header, Client.RandomBuffer, Audio)
            WavOutput.Append(TxWavFile, 1, 8000, Audio)
        End If
        Meter()
        SendState()
    End Sub

End Class
