' Keeps the list of remote stations in memory and mirrors it in the "Station" section of the
' system ini file, keyed by an uppercase GUID. The constructor first moves entries from the
' "Server" section and the "Application\ServerIndex" value into GUID-keyed "Station" entries. It
' then parses each entry of the form address#type|name|logbook into a strucStationData and reads
' the selected station ID. Add, Change, Remove, Move and SetLogbookForIpAddress update the
' ArrayList and rewrite the ini through WriteStationData. Changes that touch the selected station
' go through Force_StationData_Event, which raises evStationIP and evStationName only when values
' differ from the cached selection.
Imports Microsoft.VisualBasic.ControlChars

Friend Class clsStationList

    ''' <summary>
    ''' Holds boxed strucStationData copies. Move rewrites the ini section in this list's order.
    ''' </summary>
    Private arStation As New ArrayList 'Stationliste
    ''' <summary>
    ''' Cache of the selected station. The constructor fills only its ID. IP and Name are set by
    ''' Force_StationData_Event and act as the baseline for deciding whether to raise evStationIP
    ''' and evStationName.
    ''' </summary>
    Private lcSelectedStationData As strucStationData 'Daten der selektierten Station(inkl. NEW)
    'IniFile für RemoteStationData
    Private oIniFile As clsIniFile 'Referenz auf die SystemIniDatei

    ''' <summary>
    ''' Raised by the SelectedStation setter. The other events are raised by
    ''' Force_StationData_Event, SetStation and Remove.
    ''' </summary>
    Friend Event evStationID(ByVal ID As String)
    Friend Event evStationIP(ByVal IP As clsNetworkClient.strucIpAddress)
    Friend Event evStationName(ByVal Name As String)
    Friend Event evStationNew(ByVal Data As strucStationData)
    Friend Event evStationChange(ByVal Data As strucStationData)
    Friend Event evStationRemove(ByVal ID As String)

    Friend Structure strucStationData
        Dim ID As String
        Dim Name As String
        Dim IP As clsNetworkClient.strucIpAddress
        Dim LogBook As String
    End Structure

