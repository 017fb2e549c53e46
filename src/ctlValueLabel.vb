''' <summary>
''' Displays a Single value with a format string and unit text in an inner Label that is kept at the
''' same size, colors and font as the control itself. Each of Valid, Value, Unit and Format rebuilds
''' the text through RefreshDisplay, but only when the new setting differs from the current one.
''' Clicks on the inner label are passed on as evLabelClick.
''' </summary>
Public Class ctlValueLabel

    ''' <summary>
    ''' Copies the appearance once on load; the changed handlers below keep it in sync afterwards.
    ''' </summary>
    Private Sub ctlValueLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Label.Size = Me.Size
        Label.ForeColor = Me.ForeColor
        Label.BackColor = Me.BackColor
        Label.Font = Me.Font

    End Sub

    Private Sub ctlValueLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Label.Size = Me.Size
    End Sub

    Private Sub ctlValueLabel_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        Label.ForeColor = Me.ForeColor
    End Sub

    Private Sub ctlValueLabel_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Label.BackColor = Me.BackColor
    End Sub

    Private Sub ctlValueLabel_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Label.Font = Me.Font
    End Sub

    Dim lcValid As Boolean
    Dim lcValue As Single
    Dim lcUnit As String
    ''' <summary>
    ''' The default format rounds to a whole number without group separators.
    ''' </summary>
    Dim lcFormat As String = "###0"

    Public Event evLabelClick()

    Property Valid() As Boolean
        Set(ByVal value As Boolean)
            If value <> Valid Then
                lcValid = value
                RefreshDisplay()
            End If
        End Set

        Get
            Return lcValid
        End Get
    End Property

    Property Value() As Single
        Set(ByVal newValue As Single)
            ' Assigning an equal value skips the refresh.
            If newValue <> Value Then
                lcValue = newValue
                RefreshDisplay()
            End If
        End Set

        Get
            Return lcValue
        End Get
    End Property

    Property Unit() As String
        Set(ByVal value As String)
            If value <> Unit Then
                lcUnit = value
                RefreshDisplay()
            End If
        End Set
        Get
            Return lcUnit
        End Get
    End Property

    Property Format() As String
        Set(ByVal value As String)
            If value <> Format Then
                lcFormat = value
                RefreshDisplay()
            End If
        End Set
        Get
            Return lcFormat
        End Get
    End Property

    Private Sub RefreshDisplay()

        ' With Format ###0 and Unit V, a Value of 12.6 shows as 13 V; while Valid is False only
        ' the unit is shown.
        If Valid Then
            Label.Text = Value.ToString(Format) & " " & Unit
        Else
            Label.Text = Unit
        End If

    End Sub

    Private Sub Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label.Click

        RaiseEvent evLabelClick()

    End Sub


End Class
