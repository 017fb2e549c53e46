''' <summary>
''' Draws a vertical slider track with a round knob and maps the knob's pixel position to an integer
''' value between MinValue and MaxValue, plus a second linear mapping to a Single display range.
''' Dragging the knob and turning the wheel both go through NewValue, which clamps the value, moves
''' the knob, raises ChangeDisplayValue and repaints. ChangeValue is throttled by TimerOut, so
''' listeners get at most one event per interval and still receive the last pending value. While the
''' knob is being dragged, and while TimerIn runs after mouse-up or a wheel notch, the public Value
''' setter is ignored. Paint reads SliderValue and SliderHeight, which Resize and every value change
''' keep current.
''' </summary>
Public Class ctlSliderV

    ''' <summary>
    ''' Until Valid is set to True the control draws only a bare track and ignores mouse input.
    ''' </summary>
    Dim lcValid As Boolean = False

    Dim lcMinValue As Integer = 0
    Dim lcMaxValue As Integer = 100

    Dim lcMinDisplay As Single = 0
    ''' <summary>
    ''' The display range starts equal to the value range, so Value2DisplayValue starts as an
    ''' identity map: value 40 shows as 40.0.
    ''' </summary>
    Dim lcMaxDisplay As Single = lcMaxValue

    ''' <summary>
    ''' Computed once from the initial range, giving 10 per wheel notch; later MinValue or MaxValue
    ''' changes do not update it.
    ''' </summary>
    Dim lcMouseWheelChange As Integer = (lcMaxValue - lcMinValue) / 10

    Dim lcValue As Integer

    Dim lcLineColor1 As Color = Drawing.Color.DarkGray
    Dim lcLineColor2 As Color = Drawing.Color.White

    ''' <summary>
    ''' TimerOut throttles ChangeValue; TimerIn keeps the public Value setter locked for a while
    ''' after a wheel notch or mouse-up.
    ''' </summary>
    WithEvents TimerOut As New Timer With {.Interval = 60}
    WithEvents TimerIn As New Timer With {.Interval = 800}

    Public Event ChangeValue(ByVal Data As Integer)
    Public Event ChangeDisplayValue(ByVal Data As Single)
    Public Event ChangeMouseState(ByVal MouseState As eMouseState)

    Dim lcMouseState As eMouseState = eMouseState.Up

    ''' <summary>
    ''' Knob bounds, repositioned on every paint and used for hit-testing in MouseDown.
    ''' </summary>
    Dim RectSlider As Rectangle
    ''' <summary>
    ''' Top and bottom margin of the track in pixels; the track runs from SliderStart down to
    ''' SliderStart + SliderHeight.
    ''' </summary>
    Dim SliderStart As Integer = 11
    Dim SliderHeight As Integer
    ''' <summary>
    ''' Knob offset in pixels, measured upward from the bottom of the track, as computed by
    ''' Value2Slider.
    ''' </summary>
    Dim SliderValue As Integer = 0

    Private Sub ctlSliderV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        DoubleBuffered = True
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.UpdateStyles()

        ' A 100-pixel-high control gives SliderHeight 100 - 22 = 78.
        SliderHeight = Me.Height - 2 * SliderStart
        ' The knob's width and height are fixed at 10 here; Paint recomputes X and Y each time it
        ' draws.
        RectSlider = New Rectangle(Me.Width / 2 - (RectSlider.Height >> 1), SliderStart + SliderHeight - SliderValue - 7, 10, 10)

    End Sub

    Private Sub ctlSliderV_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim p As SolidBrush = New SolidBrush(Color.White)

        Try

            Dim Selector As Integer
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            If Valid Then

                ' The segment from the top margin down to the knob uses LineColor1, and the
                ' segment from the knob to the bottom uses LineColor2, so the part below the knob
                ' shows the filled portion.
                Using pn As New Pen(Me.LineColor1, 3)
                    pn.StartCap = Drawing2D.LineCap.Round
                    Dim p1 As New Point(Me.Width / 2, SliderStart)
                    Dim p2 As New Point(CInt(Me.Width / 2), CInt(SliderStart + SliderHeight - SliderValue))
                    Using pn2 As New Pen(Me.LineColor2, 3)
                        pn2.EndCap = Drawing2D.LineCap.Round
                        Dim p3 As New Point(Me.Width / 2, CInt(SliderStart + SliderHeight - SliderValue))
                        Dim p4 As New Point(Me.Width / 2, SliderStart + SliderHeight)
                        e.Graphics.DrawLine(pn, p1, p2)
                        e.Graphics.DrawLine(pn2, p3, p4)
                    End Using
                End Using

                ' The gradient angle changes while the knob is being dragged, which flips the
                ' shading as visual feedback.
                If Me.MouseState = eMouseState.DownOverSlider And Me.Enabled Then
                    Selector = 255
                Else
                    Selector = 45
                End If

                ' Centers the 10-pixel knob on the track: with SliderValue 39 and SliderHeight 78,
                ' the knob's Y is 11 + 78 - 39 - 5 = 45.
                RectSlider.X = CInt(Me.Width / 2 - (RectSlider.Height >> 1))
                RectSlider.Y = CInt(SliderStart + SliderHeight - SliderValue - (RectSlider.Height >> 1))

                Using LGB As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(RectSlider, Color.White, Color.DarkGray, CSng(Selector))
                    e.Graphics.FillPie(LGB, RectSlider, 0, 360)
                End Using

                Using pn As New Pen(Color.White, 1)
                    e.Graphics.DrawEllipse(pn, RectSlider)
                End Using
            Else

                ' Without a valid value the whole track is drawn in LineColor1 and no knob is
                ' shown.
                Using pn As New Pen(Me.LineColor1, 3)
                    pn.StartCap = Drawing2D.LineCap.Round
                    Dim p1 As New Point(CInt(Me.Width / 2), SliderStart)
                    Dim p2 As New Point(CInt(Me.Width / 2), CInt(SliderStart + SliderHeight))
                    e.Graphics.DrawLine(pn, p1, p2)
                End Using

            End If

        Finally
            If Not p Is Nothing Then
                p.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' SliderValue is in pixels, so it must be recomputed from the unchanged Value whenever the
    ''' height changes.
    ''' </summary>
    Private Sub ctlSliderV_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SliderHeight = Me.Height - 2 * SliderStart
        SliderValue = Value2Slider(Value)
        Me.Invalidate()
    End Sub

    Private Sub ctlSliderV_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Me.Invalidate()
    End Sub

    Enum eMouseState As Integer

        Up
        DownOverSlider

    End Enum

    ReadOnly Property MouseState() As eMouseState
        Get
            Return lcMouseState
        End Get
    End Property

    Property LineColor1() As Color
        Set(ByVal value As Color)
            lcLineColor1 = value
            Me.Invalidate()
        End Set
        Get
            Return lcLineColor1
        End Get
    End Property

    Property LineColor2() As Color
        Set(ByVal value As Color)
            lcLineColor2 = value
            Me.Invalidate()
        End Set
        Get
            Return lcLineColor2
        End Get
    End Property

    ''' <summary>
    ''' Interval in milliseconds between throttled ChangeValue events during a drag or wheel use.
    ''' </summary>
    Property LockTime_Out() As Integer
        Set(ByVal value As Integer)
            TimerOut.Interval = value
        End Set
        Get
            Return TimerOut.Interval
        End Get
    End Property

    ''' <summary>
    ''' Milliseconds after mouse-up or the last wheel notch during which outside assignments to
    ''' Value are ignored.
    ''' </summary>
    Property LockTime_In() As Integer
        Set(ByVal value As Integer)
            TimerIn.Interval = value
        End Set
        Get
            Return TimerIn.Interval
        End Get
    End Property

    Property MouseWheelChange() As Integer
        Set(ByVal value As Integer)
            lcMouseWheelChange = value
        End Set
        Get
            Return lcMouseWheelChange
        End Get
    End Property

    Property Valid() As Boolean
        Set(ByVal value As Boolean)
            If value <> lcValid Then
                lcValid = value
                Me.Invalidate()
            End If
        End Set
        Get
            Return lcValid
        End Get
    End Property

    ''' <summary>
    ''' A drag starts only when the press lands inside the knob rectangle from the last paint;
    ''' presses elsewhere on the track do nothing.
    ''' </summary>
    Private Sub ctlSliderV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Me.Enabled And Valid Then

            If MouseOverSlider(e.X, e.Y) Then
                lcMouseState = eMouseState.DownOverSlider
                RaiseEvent ChangeMouseState(MouseState)
                Me.Invalidate()
            End If
        End If
    End Sub

    Private Sub ctlSliderV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' Releasing starts TimerIn, so the public Value setter stays locked for LockTime_In after
        ' a drag.
        If Not MouseState = eMouseState.Up Then
            lcMouseState = eMouseState.Up
            TimerIn.Start()
            RaiseEvent ChangeMouseState(MouseState)
            Me.Invalidate()
        End If

    End Sub

    Private Sub ctlSliderV_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If MouseState = eMouseState.DownOverSlider And Me.Enabled And Valid Then

            ' Positions above or below the track are ignored rather than clamped, so the value
            ' stays where it was while the pointer is outside.
            If e.Y >= SliderStart And e.Y <= SliderStart + SliderHeight Then
                ' Y is converted to an offset from the track top, so the top of the track maps to
                ' MaxValue and the bottom to MinValue.
                NewValue = Slider2Value(e.Y - SliderStart)
                ' The latest value always goes into Tag. If the timer is idle, that value is
                ' raised at once and Tag is cleared; otherwise TimerOut_Tick raises it on the next
                ' tick, so rapid moves merge into one event per interval.
                TimerOut.Tag = Value
                If Not TimerOut.Enabled Then
                    RaiseEvent ChangeValue(CType(TimerOut.Tag, Integer))
                    TimerOut.Tag = Nothing
                    TimerOut.Start()
                End If
            End If

        End If

    End Sub

    Private Sub ctlSliderV_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        If Me.Enabled And Valid Then

            ' Restarting TimerIn extends the lock on every notch.
            TimerIn.Stop()
            TimerIn.Start()
            ' One notch has Delta 120, so with MouseWheelChange 10 the value moves by 10.
            ' Scrolling up raises it, scrolling down lowers it, and NewValue clamps the result.
            NewValue = Value + e.Delta * MouseWheelChange / 120

            TimerOut.Tag = Value
            If Not TimerOut.Enabled Then
                RaiseEvent ChangeValue(CType(TimerOut.Tag, Integer))
                TimerOut.Tag = Nothing
                TimerOut.Start()
            End If

        End If

    End Sub

    Private Function MouseOverSlider(ByVal MouseX As Integer, ByVal MouseY As Integer) As Boolean

        With RectSlider

            ' Bounds are inclusive, so the edges of the knob rectangle count as hits.
            Return MouseX >= .X And MouseX <= .X + .Width And MouseY >= .Y And MouseY <= .Y + .Height

        End With
    End Function

    Private Sub TimerOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOut.Tick

        ' A tick with nothing pending stops the timer, so the next change after a quiet interval
        ' is raised immediately again.
        If IsNothing(TimerOut.Tag) Then
            TimerOut.Stop()
        Else
            RaiseEvent ChangeValue(CType(TimerOut.Tag, Integer))
            TimerOut.Tag = Nothing
        End If

    End Sub

    ''' <summary>
    ''' TimerIn is one-shot: its only role is to stay Enabled for one interval, which the Value
    ''' setter checks.
    ''' </summary>
    Private Sub TimerIn_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerIn.Tick
        TimerIn.Stop()
    End Sub

    Property MinDisplay() As Single
        Set(ByVal newDisplay As Single)
            ' Changing the display range leaves Value alone and only re-raises the mapped display
            ' value.
            If Not newDisplay = MinDisplay Then
                lcMinDisplay = newDisplay
                RaiseEvent ChangeDisplayValue((Value2DisplayValue(Value)))
                Me.Invalidate()
            End If
        End Set
        Get
            Return lcMinDisplay
        End Get
    End Property

    Property MaxDisplay() As Single
        Set(ByVal newDisplay As Single)
            If Not newDisplay = MaxDisplay Then
                lcMaxDisplay = newDisplay
                RaiseEvent ChangeDisplayValue((Value2DisplayValue(Value)))
                Me.Invalidate()
            End If
        End Set
        Get
            Return lcMaxDisplay
        End Get
    End Property

    Property MinValue() As Integer
        Set(ByVal newMin As Integer)
            ' A current value below the new minimum is raised to it; the knob position and display
            ' value are recomputed, but ChangeValue is not raised.
            If Not MinValue = newMin Then
                lcMinValue = newMin
                If lcValue < lcMinValue Then lcValue = lcMinValue
                SliderValue = Value2Slider(Value)
                RaiseEvent ChangeDisplayValue((Value2DisplayValue(Value)))
                Me.Invalidate()
            End If
        End Set
        Get
            Return lcMinValue
        End Get
    End Property

    Property MaxValue() As Integer
        Set(ByVal newMax As Integer)
            If Not lcMaxValue = newMax Then
                lcMaxValue = newMax
                ' A current value above the new maximum is lowered to it, with the same
                ' recalculation as MinValue.
                If lcValue > lcMaxValue Then lcValue = lcMaxValue
                SliderValue = Value2Slider(Value)
                RaiseEvent ChangeDisplayValue((Value2DisplayValue(Value)))
                Me.Invalidate()
            End If
        End Set
        Get
            Return lcMaxValue
        End Get
    End Property

    Property Value() As Integer
        Set(ByVal value As Integer)
            ' Assignments from other code are dropped while the user is dragging or TimerIn is
            ' running. Accepted values go through NewValue and raise ChangeDisplayValue but not
            ' ChangeValue.
            If Not (TimerIn.Enabled Or MouseState = eMouseState.DownOverSlider) Then
                NewValue = value
            End If
        End Set
        Get
            Return lcValue
        End Get
    End Property

    ''' <summary>
    ''' This is the single path for changing lcValue: it clamps into MinValue..MaxValue, updates the
    ''' knob offset, raises ChangeDisplayValue and repaints. The comparison uses the unclamped
    ''' input, so an out-of-range request while already at the bound still raises
    ''' ChangeDisplayValue.
    ''' </summary>
    Private WriteOnly Property NewValue() As Integer
        Set(ByVal newVal As Integer)
            If newVal <> lcValue Then

                If newVal < MinValue Then
                    lcValue = MinValue
                ElseIf newVal > MaxValue Then
                    lcValue = MaxValue
                Else
                    lcValue = newVal
                End If

                SliderValue = Value2Slider(Value)
                RaiseEvent ChangeDisplayValue(Value2DisplayValue(Value))

                Me.Invalidate()

            End If
        End Set
    End Property

    Private Function Slider2Value(ByVal SliderPosition As Integer) As Integer

        ' Inverse of Value2Slider, with position measured from the top: with range 0..100 and
        ' SliderHeight 78, position 39 gives 100 + (-100 * 39) / 78 = 50. The / is floating-point
        ' division, and the result is rounded to Integer on return.
        Return MaxValue + ((MinValue - MaxValue) * SliderPosition) / SliderHeight

    End Function

    Private Function Value2Slider(ByVal Value As Integer) As Integer

        ' An empty range puts the knob at the bottom instead of dividing by zero; otherwise value
        ' 50 in 0..100 with SliderHeight 78 gives 39.
        If Not MaxValue = MinValue Then
            Return ((Value - MinValue) * SliderHeight) / (MaxValue - MinValue)
        Else
            Return 0
        End If

    End Function

    Private Function Value2DisplayValue(ByVal Value As Integer) As Single

        If Not MaxValue = MinValue Then
            ' Linear map into MinDisplay..MaxDisplay: value 50 in 0..100 with a display range of
            ' 0..10 gives 5.0.
            Return ((Value - MinValue) * (MaxDisplay - MinDisplay) / (MaxValue - MinValue)) + MinDisplay
        Else
            Return 0
        End If

    End Function

End Class
