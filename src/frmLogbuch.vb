' Runs the logbook window of a network client: it mirrors live station data (date, time,
' frequency, mode, power, antenna, direction) from the shared log interface into labels, collects
' a new QSO from the entry boxes and sends it to the server as one TCP message of ';'-joined
' groups, and shows the paged QSO lists the server returns. All server traffic goes out through
' oNetworkClient, and replies come back into ReceiveDataTCP_Worker, which unlocks the form only
' when the server reports the database ready. List cells are edited in place by floating overlay
' controls whose Tag points back at the subitem; a change is sent and the cell stays tinted until
' the server confirms it. bInitializeFlag stays True from construction until the deferred
' TimerStart setup finishes, and while it is set several control events skip their INI writes and
' view requests.
Imports System.Drawing
Imports System.Text
Imports System.Math

Friend Class frmLogbuch
    ''' <summary>
    ''' Identifies the column a subitem belongs to. The members follow the column order built in
    ''' TimerStart_Tick and the SubItems order in the LogData handler. The member name itself goes
    ''' to the server through FieldType.ToString in LogDataChanged messages, so renaming a member
    ''' changes what is sent.
    ''' </summary>
    Private Enum eSubItemFieldType As Integer
        Datum
        Zeit
        WorkedCall
        QRG
        My
        OpCall
        RstTx
        RstRx
        Name
        QTH
        Locator
        DOK
        Mode
        Power
        Ant
        Direction
        C_QSL
        OP_QSL
        QSL_Tx
        QSL_Rec
        Comment
    End Enum
    ''' <summary>
    ''' Latitude and longitude in degrees, filled by Locator2Coordinate with the centre of a
    ''' six-character locator subsquare.
    ''' </summary>
    Private Structure strucLocCoordinate
        Public Latitude As Double
        Public Longitude As Double
    End Structure

    ''' <summary>
    ''' Boxed into each subitem's Tag. It holds whether the cell may be edited in place, which
    ''' column it is, the server record id and, for the call column, the three call parts. A
    ''' Structure is copied when it is boxed, so one local instance can be reused for every cell of
    ''' a row.
    ''' </summary>
    Private Structure strucSubItemProperty
        Public EditEnable As Boolean
        Public FieldType As eSubItemFieldType
        Public RecordIdentDB As String
        Public CallInfo As strucCallInfo
        Public BackColor As Color
    End Structure
    ''' <summary>
    ''' Stored in each row's Tag. TimeStamp is the QSO time as the server returns it (Log_Click
    ''' sends UTC), and LV_Logs_MouseDoubleClick uses it to limit deleting one's own record to ten
    ''' minutes.
    ''' </summary>
    Private Structure strucItemProperty
        Public RecordIdentDB As String
        Public DeleteByUser As Boolean
        Public TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Parts of a call as entered: Main is the call itself, with an optional prefix and suffix that
    ''' BuildCompactCall joins with slashes.
    ''' </summary>
    Private Structure strucCallInfo
        Public Main As String
        Public Präfix As String
        Public Suffix As String
    End Structure

    ''' <summary>
    ''' The high bit (&amp;H8000) of the result is set while the key is held. TimerMouse and
    ''' TimerResize use it to wait until the left mouse button has been released.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32.dll" ( _
            ByVal vKey As Integer) As Short
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As Integer

    ''' <summary>
    ''' Reports through Enabled whether desktop composition is on; only GlassEnabled calls it.
    ''' </summary>
    Private Declare Function DwmIsCompositionEnabled Lib "dwmapi.dll" ( _
            ByRef Enabled As Boolean) As Int32

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" ( _
            ByVal hwnd As IntPtr, ByVal uMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)

    Private Const VK_RBUTTON As Integer = &H2
    Private Const VK_LBUTTON As Integer = &H1

    '**************************************************************************************
    'Timer
    Private WithEvents TimerMouse As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Debounces resizing: frmLogbuch_Resize starts it and TimerResize_Tick stops it once the mouse
    ''' is released, so the new page size is sent once per drag.
    ''' </summary>
    Private WithEvents TimerResize As New System.Windows.Forms.Timer
    ''' <summary>
    ''' One-shot timer started in New that runs the form's real setup after construction.
    ''' </summary>
    Private WithEvents TimerStart As New System.Windows.Forms.Timer

    'Zugriff auf Hauptklasse
    Private WithEvents oLogInterface As clsLogInterface
    Private WithEvents oNetworkClient As clsNetworkClient
    Private WithEvents oStationList As clsStationList
    Private WithEvents oClientInfo As clsClientInfo
    Private WithEvents oAntenne As clsAntenne
    Private WithEvents oCatInterface As clsCatInterface
    Private WithEvents oExpertPA As clsExpertPA
    Friend oLanguage As clsLanguage = New clsLanguage
    Private oIniFile As clsIniFile

    'Lokale Variable
    Private bMenueEnabled As Boolean = False
    ''' <summary>
    ''' True from New until TimerStart_Tick ends. While it is set, SetQsoType, the MyCall checkbox,
    ''' the NumberOfLvLines setter, VS_Log, frmLogbuch_Resize and TimerResize_Tick skip their INI
    ''' writes and server requests.
    ''' </summary>
    Private bInitializeFlag As Boolean
    ''' <summary>
    ''' Current list type, taken from the Tag of the checked radio button. Type 4 ties the list to
    ''' the call being typed: SentLogViewStatus sends that call first, and TBox_Call_TextChanged
    ''' clears the list on every change.
    ''' </summary>
    Private lcQsoType As Integer
    ''' <summary>
    ''' Number of list rows the ListView can show. It is set only through NumberOfLvLines, so the
    ''' scrollbar stays in step.
    ''' </summary>
    Private lcNumberOfLvLines As Integer
    ''' <summary>
    ''' Total number of records in the current server view, from NumberOfViewRecords. The scrollbar
    ''' is shown only when this exceeds the visible rows.
    ''' </summary>
    Private NumberOfCursorRecords As Integer
    ''' <summary>
    ''' Collects the pieces of a LogData reply until the last one arrives. It is cleared when piece
    ''' 1 arrives and again after the list is built.
    ''' </summary>
    Private QsoRecordList As New ArrayList
    Private ResizeFlag As Boolean = False
    ''' <summary>
    ''' Last DB access state text from the server. The form is unlocked when it arrives as
    ''' "DB_Ready" while the client state fits.
    ''' </summary>
    Private DB_Access As String = String.Empty
    ''' <summary>
    ''' Subitem whose edit was sent to the server and is still tinted. The Update...Finish replies
    ''' whiten it and clear this field; it is Nothing when no edit is pending.
    ''' </summary>
    Private LvSubItemEdit As ListViewItem.ListViewSubItem = Nothing

    ''' <summary>
    ''' Real setup is deferred to TimerStart_Tick 50 ms later, which reads frmMain's shared objects.
    ''' bInitializeFlag holds off event side effects until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        bInitializeFlag = True
        TimerStart.Interval = 50
        TimerStart.Enabled = True
    End Sub

#Region "Call-Handling"
    ''' <summary>
    ''' Places the window against the right edge of frmMain. The offsets differ by frame style. With
    ''' bFlagWin10_11 it overlaps the main window by 10 px. With DWM composition it sits 5 px
    ''' further right, 5 px higher and is 10 px taller than the main window. Otherwise it abuts
    ''' exactly and matches its height. TimerMouse_Tick uses the same offsets when it re-docks.
    ''' </summary>
    Private Sub frmLogbuch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim newSize As New Size
        Dim NewLocation As New Point
        Dim oRect As Rectangle

        newSize = Size
        NewLocation = frmMain.Location
        If frmMain.bFlagWin10_11 Then
            NewLocation.X += frmMain.Width - 10
        Else
            If GlassEnabled() Then
                newSize.Height = frmMain.Size.Height + 10
                NewLocation.X += frmMain.Width + 5
                NewLocation.Y -= 5
            Else
                newSize.Height = frmMain.Size.Height
                NewLocation.X += frmMain.Width
            End If
        End If

        Size = newSize
        Location = NewLocation

        oRect = System.Windows.Forms.SystemInformation.WorkingArea
        ' If the left edge would fall outside the screen's working area, X is pulled back. With
        ' frmMain.Width 800 and this form 600 wide, X becomes 800 - 300 = 500, because the
        ' division happens before the subtraction.
        If Not (NewLocation.X >= oRect.Left And NewLocation.X < oRect.Right) Then
            'Korrektur der Spaltenbreite und Fensterposition
            NewLocation.X = CInt(frmMain.Width - Me.Width / 2)
            Location = NewLocation
        End If
    End Sub
    ''' <summary>
    ''' Tells the main form that the log window is gone, detaches the radio button handlers that
    ''' TimerStart_Tick attached with AddHandler, then disposes the form.
    ''' </summary>
    Private Sub frmLogbuch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim oControle As Object

        frmMain.LogbuchVisibleReset()
        For Each oControle In Controls
            If TypeOf (oControle) Is RadioButton Then
                RemoveHandler CType(oControle, RadioButton).CheckedChanged, AddressOf Rbt_CheckedChanged
            End If
        Next
        MyBase.Dispose()
    End Sub
#End Region

#Region "Declaration local Logfile"
    ''' <summary>
    ''' Deferred setup. It takes the shared objects from frmMain, localises texts, wires the radio
    ''' buttons, builds the list columns and restores saved choices. It then clears bInitializeFlag
    ''' and asks the server for the database state. The controls stay locked by MenueEnabled(False)
    ''' until the DB_AccessState reply arrives.
    ''' </summary>
    Private Sub TimerStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        Dim DbName As String = String.Empty
        Dim oControle As Object

        ' Disabled first, so the setup runs only once.
        TimerStart.Enabled = False

        Text = oLanguage.GetString("Logbuch_Item")

        With frmMain
            oIniFile = .oIniFile
            oLogInterface = .oLogInterface
            oExpertPA = .oExpertPA
            oNetworkClient = .oNetworkClient
            oStationList = .oStationList
            oClientInfo = .oClientInfo

            oAntenne = .oAntenne
            oCatInterface = .oCatInterface
        End With

        With oLanguage
            CBox_MyCall_QSO.Text = .GetString(CBox_MyCall_QSO.Name)
            HLab_Time.Text = .GetString(HLab_Time.Name)
            HLab_Country.Text = .GetString(HLab_Country.Name)
            HLab_Comment.Text = .GetString(HLab_Comment.Name)
            HLab_Power.Text = .GetString(HLab_Power.Name)

            HLab_Antenna.Text = .GetString(HLab_Antenna.Name)
            HLab_Direction.Text = .GetString(HLab_Direction.Name)

            Rbt_QSO_0.Text = .GetString(Rbt_QSO_0.Name)
            Rbt_QSO_1.Text = .GetString(Rbt_QSO_1.Name)
            Rbt_QSO_2.Text = .GetString(Rbt_QSO_2.Name)
            Rbt_QSO_3.Text = .GetString(Rbt_QSO_3.Name)

            CBox_Club_QSL.Text = .GetString(CBox_Club_QSL.Name)
            CBox_OP_QSL.Text = .GetString(CBox_OP_QSL.Name)

            ToolStripMenuItem_Delete.Text = .GetString("CtMenue")
        End With

        ' Radio handlers are attached here instead of with Handles, and frmLogbuch_FormClosed
        ' removes them again.
        For Each oControle In Controls
            If TypeOf (oControle) Is RadioButton Then
                AddHandler CType(oControle, RadioButton).CheckedChanged, AddressOf Rbt_CheckedChanged
            End If
        Next

        MenueEnabled(False)

        With LV_Logs
            .FullRowSelect = True

            ' The 21 columns follow eSubItemFieldType order. The LogData handler adds subitems in
            ' the same order, so a column inserted here must be added there at the same position.
            With .Columns
                .Add("Datum", 70, HorizontalAlignment.Center).Text = oLanguage.GetString("HLab_Date")
                .Add("Zeit", 60, HorizontalAlignment.Center).Text = oLanguage.GetString("HLab_Time")
                .Add("Call", 80, HorizontalAlignment.Left)
                .Add("Frequenz", 68, HorizontalAlignment.Right).Text = "QRG"
                .Add("MyCall_QSO", 30, HorizontalAlignment.Center).Text = "My"
                .Add("OP_Call", 80, HorizontalAlignment.Left)
                .Add("Rpt_S", 40, HorizontalAlignment.Left).Text = "Tx"
                .Add("Rpt_T", 40, HorizontalAlignment.Left).Text = "Rec"
                .Add("Name", 80, HorizontalAlignment.Left)
                .Add("QTH", 80, HorizontalAlignment.Left)
                .Add("Locator", 60, HorizontalAlignment.Left)
                .Add("DOK", 50, HorizontalAlignment.Left)
                .Add("Mode", 50, HorizontalAlignment.Left)
                .Add("PWR", 50, HorizontalAlignment.Right)
                .Add("Antenne", 80, HorizontalAlignment.Left).Text = oLanguage.GetString("HLab_Antenna")
                .Add("Richtung", 60, HorizontalAlignment.Right).Text = oLanguage.GetString("HLab_Direction")
                .Add("Club_QSL", 60, HorizontalAlignment.Center).Text = "C_QSL"
                .Add("OP_QSL", 60, HorizontalAlignment.Center).Text = "OP_QSL"
                .Add("QSL_Tx", 70, HorizontalAlignment.Left)
                .Add("QSL_Rec", 70, HorizontalAlignment.Left)
                .Add("Comment", 450, HorizontalAlignment.Left).Text = oLanguage.GetString(HLab_Comment.Name)
            End With
        End With

        DT_Picker.CalendarMonthBackground = Drawing.Color.Yellow

        'Vorbelegung Stationsrufzeichen
        If (oClientInfo.StationCall <> String.Empty) Then
            ' Fills the logbook selector with the station call and the logbook last used for this
            ' server address.
            ctlStationCall.Init(oClientInfo.StationCall, ReadLastLogbookName())
        End If

        If bMenueEnabled Then LabHeadline_Call.Text = SetHeadLineText()

        ' The setter also sizes the scrollbar. No view request goes out, because bInitializeFlag
        ' is still True.
        NumberOfLvLines = LV_Logs.InitVisibleLines()

        ' CBox_MyCall_QSO_CheckedChanged saves this as "-1" or "0", and CBool(CInt("-1")) restores
        ' True.
        If oIniFile.GetInfoString("Logbuch", "MyCall", DbName) Then
            If (IsNumeric(DbName)) Then
                CBox_MyCall_QSO.Checked = CBool(CInt(DbName))
            End If
        End If

        ' The stored list type maps 1 to 4 onto the four buttons in order; any other number,
        ' non-numeric text or a missing entry falls back to the first button. Checking a button
        ' runs SetQsoType, which only records lcQsoType while initialising.
        If (oIniFile.GetInfoString("Logbuch", "QSO_ListType", DbName)) Then
            If IsNumeric(DbName) Then
                Select Case CInt(DbName)
                    Case 1
                        Rbt_QSO_0.Checked = True
                    Case 2
                        Rbt_QSO_1.Checked = True
                    Case 3
                        Rbt_QSO_2.Checked = True
                    Case 4
                        Rbt_QSO_3.Checked = True
                    Case Else
                        Rbt_QSO_0.Checked = True
                End Select
            Else
                Rbt_QSO_0.Checked = True
            End If
        Else
            'Setzen der ersten RadioButtons, welches auch die weiterere Aktionen auslöst
            Rbt_QSO_0.Checked = True
        End If

        ' VS_Log.Tag False means value changes are sent to the server. SetQsoType and
        ' ctlStationCall_evCallSelected set it True briefly to reset the position without a
        ' request.
        VS_Log.Tag = False

        Btn_Richtung.Enabled = (bMenueEnabled And (oClientInfo.MyState = clsClientInfo.eClientState.OP))

        bInitializeFlag = False

        ' The DB_AccessState reply to this request is what unlocks the controls.
        If (oNetworkClient.IsConnected()) Then oNetworkClient.SendDataTCP(eTeleDef.DB_AccessStateRequest)
    End Sub

    ''' <summary>
    ''' Logbook currently chosen in ctlStationCall. Log_Click refuses to log while it is empty.
    ''' </summary>
    Friend ReadOnly Property BookName() As String
        Get
            Return ctlStationCall.SelectedCall
        End Get
    End Property

    ''' <summary>
    ''' Locks or unlocks the whole entry area. bMenueEnabled is set first because the oLogInterface
    ''' event handlers only write labels while it is True. Enabling fills the headline and the
    ''' current date and time, then calls TriggerEvents on the shared interface. Disabling empties
    ''' the list, the inputs and the labels and gives the labels the form's background again.
    ''' </summary>
    Private Sub MenueEnabled(ByVal Enabled As Boolean)
        Dim LabelColor As Color
        Dim QsoType As Integer

        bMenueEnabled = Enabled

        LV_Logs.Enabled = Enabled
        ctlStationCall.Enabled = Enabled
        Rapport_Sent.Enabled = Enabled
        Rapport_Rcvd.Enabled = Enabled
        CBox_MyCall_QSO.Enabled = Enabled
        TBox_CallPraefix.Enabled = Enabled
        TBox_Call.Enabled = Enabled
        TBox_CallSuffix.Enabled = Enabled
        TBox_Name.Enabled = Enabled
        TBox_QTH.Enabled = Enabled
        TBox_DOK.Enabled = Enabled
        TBox_Locator.Enabled = Enabled
        TBox_Comment.Enabled = Enabled
        Rbt_QSO_0.Enabled = Enabled
        Rbt_QSO_1.Enabled = Enabled
        Rbt_QSO_2.Enabled = Enabled
        Rbt_QSO_3.Enabled = Enabled
        ' A QSO under one's own call cannot also be marked for club QSL, so that box is cleared
        ' and locked. CBox_MyCall_QSO_CheckedChanged keeps the same rule afterwards.
        If CBox_MyCall_QSO.Checked Then
            CBox_Club_QSL.Checked = False
            CBox_Club_QSL.Enabled = False
        Else
            CBox_Club_QSL.Enabled = Enabled
        End If
        CBox_OP_QSL.Enabled = Enabled
        ' Logging and rotor control also require the client to be in OP state.
        Btn_Log.Enabled = (bMenueEnabled And (oClientInfo.MyState = clsClientInfo.eClientState.OP))
        Btn_Richtung.Enabled = (bMenueEnabled And (oClientInfo.MyState = clsClientInfo.eClientState.OP))

        If bMenueEnabled Then
            LabelColor = Color.Black
        Else
            LabelColor = Color.Gray
        End If
        HLab_Time.ForeColor = LabelColor
        HLab_Call.ForeColor = LabelColor
        HLab_Country.ForeColor = LabelColor
        HLab_RstTx.ForeColor = LabelColor
        HLab_RstRx.ForeColor = LabelColor
        HLab_Name.ForeColor = LabelColor
        HLab_QTH.ForeColor = LabelColor
        HLab_DOK.ForeColor = LabelColor

        HLab_Locator.ForeColor = LabelColor
        HLab_Comment.ForeColor = LabelColor
        HLab_QRG.ForeColor = LabelColor
        HLab_Mode.ForeColor = LabelColor
        HLab_Power.ForeColor = LabelColor
        HLab_Antenna.ForeColor = LabelColor
        HLab_Direction.ForeColor = LabelColor

        If bMenueEnabled Then

            LabHeadline_Call.BackColor = Color.White
            LabHeadline_Call.Text = SetHeadLineText()
            Lab_Date.BackColor = Color.White
            Lab_Time.BackColor = Color.White

            Lab_Date.Text = oLogInterface.DateString
            Lab_Time.Text = oLogInterface.TimeString
            Lab_Frequenz.BackColor = Color.White
            Lab_Mode.BackColor = Color.White
            Lab_Power.BackColor = Color.White
            Lab_Antenne.BackColor = Color.White
            Lab_Direction.BackColor = Color.White
            If Rbt_QSO_0.Checked Then
                QsoType = CInt(Rbt_QSO_0.Tag)
            ElseIf Rbt_QSO_1.Checked Then
                QsoType = CInt(Rbt_QSO_1.Tag)
            ElseIf Rbt_QSO_2.Checked Then
                QsoType = CInt(Rbt_QSO_2.Tag)
            ElseIf Rbt_QSO_3.Checked Then
                QsoType = CInt(Rbt_QSO_3.Tag)
            End If
            oLogInterface.TriggerEvents()
        Else
            LV_Logs.Items.Clear()
            VS_Log.Visible = False

            LabHeadline_Call.BackColor = BackColor
            LabHeadline_Call.Text = String.Empty
            TBox_CallPraefix.Text = String.Empty
            TBox_Call.Text = String.Empty
            TBox_CallSuffix.Text = String.Empty
            Lab_Country.Text = String.Empty

            TBox_Name.Text = String.Empty
            TBox_QTH.Text = String.Empty
            TBox_DOK.Text = String.Empty
            TBox_Locator.Text = String.Empty
            TBox_Comment.Text = String.Empty
            With Lab_Date
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Time
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Frequenz
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Mode
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Power
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Antenne
                .BackColor = BackColor
                .Text = String.Empty
            End With
            With Lab_Direction
                .BackColor = BackColor
                .Text = String.Empty
            End With
        End If

        LV_Logs.Visible = Enabled
    End Sub
    ''' <summary>
    ''' Page size of the list, acting only on a real change. It clamps negatives to 0 and makes one
    ''' page click on the scrollbar move one page. It shows the scrollbar only when more records
    ''' exist than fit; 20 rows and 50 records give a range of 1 to 50. After initialisation it
    ''' re-requests the view for the new size.
    ''' </summary>
    Private Property NumberOfLvLines() As Integer
        Get
            Return lcNumberOfLvLines
        End Get
        Set(ByVal Value As Integer)
            If (lcNumberOfLvLines <> Value) Then
                If (Value < 0) Then Value = 0
                lcNumberOfLvLines = Value
                With VS_Log
                    .LargeChange = lcNumberOfLvLines
                    If (NumberOfLvLines < NumberOfCursorRecords) Then
                        .Minimum = 1
                        .Maximum = NumberOfCursorRecords
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                End With
                If (bInitializeFlag = False) Then SentLogViewStatus(lcQsoType)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moving the window starts TimerMouse, which decides about docking only after the drag ends.
    ''' </summary>
    Private Sub frmLogbuch_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        With TimerMouse
            .Interval = 50
            .Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Polls every 50 ms and does nothing until this form is in the foreground and the left button
    ''' is up, so the drag is over. The timer then stops. If the form lies within 20 px of frmMain's
    ''' docking area, it snaps back with the offsets from frmLogbuch_Load; otherwise the main form
    ''' is told that the log is no longer docked.
    ''' </summary>
    Private Sub TimerMouse_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMouse.Tick
        Dim pForegroundWindowHandle As IntPtr
        Dim myHandle As IntPtr
        Dim NewLocation As Point

        pForegroundWindowHandle = New IntPtr(GetForegroundWindow())
        myHandle = Handle
        If (pForegroundWindowHandle.Equals(myHandle)) Then
            If (GetAsyncKeyState(VK_LBUTTON) And &H8000) = 0 Then
                TimerMouse.Enabled = False
                If frmMain.IsDockingLeftArea(frmMain, Me, 20) Then
                    NewLocation = frmMain.Location
                    If frmMain.bFlagWin10_11 Then
                        NewLocation.X += frmMain.Width - 10
                    Else
                        If GlassEnabled() Then
                            NewLocation.X += frmMain.Width + 5
                            NewLocation.Y -= 5
                        Else
                            NewLocation.X += frmMain.Width
                        End If
                    End If
                    Location = NewLocation
                Else
                    frmMain.LogIsDocked = False
                End If
            End If
        End If
    End Sub
#End Region

#Region "oLogInterface"
    ''' <summary>
    ''' An antenna change re-evaluates both the antenna name and the direction display.
    ''' </summary>
    Private Sub oLogInterface_evAntenne(ByVal Antenne As Byte) Handles oLogInterface.evAntenne
        SetAntNameAndDirection()
    End Sub

    ''' <summary>
    ''' AntSelect carries the connection index in its upper four bits (shifted down by &gt;&gt; 4)
    ''' and a flag in bit &amp;H8. bSwAntenna2Rotor is True only when that bit is set and the
    ''' connection type is non-zero, because CBool gives True (-1 in arithmetic) and &amp;H8 And -1
    ''' is 8. So &amp;H2A, with a non-zero type for index 2, yields True, while &amp;H22 yields
    ''' False.
    ''' </summary>
    Private Sub SetAntNameAndDirection()
        Dim strucAntData As clsAntenne.strucAntData
        Dim eAnschlussType As clsAntenne.eAnschlussType
        Dim bSwAntenna2Rotor As Boolean

        strucAntData = oAntenne.GetAntData(oAntenne.Ant2DispIndex(oCatInterface.AntSelect))
        eAnschlussType = oAntenne.GetAnschlussType(oCatInterface.AntSelect >> 4)
        bSwAntenna2Rotor = ((oCatInterface.AntSelect And &H8) And CBool(eAnschlussType)) <> 0

        If bMenueEnabled Then
            'Antennenbezeichung
            If (bSwAntenna2Rotor) Then
                ' Without the flag the name on the shared log interface is cleared; Log_Click
                ' sends that same AntenneString as the antenna field.
                oLogInterface.AntenneString = strucAntData.Name
            Else
                oLogInterface.AntenneString = String.Empty
            End If
            ' The direction appears only when the antenna also has a rotor assigned, that is when
            ' RotorSelect is non-zero.
            Lab_Direction.Text = ViewDirection(((strucAntData.RotorSelect <> 0) And bSwAntenna2Rotor), oLogInterface.DirectionString)
        End If
    End Sub

    ''' <summary>
    ''' Repeats the antenna test from SetAntNameAndDirection on each new direction string, so the
    ''' direction is shown only for a flagged antenna with a rotor.
    ''' </summary>
    Private Sub oLogInterface_evDirectionString(ByVal DirectionString As String) Handles oLogInterface.evDirectionString
        Dim strucAntData As clsAntenne.strucAntData
        Dim eAnschlussType As clsAntenne.eAnschlussType
        Dim bSwAntenna2Rotor As Boolean
        strucAntData = oAntenne.GetAntData(oAntenne.Ant2DispIndex(oCatInterface.AntSelect))
        eAnschlussType = oAntenne.GetAnschlussType(oCatInterface.AntSelect >> 4)
        bSwAntenna2Rotor = ((oCatInterface.AntSelect And &H8) And CBool(eAnschlussType)) <> 0

        If bMenueEnabled Then
            Lab_Direction.Text = ViewDirection(((strucAntData.RotorSelect <> 0) And bSwAntenna2Rotor), DirectionString)
        End If
    End Sub
    Private Function ViewDirection(ByVal Enable As Boolean, ByVal Direction As String) As String
        Dim DirString As String

        If Enable Then
            DirString = Direction
        Else
            DirString = String.Empty
        End If
        Return DirString
    End Function
    Private Sub oLogInterface_evAntenneString(ByVal AntenneString As String) Handles oLogInterface.evAntenneString
        If bMenueEnabled Then
            Lab_Antenne.Text = AntenneString
        End If
    End Sub

    Private Sub oLogInterface_evDateString(ByVal DateString As String) Handles oLogInterface.evDateString
        If bMenueEnabled Then
            Lab_Date.Text = DateString
        End If
    End Sub

    Private Sub oLogInterface_evTimeString(ByVal TimeString As String) Handles oLogInterface.evTimeString
        If bMenueEnabled Then
            Lab_Time.Text = TimeString
        End If
    End Sub

    Private Sub oLogInterface_evFreq(ByVal Freq As Long) Handles oLogInterface.evFreq
        If bMenueEnabled Then
            Lab_Frequenz.Text = GetFrequString(Freq)
        End If
    End Sub

    ''' <summary>
    ''' Both report controls enable their T part only for CW and CW_R; every other mode turns it
    ''' off.
    ''' </summary>
    Private Sub oLogInterface_evModeString(ByVal ModeString As String) Handles oLogInterface.evModeString
        Dim bCWEnable As Boolean

        If bMenueEnabled Then
            Lab_Mode.Text = ModeString
            bCWEnable = ((oLogInterface.Mode = modDefinitions.eMode.CW) Or (oLogInterface.Mode = modDefinitions.eMode.CW_R))
            Rapport_Sent.EnableT = bCWEnable
            Rapport_Rcvd.EnableT = bCWEnable
        End If
    End Sub

    Private Sub oLogInterface_evPowerString(ByVal PowerString As String) Handles oLogInterface.evPowerString
        If bMenueEnabled Then
            Lab_Power.Text = PowerString
        End If
    End Sub

#End Region

#Region "Call"
    Private Sub TBox_Call_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Call.KeyPress
        Check_CallInput(e)
    End Sub

    ''' <summary>
    ''' Uppercases the key and lets through only 0-9, A-Z and Backspace (code 8). '/' is refused
    ''' because the prefix and suffix have their own boxes. Typing 'k' enters 'K', while '-' is
    ''' swallowed.
    ''' </summary>
    Private Sub Check_CallInput(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim AscCode As Integer

        e.KeyChar = UCase(e.KeyChar)
        AscCode = Asc(e.KeyChar)
        If (AscCode < 48) OrElse (AscCode > 57) Then
            If (AscCode < 65) OrElse (AscCode > 90) Then
                If (AscCode <> 8) Then ' "Backspace"
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the typed call in the fourth radio button's caption. In list type 4 the old list is
    ''' dropped at once because it belonged to the previous call. The worked-call query goes out
    ''' only when no prefix is entered, because TBox_CallPraefix_TextChanged queries by the prefix
    ''' in that case.
    ''' </summary>
    Private Sub TBox_Call_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_Call.TextChanged
        If TBox_Call.Text.Length = 0 Then
            Rbt_QSO_3.Text = oLanguage.GetString(Rbt_QSO_3.Name)
        Else
            Rbt_QSO_3.Text = oLanguage.GetString(Rbt_QSO_3.Name) + " " + TBox_Call.Text
        End If

        If (lcQsoType = 4) Then
            LV_Logs.Items.Clear()
        End If
        If TBox_CallPraefix.Text = "" Then
            oNetworkClient.SendDataTCP(eTeleDef.WrkdCall, TBox_Call.Text)
        End If
    End Sub

#End Region

#Region "Button"
    ''' <summary>
    ''' Sends the QSO as one LoggingData message whose groups are joined by ';', which is why the
    ''' text boxes refuse ';'. The time is sent as a UTC OLE date through DoubleToHexString, an
    ''' empty direction as "-1", and each checkbox via CInt as "-1" or "0". Btn_Log stays disabled
    ''' until LoggingFinished arrives, which blocks a second send before the server answers.
    ''' </summary>
    Private Sub Log_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Log.Click
        Dim StrDirection As String

        ' Nothing is sent without a call or a chosen logbook, but focus still moves away below.
        If (TBox_Call.Text.Trim <> String.Empty) And (BookName <> String.Empty) Then

            If Lab_Direction.Text = String.Empty Then
                StrDirection = "-1"
            Else
                StrDirection = Lab_Direction.Text
            End If

            Btn_Log.Enabled = False

            With oLogInterface
                oNetworkClient.SendDataTCP(eTeleDef.LoggingData,
                                            oClientInfo.MyUserCall,
                                            DoubleToHexString(.DateTime.ToUniversalTime.ToOADate),
                                  TBox_CallPraefix.Text.Trim + ";" + TBox_Call.Text.Trim + ";" + TBox_CallSuffix.Text.Trim,
                                  Rapport_Sent.Data + ";" + Rapport_Rcvd.Data,
                                  TBox_Name.Text.Trim + ";" + TBox_QTH.Text.Trim + ";" + TBox_Locator.Text.Trim,
                                  TBox_Comment.Text.Trim,
                                  .Frequenz.ToString + ";" + .ModeString + ";" + TBox_DOK.Text.Trim + ";" + .PowerString + ";" + .AntenneString + ";" + StrDirection + ";" + CInt(CBox_MyCall_QSO.Checked).ToString + ";" + CInt(CBox_Club_QSL.Checked).ToString + ";" + CInt(CBox_OP_QSL.Checked).ToString)
            End With
        End If

        Btn_Focus.Focus()
    End Sub

    ''' <summary>
    ''' Any exception raised while handling a server message is caught here and shown by frmMain
    ''' with its stack trace, so it does not escape the network event.
    ''' </summary>
    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP
        Try
            ReceiveDataTCP_Worker(Command, Data)
        Catch ex As Exception
            frmMain.ExeptionMessage(ex.Message + vbCr + vbCr + ex.StackTrace.ToString)
        End Try
    End Sub

    Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)
        Dim i As Integer
        Dim strDirection As String
        Dim DeleteByUser As Boolean
        Dim EditByUser As Boolean
        Dim QslManagerByUser As Boolean
        Dim SubItemProperty As strucSubItemProperty
        Dim oSubItem As ListViewItem.ListViewSubItem
        Dim oItem As ListViewItem
        Dim TimeStamp As DateTime
        Dim ItemProperty As strucItemProperty
        Dim oUserInfo As clsClientInfo.strucUserInfo
        Dim oStringSplit As clsStringSplit

        Select Case Command
            ' The server has accepted the QSO. The inputs are cleared for the next one and Btn_Log
            ' is re-enabled under the same rule as in MenueEnabled. An open export form is
            ' refreshed; IsDisposed is tested first because the default frmLogExport instance may
            ' already be closed.
            Case eTeleDef.LoggingFinished
                TBox_CallPraefix.Text = ""
                Lab_Slash1.Visible = False
                TBox_Call.Text = ""
                Lab_Slash2.Visible = False
                TBox_CallSuffix.Text = ""
                TBox_Name.Text = ""
                TBox_QTH.Text = ""
                TBox_DOK.Text = ""
                TBox_Locator.Text = ""
                TBox_Comment.Text = ""
                CBox_OP_QSL.Checked = False
                CBox_Club_QSL.Checked = False
                Btn_Log.Enabled = (bMenueEnabled And (oClientInfo.MyState = clsClientInfo.eClientState.OP))

                If frmLogExport.IsDisposed = False Then
                    If frmLogExport.Visible Then
                        frmLogExport.SetEnable(oNetworkClient.IsConnected())
                    End If
                End If

            Case eTeleDef.CountryResult
                Lab_Country.Text = Data

            ' Applies the same scrollbar rule as the NumberOfLvLines setter to the new total.
            Case eTeleDef.NumberOfViewRecords
                NumberOfCursorRecords = CInt(Data)
                'Abfrage der Anzahl der Sätze
                With VS_Log
                    If NumberOfLvLines < NumberOfCursorRecords Then
                        .Minimum = 1
                        .Maximum = NumberOfCursorRecords
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                End With

            ' A view arrives as one record per message. Field 0 is the record's position and field
            ' 1 the total. Position 1 restarts the buffer, and the list is rebuilt only when the
            ' position equals the total, so with a total of 3 the first two messages are only
            ' buffered.
            Case eTeleDef.LogData
                'Rückmeldung der QSO-Liste
                oSubItem = New ListViewItem.ListViewSubItem
                oStringSplit = New clsStringSplit(Data, ";"c)
                With oStringSplit
                    If .GetInt(0) = 1 Then
                        QsoRecordList.Clear()
                        QsoRecordList.Capacity = .GetInt(1)
                    End If
                    QsoRecordList.Add(Data)

                    If .GetInt(0) <> .GetInt(1) Then Exit Sub
                End With
                'Aktion ausführen

                With LV_Logs
                    ' BeginUpdate and EndUpdate avoid a repaint per subitem. The old overlays are
                    ' hidden because their Tag points at subitems that are about to be discarded.
                    .BeginUpdate()
                    'Löschen der Anzeige
                    If .Items.Count > 0 Then
                        .Items.Clear()
                        TBoxOverlay.Enabled = False
                        TBoxOverlay.Visible = False
                        CBoxOverlay.Enabled = False
                        CBoxOverlay.Visible = False
                    End If

                    SubItemProperty.CallInfo.Main = String.Empty
                    SubItemProperty.CallInfo.Präfix = String.Empty
                    SubItemProperty.CallInfo.Suffix = String.Empty
                    For i = 0 To QsoRecordList.Count - 1
                        oStringSplit = New clsStringSplit(CStr(QsoRecordList(i)), ";"c)

                        ' Rights are decided per record. A user's own records (operator call in
                        ' field 7 equals this user) are editable, and an admin may edit every
                        ' record. A QSL manager may also edit the two QSL dates.
                        oUserInfo = oClientInfo(oClientInfo.MyID).User
                        DeleteByUser = oClientInfo.MyUserCall = oStringSplit.GetStr(7)
                        EditByUser = DeleteByUser Or oUserInfo.Admin
                        QslManagerByUser = oUserInfo.QslManager
                        oUserInfo = Nothing

                        'Item mit den BinärDaten erzeugen
                        TimeStamp = Date.FromOADate(HexStringToDouble(oStringSplit.GetStr(3)))
                        oItem = .Items.Add(TimeStamp.ToShortDateString)

                        ItemProperty.RecordIdentDB = oStringSplit.GetStr(2)
                        ItemProperty.TimeStamp = TimeStamp
                        ItemProperty.DeleteByUser = DeleteByUser
                        oItem.Tag = ItemProperty
                        ' Needed so that the per-subitem colours below take effect; odd rows get
                        ' Azure for striping.
                        oItem.UseItemStyleForSubItems = False
                        If (i And 1) <> 0 Then
                            oItem.BackColor = Color.Azure
                        End If

                        ' The wire field order differs from the column order: 4-6 call parts, 7
                        ' operator, 8-9 reports, 10 name, 11 QTH, 13 locator, 12 DOK, 15
                        ' frequency, 16 mode, 17 power, 18 antenna, 19 direction, 20-22 flags,
                        ' 23-24 QSL dates, 14 comment.
                        SubItemProperty.RecordIdentDB = ItemProperty.RecordIdentDB
                        With oItem.SubItems
                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.Zeit
                            SubItemProperty.BackColor = oItem.BackColor
                            ' Each .Tag = SubItemProperty boxes a copy, so changing the local
                            ' afterwards for the next column leaves this cell's Tag as it is.
                            oSubItem = .Add(TimeStamp.ToShortTimeString)
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.WorkedCall
                            SubItemProperty.BackColor = oItem.BackColor
                            SubItemProperty.CallInfo.Präfix = oStringSplit.GetStr(4)
                            SubItemProperty.CallInfo.Main = oStringSplit.GetStr(5)
                            SubItemProperty.CallInfo.Suffix = oStringSplit.GetStr(6)
                            oSubItem = .Add(BuildCompactCall(SubItemProperty.CallInfo.Main, SubItemProperty.CallInfo.Präfix, SubItemProperty.CallInfo.Suffix))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.QRG
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(GetFrequString(CLng(oStringSplit.GetStr(15))))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.My
                            SubItemProperty.BackColor = oItem.BackColor
                            ' Flags arrive as "True", and any other text leaves the cell empty.
                            ' The overlay checkbox later treats "X" as checked.
                            If oStringSplit.GetStr(20) = "True" Then
                                oSubItem = .Add("X")
                            Else
                                oSubItem = .Add("")
                            End If
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.OpCall
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(7))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.RstTx
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(8))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.RstRx
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(9))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.Name
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(10))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.QTH
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(11))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.Locator
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(13))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.DOK
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(12))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.Mode
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(16))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.Power
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(17))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.Ant
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(18))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = False
                            SubItemProperty.FieldType = eSubItemFieldType.Direction
                            SubItemProperty.BackColor = oItem.BackColor
                            strDirection = oStringSplit.GetStr(19)
                            ' "-1" is what Log_Click sends when there is no direction, and it is
                            ' shown as an empty cell.
                            If strDirection = "-1" Then
                                oSubItem = .Add(String.Empty)
                            Else
                                oSubItem = .Add(strDirection)
                            End If

                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.C_QSL
                            SubItemProperty.BackColor = oItem.BackColor
                            If oStringSplit.GetStr(21) = "True" Then
                                oSubItem = .Add("X")
                            Else
                                oSubItem = .Add("")
                            End If
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.OP_QSL
                            SubItemProperty.BackColor = oItem.BackColor
                            If oStringSplit.GetStr(22) = "True" Then
                                oSubItem = .Add("X")
                            Else
                                oSubItem = .Add("")
                            End If
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser Or QslManagerByUser
                            SubItemProperty.FieldType = eSubItemFieldType.QSL_Tx
                            SubItemProperty.BackColor = oItem.BackColor
                            ' QSL dates are hex OLE dates like the QSO time. An empty field stays
                            ' empty and is not passed to HexStringToDouble.
                            Data = oStringSplit.GetStr(23)
                            If Data <> "" Then Data = Date.FromOADate(HexStringToDouble(Data)).ToShortDateString
                            oSubItem = .Add(Data)
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser Or QslManagerByUser
                            SubItemProperty.FieldType = eSubItemFieldType.QSL_Rec
                            SubItemProperty.BackColor = oItem.BackColor
                            Data = oStringSplit.GetStr(24)
                            If Data <> "" Then Data = Date.FromOADate(HexStringToDouble(Data)).ToShortDateString
                            oSubItem = .Add(Data)
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty

                            SubItemProperty.EditEnable = EditByUser
                            SubItemProperty.FieldType = eSubItemFieldType.Comment
                            SubItemProperty.BackColor = oItem.BackColor
                            oSubItem = .Add(oStringSplit.GetStr(14))
                            oSubItem.BackColor = oItem.BackColor
                            oSubItem.Tag = SubItemProperty
                        End With
                    Next i
                    .EndUpdate()
                End With
                ' The buffer is emptied once the list is built, so the next view starts fresh.
                QsoRecordList.Clear()

            ' The controls unlock only if the client state shares a bit with mask 56 and the
            ' server reports "DB_Ready". In that case the selected logbook is sent again and the
            ' current view is requested. Any other combination locks the form.
            Case eTeleDef.DB_AccessState
                DB_Access = Data
                If (CBool(oClientInfo.MyState And 56) And (DB_Access = "DB_Ready")) Then
                    MenueEnabled(True)
                    SetLogbookName(ctlStationCall.SelectedCall)

                    SentLogViewStatus(lcQsoType)
                Else
                    MenueEnabled(False)
                End If

            ' Confirms a pending in-place edit: the tinted cell turns white and LvSubItemEdit is
            ' released.
            Case eTeleDef.UpdateLogDataFinish 'Fehler Überschreiben Feld
                If Not IsNothing(LvSubItemEdit) Then
                    LvSubItemEdit.BackColor = Color.White
                    LvSubItemEdit = Nothing
                End If

            Case eTeleDef.UpdateLogCallFinish 'Fehler Löschen Feld
                If Not IsNothing(LvSubItemEdit) Then
                    LvSubItemEdit.BackColor = Color.White
                    LvSubItemEdit = Nothing
                End If

            ' Reply to a deletion. With more than one row left, the current page is fetched again.
            ' It starts from 1 if the scrollbar is hidden, or at the current position if a full
            ' page still fits. Otherwise the position steps back by one, and the resulting
            ' ValueChanged sends the request: with Maximum 50, 20 rows and Value 35 (more than
            ' 30), the value becomes 34. With one row or none, the list is simply cleared.
            Case eTeleDef.LogDataDeleteFinish 'TimerLogbuch
                VS_Log.Enabled = True
                If (LV_Logs.Items.Count > 1) Then
                    With VS_Log
                        If (.Visible = False) Then
                            oNetworkClient.SendDataTCP(eTeleDef.LogSliderChanged, 1, LV_Logs.VisibleLines.ToString)
                        Else
                            If .Value <= (.Maximum - NumberOfLvLines) Then
                                oNetworkClient.SendDataTCP(eTeleDef.LogSliderChanged, .Value.ToString, LV_Logs.VisibleLines.ToString)
                            Else
                                .Value -= 1
                            End If
                        End If
                    End With
                Else
                    LV_Logs.Items.Clear()
                End If
            Case 51
            Case 52
            Case 53
        End Select
    End Sub
