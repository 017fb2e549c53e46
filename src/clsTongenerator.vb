''' <summary>
''' Generates a sine tone as 16-bit samples at 8000 samples per second into a caller's byte buffer.
''' Setting Frequenz computes the phase step that GetData uses, and Pegel scales amplitude within 0
''' to 1. GetData moves a level by 2 per sample toward 80 when enabled or toward 0 when not, fading
''' the tone in and out, and resets its phase once the level reaches 0.
''' </summary>
Class clsTonGenerator
    Private lcFrequenz As UInt16
    Private lcPegel As Double = 1 '0...1
    Private IndexTakt As UInt64
    Private Konst As Double
    Friend Event evFrequenz(ByVal Frequ As UInt16) 'EVENTDESCRIPTION: Neue Frequenz eingestellt

    Friend Property Frequenz() As UInt16
        Get
            Return lcFrequenz
        End Get
        Set(ByVal value As UInt16)
            lcFrequenz = value
            ' Phase step per sample, e.g. 1000 Hz gives 2π·1000/8000 ≈ 0.785 rad.
            Konst = (System.Math.PI * 2 / 8000) * lcFrequenz '8000 Abtastwerte pro Sekunde
            RaiseEvent evFrequenz(lcFrequenz)
        End Set
    End Property
    Friend Property Pegel() As Double
        Get
            Return lcPegel
        End Get
        Set(ByVal value As Double)
            If value >= 0 And value <= 1 Then
                lcPegel = value
            End If
        End Set
    End Property
    Friend Sub GetData(ByRef Data() As Byte, Optional ByVal Enable() As Boolean = Nothing)
        Static Level As Byte = 0
        Dim bIndex As Integer
        Dim bWert(1) As Byte
        Dim ts As Boolean
        For bIndex = LBound(Data) To UBound(Data) Step 2
            If IsNothing(Enable) Then
                ts = True
            Else
                ts = Enable(CInt(bIndex \ CLng(Data.Length / Enable.Length))) 'Zuordnung zum Paket
            End If
            If ts Then
                If Level < 80 Then Level += CByte(2)
            Else
                If Level > 0 Then Level -= CByte(2)
            End If
            ' Peak amplitude is Pegel*80*400, at most 32000.
            bWert = BitConverter.GetBytes(CShort(Pegel * (Level * 400) * Math.Sin(Konst * IndexTakt)))
            Data(bIndex) = bWert(0)
            Data(bIndex + 1) = bWert(1)
            If Level > 0 Then IndexTakt += 1 Else IndexTakt = 0
        Next
    End Sub

End Class
