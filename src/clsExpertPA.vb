''' <summary>
''' Holds the amplifier's reported state (enable flags, work and power mode, tune cycle, temperature
''' with its scale, and three raw readings) and announces each change as an event. Every notifying
''' setter follows one path. It ignores a value equal to the stored one, stores the new value, and
''' then raises the matching event. The event is raised directly, or through the late-bound Invoke
''' of the caller object given to the constructor, using a delegate and an argument array. Temp and
''' TScale share one event, so listeners always receive both values together. The three power levels
''' are plain storage with no event.
''' </summary>
Friend Class clsExpertPA
#Region "Log SP#3-2K4-2 (мини-версия)"
    ' MCP48     -     MODE
    ' MCP49     -     LEDS      3 x hardware & 1 x software
    ' MCP58     -     RELAY     8 x
    ' MCP59     -     RF_OUT    6 x (-2.5+17 dBm)
    ' MCP53     -     TEMP      (-20+100 ')
    ' MCP42L    -     POT_PUNP            11*
    ' DAC8550   -     IA_ref              11*
    ' PGA112    -     PA_OUT
    ' PGA112    -     IA
    ' PGA112    -     POT1                11*
    ' --------------------------------------------------------------------------
    ' ЛЕВОЕ реле.
    '   MCP58[3] = Temp.  ; 1 = 40', 0 = 30'.
    '   MCP58[2] = 1;
    '   MCP58[1] = 1;
    ' --------------------------------------------------------------------------
    ' Мощность: 0-180 Вт.
    ' MCP59     -     RF_OUT    12 x (0,5÷2048 W)
    ' H = 180 Вт = 2048
    ' M = 60 Вт  = 682
    ' L = 20 Вт  = 227

#End Region

#Region "Variables"
    ''' <summary>
    ''' Receives the event delegates for invocation; when it is Nothing, events are raised directly
    ''' on the thread that called the setter.
    ''' </summary>
    Private ReadOnly lcObjCaller As Object

    Private lcEnabled As Boolean
    Private lcControlEnable As Boolean
    ''' <summary>
    ''' Starts at Off (0), because enum fields default to zero, so assigning Off at startup raises
    ''' no event.
    ''' </summary>
    Private lcWorkState As eWorkState
    ''' <summary>
    ''' Starts at Low (0) for the same reason, so a first write of Low is silently ignored.
    ''' </summary>
    Private lcPowerState As ePowerState
    Private lcTuneCycle As Boolean
    ''' <summary>
    ''' Byte range is 0-255; lcTScale travels with it in every evTemp.
    ''' </summary>
    Private lcTemp As Byte
    Private lcOperateRelease As Boolean
    Private lcTScale As Boolean
    Private lcPA_OUT As UShort
    Private lcIA As UShort
    Private lcSWR_GAIN As UShort

    ''' <summary>
    ''' These are raw setpoints. On the header's scale 2048 counts equal 180 W, so 60 W gives
    ''' 60/180*2048 ≈ 682.7 (listed as 682) and 20 W gives ≈ 227.6 (listed as 227).
    ''' </summary>
    Private lcLowPower As UShort
    Private lcMiddlePower As UShort
    Private lcHighPower As UShort
#End Region
#Region "Delegate Events"
    Friend Event evEnabled(ByVal Enabled As Boolean)
    Friend Event evControlEnable(ByVal ControlEnable As Boolean)
    Friend Event evWorkState(ByVal WorkState As eWorkState)
    Friend Event evTuneCycle(ByVal Active As Boolean)
    Friend Event evPowerState(ByVal PowerState As ePowerState)
    Friend Event evFullEnable(ByVal FullEnable As Boolean)
    ''' <summary>
    ''' Raised by both the Temp and TScale setters, so a handler cannot tell which of the two
    ''' changed.
    ''' </summary>
    Friend Event evTemp(ByVal Temp As Byte, ByVal TScale As Byte)
    Friend Event evOperateRelease(ByVal Data As Boolean)

    Friend Event evPA_OUT(ByVal PA_OUT As UShort)
    Friend Event evIA(ByVal IA As UShort)
    Friend Event evSWR_GAIN(ByVal SWR_GAIN As UShort)
#End Region

#Region "Creator & Destructor"
    ''' <summary>
    ''' objCaller may be Nothing; because the field is ReadOnly, the choice between direct and
    ''' invoked events is fixed for the object's lifetime.
    ''' </summary>
    Friend Sub New(ByVal objCaller As Object)
        lcObjCaller = objCaller
    End Sub
#End Region

#Region "Variables"
    ''' <summary>
    ''' ToOperate and ToStandby are the transitional steps between the steady states; IsWorked and
    ''' Operate below derive their results from these values.
    ''' </summary>
    Friend Enum eWorkState
        Off = 0
        Standby = 1
        ToOperate = 2
        Operate = 3
        ToStandby = 4
    End Enum
    ''' <summary>
    ''' Values 3-6 name transitions between the three steady levels, and only the listed ones exist;
    ''' for example, there is no value for High to Middle.
    ''' </summary>
    Friend Enum ePowerState
        Low = 0
        Middle = 1
        High = 2
        LowToMiddle = 3
        LowToHigh = 4
        MiddleToHigh = 5
        HighToLow = 6
    End Enum
#End Region

#Region "Delegates"
    ''' <summary>
    ''' These signatures wrap the private Event* raisers so they can be handed to the caller's
    ''' Invoke together with an Object array, whose length must match the parameter count (two for
    ''' myTempDelegate).
    ''' </summary>
    Private Delegate Sub myBooleanDelegate(ByVal Data As Boolean)
    Private Delegate Sub myByteDelegate(ByVal Data As Byte)
    Private Delegate Sub myWorkStateDelegate(ByVal WorkState As eWorkState)
    Private Delegate Sub myPowerStateDelegate(ByVal PowerMode As ePowerState)
    Private Delegate Sub myTempDelegate(ByVal Temp As Byte, ByVal TScale As Boolean)
    Private Delegate Sub myUShortDelegate(ByVal Data As UShort)
#End Region

#Region "Work with other object"
    Friend Property Enabled() As Boolean
        Get
            Return lcEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' The equality guard keeps repeated writes of the same value silent, so listeners see
            ' only real changes.
            If lcEnabled <> Value Then
                lcEnabled = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myBooleanDelegate(AddressOf EventEnabled)
                    ' Reading the property back returns the value just stored in lcEnabled.
                    Dim myObj() As Object = {Enabled}
                    ' This call is late-bound, so the caller object must expose a matching
                    ' Invoke(delegate, Object()) or this line fails at run time.
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    ' Without a caller, handlers run before the setter returns.
                    EventEnabled(Enabled)
                End If
            End If
        End Set
    End Property
    Private Sub EventEnabled(ByVal Enabled As Boolean)
        RaiseEvent evEnabled(Enabled)
    End Sub
    ''' <summary>
    ''' Same change-then-notify path as Enabled, but for a separate flag with its own event.
    ''' </summary>
    Friend Property ControlEnable() As Boolean
        Get
            Return lcControlEnable
        End Get
        Set(ByVal Value As Boolean)
            If lcControlEnable <> Value Then
                lcControlEnable = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myBooleanDelegate(AddressOf EventControlEnable)
                    Dim myObj() As Object = {ControlEnable}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventControlEnable(ControlEnable)
                End If
            End If
        End Set
    End Property
    Private Sub EventControlEnable(ByVal ControlEnable As Boolean)
        RaiseEvent evControlEnable(ControlEnable)
    End Sub
    Friend Property WorkState() As eWorkState
        Get
            Return lcWorkState
        End Get
        Set(ByVal Value As eWorkState)
            If lcWorkState <> Value Then
                lcWorkState = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myWorkStateDelegate(AddressOf EventWorkState)
                    Dim myObj() As Object = {WorkState}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventWorkState(WorkState)
                End If
            End If
        End Set
    End Property
    Private Sub EventWorkState(ByVal WorkState As eWorkState)
        RaiseEvent evWorkState(WorkState)
    End Sub
    Friend ReadOnly Property IsWorked() As Boolean
        Get
            ' AndAlso converts the enum to Boolean, so any nonzero state counts: Off (0) gives
            ' False, and Standby (1) through ToStandby (4) give True.
            Return WorkState AndAlso 1
        End Get
    End Property
    Friend ReadOnly Property Operate() As Boolean
        Get
            ' True while operating and during the step back to standby: ToStandby (4) returns
            ' True, while ToOperate (2) returns False.
            Return (WorkState = eWorkState.Operate) Or (WorkState = eWorkState.ToStandby)
        End Get
    End Property

    ''' <summary>
    ''' Notifies like the other setters; nothing here checks that a transition value follows from
    ''' the current level.
    ''' </summary>
    Friend Property PowerState() As ePowerState
        Get
            Return lcPowerState
        End Get
        Set(ByVal Value As ePowerState)
            If lcPowerState <> Value Then
                lcPowerState = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myPowerStateDelegate(AddressOf EventPowerState)
                    Dim myObj() As Object = {PowerState}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventPowerState(PowerState)
                End If
            End If
        End Set
    End Property
    Private Sub EventPowerState(ByVal PowerState As ePowerState)
        RaiseEvent evPowerState(PowerState)
    End Sub
    ''' <summary>
    ''' Same change-then-notify path; the raiser it wraps is EventOperateRelease.
    ''' </summary>
    Friend Property OperateRelease() As Boolean
        Get
            Return lcOperateRelease
        End Get
        Set(ByVal Value As Boolean)
            If lcOperateRelease <> Value Then
                lcOperateRelease = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myBooleanDelegate(AddressOf EventOperateRelease)
                    Dim myObj() As Object = {OperateRelease}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventOperateRelease(OperateRelease)
                End If
            End If
        End Set
    End Property
    Private Sub EventOperateRelease(ByVal OperateRelease As Byte)
        RaiseEvent evOperateRelease(OperateRelease)
    End Sub
    ''' <summary>
    ''' A change to Temp also sends the current TScale, so the pair stays consistent for listeners.
    ''' </summary>
    Friend Property Temp() As Byte
        Get
            Return lcTemp
        End Get
        Set(ByVal Value As Byte)
            If lcTemp <> Value Then
                lcTemp = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myTempDelegate(AddressOf EventTemp)
                    ' The two-element array matches myTempDelegate's (Temp, TScale) parameters in
                    ' order.
                    Dim myObj() As Object = {Temp, TScale}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventTemp(Temp, TScale)
                End If
            End If
        End Set
    End Property
    Private Sub EventTemp(ByVal Temp As Byte, ByVal TScale As Byte)
        RaiseEvent evTemp(Temp, TScale)
    End Sub
    ''' <summary>
    ''' Change-then-notify path for the tune cycle flag, reported through evTuneCycle.
    ''' </summary>
    Friend Property TuneCycle() As Boolean
        Get
            Return lcTuneCycle
        End Get
        Set(ByVal Value As Boolean)
            If lcTuneCycle <> Value Then
                lcTuneCycle = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myBooleanDelegate(AddressOf EventTuneCycle)
                    ' Passes the field rather than the property; both hold the same value at this
                    ' point.
                    Dim myObj() As Object = {lcTuneCycle}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventTuneCycle(lcTuneCycle)
                End If
            End If
        End Set
    End Property
    Private Sub EventTuneCycle(ByVal Active As Boolean)
        RaiseEvent evTuneCycle(Active)
    End Sub
    ''' <summary>
    ''' TScale has no event of its own. A change re-raises evTemp with the unchanged Temp and the
    ''' new scale, so switching the scale while Temp is 35 sends (35, new scale).
    ''' </summary>
    Friend Property TScale() As Boolean
        Get
            Return lcTScale
        End Get
        Set(ByVal Value As Boolean)
            If lcTScale <> Value Then
                lcTScale = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myTempDelegate(AddressOf EventTemp)
                    Dim myObj() As Object = {Temp, TScale}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventTemp(Temp, TScale)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raw 16-bit reading; a stream of identical readings produces a single event.
    ''' </summary>
    Friend Property PA_OUT() As UShort
        Get
            Return lcPA_OUT
        End Get
        Set(ByVal Value As UShort)
            If lcPA_OUT <> Value Then
                lcPA_OUT = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myUShortDelegate(AddressOf EventPA_OUT)
                    Dim myObj() As Object = {PA_OUT}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventPA_OUT(PA_OUT)
                End If
            End If
        End Set
    End Property
    Private Sub EventPA_OUT(ByVal PA_OUT As UShort)
        RaiseEvent evPA_OUT(PA_OUT)
    End Sub
    ''' <summary>
    ''' Same pattern as PA_OUT, applied to its own reading and event.
    ''' </summary>
    Friend Property IA() As UShort
        Get
            Return lcIA
        End Get
        Set(ByVal Value As UShort)
            If lcIA <> Value Then
                lcIA = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myUShortDelegate(AddressOf EventIA)
                    Dim myObj() As Object = {IA}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventIA(IA)
                End If
            End If
        End Set
    End Property
    Private Sub EventIA(ByVal IA As UShort)
        RaiseEvent evIA(IA)
    End Sub
    ''' <summary>
    ''' Same pattern as PA_OUT, applied to its own reading and event.
    ''' </summary>
    Friend Property SWR_GAIN() As UShort
        Get
            Return lcSWR_GAIN
        End Get
        Set(ByVal Value As UShort)
            If lcSWR_GAIN <> Value Then
                lcSWR_GAIN = Value
                If lcObjCaller IsNot Nothing Then
                    Dim myDeleg As New myUShortDelegate(AddressOf EventSWR_GAIN)
                    Dim myObj() As Object = {SWR_GAIN}
                    lcObjCaller.Invoke(myDeleg, myObj)
                Else
                    EventSWR_GAIN(SWR_GAIN)
                End If
            End If
        End Set
    End Property
    Private Sub EventSWR_GAIN(ByVal SWR_GAIN As UShort)
        RaiseEvent evSWR_GAIN(SWR_GAIN)
    End Sub

    ''' <summary>
    ''' Written with no change check and no event, so listeners are never told when these levels
    ''' change and must read them when needed.
    ''' </summary>
    Friend Property LowPower() As UShort
        Get
            Return lcLowPower
        End Get
        Set(ByVal Value As UShort)
            lcLowPower = Value
        End Set
    End Property
    Friend Property MiddlePower() As UShort
        Get
            Return lcMiddlePower
        End Get
        Set(ByVal Value As UShort)
            lcMiddlePower = Value
        End Set
    End Property
    ''' <summary>
    ''' HighPower holds the top level, which the header gives as 2048 counts for 180 W.
    ''' </summary>
    Friend Property HighPower() As UShort
        Get
            Return lcHighPower
        End Get
        Set(ByVal Value As UShort)
            lcHighPower = Value
        End Set
    End Property
#End Region

End Class