#Region "New"

    ''' <summary>
    ''' Only the reference to SystemIniFile is stored, and every later read or write goes through
    ''' it. The constructor raises no events.
    ''' </summary>
    Friend Sub New(ByRef SystemIniFile As clsIniFile)
        Dim Data() As String = Nothing 'Line
        Dim II As Integer 'Temp

        Dim StationData As String = String.Empty
        Dim RemoteStationData As String = String.Empty
        Dim StationSection As strucStationData = Nothing

        'Referenz auf die SystemIniFile speichern...
        oIniFile = SystemIniFile


        ' Stays 0 when the value is missing or not numeric. In that case a "Server" entry with key
        ' 0, if present, becomes the selected station.
        Dim ServerIndex As Integer = 0
        'Die StationsListe in der Systemdatei "Application\ServerIndex" migrieren nach "Application\Station"..., Übertragen nach "STATION" 
        If oIniFile.GetInfoString("Application", "ServerIndex", StationData) = True Then
            If IsNumeric(StationData) = True Then ServerIndex = CInt(StationData)
            'Den Index aus der Systemdatei entfernen...
            oIniFile.RemoveInfoString("Application", "ServerIndex")
        End If


        ' Each "Server" key is passed to CInt below, so these keys are expected to be numeric.
        ' Every entry is copied under a fresh GUID before its old key is removed, and the whole
        ' section is dropped afterwards.
        If oIniFile.GetInfoStringArray("Server", Data) = True Then
            For II = LBound(Data) To UBound(Data)

                'Daten aus dem "Server" auslesen... 
                If oIniFile.GetInfoString("Server", Data(II), StationData) = True Then


                    ' Each migrated entry gets a newly generated ID, so old numeric keys survive
                    ' only through the ServerIndex match.
                    Dim GUID As String = GetNewGUID()

                    'Station speichern...
                    oIniFile.SetInfoString("Station", GUID, StationData)

                    'Den Eintrag aus der Systemdatei entfernen..
                    oIniFile.RemoveInfoString("Server", Data(II).ToString)

                    'Prüfen ob die Station diesen Index benutzt
                    If CInt(Data(II)) = ServerIndex Then
                        'Als Index die neu vergebene Stations-GUID verwenden
                        oIniFile.SetInfoString("Application", "Station", GUID)
                    End If
                End If
            Next

            'Den kompletten Stationsbereich entfernen...
            oIniFile.RemoveSection("Server")
        End If


        'Neuen Stationsarray einlesen und auswerten
        If oIniFile.GetInfoStringArray("Station", Data) = True Then
            ' StationSection is reused on every pass, but every field is reassigned in each
            ' branch, so no value leaks from one station to the next. arStation.Add stores a boxed
            ' copy.
            For II = LBound(Data) To UBound(Data)
                'Station aus dem Array holen...
                StationSection.ID = Data(II).ToString

                'Daten aus der Station auslesen... 
                If oIniFile.GetInfoString("Station", StationSection.ID, StationData) = True Then

                    'Daten auftrennen in RemoteStationData und StationName
                    Dim RemoteStationDataSplit As New clsStringSplit(StationData, "|"c)

                    'Daten der RemoteStation auftrennen..
                    Dim IPAddressSplit As New clsStringSplit(RemoteStationDataSplit.GetStr(0), "#"c)

                    'Prüfen ob es sich um eine IPv6 Address handelt
                    If IPAddressSplit.IsExist(1) And IPAddressSplit.GetStr(1) = clsNetworkClient.enIpType.IPv6.ToString Then
                        'Ja IP Type ist IPv6
                        StationSection.IP.Type = clsNetworkClient.enIpType.IPv6

                        ' The "[addr]:port" form is expected. The address is taken between the
                        ' first "[" and the first "]", and the port after the first ":" that
                        ' follows "]". For example "[a::b]:8000" gives Address "a::b" and Port
                        ' 8000, while a non-numeric port falls back to NetPortPool(0).
                        Dim IPAddressDataStr As String = IPAddressSplit.GetStr(0)

                        'Den String 
                        'Prüefen ob er die "[" und die "]" enthält...
                        '" + [ + eben aufgetrennten String auftrennen an ":"
                        'in IPAddressData stecken dann die IP und der Port
                        If IPAddressDataStr.Contains("[") And IPAddressDataStr.Contains("]") And IPAddressDataStr.Contains(":") Then
                            Dim OpenBracket As Integer = IPAddressDataStr.IndexOf("[")
                            Dim ClosedBracket As Integer = IPAddressDataStr.IndexOf("]")
                            StationSection.IP.Address = Trim(IPAddressDataStr.Substring(OpenBracket + 1, ClosedBracket - OpenBracket - 1))
                            Dim Str As String = Trim(IPAddressDataStr.Substring(IPAddressDataStr.IndexOf(":", ClosedBracket) + 1))
                            'Prüfen ob es sich um eine Zahl handelt
                            If IsNumeric(Str) = True Then
                                StationSection.IP.Port = CUInt(Str)
                            Else
                                StationSection.IP.Port = NetPortPool(0)
                            End If
                        Else
                            'Ohne "[" "]" ":" handelt es sich um eine nackte IPv6 Adresse!

                            StationSection.IP.Address = IPAddressDataStr
                            StationSection.IP.Port = NetPortPool(0)
                        End If
                    Else
                        'IP Type ist Ipv4
                        StationSection.IP.Type = clsNetworkClient.enIpType.IPv4

                        ' An entry with no "#type" part, or any type other than IPv6, ends up here
                        ' and is treated as IPv4. Only the text before the first ":" is the
                        ' address; "host:8000" gives Port 8000, while "host" or "host:x" gives
                        ' NetPortPool(0).
                        Dim IPAddressData As New clsStringSplit(IPAddressSplit.GetStr(0), ":"c)
                        StationSection.IP.Address = Trim(IPAddressData.GetStr(0))

                        'Ist der Port angegeben?
                        If IPAddressData.IsExist(1) And IsNumeric(IPAddressData.GetStr(1)) = True Then
                            StationSection.IP.Port = CUInt(IPAddressData.GetInt(1))
                        Else
                            StationSection.IP.Port = NetPortPool(0)
                        End If

                    End If

                    'Prüfen ob die RemoteStationData einen Namen  enthält...
                    If RemoteStationDataSplit.IsExist(1) = True Then StationSection.Name = RemoteStationDataSplit.GetStr(1) Else StationSection.Name = String.Empty

                    'Prüfen ob die RemoteStationData ein Logbuch enthält
                    If RemoteStationDataSplit.IsExist(2) = True Then StationSection.LogBook = RemoteStationDataSplit.GetStr(2) Else StationSection.LogBook = String.Empty

                    'Die Daten in die Stationsliste übernehmen...
                    arStation.Add(StationSection)
                End If
            Next

        End If

        'Selektierte Station auslesen..
        If oIniFile.GetInfoString("Application", "Station", StationData) = True Then
            'Die selektierte Station wurde einmal ausgewählt, 
            'Informationen für die Station können selbstbestimmt aussehen.
            If oIniFile.GetInfoString("Station", StationData, RemoteStationData) = True Then
                'Die selektierte Station ist in der Stationsliste vorhanden
                lcSelectedStationData.ID = StationData
            Else
                'Die selektierte Station ist nicht (mehr) vorhanden
                lcSelectedStationData.ID = String.Empty
            End If
        Else
            'Es ist keine Station selektiert
            lcSelectedStationData.ID = String.Empty
        End If

    End Sub

