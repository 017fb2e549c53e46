''' <summary>
''' Table-driven CRC-32 over a part of a byte array, with the polynomial given (reflected form,
''' start value and final XOR &HFFFFFFFF). clsStationList and clsUploadData compare the result
''' with the UInt32 stored in the last 4 bytes of the data.
''' </summary>
Friend Class clsCRC32

    Private ReadOnly CRC_Table(255) As UInteger

    Friend Sub New(ByVal Polynom As UInteger)
        For i As Integer = 0 To 255
            Dim Value As UInteger = CUInt(i)
            For Bit As Integer = 1 To 8
                If (Value And 1UI) <> 0 Then
                    Value = (Value >> 1) Xor Polynom
                Else
                    Value >>= 1
                End If
            Next
            CRC_Table(i) = Value
        Next
    End Sub

    Friend Function CalculateChecksum(ByVal Data() As Byte, ByVal Offset As Integer, ByVal Count As Integer) As UInteger
        Dim CRC As UInteger = &HFFFFFFFFUI
        For i As Integer = Offset To Offset + Count - 1
            CRC = (CRC >> 8) Xor CRC_Table(CInt((CRC Xor Data(i)) And &HFFUI))
        Next
        Return CRC Xor &HFFFFFFFFUI
    End Function

End Class
