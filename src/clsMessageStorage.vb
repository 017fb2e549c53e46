' Keeps a list of received messages and passes each one to subscribers of evNewMessage. SetMessage
' stores a message and announces it at once, and GetAllMessages replays the stored ones through
' the same event. Clear only empties the list, so subscribers are not told about it.
Option Strict On
Option Explicit On

Friend Class clsMessageStorage
    Friend Structure strucMessage
        Friend Time As Date
        Friend Direction As Boolean
        Friend Source As String
        Friend Data As String
    End Structure

    Friend Delegate Sub evNewMessageEventHandler(ByVal ColorInfo As Boolean, ByVal Time As Date, ByVal Direction As Boolean, ByVal Source As String, ByVal Data As String)
    Friend Event evNewMessage As evNewMessageEventHandler

    Private arMessage As ArrayList

    Friend Sub New()
        arMessage = New ArrayList
    End Sub

    '  Neue Meldung aufnehmen
    Friend Sub SetMessage(ByVal ColorInfo As Boolean, ByVal Time As Date, ByVal Direction As Boolean, ByVal Source As String, ByVal Data As String)
        Dim myMsg As strucMessage
        myMsg.Time = Time
        myMsg.Direction = Direction
        myMsg.Source = Source
        myMsg.Data = Data
        ' Only these four fields are kept, so ColorInfo reaches subscribers only in the
        ' announcement raised just below.
        arMessage.Add(myMsg)
        RaiseEvent evNewMessage(ColorInfo, Time, Direction, Source, Data)
    End Sub

    '  Gespeicherte Meldungen löschen
    Friend Sub Clear()
        arMessage.Clear()
    End Sub

    '   Aufruf zurückgeben aller vorher empfangen Meldungen
    Friend Sub GetAllMessages()
        Dim myMsg As strucMessage
        For i As Integer = 0 To arMessage.Count - 1
            myMsg = CType(arMessage.Item(i), strucMessage)
            ' Replayed messages always carry ColorInfo False, because the original flag was never
            ' stored.
            RaiseEvent evNewMessage(False, myMsg.Time, myMsg.Direction, myMsg.Source, myMsg.Data)
        Next
    End Sub

End Class
