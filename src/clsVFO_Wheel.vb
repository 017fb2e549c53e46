' Polls a serial device once per second through a three-step state machine and turns its text
' replies into events. Each timer tick acts on the current state: in Off it tries to open the
' port, in Ready it sends "D" to ask for the device name, and in Connect it sends "*". A
' "D=VFO_WHEEL" reply triggers a "V" request, and the "V=" reply stores the version and moves to
' Connect. "I=" replies carry wheel increments and signal bits, which become events, while any
' serial error drops back to Off.
Option Explicit On
Option Strict On
Imports System.Timers
Friend Class clsVFO_Wheel
    Private WithEvents oSerial As clsSerial_IO
    Private WithEvents oTimer As New Timers.Timer

    Private ReadOnly lcObjCaller As Object

    Friend Enum eState
        Off
        Ready
        Connect
    End Enum
    Friend Delegate Sub evStateEventHandler(ByVal State As eState)
    Friend Event evState As evStateEventHandler
    Friend Delegate Sub evVersionEventHandler(ByVal Data As String)
    Friend Event evVersion As evVersionEventHandler
    Friend Delegate Sub evWheelIncrementEventHandler(ByVal Increment As Integer)
    Friend Event evWheelIncrement As evWheelIncrementEventHandler
    Friend Delegate Sub evSignalChangedEventHandler(ByVal Signal As Byte, ByVal Value As Boolean)
    Friend Event evSignalChanged As evSignalChangedEventHandler

    Private lcEnabled As Boolean
    Private lcPort As String
    Private lcVersion As String
    ''' <summary>
    ''' Starting in Off makes the first tick try to open the port.
    ''' </summary>
    Private lcState As eState = eState.Off
    Private BaudRate As Integer = 9600
    Private bFlagNewConnect As Boolean = False
    ''' <summary>
    ''' Four flags, indices 0 to 3, one for each of the low four bits of the signal byte in "I="
    ''' replies.
    ''' </summary>
    Private Signal(3) As Boolean

    Friend Sub New(ByVal ObjCaller As Object)
        Me.lcObjCaller = ObjCaller
        Me.oTimer = New Timers.Timer With {.Interval = 1000}
        oSerial = New clsSerial_IO(Me.lcObjCaller)
    End Sub
    Friend ReadOnly Property Ports As String()
        Get
            Return oSerial.Ports
        End Get
    End Property
    Friend ReadOnly Property State As eState
        Get
            Return lcState
        End Get
    End Property
    ''' <summary>
    ''' Does nothing when the value is unchanged, so evState fires only on real transitions; leaving
    ''' Connect clears the version and reports all four signals as False.
    ''' </summary>
    Private WriteOnly Property wState As eState
        Set(ByVal Value As eState)
            If Value = lcState Then Exit Property
            lcState = Value
            If Me.State = eState.Connect Then
                ' Forces the next "I=" reply to report every signal, even unchanged ones, so
                ' listeners resynchronise after a connect.
                bFlagNewConnect = True
                oSerial.WriteLine("?")
            Else
                wVersion = String.Empty
                For i As Integer = 0 To 3
                    RaiseEvent evSignalChanged(CByte(i), False)
                Next
            End If
            RaiseEvent evState(Me.State)
        End Set
    End Property
    Friend ReadOnly Property Version As String
        Get
            Return lcVersion
        End Get
    End Property
    Private WriteOnly Property wVersion As String
        Set(ByVal Value As String)
            If Value = lcVersion Then Exit Property
            lcVersion = Value
            RaiseEvent evVersion(Me.Version)
        End Set
    End Property
    Friend Property Enabled As Boolean
        Get
            Return lcEnabled
        End Get
        Set(ByVal Value As Boolean)
            If Value = lcEnabled Then Exit Property
            lcEnabled = Value
            If Me.Enabled Then
                oTimer.Start()
            Else
                oTimer.Stop()
                oSerial.Close()
                wState = eState.Off                               'state to device will be OFF if close
            End If
        End Set
    End Property
    Friend Property Port As String
        Get
            Return lcPort
        End Get
        Set(ByVal Value As String)
            If Value = lcPort Then Exit Property
            lcPort = Value
            ' Restarting the timer and dropping to Off makes the next tick reopen with the new
            ' port; while disabled, only the name is stored.
            If Me.Enabled Then
                oTimer.Stop()
                oTimer.Start()                                    'start new session
                wState = eState.Off                               'state to device will be OFF
            End If
        End Set
    End Property
    Private Sub oTimer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles oTimer.Elapsed
        Select Case Me.State
            Case eState.Off
                ' If opening fails the state stays Off, and the next tick retries.
                If oSerial.InitPort(Me.Port, BaudRate) Then
                    wState = eState.Ready
                End If
            Case eState.Ready
                oSerial.WriteLine("D")
            Case eState.Connect
                oSerial.WriteLine("*")
        End Select
    End Sub
    Private Sub oSerial_evData(ByVal Data As String) Handles oSerial.evData
        If Data = "*" Then Exit Sub
        ' Guards Substring(0, 2), which would throw on a shorter string.
        If Data.Length < 2 Then Exit Sub
        Select Case Data.Substring(0, 2)
            Case "I="
                ' For "I=5:-3", sSignal is "5" and sIncrement is "-3", so evWheelIncrement(-3)
                ' fires, and bits 0 and 2 set Signal(0) and Signal(2) to True.
                Dim oStr As New clsStringSplit(Data.Substring(2), ":"c)
                Dim sSignal As String = oStr.GetStr(0)
                Dim sIncrement As String = oStr.GetStr(1)

                If IsNumeric(sIncrement) Then
                    Dim Increment As Integer = CInt(sIncrement)
                    If Increment <> 0 Then
                        RaiseEvent evWheelIncrement(Increment)
                    End If
                End If
                If IsNumeric(sSignal) Then
                    Dim bSignal As Byte = CByte(sSignal)
                    For i As Integer = LBound(Signal) To UBound(Signal)
                        ' For i = 2 the mask is 4, so a byte value of 5 gives True.
                        Dim bx As Boolean = (bSignal And CInt(2 ^ i)) <> 0
                        If Me.Signal(i) <> bx Or bFlagNewConnect Then Me.Signal(i) = bx : RaiseEvent evSignalChanged(CByte(i), bx)
                    Next i
                End If
                ' Cleared after any "I=" reply, even when the signal part is not numeric.
                bFlagNewConnect = False
            Case "D="
                ' Any other name leaves the state at Ready, so the timer keeps sending "D".
                If Data.Substring(2) <> "VFO_WHEEL" Then Exit Sub
                oSerial.WriteLine("V")
            Case "V="
                wVersion = Data.Substring(2)
                ' The version is set before the change to Connect, so evState handlers can already
                ' read it.
                wState = eState.Connect
        End Select
    End Sub
    Private Sub oSerial_evError() Handles oSerial.evError
        ' The next tick then tries to open the port again.
        wState = eState.Off
    End Sub
End Class
