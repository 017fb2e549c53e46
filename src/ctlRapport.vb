' Lets the user set three values, R from 1 to 5 and S and T from 1 to 9, by clicking their labels:
' a right click raises a value, a left click lowers it, and the button resets them to 5, 9 and 9.
' The Enabled and EnableT flags decide whether a label shows its number on white or stays blank in
' the button's colour. Data joins the values with semicolons.
Option Strict On
Option Explicit On 


Public Class ctlRapport

    ''' <summary>
    ''' Backing values for RptR, RptS and RptT; SetR, SetS and SetT read these fields directly.
    ''' </summary>
    Private lcR As Byte
    Private lcS As Byte
    Private lcT As Byte
    Private lcEnableT As Boolean
    Private lcEnabled As Boolean

    Public Sub New()

        InitializeComponent()

        ' Creates default Rapport
        RptR = 5
        RptS = 9
        RptT = 9

        ' lcEnabled is still False at this point, so the labels start blank and grey until a
        ' caller sets Enabled to True.
        SetR(Me.Enabled)
        SetS(Me.Enabled)
        SetT(Me.Enabled And Me.EnableT)

    End Sub

    ''' <summary>
    ''' Hides the base Enabled, so the control itself stays enabled. Only this flag, the look of the
    ''' labels and the button change, and each mouse handler checks the flag before acting.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Enabled = lcEnabled
        End Get
        Set(ByVal value As Boolean)
            lcEnabled = value
            SetR(Me.Enabled)
            SetS(Me.Enabled)
            SetT(Me.Enabled And Me.EnableT)
            Me.Btn_Set.Enabled = Me.Enabled
        End Set
    End Property

    Friend Property EnableT() As Boolean
        Get
            Return lcEnableT
        End Get
        Set(ByVal value As Boolean)
            lcEnableT = value
            SetT(Me.Enabled And Me.EnableT)
        End Set
    End Property

    Public ReadOnly Property Data() As String
        Get
            ' Depends on EnableT alone, not on Enabled: for the values 5, 9 and 7 it gives "5;9;7"
            ' with T on and "5;9; " with T off.
            If lcEnableT = True Then
                Data = RptR.ToString & ";" & RptS.ToString & ";" & RptT.ToString
            Else
                Data = RptR.ToString & ";" & RptS.ToString & "; "
            End If
        End Get

    End Property

    Private Property RptR() As Byte
        Get
            RptR = lcR
        End Get
        Set(ByVal value As Byte)
            lcR = value
            Lab_R.Text = lcR.ToString
        End Set
    End Property

    Private Property RptS() As Byte
        Get
            RptS = lcS
        End Get
        Set(ByVal value As Byte)
            lcS = value
            Lab_S.Text = lcS.ToString
        End Set
    End Property

    Private Property RptT() As Byte
        Get
            RptT = lcT
        End Get
        Set(ByVal value As Byte)
            lcT = value
            ' With T off, the label keeps the blank text that SetT gave it.
            If Me.EnableT = True Then Lab_T.Text = lcT.ToString
        End Set
    End Property

    Private Sub Lab_R_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lab_R.MouseDown
        If Not Me.Enabled Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The bounds stop R at 5 and 1, so a right click on 5 or a left click on 1 leaves it
            ' unchanged. The sum is an Integer, and inside these bounds CByte never overflows.
            If RptR < CByte(5) Then
                RptR = CByte(RptR + 1)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If RptR > CByte(1) Then
                RptR = CByte(RptR - 1)
            End If
        End If
    End Sub

    Private Sub Lab_S_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lab_S.MouseDown
        If Not Me.Enabled Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If RptS < CByte(9) Then
                RptS = CByte(RptS + 1)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If RptS > CByte(1) Then
                RptS = CByte(RptS - 1)
            End If
        End If
    End Sub

    Private Sub Lab_T_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lab_T.MouseDown
        If Not Me.Enabled Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If RptT < CByte(9) Then
                RptT = CByte(RptT + 1)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If RptT > CByte(1) Then
                RptT = CByte(RptT - 1)
            End If
        End If
    End Sub

    Private Sub Btn_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Set.Click
        RptR = CByte(5)
        RptS = CByte(9)
        RptT = CByte(9)
    End Sub

    ''' <summary>
    ''' SetR, SetS and SetT share one pattern: when enabled, the stored value is shown on white;
    ''' otherwise the label is emptied and takes the button's background.
    ''' </summary>
    Private Sub SetR(ByVal Enable As Boolean)
        If Enable = True Then
            Lab_R.BackColor = Color.White
            Lab_R.Text = lcR.ToString
        Else
            Lab_R.BackColor = Btn_Set.BackColor
            Lab_R.Text = String.Empty
        End If
    End Sub

    Private Sub SetS(ByVal Enable As Boolean)
        If Enable = True Then
            Lab_S.BackColor = Color.White
            Lab_S.Text = lcS.ToString
        Else
            Lab_S.BackColor = Btn_Set.BackColor
            Lab_S.Text = String.Empty
        End If
    End Sub

    Private Sub SetT(ByVal Enable As Boolean)
        If Enable = True Then
            Lab_T.BackColor = Color.White
            Lab_T.Text = lcT.ToString
        Else
            Lab_T.BackColor = Btn_Set.BackColor
            Lab_T.Text = String.Empty
        End If
    End Sub
End Class
