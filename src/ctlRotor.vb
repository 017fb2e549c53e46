' A WinForms control that draws a compass ring with a pointer at the current angle (ActValue).
' While a requested target angle is pending, it also draws a smaller slider marker at
' SliderWinkel. A target can come from SetNewPosition, from a double-click on the ring, or from
' the text box opened by double-clicking the label; each raises evSetValue with Number and the
' angle. The left and right buttons raise evBtnCommand on press and release. Load must run before
' SliderActive or MotionActive are set, because only Load creates the Timer they switch.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Friend Class ctlRotor

#Region " Deklarationen "
    ''' <summary>
    ''' Tells evBtnCommand handlers which of the two buttons changed state.
    ''' </summary>
    Public Enum enBtnCmd As Integer
        CmdLeft = 0
        CmdRight = 1
    End Enum

    ''' <summary>
    ''' Result of CalculateMouseSelect: whether the click fell inside the ring band, and its angle
    ''' in degrees clockwise from north.
    ''' </summary>
    Private Structure strucMouseCalculateResult
        Dim IsInTolerance As Boolean
        Dim Winkel As Int32
    End Structure

    ''' <summary>
    ''' Native uxtheme call; Load applies it to the handle of each child Button.
    ''' </summary>
    Private Declare Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As Int32, Optional ByRef pszSubAppName As String = Nothing, Optional ByRef pszSubIdList As String = Nothing) As Int32

    ''' <summary>
    ''' Number identifies this control instance; Data is the requested target angle after Mod 360.
    ''' </summary>
    Friend Event evSetValue(ByVal Number As Int32, ByVal Data As UInt16)
    ''' <summary>
    ''' State is True on mouse down and False on mouse up of the named button.
    ''' </summary>
    Friend Event evBtnCommand(ByVal Number As Int32, ByVal Cmd As enBtnCmd, ByVal State As Boolean)

    ''' <summary>
    ''' Created in Load with a 2500 ms interval; it runs only while SliderActive is True, and its
    ''' tick hides the slider.
    ''' </summary>
    Private WithEvents Timer As Timer = Nothing

    Dim lcNumber As Int32
    Dim lcEnabled As Boolean
    Dim lcActValue As Int32 = 0
    Dim lcDisplayEnable As Boolean = False
    Dim lcMotionActive As Boolean = False
    Dim lcCmdLeft As Boolean
    Dim lcCmdRight As Boolean
    ''' <summary>
    ''' Letter drawn at the east point of the ring; it defaults to "O".
    ''' </summary>
    Dim lcEastSign As Char = "O"c
    Dim lcWP_Color As Color
    ''' <summary>
    ''' Pointer outline in coordinates centred on the rotor, with the tip at (0,-50) pointing north
    ''' before rotation.
    ''' </summary>
    Dim Pointer(3) As Point
    ''' <summary>
    ''' Slider marker spanning radii 48 to 66, so it straddles the 60-pixel ring; it is drawn
    ''' pointing north and then rotated.
    ''' </summary>
    Dim Slider(4) As Point
    ''' <summary>
    ''' Last mouse-down position relative to the drawing centre (92,70); DoubleClick reads it
    ''' because its EventArgs carry no coordinates.
    ''' </summary>
    Dim MouseRelativePosition As Point
    Dim lcSliderActive As Boolean
    ''' <summary>
    ''' Pending target angle in degrees, drawn only while SliderActive is True.
    ''' </summary>
    Dim SliderWinkel As Int32

    Dim lcUserActive As Boolean
