''' <summary>
''' A user control that pairs a two-image selection toggle with a text value shown either as a
''' read-only label or as an editable text box. The Selected property keeps lcSelected and the
''' visibility of the two picture boxes in step. Clicks on either picture box flip the selection and
''' raise evSelectedChanged, but only while SelectChangeEnabled is true. LabText writes one string
''' to the label, the text box and the box's Tag, and that Tag then acts as the last committed value
''' for raising evTextChanged.
''' </summary>
Public Class ctlSelectProperty
    Public Event evSelectedChanged(ByVal Data As Boolean)
    Public Event evTextChanged(ByVal Data As String)

    Private lcSelectChangeEnabled As Boolean
    Private lcSelected As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lcSelected = PBox_Selected.Visible

    End Sub

    Public Property Selected() As Boolean
        Get
            Return lcSelected
        End Get
        Set(ByVal Value As Boolean)
            lcSelected = Value
            PBox_Selected.Visible = Value
            ' Exactly one picture box is visible at a time, so a click always lands on the image
            ' that shows the current state.
            PBox_Unselected.Visible = Not Value
        End Set
    End Property

    Public Property LabText() As String
        Get
            Return Lab_Text.Text
        End Get
        Set(ByVal Value As String)
            Lab_Text.Text = Value
            TextBox.Text = Value
            TextBox.Tag = Value
        End Set
    End Property

    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.LostFocus
        ' Tag holds the last committed text, so leaving the box unchanged raises nothing, and
        ' updating Tag before raising stops the same edit from firing again on the next focus
        ' loss.
        If TextBox.Text <> TextBox.Tag Then
            TextBox.Tag = TextBox.Text
            RaiseEvent evTextChanged(TextBox.Text)
        End If
    End Sub

    Public Enum enTextMode As Integer
        eLable = 0
        eTextBox
    End Enum
    Public Property TextMode() As enTextMode
        Get
            ' The mode is not stored; it is derived from the label's visibility.
            If Lab_Text.Visible Then
                Return enTextMode.eLable
            Else
                Return enTextMode.eTextBox
            End If
        End Get
        Set(ByVal Value As enTextMode)
            Select Case Value
                Case enTextMode.eLable
                    Lab_Text.Visible = True
                    TextBox.Visible = False

                ' Any value other than eLable, including an undefined integer, selects text box
                ' mode.
                Case Else
                    Lab_Text.Visible = False
                    TextBox.Visible = True

            End Select
        End Set
    End Property

    Public Property TextChangeEnable() As Boolean
        Get
            Return TextBox.Enabled
        End Get
        Set(ByVal Value As Boolean)
            TextBox.Enabled = Value
        End Set
    End Property

    Private Sub ctlSelectProperty_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Each control is stretched to one pixel short of the right edge; for example, a width of
        ' 200 with the text box at X 30 gives a box width of 169.
        TextBox.Width = Me.Size.Width - TextBox.Location.X - 1
        Lab_Text.Width = Me.Size.Width - Lab_Text.Location.X - 1
    End Sub

    Public Property TextColor() As System.Drawing.Color
        Get
            Return TextBox.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            TextBox.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' lcSelectChangeEnabled starts as False, so clicks do nothing until this is set.
    ''' </summary>
    Public Property SelectChangeEnabled() As Boolean
        Get
            Return lcSelectChangeEnabled
        End Get
        Set(ByVal Value As Boolean)
            lcSelectChangeEnabled = Value
            ' The background colour is the only visible cue of whether clicks will toggle the
            ' selection.
            If lcSelectChangeEnabled Then
                PBox_Selected.BackColor = System.Drawing.Color.White
                PBox_Unselected.BackColor = System.Drawing.Color.White
            Else
                PBox_Selected.BackColor = System.Drawing.Color.Transparent
                PBox_Unselected.BackColor = System.Drawing.Color.Transparent
            End If
        End Set
    End Property

    Private Sub PBox_Selected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBox_Selected.Click
        If SelectChangeEnabled Then
            ' Setting the property rather than the field also swaps which picture box is visible,
            ' and the event then carries the new value.
            Selected = Not Selected
            RaiseEvent evSelectedChanged(Selected)
        End If
    End Sub

    Private Sub PBox_Unselected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBox_Unselected.Click
        If SelectChangeEnabled Then
            Selected = Not Selected
            RaiseEvent evSelectedChanged(Selected)
        End If
    End Sub

    Public Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return TextBox.CharacterCasing
        End Get
        Set(ByVal Value As System.Windows.Forms.CharacterCasing)
            TextBox.CharacterCasing = Value
        End Set
    End Property
End Class
