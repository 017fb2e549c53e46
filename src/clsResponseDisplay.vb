''' <summary>
''' Wraps one Boolean and raises Change with the new value only when a write actually changes it, so
''' writing the same value twice raises the event once.
''' </summary>
Public Class clsResponseDisplay

    Friend Event Change(ByVal Enable As Boolean)

    Private lcData As Boolean

    Sub New(ByVal Data As Boolean)
        lcData = Data
    End Sub

    Friend Property Data() As Boolean
        Get
            Return lcData
        End Get
        Set(ByVal Value As Boolean)
            If Not lcData = Value Then
                lcData = Value
                RaiseEvent Change(Value)
            End If
        End Set
    End Property

End Class
