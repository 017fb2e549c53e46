' Keeps a thread-shared table of connected clients keyed by integer ID, tracks which entry is this
' station's own (MyID), and raises events when entries are added, changed or removed, or when the
' own state or station data change. Records are structures, so every update reads a copy out of
' the Hashtable, changes it and writes it back under the table's SyncRoot lock. Own-client
' properties read the entry at MyID and fall back to fixed defaults while MyID is 0. A small
' folder picker class below reuses the folder browser nested in the Forms designer's folder
' editor.
#Region "Client Status Struktur"


Public Class clsClientInfo

    Private lcStationCall As String
    Private lcFirstStationCall As String
    Private lcStationLocator As String
    Private lcMyID As Integer = 0

    ''' <summary>
    ''' Holds boxed sClientInfo values keyed by client ID. A lookup of an absent key yields Nothing,
    ''' which CType turns into a default structure, so readers see zeros and Nothing fields instead
    ''' of an exception.
    ''' </summary>
    Private ReadOnly htClientInfo As Hashtable = New Hashtable
#Region "Events"

    Public Event ClientChange(Data As sClientInfo)
    Public Event ClientAdd(Data As sClientInfo)
    Public Event ClientRemove(ID As Integer)
    Public Event NewMyState(State As eClientState, OldState As eClientState)
    Public Event NewMyMaxState(State As eClientState)
    Public Event evStationCall(StnCall As String)
    Public Event evStationLocator(StnLocator As String)
    Public Event evNewAzimut(Azimut As Integer)
#End Region
    'AzimutInfo erzeugt oder empfangen
    Public Sub SetNewAzimut(Azimut As Integer)
        RaiseEvent evNewAzimut(Azimut)
    End Sub

#Region "My Client Data"

    Public Property StationCall As String
        Get
            StationCall = lcStationCall
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them neither stores the value nor raises evStationCall.
            If value <> lcStationCall Then
                lcStationCall = value
                Dim Split As clsStringSplit
                ' For a comma-separated value, element 0 from clsStringSplit becomes
                ' FirstStationCall; otherwise the whole value is used.
                If StationCall IsNot Nothing AndAlso StationCall.Contains(",") Then
                    Split = New clsStringSplit(StationCall, ","c)
                    lcFirstStationCall = Split.GetStr(0)
                Else
                    lcFirstStationCall = StationCall
                End If
                RaiseEvent evStationCall(StnCall:=StationCall)
            End If
        End Set
    End Property

    Public ReadOnly Property FirstStationCall As String
        Get
            FirstStationCall = lcFirstStationCall
        End Get
    End Property
    Public Property StationLocator As String
        Get
            StationLocator = lcStationLocator
        End Get
        Set(value As String)
            If value <> lcStationLocator Then
                lcStationLocator = value
                RaiseEvent evStationLocator(StnLocator:=StationLocator)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads without taking the lock; an unknown key gives 0 through the default structure.
    ''' </summary>
    Public Function GetConnectCheckTime(Key As Integer) As Integer
        Dim ClientData As sClientInfo = CType(htClientInfo.Item(Key), sClientInfo)
        GetConnectCheckTime = ClientData.ConnectCheckTime
    End Function

    Public Sub SetConnectCheckTime(Key As Integer, Time As Integer)
        SyncLock htClientInfo.SyncRoot
            ' The structure is copied out, so the change only takes effect through the write-back
            ' below.
            Dim ClientData As sClientInfo = CType(htClientInfo.Item(Key), sClientInfo)
            ClientData.ConnectCheckTime = Time
            htClientInfo(Key) = ClientData
        End SyncLock
    End Sub

    ''' <summary>
    ''' Bit flags that can be combined: ActiveUser is 4 Or 8 Or 16 = 28, and Disconnect is 0, so it
    ''' can never match a mask test.
    ''' </summary>
    <Flags>
    Public Enum eClientState As Byte
        Disconnect = 0
        Connect = 1 << 0
        Logout = 1 << 1
        SysAdmin = 1 << 2
        OP = 1 << 3
        SWL_Active = 1 << 4
        SWL_Passive = 1 << 5
        ActiveUser = SysAdmin Or OP Or SWL_Active
    End Enum

    Public Structure strucUserProperty
        Public Pub As Boolean
        Public Value As String
    End Structure

    Public Structure strucUserInfo
        Public UserCall As String
        Public MaxPossibleState As eClientState
        Public Admin As Boolean
        Public QslManager As Boolean
        Public PA As Boolean
        Public PlusMember As Boolean
        Public OpTime As Integer
        Public PlusTime As Object
        Public Password As String
        Public FistName As strucUserProperty
        Public LastName As strucUserProperty
        Public Phone As strucUserProperty
        Public DOK As strucUserProperty
        Public Mail As strucUserProperty
    End Structure

    Public Structure sClientInfo
        Friend ID As Integer
        Friend State As eClientState
        Friend DisconnectPending As Boolean
        Friend bAutoLoginEnable As Boolean
        Friend dConnectTime As Double
        Friend tConnectTime As Date
        Friend ConnectCheckTime As Integer
        Friend IP As String
        Friend Computer As String
        Friend ComputerUser As String
        Friend Domain As String
        Friend MAC As String
        Friend RandomKey As Integer
        Friend RandomBuffer() As Byte
        Friend AudioViaTCP As Boolean
        Friend OS_Version As String
        Friend User As strucUserInfo
    End Structure
