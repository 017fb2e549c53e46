''' <summary>
''' Draws one bar, vertical or horizontal. The bar's length is Value mapped linearly from the
''' MinValue to MaxValue range onto the control's height or width, and an optional short peak-hold
''' marker can be drawn with it. Value's setter clamps input and runs the peak-hold logic: a drop
''' while PeakHoldTime is positive stores the old value as the peak and starts TimerPeakHold, a rise
''' clears it, and the timer's tick clears it. Setters, resizing and the tick call Invalidate, so
''' Paint redraws from the stored fields. Valid repaints but the drawing code never reads it.
''' </summary>
Public Class ctlBar

    Enum eOrientation
        vertical
        horizontal
    End Enum

    Private lcOrientation As eOrientation = eOrientation.vertical
    Private lcValid As Boolean = False
    Private lcValue As Integer
    Private lcPeakHoldValue As Integer
    Private lcPeakHoldTime As Integer
    Private lcMinValue As Integer = 0
    Private lcMaxValue As Integer = 100
    Private WithEvents TimerPeakHold As New System.Windows.Forms.Timer

    Private Sub ctlBarV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Double buffering, together with painting only in WM_PAINT, keeps the full redraw after
        ' each Invalidate from flickering.
        Me.DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()
    End Sub

    Private Sub ctlBarV_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim pt1, pt2 As Point
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If Orientation = eOrientation.vertical Then
            ' A pen as wide as the control turns one centre line into a filled bar; this branch
            ' always paints red, while the horizontal branch uses ForeColor.
            Using pn As New Pen(Color.Red, Width)
                ' The bar grows up from the bottom edge: with Min 0, Max 100, Height 200 and Value
                ' 30, Value2Bar gives 60 and the line runs from Y 140 to 200.
                pt1 = New Point(Me.Width / 2, Me.Height - Value2Bar(Value))
                pt2 = New Point(Me.Width / 2, Me.Height)
                e.Graphics.DrawLine(pn, pt1, pt2)
                ' A zero peak means no hold is active, so the marker is skipped; the marker is a
                ' 3-pixel stretch of the same pen.
                If PeakHoldValue > 0 Then
                    pt1.Y = Me.Height - Value2Bar(PeakHoldValue)
                    pt2.Y = pt1.Y + 3
                    e.Graphics.DrawLine(pn, pt1, pt2)
                End If
            End Using
        Else

            Using pn As New Pen(ForeColor, Height)
                pt1 = New Point(0, Me.Height / 2)
                pt2 = New Point(Value2Bar(Value), Me.Height / 2)
                e.Graphics.DrawLine(pn, pt1, pt2)
                If PeakHoldValue > 0 Then
                    pt1.X = Value2Bar(PeakHoldValue)
                    pt2.X = pt1.X + 3
                    e.Graphics.DrawLine(pn, pt1, pt2)
                End If
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Maps a value to a pixel length along the bar's axis; VB's / gives a Double that is rounded
    ''' when assigned to Integer. An empty range returns 0 rather than dividing by zero.
    ''' </summary>
    Private Function Value2Bar(ByVal Data As Integer) As Integer
        If MaxValue <> MinValue Then
            If Orientation = eOrientation.vertical Then
                Value2Bar = (Data - MinValue) * Height / (MaxValue - MinValue)
            Else
                Value2Bar = (Data - MinValue) * Width / (MaxValue - MinValue)
            End If
        Else
            Value2Bar = 0
        End If

    End Function

    Public Property Orientation() As eOrientation
        Get
            Orientation = lcOrientation
        End Get
        Set(ByVal Value As eOrientation)
            If Value <> Orientation Then
                lcOrientation = Value
                Invalidate()
            End If
        End Set
    End Property

    Public Property Valid() As Boolean
        Get
            Valid = lcValid
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcValid Then
                lcValid = Value
                Invalidate()
            End If
        End Set
    End Property

    Public Property MinValue() As Integer
        Get
            MinValue = lcMinValue
        End Get
        Set(ByVal value As Integer)
            ' Changing the range repaints but does not re-clamp the current Value.
            lcMinValue = value
            Invalidate()
        End Set
    End Property

    Public Property MaxValue() As Integer
        Get
            MaxValue = lcMaxValue
        End Get
        Set(ByVal value As Integer)
            lcMaxValue = value
            Invalidate()
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Value = lcValue
        End Get
        Set(ByVal NewValue As Integer)
            ' An equal value returns early, so repeating it neither repaints nor touches peak
            ' hold.
            If (NewValue <> Value) Then
                ' Out-of-range input is clamped to the nearest limit and skips the peak-hold
                ' logic.
                If NewValue > MaxValue Then
                    lcValue = MaxValue
                ElseIf NewValue < MinValue Then
                    lcValue = MinValue
                Else
                    ' Value still holds the old level here, so a drop records it as the peak; the
                    ' Enabled check keeps the first peak of a falling run, e.g. 80, 60, 40 holds
                    ' 80 until the tick.
                    If (NewValue < lcValue And PeakHoldTime > 0 And Not TimerPeakHold.Enabled) Then
                        PeakHoldValue = Value
                        TimerPeakHold.Stop()
                        TimerPeakHold.Start()
                    ElseIf NewValue > lcValue Then
                        TimerPeakHold.Stop()
                        PeakHoldValue = 0
                    End If
                    lcValue = NewValue
                End If
                Invalidate()
            End If
        End Set
    End Property

    Private Property PeakHoldValue() As Integer
        Get
            PeakHoldValue = lcPeakHoldValue
        End Get
        Set(ByVal value As Integer)
            lcPeakHoldValue = value
        End Set
    End Property

    Public Property PeakHoldTime() As Integer
        Get
            PeakHoldTime = lcPeakHoldTime
        End Get
        Set(ByVal value As Integer)
            lcPeakHoldTime = value
            ' Only a positive time reaches the timer; zero or less keeps the old interval and
            ' disables holding through the check in Value's setter.
            If value > 0 Then
                TimerPeakHold.Interval = value
            End If
            ' Cancels a running hold without clearing the stored peak.
            TimerPeakHold.Stop()
        End Set
    End Property

    Private Sub ctlBarV_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Invalidate()
    End Sub

    Private Sub TimerPeakHold_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPeakHold.Tick
        ' Stopping here makes each hold fire once; the marker disappears on the next paint.
        TimerPeakHold.Stop()
        PeakHoldValue = 0
        Invalidate()
    End Sub

End Class
