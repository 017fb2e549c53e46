<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_General
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GBox_VFO_Wheel = New System.Windows.Forms.GroupBox
        Me.Lab_FW_Header = New System.Windows.Forms.Label
        Me.ctlAmpel_VFO_Wheel = New TrxClient.ctlAmpel
        Me.Lab_FW_VFO_Wheel = New System.Windows.Forms.Label
        Me.CBox_VFO_Wheel = New System.Windows.Forms.ComboBox
        Me.CBox_VFO_Wheel_Enable = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GBox_Netzwerk = New System.Windows.Forms.GroupBox
        Me.CBox_ResponseDisplay = New System.Windows.Forms.CheckBox
        Me.GBox_MouseWheelQRG = New System.Windows.Forms.GroupBox
        Me.CBox_InversMousWheelQRG = New System.Windows.Forms.CheckBox
        Me.GBox_Mode = New System.Windows.Forms.GroupBox
        Me.Btn_Togglebutton = New System.Windows.Forms.RadioButton
        Me.Btn_Radiobutton = New System.Windows.Forms.RadioButton
        Me.GBox_VFO_Wheel.SuspendLayout()
        Me.GBox_Netzwerk.SuspendLayout()
        Me.GBox_MouseWheelQRG.SuspendLayout()
        Me.GBox_Mode.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBox_VFO_Wheel
        '
        Me.GBox_VFO_Wheel.Controls.Add(Me.Lab_FW_Header)
        Me.GBox_VFO_Wheel.Controls.Add(Me.ctlAmpel_VFO_Wheel)
        Me.GBox_VFO_Wheel.Controls.Add(Me.Lab_FW_VFO_Wheel)
        Me.GBox_VFO_Wheel.Controls.Add(Me.CBox_VFO_Wheel)
        Me.GBox_VFO_Wheel.Controls.Add(Me.CBox_VFO_Wheel_Enable)
        Me.GBox_VFO_Wheel.Controls.Add(Me.Label1)
        Me.GBox_VFO_Wheel.Location = New System.Drawing.Point(402, 321)
        Me.GBox_VFO_Wheel.Name = "GBox_VFO_Wheel"
        Me.GBox_VFO_Wheel.Size = New System.Drawing.Size(176, 93)
        Me.GBox_VFO_Wheel.TabIndex = 26
        Me.GBox_VFO_Wheel.TabStop = False
        '
        'Lab_FW_Header
        '
        Me.Lab_FW_Header.AutoSize = True
        Me.Lab_FW_Header.Location = New System.Drawing.Point(19, 64)
        Me.Lab_FW_Header.Name = "Lab_FW_Header"
        Me.Lab_FW_Header.Size = New System.Drawing.Size(52, 13)
        Me.Lab_FW_Header.TabIndex = 39
        Me.Lab_FW_Header.Text = "Frimware:"
        '
        'ctlAmpel_VFO_Wheel
        '
        Me.ctlAmpel_VFO_Wheel.Location = New System.Drawing.Point(39, 23)
        Me.ctlAmpel_VFO_Wheel.Name = "ctlAmpel_VFO_Wheel"
        Me.ctlAmpel_VFO_Wheel.Size = New System.Drawing.Size(29, 34)
        Me.ctlAmpel_VFO_Wheel.State = TrxClient.ctlAmpel.eState.Red
        Me.ctlAmpel_VFO_Wheel.TabIndex = 22
        '
        'Lab_FW_VFO_Wheel
        '
        Me.Lab_FW_VFO_Wheel.BackColor = System.Drawing.Color.White
        Me.Lab_FW_VFO_Wheel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_FW_VFO_Wheel.Location = New System.Drawing.Point(75, 62)
        Me.Lab_FW_VFO_Wheel.Name = "Lab_FW_VFO_Wheel"
        Me.Lab_FW_VFO_Wheel.Size = New System.Drawing.Size(75, 18)
        Me.Lab_FW_VFO_Wheel.TabIndex = 38
        Me.Lab_FW_VFO_Wheel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CBox_VFO_Wheel
        '
        Me.CBox_VFO_Wheel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_VFO_Wheel.Enabled = False
        Me.CBox_VFO_Wheel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_VFO_Wheel.FormattingEnabled = True
        Me.CBox_VFO_Wheel.Location = New System.Drawing.Point(80, 29)
        Me.CBox_VFO_Wheel.Name = "CBox_VFO_Wheel"
        Me.CBox_VFO_Wheel.Size = New System.Drawing.Size(66, 21)
        Me.CBox_VFO_Wheel.TabIndex = 36
        '
        'CBox_VFO_Wheel_Enable
        '
        Me.CBox_VFO_Wheel_Enable.AutoSize = True
        Me.CBox_VFO_Wheel_Enable.Location = New System.Drawing.Point(16, 0)
        Me.CBox_VFO_Wheel_Enable.Name = "CBox_VFO_Wheel_Enable"
        Me.CBox_VFO_Wheel_Enable.Size = New System.Drawing.Size(70, 17)
        Me.CBox_VFO_Wheel_Enable.TabIndex = 35
        Me.CBox_VFO_Wheel_Enable.Text = "VFO Rad"
        Me.CBox_VFO_Wheel_Enable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_VFO_Wheel_Enable.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(79, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 23)
        Me.Label1.TabIndex = 40
        '
        'GBox_Netzwerk
        '
        Me.GBox_Netzwerk.Controls.Add(Me.CBox_ResponseDisplay)
        Me.GBox_Netzwerk.ForeColor = System.Drawing.Color.Black
        Me.GBox_Netzwerk.Location = New System.Drawing.Point(401, 57)
        Me.GBox_Netzwerk.Name = "GBox_Netzwerk"
        Me.GBox_Netzwerk.Size = New System.Drawing.Size(177, 49)
        Me.GBox_Netzwerk.TabIndex = 24
        Me.GBox_Netzwerk.TabStop = False
        Me.GBox_Netzwerk.Text = "Netzwerk"
        '
        'CBox_ResponseDisplay
        '
        Me.CBox_ResponseDisplay.AutoSize = True
        Me.CBox_ResponseDisplay.Location = New System.Drawing.Point(33, 19)
        Me.CBox_ResponseDisplay.Name = "CBox_ResponseDisplay"
        Me.CBox_ResponseDisplay.Size = New System.Drawing.Size(78, 17)
        Me.CBox_ResponseDisplay.TabIndex = 16
        Me.CBox_ResponseDisplay.Text = "Antwortzeit"
        Me.CBox_ResponseDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_ResponseDisplay.UseVisualStyleBackColor = True
        '
        'GBox_MouseWheelQRG
        '
        Me.GBox_MouseWheelQRG.Controls.Add(Me.CBox_InversMousWheelQRG)
        Me.GBox_MouseWheelQRG.Location = New System.Drawing.Point(402, 247)
        Me.GBox_MouseWheelQRG.Name = "GBox_MouseWheelQRG"
        Me.GBox_MouseWheelQRG.Size = New System.Drawing.Size(176, 49)
        Me.GBox_MouseWheelQRG.TabIndex = 25
        Me.GBox_MouseWheelQRG.TabStop = False
        Me.GBox_MouseWheelQRG.Text = "QRG mit Mausrad"
        '
        'CBox_InversMousWheelQRG
        '
        Me.CBox_InversMousWheelQRG.AutoSize = True
        Me.CBox_InversMousWheelQRG.Location = New System.Drawing.Point(61, 21)
        Me.CBox_InversMousWheelQRG.Name = "CBox_InversMousWheelQRG"
        Me.CBox_InversMousWheelQRG.Size = New System.Drawing.Size(54, 17)
        Me.CBox_InversMousWheelQRG.TabIndex = 17
        Me.CBox_InversMousWheelQRG.Text = "invers"
        Me.CBox_InversMousWheelQRG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_InversMousWheelQRG.UseVisualStyleBackColor = True
        '
        'GBox_Mode
        '
        Me.GBox_Mode.Controls.Add(Me.Btn_Togglebutton)
        Me.GBox_Mode.Controls.Add(Me.Btn_Radiobutton)
        Me.GBox_Mode.ForeColor = System.Drawing.Color.Black
        Me.GBox_Mode.Location = New System.Drawing.Point(404, 140)
        Me.GBox_Mode.Name = "GBox_Mode"
        Me.GBox_Mode.Size = New System.Drawing.Size(177, 81)
        Me.GBox_Mode.TabIndex = 27
        Me.GBox_Mode.TabStop = False
        Me.GBox_Mode.Text = "Mode Auswahl Bedienelement"
        '
        'Btn_Togglebutton
        '
        Me.Btn_Togglebutton.AutoSize = True
        Me.Btn_Togglebutton.Location = New System.Drawing.Point(40, 51)
        Me.Btn_Togglebutton.Name = "Btn_Togglebutton"
        Me.Btn_Togglebutton.Size = New System.Drawing.Size(92, 17)
        Me.Btn_Togglebutton.TabIndex = 21
        Me.Btn_Togglebutton.Text = "Toggle-Button"
        Me.Btn_Togglebutton.UseVisualStyleBackColor = True
        '
        'Btn_Radiobutton
        '
        Me.Btn_Radiobutton.AutoSize = True
        Me.Btn_Radiobutton.Location = New System.Drawing.Point(40, 28)
        Me.Btn_Radiobutton.Name = "Btn_Radiobutton"
        Me.Btn_Radiobutton.Size = New System.Drawing.Size(87, 17)
        Me.Btn_Radiobutton.TabIndex = 20
        Me.Btn_Radiobutton.Text = "Radio-Button"
        Me.Btn_Radiobutton.UseVisualStyleBackColor = True
        '
        'frmSetup_General
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.GBox_Mode)
        Me.Controls.Add(Me.GBox_VFO_Wheel)
        Me.Controls.Add(Me.GBox_Netzwerk)
        Me.Controls.Add(Me.GBox_MouseWheelQRG)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_General"
        Me.Text = "Setup_Allgemein"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GBox_VFO_Wheel.ResumeLayout(False)
        Me.GBox_VFO_Wheel.PerformLayout()
        Me.GBox_Netzwerk.ResumeLayout(False)
        Me.GBox_Netzwerk.PerformLayout()
        Me.GBox_MouseWheelQRG.ResumeLayout(False)
        Me.GBox_MouseWheelQRG.PerformLayout()
        Me.GBox_Mode.ResumeLayout(False)
        Me.GBox_Mode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBox_VFO_Wheel As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_FW_Header As System.Windows.Forms.Label
    Friend WithEvents ctlAmpel_VFO_Wheel As TrxClient.ctlAmpel
    Friend WithEvents Lab_FW_VFO_Wheel As System.Windows.Forms.Label
    Friend WithEvents CBox_VFO_Wheel As System.Windows.Forms.ComboBox
    Friend WithEvents CBox_VFO_Wheel_Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GBox_Netzwerk As System.Windows.Forms.GroupBox
    Friend WithEvents CBox_ResponseDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents GBox_MouseWheelQRG As System.Windows.Forms.GroupBox
    Friend WithEvents CBox_InversMousWheelQRG As System.Windows.Forms.CheckBox
    Friend WithEvents GBox_Mode As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Togglebutton As System.Windows.Forms.RadioButton
    Friend WithEvents Btn_Radiobutton As System.Windows.Forms.RadioButton
End Class
