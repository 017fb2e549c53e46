' Declares the transceiver main window: its designer-built controls, Win32 imports for window
' theme, async key state and global hotkeys, and the helper objects, timers and state fields the
' form works with. Helper objects are held in WithEvents fields so the form can handle their
' events through Handles clauses. Five timers are created with fixed intervals when the form is
' constructed. Three arrays of twelve slots go with the twelve Cmd_SK buttons, holding a name, a
' button reference and a tooltip for each.
#Region "Option & Imports"

Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel


#End Region  'Option & Imports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' All control fields below stay Nothing until InitializeComponent has run, so any code
	''' touching them must come after this call.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, not from the finalizer, so managed
		' components are released only on that path.
		If Disposing Then
            ' components stays Nothing when no designer component needed a container, so the check
            ' avoids a null reference.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If

        ' The base form's cleanup runs on both paths, whether or not managed components were
        ' released above.
        MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents is what lets event handlers on this form bind to these controls through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents MainPanel As System.Windows.Forms.Panel
    Public WithEvents Panel_Control As System.Windows.Forms.Panel
    Public WithEvents Lab_WAIT As System.Windows.Forms.Label
	Public WithEvents Lab_HISWR As System.Windows.Forms.Label
	Public WithEvents Lab_TransmitBusy As System.Windows.Forms.Label
	Public WithEvents Lab_PowerName As System.Windows.Forms.Label
	Public WithEvents Lab_Transmit As System.Windows.Forms.Label
	Public WithEvents Lab_Device_Name As System.Windows.Forms.Label
    Public WithEvents Panel_ControlOFF As System.Windows.Forms.Panel
    Public WithEvents Panel_Recorder As System.Windows.Forms.Panel
    Public WithEvents GBox_Recorder As System.Windows.Forms.GroupBox
    Public WithEvents F1 As System.Windows.Forms.Button
    Public WithEvents F2 As System.Windows.Forms.Button
    Public WithEvents Cmd_QsoList As System.Windows.Forms.Button
    Public WithEvents Cmd_RecQSO As System.Windows.Forms.Button
    Public WithEvents F6 As System.Windows.Forms.Button
    Public WithEvents F5 As System.Windows.Forms.Button
    Public WithEvents F4 As System.Windows.Forms.Button
    Public WithEvents F3 As System.Windows.Forms.Button
    Public WithEvents Panel_Connect As System.Windows.Forms.Panel
    Public WithEvents GBox_User As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' LV_Connects uses the custom ListViewEx type rather than the standard ListView.
    ''' </summary>
    Public WithEvents LV_Connects As ListViewEx
    Public WithEvents GBox_Mode As System.Windows.Forms.GroupBox
    Public WithEvents RBtn_SWL As System.Windows.Forms.RadioButton
    Public WithEvents RBtn_Operator As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Unlike the other designer fields, this tooltip is Friend rather than Public.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The two VFO displays use different control types, ctlFreqVFO for A and ctlFrequVFO_B for B.
    ''' </summary>
    Public WithEvents FreqVFO_A As ctlFreqVFO
    Public WithEvents GBox_Rotor As System.Windows.Forms.GroupBox
    Public WithEvents Btn_FocusPort As System.Windows.Forms.Button
    Public WithEvents GBox_Antenne As System.Windows.Forms.GroupBox
    Public WithEvents Cmd_Antenne_1 As System.Windows.Forms.Button
    Public WithEvents Lab_ZF_Name As System.Windows.Forms.Label
    Public WithEvents Lab_DSP_State As System.Windows.Forms.Label
    Public WithEvents Lab_Busy As System.Windows.Forms.Label
    Public WithEvents Lab_RoofingInfo As System.Windows.Forms.Label
    Public WithEvents Lab_IPO_State As System.Windows.Forms.Label
    Public WithEvents Lab_ATT_State As System.Windows.Forms.Label
    Public WithEvents GBox_Meassages As System.Windows.Forms.GroupBox
    Public WithEvents RTBox As System.Windows.Forms.RichTextBox
    Public WithEvents FreqVFO_B As ctlFrequVFO_B
    Public WithEvents GBox_Squeeze As System.Windows.Forms.GroupBox
    Public WithEvents Lab_CwSpeed As System.Windows.Forms.Label
    Public WithEvents Lab_PA_Temp As System.Windows.Forms.Label
    Public WithEvents ctlRotor As ctlRotor
    Public WithEvents Lab_OVF As System.Windows.Forms.Label
    Public WithEvents ctlAntSelect As ctlAntenneSelect
    Public WithEvents Lab_StartPhase1 As System.Windows.Forms.Label
    Public WithEvents Lab_StartPhase2 As System.Windows.Forms.Label
    Public WithEvents Lab_CTCSS As System.Windows.Forms.Label
    Public WithEvents ctlVFO_Wheel As ctlVFO_Wheel
    Public WithEvents Btn_Mode As System.Windows.Forms.Button
    Public WithEvents PB_StationImage As System.Windows.Forms.PictureBox
    Public WithEvents prmRIT As ctlParameter
    Public WithEvents prmSQL As ctlParameter
    Public WithEvents prmNF As ctlParameter
    Public WithEvents prmNR As ctlParameter
    Public WithEvents prmNB As ctlParameter
    Public WithEvents prmRF As ctlParameter
    Public WithEvents Cmd_VFO_Change As ctlButton
    Public WithEvents Cmd_VM As ctlButton
    Public WithEvents Cmd_VFO_Copy As ctlButton
    Public WithEvents Cmd_FM As ctlButton
    Public WithEvents Cmd_AM As ctlButton
    Public WithEvents Cmd_CW As ctlButton
    Public WithEvents Cmd_LSB As ctlButton
    Public WithEvents Cmd_ATT As ctlButton
    Public WithEvents Cmd_TUNER As ctlButton
    Public WithEvents Cmd_QSPLIT As ctlButton
    Public WithEvents Cmd_SPLIT As ctlButton
    Public WithEvents Cmd_DNF As ctlButton
    Public WithEvents Cmd_IPO As ctlButton
    Public WithEvents Cmd_SK7 As ctlButton
    Public WithEvents Cmd_SK4 As ctlButton
    Public WithEvents Cmd_SK5 As ctlButton
    Public WithEvents Cmd_SK3 As ctlButton
    Public WithEvents Cmd_SK2 As ctlButton
    Public WithEvents Cmd_SK1 As ctlButton
    Public WithEvents Cmd_SK8 As ctlButton
    Public WithEvents Cmd_SK9 As ctlButton
    Public WithEvents Cmd_SK10 As ctlButton
    Public WithEvents Cmd_SK11 As ctlButton
    Public WithEvents Cmd_SK12 As ctlButton
    Public WithEvents Cmd_VOX As ctlButton
    Public WithEvents Cmd_PTT As ctlButton
    Public WithEvents Cmd_Rufton As ctlButton
    Public WithEvents Cmd_SK6 As ctlButton
    Public WithEvents Cmd_PA_Operate As ctlButton
    Public WithEvents prmPower As ctlSliderV
    Public WithEvents barPower As ctlBar
    Public WithEvents Cmd_USB As ctlButton
    Public WithEvents PowerLabel As ctlValueLabel
    Public WithEvents prmCwSpeed As ctlSliderV
    Public WithEvents Cmd_RFLT As ctlButton
    Public WithEvents Cmd_ZF_DOWN As ctlButton
    Public WithEvents Cmd_ZF_UP As ctlButton
    Public WithEvents Lab_SWR_Skala As System.Windows.Forms.Label
    Public WithEvents Lab_SWR As System.Windows.Forms.Label
    Public WithEvents Lab_S As System.Windows.Forms.Label
    Public WithEvents Lab_SMeterSkala As System.Windows.Forms.Label
    Public WithEvents ctlMeter As ctlBar
#End Region 

#Region "Const & Windows-API"

    'Hotkey
    Const Key_NONE As Integer = 0

    ''' <summary>
    ''' Both string arguments are optional ByRef parameters that default to Nothing when left out.
    ''' </summary>
    Private Declare Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As Integer, Optional ByRef pszSubAppName As String = Nothing, Optional ByRef pszSubIdList As String = Nothing) As Integer

    'Tastenabfrage Declaration
    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Long) As Long

    'HOTKEY
    Private Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifier As Integer, ByVal vk As Integer) As Integer
    ''' <summary>
    ''' A hotkey registered with RegisterHotKey stays active until UnregisterHotKey is called with
    ''' the same window handle and id.
    ''' </summary>
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

