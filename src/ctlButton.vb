' Draws a rounded, gradient-filled push button with centred text and reports presses through
' ButtonDown and ButtonUp, both carrying KeyCode. The mouse handlers set BtnMouseDown and repaint.
' Paint reads that flag together with Enabled, Valid and Active to choose the gradient direction,
' its colours and the text colour. RectButton, kept one pixel smaller than the control on load and
' resize, is the shape every paint fills and outlines; RectanglePath builds it as a GraphicsPath.
Imports System.Drawing.Drawing2D

Public Class ctlButton

    Private RectButton As Rectangle
    Private BtnMouseDown As Boolean

    Private lcKeyCode As UInt32 = 0
    Private lcText As String
    Private lcActive As Boolean
    Private lcValid As Boolean

    Friend Event ButtonDown(ByVal KeyCode As UInt32)
    Friend Event ButtonUp(ByVal KeyCode As UInt32)

    Private Sub ctlButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()
        ' Subtracting one keeps the right and bottom edges of the 1-pixel border inside the client
        ' area.
        RectButton = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

    End Sub

    ''' <summary>
    ''' KeyCode is only passed on through the events and never drawn, so setting it does not
    ''' repaint.
    ''' </summary>
    Public Property KeyCode() As UInt32
        Get
            KeyCode = lcKeyCode
        End Get
        Set(ByVal Value As UInt32)
            lcKeyCode = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Active = lcActive
        End Get
        Set(ByVal Value As Boolean)
            lcActive = Value
            Invalidate()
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

    Public Property ButtonText() As String
        Get
            ButtonText = lcText
        End Get
        Set(ByVal Value As String)
            lcText = Value
            Invalidate()
        End Set
    End Property

    Private Sub ctlButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim Angle As Integer
        Dim TextSize As Drawing.SizeF

        Using borderBrush As Pen = New Pen(Color.White, 1)
            Dim fillColor As Color
            ' Pressing swings the gradient angle from 45 to 255 degrees, which reverses the
            ' light-to-dark direction; a disabled button never shows as pressed.
            If BtnMouseDown And Enabled Then Angle = 255 Else Angle = 45

            ' Orange only when both Valid and Active are set; every other combination draws gray.
            If Valid And Active Then
                Using gradientBrush As LinearGradientBrush = New LinearGradientBrush(RectButton, Color.Orange, Color.DarkOrange, _
                                                                CSng(Angle))

                    DrawRoundedRectangle(e.Graphics, RectButton, 4, borderBrush, gradientBrush)
                End Using
            Else
                Using gradientBrush As LinearGradientBrush = New LinearGradientBrush(RectButton, Color.LightGray, Color.DarkGray, _
                                                                CSng(Angle))

                    DrawRoundedRectangle(e.Graphics, RectButton, 4, borderBrush, gradientBrush)
                End Using
            End If


            ' Text is black when enabled and valid, and white otherwise.
            If Enabled And Valid Then fillColor = Color.Black Else fillColor = Color.White

            Using FillBrush As New SolidBrush(fillColor)
                TextSize = e.Graphics.MeasureString(ButtonText, Font)
                ' Centres the measured text horizontally on RectButton's width and vertically on
                ' the control's height; e.g. width 80, height 30 and text 40x14 start at (20, 8).
                e.Graphics.DrawString(ButtonText, Font, FillBrush, CSng(RectButton.Width / 2) - TextSize.Width / 2, CSng(Height / 2) - TextSize.Height / 2)
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' Fills before outlining so the border lies on top of the gradient; the path is built per call
    ''' and disposed here.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Single, ByVal borderPen As Pen, ByVal fillBrush As Brush)
        Dim path As System.Drawing.Drawing2D.GraphicsPath = RectanglePath(r, radius)
        g.FillPath(fillBrush, path)
        g.DrawPath(borderPen, path)
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Traces the outline clockwise from the top edge, alternating straight edges with 90-degree
    ''' corner arcs starting at 270, 0, 90 and 180 degrees. GraphicsPath joins consecutive segments,
    ''' and CloseFigure links the last arc back to the start. With radius 4 each arc sits in an 8x8
    ''' square at its corner. A radius below 1 gives a plain rectangle.
    ''' </summary>
    Private Function RectanglePath(ByVal r As RectangleF, ByVal radius As Single) As System.Drawing.Drawing2D.GraphicsPath
        Dim path As New System.Drawing.Drawing2D.GraphicsPath
        Dim diameter As Single = 2 * radius
        With path
            If radius < 1 Then
                .AddRectangle(r)
            Else
                .AddLine(r.X + radius, r.Y, r.X + r.Width - diameter, r.Y)
                .AddArc(r.X + r.Width - diameter, r.Y, diameter, diameter, 270, 90)
                .AddLine(r.X + r.Width, r.Y + radius, r.X + r.Width, r.Y + r.Height - diameter)
                .AddArc(r.X + r.Width - diameter, r.Y + r.Height - diameter, diameter, diameter, 0, 90)
                .AddLine(r.X + r.Width - diameter, r.Y + r.Height, r.X + radius, r.Y + r.Height)
                .AddArc(r.X, r.Y + r.Height - diameter, diameter, diameter, 90, 90)
                .AddLine(r.X, r.Y + r.Height - diameter, r.X, r.Y + radius)
                .AddArc(r.X, r.Y, diameter, diameter, 180, 90)
            End If
            .CloseFigure()
        End With
        Return path
    End Function

    Private Sub ctlButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only the size changes; the location stays at the origin set on load.
        RectButton.Size = New Size(Me.Width - 1, Me.Height - 1)
        Invalidate()
    End Sub

    Private Sub ctlButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        BtnMouseDown = True
        ' Fires for any mouse button, whatever the Valid state.
        RaiseEvent ButtonDown(KeyCode)
        Invalidate()
    End Sub

    Private Sub ctlButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        BtnMouseDown = False
        RaiseEvent ButtonUp(KeyCode)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Enabled feeds both the pressed look and the text colour, so a change needs a repaint.
    ''' </summary>
    Private Sub ctlButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Invalidate()
    End Sub
End Class
