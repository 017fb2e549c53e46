''' <summary>
''' Combines three text boxes into one entry for a call with an optional prefix and suffix, and
''' exposes each box's text through a property. evInputFinish carries all three texts and is raised
''' when Enter is pressed in any box, or when focus has left all three boxes. A slash label beside
''' the prefix or suffix box is shown only while that box holds text.
''' </summary>
Public Class ctlCallField
    Public Event evInputFinish(ByVal UserCall As String, ByVal Präfix As String, ByVal Suffix As String)

    ''' <summary>
    ''' The setter paints all three boxes, but the getter reads only the main call box, so a colour
    ''' set on the prefix or suffix box alone is not reported.
    ''' </summary>
    Public Property FieldBackColor() As Color
        Get
            FieldBackColor = TBox_Call.BackColor
        End Get

        Set(ByVal value As Color)
            TBox_Call.BackColor = value
            TBox_CallPraefix.BackColor = value
            TBox_CallSuffix.BackColor = value
        End Set

    End Property

    Public ReadOnly Property RootLocation() As Point
        Get
            RootLocation = TBox_Call.Location
        End Get
    End Property

    Public Property UserCall() As String
        Get
            UserCall = TBox_Call.Text
        End Get

        Set(ByVal value As String)
            TBox_Call.Text = value
        End Set
    End Property

    Public Property CallPraefix() As String
        Get
            CallPraefix = TBox_CallPraefix.Text
        End Get

        Set(ByVal value As String)
            TBox_CallPraefix.Text = value
        End Set
    End Property

    Public Property CallSuffix() As String
        Get
            CallSuffix = TBox_CallSuffix.Text
        End Get

        Set(ByVal value As String)
            TBox_CallSuffix.Text = value
        End Set
    End Property

    Private Sub TBox_Call_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBox_Call.KeyDown
        ' Enter in any of the three boxes raises the same event with all three current texts, so a
        ' handler gets the complete entry whichever box had focus.
        If (e.KeyCode = Keys.Enter) Then
            RaiseEvent evInputFinish(Me.UserCall, Me.CallPraefix, Me.CallSuffix)
        End If
    End Sub

    Private Sub TBox_CallPraefix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBox_CallPraefix.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            RaiseEvent evInputFinish(Me.UserCall, Me.CallPraefix, Me.CallSuffix)
        End If
    End Sub

    Private Sub TBox_CallPraefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallPraefix.TextChanged
        ' Length is an Integer converted to Boolean: 0 hides the slash, and any non-empty prefix
        ' shows it.
        Lab_SlashPraefix.Visible = TBox_CallPraefix.Text.Length
    End Sub

    Private Sub TBox_CallSuffix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBox_CallSuffix.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            RaiseEvent evInputFinish(Me.UserCall, Me.CallPraefix, Me.CallSuffix)
        End If
    End Sub

    Private Sub TBox_CallSuffix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallSuffix.TextChanged
        Lab_SlashSuffix.Visible = TBox_CallSuffix.Text.Length
    End Sub

    Private Sub TBox_Call_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_Call.LostFocus
        CheckLostFocus()
    End Sub
    Private Sub TBox_CallPraefix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallPraefix.LostFocus
        CheckLostFocus()
    End Sub
    Private Sub TBox_CallSuffix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallSuffix.LostFocus
        CheckLostFocus()
    End Sub
    Private Sub CheckLostFocus()
        ' Despite its name, this is True while any of the three boxes still has focus.
        Dim IsLostFocus As Boolean = (TBox_Call.Focused Or TBox_CallPraefix.Focused Or TBox_CallSuffix.Focused)
        ' The entry is reported only once focus is outside all three boxes, so an entry already
        ' confirmed with Enter is reported again when the user then leaves the control.
        If Not IsLostFocus Then RaiseEvent evInputFinish(TBox_Call.Text, TBox_CallPraefix.Text, TBox_CallSuffix.Text)
    End Sub

End Class
