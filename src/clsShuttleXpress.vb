' Polls five button key codes and two jog key codes every 50 ms with GetAsyncKeyState. Button
' changes are raised at once through ChangeButton with the button index and its new state. Jog
' presses are only counted in a shared counter: +1 for a newly pressed &H81 and -1 for a newly
' pressed &H82. HotKey changes the same counter and raises Jog. Reading JogInc returns the count
' and resets it.
Imports System
Imports System.Windows.Forms.Timer
Imports System.Runtime.InteropServices

Public Class clsShuttleXpress

    Private WithEvents Timer As Timer = Nothing

    Private Declare Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As Integer, Optional ByRef pszSubAppName As String = Nothing, Optional ByRef pszSubIdList As String = Nothing) As Integer
    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Integer) As Short

    Private Structure strucButton
        Dim vKey As Int64
        Dim State As Boolean
    End Structure

    ''' <summary>
    ''' The upper bound 4 gives five elements. Each one pairs a virtual-key code with its last
    ''' polled state.
    ''' </summary>
    Private ReadOnly ButtonState(4) As strucButton	  'Zum speichern der Werte des Shuttle Xpress

    Private lcJogPlus As Boolean
    Private lcJogMinus As Boolean
    Private lcJogInc As Integer

    Friend Sub New()

        ButtonState(0).vKey = &H7C
        ButtonState(1).vKey = &H7D
        ButtonState(2).vKey = &H7E
        ButtonState(3).vKey = &H7F
        ButtonState(4).vKey = &H80

        ' Timer zur Überwachung zuweisen und starten
        Timer = New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}

    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Dim i As Int32
        Dim lRet As Boolean

        For i = LBound(ButtonState) To UBound(ButtonState)
            ' Bit &H8000 of the result is set while the key is down, and CBool turns that nonzero
            ' masked value into True.
            lRet = CBool(GetAsyncKeyState(CInt(ButtonState(i).vKey)) And &H8000)
            If lRet <> ButtonState(i).State Then    'Gab sich was an der StateÄnderung?
                ButtonState(i).State = lRet			'Statusvariabel speichern
                RaiseEvent ChangeButton(i, ButtonState(i).State)	'Ändernedes Event auslösen
            End If

        Next

        lRet = CBool(GetAsyncKeyState(&H81) And &H8000)
        ' Only an up-to-down edge counts, so holding the key across many ticks adds a single step.
        If lRet And Not lcJogPlus Then lcJogInc += 1
        lcJogPlus = lRet

        lRet = CBool(GetAsyncKeyState(&H82) And &H8000)
        If lRet And Not lcJogMinus Then lcJogInc -= 1
        lcJogMinus = lRet

    End Sub

    ''' <summary>
    ''' For KeyIndex 1 or 2, one step is added or removed; for any other value the counter is
    ''' unchanged, but Jog is still raised. For example, two polled &amp;H81 presses followed by
    ''' HotKey(1) raise Jog(3), and the counter is left at 0.
    ''' </summary>
    Public Sub HotKey(ByVal KeyIndex As Integer)

        Select Case KeyIndex
            Case 1
                lcJogInc += 1
            Case 2
                lcJogInc -= 1

        End Select

        RaiseEvent Jog(JogInc)

    End Sub

    Friend Event ChangeButton(ByVal ButtonIndex As Integer, ByVal State As Boolean)
    Friend Event Jog(ByVal Inc As Integer)

    ''' <summary>
    ''' Each read clears the counter, so a second read returns 0 unless new steps arrived in
    ''' between.
    ''' </summary>
    Friend ReadOnly Property JogInc() As Integer
        Get

            JogInc = lcJogInc
            lcJogInc = 0

        End Get
    End Property

End Class
