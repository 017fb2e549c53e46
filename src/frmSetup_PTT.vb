' Settings form for push-to-talk: on load it borrows the shared ini, language, PTT and audio-input
' objects from frmMain, fills the controls from the PTT object, and then writes each control
' change straight back to that object. bFlagInitialize stays True until loading ends, so change
' handlers fired by filling the controls do not write the values back. While the form is active,
' VOX is forced on and input-level events are enabled; both are restored on deactivation. Level
' events drive the meter and feed the VOX amplitude, and PTT events update the LED and the traffic
' light.
Option Explicit On
Option Strict On

#Region " Imports "

Imports System.Data
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms

#End Region

#Region "frmSetup_PTT"
Friend Class frmSetup_PTT

#Region " Declarations "

  ''' <summary>
  ''' References borrowed from frmMain on load and released in FormClosing; the form does not create
  ''' them.
  ''' </summary>
  Private oIniFile As clsIniFile
  Private oLanguage As clsLanguage
  ''' <summary>
  ''' WithEvents lets this form handle Change_StateInfo and Change_PortMode raised by the shared PTT
  ''' object.
  ''' </summary>
  Private WithEvents oPTT As clsPTT
  Private WithEvents oAudioIn As clsAudioInput
  ''' <summary>
  ''' VOX setting saved on activation and put back on deactivation, because the form forces VOX on
  ''' while it is active.
  ''' </summary>
  Private VOX_State As Boolean

  ''' <summary>
  ''' True while Load copies values into the controls, so the CheckedChanged and ValueChanged
  ''' handlers do not write those values back.
  ''' </summary>
  Private bFlagInitialize As Boolean = True

#End Region

#Region " Form-Funktionen "

  '---------------------------------------------------------------------------
  Private Sub frmSetup_PTT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    '---------------------------------------------------------------------------
    Dim saPortName() As String
    '---------------------------------------------------------------------------
    ' Verbindung zu "Eltern"-Form aufnehmen
    With frmMain
      oIniFile = .oIniFile
      oLanguage = .oLanguage
      oPTT = .oPTT
      oAudioIn = .oAudioIn
    End With
    '---------------------------------------------------------------------------
    ' Framebeschriftung
    GBox_PTT_Control.Text = oLanguage.GetString("PTT - Steuerung")
    CBox_SpaceKeyPTT.Text = oLanguage.GetString("Space Taste")
    CBox_ExternPTT.Text = oLanguage.GetString("externe Taste")
    Btn_SpaceMode1.Text = oLanguage.GetString("nur wenn TrxClient aktiv")
    Btn_SpaceMode2.Text = oLanguage.GetString("auch wenn TrxClient inaktiv")
    Lab_PTT.Text = oLanguage.GetString("Sendefreigabe")
    '---------------------------------------------------------------------------
    ' Space Taste PTT
    CBox_SpaceKeyPTT.Checked = oPTT.SpaceKeyEnable
    ' Setting Checked here fires the CheckedChanged handlers; because bFlagInitialize is still
    ' True they only enable or disable the dependent controls.
    CBox_ExternPTT.Checked = oPTT.ExternKeyEnable
    Select Case oPTT.SpaceKeyMode
      Case clsPTT.eSpaceKeyMode.OnlyApplication
        Btn_SpaceMode1.Select()
      Case clsPTT.eSpaceKeyMode.EveryTime
        Btn_SpaceMode2.Select()
    End Select
    ' ShuttleXpress an/aus
    ShuttleXpress.Checked = oPTT.ShuttleXpressEnable

    ' ComPorts
    CBox_ComPTT.Items.Clear()
    ' If Ports is an empty array, UBound is -1 and the loop adds nothing.
    saPortName = CType(oPTT.Ports, String())
    With CBox_ComPTT
      Dim i As Integer
      For i = LBound(saPortName) To UBound(saPortName)
        .Items.Add(saPortName(i))
      Next
      ' Assigning SelectedItem fires SelectedIndexChanged, which has no initialize guard and
      ' writes the same port back to oPTT.
      .SelectedItem = oPTT.Port
    End With

    With oPTT
      ' Musterleuchten
      ctlLED_PTT_Release.State = .StateInfo
      ctlAmpel_PTT.State = State2AmpelState(.PortMode)

      ' The stored value is clamped into the trackbar range first, because TrackBar.Value throws
      ' for values outside Minimum..Maximum, and the clamped value is also stored back.
      If .VOX_Delay < TBar_VOX_Delay.Minimum Then
        .VOX_Delay = TBar_VOX_Delay.Minimum
      ElseIf oPTT.VOX_Delay > TBar_VOX_Delay.Maximum Then
        .VOX_Delay = TBar_VOX_Delay.Maximum
      End If
      TBar_VOX_Delay.Value = .VOX_Delay
      ' Delay is held in milliseconds; for example 1500 becomes 1.5 and shows as "1.5 sec".
      Lab_VOX_Delay.Text = (.VOX_Delay / 1000.0!).ToString("#0.0 sec")

      If .VOX_Pegel < TBar_VOX_Pegel.Minimum Then
        .VOX_Pegel = TBar_VOX_Pegel.Minimum
      ElseIf oPTT.VOX_Pegel > TBar_VOX_Pegel.Maximum Then
        .VOX_Pegel = TBar_VOX_Pegel.Maximum
      End If
      TBar_VOX_Pegel.Value = .VOX_Pegel
      ' The level is shown as a percentage, so 40 shows as "40 %".
      Lab_VOX_Pegel.Text = .VOX_Pegel.ToString & " %"
    End With

    ' From here on, control changes are treated as user edits and written to oPTT.
    bFlagInitialize = False
  End Sub

  Private Sub frmSetup_PTT_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    ' Runs after Load and on each return to the form: the current VOX setting is saved, then VOX
    ' and the level events are switched on so the threshold can be tried live.
    VOX_State = oPTT.VOX
    oPTT.VOX = True
    oAudioIn.LevelEnable = True
  End Sub

  Private Sub frmSetup_PTT_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
    ' The checks are needed because FormClosing sets these references to Nothing.
    If Not IsNothing(oPTT) Then
      oPTT.VOX = VOX_State
    End If
    If Not IsNothing(oAudioIn) Then
      oAudioIn.LevelEnable = False
    End If
  End Sub

