' Stand-in for Managed DirectX DirectSound: the software clock behind all buffers. A background
' thread moves every running play/capture cursor in real time (position from elapsed Stopwatch
' time at the format's AverageBytesPerSecond) and signals the notification events it passes.
Imports System.Threading
Imports Microsoft.Win32.SafeHandles

Namespace Microsoft.DirectX.DirectSound

    Friend Module Engine
        ''' <summary>One lock for all buffer, device and file state.</summary>
        Friend ReadOnly Sync As New Object
        Private ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
        Private ReadOnly Cursors As New List(Of BufferCursor)
        Private ReadOnly Devices As New List(Of Device)
        Private Worker As Thread

        Friend Function ClockSeconds() As Double
            Return Clock.Elapsed.TotalSeconds
        End Function

        Friend Sub AddCursor(ByVal c As BufferCursor)
            If Not Cursors.Contains(c) Then Cursors.Add(c)
            StartWorker()
        End Sub
        Friend Sub RemoveCursor(ByVal c As BufferCursor)
            Cursors.Remove(c)
        End Sub
        Friend Sub AddDevice(ByVal d As Device)
            Devices.Add(d)
            StartWorker()
        End Sub
        Friend Sub RemoveDevice(ByVal d As Device)
            Devices.Remove(d)
        End Sub

        Private Sub StartWorker()
            If Worker IsNot Nothing Then Exit Sub
            Worker = New Thread(AddressOf Run)
            Worker.IsBackground = True
            Worker.Name = "DirectSound stand-in clock"
            Worker.Start()
        End Sub

        Private Sub Run()
            Do
                Thread.Sleep(5)
                SyncLock Sync
                    Dim t As Double = ClockSeconds()
                    For Each c As BufferCursor In Cursors.ToArray()
                        c.Advance(t)
                    Next
                    For Each d As Device In Devices
                        d.FlushMix(t, False)
                    Next
                End SyncLock
            Loop
        End Sub
    End Module

    ''' <summary>
    ''' Memory, cursor and notifications of one buffer. All members are called under Engine.Sync.
    ''' </summary>
    Friend Class BufferCursor
        Friend ReadOnly Data() As Byte
        Friend ReadOnly Format As WaveFormat
        Friend ReadOnly BlockAlign As Integer
        Friend Running As Boolean
        Private Position As Integer
        ''' <summary>Clock time and byte offset where the current run started.</summary>
        Friend StartTime As Double
        Private StartPos As Integer
        ''' <summary>Frames of the current run already processed.</summary>
        Friend DoneFrames As Long
        Private Notifications() As BufferPositionNotify = {}
        Private Events() As EventWaitHandle = {}
        ''' <summary>
        ''' Called for each stretch the cursor moves over, before its notifications are signalled:
        ''' (byte offset counted from the run's start position without wrapping, byte count).
        ''' </summary>
        Friend Passed As Action(Of Long, Integer)

        Friend Sub New(ByVal bytes As Integer, ByVal format As WaveFormat)
            If bytes <= 0 Then Throw New ArgumentException("BufferBytes must be > 0")
            If format.BlockAlign <= 0 OrElse format.AverageBytesPerSecond <= 0 Then Throw New ArgumentException("WaveFormat needs BlockAlign and AverageBytesPerSecond")
            ReDim Data(bytes - 1)
            Me.Format = format
            BlockAlign = format.BlockAlign
        End Sub

        Friend Sub Advance(ByVal t As Double)
            If Not Running Then Exit Sub
            Dim frames As Long = CLng(Math.Floor((t - StartTime) * Format.AverageBytesPerSecond / BlockAlign))
            If frames > DoneFrames Then
                Dim a As Long = StartPos + DoneFrames * BlockAlign
                Dim b As Long = StartPos + frames * BlockAlign
                If Passed IsNot Nothing Then Passed(a, CInt(b - a))
                Dim len As Long = Data.Length
                For i As Integer = 0 To Notifications.Length - 1
                    ' First unwrapped position >= a that lies on this offset; signalled when the
                    ' cursor moved past it.
                    Dim o As Long = Notifications(i).Offset
                    Dim m As Long = (a - o) \ len
                    If o + m * len < a Then m += 1
                    If o + m * len < b Then Events(i).Set()
                Next
                DoneFrames = frames
                Position = CInt(b Mod len)
            End If
        End Sub

        ''' <summary>Starts the cursor; it wraps around at the end of the buffer until Stop.</summary>
        Friend Sub Start(ByVal t As Double)
            If Running Then Exit Sub
            StartPos = Position
            StartTime = t
            DoneFrames = 0
            Running = True
            AddCursor(Me)
        End Sub

        Friend Sub [Stop](ByVal t As Double)
            Advance(t)
            Running = False
            RemoveCursor(Me)
        End Sub

        Friend Sub SetPosition(ByVal newPosition As Integer, ByVal t As Double)
            Advance(t)
            Position = newPosition Mod Data.Length
            If Running Then
                StartPos = Position
                StartTime = t
                DoneFrames = 0
            End If
        End Sub

        Friend Function GetPosition(ByVal t As Double) As Integer
            Advance(t)
            Return Position
        End Function

        ''' <summary>Copies raw bytes into the buffer at offset, wrapping at the end.</summary>
        Friend Sub WriteBytes(ByVal offset As Integer, ByVal bytes() As Byte)
            Dim pos As Integer = offset Mod Data.Length
            For i As Integer = 0 To bytes.Length - 1
                Data(pos) = bytes(i)
                pos += 1
                If pos = Data.Length Then pos = 0
            Next
        End Sub

        Friend Function ReadBytes(ByVal offset As Integer, ByVal count As Integer) As Byte()
            Dim bytes(count - 1) As Byte
            Dim pos As Integer = offset Mod Data.Length
            For i As Integer = 0 To count - 1
                bytes(i) = Data(pos)
                pos += 1
                If pos = Data.Length Then pos = 0
            Next
            Return bytes
        End Function

        ''' <summary>
        ''' The callers pass the raw handle of their AutoResetEvent; a second wrapper around the
        ''' same handle (not owning it) lets the clock thread set it.
        ''' </summary>
        Friend Sub SetNotifications(ByVal positions() As BufferPositionNotify)
            Dim byHandle As New Dictionary(Of IntPtr, EventWaitHandle)
            Dim evs(positions.Length - 1) As EventWaitHandle
            For i As Integer = 0 To positions.Length - 1
                Dim h As IntPtr = positions(i).EventNotifyHandle
                If Not byHandle.ContainsKey(h) Then
                    Dim w As New EventWaitHandle(False, EventResetMode.AutoReset)
                    w.SafeWaitHandle = New SafeWaitHandle(h, False)
                    byHandle(h) = w
                End If
                evs(i) = byHandle(h)
            Next
            Notifications = CType(positions.Clone(), BufferPositionNotify())
            Events = evs
        End Sub
    End Class

End Namespace
