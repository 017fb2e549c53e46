Imports System.IO.Ports

Public Class clsPTT

#Region "Windows-API"
   ''' <summary>
   ''' GetAsyncKeyState reports the key's physical state regardless of which window has focus. The
   ''' high bit (&amp;H8000) of the returned Short is set while the key is held down.
   ''' </summary>
   Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Integer) As Short
#End Region

#Region "Enums / Delegaten"
   Friend Enum ePortMode
      NotReady
      Ready
      PTT_Aktiv
   End Enum
   Friend Enum eSpaceKeyMode
      OnlyApplication
      EveryTime
   End Enum
   <Flags()> _
   Friend Enum eSourcePTT As Byte
      Button = 1
      SpaceKey = 2
      ShuttleXpress = 4
      External = 8
      Rufton = 16
      VOX = 32
   End Enum

   Friend Delegate Sub Change_ExternKeyEnableEventHandler(ByVal Enable As Boolean)
   Friend Delegate Sub Change_PortEventHandler(ByVal Port As String)
   Friend Delegate Sub Change_PortModeEventHandler(ByVal PortMode As ePortMode)
   Friend Delegate Sub Change_ShuttleXpressEnableEventHandler(ByVal Enable As Boolean)
   Friend Delegate Sub Change_SpaceKeyEnableEventHandler(ByVal Enable As Boolean)
   Friend Delegate Sub Change_SpaceKeyModeEventHandler(ByVal Mode As eSpaceKeyMode)
   Friend Delegate Sub Change_StateEventHandler(ByVal State As Boolean)
   Friend Delegate Sub Change_StateInfoEventHandler(ByVal State As Boolean)
   Friend Delegate Sub Change_VOXEventHandler(ByVal Enable As Boolean)
   Friend Delegate Sub Change_VOX_DeleayEventHandler(ByVal Data As Integer)
   Friend Delegate Sub Change_VOX_PegelEventHandler(ByVal Data As Integer)
#End Region

   ''' <summary>
   ''' The watchdog polls the space key every 50 ms. Timer_VOX serves as a hold timer whose interval
   ''' is the VOX delay.
   ''' </summary>
   Private WithEvents Timer_WatchdogKeySpace As Timer = Nothing
   Private WithEvents Timer_VOX As Timer = Nothing

#Region "Events"
   Friend Event Change_SpaceKeyEnable As Change_SpaceKeyEnableEventHandler
   Friend Event Change_ShuttleXpressEnable As Change_ShuttleXpressEnableEventHandler
   Friend Event Change_ExternKeyEnable As Change_ExternKeyEnableEventHandler
   Friend Event Change_SpaceKeyMode As Change_SpaceKeyModeEventHandler
   Friend Event Change_Port As Change_PortEventHandler
   Friend Event Change_VOX As Change_VOXEventHandler
   Friend Event Change_VOX_Pegel As Change_VOX_PegelEventHandler
   Friend Event Change_VOX_Deleay As Change_VOX_DeleayEventHandler
   Friend Event Change_State As Change_StateEventHandler
   Friend Event Change_StateInfo As Change_StateInfoEventHandler
   Friend Event Change_PortMode As Change_PortModeEventHandler
