''' <summary>
''' Shows a 64-bit value as decimal digits across nine labels, with the units digit in LabDigit1.
''' The user steps one digit place at a time with the mouse buttons, the wheel, or the Friend
''' methods. The control never changes Data itself; each step is only reported as a signed,
''' place-scaled increment through ChangeFrequEvent. SelectedHighLight records the one label painted
''' in the select color, SelectedDigitMouse the digit last hovered, and SelectedDigitXtremShuttle a
''' separate place moved by ShiftSelectedDigit_Up/Down. One timer repeats button steps while a
''' button is held, and the other clears a highlight 2.5 seconds after a step not made under the
''' mouse.
''' </summary>
Public Class ctlFreqVFO

    ''' <summary>
    ''' The wheel message is caught in WndProc; WM_NULL is written over it once it has been handled.
    ''' </summary>
    Private Const WM_MOUSEWHEEL As Int32 = &H20A
    Private Const WM_NULL As Int32 = &H0
    ''' <summary>
    ''' Repeats steps while a mouse button is held; its Tag holds the step sign set in
    ''' Label_MouseDown.
    ''' </summary>
    Private WithEvents Timer_MainTuning As Timer = Nothing
    ''' <summary>
    ''' One-shot timer that removes the highlight after a step or shift made without the mouse over
    ''' a digit.
    ''' </summary>
    Private WithEvents Timer_DigitHighLight As Timer = Nothing

    Private lcDigitBackColor As Color = Color.Transparent
    Private lcDigitSelectColor As Color = Color.Beige
    Private lcFrequ As Int64 = 0
    Private lcEnable As Boolean = False
    ''' <summary>
    ''' 0 means no digit has been hovered yet, and ChangeFrequCommand ignores 0, so button and wheel
    ''' steps do nothing until a digit label has been hovered.
    ''' </summary>
    Private SelectedDigitMouse As Integer = 0
    ''' <summary>
    ''' Place of the shuttle digit, 1-based. The setter accepts 1 to 5, but ShiftSelectedDigit_Up
    ''' stops at 4.
    ''' </summary>
    Private SelectedDigitXtremShuttle As Integer = 1
    ''' <summary>
    ''' Place of the label currently in the select color, or 0 for none; DigitBackColor skips this
    ''' label.
    ''' </summary>
    Private SelectedHighLight As Integer = 0
    Private MouseOverDigit As Boolean = False
    ''' <summary>
    ''' True reverses the sign of wheel steps.
    ''' </summary>
    Private lcWheelDirection As Boolean

    Public Event ChangeSelDigitXtremShuttle(ByVal Value As Integer)
    Public Event ChangeFrequEvent(ByVal Target As Byte, ByVal Value As Long)
    Public Event MouseExit()

    Public Sub New()

        InitializeComponent()
        Me.Data = 0
        Timer_MainTuning = New Timer()
        Timer_DigitHighLight = New Timer() With {.Interval = 2500}

        ' Every child Label gets these handlers, including the point labels; Label_MouseHover
        ' filters them by Tag.
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is Label Then
                AddHandler ctrl.MouseDown, AddressOf Label_MouseDown
                AddHandler ctrl.MouseUp, AddressOf Label_MouseUp
                AddHandler ctrl.MouseHover, AddressOf Label_MouseHover
                AddHandler ctrl.MouseLeave, AddressOf Label_MouseLeave
            End If
        Next
    End Sub


    <System.ComponentModel.Browsable(True)> _
    Public Property Data() As Int64
        Get
            Return lcFrequ
        End Get
        Set(ByVal Value As Int64)
            ' Repaints only on a real change, so assigning the same value again does not redraw
            ' the labels.
            If lcFrequ <> Value Then
                lcFrequ = Value
                DisplayFrequenz(lcFrequ)
            End If
        End Set
    End Property

    Private Sub DisplayFrequenz(ByVal FrequValue As Int64)
        ' Decimal text of the value as ASCII bytes, one byte per character; 7074000 gives seven
        ' bytes.
        Dim FrequArray As Byte() = System.Text.Encoding.ASCII.GetBytes(FrequValue.ToString())

        ' Walks from the last character (units) backwards while lcx moves up the labels. For
        ' 7074000, LabDigit1 to 3 get "0", LabDigit4 "4", LabDigit5 "7", LabDigit6 "0", LabDigit7
        ' "7", and LabDigit8 and 9 are blanked. Characters beyond nine are not shown, and a minus
        ' sign takes a label of its own.
        Dim ArrayCounter As Integer = UBound(FrequArray)
        For lcx As Integer = 1 To 9
            If ArrayCounter >= LBound(FrequArray) Then
                Select Case lcx
                    Case 1 : Me.LabDigit1.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 2 : Me.LabDigit2.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 3 : Me.LabDigit3.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 4 : Me.LabDigit4.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 5 : Me.LabDigit5.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 6 : Me.LabDigit6.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 7 : Me.LabDigit7.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 8 : Me.LabDigit8.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                    Case 9 : Me.LabDigit9.Text = System.Text.Encoding.ASCII.GetString(FrequArray, ArrayCounter, 1)
                End Select
                ArrayCounter -= 1
            Else
                ' Places above the number's length are cleared, so no leading zeros appear.
                Select Case lcx
                    Case 1 : Me.LabDigit1.Text = ""
                    Case 2 : Me.LabDigit2.Text = ""
                    Case 3 : Me.LabDigit3.Text = ""
                    Case 4 : Me.LabDigit4.Text = ""
                    Case 5 : Me.LabDigit5.Text = ""
                    Case 6 : Me.LabDigit6.Text = ""
                    Case 7 : Me.LabDigit7.Text = ""
                    Case 8 : Me.LabDigit8.Text = ""
                    Case 9 : Me.LabDigit9.Text = ""
                End Select
            End If
        Next
    End Sub

    <System.ComponentModel.Browsable(True)> _
    Public Property EnableMouseWheel() As Boolean
        Get
            Return lcEnable
        End Get
        Set(ByVal Value As Boolean)
            lcEnable = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property DigitBackColor() As Color
        Get
            Return lcDigitBackColor
        End Get
        Set(ByVal Value As Color)
            lcDigitBackColor = Value
            ' The highlighted label keeps the select color; it takes the new back color only when
            ' DigitHighLightOff runs.
            If SelectedHighLight <> 1 Then Me.LabDigit1.BackColor = lcDigitBackColor
            If SelectedHighLight <> 2 Then Me.LabDigit2.BackColor = lcDigitBackColor
            If SelectedHighLight <> 3 Then Me.LabDigit3.BackColor = lcDigitBackColor
            If SelectedHighLight <> 4 Then Me.LabDigit4.BackColor = lcDigitBackColor
            If SelectedHighLight <> 5 Then Me.LabDigit5.BackColor = lcDigitBackColor
            If SelectedHighLight <> 6 Then Me.LabDigit6.BackColor = lcDigitBackColor
            If SelectedHighLight <> 7 Then Me.LabDigit7.BackColor = lcDigitBackColor
            If SelectedHighLight <> 8 Then Me.LabDigit8.BackColor = lcDigitBackColor
            If SelectedHighLight <> 9 Then Me.LabDigit9.BackColor = lcDigitBackColor
            Me.LabPoint1.BackColor = lcDigitBackColor
            Me.LabPoint2.BackColor = lcDigitBackColor
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property DigitSelectColor() As Color
        Get
            Return lcDigitSelectColor
        End Get
        Set(ByVal Value As Color)
            lcDigitSelectColor = Value
            ' Repaints the currently highlighted label at once, so the new color shows without
            ' waiting for the next highlight.
            If SelectedHighLight > 0 Then
                Select Case SelectedHighLight
                    Case 1 : Me.LabDigit1.BackColor = lcDigitSelectColor
                    Case 2 : Me.LabDigit2.BackColor = lcDigitSelectColor
                    Case 3 : Me.LabDigit3.BackColor = lcDigitSelectColor
                    Case 4 : Me.LabDigit4.BackColor = lcDigitSelectColor
                    Case 5 : Me.LabDigit5.BackColor = lcDigitSelectColor
                    Case 6 : Me.LabDigit6.BackColor = lcDigitSelectColor
                    Case 7 : Me.LabDigit7.BackColor = lcDigitSelectColor
                    Case 8 : Me.LabDigit8.BackColor = lcDigitSelectColor
                    Case 9 : Me.LabDigit9.BackColor = lcDigitSelectColor
                End Select
            End If
        End Set
    End Property

    Friend Property SelectedDigitXtrem() As Integer
        Get
            Return SelectedDigitXtremShuttle
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 1 to 5 are ignored silently.
            If Value >= 1 And Value <= 5 Then SelectedDigitXtremShuttle = Value
        End Set
    End Property

    Friend Property WheelDirection() As Boolean
        Get
            Return lcWheelDirection
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcWheelDirection Then lcWheelDirection = Value
        End Set
    End Property

    Friend ReadOnly Property MouseOver() As Boolean
        Get
            Return MouseOverDigit
        End Get
    End Property

    Private Sub Label_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' The same flag gates button stepping, hover selection and the wheel.
        If lcEnable = True Then
            With Timer_MainTuning
                ' Left steps by -1 and right by +1. Any other button leaves Tag from the previous
                ' press, or Nothing on the first press, which CInt turns into a 0 increment.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    .Tag = -1
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    .Tag = 1
                End If

                ' The first step happens immediately; the timer then waits 800 ms before
                ' repeating, and its Tick handler shortens later repeats to 400 ms.
                Me.ChangeFrequCommand(0, CInt(.Tag), SelectedDigitMouse)

                .Interval = 800
                .Enabled = True
            End With
        End If
    End Sub

    Private Sub Label_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing the button over any label stops the repeat.
        Timer_MainTuning.Enabled = False
    End Sub

    Private Sub Label_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)

        If lcEnable = True Then
            Dim lcTmp As Label = DirectCast(sender, Label)
            ' Only labels whose Tag is a positive number select a digit. The Tag is taken as the
            ' digit's place and used as the step place.
            If CInt(lcTmp.Tag) > 0 Then
                Me.SelectedDigitMouse = CInt(lcTmp.Tag)
                Me.DigitHighLightOn(Me.SelectedDigitMouse)
                Me.MouseOverDigit = True
                ' Stops the auto-clear timer so the highlight stays while the mouse is over the
                ' digit.
                Timer_DigitHighLight.Enabled = False
                ' Taking focus lets the control receive the wheel messages that WndProc handles.
                Me.Focus()
            End If
        End If
    End Sub

    Private Sub Label_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' SelectedDigitMouse is kept, so later wheel steps still act on the last hovered digit,
        ' now with the timed highlight.
        Me.MouseOverDigit = False
        Me.DigitHighLightOff()
        RaiseEvent MouseExit()
    End Sub

    Private Sub Timer_DigitHighLight_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_DigitHighLight.Tick
        Timer_DigitHighLight.Enabled = False
        Me.DigitHighLightOff()
    End Sub

    Private Sub Timer_MainTuning_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_MainTuning.Tick

        With Timer_MainTuning
            ' After the first 800 ms delay, steps repeat every 400 ms until MouseUp.
            .Interval = 400
            Me.ChangeFrequCommand(0, CInt(.Tag), SelectedDigitMouse)
        End With
    End Sub

    Protected Overloads Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only calls the base; wheel stepping is done in WndProc.
        MyBase.OnMouseWheel(e)

    End Sub

    ''' <summary>
    ''' WParam carries the signed wheel delta in its high word. Shifting the low 32 bits to the top
    ''' and then right by 48 extracts it with its sign: one notch forward gives &amp;H00780000,
    ''' which becomes 120, and 120 / 120.0 is one step.
    ''' </summary>
    Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If (m.Msg = WM_MOUSEWHEEL) Then
            Dim iDelta As Int64
            If WheelDirection = True Then
                iDelta = ((CLng(m.WParam) << 32) >> 48) * -1L
            Else
                iDelta = ((CLng(m.WParam) << 32) >> 48)
            End If
            ' Dividing by 120.0 and rounding with CInt sets the step count. A delta of 240 gives 2
            ' steps, while 40 gives 0 and still raises an event with a 0 increment. The message is
            ' consumed even when the wheel is disabled.
            If EnableMouseWheel = True Then ChangeFrequCommand(0, CInt(iDelta / 120.0), SelectedDigitMouse)
            m.Msg = WM_NULL  ' Null the original message to prevent 
            ' ... forwarding to parent container.
        End If
        ' The base still gets the message, which is now WM_NULL.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Target is passed through unchanged to ChangeFrequEvent; every caller here passes 0.
    ''' </summary>
    Friend Sub ChangeFrequCommand(ByVal Target As Byte, ByVal Inc As Integer, ByVal SelectedDigit As Integer)

        Dim IncValue As Int64

        ' Place 0 raises nothing. Places above 9 match no case, so they raise an event with a 0
        ' increment.
        If SelectedDigit <> 0 Then
            Select Case SelectedDigit
                Case 1 : IncValue = Inc
                Case 2 : IncValue = Inc * 10
                Case 3 : IncValue = Inc * 100
                Case 4 : IncValue = Inc * 1000
                Case 5 : IncValue = Inc * 10000
                Case 6 : IncValue = Inc * 100000
                Case 7 : IncValue = Inc * 1000000
                Case 8 : IncValue = Inc * 10000000
                ' The multiplication is done in Integer before widening, so at place 9 any Inc
                ' beyond ±21 overflows and throws an OverflowException.
                Case 9 : IncValue = Inc * 100000000
            End Select
            ' While the mouse is over a digit, the hover already controls the highlight. Otherwise
            ' the stepped digit is lit and the 2.5 s clear timer is restarted by switching Enabled
            ' off and on.
            If MouseOverDigit = False Then
                Me.DigitHighLightOn(SelectedDigit)
                With Timer_DigitHighLight
                    .Enabled = False
                    .Enabled = True
                End With
            End If

            ' Example: Inc -1 at place 4 raises the event with -1000.
            RaiseEvent ChangeFrequEvent(Target, IncValue)
        End If

    End Sub


    Friend Sub ShiftSelectedDigit_Up()
        ' Does nothing while the mouse is over a digit. When nothing is lit, the first call only
        ' shows the current shuttle place. Later calls, made while the highlight is still visible,
        ' move it up one place to at most 4, raise ChangeSelDigitXtremShuttle and restart the
        ' clear timer.
        If MouseOverDigit = False Then
            If SelectedHighLight = 0 Then
                Me.DigitHighLightOn(Me.SelectedDigitXtremShuttle)
                Timer_DigitHighLight.Enabled = False
                Timer_DigitHighLight.Enabled = True
            Else
                If SelectedDigitXtremShuttle < 4 Then
                    SelectedDigitXtremShuttle += 1

                    RaiseEvent ChangeSelDigitXtremShuttle(Me.SelectedDigitXtremShuttle)

                    Me.DigitHighLightOn(Me.SelectedDigitXtremShuttle)
                    Timer_DigitHighLight.Enabled = False
                    Timer_DigitHighLight.Enabled = True
                End If
            End If
        End If
    End Sub


    Friend Sub ShiftSelectedDigit_Down()
        ' Mirror of ShiftSelectedDigit_Up, moving down to a floor of 1.
        If MouseOverDigit = False Then
            If SelectedHighLight = 0 Then
                Me.DigitHighLightOn(Me.SelectedDigitXtremShuttle)
                Timer_DigitHighLight.Enabled = False
                Timer_DigitHighLight.Enabled = True
            Else
                If SelectedDigitXtremShuttle > 1 Then
                    SelectedDigitXtremShuttle -= 1

                    RaiseEvent ChangeSelDigitXtremShuttle(Me.SelectedDigitXtremShuttle)

                    Me.DigitHighLightOn(Me.SelectedDigitXtremShuttle)
                    Timer_DigitHighLight.Enabled = False
                    Timer_DigitHighLight.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub DigitHighLightOn(ByVal Digit As Integer)
        ' Clears the previous label first, so at most one label is lit. Digit is recorded even
        ' when it is outside 1 to 9.
        DigitHighLightOff()

        Select Case Digit
            Case 1 : Me.LabDigit1.BackColor = lcDigitSelectColor
            Case 2 : Me.LabDigit2.BackColor = lcDigitSelectColor
            Case 3 : Me.LabDigit3.BackColor = lcDigitSelectColor
            Case 4 : Me.LabDigit4.BackColor = lcDigitSelectColor
            Case 5 : Me.LabDigit5.BackColor = lcDigitSelectColor
            Case 6 : Me.LabDigit6.BackColor = lcDigitSelectColor
            Case 7 : Me.LabDigit7.BackColor = lcDigitSelectColor
            Case 8 : Me.LabDigit8.BackColor = lcDigitSelectColor
            Case 9 : Me.LabDigit9.BackColor = lcDigitSelectColor
        End Select
        SelectedHighLight = Digit
    End Sub

    Private Sub DigitHighLightOff()
        ' Does nothing when no label is lit. Otherwise it restores the back color and resets the
        ' index to 0.
        If SelectedHighLight > 0 Then
            Select Case Me.SelectedHighLight
                Case 1 : Me.LabDigit1.BackColor = lcDigitBackColor
                Case 2 : Me.LabDigit2.BackColor = lcDigitBackColor
                Case 3 : Me.LabDigit3.BackColor = lcDigitBackColor
                Case 4 : Me.LabDigit4.BackColor = lcDigitBackColor
                Case 5 : Me.LabDigit5.BackColor = lcDigitBackColor
                Case 6 : Me.LabDigit6.BackColor = lcDigitBackColor
                Case 7 : Me.LabDigit7.BackColor = lcDigitBackColor
                Case 8 : Me.LabDigit8.BackColor = lcDigitBackColor
                Case 9 : Me.LabDigit9.BackColor = lcDigitBackColor
            End Select
            SelectedHighLight = 0
        End If
    End Sub

End Class
