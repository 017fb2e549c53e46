''' <summary>
''' Stores, per connection, its type and the list of its active antennas, and decodes packed
''' selection bytes against that store. A caller empties it with ClearData, adds connections with
''' Anschluss_Add in index order, then calls DataComplete to pass the list to evNewData listeners.
''' In a selection byte, bits 4 and 5 hold the connection index, which is the position in
''' AnschlussData, and bits 0 to 2 hold an antenna number.
''' </summary>
Friend Class clsAntenne

    Friend Event evClearData()
    Friend Event evNewData(ByVal Data As ArrayList)

    Private AnschlussData As New ArrayList

    Friend Sub ClearData()
        AnschlussData.Clear()
        RaiseEvent evClearData()
    End Sub

    ''' <summary>
    ''' Get returns the live list, and DataComplete hands that same list to listeners. Set empties
    ''' the old list, also for anyone still holding it, and keeps a shallow clone of the value.
    ''' </summary>
    Friend Property Data() As ArrayList
        Get
            Return AnschlussData
        End Get

        Set(ByVal Value As ArrayList)
            AnschlussData.Clear()
            AnschlussData = CType(Value.Clone, ArrayList)
        End Set
    End Property

    ''' <summary>
    ''' Expects "type:entries", with entries split by ";" and each entry as "active,name,rotor".
    ''' Only active entries are kept, each with its entry number i. If entries 0 and 2 of three are
    ''' active, they are stored with Index 0 and 2 at list positions 0 and 1.
    ''' </summary>
    Friend Sub Anschluss_Add(ByVal Data As String)
        Dim AntData As strucAntData
        Dim Para As New strucAnschlussData(0)
        Dim SplitAnsData As New clsStringSplit(Data, ":"c)

        Para.Type = CType(SplitAnsData.GetInt(0), eAnschlussType)

        Dim SplitData As New clsStringSplit(SplitAnsData.GetStr(1), ";"c)
        For i As Integer = SplitData.LowerIndex To SplitData.UpperIndex
            Dim SplitUnterData As New clsStringSplit(SplitData.GetStr(i), ","c)
            If SplitUnterData.GetBool(0) Then
                'Only Data for Active Antennas
                AntData.Index = CInt(i)
                AntData.Name = SplitUnterData.GetStr(1)
                AntData.RotorSelect = SplitUnterData.GetInt(2)
                Para.AntData.Add(AntData)
            End If
        Next

        AnschlussData.Add(Para)
    End Sub

    Friend Sub DataComplete()
        RaiseEvent evNewData(Data)
    End Sub

    Friend ReadOnly Property NumberOfAnschluss() As Integer
        Get
            Return AnschlussData.Count
        End Get
    End Property

    Friend Function GetAnschlussType(ByVal AntSelect As Byte) As eAnschlussType
        ' Bits 4 and 5 give connection 0 to 3, so &H1B gives 1. A connection that is not stored
        ' gives NoActive.
        Dim Index As Integer = (AntSelect And &H30) >> 4
        If (Index < AnschlussData.Count) Then
            Return CType(AnschlussData.Item(Index), strucAnschlussData).Type
        Else
            Return eAnschlussType.NoActive
        End If
    End Function

    Friend Function GetAnsData(ByVal AntSelect As Byte) As strucAnschlussData
        Dim Index As Integer = (AntSelect And &H30) >> 4
        If (Index < AnschlussData.Count) Then
            Return CType(AnschlussData.Item(Index), strucAnschlussData)
        Else
            Return Nothing
        End If
    End Function

    Friend Function GetAntData(ByVal AntSelect As Byte) As strucAntData
        Dim IndexAnschluss As Integer = (AntSelect And &H30) >> 4
        ' Bits 0 to 2 are a position in the active list, not an entry number. Out-of-range input
        ' gives a default structure.
        Dim IndexAntenne As Integer = (AntSelect And &H7)
        If (IndexAnschluss < AnschlussData.Count) Then
            Dim oAnschlussData As strucAnschlussData = CType(AnschlussData.Item(IndexAnschluss), strucAnschlussData)
            If (IndexAntenne < oAnschlussData.AntData.Count) Then
                Return CType(oAnschlussData.AntData.Item(IndexAntenne), strucAntData)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Friend Function Ant2DispIndex(ByVal AntIdx As Byte) As Byte
        Dim IndexAnschluss As Integer = (AntIdx And &H30) >> 4
        Dim IndexAntenne As Integer = (AntIdx And &H7)
        ' Needs bit 3 set. It finds the active antenna whose entry number equals bits 0 to 2 and
        ' returns the connection bits with that antenna's list position. With entries 0 and 3
        ' active on connection 1, &H1B gives &H11. Bit 3 is dropped, and no match gives 0.
        If (AntIdx And &H8) <> 0 And (IndexAnschluss < AnschlussData.Count) Then
            Dim oAnschlussData As strucAnschlussData = CType(AnschlussData.Item(IndexAnschluss), strucAnschlussData)
            For i As Integer = 0 To oAnschlussData.AntData.Count - 1
                If CType(oAnschlussData.AntData.Item(i), strucAntData).Index = IndexAntenne Then
                    Return CByte((AntIdx And &H30) Or i)
                End If
            Next i

            Return 0
        Else
            Return 0
        End If
    End Function

    Friend Function Disp2AntIndex(ByVal DispIdx As Byte) As Byte
        ' Reverse mapping: with the same data, &H11 gives position 1, which is entry 3, so the
        ' result is &H13, without bit 3. Out-of-range input gives 0.
        Dim IndexAnschluss As Integer = (CByte((DispIdx >> 4)) And &H3)
        Dim IndexAntenne As Integer = (DispIdx) And &H7
        If (IndexAnschluss < AnschlussData.Count) Then
            Dim oAnschlussData As strucAnschlussData = CType(AnschlussData.Item(IndexAnschluss), strucAnschlussData)
            If (IndexAntenne < oAnschlussData.AntData.Count) Then
                Dim IndexTemp As Integer = DispIdx And &H30
                Return CByte(IndexTemp Or (CType(oAnschlussData.AntData.Item(IndexAntenne), strucAntData).Index))
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function


    Friend Structure strucAnschlussData
        Dim Type As eAnschlussType
        Dim AntData As ArrayList
        ''' <summary>
        ''' The argument is unused. This constructor exists to create the AntData list that
        ''' Anschluss_Add fills.
        ''' </summary>
        Friend Sub New(ByVal Dummy As Integer)
            AntData = New ArrayList
        End Sub
    End Structure

    Friend Enum eAnschlussType As Integer
        NoActive = 0
        Transceiver = 1
        ExpertPA = 2
        SwitchExternal = 3
    End Enum

    Friend Structure strucAntData
        Dim Index As Integer
        Dim Name As String
        Dim RotorSelect As Integer
    End Structure

End Class
