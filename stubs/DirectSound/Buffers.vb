' Stand-in for Managed DirectX DirectSound: BufferDescription, CaptureBufferDescription,
' SecondaryBuffer (play), CaptureBuffer (record) and Notify (position notifications). Buffers keep
' what is written; their cursors move in real time (see Engine.vb).
Namespace Microsoft.DirectX.DirectSound

    Public Class BufferDescription
        Public Format As WaveFormat
        Public BufferBytes As Integer
        Public ControlVolume As Boolean
        Public GlobalFocus As Boolean
        Public CanGetCurrentPosition As Boolean
        Public ControlPositionNotify As Boolean

        Public Sub New(ByVal format As WaveFormat)
            Me.Format = format
        End Sub
    End Class

    Public Class CaptureBufferDescription
        Public Format As WaveFormat
        Public BufferBytes As Integer
    End Class

    ''' <summary>What play and capture buffers share: the cursor that moves in real time.</summary>
    Public MustInherit Class CursorBuffer
        Implements IDisposable

        Friend ReadOnly Cursor As BufferCursor

        Protected Sub New(ByVal bytes As Integer, ByVal format As WaveFormat)
            Cursor = New BufferCursor(bytes, format)
        End Sub

        Public Sub [Stop]()
            SyncLock Sync
                Cursor.Stop(ClockSeconds())
            End SyncLock
        End Sub

        ''' <summary>Without hardware latency both cursors are the same position.</summary>
        Public Sub GetCurrentPosition(ByRef position As Integer, ByRef otherPosition As Integer)
            SyncLock Sync
                position = Cursor.GetPosition(ClockSeconds())
                otherPosition = position
            End SyncLock
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub
    End Class

    Public Class SecondaryBuffer
        Inherits CursorBuffer

        Private ReadOnly Owner As Device
        Private lcVolume As Integer = 0

        Public Sub New(ByVal description As BufferDescription, ByVal parent As Device)
            MyBase.New(description.BufferBytes, description.Format)
            SyncLock Sync
                Owner = parent
                Owner.AddBuffer(description.Format)
                Cursor.Passed = AddressOf Played
            End SyncLock
        End Sub

        ''' <summary>Attenuation in hundredths of a dB: 0 full level, -10000 silence.</summary>
        Public Property Volume As Integer
            Get
                Return lcVolume
            End Get
            Set(ByVal value As Integer)
                SyncLock Sync
                    Cursor.Advance(ClockSeconds())      ' what played so far keeps the old level
                    lcVolume = value
                End SyncLock
            End Set
        End Property

        Public ReadOnly Property Status As BufferStatus
            Get
                SyncLock Sync
                    Cursor.Advance(ClockSeconds())
                    Return New BufferStatus(Cursor.Running)
                End SyncLock
            End Get
        End Property

        ''' <summary>Copies data (any array of a primitive type) into the buffer, wrapping at its end.</summary>
        Public Sub Write(ByVal bufferStartingLocation As Integer, ByVal data As Array, ByVal flag As LockFlag)
            Dim bytes(System.Buffer.ByteLength(data) - 1) As Byte
            System.Buffer.BlockCopy(data, 0, bytes, 0, bytes.Length)
            SyncLock Sync
                Cursor.Advance(ClockSeconds())          ' what was heard before keeps the old bytes
                Cursor.WriteBytes(bufferStartingLocation, bytes)
            End SyncLock
        End Sub

        Public Sub Play(ByVal priority As Integer, ByVal flags As BufferPlayFlags)
            SyncLock Sync
                Cursor.Start(ClockSeconds())
            End SyncLock
        End Sub

        Public Sub SetCurrentPosition(ByVal newPosition As Integer)
            SyncLock Sync
                Cursor.SetPosition(newPosition, ClockSeconds())
            End SyncLock
        End Sub

        Private Sub Played(ByVal offset As Long, ByVal count As Integer)
            Dim gain As Double = 0
            If lcVolume > -10000 Then gain = Math.Pow(10, Math.Min(lcVolume, 0) / 2000.0)
            Owner.MixIn(Cursor, offset, count, gain)
        End Sub
    End Class

    Public Class CaptureBuffer
        Inherits CursorBuffer

        ''' <summary>Samples of TRX_CAPTURE_WAV in the buffer's format; Nothing means silence.</summary>
        Private ReadOnly Source() As Byte
        Private SourcePos As Long

        Public Sub New(ByVal description As CaptureBufferDescription, ByVal parent As Capture)
            MyBase.New(description.BufferBytes, description.Format)
            Source = CaptureSource.Load(Environment.GetEnvironmentVariable(CaptureSource.CaptureVariable), description.Format)
            SyncLock Sync
                Cursor.Passed = AddressOf Captured
            End SyncLock
        End Sub

        Public Sub Start(ByVal looping As Boolean)
            SyncLock Sync
                Cursor.Start(ClockSeconds())
            End SyncLock
        End Sub

        ''' <summary>
        ''' Returns an array of returnedDataType with the given ranks, filled from the buffer at
        ''' bufferStartingLocation (wrapping at its end).
        ''' </summary>
        Public Function Read(ByVal bufferStartingLocation As Integer, ByVal returnedDataType As Type, ByVal flag As LockFlag, ByVal ParamArray ranks() As Integer) As Array
            Dim result As Array = Array.CreateInstance(returnedDataType, ranks)
            Dim bytes() As Byte
            SyncLock Sync
                Cursor.Advance(ClockSeconds())
                bytes = Cursor.ReadBytes(bufferStartingLocation, System.Buffer.ByteLength(result))
            End SyncLock
            System.Buffer.BlockCopy(bytes, 0, result, 0, bytes.Length)
            Return result
        End Function

        ''' <summary>Fills the stretch the capture cursor moved over with the next source bytes.</summary>
        Private Sub Captured(ByVal offset As Long, ByVal count As Integer)
            Dim bytes(count - 1) As Byte
            If Source Is Nothing Then
                If Cursor.Format.BitsPerSample = 8 Then
                    For i As Integer = 0 To count - 1
                        bytes(i) = 128
                    Next
                End If
            Else
                For i As Integer = 0 To count - 1
                    bytes(i) = Source(CInt(SourcePos Mod Source.Length))
                    SourcePos += 1
                Next
            End If
            Cursor.WriteBytes(CInt(offset Mod Cursor.Data.Length), bytes)
        End Sub
    End Class

    ''' <summary>Sets the positions at which a buffer's cursor signals the callers' events.</summary>
    Public Class Notify
        Private ReadOnly Target As BufferCursor

        Public Sub New(ByVal buffer As CursorBuffer)
            Target = buffer.Cursor
        End Sub

        Public Sub SetNotificationPositions(ByVal positionArray() As BufferPositionNotify)
            SyncLock Sync
                Target.SetNotifications(positionArray)
            End SyncLock
        End Sub

        ''' <summary>Releases the callers' events: the cursor signals none of them any more.</summary>
        Public Sub Dispose()
            SetNotificationPositions({})
        End Sub
    End Class

End Namespace
