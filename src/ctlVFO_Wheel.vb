''' <summary>
''' Draws a tuning knob and turns mouse drags on it into signed step counts. While the button is
''' held, the dimple follows the pointer's angle around the knob centre, and MouseMove adds each
''' angle change, in degrees, to a running total. A 100 ms timer converts that total into whole
''' steps at fDelta steps per full turn, raises fInc with them and keeps the remainder. MouseUp only
''' clears the flag, so the timer stops on its next tick, after sending any pending steps.
''' </summary>
Public Class ctlVFO_Wheel

    Public Event fInc(ByVal Value As Long)

    Private Rect0 As Rectangle
    Private Rect1 As Rectangle
    Private Rect2 As Rectangle
    Private Rect3 As Rectangle
    Private Rect4 As Rectangle
    Private Rect5 As Rectangle
    ''' <summary>
    ''' Knob angle in degrees, normalised to [0,360) on every drag. The dimple is drawn rotated by
    ''' LineAngle - 45, so the start value of 135 places it at the top.
    ''' </summary>
    Private LineAngle As Single = 135

    ''' <summary>
    ''' Angle at the last move that changed it, used to measure each move's delta.
    ''' </summary>
    Private LineAngleStore As Single
    ''' <summary>
    ''' Steps per 360 degrees of rotation.
    ''' </summary>
    Private loc_fDelta As Single
    ''' <summary>
    ''' Difference between knob angle and pointer angle at the press, so the knob does not jump to
    ''' the pointer.
    ''' </summary>
    Private LineAngleOffset As Single
    Private IsChanged As Boolean
    ''' <summary>
    ''' Degrees turned but not yet converted into steps.
    ''' </summary>
    Private lcValueChange As Single
    Private MouseIsDown As Boolean
    Private WithEvents Timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' The getter rounds the stored Single with CLng.
    ''' </summary>
    Public Property fDelta() As Long
        Get
            Return CLng(loc_fDelta)
        End Get

        Set(ByVal value As Long)
            loc_fDelta = value
        End Set
    End Property


    Private Sub ctlVFO_Wheel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Double buffering avoids flicker from the Invalidate on every drag move.
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.UpdateStyles()

        ' All rectangles are fixed inside a 150 x 150 area at the top left, whatever the control's
        ' size, and centred on (75,75); Rect5 is the 30 x 30 dimple centred at (50,75).
        Me.Rect0 = New Rectangle(0, 0, 150, 150) 'seitlich begrenzen
        Me.Rect1 = New Rectangle(Rect0.Left + 15, Rect0.Top + 15, Rect0.Width - 30, Rect0.Height - 30)
        Me.Rect2 = New Rectangle(Rect1.Left + 2, Rect1.Top + 2, Rect1.Width - 4, Rect1.Height - 4)
        Me.Rect3 = New Rectangle(Rect1.Left + 10, Rect1.Top + 10, Rect1.Width - 20, Rect1.Height - 20)
        Me.Rect4 = New Rectangle(Rect1.Left + 15, Rect1.Top + 15, Rect1.Width - 30, Rect1.Height - 30)
        Me.Rect5 = New Rectangle(Rect1.Left + 20, Rect1.Top + 45, 30, 30)
        ' Deltas for the first drag are measured from the start angle.
        Me.LineAngleStore = LineAngle

    End Sub

    Private Sub ctlVFO_Wheel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        'seitlich begrenzen
        Using oBrush0 As New Drawing2D.LinearGradientBrush(Me.Rect0, Color.LightGray, Color.DarkGray, 45.0F)
            e.Graphics.FillPie(oBrush0, Me.Rect0, 0, 360)
        End Using

        'weiß - schwarz - Kreis im Hintergrund
        Using oBrush3 As New Drawing2D.LinearGradientBrush(Me.Rect1, Color.White, Color.Black, 225.0F)
            e.Graphics.FillPie(oBrush3, Me.Rect1, 0, 360)
        End Using

        'schwarzer Ring
        Using oBrush As New Drawing2D.LinearGradientBrush(Me.Rect2, Color.DarkGray, Color.Black, 45.0F)
            e.Graphics.FillPie(oBrush, Me.Rect2, 0, 360)
        End Using

        'größten schwarzen Kreis linie
        Using myPen As New Pen(Color.Black, 2.0F)
            e.Graphics.DrawEllipse(myPen, Rect2)
        End Using

        'weiß - schwarz grauer Kreis
        Using oBrush2 As New Drawing2D.LinearGradientBrush(Me.Rect3, Color.White, Color.Black, 45.0F)
            e.Graphics.FillPie(oBrush2, Me.Rect3, 0, 360)
        End Using
        Using myPen As New Pen(Color.Black, 2.0F)
            e.Graphics.DrawEllipse(myPen, Rect3)
        End Using

        'Innerer Kreis (hell grau)
        Using oBrush2 As New Drawing2D.LinearGradientBrush(Me.Rect4, Color.LightGray, Color.DarkGray, 225.0F)
            e.Graphics.FillPie(oBrush2, Me.Rect4, 0, 360)
        End Using

        'Striche
        Using MyMatrix As New Drawing2D.Matrix()    '360 / 8
            ' Each mark is a short horizontal line left of centre, rotated about (75,75). Reset
            ' makes each rotation absolute rather than cumulative.
            For I As Integer = 0 To 315 Step 45
                MyMatrix.RotateAt(I, New Point(Rect0.Right \ 2, Rect0.Height \ 2))
                e.Graphics.Transform = MyMatrix
                e.Graphics.DrawLine(Pens.Black, Rect0.Left + 8, Rect0.Height \ 2, 12, Rect0.Height \ 2)
                MyMatrix.Reset()
            Next I
        End Using

        Using MyMatrix As New Drawing2D.Matrix()    '360 / 72
            For I As Integer = 0 To 355 Step 5
                MyMatrix.RotateAt(I, New Point(Rect0.Right \ 2, Rect0.Height \ 2))
                e.Graphics.Transform = MyMatrix
                e.Graphics.DrawLine(Pens.Black, Rect0.Left + 18, Rect0.Height \ 2, 25, Rect0.Height \ 2)
                MyMatrix.Reset()
            Next I
        End Using


        'Lichter Kreis Vordergrund
        Using myBrush As New Drawing2D.LinearGradientBrush(Rect5, Color.LightGray, Color.Black, 270 - LineAngle)
            Using MyMatrix As New Drawing2D.Matrix()
                MyMatrix.RotateAt(LineAngle - 45, New Point(Rect0.Right \ 2, Rect0.Height \ 2))
                e.Graphics.Transform = MyMatrix
                e.Graphics.FillPie(myBrush, Rect5, 0, 360)
                MyMatrix.Reset()
            End Using
        End Using

    End Sub

    Private Sub ctlVFO_Wheel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Atan2 gives the direction from the pointer to the centre in degrees, within -180 to 180.
        LineAngleOffset = LineAngle - CSng(Math.Atan2(Rect0.Height / 2 - e.Y, Rect0.Width / 2 - e.X) * 180 / Math.PI)
        MouseIsDown = True
        Timer.Start()
    End Sub

    Private Sub ctlVFO_Wheel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        MouseIsDown = False
    End Sub

    Private Sub ctlVFO_Wheel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If Not MouseIsDown Then Exit Sub

        LineAngle = CSng(Math.Atan2(Rect0.Height / 2 - e.Y, Rect0.Width / 2 - e.X) * 180 / Math.PI) + LineAngleOffset
        ' Together with Mod this yields [0,360); for example -30 becomes 330, and 400 becomes 40.
        If LineAngle < 0 Then LineAngle = 360 - Math.Abs(LineAngle)
        LineAngle = LineAngle Mod 360
        Me.Invalidate()

        Dim ld As Single
        ' Crossing 0 takes the short way. From 10 to 350 gives (350-360)-10 = -20 rather than
        ' +340, and from 350 to 10 gives 360-350+10 = +20.
        If LineAngle > 270 And LineAngleStore < 90 Then
            ld = (LineAngle - 360) - LineAngleStore
        ElseIf LineAngle < 90 And LineAngleStore > 270 Then
            ld = 360 - LineAngleStore + LineAngle
        Else
            ld = LineAngle - LineAngleStore
        End If

        ' An unchanged angle sets no flag, so the timer raises nothing.
        If ld = 0 Then Exit Sub
        LineAngleStore = LineAngle
        lcValueChange += ld
        IsChanged = True

    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If IsChanged Then
            ' With fDelta 100 and 40 degrees pending, 40*100/360 = 11.1 gives 11 steps. The next
            ' line subtracts 11*360/100 = 39.6 degrees, leaving 0.4 for later ticks.
            Dim intDelta As Long = CLng(lcValueChange * loc_fDelta / 360)
            lcValueChange -= (intDelta * 360) / loc_fDelta
            IsChanged = False
            RaiseEvent fInc(intDelta)
        End If

        ' Checked after sending, so steps pending at release are still raised before the timer
        ' stops.
        If Not MouseIsDown Then Timer.Stop()
    End Sub

End Class