#End Region

    Private Sub ctlRotor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer = New Timer()
        Timer.Interval = 2500
        Me.DoubleBuffered = True    'spart Flimmern beim Bild aufbau, selbst definiertes Control, keine fertigen Komponenten
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.UpdateStyles()

        ' Runs SetWindowTheme on every Button among the direct child controls.
        For Each ChildContainer As Control In Me.Controls
            If TypeOf ChildContainer Is Button Then
                Dim lcButton As Button = ChildContainer
                SetWindowTheme(lcButton.Handle.ToInt32, Nothing, Nothing)
            End If
        Next
        Pointer(0).X = 0
        Pointer(0).Y = -50

        Pointer(1).X = -10
        Pointer(1).Y = 50

        Pointer(2).X = 0
        Pointer(2).Y = 35

        Pointer(3).X = 10
        Pointer(3).Y = 50

        ' Moves the slider outward so its tip sits 48 pixels from the centre.
        Dim lcOffset As Int32 = -48
        Slider(0).X = 0
        Slider(0).Y = 0 + lcOffset

        Slider(1).X = +4
        Slider(1).Y = -5 + lcOffset

        Slider(2).X = +4
        Slider(2).Y = -18 + lcOffset

        Slider(3).X = -4
        Slider(3).Y = -18 + lcOffset

        Slider(4).X = -4
        Slider(4).Y = -5 + lcOffset

        ' lcActValue already starts at 0, so this setter changes nothing; the explicit
        ' RefreshDisplay below does the first draw.
        ActValue = 0
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Ignored while disabled. Unlike the double-click and text-box paths, this one shows the
    ''' slider and raises evSetValue even when the target equals ActValue. Example: 370 becomes 10.
    ''' </summary>
    Public Sub SetNewPosition(ByVal NewPosition As Int32)
        If Not Enabled Then
            Exit Sub
        End If
        NewPosition = NewPosition Mod 360
        SliderActive = True
        SliderWinkel = NewPosition
        RaiseEvent evSetValue(Number, CType(NewPosition, UInt16))
    End Sub

