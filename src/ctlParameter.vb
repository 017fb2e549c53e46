' A Windows Forms control that paints a named push button beside a horizontal slider and a
' formatted value readout, and reports user input through events. Mouse drags on the knob and
' wheel turns change an integer value that is clamped to MinValue..MaxValue. That value is mapped
' onto a 100-pixel track for drawing and onto MinDisplay..MaxDisplay for the readout. TimerOut
' throttles ChangeValue to roughly one event per LockTime_Out interval, and TimerIn briefly
' ignores outside writes to Value after user input. The button raises ButtonDown and ButtonUp with
' KeyCode, and value changes carry DataCode.
Imports System.Drawing.Drawing2D

Public Class ctlParameter

#Region " Variables "

    Dim lcButton As Boolean = True
    Dim lcValid As Boolean = False
    Dim lcActive As Boolean = False
    Dim lcFormat As String = "##0"
    Dim lcUnit As String = "%"
    Dim lcMinValue As Integer = 0
    ''' <summary>
    ''' With the default range of 0..SliderLength, a value maps one-to-one onto track pixels:
    ''' Value2Slider(37) = 37.
    ''' </summary>
    Dim lcMaxValue As Integer = SliderLength
    Dim lcMinDisplay As Single = 0
    Dim lcMaxDisplay As Single = SliderLength
    ''' <summary>
    ''' Evaluated once from the default range: (100 - 0) / 10 = 10 per wheel notch. Later MinValue
    ''' or MaxValue changes do not recompute it.
    ''' </summary>
    Dim lcMouseWheelChange As Integer = (lcMaxValue - lcMinValue) / 10
    ''' <summary>
    ''' Kept inside MinValue..MaxValue when written through NewValue or the range setters.
    ''' </summary>
    Dim lcValue As Integer
    Dim lcParameterName As String = String.Empty
    Dim lcKeyCode As UInt32 = 0
    Dim lcDataCode As UInt32 = 0

    Dim lcLineColor1 As Color = Color.DarkGray
    Dim lcLineColor2 As Color = Color.White

#End Region

    ''' <summary>
    ''' Throttles ChangeValue. Tag holds the latest value not yet sent, or Nothing once it has been
    ''' raised.
    ''' </summary>
    Private WithEvents TimerOut As New Timer With {.Interval = 60}
    ''' <summary>
    ''' One-shot lock. While it runs, the Value setter drops writes from the host so they don't
    ''' overwrite a value the user just chose.
    ''' </summary>
    Private WithEvents TimerIn As New Timer With {.Interval = 800}

    Event ChangeValue(ByVal DataCode As UInt32, ByVal Data As Int32)
    Event ButtonDown(ByVal KeyCode As UInt32)
    Event ButtonUp(ByVal KeyCode As UInt32)

    Private Enum eMouseState
        Up
        DownOverSlider
        DownOverButton
    End Enum
    ''' <summary>
    ''' DownOverSlider drives dragging and the highlighted knob. DownOverButton drives the pressed
    ''' button look. Up is the idle state.
    ''' </summary>
    Private MouseState As eMouseState = eMouseState.Up

    Dim RectButton, RectSlider As Rectangle
    ''' <summary>
    ''' The track runs from x = 55 to x = 155, and SliderValue is the knob's pixel offset along it,
    ''' 0..SliderLength.
    ''' </summary>
    Dim SliderStart As Integer = 55
    Const SliderLength As Integer = 100
    Dim SliderValue As Integer = 0

#Region " Initialization "

    Private Sub ctlParameter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()

        ' Uses Height - 1 so the button's bottom border line stays inside the control's client
        ' area.
        RectButton = New Rectangle(0, 0, 40, Height - 1)
        SliderValue = Value2Slider(Value)
        ' A 10x10 knob at y = 4 is centred on y = 9, the height of the track line. Paint
        ' re-centres X on every redraw.
        RectSlider = New Rectangle(SliderStart + SliderValue - 7, 4, 10, 10)
    End Sub

#End Region

#Region " Draw Control "

    Private Sub ctlParameter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using fbWhite As New SolidBrush(Color.White)
            Dim GrayLevel As Integer

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            ' When valid, the track is split at the knob: the left part uses LineColor2 and the
            ' right part LineColor1. Invalid controls show the whole track in LineColor1 with no
            ' knob.
            If Valid Then
                Using LinePen As New Pen(LineColor2, 3)
                    LinePen.StartCap = LineCap.Round
                    Dim P1 As New Point(SliderStart, 9)
                    Dim P2 As New Point(SliderStart + SliderValue, 9)

                    Using LinePen2 As New Pen(LineColor1, 3)
                        LinePen2.EndCap = LineCap.Round
                        Dim P12 As New Point(SliderStart + SliderValue, 9)
                        Dim P22 As New Point(SliderStart + SliderLength, 9)

                        e.Graphics.DrawLine(LinePen, P1, P2)
                        e.Graphics.DrawLine(LinePen2, P12, P22)
                    End Using
                End Using
            Else
                Using LinePen As New Pen(LineColor1, 3)
                    LinePen.StartCap = LineCap.Round
                    Dim P1 As New Point(SliderStart, 9)
                    Dim P2 As New Point(SliderStart + SliderLength, 9)
                    e.Graphics.DrawLine(LinePen, P1, P2)
                End Using
            End If

            If Button Then
                Using fwhite As New Pen(Color.White, 1)
                    ' GrayLevel is passed as the gradient angle in degrees, so pressing the button
                    ' turns the LightGray-to-DarkGray shading from 45° to 255°.
                    If MouseState = eMouseState.DownOverButton And Enabled And Valid Then
                        GrayLevel = 255
                    Else
                        GrayLevel = 45
                    End If

                    ' The orange face appears only when the control is both Valid and Active.
                    If Not (Valid And Active) Then
                        Using Brush As New LinearGradientBrush(RectButton, Color.LightGray, Color.DarkGray, GrayLevel)
                            DrawRoundedRectangle(e.Graphics, RectButton, 4, fwhite, Brush)
                        End Using
                    Else
                        Using Brush As New LinearGradientBrush(RectButton, Color.Orange, Color.DarkOrange, GrayLevel)
                            DrawRoundedRectangle(e.Graphics, RectButton, 4, fwhite, Brush)
                        End Using
                    End If
                End Using
            End If

            Dim fc As Color
            ' The label is black only on an enabled, valid button. Otherwise it is white.
            If Button And Enabled And Valid Then
                fc = Color.Black
            Else
                fc = Color.White
            End If

            Using ftext As New SolidBrush(fc)
                Dim textsize As Drawing.SizeF
                textsize = e.Graphics.MeasureString(ParameterName, Font)
                ' Centres the name horizontally within the 40-pixel button and vertically within
                ' the full control height.
                e.Graphics.DrawString(ParameterName, Font, ftext, CSng(RectButton.Width / 2) - textsize.Width / 2, CSng(Height / 2) - textsize.Height / 2)
            End Using

            If Valid Then

                If MouseState = eMouseState.DownOverSlider And Enabled Then
                    GrayLevel = 255
                Else
                    GrayLevel = 45
                End If

                ' Centres the knob on the value position. With SliderValue = 50, X = 55 + 50 - 5 =
                ' 100.
                RectSlider.X = SliderStart + SliderValue - (RectSlider.Width \ 2)

                Using Brush As New LinearGradientBrush(RectSlider, Color.White, Color.DarkGray, GrayLevel)
                    e.Graphics.FillPie(Brush, RectSlider, 0, 360)
                End Using

                Using drawpen As New Pen(Color.White, 1)
                    e.Graphics.DrawEllipse(drawpen, RectSlider)
                End Using

                ' The readout shows the display-scaled value, not the raw integer, formatted with
                ' Format ("##0" by default).
                Dim DisplayString As String = Value2DisplayValue(Value).ToString(Format)
                Dim dsize As Drawing.SizeF = e.Graphics.MeasureString(DisplayString, Font)

                ' The readout is right-aligned so that it ends at x = 200, where the unit text
                ' starts. The unit is drawn even when the control is invalid.
                e.Graphics.DrawString(DisplayString, Font, fbWhite, 200 - dsize.Width, 2)
            End If

            e.Graphics.DrawString(Unit, Font, fbWhite, 200, 2)
        End Using
    End Sub

    Public Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Single, ByVal borderPen As Pen, ByVal fillBrush As Brush)
        ' Builds the path, fills it, then outlines it so the border is drawn over the fill edge.
        Dim rectPath As GraphicsPath = RectanglePath(r, radius)

        g.FillPath(fillBrush, rectPath)
        g.DrawPath(borderPen, rectPath)

        ' clean up unmanaged resources
        rectPath.Dispose()
    End Sub

    ''' <summary>
    ''' Traces the outline clockwise. Each straight edge stops short of a corner, and the arc that
    ''' follows fills the gap. With radius 4 and width 40, the top edge runs from x + 4 to x + 32,
    ''' and the top-right arc covers x + 32..x + 40.
    ''' </summary>
    Private Function RectanglePath(ByVal r As RectangleF, ByVal radius As Single) As GraphicsPath
        Dim path As New GraphicsPath
        With path
            Dim diameter = 2.0F * radius
            ' Any radius below 1 falls back to a plain rectangle instead of arcs of near-zero
            ' size.
            If radius < 1 Then
                .AddRectangle(r)
            Else
                .AddLine(r.X + radius, r.Y, r.X + r.Width - diameter, r.Y)
                .AddArc(r.X + r.Width - diameter, r.Y, diameter, diameter, 270.0F, 90.0F)
                .AddLine(r.X + r.Width, r.Y + radius, r.X + r.Width, r.Y + r.Height - diameter)
                .AddArc(r.X + r.Width - diameter, r.Y + r.Height - diameter, diameter, diameter, 0.0F, 90.0F)
                .AddLine(r.X + r.Width - diameter, r.Y + r.Height, r.X + radius, r.Y + r.Height)
                .AddArc(r.X, r.Y + r.Height - diameter, diameter, diameter, 90.0F, 90.0F)
                .AddLine(r.X, r.Y + r.Height - diameter, r.X, r.Y + radius)
                .AddArc(r.X, r.Y, diameter, diameter, 180.0F, 90.0F)
            End If
            .CloseFigure()
        End With

        Return path
    End Function

