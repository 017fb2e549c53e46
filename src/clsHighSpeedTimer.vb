Imports System.Threading

''' <summary>
''' Periodic timer with a resolution of one millisecond, on a managed background thread. Elapsed
''' is raised one tick at a time, off the UI thread. Ticks keep real time on average: a late tick
''' is followed by the missed ones at once. Stop and Dispose do not wait for a running tick.
''' </summary>
Friend Class clsHighSpeedTimer
    Implements IDisposable

    Friend Event Elapsed(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly lcPeriod As Integer
    Private lcCaps As TimerCaps
    Private oThread As Thread
    Private lcRunning As Boolean

    Friend Sub New(ByVal Period As Integer, ByVal Resolution As Integer)
        lcPeriod = Math.Max(1, Period)
        lcCaps.PeriodMin = 1
        lcCaps.PeriodMax = 1000000
    End Sub

    Friend ReadOnly Property TimerCapabilities As TimerCaps
        Get
            Return lcCaps
        End Get
    End Property

    Friend Sub Start()
        If lcRunning Then Exit Sub
        lcRunning = True
        oThread = New Thread(AddressOf TimerLoop) With {.IsBackground = True, .Priority = ThreadPriority.Highest}
        oThread.Start()
    End Sub

    Friend Sub [Stop]()
        lcRunning = False
    End Sub

    Private Sub TimerLoop()
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        Dim Ticks As Long = 0
        Dim MyThread As Thread = Thread.CurrentThread
        While lcRunning AndAlso oThread Is MyThread
            Dim Due As Long = Clock.ElapsedMilliseconds \ lcPeriod
            While Ticks < Due AndAlso lcRunning AndAlso oThread Is MyThread
                Ticks += 1
                RaiseEvent Elapsed(Me, EventArgs.Empty)
            End While
            Thread.Sleep(1)
        End While
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        lcRunning = False
        oThread = Nothing
    End Sub

End Class
