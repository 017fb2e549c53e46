''' <summary>
''' Smooths integer readings per key with a moving average. Add gives a key a fixed ring buffer,
''' SetValue writes into it, GetValue averages the filled slots, and NewValue fires only when that
''' average changes. SetValue does nothing for a key that was never added, and adding an existing
''' key makes the Hashtable throw.
''' </summary>
Public Class clsResponse

    Private ReadOnly lcBufferSize As UInt16

    Private Structure sResponseInfo
        Public Counter As Integer
        Public Index As Integer
        Public Values() As Integer
    End Structure

    Private htClientResponse As Hashtable
    Sub New(ByVal BufferSize As UInt16)
        htClientResponse = New Hashtable
        lcBufferSize = BufferSize
    End Sub

    Sub SetValue(ByVal Key As Integer, ByVal Value As Integer)
        Dim lcOldValue As Integer = GetValue(Key)
        If htClientResponse.ContainsKey(Key) Then
            ' sResponseInfo is a structure, so this is a copy. Values is an array and is shared,
            ' but the Counter and Index changes only take effect after the write-back below.
            Dim lcResInf As sResponseInfo = DirectCast(htClientResponse(Key), sResponseInfo)
            lcResInf.Values(lcResInf.Index) = Value

            ' Counter grows until it equals the slot count, then stays there; with 5 slots it goes
            ' 1 to 5 and holds at 5.
            If lcResInf.Counter < UBound(lcResInf.Values) - LBound(lcResInf.Values) + 1 Then
                lcResInf.Counter += 1
            End If

            If lcResInf.Index < UBound(lcResInf.Values) Then
                lcResInf.Index += 1
            Else
                lcResInf.Index = LBound(lcResInf.Values)
            End If

            htClientResponse(Key) = lcResInf

            Dim lcNewValue As Integer = GetValue(Key)
            If lcOldValue <> lcNewValue Then
               RaiseEvent NewValue(Key, GetValue(Key))
            End If

        End If
    End Sub

    Function GetValue(ByVal Key As Integer) As Integer
        Dim Sum As Integer = 0

        If htClientResponse.ContainsKey(Key) Then
            Dim lcResInf As sResponseInfo = DirectCast(htClientResponse(Key), sResponseInfo)

            If lcResInf.Counter > 0 Then
                ' Slots fill from index 0, and Counter stops at the slot count, so the first
                ' Counter slots are exactly the written ones, or the whole ring once it is full.
                For i As Integer = LBound(lcResInf.Values) To lcResInf.Counter - 1
                    Sum += lcResInf.Values(i)
                Next
                ' Division is floating point and CInt rounds half to even: readings 3 and 4 give
                ' 3.5, returned as 4, while 1 and 2 give 1.5, returned as 2.
                Return CInt(Sum / lcResInf.Counter)
            End If

        End If

        Return 0
    End Function

    Sub Add(ByVal Key As Integer)
        Dim lcResInf As sResponseInfo

        ' ReDim takes the upper bound, so the ring holds BufferSize + 1 slots; a BufferSize of 4
        ' gives indices 0 to 4.
        ReDim lcResInf.Values(lcBufferSize)
        lcResInf.Index = LBound(lcResInf.Values)
        lcResInf.Counter = 0
        htClientResponse.Add(Key, lcResInf)
    End Sub

    Sub Remove(ByVal ID As Integer)
        htClientResponse.Remove(ID)
    End Sub

    Sub Clear()
        htClientResponse.Clear()
    End Sub

    Public Event NewValue(ByVal Key As Integer, ByVal Data As Integer)

End Class
