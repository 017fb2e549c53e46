' Plays audio on a chosen DirectSound output device through three independent looping secondary
' buffers, A, B and C, each split into a ring of equal segments. Producers call OutDataA/B/C, or
' PlayStart for a file, to write one block into the next free segment. A buffer starts playing
' once DelayMode*6 segments are queued. One background thread per buffer wakes at each segment-end
' notification, publishes that segment's level, counts the segment as consumed, stops the buffer
' when it runs dry, and refills it from the open file or, on B, from the tone generator. Events
' meant for the owner are marshalled through a late-bound Invoke on the object passed to New, and
' OpenDevice must succeed before any data is accepted.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.Threading

Friend Class clsAudioOutput
    '**** Declarations
    Friend Event OutLevelA(ByVal Level As UInteger)
    ''' <summary>
    ''' OutLevelA, OutLevelB and OutLevelC carry the level of the segment a buffer has just reached.
    ''' They carry 0 when that buffer's level timer lapses or when LevelEnable is switched off. All
    ''' three are delivered through the caller's Invoke.
    ''' </summary>
    Friend Event OutLevelB(ByVal Level As UInteger)
    Friend Event OutLevelC(ByVal Level As UInteger)
    ''' <summary>
    ''' Delivered through Invoke only while DataPlayedEnable is set and the target buffer is playing
    ''' a file. It carries the block just handed to the buffer and the companion array read with it.
    ''' </summary>
    Friend Event DataPlayed(ByVal WaveData() As Byte, ByVal CwData() As Byte)
    ''' <summary>
    ''' State is True when PlayStart has primed a file until its buffer started. It is False when
    ''' playback reaches the end of the file, is stopped, or is cut by a DelayMode change. Key is
    ''' the key given to PlayStart.
    ''' </summary>
    Friend Event PlayFile(ByVal State As Boolean, ByVal Key As String)
    ''' <summary>
    ''' Raised directly on the thread that set DelayMode, after the buffers have been rebuilt.
    ''' </summary>
    Friend Event NewDelayMode(ByVal DelayMode As enDelayMode)
    Friend Event evCW_Frequenz(ByVal Frequ As UInt16)
    ''' <summary>
    ''' Raised only when CW_Volume receives a value that differs from the stored one.
    ''' </summary>
    Friend Event evCW_Volume(ByVal Volume As Integer)
    ''' <summary>
    ''' evPlayFileA, evPlayFileB and evPlayFileC are raised directly, not through Invoke, so
    ''' handlers run on the producer or notification thread. True means the buffer started while its
    ''' file flag was set. False means a notification thread stopped a drained buffer.
    ''' </summary>
    Friend Event evPlayFileA(ByVal Run As Boolean)
    Friend Event evPlayFileB(ByVal Run As Boolean)
    Friend Event evPlayFileC(ByVal Run As Boolean)
    '**** Delegates für Aufrufe über den Thread des aufrufenden Objekts
    Private Delegate Sub myOutLevelDelegate(ByVal Level As UInteger)
    ''' <summary>
    ''' These signatures match the private Event* handlers, so the delegates can be handed to the
    ''' caller's Invoke together with an argument array.
    ''' </summary>
    Private Delegate Sub myDataPlayedDelegate(ByVal WaveData() As Byte, ByVal CwData() As Byte)
    Private Delegate Sub myPlayFileDelegate(ByVal State As Boolean, ByVal Key As String)
    '**** Infos zu einem Teilbuffer
    Private Structure strSbInfo
        ''' <summary>
        ''' Byte offset of this segment inside its secondary buffer, fixed at BUFFER_SIZE * index
        ''' when the buffers are built.
        ''' </summary>
        Public WaveFormBufferIndex As Integer
        ''' <summary>
        ''' Level that clsAudioFunctions.GetLevel computed from the block last written into this
        ''' segment. It is read back when the play cursor reaches the segment.
        ''' </summary>
        Public Level As UInteger
        Public Number As UInteger
        Public TimeStamp As Long
    End Structure
    '**** Ausgabemodus
    Friend Enum enOutputMode As Integer
        Normal = 0
        CW = 1
    End Enum
    '**** Externe Funktionen
    Public Declare Function timeGetTime Lib "winmm.dll" () As Long
    '**** Objekt aus dem aufgerufen wurde
    Private lcObjCaller As Object = Nothing
    '**** Audio-Device
    Private arDevice As New System.Collections.ArrayList
    ''' <summary>
    ''' Created in OpenDev from the chosen device's driver GUID and shared by all three secondary
    ''' buffers. It is Nothing before the first open and after Close.
    ''' </summary>
    Private soundDevice As DirectSound.Device = Nothing
    '**** WaveBufferA
    Private waveformBufferA As SecondaryBuffer = Nothing
    ''' <summary>
    ''' Attaches the position list in posNotifyA to waveformBufferA.
    ''' </summary>
    Private notifyA As Notify = Nothing
    ''' <summary>
    ''' Signalled at each segment end of buffer A; WaitNotifyPointsA blocks on it.
    ''' </summary>
    Private NotifyEventA As AutoResetEvent
    ''' <summary>
    ''' One entry per segment, placed on the segment's last byte.
    ''' </summary>
    Private posNotifyA() As BufferPositionNotify
    ''' <summary>
    ''' Per-segment bookkeeping for buffer A. The array also serves as the lock object guarding
    ''' OutBufferNumberA and OutBufferUsedCountA between producers and the notification thread.
    ''' </summary>
    Private sbInfoA() As strSbInfo
    '**** WaveBufferB
    Private waveformBufferB As SecondaryBuffer = Nothing
    ''' <summary>
    ''' The B and C fields have the same roles as the A fields; buffer B additionally carries the
    ''' tone generator stream.
    ''' </summary>
    Private notifyB As Notify = Nothing
    Private NotifyEventB As AutoResetEvent
    Private posNotifyB() As BufferPositionNotify
    Private sbInfoB() As strSbInfo
    '**** WaveBufferC
    Private waveformBufferC As SecondaryBuffer = Nothing
    Private notifyC As Notify = Nothing
    Private NotifyEventC As AutoResetEvent
    Private posNotifyC() As BufferPositionNotify
    Private sbInfoC() As strSbInfo
    '**** CW
    Private lcCW_Enable As Boolean
    Private lcCW_Volume As Integer
    Private lcOutputMode As enOutputMode = enOutputMode.Normal
    ''' <summary>
    ''' Keys the tone by muting: buffer B is audible only while this is True.
    ''' </summary>
    Private lcCW_On As Boolean
    Private lcCW_Frequenz As UInt16
    ''' <summary>
    ''' Produces the tone blocks written to buffer B. Its Pegel is set once in New, and its Frequenz
    ''' whenever CW_Frequenz is set.
    ''' </summary>
    Private WithEvents oTonGenerator As clsTonGenerator
    ''' <summary>
    ''' Single reusable tone block. Each GetData call overwrites it right before it is written to B.
    ''' </summary>
    Private arCW_Buffer(1023) As Byte
    '**** Level WaveBufferA
    Private lcLevelA As UInteger
    '**** Level WaveBufferB
    Private lcLevelB As UInteger
    '**** Level WaveBufferC
    Private lcLevelC As UInteger
    '**** Initialisierung 
    Private waveFormat As WaveFormat
    Private waveFormatType As WaveFormatType
    ''' <summary>
    ''' Result of the last OpenDev run through OpenDevice; Close resets it. pOutData* and PlayStart
    ''' do nothing while it is False.
    ''' </summary>
    Private OutputIsOpen As Boolean = False
    ''' <summary>
    ''' Stays -1 until an OpenDevice call finds its device. It is updated even when opening that
    ''' device then fails.
    ''' </summary>
    Private IndexOutDevice As Integer = -1
    '**** Länge Ausgabeverzögerung
    Private NUMBER_OF_BUFFERS As Integer
    ''' <summary>
    ''' Bytes per segment, from clsAudioFunctions.GetBufferSize for the open wave format. Each
    ''' written block occupies one segment.
    ''' </summary>
    Private BUFFER_SIZE As Integer
    Friend Enum enDelayMode As Integer
        Delay1 = 1
        Delay2 = 2
        Delay3 = 3
    End Enum
    ''' <summary>
    ''' Playback starts once DelayMode * 6 segments are queued: 6, 12 or 18. A higher mode therefore
    ''' queues more audio before sound begins.
    ''' </summary>
    Private lcDelayMode As enDelayMode = enDelayMode.Delay1
    '**** Zähler für noch abzuspielende Daten WaveBufferA
    Private WithEvents oTimerA As Timers.Timer
    ''' <summary>
    ''' Ring index of the next segment to write, 0 to NUMBER_OF_BUFFERS - 1. A Byte suffices because
    ''' there are at most 23 segments.
    ''' </summary>
    Private OutBufferNumberA As Byte
    ''' <summary>
    ''' Segments written but not yet passed by the play cursor. Each write adds one and each
    ''' notification removes one. Writes are refused once the count equals NUMBER_OF_BUFFERS.
    ''' </summary>
    Private OutBufferUsedCountA As Integer = 0
    '**** Audiopegel WaveBufferA
    Private OutLevelValueA As UInt16 = 0
    '**** Audio wird zu diesem Zeitpunkt abgespielt WaveBufferA
    Private mPlayFileA As Boolean = False
    '**** Mute WaveBufferA
    Private lcMuteA As Boolean
    ''' <summary>
    ''' Second mute source for A: buffer A is silent while either MuteA or this flag is set.
    ''' </summary>
    Private lcMuteA_General As Boolean
    '**** Lautstärke WaveBufferA
    Private lcVolumeA As Integer = 0
    '**** Zähler für noch abzuspielende Daten WaveBufferB
    Private WithEvents oTimerB As Timers.Timer
    Private OutBufferNumberB As Byte
    Private OutBufferUsedCountB As Integer = 0
    '**** Audiopegel WaveBufferB
    Private OutLevelValueB As UInt16 = 0
    '**** Audio wird zu diesem Zeitpunkt abgespielt WaveBufferB
    Private mPlayFileB As Boolean = False
    '**** Mute WaveBufferB
    Private lcMuteB As Boolean
    '**** Lautstärke WaveBufferB
    Private lcVolumeB As Integer = 0
    '**** Zähler für noch abzuspielende Daten WaveBufferC
    Private WithEvents oTimerC As Timers.Timer
    Private OutBufferNumberC As Byte
    Private OutBufferUsedCountC As Integer = 0
    '**** Audiopegel WaveBufferC
    Private OutLevelValueC As UInt16 = 0
    '**** Audio wird zu diesem Zeitpunkt abgespielt WaveBufferC
    Private mPlayFileC As Boolean = False
    '**** Mute WaveBufferC
    Private lcMuteC As Boolean
    '**** Lautstärke WaveBufferC
    Private lcVolumeC As Integer = 0
    '**** Auslesen / Senden Pegel
    Private lcLevelEnable As Boolean
    '**** Auslesen / Senden Audiodaten
    Private lcDataPlayedEnable As Boolean
    '**** Lesen Audiodaten aus Datei
    Private oAudioPlay As New clsAudioPlay
    '**** Key für abspielende Datei
    Private PlayKey As String = String.Empty
    '**** Threads für Empfangen der Notifications
    Private threadWaitNotifyPointsA As Threading.Thread
    Private threadWaitNotifyPointsB As Threading.Thread
    Private threadWaitNotifyPointsC As Threading.Thread
    '**** Delegates für Events
    Private myEventOutLevelA As New myOutLevelDelegate(AddressOf EventOutLevelA)
    Private myEventOutLevelB As New myOutLevelDelegate(AddressOf EventOutLevelB)
    Private myEventOutLevelC As New myOutLevelDelegate(AddressOf EventOutLevelC)
    Private myEventDataPlayed As New myDataPlayedDelegate(AddressOf EventDataPlayed)
    Private myEventPlayFile As New myPlayFileDelegate(AddressOf EventPlayFile)
    '******************************************************************************************
    '** New
    '** Init 
    '******************************************************************************************
    Friend Sub New(ByVal objCaller As Object, Optional ByVal CW_Pegel As Double = 0.5)
        ' The DirectSound device list is captured once here. Later index and name lookups refer to
        ' this snapshot, so devices appearing afterwards are not offered. CW_Pegel, 0.5 unless
        ' given, goes to the tone generator.
        Dim lp As Integer
        '**** Objekt auf das Callbacks gehandelt werden
        lcObjCaller = objCaller
        '**** Liste aller Output-Devices aufbauen
        Dim oOutputDevices As New DirectSound.DevicesCollection
        For lp = 0 To oOutputDevices.Count - 1
            arDevice.Add(oOutputDevices.Item(lp))
        Next
        '**** Ton-Generator anlegen
        oTonGenerator = New clsTonGenerator
        oTonGenerator.Pegel = CW_Pegel
    End Sub
    '******************************************************************************************
    '** Property IsOpen
    '** liefert TRUE wenn Ausgabedevice geöffnet ist
    '******************************************************************************************
    Friend ReadOnly Property IsOpen() As Boolean
        Get
            IsOpen = OutputIsOpen
        End Get
    End Property
    '******************************************************************************************
    '** Property ActiveDeviceIndex
    '** liefert Index des aktiven Devices
    '******************************************************************************************
    Friend ReadOnly Property ActiveDeviceIndex() As Integer
        Get
            ' Same value as GetIndexDevice.
            ActiveDeviceIndex = IndexOutDevice
        End Get
    End Property
    '******************************************************************************************
    '** Property GetNameDevice
    '** liefert liste aller Output-Device Name
    '******************************************************************************************
    Friend ReadOnly Property GetNameDevice() As System.Collections.Generic.List(Of String)
        Get
            Dim arName As New System.Collections.Generic.List(Of String)
            For lp = 0 To arDevice.Count - 1
                ' Names are trimmed and kept in device-list order, so a name's position is the
                ' index OpenDevice(Integer, …) expects.
                arName.Add(Trim(CType(arDevice(lp), DeviceInformation).Description))
            Next
            GetNameDevice = arName
        End Get
    End Property
    '******************************************************************************************
    '** Property GetWaveFormat
    '** liefert Instanz vom WaveFormat
    '******************************************************************************************
    Friend ReadOnly Property GetWaveFormat() As WaveFormat
        Get
            ' Nothing until the first OpenDev reaches SetWaveFormat.
            GetWaveFormat = waveFormat
        End Get
    End Property
    '******************************************************************************************
    '** Property GetIndexDevice
    '** liefert Index vom geöffneten Device
    '******************************************************************************************
    Friend ReadOnly Property GetIndexDevice() As Integer
        Get
            GetIndexDevice = IndexOutDevice
        End Get
    End Property
    '******************************************************************************************
    '** Property PlayFileData
    '** liefert TRUE wenn Daten aus einer Datei abgespielt werden
    '******************************************************************************************
    Friend ReadOnly Property PlayFileData() As Boolean
        Get
            ' True while any buffer plays a file; PlayStart only ever sets the A or C flag.
            PlayFileData = (mPlayFileA Or mPlayFileB Or mPlayFileC)
        End Get
    End Property
    '******************************************************************************************
    '** Property PlayCall
    '** liefert Key für Datei welche abgespielt wird und ein Leerstring 
    '** wenn nichts abgespielt wird
    '******************************************************************************************
    Friend ReadOnly Property PlayCall() As String
        Get
            PlayCall = PlayKey
        End Get
    End Property
    '******************************************************************************************
    '** Property DelayMode
    '** liefert Einstellung DelayMode
    '******************************************************************************************
    Friend Property DelayMode() As enDelayMode
        Get
            '**** aktive Einstellung liefern
            DelayMode = lcDelayMode
        End Get
        Set(ByVal Value As enDelayMode)
            ' Changing the delay rebuilds every buffer. Audio already queued is discarded, and
            ' file playback on A, B and C is ended.
            Dim bResult(1) As Object
            '**** wenn neuer Wert
            If Value = lcDelayMode Then Exit Property
            '**** Einstellung übernehmen
            lcDelayMode = Value
            '**** wenn Play aktiv ist
            If mPlayFileA Or mPlayFileB Or mPlayFileC Then
                '**** Play stoppen
                mPlayFileA = False
                mPlayFileB = False
                mPlayFileC = False
                oAudioPlay.Close()
                '**** Infos an ObjCaller senden
                bResult(0) = False
                bResult(1) = PlayKey
                ' The stop notice carries the key before it is cleared.
                lcObjCaller.Invoke(myEventPlayFile, bResult)
                PlayKey = String.Empty
            End If
            '**** Lediglich wenn schon initialisiert
            If IsOpen Then
                '**** wenn wave zur Zeit abgespielt wird
                If waveformBufferA.Status.Playing Then waveformBufferA.Stop()
                If waveformBufferB.Status.Playing Then waveformBufferB.Stop()
                If waveformBufferC.Status.Playing Then waveformBufferC.Stop()
                InitSecondaryBuffer()
            End If

            '**** CW? => neu anstoßen
            If CW_Enable Then
                ' Toggling stops B, resets its counters and primes it again with tone blocks, so
                ' the tone stream matches the new start threshold.
                CW_Enable = False
                CW_Enable = True
            End If

            '**** DelayMode geändert
            RaiseEvent NewDelayMode(lcDelayMode)
        End Set
    End Property
    '******************************************************************************************
    '** Property CW_Enable
    '******************************************************************************************
    Friend Property CW_Enable() As Boolean
        Get
            CW_Enable = lcCW_Enable
        End Get
        Set(ByVal Value As Boolean)
            '**** wenn neuer Wert
            If Not lcCW_Enable = Value Then
                lcCW_Enable = Value
                If Value Then
                    ' Priming runs only when B exists and is idle. Playback starts on the
                    ' DelayMode*6-th write, so with Delay2 the loop leaves after 12 of its 13
                    ' possible passes. Nothing is queued while the device is closed or a file
                    ' plays on B.
                    If Not IsNothing(waveformBufferB) Then
                        If Not waveformBufferB.Status.Playing Then
                            '**** Buffer initial füllen
                            For lp = 0 To CInt(DelayMode) * 6
                                oTonGenerator.GetData(arCW_Buffer, Nothing)
                                OutDataB(arCW_Buffer)
                                If waveformBufferB.Status.Playing Then Exit For
                            Next
                        End If
                    End If
                Else
                    '**** CW aus => vorhandene Daten im Buffer stoppen
                    If Not IsNothing(waveformBufferB) Then
                        ' Stopping keeps B's contents. Resetting the counters makes the next write
                        ' land in segment 0, where the next Play begins after
                        ' SetCurrentPosition(0).
                        If waveformBufferB.Status.Playing Then waveformBufferB.Stop()
                    End If
                    OutBufferNumberB = 0
                    OutBufferUsedCountB = 0
                End If
            End If
        End Set
    End Property
    '******************************************************************************************
    '** Property CW_On
    '******************************************************************************************
    Friend Property CW_On() As Boolean
        Get
            CW_On = lcCW_On
        End Get
        Set(ByVal Value As Boolean)
            lcCW_On = Value
            ' The tone stream keeps running; keying only switches B between its volume and
            ' silence.
            MuteB = Not CW_On
        End Set
    End Property
    '******************************************************************************************
    '** Property CW_Frequenz
    '******************************************************************************************
    Friend Property CW_Frequenz() As UInt16
        Get
            CW_Frequenz = lcCW_Frequenz
        End Get
        Set(ByVal Value As UInt16)
            lcCW_Frequenz = Value
            oTonGenerator.Frequenz = CW_Frequenz
        End Set
    End Property
    '******************************************************************************************
    '** Property CW_Volume
    '******************************************************************************************
    Friend Property CW_Volume() As Integer
        Get
            CW_Volume = lcCW_Volume
        End Get
        Set(ByVal Value As Integer)
            ' Value is scaled by 100 into DirectSound volume units of hundredths of a decibel, so
            ' -15 becomes -1500, which is -15 dB. B and C both take it, applied at once unless
            ' muted.
            VolumeB = Value * 100
            VolumeC = VolumeB
            ' Only the event is guarded here; VolumeB and VolumeC skip their own work when their
            ' value is unchanged.
            If Value <> lcCW_Volume Then
                lcCW_Volume = Value
                RaiseEvent evCW_Volume(lcCW_Volume) 'Volume geändert
            End If
        End Set
    End Property
    '******************************************************************************************
    '** Property OutputMode
    '******************************************************************************************
    Friend Property OutputMode() As enOutputMode
        Get
            OutputMode = lcOutputMode
        End Get
        Set(ByVal Value As enOutputMode)
            lcOutputMode = Value
        End Set
    End Property
    '******************************************************************************************
    '** Property VolumeA
    '******************************************************************************************
    Friend Property VolumeA() As Integer
        Get
            VolumeA = lcVolumeA
        End Get
        Set(ByVal Value As Integer)
            ' The new level goes through SetMuteA, so a muted A stays silent and takes the new
            ' level once unmuted.
            If Not lcVolumeA = Value Then
                lcVolumeA = Value
                SetMuteA(MuteA Or MuteA_General)
            End If
        End Set
    End Property
    '******************************************************************************************
    '** Property MuteA_General
    '******************************************************************************************
    Friend Property MuteA_General() As Boolean
        Get
            MuteA_General = lcMuteA_General
        End Get
        Set(ByVal Value As Boolean)
            lcMuteA_General = Value
            SetMuteA(MuteA Or MuteA_General)
        End Set
    End Property
    '*******************************************************
    ' MuteA
    '*******************************************************
    Friend Property MuteA() As Boolean
        Get
            MuteA = lcMuteA
        End Get
        Set(ByVal Value As Boolean)
            lcMuteA = Value
            SetMuteA(MuteA Or MuteA_General)
        End Set
    End Property
    ''' <summary>
    ''' -10000 is the DirectSound minimum, which is silence; 0 means no attenuation. Before the
    ''' buffer exists the value is only stored, and InitSecondaryBuffer applies it later.
    ''' </summary>
    Private Sub SetMuteA(ByVal Mute As Boolean)
        If IsNothing(waveformBufferA) Then Exit Sub
        If Mute Then
            waveformBufferA.Volume = -10000
        Else
            waveformBufferA.Volume = VolumeA
        End If
    End Sub
    '******************************************************************************************
    '** Property VolumeB
    '******************************************************************************************
    Private Property VolumeB() As Integer
        Get
            VolumeB = lcVolumeB
        End Get
        Set(ByVal Value As Integer)
            If Not lcVolumeB = Value Then
                lcVolumeB = Value
                SetMuteB(MuteB)
            End If
        End Set
    End Property
    '*******************************************************
    ' MuteB
    '*******************************************************
    Friend Property MuteB() As Boolean
        Get
            MuteB = lcMuteB
        End Get
        Set(ByVal Value As Boolean)
            lcMuteB = Value
            SetMuteB(MuteB)
        End Set
    End Property
    ''' <summary>
    ''' Same scheme as SetMuteA for buffer B, whose mute is normally driven by CW_On.
    ''' </summary>
    Private Sub SetMuteB(ByVal Mute As Boolean)
        If IsNothing(waveformBufferB) Then Exit Sub
        If Mute Then
            waveformBufferB.Volume = -10000
        Else
            waveformBufferB.Volume = VolumeB
        End If
    End Sub
    '******************************************************************************************
    '** Property VolumeC
    '******************************************************************************************
    Private Property VolumeC() As Integer
        Get
            VolumeC = lcVolumeC
        End Get
        Set(ByVal Value As Integer)
            If Not lcVolumeC = Value Then
                lcVolumeC = Value
                SetMuteC(MuteC)
            End If
        End Set
    End Property
    '*******************************************************
    ' MuteC
    '*******************************************************
    Friend Property MuteC() As Boolean
        Get
            MuteC = lcMuteC
        End Get
        Set(ByVal Value As Boolean)
            lcMuteC = Value
            SetMuteC(MuteC)
        End Set
    End Property
    ''' <summary>
    ''' Same scheme for buffer C, which plays files started by PlayStart in CW mode.
    ''' </summary>
    Private Sub SetMuteC(ByVal Mute As Boolean)
        If IsNothing(waveformBufferC) Then Exit Sub
        If Mute Then
            waveformBufferC.Volume = -10000
        Else
            waveformBufferC.Volume = VolumeC
        End If
    End Sub
    '*******************************************************
    ' LevelEnable
    '*******************************************************
    Friend Property LevelEnable() As Boolean
        Get
            LevelEnable = lcLevelEnable
        End Get
        Set(ByVal Value As Boolean)
            ' Switching level sending off pushes a final 0 to all three meters. The notification
            ' threads send nothing while the flag is off, so the meters would otherwise freeze at
            ' their last value.
            lcLevelEnable = Value
            '**** wenn Senden Pegel gesperrt wird => immer 0 senden
            If Not Value Then
                SendEventOutLevelA(0)
                SendEventOutLevelB(0)
                SendEventOutLevelC(0)
            End If
        End Set
    End Property
    '*******************************************************
    ' DataPlayedEnable
    '*******************************************************
    Friend Property DataPlayedEnable() As Boolean
        Get
            DataPlayedEnable = lcDataPlayedEnable
        End Get
        Set(ByVal Value As Boolean)
            lcDataPlayedEnable = Value
        End Set
    End Property
    '*******************************************************
    ' LevelA
    '*******************************************************
    Friend ReadOnly Property LevelA() As UInteger
        Get
            ' Last level published by the A notification thread, from the segment the play cursor
            ' was in at the latest notification; LevelB and LevelC work the same way.
            LevelA = lcLevelA
        End Get
    End Property
    '*******************************************************
    ' LevelB
    '*******************************************************
    Friend ReadOnly Property LevelB() As UInteger
        Get
            LevelB = lcLevelB
        End Get
    End Property
    '*******************************************************
    ' LevelC
    '*******************************************************
    Friend ReadOnly Property LevelC() As UInteger
        Get
            LevelC = lcLevelC
        End Get
    End Property
    '******************************************************************
    '** OpenDevice
    '** Init Output-Devices
    '******************************************************************
    Friend Function OpenDevice(ByVal DevIndex As Integer, ByVal WaveFormatType As WaveFormatType) As Boolean
        Dim oDeviceInfo As DirectSound.DeviceInformation
        ' An out-of-range index leaves everything unchanged and returns the current open state. A
        ' valid index is stored even if opening then fails.
        If DevIndex >= 0 And DevIndex < arDevice.Count Then
            oDeviceInfo = CType(arDevice(DevIndex), DeviceInformation)
            OutputIsOpen = OpenDev(oDeviceInfo.DriverGuid, WaveFormatType)
            IndexOutDevice = DevIndex
        End If
        OpenDevice = OutputIsOpen
    End Function
    '******************************************************************
    '** OpenDevice
    '** Init Output-Devices
    '******************************************************************
    Friend Function OpenDevice(ByVal Description As String, ByVal WaveFormatType As WaveFormatType) As Boolean
        Dim oDeviceInfo As DirectSound.DeviceInformation
        For lp = 0 To arDevice.Count - 1
            ' Matches the Description without surrounding spaces, as GetNameDevice returns
            ' trimmed names. With no match, nothing changes and the previous open state is
            ' returned.
            If Trim(Description) = Trim(CType(arDevice(lp), DeviceInformation).Description) Then
                oDeviceInfo = CType(arDevice(lp), DeviceInformation)
                OutputIsOpen = OpenDev(oDeviceInfo.DriverGuid, WaveFormatType)
                IndexOutDevice = lp
                Exit For
            End If
        Next
        OpenDevice = OutputIsOpen
    End Function
    '******************************************************************
    '** OpenDev
    '******************************************************************
    Private Function OpenDev(ByVal DevGUID As Guid, ByVal FormatType As WaveFormatType) As Boolean
        '**** alles Schließen was möglicherweise offen ist
        Close()
        '***** Timer erzeugen WaveA
        oTimerA = New Timers.Timer
        ' Each timer is set to 100 ms and every notification restarts it. It only elapses after
        ' 100 ms without a segment boundary, and its handler then sends level 0.
        oTimerA.Interval = 100
        '***** Timer erzeugen WaveB
        oTimerB = New Timers.Timer
        oTimerB.Interval = 100
        '***** Timer erzeugen WaveC
        oTimerC = New Timers.Timer
        oTimerC.Interval = 100
        ' Any exception from device creation, cooperative level, format setup or buffer creation
        ' makes this return False, so OutputIsOpen becomes False.
        Try
            '**** Sound-Device sperren 
            soundDevice = New DirectSound.Device(DevGUID)
            '**** Initialisieren des Device und Koperationsbereit anmelden
            soundDevice.SetCooperativeLevel(lcObjCaller, Microsoft.DirectX.DirectSound.CooperativeLevel.Normal)
            '**** Init WaveFormat
            waveFormatType = FormatType
            ' waveFormat and BUFFER_SIZE must be set before InitSecondaryBuffer, which sizes the
            ' buffers and the notification offsets from them.
            waveFormat = clsAudioFunctions.SetWaveFormat(FormatType)
            BUFFER_SIZE = clsAudioFunctions.GetBufferSize(waveFormat)
            '**** Init SecondaryBuffer
            Call InitSecondaryBuffer()
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function
    '******************************************************************
    '** InitSecondaryBuffer
    '******************************************************************
    Private Sub InitSecondaryBuffer()
        Dim lp As Integer
        ' One description serves all three buffers, so A, B and C share format and size.
        Dim oDescr As New BufferDescription(waveFormat)
        '**** Buffer-Descriptor anlegen
        NUMBER_OF_BUFFERS = CInt(lcDelayMode) * 6 + 5
        oDescr.BufferBytes = NUMBER_OF_BUFFERS * BUFFER_SIZE
        oDescr.ControlVolume = True
        oDescr.GlobalFocus = True 'Dafür sorgt das im Hintergrund weiterspielt wird
        oDescr.CanGetCurrentPosition = True
        oDescr.ControlPositionNotify = True
        '**** Secondary-Buffer anlegen und mit Daten füllen
        If Not IsNothing(threadWaitNotifyPointsA) Then threadWaitNotifyPointsA.Abort()
        If Not IsNothing(waveformBufferA) Then waveformBufferA.Dispose()
        If Not IsNothing(threadWaitNotifyPointsB) Then threadWaitNotifyPointsB.Abort()
        If Not IsNothing(waveformBufferB) Then waveformBufferB.Dispose()
        If Not IsNothing(threadWaitNotifyPointsC) Then threadWaitNotifyPointsC.Abort()
        If Not IsNothing(waveformBufferC) Then waveformBufferC.Dispose()
        waveformBufferA = New SecondaryBuffer(oDescr, soundDevice)
        waveformBufferB = New SecondaryBuffer(oDescr, soundDevice)
        waveformBufferC = New SecondaryBuffer(oDescr, soundDevice)
        '**** Mute initialisieren
        MuteA = MuteA
        MuteB = MuteB
        MuteC = MuteC
        '**** Event-Handles und Notify's initialisieren
        NotifyEventA = New AutoResetEvent(False)
        NotifyEventB = New AutoResetEvent(False)
        NotifyEventC = New AutoResetEvent(False)
        notifyA = New Notify(waveformBufferA)
        notifyB = New Notify(waveformBufferB)
        notifyC = New Notify(waveformBufferC)
        '**** Strukturen initialisieren
        ReDim posNotifyA(NUMBER_OF_BUFFERS - 1)
        ReDim sbInfoA(NUMBER_OF_BUFFERS - 1)
        ReDim posNotifyB(NUMBER_OF_BUFFERS - 1)
        ReDim sbInfoB(NUMBER_OF_BUFFERS - 1)
        ReDim posNotifyC(NUMBER_OF_BUFFERS - 1)
        ReDim sbInfoC(NUMBER_OF_BUFFERS - 1)
        ' Segment lp spans BUFFER_SIZE*lp to BUFFER_SIZE*(lp+1)-1, and its notification sits on
        ' its last byte. With BUFFER_SIZE 4000, segment 2 starts at 8000 and notifies at 11999.
        For lp = 0 To NUMBER_OF_BUFFERS - 1
            '**** Secondary-Buffer-Target PositionNotify EventHandle ermitteln
            posNotifyA(lp) = New BufferPositionNotify
            With posNotifyA(lp)
                .EventNotifyHandle = NotifyEventA.SafeWaitHandle.DangerousGetHandle
                .Offset = (BUFFER_SIZE * (lp + 1)) - 1
            End With
            sbInfoA(lp).WaveFormBufferIndex = BUFFER_SIZE * lp
            posNotifyB(lp) = New BufferPositionNotify
            With posNotifyB(lp)
                .EventNotifyHandle = NotifyEventB.SafeWaitHandle.DangerousGetHandle
                .Offset = (BUFFER_SIZE * (lp + 1)) - 1
            End With
            sbInfoB(lp).WaveFormBufferIndex = BUFFER_SIZE * lp
            posNotifyC(lp) = New BufferPositionNotify
            With posNotifyC(lp)
                .EventNotifyHandle = NotifyEventC.SafeWaitHandle.DangerousGetHandle
                .Offset = (BUFFER_SIZE * (lp + 1)) - 1
            End With
            sbInfoC(lp).WaveFormBufferIndex = BUFFER_SIZE * lp
        Next
        '**** Notifications einstellen (for Notification when to write)
        notifyA.SetNotificationPositions(posNotifyA)
        notifyB.SetNotificationPositions(posNotifyB)
        notifyC.SetNotificationPositions(posNotifyC)
        '**** Level initialisieren
        lcLevelA = 0
        lcLevelB = 0
        lcLevelC = 0
        '**** Zähler für Out-Buffer initialisieren
        OutBufferNumberA = 0
        OutBufferUsedCountA = 0
        OutBufferNumberB = 0
        OutBufferUsedCountB = 0
        OutBufferNumberC = 0
        OutBufferUsedCountC = 0
        '**** Read-Thread initialisieren
        threadWaitNotifyPointsA = New Threading.Thread(AddressOf WaitNotifyPointsA)
        With threadWaitNotifyPointsA
            .IsBackground = True
            .Start()
        End With
        threadWaitNotifyPointsB = New Threading.Thread(AddressOf WaitNotifyPointsB)
        With threadWaitNotifyPointsB
            .IsBackground = True
            .Start()
        End With
        threadWaitNotifyPointsC = New Threading.Thread(AddressOf WaitNotifyPointsC)
        With threadWaitNotifyPointsC
            .IsBackground = True
            .Start()
        End With
        ' B starts silent unless the tone is currently keyed.
        MuteB = Not CW_On
    End Sub
    '******************************************************************
    '** WaitNotifyPointsA
    '******************************************************************
    Private Sub WaitNotifyPointsA()
        ' Sized from BUFFER_SIZE when the thread starts, which matches the buffers because every
        ' rebuild starts new threads. These arrays are reused for each file block.
        Dim bWaveData(BUFFER_SIZE - 1) As Byte
        Dim bCwData(7) As Byte
        Dim ReadCursor As Integer
        Dim WriteCursor As Integer
        Dim lngCNumBuffer As Integer
        Dim Result(1) As Object
        '**** Endlos-Schleife
        Do
            '**** auf Buffer-Wechsel warten
            Call NotifyEventA.WaitOne()
            ' The segment containing the cursor selects the level to publish. With BUFFER_SIZE
            ' 4000 and ReadCursor 8120, 8120 \ 4000 = 2, so segment 2's stored level is sent.
            Call waveformBufferA.GetCurrentPosition(ReadCursor, WriteCursor)
            lngCNumBuffer = ReadCursor \ BUFFER_SIZE
            '**** Wert zwischenpuffern (Threadsicher)
            If lngCNumBuffer >= LBound(sbInfoA) And lngCNumBuffer <= UBound(sbInfoA) Then
                lcLevelA = sbInfoA(lngCNumBuffer).Level
                '**** wenn Senden Pegel aktiv ist => senden
                If lcLevelEnable Then
                    '** Event auslösen (der Einfachheit halber über den richtigen Thread laufen lassen)
                    SendEventOutLevelA(lcLevelA)
                End If
            End If
            '**** Zähler für noch abzuspielende Daten dekrementieren
            If Not IsNothing(oTimerA) Then
                ' Disabling and then enabling restarts the 100 ms countdown.
                oTimerA.Enabled = False
                oTimerA.Enabled = True
            End If
            '**** Wave-Play-Daten bereitstellen 
            SyncLock sbInfoA
                ' One segment has been consumed. When at most one remains queued, the looping
                ' buffer is stopped so it does not run on into segments holding old data. The ring
                ' then restarts at segment 0 for the next priming.
                OutBufferUsedCountA -= 1
                If OutBufferUsedCountA <= 1 Then
                    If waveformBufferA.Status.Playing Then
                        waveformBufferA.Stop()
                        RaiseEvent evPlayFileA(False) 'Event auslösen Play-Stop
                    End If
                    OutBufferNumberA = 0
                    OutBufferUsedCountA = 0
                End If
            End SyncLock
            '**** wenn abzuspielende Datei eingestellt ist
            If mPlayFileA Then
                '**** bei Ausgabe einer Datei => Daten lesen und senden
                If oAudioPlay.GetData(bWaveData, bCwData) Then
                    '**** Buffer befüllen und starten
                    pOutDataA(bWaveData, bCwData)
                Else
                    '**** nix mehr da => Play stoppen
                    mPlayFileA = False
                    oAudioPlay.Close()
                    '**** Event auslösen Play-Stop
                    Result(0) = False
                    Result(1) = PlayKey
                    lcObjCaller.Invoke(myEventPlayFile, Result)
                    PlayKey = String.Empty
                End If
            End If
        Loop
    End Sub
    '******************************************************************
    '** WaitNotifyPointsB
    '******************************************************************
    Private Sub WaitNotifyPointsB()
        Dim bWaveData(BUFFER_SIZE - 1) As Byte
        Dim bCwData(7) As Byte
        Dim ReadCursor As Integer
        Dim WriteCursor As Integer
        Dim lngCNumBuffer As Integer
        Dim Result(1) As Object
        '**** Endlos-Schleife
        Do
            '**** auf Buffer-Wechsel warten
            Call NotifyEventB.WaitOne()

            ' Same cycle as WaitNotifyPointsA, applied to buffer B, plus the tone branch below.
            Call waveformBufferB.GetCurrentPosition(ReadCursor, WriteCursor)
            lngCNumBuffer = ReadCursor \ BUFFER_SIZE
            '**** Wert zwischenpuffern (Threadsicher)
            If lngCNumBuffer >= LBound(sbInfoB) And lngCNumBuffer <= UBound(sbInfoB) Then
                lcLevelB = sbInfoB(lngCNumBuffer).Level
                '**** wenn Senden Pegel aktiv ist => senden
                If lcLevelEnable Then
                    '** Event auslösen (der Einfachheit halber über den richtigen Thread laufen lassen)
                    SendEventOutLevelB(lcLevelB)
                End If
            End If
            '**** Zähler für noch abzuspielende Daten dekrementieren
            If Not IsNothing(oTimerB) Then
                oTimerB.Enabled = False
                oTimerB.Enabled = True
            End If
            '**** Wave-Play-Daten bereitstellen 
            SyncLock sbInfoB
                OutBufferUsedCountB -= 1
                If OutBufferUsedCountB <= 1 Then
                    If waveformBufferB.Status.Playing Then
                        waveformBufferB.Stop()
                        RaiseEvent evPlayFileB(False) 'Event auslösen Play-Stop
                    End If
                    OutBufferNumberB = 0
                    OutBufferUsedCountB = 0
                End If
            End SyncLock
            '**** wenn abzuspielende Datei eingestellt ist
            If mPlayFileB Then
                '**** bei Ausgabe einer Datei => Daten lesen und senden
                If oAudioPlay.GetData(bWaveData, bCwData) Then
                    '**** Buffer befüllen und starten
                    pOutDataB(bWaveData, bCwData)
                Else
                    '**** nix mehr da => Play stoppen
                    mPlayFileB = False
                    oAudioPlay.Close()
                    '**** Event auslösen Play-Stop
                    Result(0) = False
                    Result(1) = PlayKey
                    lcObjCaller.Invoke(myEventPlayFile, Result)
                    PlayKey = String.Empty
                End If
            Else
                ' One tone block per freed segment keeps B looping for as long as CW is enabled.
                ' The tone is heard only while CW_On unmutes B.
                If CW_Enable Then
                    oTonGenerator.GetData(arCW_Buffer, Nothing)
                    OutDataB(arCW_Buffer)
                End If
            End If
        Loop
    End Sub
    '******************************************************************
    '** WaitNotifyPointsC
    '******************************************************************
    Private Sub WaitNotifyPointsC()
        Dim bWaveData(BUFFER_SIZE - 1) As Byte
        Dim bCwData(7) As Byte
        Dim ReadCursor As Integer
        Dim WriteCursor As Integer
        Dim lngCNumBuffer As Integer
        Dim Result(1) As Object
        '**** Endlos-Schleife
        Do
            '**** auf Buffer-Wechsel warten
            Call NotifyEventC.WaitOne()

            ' Same cycle as WaitNotifyPointsA, applied to buffer C, which carries file playback
            ' started in CW mode.
            Call waveformBufferC.GetCurrentPosition(ReadCursor, WriteCursor)
            lngCNumBuffer = ReadCursor \ BUFFER_SIZE
            '**** Wert zwischenpuffern (Threadsicher)
            If lngCNumBuffer >= LBound(sbInfoC) And lngCNumBuffer <= UBound(sbInfoC) Then
                lcLevelC = sbInfoC(lngCNumBuffer).Level
                '**** wenn Senden Pegel aktiv ist => senden
                If lcLevelEnable Then
                    '** Event auslösen (der Einfachheit halber über den richtigen Thread laufen lassen)
                    SendEventOutLevelC(lcLevelC)
                End If
            End If
            '**** Zähler für noch abzuspielende Daten dekrementieren
            If Not IsNothing(oTimerC) Then
                oTimerC.Enabled = False
                oTimerC.Enabled = True
            End If
            '**** Wave-Play-Daten bereitstellen 
            SyncLock sbInfoC
                OutBufferUsedCountC -= 1
                If OutBufferUsedCountC <= 1 Then
                    If waveformBufferC.Status.Playing Then
                        waveformBufferC.Stop()
                        RaiseEvent evPlayFileC(False) 'Event auslösen Play-Stop
                    End If
                    OutBufferNumberC = 0
                    OutBufferUsedCountC = 0
                End If
            End SyncLock
            '**** wenn abzuspielende Datei eingestellt ist
            If mPlayFileC Then
                '**** bei Ausgabe einer Datei => Daten lesen und senden
                If oAudioPlay.GetData(bWaveData, bCwData) Then
                    '**** Buffer befüllen und starten
                    pOutDataC(bWaveData, bCwData)
                Else
                    '**** nix mehr da => Play stoppen
                    mPlayFileC = False
                    oAudioPlay.Close()
                    '**** Event auslösen Play-Stop
                    Result(0) = False
                    Result(1) = PlayKey
                    lcObjCaller.Invoke(myEventPlayFile, Result)
                    PlayKey = String.Empty
                End If
            End If
        Loop
    End Sub
    '******************************************************************
    '** OutDataA
    '** Ausgabe Audiodaten
    '******************************************************************
    Friend Function OutDataA(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        ' Caller data is dropped while a file plays on A, and the return value reports this: True
        ' means ignored. It does not tell whether the block fit into the ring.
        If mPlayFileA = False Then Call pOutDataA(WaveData, CwData)
        OutDataA = mPlayFileA
    End Function
    ''' <summary>
    ''' Under the sbInfoA lock, writes one block into the next ring segment and records its level.
    ''' Looping playback starts from position 0 once DelayMode*6 segments are queued. Returns False
    ''' when the device is closed or every segment is still queued, in which case the block is
    ''' dropped.
    ''' </summary>
    Private Function pOutDataA(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        Dim bResult(1) As Object
        '**** wenn Device offen ist
        If OutputIsOpen Then
            '** Wave-Play-Daten bereitstellen und Buffer-Nummer hochzählen
            SyncLock sbInfoA
                '**** wenn Platz frei ist
                If OutBufferUsedCountA < NUMBER_OF_BUFFERS Then
                    '** Buffer mit Daten befüllen
                    With waveformBufferA
                        .Write(sbInfoA(OutBufferNumberA).WaveFormBufferIndex, WaveData, Microsoft.DirectX.DirectSound.LockFlag.None)
                        sbInfoA(OutBufferNumberA).Level = clsAudioFunctions.GetLevel(waveFormat, WaveData)
                        ' Wraps the ring: with 11 segments, index 10 is followed by 0.
                        OutBufferNumberA = CByte((OutBufferNumberA + 1) Mod NUMBER_OF_BUFFERS)
                        OutBufferUsedCountA += 1
                        '**** Wave-Play-Daten schreiben 
                        If Not .Status.Playing And OutBufferUsedCountA >= CInt(DelayMode) * 6 Then
                            .SetCurrentPosition(0)
                            .Play(0, BufferPlayFlags.Looping)
                            If mPlayFileA Then RaiseEvent evPlayFileA(True) 'Event auslösen Play-Start
                        End If
                    End With
                    pOutDataA = True
                Else
                    pOutDataA = False
                End If
            End SyncLock
            '**** Event auslösen DataPlayed
            If DataPlayedEnable And mPlayFileA Then
                Try
                    bResult(0) = WaveData
                    bResult(1) = CwData
                    lcObjCaller.Invoke(myEventDataPlayed, bResult)
                Catch e As Exception
                End Try
            End If
        Else
            pOutDataA = False
        End If
    End Function
    '******************************************************************
    '** OutDataB
    '** Ausgabe Audiopegel
    '******************************************************************
    Friend Function OutDataB(ByRef WaveData() As Byte) As Boolean
        ' Overload for tone blocks, with an eight-byte companion array. Both overloads return True
        ' whether the block was queued or dropped.
        Dim bln1(7) As Byte
        If mPlayFileB = False Then Call pOutDataB(WaveData, bln1)
        Return True
    End Function
    Friend Function OutDataB(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        If mPlayFileB = False Then Call pOutDataB(WaveData, CwData)
        Return True
    End Function
    ''' <summary>
    ''' Same as pOutDataA, for buffer B and its lock.
    ''' </summary>
    Private Function pOutDataB(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        Dim bResult(1) As Object
        '**** wenn Device offen ist
        If OutputIsOpen Then
            '** Wave-Play-Daten bereitstellen und Buffer-Nummer hochzählen
            SyncLock sbInfoB
                '**** wenn Platz frei ist
                If OutBufferUsedCountB < NUMBER_OF_BUFFERS Then
                    '** Buffer mit Daten befüllen
                    With waveformBufferB
                        .Write(sbInfoB(OutBufferNumberB).WaveFormBufferIndex, WaveData, Microsoft.DirectX.DirectSound.LockFlag.None)
                        sbInfoB(OutBufferNumberB).Level = clsAudioFunctions.GetLevel(waveFormat, WaveData)
                        OutBufferNumberB = CByte((OutBufferNumberB + 1) Mod NUMBER_OF_BUFFERS)
                        OutBufferUsedCountB += 1
                        '**** Wave-Play-Daten schreiben 
                        If Not .Status.Playing And OutBufferUsedCountB >= CInt(DelayMode) * 6 Then
                            .SetCurrentPosition(0)
                            .Play(0, BufferPlayFlags.Looping)
                            If mPlayFileB Then RaiseEvent evPlayFileB(True) 'Event auslösen Play-Start
                        End If
                    End With
                    pOutDataB = True
                Else
                    pOutDataB = False
                End If
            End SyncLock
            '**** Event auslösen DataPlayed
            If DataPlayedEnable And mPlayFileB Then
                Try
                    bResult(0) = WaveData
                    bResult(1) = CwData
                    lcObjCaller.Invoke(myEventDataPlayed, bResult)
                Catch e As Exception
                End Try
            End If
        Else
            pOutDataB = False
        End If
    End Function
    '******************************************************************
    '** OutDataC
    '** Ausgabe Display
    '******************************************************************
    Friend Function OutDataC(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        ' Same contract as OutDataA: True means a file owns buffer C and the data was ignored.
        If mPlayFileC = False Then Call pOutDataC(WaveData, CwData)
        OutDataC = mPlayFileC
    End Function
    ''' <summary>
    ''' Same as pOutDataA, for buffer C and its lock.
    ''' </summary>
    Private Function pOutDataC(ByRef WaveData() As Byte, ByRef CwData() As Byte) As Boolean
        Dim bResult(1) As Object
        '**** wenn Device offen ist
        If OutputIsOpen Then
            '** Wave-Play-Daten bereitstellen und Buffer-Nummer hochzählen
            SyncLock sbInfoC
                '**** wenn Platz frei ist
                If OutBufferUsedCountC < NUMBER_OF_BUFFERS Then
                    '** Buffer mit Daten befüllen
                    With waveformBufferC
                        .Write(sbInfoC(OutBufferNumberC).WaveFormBufferIndex, WaveData, Microsoft.DirectX.DirectSound.LockFlag.None)
                        sbInfoC(OutBufferNumberC).Level = clsAudioFunctions.GetLevel(waveFormat, WaveData)
                        OutBufferNumberC = CByte((OutBufferNumberC + 1) Mod NUMBER_OF_BUFFERS)
                        OutBufferUsedCountC += 1
                        '**** Wave-Play-Daten schreiben 
                        If Not .Status.Playing And OutBufferUsedCountC >= CInt(DelayMode) * 6 Then
                            .SetCurrentPosition(0)
                            .Play(0, BufferPlayFlags.Looping)
                            If mPlayFileC Then RaiseEvent evPlayFileC(True) 'Event auslösen Play-Start
                        End If
                    End With
                    pOutDataC = True
                Else
                    pOutDataC = False
                End If
            End SyncLock
            '**** Event auslösen DataPlayed
            If DataPlayedEnable And mPlayFileC Then
                Try
                    bResult(0) = WaveData
                    bResult(1) = CwData
                    lcObjCaller.Invoke(myEventDataPlayed, bResult)
                Catch e As Exception

                End Try
            End If
        Else
            pOutDataC = False
        End If
    End Function
    '******************************************************************
    '** Close
    '** Schließen aller Komponenten
    '******************************************************************
    Friend Sub Close()
        '**** Timer löschen
        If Not IsNothing(oTimerA) Then
            oTimerA.Enabled = False
            oTimerA = Nothing
        End If
        If Not IsNothing(oTimerB) Then
            oTimerB.Enabled = False
            oTimerB = Nothing
        End If
        If Not IsNothing(oTimerC) Then
            oTimerC.Enabled = False
            oTimerC = Nothing
        End If
        '**** Read-Thread A beenden
        Try
            ' Abort followed by Join waits for the thread to end before its buffer is disposed. On
            ' the first open the thread is still Nothing, and the empty Catch absorbs the error.
            threadWaitNotifyPointsA.Abort()
            threadWaitNotifyPointsA.Join()
        Catch
        End Try
        '**** SecondaryBuffer freigeben
        If Not IsNothing(waveformBufferA) Then
            waveformBufferA.Dispose()
            waveformBufferA = Nothing
        End If
        '**** Read-Thread B beenden
        Try
            threadWaitNotifyPointsB.Abort()
            threadWaitNotifyPointsB.Join()
        Catch
        End Try
        '**** SecondaryBuffer freigeben
        If Not IsNothing(waveformBufferB) Then
            waveformBufferB.Dispose()
            waveformBufferB = Nothing
        End If
        '**** Read-Thread C beenden
        Try
            threadWaitNotifyPointsC.Abort()
            threadWaitNotifyPointsC.Join()
        Catch
        End Try
        '**** SecondaryBuffer freigeben
        If Not IsNothing(waveformBufferC) Then
            waveformBufferC.Dispose()
            waveformBufferC = Nothing
        End If
        '**** Notify-Objekte und Event-Handles freigeben
        If Not IsNothing(notifyA) Then notifyA.Dispose()
        If Not IsNothing(notifyB) Then notifyB.Dispose()
        If Not IsNothing(notifyC) Then notifyC.Dispose()
        If Not IsNothing(NotifyEventA) Then NotifyEventA.Close()
        If Not IsNothing(NotifyEventB) Then NotifyEventB.Close()
        If Not IsNothing(NotifyEventC) Then NotifyEventC.Close()
        '**** Sound-Device freigeben
        If Not IsNothing(soundDevice) Then
            soundDevice.Dispose()
            soundDevice = Nothing
        End If
        '**** Output-Device freigeben
        OutputIsOpen = False
    End Sub
    '******************************************************************
    '** PlayStart
    '** Start Play 
    '******************************************************************
    Friend Sub PlayStart(ByVal RecorderMode As clsAudioRecord.eRecorderMode, ByVal File As String, ByVal Key As String)
        ' Returns silently if the device is closed or the file cannot be opened. Otherwise the
        ' file plays on A in Fone mode or on C in CW mode. Blocks are read and queued here until
        ' the buffer starts; the notification thread then refills it. A file shorter than the
        ' start threshold clears the flag without a start event.
        Dim NumSamples As Integer
        Dim PlayFormat As WaveFormatType
        Dim bWaveData(BUFFER_SIZE - 1) As Byte
        Dim bCwData(7) As Byte
        Dim Result(1) As Object
        '**** wenn Sound-Device unitialisiert
        If Not OutputIsOpen Then Exit Sub
        '**** alles stoppen was möglicherweise läuft
        Me.PlayStop()
        '****  valide Datei ?
        If Not oAudioPlay.Open(File, PlayFormat, NumSamples) Then Exit Sub
        '**** Format der Datei überprüfen
        If PlayFormat <> clsAudioFunctions.GetWaveFormatType(waveFormat.Channels, waveFormat.SamplesPerSecond, waveFormat.BitsPerSample) Then
            oAudioPlay.Close()
            With New clsLanguage
                MsgBox(.GetString("BadAudioFormat_1") & vbCr &
                       vbCr &
                       .GetString("BadAudioFormat_2") & vbCr &
                       .GetString("BadAudioFormat_3"),
                    MsgBoxStyle.Critical)
            End With
            Exit Sub
        End If
        '**** Wenn Ausgabe WAV-Play
        If RecorderMode = clsAudioRecord.eRecorderMode.Fone Then
            '**** Play im WaveBufferA starten
            mPlayFileA = True
            PlayKey = Key
            '**** Buffer vorbereiten
            While mPlayFileA And Not waveformBufferA.Status.Playing
                If oAudioPlay.GetData(bWaveData, bCwData) Then
                    pOutDataA(bWaveData, bCwData)
                Else
                    mPlayFileA = False
                    PlayKey = String.Empty
                End If
            End While
            ' The start notice goes out only when priming reached playback.
            If mPlayFileA Then
                '**** Event auslösen Play-Start
                Result(0) = mPlayFileA
                Result(1) = PlayKey
                lcObjCaller.Invoke(myEventPlayFile, Result)
            End If
            Exit Sub
        End If
        '**** Wenn Ausgabe CW-Play
        If RecorderMode = clsAudioRecord.eRecorderMode.CW Then
            '**** Play im WaveBufferC starten
            mPlayFileC = True
            PlayKey = Key
            '**** Buffer vorbereiten
            While mPlayFileC And Not waveformBufferC.Status.Playing
                If oAudioPlay.GetData(bWaveData, bCwData) Then
                    pOutDataC(bWaveData, bCwData)
                Else
                    mPlayFileC = False
                    PlayKey = String.Empty
                End If
            End While
            If mPlayFileC Then
                '**** Event auslösen Play-Start
                Result(0) = mPlayFileC
                Result(1) = PlayKey
                lcObjCaller.Invoke(myEventPlayFile, Result)
            End If
        End If
    End Sub
    '******************************************************************
    '** PlayStop
    '** Stoppen der Ausgabe
    '******************************************************************
    Friend Function PlayStop() As String
        ' Returns the key of the file that was playing, or an empty string when nothing played or
        ' the device is closed. Queued segments are not flushed; the notification threads just
        ' stop refilling.
        Dim bResult(1) As Object
        '**** wenn Device offen und Play vorhanden
        If OutputIsOpen And (mPlayFileA Or mPlayFileB Or mPlayFileC) Then
            mPlayFileA = False
            mPlayFileB = False
            mPlayFileC = False
            oAudioPlay.Close()
            '**** Event auslösen Play-Stop
            Try
                bResult(0) = False
                bResult(1) = PlayKey
                lcObjCaller.Invoke(myEventPlayFile, bResult)
            Catch
            End Try
            PlayStop = PlayKey
            PlayKey = String.Empty
        Else
            PlayStop = String.Empty
        End If
    End Function
    '******************************************************************
    '** EventOutLevelA
    '** Event-Handler OutLevelA
    '******************************************************************
    Private Sub EventOutLevelA(ByVal Level As UInteger)
        ''**** Pegel puffern
        OutLevelValueA = Level
        ' Reached through the caller's Invoke; the level is cached before the public event is
        ' raised.
        RaiseEvent OutLevelA(Level)
    End Sub
    '******************************************************************
    '** EventOutLevelB
    '** Event-Handler OutLevelB
    '******************************************************************
    Private Sub EventOutLevelB(ByVal Level As UInteger)
        ''**** Pegel puffern
        OutLevelValueB = Level
        RaiseEvent OutLevelB(Level)
    End Sub
    '******************************************************************
    '** EventOutLevelC
    '** Event-Handler OutLevelC
    '******************************************************************
    Private Sub EventOutLevelC(ByVal Level As UInteger)
        ''**** Pegel puffern
        OutLevelValueC = Level
        RaiseEvent OutLevelC(Level)
    End Sub
    '******************************************************************
    '** EventDataPlayed
    '** Event-Handler DataPlayed
    '******************************************************************
    Private Sub EventDataPlayed(ByVal WaveData() As Byte, ByVal CwData() As Byte)
        RaiseEvent DataPlayed(WaveData, CwData)
    End Sub
    '******************************************************************
    '** EventPlayFile
    '** Event-Handler PlayFile
    '******************************************************************
    Private Sub EventPlayFile(ByVal State As Boolean, ByVal Key As String)
        RaiseEvent PlayFile(State, Key)
    End Sub
    '******************************************************************
    '** SendEventOutLevelA
    '** Pegel senden
    '******************************************************************
    Private Sub SendEventOutLevelA(ByVal Level As UInteger)
        ' Every level send, whatever thread it comes from, goes through the caller's Invoke. Any
        ' exception is swallowed so a failed delivery does not end the sending thread.
        Dim bResult(0) As Object
        Try
            bResult(0) = Level
            lcObjCaller.Invoke(myEventOutLevelA, bResult)
        Catch
        End Try
    End Sub
    '******************************************************************
    '** SendEventOutLevelB
    '** Pegel senden
    '******************************************************************
    Private Sub SendEventOutLevelB(ByVal Level As UInteger)
        Dim bResult(0) As Object
        Try
            bResult(0) = Level
            lcObjCaller.Invoke(myEventOutLevelB, bResult)
        Catch
        End Try
    End Sub
    '******************************************************************
    '** SendEventOutLevelC
    '** Pegel senden
    '******************************************************************
    Private Sub SendEventOutLevelC(ByVal Level As UInteger)
        Dim bResult(0) As Object

        Try
            bResult(0) = Level
            lcObjCaller.Invoke(myEventOutLevelC, bResult)
        Catch
        End Try
    End Sub
    '******************************************************************
    '** oTimerA_Elapsed
    '** Treiben in OutputA
    '******************************************************************
    Private Sub oTimerA_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimerA.Elapsed
        ' Elapses 100 ms after A's last notification, so the meter drops to 0 once playback has
        ' stopped. Elapsed runs on a thread-pool thread, so the send is marshalled.
        oTimerA.Enabled = False
        SendEventOutLevelA(0)
    End Sub
    '******************************************************************
    '** oTimerB_Elapsed
    '** Treiben in OutputB
    '******************************************************************
    Private Sub oTimerB_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimerB.Elapsed
        ' Same zero-level fallback for buffer B.
        oTimerB.Enabled = False
        SendEventOutLevelB(0)
    End Sub
    '******************************************************************
    '** oTimerC_Elapsed
    '** Treiben in OutputC
    '******************************************************************
    Private Sub oTimerC_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimerC.Elapsed
        ' Same zero-level fallback for buffer C.
        oTimerC.Enabled = False
        SendEventOutLevelC(0)
    End Sub
    '******************************************************************
    '** CW-Frequenz geändert
    '******************************************************************
    Private Sub oTonGenerator_evFrequenz(ByVal Frequ As UInt16) Handles oTonGenerator.evFrequenz
        ' Passes the generator's frequency report on to the owner of this class.
        RaiseEvent evCW_Frequenz(Frequ)
    End Sub
End Class
