''' <summary>
''' Keeps twelve memory channels (frequency, transmit offset, mode, tone and name) and the
''' memory-mode flag, which is persisted under Application, V/M in the ini file. SetMemoryAll fills
''' every channel from one text message and raises evDataNew, while ClearMemoryAll resets them and
''' raises evDataClear. CheckMemoryActive is then called with the current radio settings and reports
''' through evActiveState which channels match them. The CTCSS table and its functions convert
''' between table positions and entries.
''' </summary>
Friend Class clsMemory

    Private lcState As Boolean = False
    Private oIniFile As clsIniFile
    Private MemoryData(11) As strucMemory

    ''' <summary>
    ''' Holds 51 entries, and index 0 holds 0.
    ''' </summary>
    Private ReadOnly CTCSS_Value() As UShort = {0, 670, 693, 719, 744, 770, 797, 825, _
                                                854, 885, 915, 948, 974, 1000, 1035, 1072, _
                                                1109, 1148, 1188, 1230, 1273, 1318, 1365, 1413, _
                                                1462, 1514, 1567, 1598, 1622, 1655, 1679, 1713, _
                                                1738, 1773, 1799, 1835, 1862, 1899, 1928, 1966, _
                                                1995, 2035, 2065, 2107, 2181, 2257, 2291, 2336, _
                                                2418, 2503, 2541}

    Friend Event evStateChanged(ByVal State As Boolean)
    Friend Event evNameChanged(ByVal Channel As Integer, ByVal Name As String)
    Friend Event evActiveState(ByVal Number As Integer, ByVal State As Boolean)
    Friend Event evDataNew()
    Friend Event evDataClear()

    Friend Structure strucMemory
        Dim Release As Boolean
        Dim Name As String
        Dim fVFO As UInteger
        Dim dfTx As Integer
        Dim Mode As eMode
        Dim CTCSS As UShort
    End Structure

    Friend Sub New(ByVal IniFile As clsIniFile)
        oIniFile = IniFile
        'Read out last mode from IniFile
        Dim StrTemp As String = String.Empty
        If oIniFile.GetInfoString("Application", "V/M", StrTemp) Then
            ' A numeric entry goes through CBool, so 0 gives False and any other number gives
            ' True. A missing or non-numeric entry leaves the default False. Assigning through
            ' State runs the setter and its event.
            If IsNumeric(StrTemp) Then State = CBool(StrTemp)
        End If
    End Sub

#Region "Control"
    ''' <summary>
    ''' Every read of State writes the current flag to the ini file. Because the setter reads State
    ''' before and after assigning, the new value is already persisted when evStateChanged fires.
    ''' Setting the same value raises nothing.
    ''' </summary>
    Friend Property State() As Boolean
        Get
            'Write state to IniFile
            oIniFile.SetInfoString("Application", "V/M", Convert.ToInt16(lcState).ToString)
            Return lcState
        End Get

        Set(ByVal Value As Boolean)
            If (Value = State) Then Exit Property
            lcState = Value
            RaiseEvent evStateChanged(State)
        End Set
    End Property

    Friend Sub CheckMemoryActive(ByVal VFO_A As UInteger, ByVal VFO_B As UInteger, ByVal Split As Boolean, ByVal Mode As eMode, ByVal CTCSS As UShort)
        For i As Integer = LBound(MemoryData) To UBound(MemoryData)
            With MemoryData(i)
                ' A channel is active only if it is released, memory mode is on, and mode and
                ' CTCSS match. It must also be either simplex on VFO A without split, or split
                ' with one VFO equal to fVFO and the other equal to fVFO plus dfTx. For example,
                ' fVFO 7000000, dfTx 600, split, A 7000000 and B 7000600 gives True. Every channel
                ' gets an event, False included.
                If .Release And State Then
                    RaiseEvent evActiveState(i, _
                                             ((.Mode = Mode) And (.CTCSS = CTCSS)) _
                                             And _
                                             ((((.fVFO = VFO_A) And (((.dfTx = 0) And (Not Split)) Or (((VFO_A + .dfTx) = VFO_B) And (Split)))) _
                                             Or (((.fVFO = VFO_B) And (((VFO_B + .dfTx) = VFO_A) And (Split))))) _
                                             ))
                Else
                    RaiseEvent evActiveState(i, False)
                End If
            End With
        Next i
    End Sub

    Friend Sub ClearMemoryAll()
        ' Name is never set here, so cleared channels hold Name Nothing, while SetMemoryAll uses
        ' String.Empty.
        Dim MemoryNew As New strucMemory
        With MemoryNew
            .Release = False
            .fVFO = 0
            .dfTx = 0
            .Mode = eMode.LSB
            .CTCSS = 0
        End With

        Dim iFirst As Integer = LBound(MemoryData)
        Dim iLast As Integer = UBound(MemoryData)
        For i As Integer = iFirst To iLast
            MemoryData(i) = MemoryNew
        Next i

        RaiseEvent evDataClear()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Channels are split by "|" and fields by ":" in the order release, name, fVFO, dfTx, mode,
    ''' CTCSS. A channel missing from the message is reset, and entries past the twelfth are
    ''' ignored.
    ''' </summary>
    Friend Sub SetMemoryAll(ByVal Data As String)
        Dim sData As New clsStringSplit(Data, "|"c)
        For i As Integer = LBound(MemoryData) To UBound(MemoryData)
            With MemoryData(i)
                If sData.IsExist(i) Then
                    Dim sUData As New clsStringSplit(sData.GetStr(i), ":"c)
                    .Release = sUData.GetBool(0)
                    .Name = sUData.GetStr(1)
                    .fVFO = CUInt(sUData.GetInt(2))
                    .dfTx = sUData.GetInt(3)
                    .Mode = CType(sUData.GetInt(4), eMode)
                    .CTCSS = CUShort(sUData.GetInt(5))
                Else
                    .Release = False
                    .Name = String.Empty
                    .fVFO = 0
                    .dfTx = 0
                    .Mode = eMode.LSB
                    .CTCSS = 0
                End If
            End With
        Next i

        RaiseEvent evDataNew()
    End Sub

    Friend Function String2Mode(ByVal Data As String) As eMode
        ' Text must match the names exactly; anything else, including lowercase, gives FM.
        Select Case Data
            Case "USB" : Return eMode.USB
            Case "LSB" : Return eMode.LSB
            Case "CW" : Return eMode.CW
            Case "CW_R" : Return eMode.CW_R
            Case "AM" : Return eMode.AM
            Case "FM" : Return eMode.FM
            Case Else
                Return eMode.FM
        End Select
    End Function

    Friend Function Mode2String(ByVal Release As Boolean, ByVal Data As eMode) As String
        ' Unreleased channels and negative mode values give empty text. Otherwise the enum name is
        ' returned, which String2Mode reads back for the six listed modes.
        If Release And Data >= 0 Then
            Return Data.ToString
        Else
            Return String.Empty
        End If
    End Function

    Friend Function CTCSS_Index2Value(ByVal Index As Integer) As UShort
        ' Out-of-range indexes give 0, the same as index 0.
        If ((Index >= LBound(CTCSS_Value)) And (Index <= UBound(CTCSS_Value))) Then
            Return CTCSS_Value(Index)
        Else
            Return 0
        End If
    End Function

    Friend Function CTCSS_Value2Index(ByVal Value As UShort) As Integer
        Dim iFirst, iLast As Integer
        iFirst = LBound(CTCSS_Value)
        iLast = UBound(CTCSS_Value)
        Dim i As Integer = iFirst
        ' Searches linearly. A value not in the table returns 51, one past the last index, while
        ' 719 returns 3.
        While (i <= iLast)
            If (Value = CTCSS_Value(i)) Then Exit While
            i += 1
        End While

        Return i
    End Function

    Friend ReadOnly Property CTCSS_Code() As UShort()
        Get
            ' Returns the array itself, so a caller changing an element changes the table here
            ' too.
            Return CTCSS_Value
        End Get
    End Property

    Friend ReadOnly Property DataCount() As Integer
        Get
            Return MemoryData.Count
        End Get
    End Property

    Friend Function GetName(ByVal Channel As Integer) As String
        If ((Channel >= LBound(MemoryData)) And _
            (Channel <= UBound(MemoryData))) Then
            Return MemoryData(Channel).Name
        Else
            Return String.Empty
        End If
    End Function

    Friend Function GetData(ByVal Channel As Integer) As strucMemory
        If ((Channel >= LBound(MemoryData)) And _
        (Channel <= UBound(MemoryData))) Then
            Return MemoryData(Channel)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' evNameChanged fires on every successful store, even when the name is unchanged.
    ''' </summary>
    Friend Function SetData(ByVal Channel As Integer, ByVal Data As strucMemory) As Boolean
        If ((Channel >= LBound(MemoryData)) And _
            (Channel <= UBound(MemoryData))) Then
            MemoryData(Channel) = Data
            RaiseEvent evNameChanged(Channel, MemoryData(Channel).Name)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only when all six fields are equal.
    ''' </summary>
    Private Function CheckData(ByRef Data1 As strucMemory, ByRef Data2 As strucMemory) As Boolean
        Return ((Data1.Release = Data2.Release) And _
                (Data1.Name = Data2.Name) And _
                (Data1.fVFO = Data2.fVFO) And _
                (Data1.dfTx = Data2.dfTx) And _
                (Data1.Mode = Data2.Mode) And _
                (Data1.CTCSS = Data2.CTCSS))
    End Function
#End Region

End Class