#End Region

#Region "Rbt_QSO"
    ''' <summary>
    ''' Joins the call parts with slashes and leaves out empty parts: ("MAIN", "P", "S") gives
    ''' "P/MAIN/S", and ("MAIN", "", "") gives "MAIN".
    ''' </summary>
    Private Function BuildCompactCall(ByVal UserCall As String, ByVal Praefix As String, ByVal Suffix As String) As String
        Dim CompactCall As String

        CompactCall = Praefix
        If CompactCall <> "" Then CompactCall += "/"
        CompactCall += UserCall
        If Suffix <> "" Then CompactCall += "/" + Suffix

        Return CompactCall
    End Function

    ''' <summary>
    ''' Handles all four radio buttons. Unchecking also raises CheckedChanged, so only the newly
    ''' checked button acts.
    ''' </summary>
    Private Sub Rbt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CType(sender, RadioButton).Checked Then
            SetQsoType(CInt(CType(sender, RadioButton).Tag))
        End If
    End Sub

    ''' <summary>
    ''' Records the list type. After initialisation it also saves the type, empties the list and
    ''' hides the scrollbar. It resets the scroll position with Tag True so that ValueChanged sends
    ''' nothing, then requests the new view once through SentLogViewStatus.
    ''' </summary>
    Private Sub SetQsoType(ByVal QsoType As Integer)
        lcQsoType = QsoType
        If (bInitializeFlag = False) Then
            'Speichern in Datei
            oIniFile.SetInfoString("Logbuch", "QSO_ListType", lcQsoType.ToString)
            LV_Logs.Items.Clear()
            NumberOfCursorRecords = 0
            With VS_Log
                .Visible = False
                .Tag = True
                .Value = .Minimum
                .Tag = False
            End With
            SentLogViewStatus(lcQsoType)
        End If
    End Sub
#End Region

#Region "Resize"
    ''' <summary>
    ''' Keeps the table group box 25 px narrower than the form and ending 43 px above the form's
    ''' bottom edge. The TimerResize debounce starts only when the number of visible rows differs
    ''' from NumberOfLvLines; a VisibleLines value of -1 is ignored.
    ''' </summary>
    Private Sub frmLogbuch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Aktualisieren des LogGroupBox
        Dim newSize As Size

        newSize = GBox_Table.Size
        newSize.Width = Size.Width - 25
        newSize.Height = Size.Height - GBox_Table.Location.Y - 43
        GBox_Table.Size = newSize

        If bInitializeFlag = False Then
            With TimerResize
                '50ms Filter
                If Not ((LV_Logs.VisibleLines = -1) Or (NumberOfLvLines = LV_Logs.VisibleLines)) Then
                    .Interval = 50
                    .Enabled = True
                End If
            End With
        End If
    End Sub