#End Region  'Const & Windows-API

#Region "Class Definition"

    Private oIniFile As clsIniFile
    ''' <summary>
    ''' Dim at class level makes this field Private, the same as the fields declared Private around
    ''' it.
    ''' </summary>
    Dim WithEvents oStationImage As clsStationImage
    Private WithEvents oNetworkClient As clsNetworkClient
    Private WithEvents oCatInterface As clsCatInterface
    Private WithEvents oClientInfo As clsClientInfo
    Dim WithEvents oAudioOut As clsAudioOutput
    Private WithEvents oAudioRecord As clsAudioRecord
    Dim WithEvents oExpertPA As clsExpertPA
    Private WithEvents oPTT As clsPTT
    Dim WithEvents oAntenne As clsAntenne
    Private WithEvents oShuttleXpress As clsShuttleXpress
    Private WithEvents oVFO_Wheel As clsVFO_Wheel
    Dim WithEvents oKeyCW As clsKeyCW
    Private WithEvents oMemory As clsMemory
    Dim WithEvents oModeControl As clsModeControl

#End Region  'Class Definition

#Region "Timer"

    ''' <summary>
    ''' Intervals are in milliseconds; the key tuner and main tuning timers share the same 400 ms
    ''' period.
    ''' </summary>
    Private WithEvents Timer_KeyTuner As New Timer() With {.Interval = 400}
    Private WithEvents Timer_MainTuning As New Timer() With {.Interval = 400}
    Private WithEvents Timer_Message As New Timer() With {.Interval = 200}
    Private WithEvents Timer_StartPhase As New Timer() With {.Interval = 500}
    ''' <summary>
    ''' The CW speed timer has the longest period here, 2000 ms.
    ''' </summary>
    Private WithEvents Timer_CwSpeed As New Timer() With {.Interval = 2000}

#End Region 'Timer

    ''' <summary>
    ''' ttp is a tooltip separate from the designer-created ToolTip field.
    ''' </summary>
    Dim ttp As New ToolTip
    ''' <summary>
    ''' Created when the form is constructed, unlike the helper objects above, which stay Nothing
    ''' until assigned.
    ''' </summary>
    Friend WithEvents oMessageStorage As New clsMessageStorage
    ''' <summary>
    ''' MessageCounter starts at 0, the Integer default.
    ''' </summary>
    Private MessageCounter As Integer

    Private oLanguage As clsLanguage
    Private TrxProperties As modDefinitions.eTrxProperties
    ''' <summary>
    ''' IPO_Values is Nothing until assigned, so code reading it must check for Nothing first.
    ''' </summary>
    Dim IPO_Values As clsStringSplit = Nothing

    Private RBtnFlag As Boolean
    ''' <summary>
    ''' lcDisplayEnable starts False, so display updates keyed to it stay off until it is set.
    ''' </summary>
    Private lcDisplayEnable As Boolean = False
    Private lcMute As Boolean

    'Hotkey
    Private FreqKeyName(11) As String
    ''' <summary>
    ''' In VB an upper bound of 11 gives 12 elements, indexes 0 to 11, one per button Cmd_SK1 to
    ''' Cmd_SK12. Each slot is Nothing until filled.
    ''' </summary>
    Private CmdSK(11) As ctlButton
    ''' <summary>
    ''' Each of the twelve tooltip slots is Nothing until a ToolTip is created for it.
    ''' </summary>
    Private TTP_CmdSK(11) As ToolTip

    'ToolTip-Timer
    Private m_HoveredItemName As String
    ''' <summary>
    ''' Long in VB.NET is a 64-bit integer.
    ''' </summary>
    Private INC As Long


End Class
