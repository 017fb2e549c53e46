' Shows which connection and antenna a status byte selects, as a row of up to four panel pairs
' plus an antenna panel, a name label and a combo box. NewData hands the connection data to a
' clsAntenne instance, lays out one panel pair per connection through InitFace, and sets
' NextDataAccept so the next AntSelect assignment redraws everything. Later AntSelect assignments
' compare the new byte with the stored one by bit group and pass only the changed groups to
' RefreshDisplay. User input goes back out as events: a mouse press on a panel label raises
' evAnschlussRequest with the label's Tag, and a combo pick raises evAntenneRequest with an index
' built from the current byte.
Imports System.Runtime.InteropServices

Public Class ctlAntenneSelect

    ''' <summary>
    ''' Set by NewData and cleared by the first AntSelect assignment after it; while it is set, that
    ''' assignment refreshes the whole display even when the byte equals the stored one.
    ''' </summary>
    Private NextDataAccept As Boolean
    ''' <summary>
    ''' Holds the data given to NewData; every lookup for layout, names and index conversion goes
    ''' through it.
    ''' </summary>
    Private oAntenne As New clsAntenne

    ''' <summary>
    ''' Raised on a mouse press over a panel label, carrying the label's Tag converted to Byte.
    ''' </summary>
    Public Event evAnschlussRequest(ByVal Anschluss As Byte)
    ''' <summary>
    ''' Raised when the combo selection changes, carrying the index returned by Disp2AntIndex.
    ''' </summary>
    Public Event evAntenneRequest(ByVal AntRequest As Byte)

    Private Declare Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As Int32, _
                                                           Optional ByVal pszSubAppName As String = Nothing, _
                                                           Optional ByVal pszSubIdList As String = Nothing) As Int32

    ''' <summary>
    ''' Wires the press and release handlers only to labels that sit directly inside a panel that is
    ''' itself a direct child of this control; labels nested deeper or placed outside a panel get no
    ''' handlers.
    ''' </summary>
    Private Sub ctlAntenneSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For Each Crtl As Control In Me.Controls
            If TypeOf Crtl Is Panel Then
                For Each PanCrtl As Control In Crtl.Controls
                    If TypeOf PanCrtl Is Label Then

                        AddHandler PanCrtl.MouseDown, AddressOf Lab_MouseDown
                        AddHandler PanCrtl.MouseUp, AddressOf Lab_MouseUp

                    End If

                Next
            End If
        Next

    End Sub

    Private lcAntSwitchTrxInternal As Boolean = True
    ''' <summary>
    ''' When False, pressing a panel label neither sinks its border nor raises evAnschlussRequest.
    ''' </summary>
    Public Property AntSwitchTrxInternal() As Boolean
        Get
            Return lcAntSwitchTrxInternal
        End Get
        Set(ByVal value As Boolean)
            lcAntSwitchTrxInternal = value
        End Set
    End Property

    Private lcEnabled As Boolean
    ''' <summary>
    ''' Shadows the base property, so setting it leaves the control and its panels enabled; it only
    ''' stores the flag, which Lab_MouseDown reads, and enables or disables the combo box.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return lcEnabled
        End Get
        Set(ByVal value As Boolean)
            lcEnabled = value
            CBox_AntSW.Enabled = Me.Enabled
        End Set
    End Property


    Private lcColorSelect As System.Drawing.Color = Drawing.Color.SteelBlue
    ''' <summary>
    ''' A new color repaints each direct child panel whose BackColor is not Transparent, which are
    ''' the highlighted ones, so the highlight follows the color; assigning the current color does
    ''' nothing.
    ''' </summary>
    Public Property ColorSelect() As System.Drawing.Color
        Get
            Return lcColorSelect
        End Get
        Set(ByVal value As System.Drawing.Color)
            If lcColorSelect <> value Then
                lcColorSelect = value
                For Each Crtl As Control In Me.Controls
                    If TypeOf Crtl Is Panel AndAlso
                       CType(Crtl, Panel).BackColor <> ColorUnSelect Then
                        CType(Crtl, Panel).BackColor = Me.ColorSelect
                    End If
                Next

            End If
        End Set
    End Property

    ''' <summary>
    ''' Transparent marks a panel as not selected; the ColorSelect setter relies on this to find the
    ''' highlighted panels.
    ''' </summary>
    Private ReadOnly Property ColorUnSelect() As System.Drawing.Color
        Get
            Return Drawing.Color.Transparent
        End Get
    End Property

    ''' <summary>
    ''' Order matters: the data goes in first so InitFace sees the new connection count, then the
    ''' flag is set so the next AntSelect forces a full redraw.
    ''' </summary>
    Public Sub NewData(ByVal Data As System.Collections.ArrayList)
        oAntenne.Data = Data
        Me.InitFace()
        NextDataAccept = True
    End Sub

    ''' <summary>
    ''' Empties the name label, the combo and the stored data, but leaves panel layout, colors and
    ''' NextDataAccept as they are.
    ''' </summary>
    Public Sub Clear()
        Lab_AntIW.Text = String.Empty
        CBox_AntSW.Items.Clear()
        oAntenne.ClearData()
    End Sub

    ''' <summary>
    ''' Each companion panel is placed 11 pixels right of its main panel, and the Y of both is kept
    ''' from Pan_A's and Pan_AA's current locations. For example, with four connections the main
    ''' panels land at X 6, 36, 66 and 96, so Pan_CC lands at 77. Every shown pair starts
    ''' Transparent until RefreshDisplay highlights one.
    ''' </summary>
    Private Sub InitFace()
        Dim Pos As System.Drawing.Point
        Dim PosAA As System.Drawing.Point

        Pos = Pan_A.Location
        PosAA = Pan_AA.Location
        Select Case oAntenne.NumberOfAnschluss
            ' A single connection hides every pair, moves the antenna panel down to Y 27 and
            ' leaves it unhighlighted.
            Case 1
                SetYPos(Pan_Ant, 27)
                Pan_Ant.BackColor = ColorUnSelect

                Pan_A.Visible = False
                Pan_AA.Visible = False
                Pan_B.Visible = False
                Pan_BB.Visible = False
                Pan_C.Visible = False
                Pan_CC.Visible = False
                Pan_D.Visible = False
                Pan_DD.Visible = False


            ' Two connections put the pairs at X 24 and 76; the antenna panel moves up to Y 12 and
            ' is painted with ColorSelect.
            Case 2
                SetYPos(Pan_Ant, 12)
                Pan_Ant.BackColor = ColorSelect

                'PanA, PanAA
                Pos.X = 24
                Pan_A.Location = Pos
                Pan_A.BackColor = ColorUnSelect
                Pan_A.Visible = True
                PosAA.X = Pos.X + 11
                Pan_AA.Location = PosAA
                Pan_AA.BackColor = ColorUnSelect
                Pan_AA.Visible = True

                'PanB, PanBB
                Pos.X = 76
                Pan_B.Location = Pos
                Pan_B.BackColor = ColorUnSelect
                Pan_B.Visible = True
                PosAA.X = Pos.X + 11
                Pan_BB.Location = PosAA
                Pan_BB.BackColor = ColorUnSelect
                Pan_BB.Visible = True

                Pan_C.Visible = False
                Pan_CC.Visible = False
                Pan_D.Visible = False
                Pan_DD.Visible = False


            ' Three connections spread the pairs at X 13, 50 and 86.
            Case 3
                SetYPos(Pan_Ant, 12)
                Pan_Ant.BackColor = ColorSelect

                'PanA, PanAA
                Pos.X = 13
                Pan_A.Location = Pos
                Pan_A.BackColor = ColorUnSelect
                Pan_A.Visible = True
                PosAA.X = Pos.X + 11
                Pan_AA.Location = PosAA
                Pan_AA.BackColor = ColorUnSelect
                Pan_AA.Visible = True

                'PanB, PanBB
                Pos.X = 50
                Pan_B.Location = Pos
                Pan_B.BackColor = ColorUnSelect
                Pan_B.Visible = True
                PosAA.X = Pos.X + 11
                Pan_BB.Location = PosAA
                Pan_BB.BackColor = ColorUnSelect
                Pan_BB.Visible = True

                'PanC, PanCC
                Pos.X = 86
                Pan_C.Location = Pos
                Pan_C.BackColor = ColorUnSelect
                Pan_C.Visible = True
                PosAA.X = Pos.X + 11
                Pan_CC.Location = PosAA
                Pan_CC.BackColor = ColorUnSelect
                Pan_CC.Visible = True

                Pan_D.Visible = False
                Pan_DD.Visible = False

            Case 4
                SetYPos(Pan_Ant, 12)
                Pan_Ant.BackColor = ColorSelect

                'PanA, PanAA
                Pos.X = 6
                Pan_A.Location = Pos
                Pan_A.BackColor = ColorUnSelect
                Pan_A.Visible = True
                PosAA.X = Pos.X + 11
                Pan_AA.Location = PosAA
                Pan_AA.BackColor = ColorUnSelect
                Pan_AA.Visible = True

                'PanB, PanBB
                Pos.X = 36
                Pan_B.Location = Pos
                Pan_B.BackColor = ColorUnSelect
                Pan_B.Visible = True
                PosAA.X = Pos.X + 11
                Pan_BB.Location = PosAA
                Pan_BB.BackColor = ColorUnSelect
                Pan_BB.Visible = True

                'PanC, PanCC
                Pos.X = 66
                Pan_C.Location = Pos
                Pan_C.BackColor = ColorUnSelect
                Pan_C.Visible = True
                PosAA.X = Pos.X + 11
                Pan_CC.Location = PosAA
                Pan_CC.BackColor = ColorUnSelect
                Pan_CC.Visible = True

                'PanD, PanDD
                Pos.X = 96
                Pan_D.Location = Pos
                Pan_D.BackColor = ColorUnSelect
                Pan_D.Visible = True
                PosAA.X = Pos.X + 11
                Pan_DD.Location = PosAA
                Pan_DD.BackColor = ColorUnSelect
                Pan_DD.Visible = True

            ' Zero or more than four connections hides every pair but, unlike the single case,
            ' keeps the antenna panel's current Y.
            Case Else
                Pan_Ant.BackColor = ColorUnSelect
                Pan_A.Visible = False
                Pan_AA.Visible = False
                Pan_B.Visible = False
                Pan_BB.Visible = False
                Pan_C.Visible = False
                Pan_CC.Visible = False
                Pan_D.Visible = False
                Pan_DD.Visible = False

        End Select

    End Sub

    Private lcAntSelect As Byte
    ''' <summary>
    ''' Bits 4 and 5 pick the connection, bit 3 is the valid flag, and the low nibble is compared as
    ''' the address-and-valid group. For example, going from &amp;H2B to &amp;H1B changes the
    ''' &amp;H30 group (&amp;H20 to &amp;H10) but not the &amp;HF group (&amp;HB in both), so the
    ''' panels and combo are rebuilt and the name label is refreshed.
    ''' </summary>
    Public Property AntSelect() As Byte
        Get
            Return lcAntSelect
        End Get
        Set(ByVal value As Byte)
            Dim lcAnschlussChange As Boolean
            Dim lcAddressOrValidChange As Boolean

            If NextDataAccept Then
                lcAntSelect = value
                RefreshDisplay(AntSelect, True, True)
                NextDataAccept = False
            Else
                ' Outside the first assignment after NewData, assigning the byte already stored is
                ' ignored.
                If (lcAntSelect <> value) Then
                    lcAnschlussChange = (value And &H30) <> (lcAntSelect And &H30)
                    lcAddressOrValidChange = (value And &HF) <> (lcAntSelect And &HF)
                    lcAntSelect = value
                    RefreshDisplay(AntSelect, lcAnschlussChange, lcAddressOrValidChange)

                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both callers pass AntSelect, so AntSelData and the property read in the body hold the same
    ''' byte.
    ''' </summary>
    Private Sub RefreshDisplay(ByVal AntSelData As Byte, _
                               Optional ByVal AnschlussChange As Boolean = True, _
                               Optional ByVal AddressOrValidChange As Boolean = True)
        Dim AnschlussType As clsAntenne.eAnschlussType = oAntenne.GetAnschlussType(AntSelData)
        Dim Valid As Boolean = (AntSelData And &H8) = &H8

        If AnschlussChange Then
            ' For inactive, transceiver and PA connections the label is 109 pixels wide with no
            ' combo. For an external switch the combo is refilled with the antenna names of that
            ' connection, and the label narrows to 94 so both fit.
            Select Case AnschlussType
                Case clsAntenne.eAnschlussType.NoActive
                    SetWidth(Lab_AntIW, 109)
                    CBox_AntSW.Visible = False
                    Lab_AntIW.Text = String.Empty

                Case clsAntenne.eAnschlussType.Transceiver, clsAntenne.eAnschlussType.ExpertPA
                    SetWidth(Lab_AntIW, 109)
                    CBox_AntSW.Visible = False

                Case clsAntenne.eAnschlussType.SwitchExternal
                    Dim lcAnschData As clsAntenne.strucAnschlussData
                    Dim lcAntData As clsAntenne.strucAntData

                    lcAnschData = oAntenne.GetAnsData(AntSelect)
                    CBox_AntSW.Items.Clear()
                    For Each itm As Object In lcAnschData.AntData
                        lcAntData = CType(itm, clsAntenne.strucAntData)
                        CBox_AntSW.Items.Add(lcAntData.Name)
                    Next
                    SetWidth(Lab_AntIW, 94)
                    CBox_AntSW.Visible = True

            End Select

            ' Highlights the pair named by bits 4 and 5; for example, &H2B shifted right by 4 and
            ' masked with 3 gives 2, so Pan_C and Pan_CC.
            Select Case (AntSelect >> 4) And &H3
                Case 0
                    Pan_A.BackColor = ColorSelect
                    Pan_AA.BackColor = ColorSelect
                    Pan_B.BackColor = ColorUnSelect
                    Pan_BB.BackColor = ColorUnSelect
                    Pan_C.BackColor = ColorUnSelect
                    Pan_CC.BackColor = ColorUnSelect
                    Pan_D.BackColor = ColorUnSelect
                    Pan_DD.BackColor = ColorUnSelect
                Case 1
                    Pan_A.BackColor = ColorUnSelect
                    Pan_AA.BackColor = ColorUnSelect
                    Pan_B.BackColor = ColorSelect
                    Pan_BB.BackColor = ColorSelect
                    Pan_C.BackColor = ColorUnSelect
                    Pan_CC.BackColor = ColorUnSelect
                    Pan_D.BackColor = ColorUnSelect
                    Pan_DD.BackColor = ColorUnSelect
                Case 2
                    Pan_A.BackColor = ColorUnSelect
                    Pan_AA.BackColor = ColorUnSelect
                    Pan_B.BackColor = ColorUnSelect
                    Pan_BB.BackColor = ColorUnSelect
                    Pan_C.BackColor = ColorSelect
                    Pan_CC.BackColor = ColorSelect
                    Pan_D.BackColor = ColorUnSelect
                    Pan_DD.BackColor = ColorUnSelect
                Case 3
                    Pan_A.BackColor = ColorUnSelect
                    Pan_AA.BackColor = ColorUnSelect
                    Pan_B.BackColor = ColorUnSelect
                    Pan_BB.BackColor = ColorUnSelect
                    Pan_C.BackColor = ColorUnSelect
                    Pan_CC.BackColor = ColorUnSelect
                    Pan_D.BackColor = ColorSelect
                    Pan_DD.BackColor = ColorSelect
                Case Else
                    Pan_A.BackColor = ColorUnSelect
                    Pan_AA.BackColor = ColorUnSelect
                    Pan_B.BackColor = ColorUnSelect
                    Pan_BB.BackColor = ColorUnSelect
                    Pan_C.BackColor = ColorUnSelect
                    Pan_CC.BackColor = ColorUnSelect
                    Pan_D.BackColor = ColorUnSelect
                    Pan_DD.BackColor = ColorUnSelect
            End Select
        End If

        ' The label text is rewritten when either group changed. A name appears only when the
        ' valid bit is set and the connection is active; otherwise the label is blanked.
        If AnschlussChange Or AddressOrValidChange Then
            If Valid And (AnschlussType <> clsAntenne.eAnschlussType.NoActive) Then
                Lab_AntIW.Text = oAntenne.GetAntData(oAntenne.Ant2DispIndex(AntSelect)).Name

            Else
                Lab_AntIW.Text = String.Empty

            End If
        End If
        ' Forces an immediate repaint instead of waiting for the message loop.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Size is a structure, so it is copied, changed and assigned back; Lab.Size.Width cannot be
    ''' assigned directly.
    ''' </summary>
    Private Sub SetWidth(ByRef Lab As Label, ByVal Width As Integer)
        Dim Groesse As System.Drawing.Size

        Groesse = Lab.Size
        Groesse.Width = Width
        Lab.Size = Groesse

    End Sub

    ''' <summary>
    ''' Uses the same copy-and-assign pattern for Location, keeping X unchanged.
    ''' </summary>
    Private Sub SetYPos(ByRef Pan As Panel, ByVal Y As Integer)
        Dim Pos As System.Drawing.Point

        Pos = Pan.Location
        Pos.Y = Y
        Pan.Location = Pos

    End Sub

    ''' <summary>
    ''' Keeps the connection bits of the current byte and puts the combo index in the low three
    ''' bits, since And binds tighter than Or. For example, AntSelect &amp;H2B with index 5 gives
    ''' &amp;H20 Or 5 = &amp;H25, which Disp2AntIndex converts before the event is raised. The valid
    ''' bit is not carried over.
    ''' </summary>
    Private Sub CBox_AntSW_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_AntSW.SelectedIndexChanged
        RaiseEvent evAntenneRequest(oAntenne.Disp2AntIndex(CByte(AntSelect And &H30 Or CByte(CBox_AntSW.SelectedIndex) And &H7)))
    End Sub

    ''' <summary>
    ''' The sunken border gives press feedback and is undone in Lab_MouseUp.
    ''' </summary>
    Private Sub Lab_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (AntSwitchTrxInternal And Enabled) Then
            CType(sender, Label).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            RaiseEvent evAnschlussRequest(CType(CType(sender, Label).Tag, Byte))
        End If
    End Sub

    ''' <summary>
    ''' Resets the border without checking Enabled, so a label pressed before the control was
    ''' disabled still returns to flat.
    ''' </summary>
    Private Sub Lab_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (AntSwitchTrxInternal) Then
            CType(sender, Label).BorderStyle = Windows.Forms.BorderStyle.None
        End If
    End Sub
End Class