#End Region

#Region "VS_Log"
    ''' <summary>
    ''' Requests the page that starts at the new scroll position, with the current row count. A Tag
    ''' of True (a silent reset) or initialisation suppresses the request.
    ''' </summary>
    Private Sub VS_Log_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VS_Log.ValueChanged
        With VS_Log
            .Focus()
            If Not .Tag And Not bInitializeFlag Then
                oNetworkClient.SendDataTCP(eTeleDef.LogSliderChanged, .Value.ToString, LV_Logs.VisibleLines.ToString)
            End If
        End With
    End Sub
#End Region

#Region "TCP-Sonderbehandlung"
    ''' <summary>
    ''' Asks the server for a view, giving the list type and the number of visible rows. In type 4
    ''' the current call goes out first as WrkdCall, so the server has it before the view request.
    ''' </summary>
    Private Sub SentLogViewStatus(ByVal ModeSelect As Integer)
        If (lcQsoType = 4) Then
            oNetworkClient.SendDataTCP(eTeleDef.WrkdCall, TBox_Call.Text)
        End If
        oNetworkClient.SendDataTCP(eTeleDef.LogViewStatus, ModeSelect.ToString, LV_Logs.VisibleLines.ToString)
    End Sub
#End Region

#Region "Zeitumwandlung"
    ''' <summary>
    ''' Encodes a Double as its 8 BitConverter bytes, each written as two upper-case hex digits,
    ''' giving 16 characters. On a little-endian machine 1.0 gives "000000000000F03F". The text
    ''' carries the bytes in this machine's byte order, and HexStringToDouble reverses it.
    ''' </summary>
    Private Function DoubleToHexString(ByVal Value As Double) As String
        Dim ValueArray() As Byte = BitConverter.GetBytes(Value)
        Dim ValueStr As String = String.Empty
        Dim i As Integer

        For i = LBound(ValueArray) To UBound(ValueArray)
            ValueStr += String.Format("{0:X2}", ValueArray(i))
        Next
        Return ValueStr
    End Function

    ''' <summary>
    ''' Reads the 16 hex digits back pair by pair into bytes; Mid is 1-based, hence i*2+1. Any other
    ''' length leaves all bytes zero and returns 0.0 instead of raising an error, while a non-hex
    ''' pair makes Byte.Parse throw.
    ''' </summary>
    Private Function HexStringToDouble(ByVal ValueStr As String) As Double
        Dim ValueArray(7) As Byte
        Dim i As Integer

        If ValueStr.Length() = 16 Then
            For i = 0 To 7 Step 1
                ValueArray(i) = Byte.Parse(Mid(ValueStr, (i * 2) + 1, 2), Globalization.NumberStyles.HexNumber)
            Next
        End If

        Return BitConverter.ToDouble(ValueArray, 0)
    End Function