#End Region

#Region "Public GetFunctions"

    ''' <summary>
    ''' Produces the uppercase GUID string used both as station ID and as the key in the "Station"
    ''' ini section.
    ''' </summary>
    Friend Function GetNewGUID() As String

        GetNewGUID = UCase(System.Guid.NewGuid.ToString)

    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty array, when the list is empty, so callers must check before
    ''' iterating. IDs come back in list order.
    ''' </summary>
    Friend Function GetStationIDs() As String()
        Dim Ret() As String = Nothing
        Dim Idx As Integer

        If arStation.Count > 0 Then
            ReDim Ret(arStation.Count - 1)

            For Idx = 0 To arStation.Count - 1
                Ret(Idx) = CType(arStation.Item(Idx), strucStationData).ID
            Next

        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Fields assigned to the function name form the default result, returned when no ID matches.
    ''' Callers can detect a miss by the empty ID (port 0, IPv4). The first matching entry is
    ''' returned as a copy.
    ''' </summary>
    Friend Function GetStationData(ByVal ID As String) As strucStationData

        'Default...
        GetStationData.ID = String.Empty
        GetStationData.Name = String.Empty
        GetStationData.IP.Address = String.Empty
        GetStationData.IP.Port = 0
        GetStationData.IP.Type = clsNetworkClient.enIpType.IPv4
        GetStationData.LogBook = String.Empty

        For Each ListEnt As strucStationData In arStation
            If ListEnt.ID = ID Then
                Return ListEnt
            End If
        Next
    End Function

    Friend Function GetStationCount() As Integer
        GetStationCount = arStation.Count
    End Function

    ''' <summary>
    ''' Matches on address and type only, ignoring the port, and the first match wins. It falls back
    ''' to the entry's address when the entry has no name, and to the given address when no entry
    ''' matches.
    ''' </summary>
    Friend Function GetNameForIpAddress(ByVal IP As clsNetworkClient.strucIpAddress) As String
        For Each ListEnt As strucStationData In arStation
            If ListEnt.IP.Address = IP.Address And ListEnt.IP.Type = IP.Type Then
                If ListEnt.Name <> String.Empty Then Return ListEnt.Name Else Return ListEnt.IP.Address
            End If
        Next
        Return (IP.Address)
    End Function

    ''' <summary>
    ''' Unlike the name lookup, the port must match too. Returns an empty string when no station has
    ''' exactly this address, port and type.
    ''' </summary>
    Friend Function GetLogbookForIpAddress(ByVal IP As clsNetworkClient.strucIpAddress) As String
        GetLogbookForIpAddress = String.Empty
        For Each ListEnt As strucStationData In arStation
            If ListEnt.IP.Address = IP.Address And ListEnt.IP.Port = IP.Port And ListEnt.IP.Type = IP.Type Then
                Return ListEnt.LogBook
            End If
        Next
    End Function

    ''' <summary>
    ''' The structure is copied out, so the changed copy must be stored back at index I; otherwise
    ''' the list would keep the old logbook. Only the first matching entry is updated and persisted.
    ''' Returns False when nothing matches.
    ''' </summary>
    Friend Function SetLogbookForIpAddress(ByVal LogBook As String, ByVal IP As clsNetworkClient.strucIpAddress) As Boolean
        Dim Data As strucStationData
        For I As Integer = 0 To arStation.Count - 1
            Data = CType(arStation.Item(I), strucStationData)
            If Data.IP.Address = IP.Address And Data.IP.Port = IP.Port And Data.IP.Type = IP.Type Then
                Data.LogBook = LogBook
                arStation.Item(I) = Data
                Call WriteStationData(Data)
                Return True
            End If
        Next
        Return False
    End Function

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' Setting the same ID does nothing. A new ID is saved under "Application\Station", announced
    ''' through evStationID, and then Force_StationData_Event refreshes the cached IP and name.
    ''' </summary>
    Friend Property SelectedStation() As String
        Get
            Return lcSelectedStationData.ID
        End Get
        Set(ByVal Value As String)
            If Value = lcSelectedStationData.ID Then Exit Property
            lcSelectedStationData.ID = Value
            oIniFile.SetInfoString("Application", "Station", SelectedStation)
            RaiseEvent evStationID(SelectedStation)

            'Force das Ganze....
            Force_StationData_Event()
        End Set
    End Property

    ' Löst auch bei gleicher Station einen Update aus
    Friend Sub Force_StationData_Event()
        ' An unknown or empty ID yields GetStationData's default record: empty address, port 0,
        ' IPv4. Since VB string comparison treats Nothing as empty, an initially unset cached name
        ' does not trigger evStationName for an empty name.
        Dim Data As strucStationData = GetStationData(SelectedStation)

        If Data.IP.Address <> lcSelectedStationData.IP.Address Or _
                 Data.IP.Port <> lcSelectedStationData.IP.Port Or _
                 Data.IP.Type <> lcSelectedStationData.IP.Type Then
            lcSelectedStationData.IP = Data.IP
            RaiseEvent evStationIP(Data.IP)
        End If

        If Data.Name = String.Empty Then
            ' An unnamed station is shown by its formatted address, e.g. IPv4 "host" with port
            ' 8000 becomes "host:8000". The default record's empty address gives an empty name.
            Data.Name = IP2FormatString(Data.IP)
        End If

        If Data.Name <> lcSelectedStationData.Name Then
            lcSelectedStationData.Name = Data.Name
            RaiseEvent evStationName(Data.Name)
        End If
    End Sub

    ''' <summary>
    ''' Works on a copy of the cached selection, which carries the ID and IP last set by
    ''' Force_StationData_Event, so Change sees only the name as different. No evStationChange is
    ''' raised here; Change refreshes the selection events itself.
    ''' </summary>
    Friend Sub SetName4SelectetStation(ByVal Name As String)

        If Name = lcSelectedStationData.Name Then Exit Sub

        'Der StationsDatensatz wird dann auch geändert
        Dim lcStationData As strucStationData = lcSelectedStationData
        lcStationData.Name = Name

        Change(lcStationData)
    End Sub


    ''' <summary>
    ''' Entries are checked in list order. The first entry with the same ID is updated and
    ''' evStationChange is raised even if Change found nothing to alter. An earlier entry with the
    ''' same address, port and type but another ID stops the search and its ID is returned
    ''' unchanged. Only when neither matches is Data stored as new, under the ID the caller
    ''' supplied.
    ''' </summary>
    Friend Function SetStation(ByVal Data As strucStationData) As String
        Dim StationEnt As strucStationData
        For I As Integer = 0 To arStation.Count - 1
            StationEnt = CType(arStation.Item(I), strucStationData)
            If StationEnt.ID = Data.ID Then
                'Geänderter Datensatz
                Call Change(Data)
                RaiseEvent evStationChange(Data)
                Return (Data.ID)
            ElseIf StationEnt.IP.Address = Data.IP.Address And _
                StationEnt.IP.Port = Data.IP.Port And _
                StationEnt.IP.Type = Data.IP.Type Then
                'Keine Änderung, nix tun, Datensatz bereits vorhanden
                Return (StationEnt.ID)
            End If
        Next

        'Neuer Datensatz
        Add(Data)

        RaiseEvent evStationNew(Data)

        Return Data.ID
    End Function


#End Region

#Region "Private change functions"

    ''' <summary>
    ''' Appends and persists without raising an event; SetStation raises evStationNew after calling
    ''' it.
    ''' </summary>
    Private Sub Add(ByVal Data As strucStationData)
        arStation.Add(Data)

        WriteStationData(Data)

    End Sub

    ''' <summary>
    ''' Only name and IP are compared and copied. LogBook is never taken from Data, so the stored
    ''' logbook survives and changes only through SetLogbookForIpAddress. The updated copy must be
    ''' written back into the list before persisting, and the selected station is refreshed so its
    ''' events fire. Returns whether anything changed.
    ''' </summary>
    Private Function Change(ByVal Data As strucStationData) As Boolean
        Dim changed As Boolean
        For I As Integer = 0 To arStation.Count - 1
            Dim StationEnt As strucStationData = CType(arStation.Item(I), strucStationData)
            If StationEnt.ID = Data.ID Then
                If StationEnt.Name <> Data.Name Then
                    StationEnt.Name = Data.Name
                    changed = True
                End If
                If StationEnt.IP.Address <> Data.IP.Address Or StationEnt.IP.Port <> Data.IP.Port Or StationEnt.IP.Type <> Data.IP.Type Then
                    StationEnt.IP = Data.IP
                    changed = True
                End If

                If changed Then
                    arStation.Item(I) = StationEnt
                    WriteStationData(StationEnt)

                    If SelectedStation = Data.ID Then
                        'Selektierte Station erfordert Refresh
                        Force_StationData_Event()
                    End If

                End If
            End If
        Next
        Return changed
    End Function

    ''' <summary>
    ''' Removes only the first entry with this ID. Leaving right after RemoveAt matters, because the
    ''' For bound was fixed before the list shrank, and continuing would index past its end.
    ''' </summary>
    Friend Sub Remove(ByVal ID As String)
        For I As Integer = 0 To arStation.Count - 1
            Dim StationEnt As strucStationData = CType(arStation.Item(I), strucStationData)
            If StationEnt.ID = ID Then
                arStation.RemoveAt(I)

                oIniFile.RemoveInfoString("Station", ID)

                ' Clearing the selection goes through the setter, which raises evStationID with an
                ' empty ID. The ini key is then removed outright instead of keeping the empty
                ' value the setter wrote.
                If SelectedStation = ID Then
                    'Sorry die aktuell selektierte Station ist jetzt weg...
                    SelectedStation = String.Empty
                    oIniFile.RemoveInfoString("Application", "Station")

                    'Force das Ganze....
                    Force_StationData_Event()
                End If

                RaiseEvent evStationRemove(ID)

                'geht nur einmal...
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Source is a zero-based index. Destination -1 appends, a positive Destination is a 1-based
    ''' position in the shortened list, and 0 or other negatives put the entry first. Example with
    ''' A,B,C: Move(2,1) removes C and inserts it at index 0, giving C,A,B.
    ''' </summary>
    Friend Sub Move(ByVal Source As Integer, ByVal Destination As Integer)
        Dim StationEnt As strucStationData = CType(arStation.Item(Source), strucStationData)

        'Datensatz löschen..
        arStation.RemoveAt(Source)

        Select Case Destination
            Case Is = -1
                arStation.Add(StationEnt)
            Case Is > 0
                'Datensatz an der gewünschten Position einfügen
                arStation.Insert(Destination - 1, StationEnt)
            Case Else
                'Datensatz an erster Stelle einfügen
                arStation.Reverse()
                arStation.Add(StationEnt)
                arStation.Reverse()
        End Select

        'Die Liste neu schreiben...
        oIniFile.RemoveSection("Station")
        ' The section was dropped and every station is written again, so the ini order matches the
        ' new list order.
        For I As Integer = 0 To arStation.Count - 1
            StationEnt = CType(arStation.Item(I), strucStationData)
            WriteStationData(StationEnt)
        Next
    End Sub

