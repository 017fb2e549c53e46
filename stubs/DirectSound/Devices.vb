' Stand-in for Managed DirectX DirectSound: device lists (one output, one capture device), the
' output Device (mixes its playing secondary buffers into the TRX_OUTPUT_WAV file) and the
' Capture device.
Namespace Microsoft.DirectX.DirectSound

    Public Class DevicesCollection
        Friend Shared ReadOnly OutputDevice As New DeviceInformation(New Guid("6f1c2a0e-5b7d-4e8a-9c31-2d4b8e7f0a15"), "Default output (stand-in)")

        Public ReadOnly Property Count As Integer
            Get
                Return 1
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As DeviceInformation
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return OutputDevice
            End Get
        End Property
    End Class

    Public Class CaptureDevicesCollection
        Friend Shared ReadOnly CaptureDevice As New DeviceInformation(New Guid("a83e57d2-1f46-4c0b-b7e9-5e02c9d4f361"), "Default capture (stand-in)")

        Public ReadOnly Property Count As Integer
            Get
                Return 1
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As DeviceInformation
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return CaptureDevice
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Output device. When TRX_OUTPUT_WAV is set, what its secondary buffers play is summed
    ''' (volume applied, 16 bit) on the device's timeline and appended to that file, continuously
    ''' from the first Play on, silence where nothing plays. The mix uses the channel count and rate
    ''' of the first buffer created on the device; buffers of another format are not mixed.
    ''' </summary>
    Public Class Device
        Implements IDisposable

        Private ReadOnly T0 As Double
        Private ReadOnly ToFile As Boolean
        Private HasFormat As Boolean
        Private Channels As Integer
        Private Rate As Integer
        ''' <summary>Device frame of Mix(0); -1 until something plays.</summary>
        Private MixBase As Long = -1
        Private Mix() As Integer = New Integer(4095) {}
        Private Disposed As Boolean

        Public Sub New(ByVal driverGuid As Guid)
            If driverGuid <> DevicesCollection.OutputDevice.DriverGuid Then Throw New ArgumentException("No output device with GUID " & driverGuid.ToString())
            SyncLock Sync
                T0 = ClockSeconds()
                ToFile = Not String.IsNullOrEmpty(WavOutput.FileName())
                If ToFile Then AddDevice(Me)
            End SyncLock
        End Sub

        ''' <summary>Nothing to arrange: the stand-in has no exclusive modes.</summary>
        Public Sub SetCooperativeLevel(ByVal owner As Object, ByVal level As CooperativeLevel)
        End Sub

        Friend Sub AddBuffer(ByVal format As WaveFormat)
            If HasFormat Then Exit Sub
            HasFormat = True
            Channels = format.Channels
            Rate = format.SamplesPerSecond
        End Sub

        Private Function FrameAt(ByVal t As Double) As Long
            Return CLng(Math.Floor((t - T0) * Rate))
        End Function

        ''' <summary>Adds count bytes of c, starting at the unwrapped offset, to the mix.</summary>
        Friend Sub MixIn(ByVal c As BufferCursor, ByVal offset As Long, ByVal count As Integer, ByVal gain As Double)
            If Not ToFile OrElse Disposed OrElse c.Format.Channels <> Channels OrElse c.Format.SamplesPerSecond <> Rate Then Exit Sub
            Dim first As Long = FrameAt(c.StartTime) + c.DoneFrames
            If MixBase < 0 Then MixBase = first
            If gain = 0 Then Exit Sub
            Dim frames As Integer = count \ c.BlockAlign
            Dim bytesPerSample As Integer = c.Format.BitsPerSample \ 8
            Dim len As Long = c.Data.Length
            EnsureMix(first + frames - MixBase)
            For f As Integer = 0 To frames - 1
                Dim idx As Long = first + f - MixBase
                If idx < 0 Then Continue For
                For ch As Integer = 0 To Channels - 1
                    Dim pos As Integer = CInt((offset + CLng(f) * c.BlockAlign + ch * bytesPerSample) Mod len)
                    Dim sample As Integer
                    If bytesPerSample = 1 Then
                        sample = (CInt(c.Data(pos)) - 128) * 256
                    Else
                        sample = BitConverter.ToInt16(c.Data, pos)
                    End If
                    Mix(CInt(idx * Channels + ch)) += CInt(Math.Round(sample * gain))
                Next
            Next
        End Sub

        Private Sub EnsureMix(ByVal frames As Long)
            If frames * Channels <= Mix.Length Then Exit Sub
            Dim size As Long = Mix.Length
            While size < frames * Channels
                size *= 2
            End While
            ReDim Preserve Mix(CInt(size) - 1)
        End Sub

        ''' <summary>
        ''' Writes the mix up to the current frame to the file, all of it when final, otherwise
        ''' leaving the last 50 ms open for buffers that have not yet been moved to this instant.
        ''' </summary>
        Friend Sub FlushMix(ByVal t As Double, ByVal final As Boolean)
            If MixBase < 0 Then Exit Sub
            Dim upTo As Long = FrameAt(t) - If(final, 0, Rate \ 20)
            Dim frames As Long = upTo - MixBase
            If frames <= 0 Then Exit Sub
            EnsureMix(frames)
            Dim samples As Integer = CInt(frames * Channels)
            Dim pcm(samples * 2 - 1) As Byte
            For i As Integer = 0 To samples - 1
                Dim s As Integer = Math.Max(-32768, Math.Min(32767, Mix(i)))
                pcm(2 * i) = CByte(s And &HFF)
                pcm(2 * i + 1) = CByte((s >> 8) And &HFF)
            Next
            Array.Copy(Mix, samples, Mix, 0, Mix.Length - samples)
            Array.Clear(Mix, Mix.Length - samples, samples)
            MixBase = upTo
            WavOutput.Append(WavOutput.FileName(), Channels, Rate, pcm)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SyncLock Sync
                If Disposed Then Exit Sub
                If ToFile Then
                    FlushMix(ClockSeconds(), True)
                    RemoveDevice(Me)
                End If
                Disposed = True
            End SyncLock
        End Sub
    End Class

    Public Class Capture
        Implements IDisposable

        Public Sub New(ByVal driverGuid As Guid)
            If driverGuid <> CaptureDevicesCollection.CaptureDevice.DriverGuid Then Throw New ArgumentException("No capture device with GUID " & driverGuid.ToString())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