#End Region

#Region " Mouse Handling "

    Private Sub ctlParameter_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        If Enabled Then
            ' The knob is tested first, and only on a valid control. A press on the knob never
            ' counts as a button press, and an invalid control ignores the knob.
            If Valid And MouseOverSlider(e.X, e.Y) Then
                MouseState = eMouseState.DownOverSlider
                Invalidate()
            ElseIf Button And MouseOverButton(e.X, e.Y) Then
                MouseState = eMouseState.DownOverButton
                Invalidate()
                RaiseEvent ButtonDown(KeyCode)
            End If
        End If
    End Sub

    Private Sub ctlParameter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Ends any drag or button press. It starts the TimerIn lock and raises ButtonUp in both
        ' cases, including after a slider drag.
        If MouseState <> eMouseState.Up Then
            MouseState = eMouseState.Up
            TimerIn.Start()
            Invalidate()
            RaiseEvent ButtonUp(KeyCode)
        End If
    End Sub

    Private Sub ctlParameter_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
        If MouseState = eMouseState.DownOverSlider And Enabled Then
            ' Pointer positions outside the track are ignored rather than clamped, so the value
            ' stays at the last in-range position.
            If e.X >= SliderStart And e.X <= SliderStart + SliderLength Then
                NewValue = Slider2Value(e.X - SliderStart)
                ' Records the newest value as pending. If the throttle is idle, the value goes out
                ' at once and the timer starts. Otherwise TimerOut_Tick sends the latest pending
                ' value later.
                TimerOut.Tag = Value
                If Not TimerOut.Enabled Then
                    RaiseEvent ChangeValue(DataCode, CInt(TimerOut.Tag))
                    TimerOut.Tag = Nothing
                    TimerOut.Start()
                End If
            End If
        End If
    End Sub

    Private Sub ctlParameter_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseWheel
        If Enabled And Valid Then
            ' Restarting TimerIn extends the host-write lock on each wheel step.
            TimerIn.Stop()
            TimerIn.Start()
            ' A standard notch has Delta 120, so each notch adds MouseWheelChange: Delta -240 with
            ' a step of 10 gives -20. The result is rounded to an integer and clamped by NewValue.
            NewValue = Value + ((e.Delta * MouseWheelChange) / 120)
            TimerOut.Tag = Value
            If Not TimerOut.Enabled Then
                RaiseEvent ChangeValue(DataCode, CInt(TimerOut.Tag))
                TimerOut.Tag = Nothing
                TimerOut.Start()
            End If
        End If

    End Sub

    Private Sub TimerOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOut.Tick
        ' A tick with nothing pending stops the timer. The next drag or wheel event then sends
        ' immediately instead of waiting a full interval.
        If IsNothing(TimerOut.Tag) Then
            TimerOut.Stop()
        Else
            RaiseEvent ChangeValue(DataCode, CInt(TimerOut.Tag))
            TimerOut.Tag = Nothing
        End If
    End Sub

    Private Sub TimerIn_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerIn.Tick
        ' Stopping on the first tick makes the lock last one interval, 800 ms by default.
        TimerIn.Stop()
    End Sub

    Private Function MouseOverSlider(ByVal MouseX As Integer, ByVal MouseY As Integer) As Boolean
        With RectSlider
            ' Inclusive hit test against the knob rectangle as positioned by the last paint.
            Return MouseX >= .X And MouseX <= .X + .Width And MouseY >= .Y And MouseY <= .Y + .Height
        End With
    End Function

    Private Function MouseOverButton(ByVal MouseX As Integer, ByVal MouseY As Integer) As Boolean
        With RectButton
            Return MouseX >= .X And MouseX <= .X + .Width And MouseY >= .Y And MouseY <= .Y + .Height
        End With
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Sets the minimum spacing in milliseconds between ChangeValue events.
    ''' </summary>
    Property LockTime_Out() As Integer
        Get
            Return TimerOut.Interval
        End Get
        Set(ByVal mValue As Integer)
            TimerOut.Interval = mValue
        End Set
    End Property

    ''' <summary>
    ''' Sets how long after user input external Value writes are ignored.
    ''' </summary>
    Property LockTime_In() As Integer
        Get
            Return TimerIn.Interval
        End Get
        Set(ByVal mValue As Integer)
            TimerIn.Interval = mValue
        End Set
    End Property

    Property Valid() As Boolean
        Get
            Return lcValid
        End Get
        Set(ByVal mValue As Boolean)
            ' Repaints only on a real change, because validity switches between the knob drawing
            ' and the plain track.
            If Not mValue = lcValid Then
                lcValid = mValue
                Invalidate()
            End If
        End Set
    End Property

    Property Active() As Boolean
        Get
            Return lcActive
        End Get
        Set(ByVal mValue As Boolean)
            If Not mValue = lcActive Then
                lcActive = mValue
                Invalidate()
            End If
        End Set
    End Property

    Property Button() As Boolean
        Get
            Return lcButton
        End Get
        Set(ByVal mValue As Boolean)
            lcButton = mValue
            Invalidate()
        End Set
    End Property

    Property KeyCode() As UInt32
        Get
            Return lcKeyCode
        End Get
        Set(ByVal mValue As UInt32)
            lcKeyCode = mValue
        End Set
    End Property

    Property DataCode() As UInt32
        Get
            Return lcDataCode
        End Get
        Set(ByVal mValue As UInt32)
            lcDataCode = mValue
        End Set
    End Property

    Property ParameterName() As String
        Get
            Return lcParameterName
        End Get
        Set(ByVal mValue As String)
            lcParameterName = mValue
            Invalidate()
        End Set
    End Property

    Property Format() As String
        Get
            Return lcFormat
        End Get
        Set(ByVal mValue As String)
            lcFormat = mValue
            Invalidate()
        End Set
    End Property

    Property Unit() As String
        Get
            Return lcUnit
        End Get
        Set(ByVal mValue As String)
            lcUnit = mValue
            Invalidate()
        End Set
    End Property

    Property MinDisplay() As Single
        Get
            Return lcMinDisplay
        End Get
        Set(ByVal mValue As Single)
            If Not mValue = lcMinDisplay Then
                lcMinDisplay = mValue
                Invalidate()
            End If
        End Set
    End Property

    Property MaxDisplay() As Single
        Get
            Return lcMaxDisplay
        End Get
        Set(ByVal mValue As Single)
            If Not mValue = lcMaxDisplay Then
                lcMaxDisplay = mValue
                Invalidate()
            End If
        End Set
    End Property

    Property MinValue() As Integer
        Get
            Return lcMinValue
        End Get
        Set(ByVal mValue As Integer)
            lcMinValue = mValue
            ' Raising the minimum pulls the current value up to it. The knob position is then
            ' recomputed against the new range.
            If lcValue < lcMinValue Then lcValue = lcMinValue
            SliderValue = Value2Slider(Value)
            Invalidate()
        End Set
    End Property

    Property MaxValue() As Integer
        Get
            Return lcMaxValue
        End Get
        Set(ByVal mValue As Integer)
            lcMaxValue = mValue
            ' Lowering the maximum pulls the current value down to it.
            If lcValue > lcMaxValue Then lcValue = lcMaxValue
            SliderValue = Value2Slider(Value)
            Invalidate()
        End Set
    End Property

    Property Value() As Integer
        Get
            Return lcValue
        End Get
        Set(ByVal mValue As Integer)
            ' A host write is dropped while the user is dragging or within LockTime_In of the last
            ' input. It is not queued for later.
            If Not (TimerIn.Enabled Or MouseState = eMouseState.DownOverSlider) Then
                NewValue = mValue
            End If
        End Set
    End Property

    Private WriteOnly Property NewValue() As Integer
        Set(ByVal mValue As Integer)
            ' Compares before clamping. Values are limited to MinValue..MaxValue: with a range of
            ' 0..100, writing 130 stores 100.
            If Not mValue = lcValue Then
                If mValue < MinValue Then
                    lcValue = MinValue
                ElseIf mValue > MaxValue Then
                    lcValue = MaxValue
                Else
                    lcValue = mValue
                End If
                ' SliderValue must follow lcValue, since Paint and the knob hit test both read it.
                SliderValue = Value2Slider(Value)
                Invalidate()
            End If
        End Set
    End Property


    Property MouseWheelChange() As Integer
        Get
            Return lcMouseWheelChange
        End Get
        Set(ByVal mValue As Integer)
            lcMouseWheelChange = mValue
        End Set
    End Property

    Property LineColor1() As Color
        Get
            Return lcLineColor1
        End Get
        Set(ByVal mValue As Color)
            lcLineColor1 = mValue
            Invalidate()
        End Set
    End Property

    Property LineColor2() As Color
        Get
            Return lcLineColor2
        End Get
        Set(ByVal mValue As Color)
            lcLineColor2 = mValue
            Invalidate()
        End Set
    End Property

