' Stand-in for Managed DirectX DirectSound: the enums and small structures the callers use
' (LockFlag, CooperativeLevel, BufferPlayFlags, WaveFormatTag, WaveFormat, BufferPositionNotify,
' BufferStatus, DeviceInformation).
Namespace Global.Microsoft.DirectX.DirectSound

    Public Enum LockFlag As Integer
        None = 0
    End Enum

    Public Enum CooperativeLevel As Integer
        Normal = 1
    End Enum

    Public Enum BufferPlayFlags As Integer
        ''' <summary>Wrap around at the end of the buffer until Stop.</summary>
        Looping = 1
    End Enum

    Public Enum WaveFormatTag As Short
        Pcm = 1
    End Enum

    ''' <summary>PCM format of a buffer. AverageBytesPerSecond and BlockAlign drive the cursor.</summary>
    Public Structure WaveFormat
        Public FormatTag As WaveFormatTag
        Public Channels As Short
        Public SamplesPerSecond As Integer
        Public AverageBytesPerSecond As Integer
        Public BlockAlign As Short
        Public BitsPerSample As Short
    End Structure

    ''' <summary>Byte offset in a buffer and the raw handle of the event to signal when the cursor passes it.</summary>
    Public Structure BufferPositionNotify
        Public Offset As Integer
        Public EventNotifyHandle As IntPtr
    End Structure

    Public Structure BufferStatus
        Private ReadOnly lcPlaying As Boolean
        Friend Sub New(ByVal playing As Boolean)
            lcPlaying = playing
        End Sub
        Public ReadOnly Property Playing As Boolean
            Get
                Return lcPlaying
            End Get
        End Property
    End Structure

    Public Structure DeviceInformation
        Private ReadOnly lcGuid As Guid
        Private ReadOnly lcDescription As String
        Friend Sub New(ByVal driverGuid As Guid, ByVal description As String)
            lcGuid = driverGuid
            lcDescription = description
        End Sub
        Public ReadOnly Property DriverGuid As Guid
            Get
                Return lcGuid
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return lcDescription
            End Get
        End Property
    End Structure

End Namespace
