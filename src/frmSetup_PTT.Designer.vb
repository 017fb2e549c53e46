<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_PTT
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
        Me.GBox_PTT_Control = New System.Windows.Forms.GroupBox
        Me.Lab_PTT = New System.Windows.Forms.Label
        Me.TBar_VOX_Delay = New System.Windows.Forms.TrackBar
        Me.Lab_VOX_Delay = New System.Windows.Forms.Label
        Me.ctlAudioIn_Pegel = New TrxClient.ctlTrackBarHV
        Me.Lab_VOX_Pegel = New System.Windows.Forms.Label
        Me.ctlAmpel_PTT = New TrxClient.ctlAmpel
        Me.TBar_VOX_Pegel = New System.Windows.Forms.TrackBar
        Me.ctlLED_PTT_Release = New TrxClient.ctlLED
        Me.ShuttleXpress = New System.Windows.Forms.CheckBox
        Me.Lab_VOX_P = New System.Windows.Forms.Label
        Me.Btn_SpaceMode2 = New System.Windows.Forms.RadioButton
        Me.Lab_VOX_D = New System.Windows.Forms.Label
        Me.Btn_SpaceMode1 = New System.Windows.Forms.RadioButton
        Me.CBox_ComPTT = New System.Windows.Forms.ComboBox
        Me.CBox_ExternPTT = New System.Windows.Forms.CheckBox
        Me.CBox_SpaceKeyPTT = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnFocus = New System.Windows.Forms.Button
        Me.GBox_PTT_Control.SuspendLayout()
        CType(Me.TBar_VOX_Delay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_VOX_Pegel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBox_PTT_Control
        '
        Me.GBox_PTT_Control.Controls.Add(Me.Lab_PTT)
        Me.GBox_PTT_Control.Controls.Add(Me.TBar_VOX_Delay)
        Me.GBox_PTT_Control.Controls.Add(Me.Lab_VOX_Delay)
        Me.GBox_PTT_Control.Controls.Add(Me.ctlAudioIn_Pegel)
        Me.GBox_PTT_Control.Controls.Add(Me.Lab_VOX_Pegel)
        Me.GBox_PTT_Control.Controls.Add(Me.ctlAmpel_PTT)
        Me.GBox_PTT_Control.Controls.Add(Me.TBar_VOX_Pegel)
        Me.GBox_PTT_Control.Controls.Add(Me.ctlLED_PTT_Release)
        Me.GBox_PTT_Control.Controls.Add(Me.ShuttleXpress)
        Me.GBox_PTT_Control.Controls.Add(Me.Lab_VOX_P)
        Me.GBox_PTT_Control.Controls.Add(Me.Btn_SpaceMode2)
        Me.GBox_PTT_Control.Controls.Add(Me.Lab_VOX_D)
        Me.GBox_PTT_Control.Controls.Add(Me.Btn_SpaceMode1)
        Me.GBox_PTT_Control.Controls.Add(Me.CBox_ComPTT)
        Me.GBox_PTT_Control.Controls.Add(Me.CBox_ExternPTT)
        Me.GBox_PTT_Control.Controls.Add(Me.CBox_SpaceKeyPTT)
        Me.GBox_PTT_Control.Controls.Add(Me.Label2)
        Me.GBox_PTT_Control.Controls.Add(Me.BtnFocus)
        Me.GBox_PTT_Control.ForeColor = System.Drawing.Color.Black
        Me.GBox_PTT_Control.Location = New System.Drawing.Point(217, 149)
        Me.GBox_PTT_Control.Name = "GBox_PTT_Control"
        Me.GBox_PTT_Control.Size = New System.Drawing.Size(528, 211)
        Me.GBox_PTT_Control.TabIndex = 11
        Me.GBox_PTT_Control.TabStop = False
        Me.GBox_PTT_Control.Text = "PTT"
        '
        'Lab_PTT
        '
        Me.Lab_PTT.AutoSize = True
        Me.Lab_PTT.Location = New System.Drawing.Point(224, 34)
        Me.Lab_PTT.Name = "Lab_PTT"
        Me.Lab_PTT.Size = New System.Drawing.Size(76, 13)
        Me.Lab_PTT.TabIndex = 164
        Me.Lab_PTT.Text = "Sendefreigabe"
        '
        'TBar_VOX_Delay
        '
        Me.TBar_VOX_Delay.LargeChange = 50
        Me.TBar_VOX_Delay.Location = New System.Drawing.Point(462, 42)
        Me.TBar_VOX_Delay.Maximum = 2000
        Me.TBar_VOX_Delay.Minimum = 100
        Me.TBar_VOX_Delay.Name = "TBar_VOX_Delay"
        Me.TBar_VOX_Delay.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_VOX_Delay.Size = New System.Drawing.Size(45, 125)
        Me.TBar_VOX_Delay.SmallChange = 100
        Me.TBar_VOX_Delay.TabIndex = 47
        Me.TBar_VOX_Delay.TickFrequency = 100
        Me.TBar_VOX_Delay.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TBar_VOX_Delay.Value = 100
        '
        'Lab_VOX_Delay
        '
        Me.Lab_VOX_Delay.BackColor = System.Drawing.Color.White
        Me.Lab_VOX_Delay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_VOX_Delay.Location = New System.Drawing.Point(456, 167)
        Me.Lab_VOX_Delay.Name = "Lab_VOX_Delay"
        Me.Lab_VOX_Delay.Size = New System.Drawing.Size(46, 18)
        Me.Lab_VOX_Delay.TabIndex = 49
        Me.Lab_VOX_Delay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlAudioIn_Pegel
        '
        Me.ctlAudioIn_Pegel.BackColor = System.Drawing.Color.Transparent
        Me.ctlAudioIn_Pegel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlAudioIn_Pegel.Location = New System.Drawing.Point(395, 54)
        Me.ctlAudioIn_Pegel.MaxValue = 50
        Me.ctlAudioIn_Pegel.Name = "ctlAudioIn_Pegel"
        Me.ctlAudioIn_Pegel.Orientierung = TrxClient.ctlTrackBarHV.eOrientierung.vertikal
        Me.ctlAudioIn_Pegel.Size = New System.Drawing.Size(8, 100)
        Me.ctlAudioIn_Pegel.TabIndex = 163
        Me.ctlAudioIn_Pegel.Value = 25
        Me.ctlAudioIn_Pegel.Value_BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'Lab_VOX_Pegel
        '
        Me.Lab_VOX_Pegel.BackColor = System.Drawing.Color.White
        Me.Lab_VOX_Pegel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_VOX_Pegel.Location = New System.Drawing.Point(390, 168)
        Me.Lab_VOX_Pegel.Name = "Lab_VOX_Pegel"
        Me.Lab_VOX_Pegel.Size = New System.Drawing.Size(46, 18)
        Me.Lab_VOX_Pegel.TabIndex = 48
        Me.Lab_VOX_Pegel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlAmpel_PTT
        '
        Me.ctlAmpel_PTT.Location = New System.Drawing.Point(241, 142)
        Me.ctlAmpel_PTT.Name = "ctlAmpel_PTT"
        Me.ctlAmpel_PTT.Size = New System.Drawing.Size(29, 34)
        Me.ctlAmpel_PTT.State = TrxClient.ctlAmpel.eState.Red
        Me.ctlAmpel_PTT.TabIndex = 43
        '
        'TBar_VOX_Pegel
        '
        Me.TBar_VOX_Pegel.LargeChange = 1
        Me.TBar_VOX_Pegel.Location = New System.Drawing.Point(404, 42)
        Me.TBar_VOX_Pegel.Maximum = 50
        Me.TBar_VOX_Pegel.Minimum = 1
        Me.TBar_VOX_Pegel.Name = "TBar_VOX_Pegel"
        Me.TBar_VOX_Pegel.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_VOX_Pegel.Size = New System.Drawing.Size(45, 125)
        Me.TBar_VOX_Pegel.TabIndex = 46
        Me.TBar_VOX_Pegel.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TBar_VOX_Pegel.Value = 1
        '
        'ctlLED_PTT_Release
        '
        Me.ctlLED_PTT_Release.BackColor = System.Drawing.Color.Transparent
        Me.ctlLED_PTT_Release.Color = TrxClient.ctlLED.eLedColor.LedRed
        Me.ctlLED_PTT_Release.Location = New System.Drawing.Point(198, 32)
        Me.ctlLED_PTT_Release.Name = "ctlLED_PTT_Release"
        Me.ctlLED_PTT_Release.Size = New System.Drawing.Size(17, 19)
        Me.ctlLED_PTT_Release.State = False
        Me.ctlLED_PTT_Release.TabIndex = 42
        '
        'ShuttleXpress
        '
        Me.ShuttleXpress.AutoSize = True
        Me.ShuttleXpress.Location = New System.Drawing.Point(35, 122)
        Me.ShuttleXpress.Name = "ShuttleXpress"
        Me.ShuttleXpress.Size = New System.Drawing.Size(91, 17)
        Me.ShuttleXpress.TabIndex = 21
        Me.ShuttleXpress.TabStop = False
        Me.ShuttleXpress.Text = "ShuttleXpress"
        Me.ShuttleXpress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShuttleXpress.UseVisualStyleBackColor = True
        '
        'Lab_VOX_P
        '
        Me.Lab_VOX_P.AutoSize = True
        Me.Lab_VOX_P.Location = New System.Drawing.Point(384, 26)
        Me.Lab_VOX_P.Name = "Lab_VOX_P"
        Me.Lab_VOX_P.Size = New System.Drawing.Size(59, 13)
        Me.Lab_VOX_P.TabIndex = 51
        Me.Lab_VOX_P.Text = "VOX-Pegel"
        '
        'Btn_SpaceMode2
        '
        Me.Btn_SpaceMode2.AutoSize = True
        Me.Btn_SpaceMode2.Enabled = False
        Me.Btn_SpaceMode2.Location = New System.Drawing.Point(144, 92)
        Me.Btn_SpaceMode2.Name = "Btn_SpaceMode2"
        Me.Btn_SpaceMode2.Size = New System.Drawing.Size(156, 17)
        Me.Btn_SpaceMode2.TabIndex = 19
        Me.Btn_SpaceMode2.Text = "auch wenn TrxClient inaktiv"
        Me.Btn_SpaceMode2.UseVisualStyleBackColor = True
        '
        'Lab_VOX_D
        '
        Me.Lab_VOX_D.AutoSize = True
        Me.Lab_VOX_D.Location = New System.Drawing.Point(453, 26)
        Me.Lab_VOX_D.Name = "Lab_VOX_D"
        Me.Lab_VOX_D.Size = New System.Drawing.Size(59, 13)
        Me.Lab_VOX_D.TabIndex = 50
        Me.Lab_VOX_D.Text = "VOX-Delay"
        '
        'Btn_SpaceMode1
        '
        Me.Btn_SpaceMode1.AutoSize = True
        Me.Btn_SpaceMode1.Enabled = False
        Me.Btn_SpaceMode1.Location = New System.Drawing.Point(144, 73)
        Me.Btn_SpaceMode1.Name = "Btn_SpaceMode1"
        Me.Btn_SpaceMode1.Size = New System.Drawing.Size(139, 17)
        Me.Btn_SpaceMode1.TabIndex = 18
        Me.Btn_SpaceMode1.Text = "nur wenn TrxClient aktiv"
        Me.Btn_SpaceMode1.UseVisualStyleBackColor = True
        '
        'CBox_ComPTT
        '
        Me.CBox_ComPTT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_ComPTT.Enabled = False
        Me.CBox_ComPTT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_ComPTT.FormattingEnabled = True
        Me.CBox_ComPTT.Location = New System.Drawing.Point(169, 149)
        Me.CBox_ComPTT.Name = "CBox_ComPTT"
        Me.CBox_ComPTT.Size = New System.Drawing.Size(66, 21)
        Me.CBox_ComPTT.TabIndex = 17
        '
        'CBox_ExternPTT
        '
        Me.CBox_ExternPTT.AutoSize = True
        Me.CBox_ExternPTT.Location = New System.Drawing.Point(35, 153)
        Me.CBox_ExternPTT.Name = "CBox_ExternPTT"
        Me.CBox_ExternPTT.Size = New System.Drawing.Size(91, 17)
        Me.CBox_ExternPTT.TabIndex = 16
        Me.CBox_ExternPTT.TabStop = False
        Me.CBox_ExternPTT.Text = "externe Taste"
        Me.CBox_ExternPTT.UseVisualStyleBackColor = True
        '
        'CBox_SpaceKeyPTT
        '
        Me.CBox_SpaceKeyPTT.AutoSize = True
        Me.CBox_SpaceKeyPTT.Location = New System.Drawing.Point(35, 92)
        Me.CBox_SpaceKeyPTT.Name = "CBox_SpaceKeyPTT"
        Me.CBox_SpaceKeyPTT.Size = New System.Drawing.Size(87, 17)
        Me.CBox_SpaceKeyPTT.TabIndex = 15
        Me.CBox_SpaceKeyPTT.TabStop = False
        Me.CBox_SpaceKeyPTT.Text = "Space Taste"
        Me.CBox_SpaceKeyPTT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_SpaceKeyPTT.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(168, 148)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 23)
        Me.Label2.TabIndex = 41
        '
        'BtnFocus
        '
        Me.BtnFocus.Location = New System.Drawing.Point(175, 154)
        Me.BtnFocus.Name = "BtnFocus"
        Me.BtnFocus.Size = New System.Drawing.Size(40, 8)
        Me.BtnFocus.TabIndex = 165
        Me.BtnFocus.Text = "Button1"
        Me.BtnFocus.UseVisualStyleBackColor = True
        '
        'frmSetup_PTT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.GBox_PTT_Control)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_PTT"
        Me.Text = "Setup_PTT"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GBox_PTT_Control.ResumeLayout(False)
        Me.GBox_PTT_Control.PerformLayout()
        CType(Me.TBar_VOX_Delay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_VOX_Pegel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBox_PTT_Control As System.Windows.Forms.GroupBox
    Friend WithEvents ctlLED_PTT_Release As TrxClient.ctlLED
    Friend WithEvents ShuttleXpress As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_SpaceMode2 As System.Windows.Forms.RadioButton
    Friend WithEvents Btn_SpaceMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents CBox_ComPTT As System.Windows.Forms.ComboBox
    Friend WithEvents CBox_ExternPTT As System.Windows.Forms.CheckBox
    Friend WithEvents CBox_SpaceKeyPTT As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ctlAmpel_PTT As TrxClient.ctlAmpel
    Friend WithEvents Lab_VOX_Pegel As System.Windows.Forms.Label
    Friend WithEvents Lab_VOX_P As System.Windows.Forms.Label
    Friend WithEvents TBar_VOX_Pegel As System.Windows.Forms.TrackBar
    Friend WithEvents TBar_VOX_Delay As System.Windows.Forms.TrackBar
    Friend WithEvents Lab_VOX_D As System.Windows.Forms.Label
    Friend WithEvents Lab_VOX_Delay As System.Windows.Forms.Label
    Friend WithEvents ctlAudioIn_Pegel As TrxClient.ctlTrackBarHV
    Friend WithEvents Lab_PTT As System.Windows.Forms.Label
    Friend WithEvents BtnFocus As System.Windows.Forms.Button
End Class
