' Shows a red, yellow or green traffic-light image taken from its ImageList, starting at red.
Option Explicit On
Option Strict On
Public Class ctlAmpel
    Public Enum eState
        Red
        Yellow
        Green
    End Enum
    Private lcState As eState
    Public Sub New()
        InitializeComponent()
        Me.State = eState.Red
    End Sub
    Public Property State As eState
        Get
            Return lcState
        End Get
        Set(ByVal value As eState)
            ' The new image is assigned before the previous one is disposed. Values outside the
            ' enum fall back to image 0, the red one.
            lcState = value
            Dim oldImage As Image = Me.PBox_Ampel.Image
            Me.PBox_Ampel.Image = GetAmpelImage(lcState)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End Set
    End Property
    Private Function GetAmpelImage(ByVal State As eState) As Image
        Select Case State
            Case eState.Red
                Return Me.ImageList.Images(0)
            Case eState.Yellow
                Return Me.ImageList.Images(1)
            Case eState.Green
                Return Me.ImageList.Images(2)
            Case Else
                Return Me.ImageList.Images(0)
        End Select
    End Function
End Class
