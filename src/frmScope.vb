' Shows a transceiver's spectrum scope as four stacked picture boxes: a headline with hold, mode
' and grid indicators, the spectrum trace with its grid, a scrolling colour waterfall, and an
' underline with frequency labels. Waveform frames, frequency, scope type and reference level
' arrive as events from the CAT interface object taken from the main form. Property setters only
' raise change flags, and ViewRefresh uses them to rebuild the grid list, add or clear a waterfall
' row and repaint the panes through Invoke on the form, then clears the four flags. The paint
' handlers read the shared grid list under its SyncRoot lock and draw at most a border line until
' the first frame releases the display. A one-shot timer restarted on each tuning step limits how
' long the tuning marker stays in the waterfall, and the window docks beside the main form at an
' offset read from the INI file.
Imports System.Timers
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class frmScope

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a pool thread, which is why the refresh it triggers
    ''' goes through Invoke.
    ''' </summary>
    Private WithEvents Timer As System.Timers.Timer = Nothing
    Private WithEvents oCatInterface As clsCatInterface
    Private WithEvents oClientInfo As clsClientInfo
    Private oIniFile As clsIniFile

    ''' <summary>
    ''' False until a waveform frame arrives and again after DisplayClear; while False the paint
    ''' handlers skip the scope content and ViewRefresh wipes the waterfall.
    ''' </summary>
    Private lcDisplayRelease As Boolean
    Private WaveformData As strucWaveformData
    ''' <summary>
    ''' Holds the form itself as Object; the refresh helpers call its Invoke late-bound, so pane
    ''' repaints run on the UI thread whichever thread raised the CAT event.
    ''' </summary>
    Private lcobjCaller As Object
    Private bmpWaterfall As Bitmap
    Private fnt As New Font("Arial", 8)
    Private fnt_Mode As New Font("Arial", 8, FontStyle.Bold)
    Private fnt_OutScope As New Font("Arial", 14, FontStyle.Bold)
    ''' <summary>
    ''' True while Load runs, so LocationChanged, the Resize bitmap copy, the VFO setter's timer
    ''' restart and ref level changes are held back until the form is built.
    ''' </summary>
    Private bInitFlag As Boolean = True
    Private bSperrFlag As Boolean = False
    ''' <summary>
    ''' Frequencies here are FrequenzA and the frame parameters divided by 10; labels later divide
    ''' them by 10000, and grid steps are shown divided by 10 with a "k" suffix.
    ''' </summary>
    Private lcFrequLeft As UInt32
    Private lcFrequRight As UInt32
    Private lcScopeBandWidth As UInt32
    Private lcVFO As UInt32
    Private lcScopeType As eScopeType = eScopeType.None
    Private lcScopeCenterFreqMode As eCenterFreqMode
    ''' <summary>
    ''' These flags are set only by the property setters and cleared together at the end of
    ''' ViewRefresh, so each describes changes since the last refresh.
    ''' </summary>
    Private WaveHeadDataChanged As Boolean = False
    Private VFO_DataChanged As Boolean = False
    Private ScopeType_Changed As Boolean = False
    Private ScopeBandWidthChanged As Boolean = False
    Private bEventSperrFlag As Boolean
    ''' <summary>
    ''' Offset of this window from the main form's top-left corner; read from the first two fields
    ''' of the ScopePosition INI entry at load and kept current by LocationChanged.
    ''' </summary>
    Public DockDistance_X As Integer = 0
    Public DockDistance_Y As Integer = 0
    ''' <summary>
    ''' Optional third field of that entry; only values above 0 are applied as the form height.
    ''' </summary>
    Private FrmHeight As Integer
    Private GridPen As New Pen(Color.DarkGray, 1)
    Private TB_RefLevel_MouseOver As Boolean
    ''' <summary>
    ''' Guards DisplayClear, which may be called before Load has built the panes and the grid list.
    ''' </summary>
    Private FormIsLoad As Boolean = False

    ''' <summary>
    ''' One row of a span-to-grid table: the first row whose BandWidth is not below the current span
    ''' gives the grid step in frequency units and the numeric format for labels.
    ''' </summary>
    Private Structure strucScopeRangeFixBorder
        Dim BandWidth As UInt32
        Dim GridSegment As UInt32
        Dim NKst As String
    End Structure
    ''' <summary>
    ''' One vertical grid line: its pixel column in the wave pane and its underline label, empty
    ''' when the line carries no label.
    ''' </summary>
    Private Structure strucGridSegmentInfo
        Dim X_Position As Integer
        Dim X_Value As String
    End Structure

    ''' <summary>
    ''' Both tables get eight rows in ascending BandWidth in Load; the first-match lookup in
    ''' ViewRefresh depends on that order.
    ''' </summary>
    Private ScopeRangeFixBorder(7) As strucScopeRangeFixBorder
    Private ScopeRangeCenterBorder(7) As strucScopeRangeFixBorder
    ''' <summary>
    ''' Shared between ViewRefresh and the paint handlers; each access locks its SyncRoot.
    ''' </summary>
    Private arGridSegmentInfo As ArrayList
    ''' <summary>
    ''' Grid step of the last computed grid; it stays 0 until the first one, and the headline draws
    ''' its indicators only once it is above 0.
    ''' </summary>
    Private GridSegmentRange As UInt32

    ''' <summary>
    ''' Native DWM query used by GlassEnabled.
    ''' </summary>
    Private Declare Function DwmIsCompositionEnabled Lib "dwmapi.dll" (ByRef Enabled As Boolean) As Integer

    ''' <summary>
    ''' Load takes the shared objects from the main form, fills the grid tables, restores or
    ''' computes the docked position, then sizes the waterfall bitmap and data buffer to the pane
    ''' before seeding state from the CAT interface.
    ''' </summary>
    Private Sub frmScope_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strDockDistance As String = String.Empty
        Dim strX_Distance As String
        Dim strY_Distance As String
        Dim objPoint As Point
        Dim oMain As frmMain

        oMain = My.Forms.frmMain

        oCatInterface = oMain.oCatInterface
        oClientInfo = oMain.oClientInfo
        oIniFile = oMain.oIniFile

        oMain = Nothing

        lcobjCaller = Me

        ' Created stopped with a 1.5 s interval; the VFO setter restarts it on each tuning change
        ' after load.
        Timer = New System.Timers.Timer
        Timer.Interval = 1500
        Timer.Stop()

        ' Table for Fix mode; a span of 500, for example, passes 70, 190 and 390 and lands on 790,
        ' giving a grid line every 50 and labels formatted "##0.000".
        With ScopeRangeFixBorder(0)
            .BandWidth = 70
            .GridSegment = 5
            .NKst = "##0.0000"
        End With
        With ScopeRangeFixBorder(1)
            .BandWidth = 190
            .GridSegment = 10
            .NKst = "##0.0000"
        End With
        With ScopeRangeFixBorder(2)
            .BandWidth = 390
            .GridSegment = 25
            .NKst = "##0.0000"
        End With
        With ScopeRangeFixBorder(3)
            .BandWidth = 790
            .GridSegment = 50
            .NKst = "##0.000"
        End With
        With ScopeRangeFixBorder(4)
            .BandWidth = 1990
            .GridSegment = 100
            .NKst = "##0.000"
        End With
        With ScopeRangeFixBorder(5)
            .BandWidth = 3990
            .GridSegment = 250
            .NKst = "##0.000"
        End With
        With ScopeRangeFixBorder(6)
            .BandWidth = 7990
            .GridSegment = 500
            .NKst = "##0.00"
        End With
        With ScopeRangeFixBorder(7)
            .BandWidth = 10000
            .GridSegment = 1000
            .NKst = "##0.00"
        End With

        ' Table for Center mode when the centre is shown as an absolute frequency.
        With ScopeRangeCenterBorder(0)
            .BandWidth = 50
            .GridSegment = 5
            .NKst = "##0.0000"
        End With
        With ScopeRangeCenterBorder(1)
            .BandWidth = 100
            .GridSegment = 10
            .NKst = "##0.0000"
        End With
        With ScopeRangeCenterBorder(2)
            .BandWidth = 200
            .GridSegment = 20
            .NKst = "##0.0000"
        End With
        With ScopeRangeCenterBorder(3)
            .BandWidth = 500
            .GridSegment = 50
            .NKst = "##0.000"
        End With
        With ScopeRangeCenterBorder(4)
            .BandWidth = 1000
            .GridSegment = 100
            .NKst = "##0.000"
        End With
        With ScopeRangeCenterBorder(5)
            .BandWidth = 2000
            .GridSegment = 200
            .NKst = "##0.000"
        End With
        With ScopeRangeCenterBorder(6)
            .BandWidth = 5000
            .GridSegment = 500
            .NKst = "##0.00"
        End With
        With ScopeRangeCenterBorder(7)
            .BandWidth = 10000
            .GridSegment = 1000
            .NKst = "##0.00"
        End With

        ' The saved position is "x;y" with an optional third field for the height; both offsets
        ' must be numeric, otherwise the default placement below is used.
        If oIniFile.GetInfoString("Application", "ScopePosition", strDockDistance) Then
            Dim Dummy As String = String.Empty
            Dim strData As New clsStringSplit(strDockDistance, ";"c)
            strX_Distance = strData.GetStr(0)
            strY_Distance = strData.GetStr(1)
            If IsNumeric(strX_Distance) And IsNumeric(strY_Distance) Then
                DockDistance_X = strData.GetInt(0)
                DockDistance_Y = strData.GetInt(1)

                If strData.IsExist(2) Then
                    If IsNumeric(strData.GetInt(2)) Then
                        FrmHeight = strData.GetInt(2)
                    Else
                        FrmHeight = -1
                    End If
                End If
            End If
        End If

        objPoint = My.Forms.frmMain.Location
        ' No saved offset: put the window directly left of the main form, with small corrections
        ' for the Windows 10/11 flag and for DWM composition, then record the resulting offset.
        If DockDistance_X = 0 And DockDistance_Y = 0 Then
            Dim objSize As Size
            objSize = Me.Size
            If My.Forms.frmMain.bFlagWin10_11 Then
                objPoint.X = objPoint.X - Me.Width + 10
            ElseIf GlassEnabled() Then
                objSize.Height = Me.Size.Height + 10
                objPoint.X = objPoint.X - Me.Width + 5
                objPoint.Y = objPoint.Y - 5
            Else
                objSize.Height = Me.Size.Height
                objPoint.X = objPoint.X - Me.Width
            End If
            Me.Size = objSize
            Me.Location = objPoint
            DockDistance_X = Me.Location.X - My.Forms.frmMain.Location.X
            DockDistance_Y = Me.Location.Y - My.Forms.frmMain.Location.Y
        Else
            ' Saved offset: restore the position relative to the main form, and the saved height
            ' if it is positive.
            objPoint.X = objPoint.X + DockDistance_X
            objPoint.Y = objPoint.Y + DockDistance_Y
            Me.Location = objPoint
            If FrmHeight > 0 Then
                Me.Height = FrmHeight
            End If
        End If

        ' Created only here, after the size changes above, because Resize skips its bitmap copy
        ' while bInitFlag is still True.
        bmpWaterfall = New Bitmap(PB_ScopeWaterfall.Width, PB_ScopeWaterfall.Height)
        ' One spectrum value per pixel column of the waterfall.
        ReDim WaveformData.Data(PB_ScopeWaterfall.Width - 1)
        arGridSegmentInfo = New ArrayList

        RBTnScopeType(oCatInterface.ScopeType)

        ' Set while bInitFlag is still True, so it raises no change flag and starts no timer.
        VFO = oCatInterface.FrequenzA / 10
        prmRefLevel.Valid = oCatInterface.Connect
        prmRefLevel.Value = oCatInterface.ScopeRefLevel

        ' The controls can be used only in the OP client state; NewMyState keeps this current.
        SetButtonEnabled(oClientInfo.MyState = clsClientInfo.eClientState.OP)
        bInitFlag = False
        FormIsLoad = True
    End Sub

    ''' <summary>
    ''' Resizes the form and every pane to a new waveform length. Diff keeps the form's right edge
    ''' in place: a pane going from 475 to 689 pixels gives Diff -214, so the form moves 214 pixels
    ''' left as it grows. Width is pinned to value + 18 through both MinimumSize and MaximumSize, so
    ''' only the height can be changed by hand.
    ''' </summary>
    Private Sub SetDisplayWidth(ByVal value As Integer)
        Dim Diff As Integer
        Dim objSize As Size
        Dim objPoint As Point

        Diff = PB_ScopeWaterfall.Size.Width - value

        objSize.Width = value + 18
        objSize.Height = Me.MaximumSize.Height
        Me.MaximumSize = objSize
        objSize.Height = Me.MinimumSize.Height
        Me.MinimumSize = objSize

        objPoint = Me.Location
        objPoint.X = objPoint.X + Diff
        Me.Location = objPoint

        objSize.Height = Me.Size.Height
        Me.Size = objSize

        objSize.Width = value
        objSize.Height = PB_ScopeHeadline.Size.Height
        PB_ScopeHeadline.Size = objSize
        objSize.Height = PB_ScopeWave.Size.Height
        PB_ScopeWave.Size = objSize
        objSize.Height = PB_ScopeWaterfall.Size.Height
        PB_ScopeWaterfall.Size = objSize
        objSize.Height = PB_ScopeUnderline.Size.Height
        PB_ScopeUnderline.Size = objSize
        objSize.Height = PanButton.Size.Height
        PanButton.Size = objSize

        ' The ref level control and the three buttons sit at fixed offsets from the pane centre.
        Dim MiddlePosition As Integer = objSize.Width / 2    'ermittelt die Mitte
        objPoint.X = MiddlePosition - 251
        objPoint.Y = prmRefLevel.Location.Y
        prmRefLevel.Location = objPoint

        objPoint.X = MiddlePosition - 18
        objPoint.Y = Btn_EdgeRangeChange.Location.Y
        Btn_EdgeRangeChange.Location = objPoint

        objPoint.X = MiddlePosition + 49
        objPoint.Y = Btn_HoldChange.Location.Y
        Btn_HoldChange.Location = objPoint

        objPoint.X = MiddlePosition + 132
        objPoint.Y = Btn_CenterFixChange.Location.Y
        Btn_CenterFixChange.Location = objPoint

        ' Bitmap and buffer are rebuilt at the new width, which drops the waterfall history.
        bmpWaterfall = New Bitmap(PB_ScopeWaterfall.Width, PB_ScopeWaterfall.Height)
        ReDim WaveformData.Data(PB_ScopeWaterfall.Width - 1)

        Me.Show()
    End Sub

    Private ReadOnly Property DisplayWidth() As Integer
        Get
            Return PB_ScopeWaterfall.Width
        End Get
    End Property

    ''' <summary>
    ''' Returns False when the DWM call throws, for example when the DLL can't be loaded.
    ''' </summary>
    Private Function GlassEnabled() As Boolean
        Dim enabled As Boolean
        Try
            DwmIsCompositionEnabled(enabled)
        Catch ex As Exception
            enabled = False
        End Try
        Return enabled
    End Function

    ''' <summary>
    ''' Does nothing before Load has finished; after that it drops the display release, so
    ''' ViewRefresh clears the waterfall and the panes paint only their border lines.
    ''' </summary>
    Friend Sub DisplayClear()
        If FormIsLoad Then
            lcDisplayRelease = False
            ViewRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Incoming ref levels are ignored while the mouse is over the control, so they don't fight the
    ''' user's adjustment; leaving the control resynchronises it.
    ''' </summary>
    Private Sub oCatInterface_evScopeNewRefLevel(ByVal Data As Short) Handles oCatInterface.evScopeNewRefLevel
        If TB_RefLevel_MouseOver = True Then
            Exit Sub
        End If
        TBar_RefLevel_SetValue(Data)
    End Sub

    Private Sub oClientInfo_NewMyState(ByVal State As clsClientInfo.eClientState, ByVal OldState As clsClientInfo.eClientState) Handles oClientInfo.NewMyState
        SetButtonEnabled(State = clsClientInfo.eClientState.OP)
    End Sub

    Private Sub SetButtonEnabled(ByVal Enabled As Boolean)
        Btn_EdgeRangeChange.Enabled = Enabled
        Btn_HoldChange.Enabled = Enabled
        Btn_CenterFixChange.Enabled = Enabled
        prmRefLevel.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' This setter and the ones below store only real changes and then raise the flag ViewRefresh
    ''' reads, so repeated equal values cost no grid rebuild or waterfall clear.
    ''' </summary>
    Private Property FrequLeft() As UInt32
        Get
            Return lcFrequLeft
        End Get
        Set(ByVal value As UInt32)
            If value <> lcFrequLeft Then
                lcFrequLeft = value
                WaveHeadDataChanged = True
            End If
        End Set
    End Property

    Private Property FrequRight() As UInt32
        Get
            Return lcFrequRight
        End Get
        Set(ByVal value As UInt32)
            If value <> lcFrequRight Then
                lcFrequRight = value
                WaveHeadDataChanged = True
            End If
        End Set
    End Property

    Private Property ScopeBandWidth() As UInt32
        Get
            Return lcScopeBandWidth
        End Get
        Set(ByVal value As UInt32)
            If value <> lcScopeBandWidth Then
                lcScopeBandWidth = value
                ScopeBandWidthChanged = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' After load, a real VFO change also restarts the timer; the waterfall draws the tuning marker
    ''' only while that timer runs.
    ''' </summary>
    Private Property VFO() As UInt32
        Get
            Return lcVFO
        End Get
        Set(ByVal value As UInt32)
            If value <> lcVFO Then
                lcVFO = value
                If bInitFlag = False Then
                    VFO_DataChanged = True
                    Timer.Stop()
                    Timer.Start()
                End If
            End If
        End Set
    End Property

    Private Property ScopeType() As eScopeType
        Get
            Return lcScopeType
        End Get
        Set(ByVal value As eScopeType)
            If value <> lcScopeType Then
                lcScopeType = value
                ScopeType_Changed = True
            End If
        End Set
    End Property

    Private Property ScopeCenterFreqMode() As eCenterFreqMode
        Get
            Return lcScopeCenterFreqMode
        End Get
        Set(ByVal value As eCenterFreqMode)
            If value <> lcScopeCenterFreqMode Then
                lcScopeCenterFreqMode = value
                WaveHeadDataChanged = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The frequency is divided by 10 like every frequency here; only a real change triggers a
    ''' refresh, and that refresh adds no waterfall row.
    ''' </summary>
    Private Sub oCatInterface_evFrequenzA(ByVal Data As UInt32) Handles oCatInterface.evFrequenzA
        VFO = Data / 10
        If VFO_DataChanged = True Then
            ViewRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for each scope frame. A length different from the pane width first resizes the
    ''' window. Fix takes both edges from the frame; Center spans twice Parameter2 around the VFO,
    ''' so VFO 70050 and Parameter2 25 give span 50, left 70025 and right 70075.
    ''' </summary>
    Private Sub oCatInterface_evWaveFormData(ByRef Data As strucWaveformData) Handles oCatInterface.evWaveFormData
        If Data.Data.Length <> DisplayWidth Then
            SetDisplayWidth(Data.Data.Length)
        End If
        WaveformData = Data
        ScopeCenterFreqMode = oCatInterface.ScopeCenterFreqMode

        With WaveformData
            ScopeType = .ScopeType

            If ScopeType = eScopeType.Fix Then

                FrequLeft = .Parameter1 / 10
                FrequRight = .Parameter2 / 10
                ScopeBandWidth = FrequRight - FrequLeft

            ElseIf ScopeType = eScopeType.Center Then

                ScopeBandWidth = .Parameter2 * 2
                ' The left edge is kept as it was when the UInt32 subtraction would go below zero.
                If VFO >= .Parameter2 Then
                    FrequLeft = VFO - .Parameter2
                End If
                FrequRight = VFO + .Parameter2

            End If
            ' The first frame releases the display for the paint handlers.
            lcDisplayRelease = True

            ViewRefresh()

        End With
    End Sub

    ''' <summary>
    ''' Uses the change flags to rebuild the grid list for the current mode, add or clear a
    ''' waterfall row and repaint the panes, then clears the flags. The grid is rebuilt before the
    ''' repaints because the paint handlers read it.
    ''' </summary>
    Private Sub ViewRefresh()
        With WaveformData
            If ScopeType = eScopeType.Fix Then

                'WAVEHead
                If WaveHeadDataChanged = True Then
                    SyncLock arGridSegmentInfo.SyncRoot
                        Dim GridSegmentInfo As strucGridSegmentInfo
                        arGridSegmentInfo.Clear()
                        For i As Integer = LBound(ScopeRangeFixBorder) To UBound(ScopeRangeFixBorder)
                            ' Spans above the last row's 10000 match no row and leave the list
                            ' empty.
                            If ScopeBandWidth <= ScopeRangeFixBorder(i).BandWidth Then
                                GridSegmentRange = ScopeRangeFixBorder(i).GridSegment
                                Dim GridSegmentNr As Integer = 0
                                Dim Fraction_f As Single = CSng(FrequLeft) / CSng(GridSegmentRange)
                                Dim DeltaX_f As Single = 1 - (Fraction_f - Math.Truncate(Fraction_f))
                                Do
                                    GridSegmentInfo.X_Position = ((DeltaX_f + GridSegmentNr * 1) * GridSegmentRange * PB_ScopeWave.Width) / ScopeBandWidth
                                    If GridSegmentInfo.X_Position >= PB_ScopeWave.Width Then
                                        Exit Do
                                    End If
                                    ' The label is the frequency divided by 10000 in the row's
                                    ' format. Only values whose last digit is 0 keep a label, with
                                    ' that zero cut off: in the example, 70015 gives "7.0015" and
                                    ' no label, while 70020 gives "7.0020", shown as "7.002".
                                    GridSegmentInfo.X_Value = (CSng(Position2Frequ(GridSegmentInfo.X_Position, FrequLeft, ScopeBandWidth)) / 10000).ToString(ScopeRangeFixBorder(i).NKst)
                                    If GridSegmentInfo.X_Value.Substring(GridSegmentInfo.X_Value.Length - 1, 1) = "0" Then
                                        GridSegmentInfo.X_Value = GridSegmentInfo.X_Value.Substring(0, GridSegmentInfo.X_Value.Length - 1)
                                    Else
                                        GridSegmentInfo.X_Value = String.Empty
                                    End If
                                    arGridSegmentInfo.Add(GridSegmentInfo)
                                    GridSegmentNr += 1
                                Loop
                                Exit For
                            End If
                        Next i
                    End SyncLock
                End If

            ElseIf (ScopeType = eScopeType.Center) And (ScopeCenterFreqMode = eCenterFreqMode.CarrierPointCenterAbsFrequ) Then

                'WAVEHead
                If WaveHeadDataChanged = True Then
                    ' Same construction as the Fix branch, with steps from the Center table.
                    SyncLock arGridSegmentInfo.SyncRoot
                        Dim GridSegmentInfo As strucGridSegmentInfo
                        arGridSegmentInfo.Clear()
                        For i As Integer = LBound(ScopeRangeCenterBorder) To UBound(ScopeRangeCenterBorder)
                            If ScopeBandWidth <= ScopeRangeCenterBorder(i).BandWidth Then
                                GridSegmentRange = ScopeRangeCenterBorder(i).GridSegment
                                Dim GridSegmentNr As Integer = 0
                                Dim Fraction_f As Single = CSng(FrequLeft) / CSng(GridSegmentRange)
                                Dim DeltaX_f As Single = 1 - (Fraction_f - Math.Truncate(Fraction_f))
                                Do
                                    GridSegmentInfo.X_Position = ((DeltaX_f + GridSegmentNr * 1) * GridSegmentRange * PB_ScopeWave.Width) / ScopeBandWidth
                                    If GridSegmentInfo.X_Position >= PB_ScopeWave.Width Then
                                        Exit Do
                                    End If
                                    GridSegmentInfo.X_Value = (CSng(Position2Frequ(GridSegmentInfo.X_Position, FrequLeft, ScopeBandWidth)) / 10000).ToString(ScopeRangeFixBorder(i).NKst)
                                    If GridSegmentInfo.X_Value.Substring(GridSegmentInfo.X_Value.Length - 1, 1) = "0" Then
                                        GridSegmentInfo.X_Value = GridSegmentInfo.X_Value.Substring(0, GridSegmentInfo.X_Value.Length - 1)
                                    Else
                                        GridSegmentInfo.X_Value = String.Empty
                                    End If
                                    arGridSegmentInfo.Add(GridSegmentInfo)
                                    GridSegmentNr += 1
                                Loop
                                Exit For
                            End If
                        Next i
                    End SyncLock
                End If

            ElseIf (ScopeType = eScopeType.Center) And (ScopeCenterFreqMode <> eCenterFreqMode.CarrierPointCenterAbsFrequ) Then

                ' Relative Center grid: nine lines at tenths of the pane, labelled in
                ' tenth-of-span steps around 0 at the middle. With span 100, Value is 10 and the
                ' labels run from -4 to +4. Span 50 uses one decimal, giving -2.0, -1.5 up to
                ' +2.0, with "+" only on positive values.
                If WaveHeadDataChanged = True Then

                    Dim GridSegmentInfo As strucGridSegmentInfo

                    GridSegmentRange = ScopeBandWidth / 10

                    SyncLock arGridSegmentInfo.SyncRoot

                        arGridSegmentInfo.Clear()

                        Dim Value As Integer = ScopeBandWidth / 10
                        Dim Value_It As Integer = Value * (-4)
                        For i As Integer = 0 To 8

                            GridSegmentInfo.X_Position = i * (PB_ScopeWave.Width / 10) + ((PB_ScopeWave.Width / 10) + 2)
                            If i = 4 Then
                                GridSegmentInfo.X_Value = "0"
                            Else
                                If ScopeBandWidth = 50 Then
                                    GridSegmentInfo.X_Value = (CSng(Value_It) / 10).ToString("0.0")
                                Else
                                    GridSegmentInfo.X_Value = (Value_It / 10).ToString()
                                End If
                                If Value_It > 0 Then
                                    GridSegmentInfo.X_Value = ("+") + GridSegmentInfo.X_Value
                                End If
                            End If
                            arGridSegmentInfo.Add(GridSegmentInfo)
                            Value_It += Value
                        Next
                    End SyncLock
                End If
            End If

            ' A pure VFO change adds no waterfall row, since no new spectrum came with it.
            If VFO_DataChanged = False Then
                ' Old rows are wiped when they no longer match the axis: Fix edges changed, Center
                ' span changed, type changed, the frame is out of range, or the display is not
                ' released. A Center VFO move alone keeps the history.
                If ((WaveHeadDataChanged And ScopeType = eScopeType.Fix) Or _
                    (ScopeBandWidthChanged And ScopeType = eScopeType.Center) Or _
                     ScopeType_Changed = True) Or _
                    .OutOfRange = True Or _
                    lcDisplayRelease = False Then

                    Dim rect As New Rectangle(0, 0, bmpWaterfall.Width, bmpWaterfall.Height)
                    Dim bmpData As BitmapData = bmpWaterfall.LockBits(rect, ImageLockMode.ReadWrite, bmpWaterfall.PixelFormat)
                    Dim Count As Integer = Math.Abs(bmpData.Stride) * bmpWaterfall.Height
                    Dim rgbValues_Raw() As Byte = New Byte(Count - 1) {}

                    ' The zeros include the alpha byte, so the cleared bitmap is fully
                    ' transparent.
                    Runtime.InteropServices.Marshal.Copy(rgbValues_Raw, 0, bmpData.Scan0, Count)
                    bmpWaterfall.UnlockBits(bmpData)

                Else
                    Dim Grau_8Bit As Byte
                    Dim rect As New Rectangle(0, 0, bmpWaterfall.Width, bmpWaterfall.Height)
                    Dim bmpData As BitmapData = bmpWaterfall.LockBits(rect, ImageLockMode.ReadWrite, bmpWaterfall.PixelFormat)
                    Dim ScanWidth As Integer = Math.Abs(bmpData.Stride)
                    Dim Count As Integer = ScanWidth * bmpWaterfall.Height
                    Dim rgbValues_Raw(Count - 1) As Byte

                    'Original Bitmap in das Byte-Array kopieren
                    Runtime.InteropServices.Marshal.Copy(bmpData.Scan0, rgbValues_Raw, ScanWidth, Count - ScanWidth)

                    'neue Waterfall-Zeile einfügen
                    Dim ByteArrayPosition As Integer = 0
                    ' Bytes are written as blue, green, red, alpha, the in-memory order of the
                    ' default 32-bit ARGB bitmap; one 4-byte pixel per column fills exactly one
                    ' stride.
                    For i As Integer = 0 To PB_ScopeWaterfall.Width - 1
                        'mapping to color table
                        If .Data(i) < (160) Then
                            Grau_8Bit = .Data(i) * 1.593
                        Else
                            Grau_8Bit = 255
                        End If
                        If Grau_8Bit < 128 Then
                            rgbValues_Raw(ByteArrayPosition + 2) = 0
                            rgbValues_Raw(ByteArrayPosition + 1) = Grau_8Bit << 1
                            rgbValues_Raw(ByteArrayPosition) = (Grau_8Bit << 1) Xor 255
                        Else
                            rgbValues_Raw(ByteArrayPosition + 2) = (Grau_8Bit - 127) << 1
                            rgbValues_Raw(ByteArrayPosition + 1) = ((Grau_8Bit - 127) << 1) Xor 255
                            rgbValues_Raw(ByteArrayPosition) = 0
                        End If
                        rgbValues_Raw(ByteArrayPosition + 3) = 255
                        ByteArrayPosition += 4
                    Next

                    Runtime.InteropServices.Marshal.Copy(rgbValues_Raw, 0, bmpData.Scan0, Count)
                    bmpWaterfall.UnlockBits(bmpData)
                End If
                ' Reassigned on every row so the pane shows the current bitmap even after Resize
                ' has replaced it.
                PB_ScopeWaterfall.Image = bmpWaterfall
            End If

            ' Headline, wave and waterfall repaint on every call; the underline repaints only when
            ' its labels or the VFO may have changed.
            ScopeHeadline_Refresh()
            ScopeWave_Refresh()
            ScopeWaterfall_Refresh()
            If (WaveHeadDataChanged = True Or VFO_DataChanged = True) Or _
               (lcDisplayRelease = False) Then ScopeUnderline_Refresh()
            ' Cleared last, so the next call sees only later changes.
            WaveHeadDataChanged = False
            ScopeBandWidthChanged = False
            VFO_DataChanged = False
            ScopeType_Changed = False
        End With
    End Sub

    ''' <summary>
    ''' A hold change only affects the HOLD indicator in the headline.
    ''' </summary>
    Private Sub oCatInterface_evScopeHoldNewValue() Handles oCatInterface.evScopeHoldNewValue
        ScopeHeadline_Refresh()
    End Sub

    ''' <summary>
    ''' Delegate for the parameterless Refresh calls, invoked through the form so painting runs on
    ''' the UI thread; exceptions from Invoke are swallowed.
    ''' </summary>
    Private Delegate Sub myDelegate_ScopeRefresh()
    Private Sub ScopeHeadline_Refresh()
        Dim ScopeHeadlineDelegate As New myDelegate_ScopeRefresh(AddressOf PB_ScopeHeadline.Refresh)
        Try
            lcobjCaller.Invoke(ScopeHeadlineDelegate)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the HOLD box (white when hold is on, grey when off), the mode box reading CENTER or
    ''' FIX, and the grid step text; FIX is centred in the box sized for CENTER. The step is shown
    ''' divided by 10 with "k": 5 becomes "0.5k / 10dB" and 50 becomes "5k / 10dB".
    ''' </summary>
    Private Sub PB_ScopeHeadline_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PB_ScopeHeadline.Paint
        Dim grfx As System.Drawing.Graphics = e.Graphics
        Dim BitMap As String
        Dim Size As SizeF
        Dim lcRect As New RectangleF
        Dim brush As Brush
        Const Offset As Integer = 5
        Dim Text As String

        If lcDisplayRelease = False Then
            Exit Sub
        End If

        If GridSegmentRange > 0 Then

            Text = "HOLD"
            Size = grfx.MeasureString(Text, fnt_Mode)
            lcRect.Size = Size
            If oCatInterface.ScopeHold Then
                brush = New SolidBrush(Color.White)
                grfx.FillRectangle(brush, 70, 3, lcRect.Width + (Offset * 2), lcRect.Height)
                brush.Dispose()
                grfx.DrawString(Text, fnt_Mode, Brushes.Black, 70 + Offset, 3)
            Else
                brush = New SolidBrush(Color.Gray)
                grfx.FillRectangle(brush, 70, 3, lcRect.Width + (Offset * 2), lcRect.Height)
                brush.Dispose()
                grfx.DrawString(Text, fnt_Mode, Brushes.DarkGray, 70 + Offset, 3)
            End If

            Text = "CENTER"
            Size = grfx.MeasureString(Text, fnt_Mode)
            brush = New SolidBrush(Color.MediumBlue)
            lcRect.Size = Size
            grfx.FillRectangle(brush, PB_ScopeHeadline.Size.Width - 175, 3, lcRect.Width + (Offset * 2), lcRect.Height)
            brush.Dispose()

            If ScopeType = eScopeType.Center Then
                grfx.DrawString(Text, fnt_Mode, Brushes.White, PB_ScopeHeadline.Size.Width - 175 + Offset, 3)
            Else
                Dim Text2 As String = "FIX"
                Dim Size2 As SizeF = grfx.MeasureString(Text2, fnt_Mode)
                grfx.DrawString(Text2, fnt_Mode, Brushes.White, PB_ScopeHeadline.Size.Width - 175 + Offset + ((lcRect.Size.Width - Size2.Width) / 2), 3)
            End If

            'Grid-Text-Indicator
            grfx.DrawString("Grid", fnt, Brushes.White, PB_ScopeHeadline.Size.Width - 95, 3)

            If GridSegmentRange <= 5 Then
                BitMap = (CType(GridSegmentRange, Single) / 10).ToString("0.0") + "k / 10dB"
            Else
                BitMap = (CType(GridSegmentRange, Double) / 10).ToString + "k / 10dB"
            End If
            Size = grfx.MeasureString(BitMap, fnt)
            grfx.DrawString(BitMap, fnt, Brushes.White, PB_ScopeHeadline.Width - Size.Width - 2, 3)

        End If

        'Gridline
        grfx.DrawLine(GridPen, 0, PB_ScopeHeadline.Height - 1, PB_ScopeHeadline.Width - 1, PB_ScopeHeadline.Height - 1)

    End Sub

    Private Sub ScopeWave_Refresh()
        Dim ScopeWaveDelegate As New myDelegate_ScopeRefresh(AddressOf PB_ScopeWave.Refresh)
        Try
            lcobjCaller.Invoke(ScopeWaveDelegate)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the horizontal grid, the vertical lines from the list, the Center line, the trace, the
    ''' edge labels, the tuning marker and the range warning, in that order, so later items sit on
    ''' top.
    ''' </summary>
    Private Sub PB_ScopeWave_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PB_ScopeWave.Paint
        Dim grfx As System.Drawing.Graphics = e.Graphics
        Dim GridSegmentPosition As Integer
        Dim TextBitmap As String
        Dim TextSize As SizeF
        Dim lcRect As New RectangleF
        Dim brush As Brush

        If lcDisplayRelease = False Then
            Exit Sub
        End If

        With WaveformData
            SyncLock arGridSegmentInfo.SyncRoot
                If arGridSegmentInfo.Count > 0 Then
                    ' Row spacing is an eighth of the pane height; each line is drawn one pixel
                    ' above its boundary.
                    Dim abstand As Integer = PB_ScopeWave.Height / 8
                    For i As Integer = abstand - 1 To PB_ScopeWave.Height - 1 Step abstand
                        grfx.DrawLine(GridPen, 0, i, PB_ScopeWave.Width - 1, i)
                    Next

                    For i As Integer = 0 To arGridSegmentInfo.Count - 1
                        Dim objGridSegmentInfo As strucGridSegmentInfo = arGridSegmentInfo.Item(i)
                        GridSegmentPosition = objGridSegmentInfo.X_Position
                        grfx.DrawLine(GridPen, GridSegmentPosition, 0, GridSegmentPosition, PB_ScopeWave.Height - 1)
                    Next
                End If
            End SyncLock
            If ScopeType = eScopeType.Center Then
                Dim mypen As New Pen(Color.White, 1)
                Dim Pos As Integer = ((PB_ScopeWave.Width - 1) / 2) + 1
                grfx.DrawLine(mypen, Pos, 0, Pos, PB_ScopeWave.Height - 1)
                mypen.Dispose()
            End If

            ' Out of range skips only the trace; labels, marker and the warning are still drawn.
            If .OutOfRange = True Then
                GoTo ScopeScaleing
            End If

            ' Flips the y axis so each value becomes a bar rising from the bottom edge, as many
            ' pixels high as its value.
            grfx.ScaleTransform(1, -1)
            grfx.TranslateTransform(0, PB_ScopeWave.Height * -1)

            Dim WavePen As New Pen(Color.LightGray, 1)
            For i As Integer = 0 To .Data.Length - 1
                grfx.DrawLine(WavePen, i, 0, i, .Data(i))
            Next
            grfx.ResetTransform()
            WavePen.Dispose()

ScopeScaleing:
            If ScopeType = eScopeType.Fix Then
                ' Fix: edge frequencies divided by 10000 with three decimals, each on a
                ' background-coloured box so grid lines don't cross the text; "<<" or ">>" appears
                ' when the VFO lies off the scale.
                TextBitmap = (CType(FrequLeft, Single) / 10000).ToString("###0.000")
                TextSize = grfx.MeasureString(TextBitmap, fnt)
                brush = New SolidBrush(PB_ScopeWave.BackColor)
                lcRect.Size = TextSize
                lcRect.X = 0
                lcRect.Y = 2
                grfx.FillRectangle(brush, lcRect)
                grfx.DrawString(TextBitmap, fnt, Brushes.White, lcRect.X, lcRect.Y)

                TextBitmap = (CType(FrequRight, Single) / 10000).ToString("###0.000")
                TextSize = grfx.MeasureString(TextBitmap, fnt)
                lcRect.Size = TextSize
                lcRect.X = PB_ScopeWave.Width - grfx.MeasureString(TextBitmap, fnt).Width
                lcRect.Y = 2
                grfx.FillRectangle(brush, lcRect)
                grfx.DrawString(TextBitmap, fnt, Brushes.White, lcRect.X, lcRect.Y)
                brush.Dispose()

                If VFO < FrequLeft Then
                    grfx.DrawString("<<", fnt, Brushes.LightGreen, 0, 20)
                ElseIf VFO >= FrequRight Then
                    TextBitmap = ">>"
                    grfx.DrawString(TextBitmap, fnt, Brushes.LightGreen, PB_ScopeWave.Width - grfx.MeasureString(TextBitmap, fnt).Width, 20)
                End If

            ElseIf ScopeType = eScopeType.Center Then
                ' Center: plus and minus half the span in k. Spans 50 and 100 give the fixed texts
                ' "2,5k" and "5,0k"; other spans use span/20, so 200 gives "10k".
                Dim NegFrequInfo As Double = ScopeBandWidth / 2
                If NegFrequInfo = 25 Then
                    TextBitmap = "2,5k"
                ElseIf NegFrequInfo = 50 Then
                    TextBitmap = "5,0k"
                Else
                    TextBitmap = (CType(ScopeBandWidth, Double) / 20).ToString + "k"
                End If
                TextSize = grfx.MeasureString("-" + TextBitmap, fnt)
                brush = New SolidBrush(PB_ScopeWave.BackColor)
                lcRect.Size = TextSize
                lcRect.X = 0
                lcRect.Y = 2
                grfx.FillRectangle(brush, lcRect)
                grfx.DrawString("-" + TextBitmap, fnt, Brushes.White, 0, 0)
                brush.Dispose()

                TextBitmap = "+" + TextBitmap
                brush = New SolidBrush(PB_ScopeWave.BackColor)
                lcRect.Size = TextSize
                lcRect.X = PB_ScopeWave.Width - grfx.MeasureString(TextBitmap, fnt).Width
                lcRect.Y = 2
                grfx.FillRectangle(brush, lcRect)
                grfx.DrawString(TextBitmap, fnt, Brushes.White, PB_ScopeWave.Width - grfx.MeasureString(TextBitmap, fnt).Width, 0)
                brush.Dispose()

            End If

            If ScopeType = eScopeType.Fix Or (ScopeType = eScopeType.Center And oCatInterface.ScopeHold = True) Then
                If (VFO >= FrequLeft And VFO < FrequRight) Then
                    ' The column is the VFO's offset into the span scaled to the pane width: VFO
                    ' 70030, left 70012, span 50 and width 500 give 18*500/50 = 180. The range
                    ' check above keeps the UInt32 subtraction from going negative.
                    Dim marker As Integer = ((VFO - FrequLeft) * PB_ScopeWave.Width) / ScopeBandWidth
                    Dim myPen As New Pen(Color.LightGreen, 1)
                    Dim myDashValues() As Single = {6, 2, 6, 2}
                    myPen.DashPattern = myDashValues
                    grfx.DrawLine(myPen, marker, 0, marker, PB_ScopeWave.Height - 1)
                    myPen.Dispose()
                End If
            End If

            ' Drawn last so the warning box covers the grid and marker beneath it.
            If .OutOfRange = True Then
                TextBitmap = "Scope Out of Range"
                TextSize = grfx.MeasureString(TextBitmap, fnt_OutScope)
                brush = New SolidBrush(PB_ScopeWave.BackColor)
                lcRect.Size = TextSize
                lcRect.X = (PB_ScopeWave.Width / 2) - (TextSize.Width / 2)
                lcRect.Y = (PB_ScopeWave.Height / 2) - (TextSize.Height / 2)
                grfx.FillRectangle(brush, lcRect)
                grfx.DrawString(TextBitmap, fnt_OutScope, Brushes.Red, (PB_ScopeWave.Width / 2) - (TextSize.Width / 2), (PB_ScopeWave.Height / 2) - (TextSize.Height / 2))
                brush.Dispose()
            End If

        End With
    End Sub

    Private Sub ScopeWaterfall_Refresh()
        Dim ScopeWaterfallDelegate As New myDelegate_ScopeRefresh(AddressOf PB_ScopeWaterfall.Refresh)
        Try
            lcobjCaller.Invoke(ScopeWaterfallDelegate)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The waterfall content is the bitmap image; this handler only overlays the tuning marker, and
    ''' only while the timer runs, that is, within 1.5 s of the last VFO change. Once the timer has
    ''' stopped, the next repaint leaves the marker out.
    ''' </summary>
    Private Sub PB_ScopeWaterfall_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PB_ScopeWaterfall.Paint
        Dim grfx As System.Drawing.Graphics = e.Graphics

        If lcDisplayRelease = False Then
            Exit Sub
        End If

        If (ScopeType = eScopeType.Fix Or (ScopeType = eScopeType.Center And oCatInterface.ScopeHold = True)) And Timer.Enabled = True Then
            If VFO > FrequLeft And VFO < FrequRight Then
                Dim marker As Integer = ((VFO - FrequLeft) * PB_ScopeWaterfall.Width) / ScopeBandWidth
                Dim myPen As New Pen(Color.LightGreen, 1)
                Dim myDashValues() As Single = {6, 2, 6, 2}
                myPen.DashPattern = myDashValues
                grfx.DrawLine(myPen, marker, 0, marker, PB_ScopeWaterfall.Height - 1)
                myPen.Dispose()
            End If
        End If

    End Sub

    Private Sub ScopeUnderline_Refresh()
        Dim JoinInScopeUnderlineDelegate As New myDelegate_ScopeRefresh(AddressOf PB_ScopeUnderline.Refresh)
        Try
            lcobjCaller.Invoke(JoinInScopeUnderlineDelegate)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Labels each grid line that has text, with a 3-pixel tick at the top and the text centred
    ''' under it and kept inside the pane edges. The bottom border is drawn in every case, even
    ''' before the display is released.
    ''' </summary>
    Private Sub PB_ScopeUnderline_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PB_ScopeUnderline.Paint
        Dim grfx As System.Drawing.Graphics = e.Graphics
        Dim GridSegmentPosition As Integer
        Dim GridSegmentValue As String
        Dim TextSize As SizeF
        Dim TextPosition As Integer

        If lcDisplayRelease = False Then
            GoTo UnderlineGridLine
        End If

        SyncLock arGridSegmentInfo.SyncRoot
            Dim objGridSegmentInfo As strucGridSegmentInfo
            If arGridSegmentInfo.Count > 0 Then
                grfx.DrawLine(GridPen, 0, 0, PB_ScopeUnderline.Width - 1, 0)

                For i As Integer = 0 To arGridSegmentInfo.Count - 1
                    objGridSegmentInfo = arGridSegmentInfo.Item(i)
                    GridSegmentPosition = objGridSegmentInfo.X_Position
                    GridSegmentValue = objGridSegmentInfo.X_Value
                    If Not GridSegmentValue = String.Empty Then
                        grfx.DrawLine(GridPen, GridSegmentPosition, 0, GridSegmentPosition, 3)
                        TextSize = grfx.MeasureString(GridSegmentValue, fnt)

                        TextPosition = GridSegmentPosition - (TextSize.Width / 2)
                        If TextPosition < 0 Then
                            TextPosition = 0
                        ElseIf TextPosition + TextSize.Width > PB_ScopeUnderline.Width Then
                            TextPosition = PB_ScopeUnderline.Width - TextSize.Width
                        End If

                        grfx.DrawString(GridSegmentValue, fnt, Brushes.White, TextPosition, PB_ScopeUnderline.Height - TextSize.Height - 2)
                    End If
                Next
            End If
        End SyncLock

UnderlineGridLine:
        grfx.DrawLine(GridPen, 0, PB_ScopeUnderline.Height - 1, PB_ScopeUnderline.Width - 1, PB_ScopeUnderline.Height - 1)

    End Sub

    ''' <summary>
    ''' Linear map from pixel to frequency: position 30 on a 500-pixel pane with start 70012 and
    ''' span 50 gives 70012 + 50*30/500 = 70015; the Double result is rounded into UInt32.
    ''' </summary>
    Private Function Position2Frequ(ByVal Position As Integer, ByVal StartFrequ As UInt32, ByVal ScopeWidth As UInt32) As UInt32
        Position2Frequ = StartFrequ + (CType(ScopeWidth, Double) * CType(Position, Double)) / CType(PB_ScopeWave.Width, Double)
    End Function

    ''' <summary>
    ''' Scope type events are marshalled to the UI thread, with the value passed in a one-element
    ''' argument array.
    ''' </summary>
    Private Delegate Sub myDelegate_ScopeType(ByVal Data As eScopeType)
    Private Sub oTransceiver_evScopeType(ByVal Data As eScopeType) Handles oCatInterface.evScopeType
        Dim Delegate1 As New myDelegate_ScopeType(AddressOf RBTnScopeType)
        Dim objParameter(0) As Object
        Try
            objParameter(0) = Data
            lcobjCaller.Invoke(Delegate1, objParameter)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the range button's caption to match the mode: EDGE for Fix, SPAN for Center; any other
    ''' value leaves it unchanged.
    ''' </summary>
    Private Sub RBTnScopeType(ByVal Data As eScopeType)
        bSperrFlag = True
        If Data = eScopeType.Fix Then
            'FIX-Display
            Btn_EdgeRangeChange.Text = "EDGE"
        ElseIf Data = eScopeType.Center Then
            'Center-Display:
            Btn_EdgeRangeChange.Text = "SPAN"
        End If
        bSperrFlag = False
    End Sub

    ''' <summary>
    ''' The same button requests the next edge in Fix or the next span in Center, and does nothing
    ''' for any other type.
    ''' </summary>
    Private Sub Btn_EdgeRangeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_EdgeRangeChange.Click
        With oCatInterface
            Select Case .ScopeType
                Case eScopeType.Fix
                    .ScopeEdgeChange()
                Case eScopeType.Center
                    .ScopeSpanChange()
                Case Else
            End Select
        End With
    End Sub

    Private Sub Btn_HoldChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_HoldChange.Click
        oCatInterface.ScopeHoldChange()
    End Sub

    Private Sub Btn_CenterFixChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CenterFixChange.Click
        oCatInterface.ScopeTypeChanged()
    End Sub

    ''' <summary>
    ''' Double-click tuning, like the buttons, is allowed only in the OP client state.
    ''' </summary>
    Private Sub PB_Scope_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PB_ScopeWave.MouseDoubleClick
        If oClientInfo.MyState <> clsClientInfo.eClientState.OP Then
            Exit Sub
        End If
        SetFrequ4MousePosition(e)
    End Sub

    Private Sub PB_ScopeWaterfall_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PB_ScopeWaterfall.MouseDoubleClick
        If oClientInfo.MyState <> clsClientInfo.eClientState.OP Then
            Exit Sub
        End If
        SetFrequ4MousePosition(e)
    End Sub

    ''' <summary>
    ''' Inverse of Position2Frequ, using the wave pane width for both panes because SetDisplayWidth
    ''' gives them the same width; the result is multiplied by 10 back to CAT units. A click at x
    ''' 250 on a 500-pixel pane with left 70012 and span 50 requests 70037 * 10 = 700370.
    ''' </summary>
    Private Sub SetFrequ4MousePosition(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim lcNewFrequ As UInt32
        lcNewFrequ = FrequLeft + (CType(ScopeBandWidth, Single) * (CType(e.Location.X, Single) / CType(PB_ScopeWave.Width, Single)))
        oCatInterface.FrequenzA_ChangeRequest(lcNewFrequ * 10)
    End Sub

    ''' <summary>
    ''' Stops the timer first, so the forced repaint sees it disabled and drops the waterfall
    ''' marker; that repaint is forced only while hold is on.
    ''' </summary>
    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
        Timer.Stop()
        If oCatInterface.ScopeHold = True Then
            ScopeWaterfall_Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the dock offset current when the window moves; skipped during Load, which records the
    ''' offset itself.
    ''' </summary>
    Private Sub frmScope_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If bInitFlag Then
            Exit Sub
        End If
        DockDistance_X = Me.Location.X - My.Forms.frmMain.Location.X
        DockDistance_Y = Me.Location.Y - My.Forms.frmMain.Location.Y
    End Sub

    ''' <summary>
    ''' Pins the button panel and the underline to the bottom and gives the waterfall the remaining
    ''' height. After load, the waterfall bitmap is replaced by one of the new pane size and the old
    ''' bytes are copied in from the top, cut to the smaller size. Existing rows survive intact as
    ''' long as the width, and with it the stride, is unchanged.
    ''' </summary>
    Private Sub frmScope_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim objPoint As Point
        Dim objPoint_Prop As Point
        Const ScopePanelHeight As Integer = 40
        objPoint.X = PanButton.Location.X
        objPoint.Y = Me.Height - PanButton.Height - ScopePanelHeight
        PanButton.Location = objPoint
        objPoint_Prop.X = prmRefLevel.Location.X
        objPoint_Prop.Y = PanButton.Location.Y - 39

        objPoint.Y -= PB_ScopeUnderline.Height
        PB_ScopeUnderline.Location = objPoint

        PB_ScopeWaterfall.Height = objPoint.Y - PB_ScopeWaterfall.Location.Y

        ' During Load the bitmap doesn't exist yet; Load creates it after the sizing is done.
        If bInitFlag Then
            Exit Sub
        End If

        'Byte-Array aus der Bitmap auslesen
        Dim lcRectangle As New Rectangle(0, 0, bmpWaterfall.Width, bmpWaterfall.Height)
        Dim bmpData As BitmapData = bmpWaterfall.LockBits(lcRectangle, ImageLockMode.ReadWrite, bmpWaterfall.PixelFormat)
        Dim Count As Integer = Math.Abs(bmpData.Stride) * bmpWaterfall.Height
        Dim rgbValues_Raw() As Byte = New Byte(Count - 1) {}
        Runtime.InteropServices.Marshal.Copy(bmpData.Scan0, rgbValues_Raw, 0, Count)
        bmpWaterfall.UnlockBits(bmpData)
        bmpWaterfall = Nothing

        bmpWaterfall = New Bitmap(PB_ScopeWaterfall.Width, PB_ScopeWaterfall.Height)
        lcRectangle = New Rectangle(0, 0, bmpWaterfall.Width, bmpWaterfall.Height)
        bmpData = bmpWaterfall.LockBits(lcRectangle, ImageLockMode.ReadWrite, bmpWaterfall.PixelFormat)
        Count = Math.Abs(bmpData.Stride) * bmpWaterfall.Height
        If Count > rgbValues_Raw.Length Then Count = rgbValues_Raw.Length
        Runtime.InteropServices.Marshal.Copy(rgbValues_Raw, 0, bmpData.Scan0, Count)
        bmpWaterfall.UnlockBits(bmpData)

    End Sub

    ''' <summary>
    ''' Unticks the main form's scope menu entry and releases the shared objects; clearing the
    ''' WithEvents fields also detaches their event handlers.
    ''' </summary>
    Private Sub frmScope_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        My.Forms.frmMain.ScopeAnzeigen_MenuItem.Checked = False
        oCatInterface = Nothing
        oClientInfo = Nothing
        oIniFile = Nothing
    End Sub

    ''' <summary>
    ''' Marks the mouse as over the ref level control so incoming ref level events are ignored.
    ''' </summary>
    Private Sub TBar_RefLevel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        TB_RefLevel_MouseOver = True
    End Sub

    ''' <summary>
    ''' bEventSperrFlag blocks ChangeValue while the value comes from the radio, so the update isn't
    ''' sent back.
    ''' </summary>
    Private Sub TBar_RefLevel_SetValue(ByVal Data As Int16)
        bEventSperrFlag = True
        prmRefLevel.Value = Data
        bEventSperrFlag = False
    End Sub

    ''' <summary>
    ''' On leaving, the control is set to the radio's current level in case updates were skipped
    ''' while hovering.
    ''' </summary>
    Private Sub TBar_RefLevel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        TB_RefLevel_MouseOver = False
        TBar_RefLevel_SetValue(oCatInterface.ScopeRefLevel)
    End Sub

    ''' <summary>
    ''' Only user changes made after load reach the radio.
    ''' </summary>
    Private Sub prmRefLevel_ChangeValue(ByVal DataCode As UInt32, ByVal Data As Integer) Handles prmRefLevel.ChangeValue
        If (bInitFlag = True) Or (bEventSperrFlag = True) Then
            Exit Sub
        End If
        oCatInterface.ScopeRefLevel = Data
    End Sub

    ''' <summary>
    ''' The ref level control is valid only while the CAT link is connected.
    ''' </summary>
    Private Sub oCatInterface_evConnect(ByVal Data As Boolean) Handles oCatInterface.evConnect
        prmRefLevel.Valid = Data
    End Sub

End Class
