''' <summary>
''' Settings page for general options: on load it takes the shared objects from frmMain, fills its
''' controls from their current values, and then writes each user change back to those objects. Some
''' changes are also saved to the ini file. bFlagInitialize keeps every change handler idle while
''' Load fills the controls, so setting the initial values writes nothing back. VFO wheel state and
''' version events update the traffic light and firmware label while the form is open. On closing,
''' all borrowed references are released.
''' </summary>
Friend Class frmSetup_General

#Region "Declarations"
    Private oIniFile As clsIniFile
    Private WithEvents oNetworkClient As clsNetworkClient
    Private WithEvents oVFO_Wheel As clsVFO_Wheel
    Private WithEvents oCatInterface As clsCatInterface
    Private oLanguage As clsLanguage
    Private oResponseDisplay As clsResponseDisplay
    Private oModeControl As clsModeControl
    ''' <summary>
    ''' Stays True until the end of Load; each change handler checks it, so only user edits are
    ''' written back, not the initial filling of controls.
    ''' </summary>
    Private bFlagInitialize As Boolean = True
#End Region


#Region "Form load"
    Private Sub frmSetup_General_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim sMsgBoxWindowTitle As String = String.Empty
        Dim sVFO_Wheelports() As String = Nothing

        With frmMain
            oIniFile = .oIniFile
            oModeControl = .oModeControl
            oCatInterface = .oCatInterface
            oVFO_Wheel = .oVFO_Wheel
            oLanguage = .oLanguage
            oResponseDisplay = .oResponseDisplay
            oNetworkClient = .oNetworkClient

        End With

        With Me
            .GBox_Netzwerk.Text = oLanguage.GetString("Netzwerk")
            .CBox_ResponseDisplay.Text = oLanguage.GetString("Antwort")
            .GBox_MouseWheelQRG.Text = oLanguage.GetString("QRG mit Mausrad")
            GBox_Mode.Text = oLanguage.GetString("Mode Bedienelement")
            .CBox_VFO_Wheel_Enable.Text = oLanguage.GetString("VFO Rad")

        End With


        CBox_ResponseDisplay.Checked = oResponseDisplay.Data


        '/// Ports auflisten
        sVFO_Wheelports = oVFO_Wheel.Ports
        With CBox_VFO_Wheel
            For i As Integer = LBound(sVFO_Wheelports) To UBound(sVFO_Wheelports)
                .Items.Add(sVFO_Wheelports(i))
            Next

            ' A stored port that is not among the currently listed ports is still added, so it can
            ' be selected and shown.
            If oVFO_Wheel.Port <> String.Empty Then
                If Not .Items.Contains(oVFO_Wheel.Port) Then
                    .Items.Add(oVFO_Wheel.Port)
                End If
            End If
            .SelectedItem = oVFO_Wheel.Port
        End With

        '/// VFO_Wheel enable
        CBox_VFO_Wheel.Enabled = oVFO_Wheel.Enabled
        Lab_FW_VFO_Wheel.Text = oVFO_Wheel.Version
        CBox_VFO_Wheel_Enable.Checked = oVFO_Wheel.Enabled
        ctlAmpel_VFO_Wheel.State = State2AmpelState(oVFO_Wheel.State)
        ' The direction is read from VFO A on frmTransceiver, which is also where the handler
        ' below writes it.
        CBox_InversMousWheelQRG.Checked = frmTransceiver.FreqVFO_A.WheelDirection


        ' Any mode other than ToggleButton selects the radio button option.
        If oModeControl.ModeControl = clsModeControl.eModeControl.ToggleButton Then
            Btn_Togglebutton.Checked = True
        Else
            Btn_Radiobutton.Checked = True
        End If

        ' From here on, control changes reach the shared objects and the ini file.
        bFlagInitialize = False

    End Sub
#End Region

#Region "Form events"
    ''' <summary>
    ''' Setting the WithEvents fields to Nothing also detaches their event handlers, so a closed
    ''' form no longer reacts to wheel or network events.
    ''' </summary>
    Private Sub frmSetup_General_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        oIniFile = Nothing
        oModeControl = Nothing
        oCatInterface = Nothing
        oVFO_Wheel = Nothing
        oLanguage = Nothing
        oResponseDisplay = Nothing
        oNetworkClient = Nothing

    End Sub