#End Region

#Region " Calculations "

    Private Function Slider2Value(ByVal SliderPosition As Integer) As Integer
        ' Maps a track offset of 0..100 back to the value range, rounding on conversion. With
        ' range 0..255 and offset 50, (255 * 50) / 100 = 127.5, which becomes 128.
        Return (MinValue + ((MaxValue - MinValue) * SliderPosition) / SliderLength)
    End Function

    Private Function Value2Slider(ByVal Value As Integer) As Integer
        If Not MaxValue = MinValue Then
            ' Inverse of Slider2Value: value 128 in 0..255 gives 12800 / 255 ≈ 50.2, which becomes
            ' 50. An empty range returns 0 instead of dividing by zero.
            Return ((Value - MinValue) * SliderLength) / (MaxValue - MinValue)
        Else
            Return 0
        End If
    End Function

    Private Function Value2DisplayValue(ByVal Value As Integer) As Single
        If Not MaxValue = MinValue Then
            ' Linear rescale into the display range. With value range 0..100 and display range
            ' -12..12, value 75 gives 75 * 24 / 100 - 12 = 6.
            Return (CType((Value - MinValue) * (MaxDisplay - MinDisplay) / (MaxValue - MinValue), Single) + MinDisplay)
        Else
            Return 0
        End If
    End Function

    Private Function DisplayValue2Value(ByVal Value As Single) As Integer
        If Not MaxDisplay = MinDisplay Then
            ' Inverse of Value2DisplayValue. With the same ranges, display 6 gives 18 * 100 / 24 +
            ' 0 = 75. Equal display bounds return 0.
            Return CInt((Value - MinDisplay) * (MaxValue - MinValue) / (MaxDisplay - MinDisplay)) + MinValue
        Else
            Return 0
        End If
    End Function

#End Region

#Region " Handlers "

    ''' <summary>
    ''' Repaints because the button face, label colour and knob highlight all depend on Enabled.
    ''' </summary>
    Private Sub ctlParameter_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Invalidate()
    End Sub

#End Region

End Class