#End Region
    ''' <summary>
    ''' Appends whole sClientInfo records, not bare IDs, to the caller's list without clearing it
    ''' first. The default mask is 1 Or 2 Or 28 Or 32 = 63, so every state except Disconnect
    ''' matches.
    ''' </summary>
    Public Function GetIdList(ByRef IdList As ArrayList, Optional ByVal ClientState As eClientState = eClientState.Connect Or eClientState.Logout Or eClientState.ActiveUser Or eClientState.SWL_Passive) As Boolean
        Dim ci As sClientInfo

        Dim ClientEntry As DictionaryEntry

        SyncLock htClientInfo.SyncRoot
            For Each ClientEntry In htClientInfo
                ci = CType(ClientEntry.Value, sClientInfo)
                If (ClientState And ci.State) <> 0 Then
                    IdList.Add(ci)
                End If
            Next ClientEntry
        End SyncLock
        ' True whenever the list holds anything, including items the caller had put in before the
        ' call.
        Return IdList.Count <> 0
    End Function
    Public Shadows Function IsClientActiv() As Boolean
        Dim State As Boolean
        Dim ci As sClientInfo
        Dim ClientEntry As DictionaryEntry

        SyncLock htClientInfo.SyncRoot
            For Each ClientEntry In htClientInfo
                ci = CType(ClientEntry.Value, sClientInfo)
                ' Becomes True as soon as any entry has SysAdmin, OP or SWL_Active set; an empty
                ' table gives False.
                State = State Or ((ci.State And eClientState.ActiveUser) <> 0)
            Next ClientEntry
        End SyncLock
        Return State
    End Function

    Public Sub Add(Key As Integer, ByRef ClientInfo As sClientInfo)
        SyncLock htClientInfo.SyncRoot
            ' Hashtable.Add throws on a key that is already present, so an ID can only be added
            ' once until it is removed.
            htClientInfo.Add(Key, ClientInfo)
        End SyncLock
        ' Raised after the lock is released, so handlers may call back into this class.
        RaiseEvent ClientAdd(ClientInfo)
    End Sub

    Public Shadows Sub Remove(ID As Integer)
        SyncLock htClientInfo.SyncRoot
            htClientInfo.Remove(ID)
        End SyncLock
        ' Raised even when the ID was not in the table.
        RaiseEvent ClientRemove(ID)
    End Sub

    Public Sub Clear()
        Dim clientinfo As sClientInfo

        Dim ClientEntry As DictionaryEntry

        SyncLock htClientInfo.SyncRoot
            For Each ClientEntry In htClientInfo
                clientinfo = CType(ClientEntry.Value, sClientInfo)
                ' When the own entry is found, StationCall is blanked and MyID reset to 0 before
                ' NewMyState reports Disconnect with the entry's former state. The MyID setter
                ' itself already raises NewMyState(Logout, Logout) first, because MyState returns
                ' Logout for ID 0.
                If MyID = clientinfo.ID Then
                    StationCall = String.Empty
                    MyID = 0
                    RaiseEvent NewMyState(eClientState.Disconnect, clientinfo.State)
                End If
                RaiseEvent ClientRemove(clientinfo.ID)
            Next
            ' All ClientRemove events fire while the lock is held, before the table is emptied.
            htClientInfo.Clear()
        End SyncLock
    End Sub

    Public Function IsExist(ID As Integer) As Boolean
        Return htClientInfo.ContainsKey(ID)
    End Function

    Default Public Property Item(Key As Integer) As sClientInfo
        Get
            Return CType(htClientInfo.Item(Key), sClientInfo)
        End Get

        Set(value As sClientInfo)
            Dim ClientData As sClientInfo

            SyncLock htClientInfo.SyncRoot
                ' The old record is taken before overwriting; for a new key it is the default
                ' structure, so adding through this setter always raises ClientChange.
                ClientData = CType(htClientInfo.Item(Key), sClientInfo)
                htClientInfo.Item(Key) = value
            End SyncLock


            'ClientDaten Unverändert, dann kein Event auslösen
            If Not ClientData.Equals(value) Then RaiseEvent ClientChange(value)

            If IsNothing(MyID) Then Return

            ' NewMyState fires only for the own record and only when its State actually changed,
            ' with the new state first and the old state second.
            If MyID = value.ID And ClientData.State <> value.State Then
                RaiseEvent NewMyState(value.State, ClientData.State)
            End If

        End Set
    End Property

    Public Shadows Property MyID As Integer
        Get
            MyID = lcMyID
        End Get
        Set(value As Integer)
            lcMyID = value
            ' Fires on every assignment, even an unchanged ID, passing the current state as both
            ' new and old state.
            RaiseEvent NewMyState(MyState, MyState)
        End Set
    End Property
    'Den eigenen Status zurückgeben
    Public ReadOnly Property MyState As eClientState
        Get
            ' The Integer is converted to Boolean, so any nonzero ID counts as set. An ID that is
            ' set but not yet in the table yields Disconnect from the default structure.
            If lcMyID Then
                MyState = CType(htClientInfo.Item(lcMyID), sClientInfo).State
            Else
                Return eClientState.Logout
            End If
        End Get
    End Property

    Public ReadOnly Property MyPlusMember As Boolean
        Get
            If lcMyID Then
                MyPlusMember = CType(htClientInfo.Item(lcMyID), sClientInfo).User.PlusMember
            Else
                Return False
            End If
        End Get
    End Property
    Public Property MyMaxState As eClientState
        Get
            If lcMyID Then
                MyMaxState = CType(htClientInfo.Item(lcMyID), sClientInfo).User.MaxPossibleState
            Else
                Return eClientState.Logout
            End If
        End Get
        Set(value As eClientState)
            Dim Changed As Boolean
            SyncLock htClientInfo.SyncRoot
                ' Uses lcMyID as it stands; with ID 0 the write-back below stores a record under
                ' key 0.
                Dim ClientData As sClientInfo = CType(htClientInfo.Item(lcMyID), sClientInfo)

                Changed = ClientData.User.MaxPossibleState <> value
                If Changed Then
                    ClientData.User.MaxPossibleState = value

                    htClientInfo(lcMyID) = ClientData
                End If
            End SyncLock

            ' Raised outside the lock and only when the stored maximum state really changed.
            If Changed Then RaiseEvent NewMyMaxState(value)
        End Set
    End Property
    Public ReadOnly Property MyUserCall As String
        Get
            If lcMyID Then
                MyUserCall = CType(htClientInfo.Item(lcMyID), sClientInfo).User.UserCall
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property MyUserplusTime As Object
        Get
            If lcMyID Then
                MyUserplusTime = CType(htClientInfo.Item(lcMyID), sClientInfo).User.PlusTime
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property MyUserPaIsForMe As Object
        Get
            If lcMyID Then
                ' Returns the PA flag boxed as Object, or Nothing when no own ID is set.
                MyUserPaIsForMe = CType(htClientInfo.Item(lcMyID), sClientInfo).User.PA
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Count = htClientInfo.Count
        End Get
    End Property
End Class

#End Region

''' <summary>
''' Inherits FolderNameEditor only to reach its protected nested FolderBrowser and
''' FolderBrowserFolder types, and wraps them in a simple dialog call.
''' </summary>
Public Class clsFolderDialog
    Inherits System.Windows.Forms.Design.FolderNameEditor

    Private ReadOnly fb As FolderBrowser = New FolderBrowser
    Private fbReturnPath As String
    Public Description As String

    Public ReadOnly Property ReturnPath As String
        Get
            ReturnPath = fbReturnPath
        End Get
    End Property

    ''' <summary>
    ''' Opens the browser at My Computer. On OK the chosen directory is kept in ReturnPath; on any
    ''' other result ReturnPath is set to an empty string.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        fb.Description = Description
        fb.StartLocation = FolderBrowserFolder.MyComputer
        ShowDialog = fb.ShowDialog()
        If ShowDialog = DialogResult.OK Then
            fbReturnPath = fb.DirectoryPath
        Else
            fbReturnPath = String.Empty
        End If

    End Function
End Class
