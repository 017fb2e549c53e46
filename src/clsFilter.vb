''' <summary>
''' Smooths a stream of byte samples with a moving average. ReDim Data(Length) is inclusive, so it
''' allocates Length+1 slots. Each Value call writes the sample into a circular buffer, wraps the
''' write index and returns the integer mean of all slots. Slots not yet written count as zero, so
''' with Length 3 a first sample of 100 returns 100 \ 4 = 25.
''' </summary>
Public Class clsFilter
#Region "Declarations"

    Private ReadOnly Data() As Byte
    Private WriteIndex As UShort
#End Region

#Region "Functions"

    Sub New(ByVal Length As UShort)

        ReDim Data(Length)

        WriteIndex = LBound(Data)

    End Sub
#End Region

#Region "Public Functions"

    Public Function Value(ByVal ValueData As Byte) As Byte

        Dim Index As UShort

        Dim Summ As ULong = 0
        Dim Ret As Byte

        'Wert übernehmen
        Data(WriteIndex) = ValueData
        If WriteIndex >= UBound(Data) Then
            WriteIndex = LBound(Data)
        Else
            WriteIndex += 1
        End If

        For Index = LBound(Data) To UBound(Data)
            Summ += Data(Index)
        Next

        'Das Ergebnis ist der Mittelwert....
        Ret = CByte(Summ \ (UBound(Data) - LBound(Data) + 1))

        Value = Ret

    End Function
#End Region

End Class