#End Region

#Region " Controls "

  Private Sub CBox_ComPTT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_ComPTT.SelectedIndexChanged
    oPTT.Port = CType(CBox_ComPTT.SelectedItem, String)
  End Sub

  Private Sub CBox_SpaceKeyPTT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_SpaceKeyPTT.CheckedChanged
    If Not bFlagInitialize Then
      oPTT.SpaceKeyEnable = CBox_SpaceKeyPTT.Checked
    End If
    Btn_SpaceMode1.Enabled = CBox_SpaceKeyPTT.Checked
    Btn_SpaceMode2.Enabled = CBox_SpaceKeyPTT.Checked
  End Sub

  Private Sub CBox_ExternPTT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_ExternPTT.CheckedChanged
    If Not bFlagInitialize Then
      oPTT.ExternKeyEnable = CBox_ExternPTT.Checked
    End If
    CBox_ComPTT.Enabled = CBox_ExternPTT.Checked
  End Sub

  Private Sub Btn_SpaceMode1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SpaceMode1.CheckedChanged
    ' Only the radio button that becomes checked writes the mode; the one being unchecked fires
    ' too but does nothing.
    If Btn_SpaceMode1.Checked Then oPTT.SpaceKeyMode = clsPTT.eSpaceKeyMode.OnlyApplication
  End Sub

  Private Sub Btn_SpaceMode2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SpaceMode2.CheckedChanged
    If Btn_SpaceMode2.Checked Then oPTT.SpaceKeyMode = clsPTT.eSpaceKeyMode.EveryTime
  End Sub

  Private Sub ShuttleXpress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShuttleXpress.CheckedChanged
    If Not bFlagInitialize Then
      oPTT.ShuttleXpressEnable = ShuttleXpress.Checked
    End If
  End Sub

  Private Sub oPTT_Change_StateInfo(ByVal State As Boolean) Handles oPTT.Change_StateInfo
    ctlLED_PTT_Release.State = State
  End Sub

  Private Sub oPTT_Change_PortMode(ByVal PortMode As clsPTT.ePortMode) Handles oPTT.Change_PortMode
    ctlAmpel_PTT.State = State2AmpelState(PortMode)
  End Sub

  ''' <summary>
  ''' NotReady and any unknown mode show red; only Ready and PTT_Aktiv show green.
  ''' </summary>
  Private Function State2AmpelState(ByVal State As clsPTT.ePortMode) As ctlAmpel.eState
    Select Case State
      Case clsPTT.ePortMode.NotReady : Return ctlAmpel.eState.Red
      Case clsPTT.ePortMode.Ready, clsPTT.ePortMode.PTT_Aktiv : Return ctlAmpel.eState.Green
      Case Else : Return ctlAmpel.eState.Red
    End Select
  End Function

  Private Sub TBar_VOX_Pegel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBar_VOX_Pegel.ValueChanged
    If Not bFlagInitialize Then
      ' The value comes from the trackbar, which already limits it to Minimum..Maximum.
      oPTT.VOX_Pegel = CType(sender, TrackBar).Value
      Lab_VOX_Pegel.Text = oPTT.VOX_Pegel.ToString & " %"
    End If
  End Sub

  Private Sub TBar_VOX_Delay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBar_VOX_Delay.ValueChanged
    If Not bFlagInitialize Then
      oPTT.VOX_Delay = CType(sender, TrackBar).Value
      Lab_VOX_Delay.Text = (oPTT.VOX_Delay / 1000.0!).ToString("#0.0 sec")
    End If
  End Sub

#End Region

#Region " Audio_Level "

  ''' <summary>
  ''' Only the low 8 bits of Level are used, giving 0..255; for example &amp;H1234 gives &amp;H34 =
  ''' 52.
  ''' </summary>
  Private Sub oAudioIn_InLevel(ByVal Level As UInt32) Handles oAudioIn.InLevel
    ' Eingangspegel
    ctlAudioIn_Pegel.Value = CInt(Level And &HFF)

    ' VOX
    If frmMain.ActiveChild = frmMain.eActiveChild.Setup_PTT Then
      ' The amplitude reaches the VOX only while this form is frmMain's active child.
      oPTT.AudioAmplitude = CInt(Level And &HFF)
    End If

  End Sub

#End Region

#Region " check focus "

  Private Sub CBox_ComPTT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_ComPTT.GotFocus
    ' A focused checkbox, radio button or combo box would react to Space or arrow keys, so focus
    ' is moved to BtnFocus and those keys cannot change settings.
    BtnFocus.Focus()
  End Sub

  Private Sub CBox_SpaceKeyPTT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_SpaceKeyPTT.GotFocus
    BtnFocus.Focus()
  End Sub

  Private Sub CBox_ExternPTT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBox_ExternPTT.GotFocus
    BtnFocus.Focus()
  End Sub

  Private Sub ShuttleXpress_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShuttleXpress.GotFocus
    BtnFocus.Focus()
  End Sub

  Private Sub Btn_SpaceMode1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SpaceMode1.GotFocus
    BtnFocus.Focus()
  End Sub

  Private Sub Btn_SpaceMode2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SpaceMode2.GotFocus
    BtnFocus.Focus()
  End Sub

#End Region

#Region " KeyDown - KeyUp "

  Private Sub frmSetup_PTT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    ' Space starts PTT here only in OnlyApplication mode; in EveryTime mode this form does not set
    ' SpaceKeyPTT.
    If e.KeyCode = Keys.Space Then
      If oPTT.SpaceKeyMode = clsPTT.eSpaceKeyMode.OnlyApplication Then
        oPTT.SpaceKeyPTT = True
      End If
    End If
    ' Every key, not only Space, sets frmMain.KeyPressed and is marked handled; KeyUp clears the
    ' flag again.
    frmMain.KeyPressed = True
    e.Handled = True
  End Sub

  Private Sub frmSetup_PTT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    frmMain.KeyPressed = False
  End Sub

#End Region

#Region " Eventhandler "

  Private Sub frmSetup_PTT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The borrowed references are released, but the objects stay owned by frmMain; Deactivate
    ' checks for Nothing because of this.
    oIniFile = Nothing
    oLanguage = Nothing
    oPTT = Nothing
    oAudioIn = Nothing
  End Sub

#End Region

End Class
#End Region
