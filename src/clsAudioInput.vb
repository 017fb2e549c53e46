' Captures audio from a DirectSound capture device into a looping buffer split into two equal
' blocks, and passes each filled block to the caller as events. The constructor lists the capture
' devices, and OpenDevice picks one by index or trimmed description. OpenDev first calls Close,
' then builds the device, buffer and notification points, and starts a background thread before
' looping capture begins. That thread wakes at the end of each block, reads the other block and
' computes a level. It raises InLevel (when enabled) and InData through the caller object's
' Invoke, so handlers run wherever that object dispatches them.
Imports Microsoft.DirectX.DirectSound
Imports System.Threading

Public Class clsAudioInput
    Private lcObjCaller As Object = Nothing
    Private PlayKey As String = String.Empty
    ''' <summary>
    ''' Device list copied once in the constructor; positions in it are the indexes used by
    ''' OpenDevice and GetNameDevice.
    ''' </summary>
    Private arDevice As New ArrayList
    Private DeviceList As New CaptureDevicesCollection
    Private captureDevice As Capture = Nothing
    Private capBuffer As CaptureBuffer = Nothing
    Private capWaveFormat As WaveFormat
    Private capFormatType As WaveFormatType
    Private posNotify() As BufferPositionNotify
    Private capNotify As Notify = Nothing
    Private sbInfo() As Integer
    Private lcLevel As UInteger
    Private InputIsOpen As Boolean = False
    Private IndexInDevice As Integer = -1
    Private NotifyEvent As AutoResetEvent
    Private BUFFER_SIZE As Integer
    Private NUMBER_OF_BUFFERS_IN As Integer = 2
    Private lcLevelEnable As Boolean = False
    ''' <summary>
    ''' Argument arrays reused on every loop pass of the capture thread rather than allocated per
    ''' block.
    ''' </summary>
    Private EvAudioInDataParamObj(1) As Object
    Private EvAudioInLevelParamObj(0) As Object

    Private threadWaitNotifyPoints As Threading.Thread

    Friend Delegate Sub InDataEventHandler(ByVal WaveData() As Byte, ByVal Amplitude As Integer)
    Friend Delegate Sub InLevelEventHandler(ByVal Level As UInteger) '<<< Signal

    Private myEventInData As myInDataDelegate = AddressOf EventInData
    Private myEventInLevel As myInLevelDelegate = AddressOf EventInLevel
    Private Delegate Sub myInDataDelegate(ByVal WaveData() As Byte, ByVal Amplitude As Integer)
    Private Delegate Sub myInLevelDelegate(ByVal Level As UInteger) '<<< Signal

    Friend Event InData As InDataEventHandler  '<<< Signal
    Friend Event InLevel As InLevelEventHandler  '<<< Signal

    Friend ReadOnly Property IsOpen() As Boolean
        Get
            Return InputIsOpen
        End Get
    End Property
    Friend ReadOnly Property ActiveDeviceIndex() As Integer
        Get
            Return IndexInDevice
        End Get
    End Property
    Friend ReadOnly Property GetWaveFormat() As WaveFormat
        Get
            Return Me.capWaveFormat
        End Get
    End Property
    Friend Property LevelEnable() As Boolean
        Get
            Return lcLevelEnable
        End Get
        Set(ByVal Value As Boolean)
            lcLevelEnable = Value
        End Set
    End Property
    Friend ReadOnly Property GetIndexDevice() As Integer
        Get
            Return Me.IndexInDevice
        End Get
    End Property

    Friend Sub New(ByVal objCaller As Object)
        lcObjCaller = objCaller

        'Access each of the DeviceInformation objects contained in 
        'the collection and store it in the device list.
        For DevInCont As Integer = 0 To DeviceList.Count - 1
            arDevice.Add(DeviceList.Item(DevInCont))
        Next

    End Sub

    Friend ReadOnly Property GetNameDevice() As List(Of String)
        Get
            Dim arName As New List(Of String)

            For i As Integer = 0 To arDevice.Count - 1
                Dim dev As DeviceInformation = CType(arDevice.Item(i), DeviceInformation)
                ' Names are trimmed, so OpenDevice(Description) compares trimmed text on both
                ' sides.
                arName.Add(Trim(dev.Description))
            Next

            Return arName

        End Get
    End Property
    Friend Function OpenDevice(ByVal DevIndex As Integer, ByVal WaveFormatType As WaveFormatType) As Boolean
        ' An out-of-range index leaves the open state and active index unchanged and returns the
        ' current open state.
        If DevIndex >= 0 And DevIndex < arDevice.Count Then
            Dim dev As DeviceInformation = CType(arDevice.Item(DevIndex), DeviceInformation)
            InputIsOpen = OpenDev(dev.DriverGuid, WaveFormatType)
            ' Set even when OpenDev fails, so ActiveDeviceIndex can name a device that is not
            ' open.
            IndexInDevice = DevIndex

        End If
        Return InputIsOpen
    End Function
    Friend Function OpenDevice(ByVal Description As String, ByVal WaveFormatType As WaveFormatType) As Boolean

        For i As Integer = 0 To arDevice.Count - 1
            ' Matches the Description without surrounding spaces, as GetNameDevice returns
            ' trimmed names. When nothing matches, the previous open state is returned.
            If Trim(Description) = Trim(CType(arDevice.Item(i), DeviceInformation).Description) Then
                Dim dev As DeviceInformation = CType(arDevice.Item(i), DeviceInformation)
                InputIsOpen = OpenDev(dev.DriverGuid, WaveFormatType)
                IndexInDevice = i
                Exit For

            End If
        Next
        Return InputIsOpen
    End Function
    Private Function OpenDev(ByVal DevGUID As System.Guid, ByVal FormatType As WaveFormatType) As Boolean

        ' Releases any previous thread, notify object, buffer and device so a reopen starts from
        ' nothing.
        Close()

        Try
            'Create the Capture device corresponding to the DriverGUID
            captureDevice = New Capture(DevGUID)

            Me.capFormatType = FormatType
            capWaveFormat = clsAudioFunctions.SetWaveFormat(FormatType)
            BUFFER_SIZE = clsAudioFunctions.GetBufferSize(capWaveFormat)

            'Create a capture buffer to hold the captured sound.
            Dim bufferDescription As New CaptureBufferDescription()
            ' Two blocks of BUFFER_SIZE bytes each; capture fills one while the thread reads the
            ' other.
            bufferDescription.BufferBytes = NUMBER_OF_BUFFERS_IN * BUFFER_SIZE
            bufferDescription.Format = capWaveFormat
            capBuffer = New CaptureBuffer(bufferDescription, captureDevice)

            ' CREAR EL OBJETO NOTIFY
            NotifyEvent = New AutoResetEvent(False)

            capNotify = New Notify(capBuffer)
            ReDim posNotify(NUMBER_OF_BUFFERS_IN - 1)
            ReDim sbInfo(NUMBER_OF_BUFFERS_IN - 1)

            For i As Integer = 0 To NUMBER_OF_BUFFERS_IN - 1
                'Set up the Description of the Position Notify Events associated
                'with the two buffers
                posNotify(i).Offset = BUFFER_SIZE * (i + 1) - 1

                ' Both positions signal the same AutoResetEvent, so one WaitOne in the thread
                ' covers either block.
                posNotify(i).EventNotifyHandle = NotifyEvent.SafeWaitHandle.DangerousGetHandle
                'Pos Event Notify
                If i - 1 < 0 Then
                    ' sbInfo maps the block holding the current position to the start of the block
                    ' to read. With two blocks, sbInfo(0) = B and sbInfo(1) = 0, so the read
                    ' offset is always the other block.
                    sbInfo(i) = (NUMBER_OF_BUFFERS_IN - 1) * BUFFER_SIZE
                Else
                    sbInfo(i) = (i - 1) * BUFFER_SIZE
                End If
            Next
            capNotify.SetNotificationPositions(posNotify)

            ' The thread is started before capture so it is already waiting when the first
            ' notification fires.
            threadWaitNotifyPoints = New Threading.Thread(AddressOf WaitNotifyPoints)
            With threadWaitNotifyPoints
                .IsBackground = True
                .Start()
            End With

            'Start capture
            capBuffer.Start(True)
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Sub WaitNotifyPoints()

        Dim readPos As Integer
        Dim capturePos As Integer
        ' Only an initial allocation; each pass replaces it with the array returned by Read.
        Dim WaveData(BUFFER_SIZE - 1) As Byte

        Do
            'Wait for capture start signal
            NotifyEvent.WaitOne()       'Code can be used also for full duplex ( Wait until the notify event is triggered)

            'Determine which was the Notify Event that was Triggered
            capBuffer.GetCurrentPosition(readPos, capturePos)
            'Extract Wave Data
            WaveData = capBuffer.Read(sbInfo(readPos \ BUFFER_SIZE), GetType(Byte), LockFlag.None, BUFFER_SIZE)
            Dim curLevel As UInteger = clsAudioFunctions.GetLevel(Me.capWaveFormat, WaveData)
            If lcLevelEnable Then
                EvAudioInLevelParamObj(0) = curLevel
                ' Late-bound call, so the caller object must expose an Invoke method taking a
                ' delegate and an argument array.
                lcObjCaller.Invoke(myEventInLevel, EvAudioInLevelParamObj)
            End If

            '17.12.2008
            EvAudioInDataParamObj(0) = WaveData
            ' Amplitude carries only the low 8 bits of the level; for example, a level of 300
            ' gives 44.
            EvAudioInDataParamObj(1) = CInt(curLevel And 255)
            lcObjCaller.Invoke(myEventInData, EvAudioInDataParamObj)
        Loop

    End Sub
    Private Sub EventInData(ByVal WaveData() As Byte, ByVal Amplitude As Byte)

        RaiseEvent InData(WaveData, CInt(Amplitude))
    End Sub
    Private Sub EventInLevel(ByVal Level As UInteger)
        RaiseEvent InLevel(Level)
    End Sub
    ''' <summary>
    ''' Safe to call before any device was opened: the Try absorbs the failure when the thread field
    ''' is still Nothing.
    ''' </summary>
    Friend Sub Close()
        'Delete old devices...
        Try
            ' The thread is stopped first so it cannot read from a buffer that is being disposed
            ' below.
            threadWaitNotifyPoints.Abort()
            threadWaitNotifyPoints.Join()
        Catch
        End Try

        ' Disposal runs from the notify object to the buffer to the device, the reverse of
        ' creation in OpenDev.
        If capNotify IsNot Nothing Then
            capNotify.Dispose()
            capNotify = Nothing
        End If

        If capBuffer IsNot Nothing Then
            capBuffer.Stop()
            capBuffer.Dispose()
            capBuffer = Nothing
        End If
        If Not IsNothing(captureDevice) Then
            captureDevice.Dispose()
            captureDevice = Nothing
        End If
        ' Closed last, after the thread that waits on it has ended.
        If NotifyEvent IsNot Nothing Then
            NotifyEvent.Close()
            NotifyEvent = Nothing
        End If
    End Sub

End Class