#End Region


#Region "Private Data functions"

    ''' <summary>
    ''' Produces the form the constructor parses back: "addr:port" for IPv4 and "[addr]:port" for
    ''' IPv6. An empty address or any other type gives an empty string.
    ''' </summary>
    Friend Function IP2FormatString(ByVal IP As clsNetworkClient.strucIpAddress) As String
        IP2FormatString = String.Empty
        If IP.Address <> String.Empty Then
            Select Case IP.Type
                Case clsNetworkClient.enIpType.IPv4
                    IP2FormatString = IP.Address & ":" & IP.Port.ToString
                Case clsNetworkClient.enIpType.IPv6
                    IP2FormatString = "[" & IP.Address & "]:" & IP.Port.ToString
            End Select
        End If
        Return IP2FormatString
    End Function

    ''' <summary>
    ''' Writes address#type, then "|name" when a name or a logbook exists, then "|logbook". With no
    ''' name but logbook L this gives "host:8000#IPv4||L", which keeps the logbook in the third
    ''' field where the constructor reads it.
    ''' </summary>
    Private Sub WriteStationData(ByVal Data As strucStationData)
        Dim StationData As String

        'Die Daten der Remote aufbereiten...
        StationData = IP2FormatString(Data.IP) & "#" & Data.IP.Type.ToString

        'Falls Station benannt -> Name anhängen...
        If Data.Name <> String.Empty Or Data.LogBook <> String.Empty Then
            StationData = StationData & "|" & Data.Name
            If Data.LogBook <> String.Empty Then
                StationData = StationData & "|" & Data.LogBook
            End If
        End If

        'RemoteData in der Systemdatei abspeichern...
        oIniFile.SetInfoString("Station", Data.ID, StationData)
    End Sub

    ''' <summary>
    ''' Reads two hex digits per byte. Mid is 1-based, hence (I * 2) + 1, so "0AFF" becomes {10,
    ''' 255}. A non-hex pair makes Byte.Parse throw.
    ''' </summary>
    Private Function HexString2ByteArray(ByVal Data As String) As Byte()
        Dim ByteArray(CInt((Data.Length / 2) - 1)) As Byte

        For I As Integer = 0 To ByteArray.Length - 1
            ByteArray(I) = Byte.Parse(Mid(Data, (I * 2) + 1, 2), System.Globalization.NumberStyles.HexNumber)
        Next

        'Als Rückgabewert...
        HexString2ByteArray = ByteArray
    End Function

#End Region


#Region "Static Functions"

    ''' <summary>
    ''' Result of CheckStationData. Valid is False and the strings stay empty unless every check
    ''' passes.
    ''' </summary>
    Friend Structure strucStationUserAddress
        Dim Valid As Boolean
        Dim NetworkAddress As String
        Dim UserCall As String
        Dim Password As String
    End Structure


    ''' <summary>
    ''' The hex data decodes to ASCII text followed by 4 bytes that BitConverter reads as a UInt32
    ''' in the machine's byte order. This value must equal the CRC32 of the text. The text must read
    ''' "RemoteStationData|address:port|usercall|password", and the port must appear in NetPortPool.
    ''' </summary>
    Friend Function CheckStationData(ByVal Data As String) As strucStationUserAddress

        Dim crc32 As New clsCRC32(CRC_Polynom)
        Dim ByteData() As Byte = HexString2ByteArray(Data)


        'Default Rückgabe erzeugen
        CheckStationData.Valid = False
        CheckStationData.NetworkAddress = String.Empty
        CheckStationData.UserCall = String.Empty
        CheckStationData.Password = String.Empty

        'Den Checksummen Check
        If crc32.CalculateChecksum(ByteData, 0, ByteData.Length - 4) = BitConverter.ToUInt32(ByteData, ByteData.Length - 4) Then
            Dim StringData As String
            Dim Index As Integer

            'Die Trennzeichen
            Const SP As String = "|"

            'Den Data Anteil in einen String wandeln
            StringData = System.Text.Encoding.ASCII.GetString(ByteData, 0, ByteData.Length - 4)

            'Das erste Element ist der "RemoteStationData" Bezeichner
            Index = StringData.IndexOf(SP)
            ' The first field must be exactly the literal name; any other prefix leaves the
            ' default invalid result.
            If StringData.Substring(0, Index) = "RemoteStationData" Then

                'Den Bezeichner entfernen
                StringData = StringData.Substring(Index + 1)

                'Den Übergabeparameter List returnen
                'in From = NetworkAddress, To = UserCall, SubjectKey = Password 
                Index = StringData.IndexOf(SP)

                'NetworkAddress ermitteln und auf die PortPool Werte prüfen...
                Dim NetworkAddress As String = StringData.Substring(0, Index)
                ' The port is the text after the first ":" of the network address.
                Dim IPAddressSplit As New clsStringSplit(NetworkAddress, ":"c)

                'Ist der angegeben "ServerPort" im PortArray zu finden?
                Dim ValidPort As Integer = IPAddressSplit.GetInt(1)
                Dim PortOK As Boolean = False

                ' Linear search of NetPortPool. Only a matching port lets the remaining fields be
                ' copied into the result.
                For I As Integer = 0 To NetPortPool.Length - 1
                    If ValidPort = NetPortPool(I) Then
                        PortOK = True
                        Exit For
                    End If
                Next
                If PortOK = True Then
                    CheckStationData.NetworkAddress = NetworkAddress

                    StringData = StringData.Substring(Index + 1)

                    Index = StringData.IndexOf(SP)
                    ' UserCall runs up to the next "|".
                    CheckStationData.UserCall = StringData.Substring(0, Index)

                    ' The password is everything after that separator, including any further "|"
                    ' characters.
                    CheckStationData.Password = StringData.Substring(Index + 1)

                    CheckStationData.Valid = True
                End If
            End If
        End If
    End Function

#End Region


End Class
