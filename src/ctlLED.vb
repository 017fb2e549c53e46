''' <summary>
''' Shows an on/off indicator by placing one image from ImageList_LED into PBox, chosen by the
''' current state and color; the Color and State setters redraw only when their value changes, and a
''' mouse press on the picture is raised as evMouseDown.
''' </summary>
Public Class ctlLED
#Region "Private Interface"
    Private lcState As Boolean
    Private lcColor As eLedColor
#End Region

#Region "Public Interface"
    Public Enum eLedColor
        LedRed = 0
        LedYellow
        LedGreen
    End Enum
    Public Event evMouseDown()

    Public Sub New()
        Call InitializeComponent()
        ' Both fields still hold their defaults (False, LedRed), so the off image at index 0
        ' appears first.
        Call Display(lcState, lcColor)
    End Sub

    Public Property Color() As eLedColor
        Get
            Color = lcColor
        End Get
        Set(ByVal value As eLedColor)
            If lcColor <> value Then
                lcColor = value
                Call Display(lcState, lcColor)
            End If
        End Set
    End Property

    Public Property State() As Boolean
        Get
            State = lcState
        End Get
        Set(ByVal value As Boolean)
            If lcState <> value Then
                lcState = value
                Call Display(lcState, lcColor)
            End If
        End Set
    End Property
#End Region

#Region "Private Implementation"
    ''' <summary>
    ''' When on, colors 0–2 pick images 2–4 (LedYellow shows image 3); when off, image 0 is shown
    ''' whatever the color; any other color value keeps the previous image.
    ''' </summary>
    Private Sub Display(ByVal State As Boolean, ByVal Color As eLedColor)
        If State Then
            Select Case Color
                Case 0
                    PBox.Image = ImageList_LED.Images(2)
                Case 1
                    PBox.Image = ImageList_LED.Images(3)
                Case 2
                    PBox.Image = ImageList_LED.Images(4)
            End Select
        Else
            PBox.Image = ImageList_LED.Images(0)
        End If
    End Sub

    Private Sub PBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBox.MouseDown
        RaiseEvent evMouseDown()
    End Sub
#End Region
End Class