#End Region

   Private WithEvents SerialPort As SerialPort = Nothing
   Private lcEnable As Boolean
   Private lcSpaceKeyEnable As Boolean
   Private lcSpaceKeyMode As eSpaceKeyMode
   Private lcExternKeyEnable As Boolean
   Private lcShuttleXpressEnable As Boolean
   Private lcEventEnable As Boolean
   ''' <summary>
   ''' lcStatePTT is the bitmask of active sources. lcStateCommon caches whether that mask is
   ''' nonzero, and every state event is raised only when that cached value flips.
   ''' </summary>
   Private lcStatePTT As eSourcePTT = 0
   Private lcVOX As Boolean
   Private lcVOX_Pegel As Integer
   Private lcVOX_PegelReduced As Integer
   Private lcAudioAmplitude As Integer = 0
   Private lcStateCommon As Boolean = False
   ''' <summary>
   ''' Nothing for an enum is its zero value, so the initial mode is NotReady.
   ''' </summary>
   Private lcPortMode As ePortMode = Nothing
   Private lcPort As String
   ''' <summary>
   ''' Captured on the constructing thread so that serial pin events, which arrive on another
   ''' thread, can be posted back to it.
   ''' </summary>
   Private ReadOnly lcSyncContext As System.Threading.SynchronizationContext = System.Threading.SynchronizationContext.Current

   Friend Sub New()
      ' The watchdog runs from construction on; the VOX timer stays off until the audio level
      ' crosses the threshold.
      Timer_WatchdogKeySpace = New Timer With {.Interval = 50, .Enabled = True}
      Timer_VOX = New Timer With {.Interval = 100, .Enabled = False}
   End Sub

   Friend ReadOnly Property Ports() As String()
      Get
         Return SerialPort.GetPortNames
      End Get
   End Property

   Friend Property PortMode() As ePortMode
      Get
         Return lcPortMode
      End Get
      Set(ByVal Mode As ePortMode)
         If lcPortMode <> Mode Then
            lcPortMode = Mode
            RaiseEvent Change_PortMode(lcPortMode)
         End If
      End Set
   End Property

   Friend Property Port() As String
      Get
         Return lcPort
      End Get
      Set(ByVal Value As String)
         ' The port is reopened with the new name only while the external key is enabled;
         ' otherwise the name is just stored for a later OpenPort.
         If lcPort <> Value Then
            lcPort = Value
            RaiseEvent Change_Port(lcPort)
            If ExternKeyEnable Then OpenPort(lcPort)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Change_StateInfo always reports the raw combined state. Change_State(True) is raised only
   ''' while Enable is set, whereas Change_State(False) is raised on every release whether or not
   ''' Enable is set.
   ''' </summary>
   Private Sub SendEvent_ChangeState()
      RaiseEvent Change_StateInfo(lcStateCommon)
      If lcStateCommon And Enable Then
         RaiseEvent Change_State(True)
      ElseIf Not lcStateCommon Then
         RaiseEvent Change_State(False)
      End If
   End Sub

   Friend Property Enable() As Boolean
      Get
         Return lcEnable
      End Get
      Set(ByVal Value As Boolean)
         If Value <> lcEnable Then
            lcEnable = Value
            SendEvent_ChangeState()
         End If
      End Set
   End Property

   Friend Property SpaceKeyEnable() As Boolean
      Get
         Return lcSpaceKeyEnable
      End Get
      Set(ByVal Value As Boolean)
         lcSpaceKeyEnable = Value
         If lcEventEnable Then RaiseEvent Change_SpaceKeyEnable(SpaceKeyEnable)
      End Set
   End Property

   Friend Property VOX() As Boolean
      Get
         Return lcVOX
      End Get
      Set(ByVal Value As Boolean)
         ' Operator precedence makes this (Value And Not lcStateCommon) Or Not Value. Switching
         ' VOX on is refused while PTT is already active; switching it off is always accepted.
         If lcVOX <> Value AndAlso (Value And Not lcStateCommon Or Not Value) Then
            lcVOX = Value
            ' Zeroing the stored amplitude keeps a stale level from lingering once VOX is off.
            If Not VOX() Then lcAudioAmplitude = 0
            If lcEventEnable Then RaiseEvent Change_VOX(VOX)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Above VOX_Pegel the amplitude starts the hold or restarts a running one. Between half the
   ''' threshold and the threshold it only extends a hold that is already running, because
   ''' RestartVOX_PTT does nothing while the timer is off. For example, with Pegel 40 a level of 30
   ''' keeps PTT alive but cannot start it, and a level of 10 lets the hold run out.
   ''' </summary>
   Friend WriteOnly Property AudioAmplitude() As Integer
      Set(ByVal Value As Integer)
         lcAudioAmplitude = Value
         If VOX() Then
            If lcAudioAmplitude > VOX_Pegel Then
               If Not Timer_VOX.Enabled Then
                  StartVOX_PTT()
               Else
                  RestartVOX_PTT()
               End If
            ElseIf lcAudioAmplitude > lcVOX_PegelReduced Then
               RestartVOX_PTT()
            End If
         End If
      End Set
   End Property

   Friend Property VOX_Pegel() As Integer
      Get
         Return lcVOX_Pegel
      End Get
      Set(ByVal Value As Integer)
         If Value <> VOX_Pegel Then
            lcVOX_Pegel = Value
            ' CInt rounds halves to even, so a Pegel of 41 gives 20 (from 20.5) while 43 gives 22
            ' (from 21.5).
            lcVOX_PegelReduced = CInt(VOX_Pegel() * 0.5)
            If lcEventEnable Then RaiseEvent Change_VOX_Pegel(VOX_Pegel)
         End If
      End Set
   End Property

   Friend Property VOX_Delay() As Integer
      Get
         ' The delay has no field of its own; it lives in the timer's Interval. Setting it
         ' restarts a running hold so that the new length applies at once.
         Return Timer_VOX.Interval
      End Get
      Set(ByVal Value As Integer)
         If Timer_VOX.Interval <> Value Then
            Timer_VOX.Interval = Value
            RestartVOX_PTT()
            If lcEventEnable Then RaiseEvent Change_VOX_Deleay(VOX_Delay)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Sets the VOX bit and starts the hold countdown. Timer_VOX_Tick later clears the bit when no
   ''' retrigger arrives within VOX_Delay.
   ''' </summary>
   Private Sub StartVOX_PTT()
      lcStatePTT = lcStatePTT Or eSourcePTT.VOX
      If ((lcStatePTT <> 0) Xor lcStateCommon) Then
         lcStateCommon = lcStatePTT <> 0
         SendEvent_ChangeState()
      End If
      Timer_VOX.Start()
   End Sub

   Private Sub RestartVOX_PTT()
      ' Stopping and starting the timer resets its countdown. If the timer is idle, nothing
      ' happens.
      If Timer_VOX.Enabled Then
         Timer_VOX.Stop()
         Timer_VOX.Start()
      End If
   End Sub

   ''' <summary>
   ''' The tick marks the end of the hold, so the VOX bit is cleared and the timer stopped, which
   ''' makes each hold fire only once. The combined state is only updated while Enable is set.
   ''' </summary>
   Private Sub Timer_VOX_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_VOX.Tick
      lcStatePTT = lcStatePTT And &HFF - eSourcePTT.VOX
      If Enable() And ((lcStatePTT <> 0) Xor lcStateCommon) Then
         lcStateCommon = lcStatePTT <> 0
         SendEvent_ChangeState()
      End If
      Timer_VOX.Stop()
   End Sub

   Friend Property ShuttleXpressEnable() As Boolean
      Get
         Return lcShuttleXpressEnable
      End Get
      Set(ByVal Value As Boolean)
         lcShuttleXpressEnable = Value
         If lcEventEnable Then RaiseEvent Change_ShuttleXpressEnable(ShuttleXpressEnable)
      End Set
   End Property

   Friend Property ExternKeyEnable() As Boolean
      Get
         Return lcExternKeyEnable
      End Get
      Set(ByVal Value As Boolean)
         ' There is no change check, so setting True again reopens the port and setting False
         ' always closes it.
         lcExternKeyEnable = Value
         If lcEventEnable Then RaiseEvent Change_ExternKeyEnable(ExternKeyEnable)
         If ExternKeyEnable Then
            OpenPort(lcPort)
         Else
            ClosePort()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Gates only the configuration-change events; state and port-mode events are raised regardless.
   ''' </summary>
   Friend Property EventEnable() As Boolean
      Get
         Return lcEventEnable
      End Get
      Set(ByVal Value As Boolean)
         lcEventEnable = Value
      End Set
   End Property

   Friend Property SpaceKeyMode() As eSpaceKeyMode
      Get
         Return lcSpaceKeyMode
      End Get
      Set(ByVal Mode As eSpaceKeyMode)
         If lcSpaceKeyMode <> Mode Then
            lcSpaceKeyMode = Mode
            If lcEventEnable Then RaiseEvent Change_SpaceKeyMode(SpaceKeyMode)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Any previous port is closed first. The local lcPort shadows the field, and the Port parameter
   ''' carries the name. Only CTS is read later. After opening, DTR is raised and RTS lowered. Any
   ''' failure, such as a bad name or a busy port, leaves NotReady, and the SerialPort field keeps
   ''' the unopened object.
   ''' </summary>
   Private Sub OpenPort(ByVal Port As String)
      Dim lcPort As SerialPort

      ClosePort()
      SerialPort = New SerialPort()
      lcPort = SerialPort
      Try
         lcPort.Handshake = Handshake.None
         lcPort.PortName = Port
         lcPort.BaudRate = 4800
         lcPort.StopBits = StopBits.Two
         lcPort.Parity = Parity.None
         lcPort.Open()
         lcPort.RtsEnable = False
         lcPort.DtrEnable = True
         PortMode = ePortMode.Ready
      Catch
         PortMode = ePortMode.NotReady
      End Try
      lcPort = Nothing
   End Sub

   Private Sub ClosePort()
      ' Only an open port is touched. Its External bit is cleared so that a key held at close time
      ' does not keep PTT active. PortMode ends as NotReady in every case.
      If Not IsNothing(SerialPort) AndAlso SerialPort.IsOpen Then
         Try
            SerialPort.Close()
         Catch
         End Try
         SerialPort = Nothing
         lcStatePTT = lcStatePTT And &HFF - eSourcePTT.External
         If Enable() And ((lcStatePTT <> 0) Xor lcStateCommon) Then
            lcStateCommon = lcStatePTT <> 0
            SendEvent_ChangeState()
         End If
      End If
      PortMode = ePortMode.NotReady
   End Sub

   Friend Sub Close()
      ClosePort()
      ' Stopping the watchdog ends polling of the space key.
      Timer_WatchdogKeySpace.Enabled = False
      Timer_WatchdogKeySpace = Nothing
   End Sub

#Region "Externe Hardware"
   Private Sub SerialPort_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs) Handles SerialPort.PinChanged
      ' PinChanged fires on a worker thread, and only CTS changes are of interest here.
      If e.EventType = SerialPinChange.CtsChanged Then
         ' The state update runs on the thread that created this object.
         Dim lcHandler As System.Threading.SendOrPostCallback = Sub(state As Object)
         Try
            ' The sender check drops posted callbacks from a port that was replaced in the
            ' meantime. CtsHolding is read when the callback runs, not when the pin changed.
            If sender Is SerialPort AndAlso lcExternKeyEnable Then
               If SerialPort.CtsHolding Then
                  lcStatePTT = lcStatePTT Or eSourcePTT.External
               Else
                  lcStatePTT = lcStatePTT And &HFF - eSourcePTT.External
               End If
               ' The Byte mask converts to True when any source bit is set, so PTT_Aktiv also
               ' appears when PTT comes from a source other than the key line.
               If lcStatePTT Then
                  PortMode = ePortMode.PTT_Aktiv
               Else
                  PortMode = ePortMode.Ready
               End If
               If ((lcStatePTT <> 0) Xor lcStateCommon) Then
                  lcStateCommon = lcStatePTT <> 0
                  SendEvent_ChangeState()
               End If
            End If
         Catch
            ' Any exception shuts down the port and the watchdog.
            Close()
         End Try
         End Sub
         ' Without a captured context, for example when the object was built off a UI thread, the
         ' update runs directly on the serial thread.
         If lcSyncContext Is Nothing Then
            lcHandler(Nothing)
         Else
            lcSyncContext.Post(lcHandler, Nothing)
         End If
      End If
   End Sub
#End Region

   Friend Property Rufton() As Boolean
      Get
         ' A masked value of 16 or 0 converts to True or False.
         Return (lcStatePTT And eSourcePTT.Rufton)
      End Get
      Set(ByVal Value As Boolean)
         ' Acts only on an actual change, and the combined state follows only while Enable is set.
         If Value <> Rufton() Then
            If Value Then
               lcStatePTT = lcStatePTT Or eSourcePTT.Rufton
            Else
               lcStatePTT = lcStatePTT And &HFF - eSourcePTT.Rufton
            End If
            If Enable() And ((lcStatePTT <> 0) Xor lcStateCommon) Then
               lcStateCommon = lcStatePTT <> 0
               SendEvent_ChangeState()
            End If
         End If
      End Set
   End Property

   Friend Property ButtonPTT() As Boolean
      Get
         Return lcStatePTT And eSourcePTT.Button
      End Get
      Set(ByVal Value As Boolean)
         ' Applied on every set, even when unchanged; the combined state is then updated only
         ' while Enable is set.
         If Value Then
            lcStatePTT = lcStatePTT Or eSourcePTT.Button
         Else
            lcStatePTT = lcStatePTT And &HFF - eSourcePTT.Button
         End If
         If Enable() And ((lcStatePTT <> 0) Xor lcStateCommon) Then
            lcStateCommon = lcStatePTT <> 0
            SendEvent_ChangeState()
         End If
      End Set
   End Property

#Region "PTT Taste"
   Friend Property SpaceKeyPTT() As Boolean
      Get
         Return (lcStatePTT And eSourcePTT.SpaceKey)
      End Get
      Set(ByVal Value As Boolean)
         ' Key events from the application count only in OnlyApplication mode with the space key
         ' enabled. In EveryTime mode the watchdog sets the bit instead, and these calls are
         ' ignored.
         If SpaceKeyEnable And SpaceKeyMode() = eSpaceKeyMode.OnlyApplication Then
            If Value Then
               lcStatePTT = lcStatePTT Or eSourcePTT.SpaceKey
            Else
               lcStatePTT = lcStatePTT And &HFF - eSourcePTT.SpaceKey
            End If
            If ((lcStatePTT <> 0) Xor lcStateCommon) Then
               lcStateCommon = lcStatePTT <> 0
               SendEvent_ChangeState()
            End If
         End If
      End Set
   End Property

   Friend Property SpaceKeyPTT_X() As Boolean
      Get
         SpaceKeyPTT_X = (lcStatePTT And eSourcePTT.ShuttleXpress)
      End Get
      Set(ByVal Value As Boolean)
         ' Ignored entirely while ShuttleXpressEnable is off, so a press arriving while it is off
         ' cannot set the bit.
         If ShuttleXpressEnable Then
            If Value Then
               lcStatePTT = lcStatePTT Or eSourcePTT.ShuttleXpress
            Else
               lcStatePTT = lcStatePTT And &HFF - eSourcePTT.ShuttleXpress
            End If
            If ((lcStatePTT <> 0) Xor lcStateCommon) Then
               lcStateCommon = lcStatePTT <> 0
               SendEvent_ChangeState()
            End If
         End If
      End Set
   End Property
#End Region

   Friend ReadOnly Property State() As Boolean
      Get
         ' State is gated by Enable, while StateInfo is the raw combined state.
         Return Enable() And lcStateCommon
      End Get
   End Property

   Friend ReadOnly Property StateInfo() As Boolean
      Get
         Return lcStateCommon
      End Get
   End Property

   Private Sub Timer_WatchdogKeySpace_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_WatchdogKeySpace.Tick
      If SpaceKeyMode() = eSpaceKeyMode.EveryTime Then
         ' A held key returns -32768, which widens to &HFFFF8000. And &H8000 gives &H8000, and And
         ' True (-1) keeps it nonzero, so the bit is set only while the key is down and the space
         ' key is enabled.
         If GetAsyncKeyState(Keys.Space) And &H8000 And SpaceKeyEnable() Then lcStatePTT = lcStatePTT Or eSourcePTT.SpaceKey
      End If
      ' In both modes a released key clears the bit, so a release the application never saw still
      ' drops PTT within one tick.
      If (GetAsyncKeyState(Keys.Space) And &H8000) = 0 Then lcStatePTT = lcStatePTT And &HFF - eSourcePTT.SpaceKey
      If ((lcStatePTT <> 0) Xor lcStateCommon) Then
         lcStateCommon = lcStatePTT <> 0
         SendEvent_ChangeState()
      End If
   End Sub

End Class
