''' <summary>
''' Display-only readout of VFO B: Data is shown with the digit groups of ctlFreqVFO
''' (points before the last two and the last five digits).
''' </summary>
Public Class ctlFrequVFO_B
    Inherits Label

    Private lcFrequ As Int64

    Public Sub New()
        TextAlign = ContentAlignment.MiddleLeft
        Data = 0
    End Sub

    <System.ComponentModel.Browsable(True)>
    Public Property Data() As Int64
        Get
            Return lcFrequ
        End Get
        Set(ByVal Value As Int64)
            lcFrequ = Value
            Text = (Value \ 100000).ToString() & "." & ((Value \ 100) Mod 1000).ToString("000") & "." & (Value Mod 100).ToString("00")
        End Set
    End Property

End Class
