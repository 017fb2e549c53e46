''' <summary>
''' Shows a value as a filled bar by sizing and placing the child label LabBar inside the control,
''' growing upward from the bottom when vertical or rightward from the left when horizontal. Every
''' property that affects the fill, and every resize, ends in CalculateBar, which scales the bar by
''' Value / MaxValue.
''' </summary>
Public Class ctlTrackBarHV

    Enum eOrientierung As Integer

        vertikal
        horizontal

    End Enum

    Dim lcOrientierung As eOrientierung = eOrientierung.vertikal
    Dim lcMaxValue As Integer = 100
    Dim lcValue As Integer = lcMaxValue / 2

    Sub New()

        InitializeComponent()
        Me.BackColor = Color.Transparent

    End Sub

    Property Orientierung() As eOrientierung
        Set(ByVal value As eOrientierung)
            ' Switching orientation swaps width and height, so a tall bar becomes a wide one of
            ' the same size.
            If Orientierung <> value Then
                lcOrientierung = value
                Dim Buffer As Integer = Me.Height
                Me.Height = Me.Width
                Me.Width = Buffer
                CalculateBar()
            End If
        End Set
        Get
            Return lcOrientierung
        End Get
    End Property

    Property Value_BackColor() As Color
        Set(ByVal value As Color)
            LabBar.BackColor = value
        End Set
        Get
            Return LabBar.BackColor
        End Get
    End Property

    Property MaxValue() As Integer
        Set(ByVal value As Integer)
            ' Values below 1 become 1, which keeps the division in CalculateBar away from zero.
            If value < 1 Then
                value = 1
            End If
            lcMaxValue = value
            CalculateBar()
        End Set
        Get
            Return lcMaxValue
        End Get
    End Property

    Property Value() As Integer
        Set(ByVal value As Integer)
            If value <> lcValue Then
                ' Only the upper bound is enforced here.
                If value > MaxValue Then
                    lcValue = MaxValue
                Else
                    lcValue = value
                End If
                CalculateBar()
            End If
        End Set
        Get
            Return lcValue
        End Get
    End Property

    Private Sub ctlTrackBarV_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        CalculateBar()
    End Sub

    Private Sub CalculateBar()

        If Orientierung = eOrientierung.vertikal Then
            Dim Position As New Point

            ' The fill grows upward from the bottom: height 200 with Value 25 and MaxValue 100
            ' puts the top at 200 * 0.75 = 150, leaving a 50-pixel bar.
            Position.Y = Me.Height * (1 - CSng(Value) / CSng(MaxValue))
            LabBar.Width = Me.Width
            LabBar.Height = Me.Height - Position.Y
            LabBar.Location = Position
        ElseIf Orientierung = eOrientierung.horizontal Then
            Dim Position As New Point
            ' The fill grows from the left edge: width 200 with Value 25 of 100 gives a 50-pixel
            ' bar.
            LabBar.Width = Me.Width * (CSng(Value) / CSng(MaxValue))
            LabBar.Height = Me.Height
            LabBar.Location = Position

        End If

    End Sub

End Class