#End Region

#Region "Sonstiges"
    ''' <summary>
    ''' Like TimerMouse_Tick, it waits until this window is in front and the left button is
    ''' released. Only then does it take the new row count, whose setter requests the view, and send
    ''' the current scroll position with that count.
    ''' </summary>
    Private Sub TimerResize_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerResize.Tick
        Dim pForegroundWindowHandle As IntPtr
        Dim myHandle As IntPtr

        If Not bInitializeFlag Then
            'Laufende Prüfung ob Focus auf Fenster liegt
            pForegroundWindowHandle = New IntPtr(GetForegroundWindow())
            myHandle = Handle
            If (pForegroundWindowHandle.Equals(myHandle)) Then
                'Prüfung ob Maustaste gedrückt wurde.
                If (GetAsyncKeyState(VK_LBUTTON) And &H8000) = 0 Then
                    TimerResize.Enabled = False
                    NumberOfLvLines = LV_Logs.VisibleLines
                    oNetworkClient.SendDataTCP(eTeleDef.LogSliderChanged, VS_Log.Value.ToString, LV_Logs.VisibleLines.ToString)
                End If
            End If
        End If
    End Sub
#End Region

#Region "oClientInfo"
    ''' <summary>
    ''' The station call has changed, so the logbook selector is rebuilt with the logbook remembered
    ''' for this server address.
    ''' </summary>
    Private Sub oClientInfo_evStationCall(ByVal SvCall As String) Handles oClientInfo.evStationCall
        ctlStationCall.Init(SvCall, ReadLastLogbookName())
        If bMenueEnabled Then LabHeadline_Call.Text = SetHeadLineText()
    End Sub

    ''' <summary>
    ''' On disconnect the DB state is forgotten and the form is locked. A change from Connect or
    ''' Logout into a state that shares a bit with mask 56 asks for the database state again, and
    ''' its reply may unlock the form. Btn_Log is recomputed from the new State passed in.
    ''' </summary>
    Private Sub oClientInfo_NewMyState(ByVal State As clsClientInfo.eClientState, ByVal OldState As clsClientInfo.eClientState) Handles oClientInfo.NewMyState
        If (State = clsClientInfo.eClientState.Disconnect) Then
            'Hier wäre ersteinmal abzuwarten, bis der Stack wieder aufgebaut wurde
            DB_Access = String.Empty
            MenueEnabled(False)
            If bMenueEnabled Then LabHeadline_Call.Text = SetHeadLineText()
        ElseIf (((OldState = clsClientInfo.eClientState.Connect) Or (OldState = clsClientInfo.eClientState.Logout)) _
            And CBool(State And 56)) Then
            If (oNetworkClient.IsConnected()) Then oNetworkClient.SendDataTCP(eTeleDef.DB_AccessStateRequest)
            If bMenueEnabled Then LabHeadline_Call.Text = SetHeadLineText()
        End If
        Btn_Log.Enabled = (bMenueEnabled And (State = clsClientInfo.eClientState.OP))

        Btn_Richtung.Enabled = (bMenueEnabled And (oClientInfo.MyState = clsClientInfo.eClientState.OP))
    End Sub

    ''' <summary>
    ''' An own-call QSO and a club QSL exclude each other. The setting is saved as CInt(Checked),
    ''' that is "-1" or "0", which TimerStart_Tick reads back.
    ''' </summary>
    Private Sub CBox_MyCall_QSO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_MyCall_QSO.CheckedChanged
        If CBox_MyCall_QSO.Checked Then
            CBox_Club_QSL.Checked = False
            CBox_Club_QSL.Enabled = False
        Else
            CBox_Club_QSL.Enabled = True
        End If
        If (bInitializeFlag = False) Then
            oIniFile.SetInfoString("Logbuch", "MyCall", CInt(CBox_MyCall_QSO.Checked).ToString)
        End If
    End Sub

    ''' <summary>
    ''' Pads the value to at least six digits and puts dots before the last five and before the last
    ''' two digits: 1407400 gives "14.074.00", and 0 gives "0.000.00". The padding keeps the
    ''' Substring calls in range for non-negative values.
    ''' </summary>
    Private Function GetFrequString(ByVal Data As Long) As String
        Dim FreqStr As String
        Dim FreqString As String

        FreqStr = Data.ToString("#000000")
        FreqString = FreqStr.Substring(0, FreqStr.Length - 5) + "." + FreqStr.Substring(FreqStr.Length - 5, 3) + "." + FreqStr.Substring(FreqStr.Length - 2, 2)

        Return FreqString
    End Function

    ''' <summary>
    ''' Applies the same filter as Check_CallInput: 0-9, A-Z and Backspace, uppercased.
    ''' </summary>
    Private Sub TBox_CallPraefix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_CallPraefix.KeyPress
        Dim AscCode As Integer

        e.KeyChar = UCase(e.KeyChar)
        AscCode = Asc(e.KeyChar)
        If (AscCode < 48) OrElse (AscCode > 57) Then
            If (AscCode < 65) OrElse (AscCode > 90) Then
                If (AscCode <> 8) Then ' "Backspace"
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub TBox_Name_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Name.KeyPress
        Check_NameInput(sender, e)
    End Sub

    ''' <summary>
    ''' Refuses ';' anywhere because the fields are sent joined by ';'. At the first caret position
    ''' it also refuses a space and uppercases the key, so "xyz" typed from the start shows "Xyz".
    ''' </summary>
    Private Sub Check_NameInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ";" Then
            e.Handled = True
        ElseIf DirectCast(sender, TextBox).SelectionStart = 0 Then
            If e.KeyChar = " " Then
                e.Handled = True
            Else
                e.KeyChar = UCase(e.KeyChar)
            End If
        End If
    End Sub

    Private Sub TBox_Comment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Comment.KeyPress
        Check_KommentarInput(sender, e)

    End Sub

    ''' <summary>
    ''' Only ';' is refused, because it separates the fields on the wire.
    ''' </summary>
    Private Sub Check_KommentarInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ";" Then e.Handled = True
    End Sub

    Private Sub TBox_QTH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_QTH.KeyPress
        Check_QTH_Input(sender, e)
    End Sub

    ''' <summary>
    ''' QTH text follows the same single rule as comments: every other character is accepted.
    ''' </summary>
    Private Sub Check_QTH_Input(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ";" Then e.Handled = True
    End Sub

    Private Sub TBox_CallSuffix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_CallSuffix.KeyPress
        Dim AscCode As Integer

        e.KeyChar = UCase(e.KeyChar)
        AscCode = Asc(e.KeyChar)
        If (AscCode < 48) OrElse (AscCode > 57) Then
            If (AscCode < 65) OrElse (AscCode > 90) Then
                If (AscCode <> 8) Then ' "Backspace"
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the leading slash and asks for worked calls by the prefix when one is entered,
    ''' otherwise by the main call.
    ''' </summary>
    Private Sub TBox_CallPraefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallPraefix.TextChanged
        Lab_Slash1.Visible = (TBox_CallPraefix.Text <> String.Empty)
        If TBox_CallPraefix.Text = "" Then
            oNetworkClient.SendDataTCP(eTeleDef.WrkdCall, TBox_Call.Text)
        Else
            oNetworkClient.SendDataTCP(eTeleDef.WrkdCall, TBox_CallPraefix.Text)
        End If
    End Sub

    Private Sub TBox_CallSuffix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_CallSuffix.TextChanged
        Lab_Slash2.Visible = (TBox_CallSuffix.Text <> String.Empty)
    End Sub

    Private Function SetHeadLineText() As String
        Dim HeadLineText As String

        'Bis auf weiteres wird hier nur noch der User angezeigt, 
        'damit die Logbücher jedem NetMember zugänglich sind

        HeadLineText = oClientInfo.MyUserCall

        Return HeadLineText
    End Function

#End Region

    ''' <summary>
    ''' A right double-click offers the delete menu when the user is an admin, or when the record is
    ''' the user's own and less than ten minutes old. Age is measured in UTC against the UTC time in
    ''' the row Tag, so a QSO logged at 09:55 UTC can be deleted until 10:05. A left double-click
    ''' opens the editor that matches the cell's FieldType, places it over the cell and puts the
    ''' subitem in its Tag. Cells with EditEnable False do nothing.
    ''' </summary>
    Private Sub LV_Logs_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Logs.MouseDoubleClick
        Dim ItemProperty As strucItemProperty
        Dim SubItemProperty As strucSubItemProperty
        Dim oItem As ListViewItem
        Dim oSubItem As ListViewItem.ListViewSubItem
        Dim BackGroundColor As Color

        oItem = LV_Logs.GetItemAt(e.X, e.Y)
        If Not (oItem Is Nothing) Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                With CType(oItem.Tag, strucItemProperty)
                    Dim TopLevelEditAllowed As Boolean
                    Dim DeleteByUser As Boolean

                    DeleteByUser = .DeleteByUser
                    TopLevelEditAllowed = oClientInfo(oClientInfo.MyID).User.Admin Or _
                                            (DeleteByUser And ((Now.ToUniversalTime - .TimeStamp) < TimeSpan.FromMinutes(10)))

                    If TopLevelEditAllowed AndAlso Not oItem Is Nothing Then
                        ContextMenuStrip.Tag = oItem
                        ContextMenuStrip.Show(Cursor.Position)
                    End If
                End With
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                oSubItem = oItem.GetSubItemAt(e.X, e.Y)

                SubItemProperty = CType(oSubItem.Tag, strucSubItemProperty)

                If SubItemProperty.EditEnable Then
                    Select Case SubItemProperty.FieldType
                        Case eSubItemFieldType.WorkedCall
                            With InputCall
                                'Vorbelegung des Farbton's
                                oSubItem.BackColor = TBoxOverlay.BackColor
                                .FieldBackColor = TBoxOverlay.BackColor

                                'Positionierung InputCall
                                .Left = LV_Logs.Left + oSubItem.Bounds.Left - .RootLocation.X + 5
                                .Top = LV_Logs.Top + oSubItem.Bounds.Top - .RootLocation.Y + 2
                                .UserCall = SubItemProperty.CallInfo.Main
                                .CallPraefix = SubItemProperty.CallInfo.Präfix
                                .CallSuffix = SubItemProperty.CallInfo.Suffix
                                .Tag = oSubItem
                                .Enabled = True

                                .Visible = True
                                .Focus()
                            End With

                            'Callfeld

                        Case eSubItemFieldType.RstTx, _
                            eSubItemFieldType.RstRx, _
                            eSubItemFieldType.Name, _
                            eSubItemFieldType.Locator, _
                            eSubItemFieldType.DOK, _
                            eSubItemFieldType.QTH, _
                            eSubItemFieldType.Comment, _
                            eSubItemFieldType.Power

                            'Editfeld
                            With TBoxOverlay
                                'Vorbelegung des Farbton's
                                oSubItem.BackColor = .BackColor

                                'Einstellung der Position
                                .Left = LV_Logs.Left + oSubItem.Bounds.Left + 8
                                .Top = LV_Logs.Top + oSubItem.Bounds.Top + 4
                                .Width = oSubItem.Bounds.Width - 8
                                'Vorbelegung des TextBox
                                .Text = oSubItem.Text
                                .Tag = oSubItem
                                .Enabled = True

                                .Visible = True
                                .Focus()
                            End With
                            'Textfeld

                        Case eSubItemFieldType.My, _
                            eSubItemFieldType.C_QSL, _
                            eSubItemFieldType.OP_QSL

                            'eine Checkbox
                            With CBoxOverlay
                                'Vorbelegung des Farbton's
                                oSubItem.BackColor = .BackColor
                                'Einstellung der Position
                                .Left = LV_Logs.Left + oSubItem.Bounds.Left + ((oSubItem.Bounds.Width / 2) - (CBoxOverlay.Width / 2)) + 2
                                .Top = LV_Logs.Top + oSubItem.Bounds.Top + 4

                                ' Checked is set before Visible is switched on. While the overlay
                                ' is still hidden, the CheckedChanged this may raise finds Visible
                                ' False, so CBoxOverlayFinish does nothing.
                                .Enabled = True
                                .Checked = (oSubItem.Text = "X")
                                .Tag = oSubItem
                                .Visible = True
                                .Focus()
                            End With
                            ' Checkbox

                        Case eSubItemFieldType.QSL_Tx, _
                            eSubItemFieldType.QSL_Rec

                            'DateTimePicker
                            With DT_Picker
                                'Vorbelegung des Farbton's
                                oSubItem.BackColor = .CalendarMonthBackground
                                'Einstellung der Position
                                .Left = LV_Logs.Left + oSubItem.Bounds.Left + 5
                                .Top = LV_Logs.Top + oSubItem.Bounds.Top

                                .Tag = oSubItem
                                .Enabled = True
                                ' An empty date keeps the picker's previous value as the starting
                                ' point.
                                If oSubItem.Text <> "" Then .Value = Date.Parse(oSubItem.Text)
                                .Visible = True
                                .Focus()
                            End With
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation (the default button is No), the delete request goes out with the row's
    ''' record id. The row is tinted and deselected, and the scrollbar stays disabled until
    ''' LogDataDeleteFinish re-enables it and reloads the page.
    ''' </summary>
    Private Sub ToolStripMenuItem_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Delete.Click
        Dim ItemProperty As strucItemProperty
        Dim i As Integer
        Dim NewValue As Integer
        Dim oItem As ListViewItem

        If MsgBox(oLanguage.GetString("MessageDelete"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            oItem = CType(ContextMenuStrip.Tag, ListViewItem)

            oNetworkClient.SendDataTCP(eTeleDef.LogDataDelete, CType(oItem.Tag, strucItemProperty).RecordIdentDB)
            With oItem
                .BackColor = TBoxOverlay.BackColor
                For i = 0 To .SubItems.Count - 1
                    .SubItems.Item(i).BackColor = .BackColor
                Next
                .Selected = False
            End With
            VS_Log.Enabled = False
        End If
    End Sub

    Private Sub InputCall_evInputFinish(ByVal UserCall As String, ByVal Präfix As String, ByVal Suffix As String) Handles InputCall.evInputFinish
        InputCallFinish(UserCall, Präfix, Suffix)
    End Sub

    ''' <summary>
    ''' Commits the call editor. An empty main call or an unchanged compact call cancels the edit,
    ''' and the cell turns white at once. Otherwise the cell text and call parts are updated and
    ''' LogCallChanged is sent, with the cell kept in LvSubItemEdit until UpdateLogCallFinish
    ''' arrives. The Enabled test makes a second call after closing do nothing.
    ''' </summary>
    Private Sub InputCallFinish(ByVal UserCall As String, ByVal Praefix As String, ByVal Suffix As String)
        Dim SubItemProperty As strucSubItemProperty
        Dim CompactCall As String

        With InputCall
            If .Enabled Then
                LvSubItemEdit = CType(.Tag, ListViewItem.ListViewSubItem)
                CompactCall = BuildCompactCall(UserCall, Praefix, Suffix)
                If ((LvSubItemEdit.Text <> CompactCall) And UserCall.Length > 0) Then
                    LvSubItemEdit.Text = CompactCall
                    ' The Tag holds a boxed copy, so the edited structure must be stored back into
                    ' it.
                    SubItemProperty = CType(LvSubItemEdit.Tag, strucSubItemProperty)
                    With SubItemProperty.CallInfo
                        .Präfix = Praefix
                        .Main = UserCall
                        .Suffix = Suffix
                    End With
                    LvSubItemEdit.Tag = SubItemProperty
                    oNetworkClient.SendDataTCP(eTeleDef.LogCallChanged, SubItemProperty.RecordIdentDB, UserCall, Praefix, Suffix)
                Else
                    LvSubItemEdit.BackColor = Color.White
                    LvSubItemEdit = Nothing
                End If
                .Enabled = False
                .Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enter commits the edit, and other keys are filtered by the cell's type. Reports accept only
    ''' 1-9 and Backspace, so a 0 cannot be typed. Name, QTH, Locator, DOK and Comment reuse the
    ''' filters of the entry boxes, and the remaining types are unfiltered.
    ''' </summary>
    Private Sub TBoxOverlay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBoxOverlay.KeyPress
        Dim SubItemProperty As strucSubItemProperty
        Dim AscCode As Integer

        If e.KeyChar = ControlChars.Cr Then
            TBoxOverlayFinish(sender)
        Else
            SubItemProperty = CType(CType(CType(sender, TextBox).Tag, ListViewItem.ListViewSubItem).Tag, strucSubItemProperty)

            Select Case SubItemProperty.FieldType
                Case eSubItemFieldType.RstTx, eSubItemFieldType.RstRx
                    AscCode = Asc(e.KeyChar)
                    If ((AscCode < 49) OrElse (AscCode > 57)) AndAlso _
                        (AscCode <> 8) Then ' "Backspace"
                        e.Handled = True
                    End If
                Case eSubItemFieldType.Name
                    Check_NameInput(sender, e)
                Case eSubItemFieldType.QTH
                    Check_QTH_Input(sender, e)
                Case eSubItemFieldType.Locator
                    Check_LocatorInput(sender, e)
                Case eSubItemFieldType.DOK
                    Check_DokInput(sender, e)
                Case eSubItemFieldType.Comment
                    Check_KommentarInput(sender, e)
            End Select
        End If

    End Sub

    Private Sub TBoxOverlay_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBoxOverlay.LostFocus
        TBoxOverlayFinish(sender)
    End Sub

    ''' <summary>
    ''' Runs on Enter and again on LostFocus; the first run disables the overlay, so the second does
    ''' nothing. A locator is checked with CheckLocatorInput, so an invalid one becomes empty and is
    ''' sent empty. The column's enum name identifies the field in LogDataChanged.
    ''' </summary>
    Private Sub TBoxOverlayFinish(ByVal sender As Object)
        Dim SubItemProperty As strucSubItemProperty

        With DirectCast(sender, TextBox)
            If .Enabled Then
                LvSubItemEdit = CType(.Tag, ListViewItem.ListViewSubItem)
                If LvSubItemEdit.Text <> .Text Then
                    LvSubItemEdit.Text = .Text

                    SubItemProperty = CType(LvSubItemEdit.Tag, strucSubItemProperty)
                    If SubItemProperty.FieldType = eSubItemFieldType.Locator Then _
                        LvSubItemEdit.Text = CheckLocatorInput(LvSubItemEdit.Text)

                    oNetworkClient.SendDataTCP(eTeleDef.LogDataChanged, SubItemProperty.RecordIdentDB, SubItemProperty.FieldType.ToString, LvSubItemEdit.Text)
                Else
                    LvSubItemEdit.BackColor = Color.White
                    LvSubItemEdit = Nothing
                End If
                .Enabled = False
                .Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' A click on the overlay commits immediately. LostFocus commits when focus leaves without a
    ''' click.
    ''' </summary>
    Private Sub CBoxOverlay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBoxOverlay.CheckedChanged
        CBoxOverlayFinish()
    End Sub

    Private Sub CBoxOverlay_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBoxOverlay.LostFocus
        CBoxOverlayFinish()
    End Sub

    ''' <summary>
    ''' Writes "X" or an empty string into the cell. Only on a real change does it send the new
    ''' state as CShort(Checked), that is "-1" or "0". Otherwise the cell turns white and no edit
    ''' stays pending.
    ''' </summary>
    Private Sub CBoxOverlayFinish()
        Dim SubItemProperty As strucSubItemProperty
        Dim ChangeFlag As Boolean

        With CBoxOverlay
            If .Enabled And .Visible Then
                LvSubItemEdit = CType(.Tag, ListViewItem.ListViewSubItem)
                ChangeFlag = False
                If .Checked Then
                    If LvSubItemEdit.Text <> "X" Then
                        LvSubItemEdit.Text = "X"
                        ChangeFlag = True
                    End If
                Else
                    If LvSubItemEdit.Text <> String.Empty Then
                        LvSubItemEdit.Text = String.Empty
                        ChangeFlag = True
                    End If
                End If
                If ChangeFlag Then
                    SubItemProperty = CType(LvSubItemEdit.Tag, strucSubItemProperty)
                    oNetworkClient.SendDataTCP(eTeleDef.LogDataChanged, SubItemProperty.RecordIdentDB, SubItemProperty.FieldType.ToString, CShort(CBoxOverlay.Checked).ToString)
                Else
                    LvSubItemEdit.BackColor = Color.White
                    LvSubItemEdit = Nothing
                End If
                .Enabled = False
                .Visible = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Enter commits the picked date. Delete clears the cell and asks the server to drop the date.
    ''' </summary>
    Private Sub DT_Picker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DT_Picker.KeyDown
        If e.KeyCode = Keys.Enter Then
            DT_PickerFinish(True)
        ElseIf e.KeyCode = Keys.Delete Then
            DT_PickerFinish(False)
        End If
    End Sub

    Private Sub DT_Picker_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_Picker.LostFocus
        DT_PickerFinish(True)
    End Sub

    Private Sub DT_Picker_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_Picker.Validated
        DT_PickerFinish(True)
    End Sub

    ''' <summary>
    ''' Reached from KeyDown, LostFocus and Validated. The first call disables and hides the picker,
    ''' so the later ones return at once. A valid pick is compared by displayed text and sent as the
    ''' hex OLE date of the picker's value. Valid False empties the cell and sends "DELETE" for the
    ''' field.
    ''' </summary>
    Private Sub DT_PickerFinish(ByVal Valid As Boolean)
        Dim SubItemProperty As strucSubItemProperty

        With DT_Picker
            If .Enabled And .Visible Then
                LvSubItemEdit = CType(.Tag, ListViewItem.ListViewSubItem)
                SubItemProperty = CType(LvSubItemEdit.Tag, strucSubItemProperty)
                If Valid Then
                    If LvSubItemEdit.Text <> .Text Then
                        LvSubItemEdit.Text = .Text
                        oNetworkClient.SendDataTCP(eTeleDef.LogDataChanged, SubItemProperty.RecordIdentDB, SubItemProperty.FieldType.ToString, DoubleToHexString(.Value.ToOADate))
                    Else
                        LvSubItemEdit.BackColor = Color.White
                        LvSubItemEdit = Nothing
                    End If
                Else
                    LvSubItemEdit.Text = String.Empty
                    oNetworkClient.SendDataTCP(eTeleDef.LogDataChanged, SubItemProperty.RecordIdentDB, SubItemProperty.FieldType.ToString, "DELETE")
                End If
                .Enabled = False
                .Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reports whether DWM composition is on. If the call throws, for example when dwmapi.dll
    ''' cannot be loaded, composition counts as off, and the Boolean starts as False.
    ''' </summary>
    Private Function GlassEnabled() As Boolean
        Dim IsEnabled As Boolean
        Try
            DwmIsCompositionEnabled(IsEnabled)
        Catch ex As Exception
            IsEnabled = False
        End Try

        Return IsEnabled
    End Function

#Region "Locator und Tastenzuweisung"

    Private Sub TBox_Locator_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Locator.KeyPress
        Check_LocatorInput(sender, e)
    End Sub

    ''' <summary>
    ''' Only uppercases the key. CheckLocatorInput checks validity later, and its comparisons accept
    ''' upper-case letters only.
    ''' </summary>
    Private Sub Check_LocatorInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Recomputes the bearing and distance on each keystroke. An incomplete or invalid locator is
    ''' passed on as empty, which clears both displays.
    ''' </summary>
    Private Sub TBox_Locator_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBox_Locator.TextChanged
        Calculate_LocAzDir(oClientInfo.StationLocator, CheckLocatorInput(CType(sender, TextBox).Text))
    End Sub

    ''' <summary>
    ''' Returns the locator unchanged only if it has exactly six characters: two letters A-R, two
    ''' digits, then two letters A-X, all upper case. Anything else returns an empty string, so
    ''' "JO31AA" passes while "jo31aa" and "JO31" give empty.
    ''' </summary>
    Private Function CheckLocatorInput(ByVal Locator As String) As String
        Dim ResultLocator As String
        Dim ErrorFlag As Boolean
        Dim i As Integer

        ResultLocator = String.Empty
        ErrorFlag = False
        If (Locator.Length() = 6) Then
            For i = 0 To (Locator.Length() - 1)
                Select Case i
                    Case 0, 1 'Buchstaben A bis R 
                        If Asc(Locator.Substring(i, 1)) >= 65 And Asc(Locator.Substring(i, 1)) <= 82 Then
                        Else
                            ErrorFlag = True
                        End If
                    Case 2, 3 'Zahlen 0 bis 9
                        If Asc(Locator.Substring(i, 1)) >= 48 And Asc(Locator.Substring(i, 1)) <= 57 Then
                        Else
                            ErrorFlag = True
                        End If
                    Case 4, 5 'Buchstaben A bis X 
                        If Asc(Locator.Substring(i, 1)) >= 65 And Asc(Locator.Substring(i, 1)) <= 88 Then
                        Else
                            ErrorFlag = True
                        End If
                End Select
            Next
            If Not ErrorFlag Then ResultLocator = Locator
        End If

        Return ResultLocator
    End Function

    Private Sub TBox_DOK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_DOK.KeyPress
        Check_DokInput(sender, e)
    End Sub

    ''' <summary>
    ''' Applies the same filter as the call boxes: 0-9, A-Z and Backspace, uppercased.
    ''' </summary>
    Private Sub Check_DokInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim AscCode As Integer

        e.KeyChar = UCase(e.KeyChar)
        AscCode = Asc(e.KeyChar)
        If (AscCode < 48) OrElse (AscCode > 57) Then
            If (AscCode < 65) OrElse (AscCode > 90) Then
                If (AscCode <> 8) Then ' "Backspace"
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new own locator is compared against the raw text in TBox_Locator. Locator2Coordinate
    ''' rejects invalid text itself.
    ''' </summary>
    Private Sub oClientInfo_evStationLocator(ByVal StnLocator As String) Handles oClientInfo.evStationLocator
        Calculate_LocAzDir(StnLocator, TBox_Locator.Text)
    End Sub

    ''' <summary>
    ''' Tag is True only after Calculate_LocAzDir has produced a number, so the parse never sees
    ''' "X-X-X" or empty text. Removing " °" from "123 °" leaves 123 for SetNewAzimut.
    ''' </summary>
    Private Sub Btn_Richtung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Richtung.Click
        If CBool(Btn_Richtung.Tag) = True Then
            oClientInfo.SetNewAzimut(CInt(Btn_Richtung.Text.Replace(" " + ChrW(176), "")))
        End If
        Btn_Focus.Focus()
    End Sub

    ''' <summary>
    ''' Fills the bearing button and the distance label. Identical non-empty locators show "X-X-X"
    ''' instead of a bearing, and an unusable locator empties the button. Tag records whether the
    ''' button text is a usable number.
    ''' </summary>
    Private Sub Calculate_LocAzDir(ByVal StationLoc As String, ByVal TargetLoc As String)
        Dim AziString As String

        AziString = Azimut(StationLoc, TargetLoc)
        With Btn_Richtung
            If (StationLoc = TargetLoc) And (StationLoc <> String.Empty) Then
                .Text = "X-X-X"
                .Tag = False
            Else
                If AziString = String.Empty Then
                    .Text = String.Empty
                    .Tag = False
                Else
                    .Text = AziString + " " + ChrW(176)
                    .Tag = True
                End If
            End If
        End With
        'Entfernung in km anzeigen
        Lab_Distance.Text = Distance(StationLoc, TargetLoc)
    End Sub

#End Region

#Region "Distanz Azimut Rechnung"
    ''' <summary>
    ''' Converts a six-character Maidenhead locator to the centre of its subsquare. Letters 1 and 2
    ''' give 20° and 10° fields, digits 3 and 4 give 2° and 1° squares, and letters 5 and 6 give
    ''' subsquares of 1/12° and 1/24°. Half a subsquare is added, then the results are shifted by
    ''' -180 and -90. For "JO31AA" the longitude is 9*20 + 3*2 + 0.5/12 - 180 = 6.042 and the
    ''' latitude is 14*10 + 1 + 0.5/24 - 90 = 51.021. Empty text, a wrong length or bad characters
    ''' return False with coordinates 0.
    ''' </summary>
    Private Function Locator2Coordinate(ByVal Locator As String, ByRef LocCoordinate As strucLocCoordinate) As Boolean
        Dim ErrorFlag As Boolean
        Dim i As Integer

        ErrorFlag = False
        LocCoordinate.Longitude = 0
        LocCoordinate.Latitude = 0
        If Locator <> String.Empty Then
            If (Locator.Length() = 6) Then
                For i = 0 To (Locator.Length() - 1)
                    Select Case i
                        Case 0, 1 'Buchstaben A bis R
                            ErrorFlag = ErrorFlag Or Not (Asc(Locator.Substring(i, 1)) >= 65 And Asc(Locator.Substring(i, 1)) <= 82)
                        Case 2, 3 'Zahlen 0 bis 9
                            ErrorFlag = ErrorFlag Or Not (Asc(Locator.Substring(i, 1)) >= 48 And Asc(Locator.Substring(i, 1)) <= 57)
                        Case 4, 5 'Buchstaben A bis X 
                            ErrorFlag = ErrorFlag Or Not (Asc(Locator.Substring(i, 1)) >= 65 And Asc(Locator.Substring(i, 1)) <= 88)
                        Case Else
                            ErrorFlag = True
                    End Select
                Next

                If Not ErrorFlag Then
                    LocCoordinate.Longitude = CDbl(((Asc(Locator.Substring(0, 1)) - 65) * 20) + ((Asc(Locator.Substring(2, 1)) - 48) * 2) + (((Asc(Locator.Substring(4, 1)) - 65) + 0.5) / 12)) - 180
                    LocCoordinate.Latitude = CDbl(((Asc(Locator.Substring(1, 1)) - 65) * 10) + (Asc(Locator.Substring(3, 1)) - 48) + (((Asc(Locator.Substring(5, 1)) - 65) + 0.5) / 24)) - 90
                End If
            Else
                ErrorFlag = True
            End If
        Else
            ErrorFlag = True
        End If

        Return Not ErrorFlag
    End Function

    Private Function Deg2Rad(ByVal Deg As Double) As Double
        Return (Deg / 180) * PI
    End Function

    Private Function Rad2Deg(ByVal Rad As Double) As Double
        Return (Rad / PI) * 180
    End Function

    ''' <summary>
    ''' Great-circle distance by the spherical law of cosines. The cosine is clamped to [-1, 1]
    ''' before the square root. The angle comes from atan(|sin/cos|) and becomes pi minus that when
    ''' the cosine is negative, which covers the full range 0 to pi. At a cosine of 0 the division
    ''' gives infinity and atan returns pi/2. The angle in radians times 6367 gives km with no
    ''' decimals, and identical locators give "0 km".
    ''' </summary>
    Private Function Distance(ByVal LocatorA As String, ByVal LocatorB As String) As String
        Dim LocCoordinateA As strucLocCoordinate
        Dim LocCoordinateB As strucLocCoordinate
        Dim TmpValue As Double
        Dim Angle As Double
        Dim CosAlpha1 As Double
        Dim LatiStation As Double
        Dim LongStation As Double
        Dim LatiCountry As Double
        Dim LongCountry As Double

        Dim DistanceStr As String
        If Locator2Coordinate(LocatorB, LocCoordinateB) And _
            Locator2Coordinate(LocatorA, LocCoordinateA) Then
            LatiStation = Deg2Rad(LocCoordinateA.Latitude)
            LongStation = Deg2Rad(LocCoordinateA.Longitude)

            LatiCountry = Deg2Rad(LocCoordinateB.Latitude)
            LongCountry = Deg2Rad(LocCoordinateB.Longitude)

            CosAlpha1 = ((Math.Cos(LongStation - LongCountry) * _
                Math.Cos(LatiStation) * Math.Cos(LatiCountry)) + _
                (Math.Sin(LatiStation) * Math.Sin(LatiCountry)))
            CosAlpha1 = Math.Max(-1.0, Math.Min(1.0, CosAlpha1))
            Angle = Math.Atan(Math.Abs(Math.Sqrt(1 - (CosAlpha1 * CosAlpha1)) / CosAlpha1))
            If CosAlpha1 < 0 Then Angle = PI - Angle
            TmpValue = (6367 * Angle)
            DistanceStr = TmpValue.ToString("####0") + " km"
        Else
            DistanceStr = String.Empty
        End If

        Return DistanceStr
    End Function

    ''' <summary>
    ''' Initial bearing from A to B in whole degrees. The central angle is found as in Distance.
    ''' Then atan(|Zaehler/Nenner|) is moved into the right quadrant by the signs of both terms and
    ''' wrapped into 0 to 2pi. For two points on the equator with B east of A, Nenner is 0, the
    ''' division gives infinity, and the result is 90.
    ''' </summary>
    Private Function Azimut(ByVal LocatorA As String, ByVal LocatorB As String) As String
        Dim LocCoordinateA As strucLocCoordinate
        Dim LocCoordinateB As strucLocCoordinate
        Dim TmpValue As Double
        Dim Angle As Double
        Dim Zaehler As Double
        Dim Nenner As Double
        Dim AzimutStr As String
        Dim LatiStation As Double
        Dim LongStation As Double
        Dim LatiCountry As Double
        Dim LongCountry As Double
        Dim CosAlpha1 As Double
        If (Locator2Coordinate(LocatorB, LocCoordinateB)) And _
        (Locator2Coordinate(LocatorA, LocCoordinateA)) Then
            LatiStation = Deg2Rad(LocCoordinateA.Latitude)
            LongStation = Deg2Rad(LocCoordinateA.Longitude)

            LatiCountry = Deg2Rad(LocCoordinateB.Latitude)
            LongCountry = Deg2Rad(LocCoordinateB.Longitude)

            CosAlpha1 = ((Math.Cos(LongStation - LongCountry) * Math.Cos(LatiStation) * Math.Cos(LatiCountry)) + (Math.Sin(LatiStation) * Math.Sin(LatiCountry)))
            Angle = Math.Atan(Math.Abs(Math.Sqrt(1 - (CosAlpha1 * CosAlpha1)) / CosAlpha1))
            If CosAlpha1 < 0 Then Angle = PI - Angle

            Zaehler = Math.Sin(LongCountry - LongStation) * Math.Cos(LatiCountry) * Math.Cos(LatiStation)
            Nenner = Math.Sin(LatiCountry) - (Math.Sin(LatiStation) * Math.Cos(Angle))
            Angle = Math.Atan(Math.Abs(Zaehler / Nenner))
            ' A negative Nenner turns the angle into pi minus the angle. A negative Zaehler flips
            ' the sign, and the next line adds 2pi.
            If Nenner < 0 Then Angle = PI - Angle
            If Zaehler < 0 Then Angle *= -1
            If Angle < 0 Then Angle += 2 * PI
            TmpValue = Rad2Deg(Angle)
            AzimutStr = TmpValue.ToString("##0")
        Else
            AzimutStr = String.Empty
        End If

        Return AzimutStr
    End Function
#End Region

#Region "Auswertung Combobox Sammelruf"
    ''' <summary>
    ''' Switching the logbook tells the server and remembers the choice for this server address. It
    ''' then clears the list and resets the scrollbar silently (Tag True) before requesting the
    ''' first page once.
    ''' </summary>
    Private Sub ctlStationCall_evCallSelected(ByVal Callsign As String) Handles ctlStationCall.evCallSelected
        SetLogbookName(Callsign)

        'Löschen der Anzeige
        LV_Logs.Items.Clear()
        NumberOfCursorRecords = 0
        With VS_Log
            .Visible = False
            .Tag = True
            .Value = .Minimum
            .Tag = False
        End With
        SentLogViewStatus(lcQsoType)
        If frmLogExport.IsDisposed = False Then
            If frmLogExport.Visible Then
                frmLogExport.SetEnable(oNetworkClient.IsConnected())
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the logbook remembered for the current server IP address, read through oStationList.
    ''' </summary>
    Private Function ReadLastLogbookName() As String
        Return oStationList.GetLogbookForIpAddress(oNetworkClient.RemoteIP)
    End Function

    ''' <summary>
    ''' Tells the server which logbook to use, stores it for the current server IP, and returns
    ''' oStationList's result.
    ''' </summary>
    Private Function SetLogbookName(ByVal Name As String) As Boolean
        oNetworkClient.SendDataTCP(eTeleDef.SetLogBook, Name)
        Return oStationList.SetLogbookForIpAddress(Name, oNetworkClient.RemoteIP)
    End Function
#End Region

    ''' <summary>
    ''' In list type 4 an empty WrkdCall ends the running worked-call query. The position is saved
    ''' under the form's name and docking is cleared. The WithEvents references are then set to
    ''' Nothing, which detaches their handlers, so the shared objects no longer call into this
    ''' closing form.
    ''' </summary>
    Private Sub frmLogbuch_FormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        If (lcQsoType = 4) Then 'Stopp letztes LogbuchCall Request
            oNetworkClient.SendDataTCP(eTeleDef.WrkdCall, String.Empty)
        End If
        oIniFile.SetInfoString(Me.Name, "PositionX", Location.X.ToString)
        oIniFile.SetInfoString(Me.Name, "PositionY", Location.Y.ToString)

        TimerMouse.Enabled = False
        frmMain.LogIsDocked = False
        oIniFile = Nothing
        oLogInterface = Nothing
        oExpertPA = Nothing
        oNetworkClient = Nothing
        oStationList = Nothing
        oClientInfo = Nothing
        oAntenne = Nothing
        oCatInterface = Nothing
    End Sub

End Class
