''' <summary>
''' A user control for editing a low/high pair of numbers, with the committed values kept in each
''' text box's Tag and the Text used only for display and typing. While the user types, the
''' TextChanged handlers colour a box with the error colours when its value falls outside
''' AreaLow/AreaHigh or crosses the other bound. Pressing Enter or leaving a box runs CheckData. If
''' the box is not in error, CheckData commits the value, forces the gap between the bounds to lie
''' between 0.005 and 1, and raises NewData; otherwise it restores the last committed value.
''' </summary>
Public Class ctlFixedEdgesPrm

    Public Enum ePrm
        LOW = 0
        HIGH = 1
    End Enum

    ''' <summary>
    ''' Raised only by CheckData after a value is committed, passing MyIndex and the two committed
    ''' Tag values.
    ''' </summary>
    Event NewData(ByVal Index As Integer, ByVal ValueLow As Single, ByVal ValueHigh As Single)
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Both boxes share one key filter and one commit path, so a value is committed on Enter or
        ' on losing focus, never while typing.
        AddHandler TBox_Low.KeyPress, AddressOf TBox_KeyPress
        AddHandler TBox_High.KeyPress, AddressOf TBox_KeyPress

        AddHandler TBox_Low.LostFocus, AddressOf TBox_LostFocus
        AddHandler TBox_High.LostFocus, AddressOf TBox_LostFocus

        ' Leaves both Tags at 0, which CheckData and the range checks treat as "no value".
        Clear()
        '
        ' Aggiungere le eventuali istruzioni del costruttore dopo la chiamata InitializeComponent().
        '

    End Sub

    Private lcMyIndex As Integer
    Public Property MyIndex() As Integer
        Get
            MyIndex = lcMyIndex
        End Get
        Set(ByVal value As Integer)
            lcMyIndex = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            IsSelected = Lab_Selected.Visible
        End Get
        Set(ByVal value As Boolean)
            Lab_Selected.Visible = value
        End Set
    End Property

    Private lcTBoxBackColor As Drawing.Color = Drawing.Color.White
    Public Property TBoxBackColor() As Drawing.Color
        Get
            TBoxBackColor = lcTBoxBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lcTBoxBackColor = value
            TBox_Low.BackColor = TBoxBackColor
            TBox_High.BackColor = TBoxBackColor
        End Set
    End Property

    Private lcTBoxErrorForeColor As Drawing.Color = Drawing.Color.Black
    Public Property TBoxErrorForeColor() As Drawing.Color
        Get
            TBoxErrorForeColor = lcTBoxErrorForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lcTBoxErrorForeColor = value
        End Set
    End Property

    Private lcTBoxErrorBackColor As Drawing.Color = Drawing.Color.Yellow
    Public Property TBoxErrorBackColor() As Drawing.Color
        Get
            TBoxErrorBackColor = lcTBoxErrorBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lcTBoxErrorBackColor = value
        End Set
    End Property

    Public Property ArrayName() As String
        Get
            ArrayName = Lab_Number.Text
        End Get
        Set(ByVal value As String)
            Lab_Number.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The value is read back from Tag, so text still being typed is not visible here. Writing Text
    ''' raises TextChanged, which recolours the box only while ManualChangeRelease is True.
    ''' </summary>
    Public Property LOW() As Single
        Get
            LOW = TBox_Low.Tag
        End Get
        Set(ByVal value As Single)
            If value = LOW Then Exit Property
            TBox_Low.Tag = value
            TBox_Low.Text = value.ToString("#0.000")
        End Set
    End Property

    Public Property HIGH() As Single
        Get
            HIGH = TBox_High.Tag
        End Get
        Set(ByVal value As Single)
            If value = HIGH Then Exit Property
            TBox_High.Tag = value
            TBox_High.Text = value.ToString("#0.000")
        End Set
    End Property


    ''' <summary>
    ''' A Tag of 0 is shown as an empty box, matching how CheckData restores an uncommitted entry.
    ''' </summary>
    Public Sub Clear()

        TBox_Low.Tag = 0
        TBox_Low.Text = String.Empty
        TBox_Low.ForeColor = Me.ForeColor
        TBox_Low.BackColor = TBoxBackColor

        TBox_High.Tag = 0
        TBox_High.Text = String.Empty
        TBox_High.ForeColor = Me.ForeColor
        TBox_High.BackColor = TBoxBackColor

    End Sub

    ''' <summary>
    ''' Read once per instance from the culture current at construction, and only the first
    ''' character of the separator is kept.
    ''' </summary>
    Dim DecimalSeparatorCode As Integer = Asc(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

    Private Sub TBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If e.KeyChar = vbCr Then
            CheckData(sender)
            Exit Sub
        End If

        ' Only digits, the decimal separator and backspace get through, so a minus sign cannot be
        ' typed and negative values cannot be entered from the keyboard.
        Select Case Asc(e.KeyChar)
            Case 48 To 57
            Case DecimalSeparatorCode
            Case 8
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckData(sender)
    End Sub


    ''' <summary>
    ''' Starts False, so no error colouring happens until the first commit or until a caller enables
    ''' it. CheckData clears it while it adjusts the other bound, so that change is not flagged.
    ''' </summary>
    Private lcManualChangeRelease As Boolean

    Public Property ManualChangeRelease() As Boolean
        Get
            ManualChangeRelease = lcManualChangeRelease
        End Get
        Set(ByVal value As Boolean)
            lcManualChangeRelease = value
        End Set
    End Property
    ''' <summary>
    ''' AreaLow and AreaHigh are only used for the typing-time colouring; CheckData does not check
    ''' them directly.
    ''' </summary>
    Private lcAreaLow As Single
    Public Property AreaLow() As Single
        Get
            AreaLow = lcAreaLow
        End Get
        Set(ByVal value As Single)
            lcAreaLow = value
        End Set
    End Property

    Private lcAreaHigh As Single
    Public Property AreaHigh() As Single
        Get
            AreaHigh = lcAreaHigh
        End Get
        Set(ByVal value As Single)
            lcAreaHigh = value
        End Set
    End Property

    Private Sub TBox_Low_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_Low.TextChanged
        If ManualChangeRelease = True AndAlso IsNumeric(TBox_Low.Text) Then
            Dim MyValue As Single = TBox_Low.Text
            ' A High Tag of 0 counts as unset, so only AreaLow limits the low value until a high
            ' value exists.
            If MyValue >= AreaLow And (CSng(TBox_High.Tag) = 0 Or MyValue <= CSng(TBox_High.Tag)) Then
                TBox_Low.ForeColor = Me.ForeColor
                TBox_Low.BackColor = TBoxBackColor
            Else
                TBox_Low.ForeColor = TBoxErrorForeColor
                TBox_Low.BackColor = TBoxErrorBackColor
            End If
        End If
    End Sub

    Private Sub TBox_High_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_High.TextChanged
        If ManualChangeRelease = True AndAlso IsNumeric(TBox_High.Text) Then
            Dim MyValue As Single = TBox_High.Text
            ' A Low Tag of 0 has no special case here, so an unset low bound only requires the
            ' high value to be at least 0.
            If MyValue >= CSng(TBox_Low.Tag) And MyValue <= AreaHigh Then
                TBox_High.ForeColor = Me.ForeColor
                TBox_High.BackColor = TBoxBackColor
            Else
                TBox_High.ForeColor = TBoxErrorForeColor
                TBox_High.BackColor = TBoxErrorBackColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' The background colour acts as the validity flag set by the TextChanged handlers. A box still
    ''' showing the error colour is never committed.
    ''' </summary>
    Private Sub CheckData(ByRef TBox As Windows.Forms.TextBox)

        If TBox.BackColor = TBoxBackColor And IsNumeric(TBox.Text) Then

            Dim MyNewValue As Single = TBox.Text

            ' Re-entering the same value raises no NewData.
            If MyNewValue = CSng(TBox.Tag) Then Exit Sub

            TBox.Tag = MyNewValue
            TBox.Text = MyNewValue.ToString("#0.000")

            ' Caps the span at 1 by moving the other bound. For example, with LOW 2 and HIGH 2.5,
            ' entering 0.5 as low gives a span of 2, so HIGH becomes 1.5.
            If CSng(TBox_High.Tag) - CSng(TBox_Low.Tag) > 1 Then

                ManualChangeRelease = False
                If TBox.Name = "TBox_Low" Then
                    HIGH = CSng(TBox_Low.Tag) + 1
                Else
                    LOW = CSng(TBox_High.Tag) - 1
                End If

            End If

            ' Keeps a minimum span of 0.005. For example, with LOW 2, entering 2.002 as high moves
            ' LOW to 1.997; entering 3 as low while HIGH is still 0 gives HIGH 3.005.
            If CSng(TBox_High.Tag) - CSng(TBox_Low.Tag) < 0.005 Then

                ManualChangeRelease = False
                If TBox.Name = "TBox_Low" Then
                    HIGH = CSng(TBox_Low.Tag) + 0.005
                Else
                    LOW = CSng(TBox_High.Tag) - 0.005
                End If

            End If

            ManualChangeRelease = True

            RaiseEvent NewData(MyIndex, TBox_Low.Tag, TBox_High.Tag)

        Else
            ' Non-numeric or flagged input is discarded and the box goes back to its last
            ' committed value with normal colours.
            Dim MyOldValue As Single = TBox.Tag
            If Not MyOldValue = 0 Then
                TBox.Text = MyOldValue.ToString("#0.000")
            Else
                TBox.Text = String.Empty
            End If
            TBox.ForeColor = Me.ForeColor
            TBox.BackColor = TBoxBackColor
        End If
    End Sub

    Private Sub ctlFixedEdgesPrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Detaches the handlers that the constructor attached manually, which the Handles clauses
        ' do not cover.
        RemoveHandler TBox_Low.KeyPress, AddressOf TBox_KeyPress
        RemoveHandler TBox_High.KeyPress, AddressOf TBox_KeyPress

        RemoveHandler TBox_Low.LostFocus, AddressOf TBox_LostFocus
        RemoveHandler TBox_High.LostFocus, AddressOf TBox_LostFocus
    End Sub
End Class
