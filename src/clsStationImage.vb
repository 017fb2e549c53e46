' Assembles an encoded image from chunks. ImageInit sizes the buffer, ImageData appends each chunk
' in order, and ImageComplete decodes the bytes into a Bitmap and raises NewImage. Clear drops the
' image and raises NewImage with Nothing.
Imports System.IO
Imports System.Drawing

Friend Class clsStationImage

    ' Constructor
    Dim arImage As Byte() = Nothing
    Dim arIndex As Integer
    Dim StationImage As Bitmap
    Public Sub New()

    End Sub

#Region " Methods "

    ' Methods
    Friend Event NewImage(ByRef StationImage As Bitmap)
    Friend Sub Clear()
        arIndex = 0
        StationImage = Nothing
        RaiseEvent NewImage(StationImage)
    End Sub
    Friend Sub ImageInit(ByVal ImageSize As Integer)
        arIndex = 0
        ReDim arImage(Math.Max(ImageSize, 0) - 1)
    End Sub
    Friend Sub ImageData(ByRef Data As Byte())
        If Data Is Nothing OrElse arImage Is Nothing Then Return
        ' A chunk that would run past the buffer is dropped whole, and arIndex stays unchanged.
        If arIndex < 0 OrElse Data.Length > arImage.Length - arIndex Then Return
        Array.Copy(Data, 0, arImage, arIndex, Data.Length)
        arIndex += Data.Length
    End Sub
    Friend Sub ImageComplete()
        Using ms As MemoryStream = New MemoryStream(arImage)
            Using tmp As Bitmap = New Bitmap(ms)
                ' The copy lets the stream be disposed, because a Bitmap built from a stream needs
                ' that stream open for its lifetime.
                StationImage = New Bitmap(tmp)
            End Using
        End Using
        RaiseEvent NewImage(StationImage)
    End Sub

    ' Properties
    Friend ReadOnly Property Image() As Bitmap
        Get
            Dim retValue As Bitmap
            retValue = StationImage
            Return (retValue)
        End Get
    End Property

#End Region

End Class