#Region " Eigenschaften "

    Public Property Number() As Int32
        Get
            Number = lcNumber
        End Get
        Set(ByVal Value As Int32)
            lcNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts or stops the timer only when the value changes. Setting True while it is already True
    ''' does not restart the 2.5 s countdown.
    ''' </summary>
    Private Property SliderActive() As Boolean
        Get
            SliderActive = lcSliderActive
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcSliderActive Then
                lcSliderActive = Value
                Timer.Enabled = lcSliderActive
            End If
        End Set
    End Property

    ''' <summary>
    ''' Disabling also closes an open text-box editor. Enabling leaves the label and text box as
    ''' they are.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = lcEnabled
        End Get
        Set(ByVal Value As Boolean)
            lcEnabled = Value
            BtnLeft.Enabled = lcEnabled
            BtnLeft.Valid = lcEnabled
            BtnRight.Enabled = lcEnabled
            BtnRight.Valid = lcEnabled
            If lcEnabled = False Then
                TBox_Direction.Visible = False
                Lab_Direction.Visible = True
            End If
        End Set
    End Property

    Public Property UserActive() As Boolean
        Get
            UserActive = lcUserActive
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcUserActive Then
                lcUserActive = Value
                RefreshDisplay()
            End If
        End Set
    End Property

    Public Property DisplayEnable() As Boolean
        Get
            DisplayEnable = lcDisplayEnable
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcDisplayEnable Then
                lcDisplayEnable = Value
                RefreshDisplay()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When the new value reaches the pending target, the slider is hidden. The comparison uses the
    ''' raw value without Mod 360, so an ActValue of 370 does not clear a slider at 10.
    ''' </summary>
    Public Property ActValue() As Int32
        Get
            ActValue = lcActValue
        End Get
        Set(ByVal Value As Int32)
            If lcActValue <> Value Then
                lcActValue = Value

                If SliderActive Then
                    If Math.Abs(SliderWinkel - lcActValue) < 1 Then SliderActive = False
                End If
                RefreshDisplay()
            End If
        End Set
    End Property

    Public Property WP_Color() As Color
        Get
            WP_Color = lcWP_Color
        End Get
        Set(ByVal Value As Color)
            If Value <> lcWP_Color Then
                lcWP_Color = Value
                RefreshDisplay()
            End If
        End Set
    End Property

    Public Property DisplayBackColor() As Color
        Get
            DisplayBackColor = Lab_Direction.BackColor
        End Get
        Set(ByVal Value As Color)
            Lab_Direction.BackColor = Value
        End Set
    End Property

    Public Property DisplayForeColor() As Color
        Get
            DisplayForeColor = Lab_Direction.ForeColor
        End Get
        Set(ByVal Value As Color)
            Lab_Direction.ForeColor = Value
        End Set
    End Property

    Public Property EastSign() As Char
        Get
            EastSign = lcEastSign
        End Get
        Set(ByVal Value As Char)
            lcEastSign = Value
            RefreshDisplay()
        End Set
    End Property

    ''' <summary>
    ''' While motion runs, the timer is stopped so the slider stays visible. When motion ends, the
    ''' slider is hidden.
    ''' </summary>
    Public Property MotionActive() As Boolean
        Get
            MotionActive = lcMotionActive
        End Get
        Set(ByVal Value As Boolean)
            If Value <> lcMotionActive Then
                lcMotionActive = Value
                If lcMotionActive Then
                    Timer.Stop()
                Else
                    SliderActive = False
                    RefreshDisplay()
                End If
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The label shows ActValue Mod 360; for example, 725 shows "5 °". Refresh forces an immediate
    ''' repaint.
    ''' </summary>
    Private Sub RefreshDisplay()
        If DisplayEnable Then
            Lab_Direction.Text = CStr(lcActValue Mod 360) + " °"
        Else
            Lab_Direction.Text = String.Empty
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Draws into an off-screen bitmap the size of the client area, then copies it to the screen.
    ''' The origin moves to (92,70), the same centre that MouseDown subtracts.
    ''' </summary>
    Private Sub ctlRotor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim lcbitmap As Bitmap
        Dim lcgraphics As Graphics
        Dim LcBritsch As Brush
        Dim LcPen As Pen
        Dim LcFont As Font
        Dim lcObjPen As Pen

        lcbitmap = New System.Drawing.Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        lcgraphics = Graphics.FromImage(lcbitmap)
        lcgraphics.SmoothingMode = SmoothingMode.AntiAlias

        lcgraphics.TranslateTransform(92, 70)

        LcBritsch = New SolidBrush(ForeColor)
        LcPen = New Pen(LcBritsch, 3)
        LcFont = New Font("Arial", 10)
        lcObjPen = New Pen(LcBritsch, 1)

        ' Four 70° arcs starting at 10°, 100°, 190° and 280°. They leave 20° gaps centred on the
        ' four compass points, where the letters are drawn.
        lcgraphics.DrawArc(LcPen, -60, -60, 120, 120, 10, 70)
        lcgraphics.DrawArc(LcPen, -60, -60, 120, 120, 100, 70)
        lcgraphics.DrawArc(LcPen, -60, -60, 120, 120, 190, 70)
        lcgraphics.DrawArc(LcPen, -60, -60, 120, 120, 280, 70)
        lcgraphics.DrawString("N", LcFont, LcBritsch, -6, -66)
        lcgraphics.DrawString(lcEastSign, LcFont, LcBritsch, 52, -7)
        lcgraphics.DrawString("S", LcFont, LcBritsch, -6, +52)
        lcgraphics.DrawString("W", LcFont, LcBritsch, -68, -7)


        ' With DisplayEnable off, only the ring and its letters are drawn.
        If DisplayEnable Then
            If SliderActive Then
                ' With y pointing down, a positive GDI+ rotation turns clockwise. So 0 points
                ' north and 90 points east, which matches CalculateMouseSelect.
                lcgraphics.RotateTransform(CSng(SliderWinkel))


                Dim myBrush As New SolidBrush(ForeColor)
                ' Outline when the user is not active, and filled when the user is active; the
                ' pointer below follows the same rule.
                If UserActive = False Then
                    lcgraphics.DrawPolygon(lcObjPen, Slider)
                Else
                    lcgraphics.FillPolygon(myBrush, Slider)
                End If
                ' Undoes the slider rotation so the pointer rotation below is absolute rather than
                ' added to it.
                lcgraphics.RotateTransform(CSng(SliderWinkel * -1))
                myBrush.Dispose()
            End If

            lcgraphics.RotateTransform(CSng(ActValue))
            If UserActive = False Then
                lcgraphics.DrawPolygon(lcObjPen, Pointer)
            Else
                lcgraphics.FillPolygon(LcBritsch, Pointer)
            End If
        End If

        e.Graphics.DrawImageUnscaled(lcbitmap, 0, 0)
        lcObjPen.Dispose()
        LcFont.Dispose()
        LcPen.Dispose()
        LcBritsch.Dispose()
        lcgraphics.Dispose()
        lcbitmap.Dispose()
    End Sub

    ''' <summary>
    ''' Pressing either button discards any pending target before reporting the command.
    ''' </summary>
    Private Sub BtnLeft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnLeft.MouseDown
        lcCmdLeft = True
        SliderActive = False
        RefreshDisplay()
        RaiseEvent evBtnCommand(Number, enBtnCmd.CmdLeft, True)
    End Sub

    Private Sub BtnLeft_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnLeft.MouseUp
        lcCmdLeft = False
        RaiseEvent evBtnCommand(Number, enBtnCmd.CmdLeft, False)
    End Sub

    Private Sub BtnRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRight.MouseDown
        lcCmdRight = True
        SliderActive = False
        RefreshDisplay()
        RaiseEvent evBtnCommand(Number, enBtnCmd.CmdRight, True)
    End Sub

    Private Sub BtnRight_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRight.MouseUp
        lcCmdRight = False
        RaiseEvent evBtnCommand(Number, enBtnCmd.CmdRight, False)
    End Sub

    ''' <summary>
    ''' Stores the position for ctlRotor_DoubleClick, which fires after this event.
    ''' </summary>
    Private Sub ctlRotor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        MouseRelativePosition.X = e.X - 92
        MouseRelativePosition.Y = e.Y - 70
    End Sub

    ''' <summary>
    ''' A double-click within the 55 to 65 pixel band sets a new target, unless it equals the
    ''' current value. A double-click elsewhere hides the slider.
    ''' </summary>
    Private Sub ctlRotor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        If Not Enabled Then
            Exit Sub
        End If

        Const Radius As Int32 = 60
        Const Tol As Int32 = 5

        Dim lcResult As strucMouseCalculateResult = CalculateMouseSelect(MouseRelativePosition, Radius, Tol)
        If lcResult.IsInTolerance Then
            If Math.Abs(lcResult.Winkel - lcActValue) >= 1 Then
                SliderActive = True
                SliderWinkel = lcResult.Winkel
                RaiseEvent evSetValue(Number, CType(SliderWinkel, UInt16))
            End If
        Else
            SliderActive = False
        End If
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Converts an offset from the centre into a compass angle, with screen y growing downward.
    ''' Example: (30,-52) gives a distance of 60, which lies in the band, and Atan(30/-52) ≈ -30°,
    ''' so the angle is 30.
    ''' </summary>
    Private Function CalculateMouseSelect(ByVal MousePosition As Point, ByVal Radius As Int32, ByVal Tolerance As Int32) As strucMouseCalculateResult
        Dim lcValue As Int32
        Dim lcWinkel As Int32
        Dim lcResult As strucMouseCalculateResult

        ' CInt rounds the distance to the nearest integer before the band test.
        lcValue = CInt(Math.Sqrt(MousePosition.X ^ 2 + MousePosition.Y ^ 2))

        If (lcValue >= Radius - Tolerance) And (lcValue <= Radius + Tolerance) Then
            lcResult.IsInTolerance = True
            If (MousePosition.X > 0) And (MousePosition.Y < 0) Then 'Rechts oben
                lcWinkel = Math.Abs(CInt(Math.Atan(MousePosition.X / MousePosition.Y) * 180 / Math.PI))
            ElseIf (MousePosition.X > 0) And (MousePosition.Y = 0) Then 'Rechts
                lcWinkel = 90
            ElseIf (MousePosition.X > 0) And (MousePosition.Y > 0) Then 'Rechts unten
                ' Example: (52,30) gives Atan(52/30) ≈ 60°, so the angle is 180-60 = 120.
                lcWinkel = 180 - CInt(Math.Atan(MousePosition.X / MousePosition.Y) * 180 / Math.PI)
            ElseIf (MousePosition.X = 0) And (MousePosition.Y > 0) Then 'unten
                lcWinkel = 180
            ElseIf (MousePosition.X < 0) And (MousePosition.Y > 0) Then 'links unten
                ' Example: (-30,52) gives Atan ≈ -30°, so the angle is 180+30 = 210.
                lcWinkel = 180 + Math.Abs(CInt(Math.Atan(MousePosition.X / MousePosition.Y) * 180 / Math.PI))
            ElseIf (MousePosition.Y = 0) And (MousePosition.X < 0) Then 'links
                lcWinkel = 270
            ElseIf (MousePosition.Y < 0) And (MousePosition.X < 0) Then 'links oben
                ' Example: (-52,-30) gives Atan ≈ 60°, so the angle is 360-60 = 300.
                lcWinkel = 360 - Math.Abs(CInt(Math.Atan(MousePosition.X / MousePosition.Y) * 180 / Math.PI))
            ElseIf (MousePosition.Y > 0) And (MousePosition.X = 0) Then
                lcWinkel = 0
            Else
                lcWinkel = 0
            End If
        Else
            lcResult.IsInTolerance = False
            lcWinkel = 0
        End If
        lcResult.Winkel = lcWinkel
        Return lcResult
    End Function

    ''' <summary>
    ''' Swaps the label for the text box, which is prefilled with the raw ActValue and fully
    ''' selected for overwriting.
    ''' </summary>
    Private Sub Lab_Direction_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lab_Direction.DoubleClick
        If Enabled Then
            Lab_Direction.Visible = False
            With TBox_Direction
                .Text = ActValue.ToString
                .SelectAll()
                .Visible = True
                .Focus()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Enter with numeric text sets the target to the value Mod 360 (400 becomes 40). It raises
    ''' evSetValue only if the target differs from ActValue. Enter with empty text leaves the editor
    ''' open.
    ''' </summary>
    Private Sub TBox_Direction_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Direction.KeyPress
        If e.KeyChar = vbCr Then
            If IsNumeric(TBox_Direction.Text) Then
                SliderWinkel = CInt(TBox_Direction.Text) Mod 360
                If Math.Abs(SliderWinkel - ActValue) >= 1 Then
                    SliderActive = True
                    RaiseEvent evSetValue(Number, CType(SliderWinkel, UInt16))
                End If
                TBox_Direction.Visible = False
                Lab_Direction.Visible = True
                RefreshDisplay()
            End If
        ElseIf Asc(e.KeyChar) = 27 Then  'Escape: Abbruch
            TBox_Direction.Visible = False
            Lab_Direction.Visible = True
        ElseIf (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 8 Then '0-9
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the text box discards any unconfirmed input.
    ''' </summary>
    Private Sub TBox_Direction_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_Direction.LostFocus
        TBox_Direction.Visible = False
        Lab_Direction.Visible = True
    End Sub

    ''' <summary>
    ''' SliderActive = False also disables the timer, so each tick fires only once per activation.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        SliderActive = False
        RefreshDisplay()
    End Sub

#Region " --- Externer Zugriff --- "

    ''' <summary>
    ''' True while the left button is held down; the mouse-down and mouse-up handlers set it.
    ''' </summary>
    Friend ReadOnly Property CmdLeft() As Boolean
        Get
            CmdLeft = lcCmdLeft
        End Get
    End Property

    Friend ReadOnly Property CmdRight() As Boolean
        Get
            CmdRight = lcCmdRight
        End Get
    End Property

#End Region

End Class
