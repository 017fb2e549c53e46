''' <summary>
''' Shows one callsign, either as a fixed label or, when Init gets a comma-separated list, as a
''' drop-down, and raises evCallSelected when the user picks a different entry. Its own Enabled
''' property decides whether anything is shown. SetControlVisible switches between label and combo
''' box whenever Enabled changes and during Init and Reset. SelectedCall reads the current choice
''' back, and is empty while disabled. EventSperrFlag and the remembered SelectedIndex stop list
''' rebuilding and unchanged selections from raising the event.
''' </summary>
Public Class ctlCallSelect
    Public Event evCallSelected(ByVal Callsign As String)

    Private lcEnabled As Boolean
    Private lcMulti As Boolean = False
    Private lcSingleCall As String
    Private EventSperrFlag As Boolean = False
    Private SelectedIndex As Integer

    Public Property Enabled() As Boolean
        Get
            Enabled = lcEnabled
        End Get
        Set(ByVal value As Boolean)
            If lcEnabled <> value Then
                lcEnabled = value
                SetControlVisible(Enabled, lcMulti)
            End If
        End Set
    End Property


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Change tracking starts from the empty combo box, and because Enabled starts False the
        ' blank label is shown.
        SelectedIndex = CBox_Call.SelectedIndex
        SetControlVisible(Enabled, lcMulti)
    End Sub

    Public Sub Init(ByVal CallData As String, ByVal LastSelectItem As String)
        ' Null or empty data leaves the current state untouched.
        If Not String.IsNullOrEmpty(CallData) Then
            If Not CallData.Contains(",") Then
                lcMulti = False
                lcSingleCall = Trim(CallData)
                SetControlVisible(Enabled, lcMulti)
            Else
                lcMulti = True
                Dim ss As New clsStringSplit(CallData, ","c)
                ' Stays set while items are rebuilt and a default is chosen, so these programmatic
                ' selections raise no event, though the handler still records the index.
                EventSperrFlag = True
                CBox_Call.Items.Clear()
                For x As Integer = ss.LowerIndex To ss.UpperIndex
                    CBox_Call.Items.Add(Trim(ss.GetStr(x)))
                Next
                SetControlVisible(Enabled, lcMulti)
                ' Restores the previous choice if it is still listed, otherwise falls back to the
                ' first entry.
                If Not String.IsNullOrEmpty(LastSelectItem) Then
                    If CBox_Call.Items.Contains(LastSelectItem) Then
                        CBox_Call.SelectedItem = LastSelectItem
                    Else
                        CBox_Call.SelectedIndex = 0
                    End If
                Else
                    CBox_Call.SelectedIndex = 0
                End If
                EventSperrFlag = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the data but keeps the single/multi mode, so a multi control shows an empty drop-down
    ''' until the next Init.
    ''' </summary>
    Public Sub Reset()
        lcSingleCall = String.Empty
        CBox_Call.Items.Clear()
        SetControlVisible(Enabled, lcMulti)
    End Sub

    Public ReadOnly Property SelectedCall() As String
        Get
            If Enabled Then
                If Not lcMulti Then
                    SelectedCall = lcSingleCall
                ElseIf CBox_Call.Items.Count > 0 Then
                    SelectedCall = CBox_Call.SelectedItem.ToString
                Else
                    SelectedCall = String.Empty
                End If
            Else
                SelectedCall = String.Empty
            End If
        End Get
    End Property

    Private Sub SetControlVisible(ByVal Enable As Boolean, ByVal Multi As Boolean)
        If Enable Then
            Lab_Call.BackColor = Color.White
            Lab_Call.Text = lcSingleCall
            Lab_Call.Visible = Not Multi
            CBox_Call.Visible = Multi
        Else
            Lab_Call.BackColor = BackColor
            Lab_Call.Text = String.Empty
            Lab_Call.Visible = True
            CBox_Call.Visible = False
        End If

    End Sub

    Private Sub CBox_Call_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_Call.SelectedIndexChanged
        ' Moves focus from the combo box to BtnFocus after a selection.
        If CBox_Call.Focused Then BtnFocus.Focus()
        ' Raises the event only when the index really changed and Init is not running.
        If SelectedIndex <> CBox_Call.SelectedIndex Then
            SelectedIndex = CBox_Call.SelectedIndex
            If Not EventSperrFlag Then
                RaiseEvent evCallSelected(CBox_Call.SelectedItem.ToString)
            End If
        End If

    End Sub
End Class