#End Region

#Region "Events"


    Private Sub CBox_ResponseDisplay_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBox_ResponseDisplay.CheckedChanged
        If bFlagInitialize = False Then
            oResponseDisplay.Data = CBox_ResponseDisplay.Checked
        End If

    End Sub

    Private Sub CBox_InversMousWheelQRG_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBox_InversMousWheelQRG.CheckedChanged
        If bFlagInitialize = False Then
            frmTransceiver.FreqVFO_A.WheelDirection = CBox_InversMousWheelQRG.Checked
            ' Converting True to UInt16 gives 65535, and masking with 1 reduces it to 1; False
            ' gives 0. The ini value is therefore always "1" or "0".
            oIniFile.SetInfoString("Application", "Mausrad", (CType(CBox_InversMousWheelQRG.Checked, UInt16) And 1).ToString)
        End If
    End Sub

    Private Sub CBox_VFO_Wheel_Enable_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBox_VFO_Wheel_Enable.CheckedChanged
        If bFlagInitialize = False Then
            oVFO_Wheel.Enabled = CBox_VFO_Wheel_Enable.Checked
            ' The port box follows the value the wheel object reports after the assignment, not
            ' the checkbox directly.
            CBox_VFO_Wheel.Enabled = oVFO_Wheel.Enabled
            ' CInt(True) is -1, and masking with 1 stores it as "1".
            oIniFile.SetInfoString("VFO_Wheel", "Enable", (CInt(oVFO_Wheel.Enabled) And 1).ToString)
        End If
    End Sub

    Private Sub CBox_VFO_Wheel_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBox_VFO_Wheel.SelectedIndexChanged
        If bFlagInitialize = False Then
            ' The selected port is applied first and then saved, so the ini file receives the
            ' value the wheel object holds.
            oVFO_Wheel.Port = CStr(CBox_VFO_Wheel.SelectedItem)
            oIniFile.SetInfoString("VFO_Wheel", "Port", oVFO_Wheel.Port)
        End If
    End Sub

    Private Sub oVFO_Wheel_evState(ByVal State As clsVFO_Wheel.eState) Handles oVFO_Wheel.evState
        ctlAmpel_VFO_Wheel.State = State2AmpelState(State)
    End Sub

    Private Sub oVFO_Wheel_evVersion(ByVal Data As String) Handles oVFO_Wheel.evVersion
        Lab_FW_VFO_Wheel.Text = Data
    End Sub

    ''' <summary>
    ''' Off and any unlisted state show red, Ready shows yellow, and Connect shows green.
    ''' </summary>
    Private Function State2AmpelState(ByVal State As clsVFO_Wheel.eState) As ctlAmpel.eState
        Select Case State
            Case clsVFO_Wheel.eState.Off
                Return ctlAmpel.eState.Red
            Case clsVFO_Wheel.eState.Ready
                Return ctlAmpel.eState.Yellow
            Case clsVFO_Wheel.eState.Connect
                Return ctlAmpel.eState.Green
            Case Else
                Return ctlAmpel.eState.Red
        End Select
    End Function

    Private Sub Btn_Radiobutton_CheckedChanged(sender As Object, e As System.EventArgs) Handles Btn_Radiobutton.CheckedChanged
        ' Switching options raises CheckedChanged on both buttons; only the button that became
        ' checked writes the mode, so each switch writes once.
        If bFlagInitialize = False And Btn_Radiobutton.Checked Then
            oModeControl.ModeControl = clsModeControl.eModeControl.RadioButton
        End If
    End Sub

    Private Sub Btn_Togglebutton_CheckedChanged(sender As Object, e As System.EventArgs) Handles Btn_Togglebutton.CheckedChanged
        If bFlagInitialize = False And Btn_Togglebutton.Checked Then
            oModeControl.ModeControl = clsModeControl.eModeControl.ToggleButton
        End If
    End Sub
#End Region

End Class
