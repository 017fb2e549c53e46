<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_Audio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup_Audio))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Lab_RxLevel = New System.Windows.Forms.Label
        Me.Lab_TxLevel = New System.Windows.Forms.Label
        Me.TBar_Audio = New System.Windows.Forms.TrackBar
        Me.GBox_AudioOut = New System.Windows.Forms.GroupBox
        Me.ctlOutLevel = New TrxClient.ctlTrackBarHV
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RBtn_Rx_16 = New System.Windows.Forms.RadioButton
        Me.RBtn_Rx_08 = New System.Windows.Forms.RadioButton
        Me.Lab_AudioBuffer = New System.Windows.Forms.Label
        Me.RBtn_Delay3 = New System.Windows.Forms.RadioButton
        Me.RBtn_Delay2 = New System.Windows.Forms.RadioButton
        Me.RBtn_Delay1 = New System.Windows.Forms.RadioButton
        Me.LED_Overload_Output = New TrxClient.ctlLED
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.CBox_AudioOut = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GBox_AudioIn = New System.Windows.Forms.GroupBox
        Me.ctlInLevel = New TrxClient.ctlTrackBarHV
        Me.RBtn_Tx_16 = New System.Windows.Forms.RadioButton
        Me.RBtn_Tx_08 = New System.Windows.Forms.RadioButton
        Me.LED_Overload_Input = New TrxClient.ctlLED
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CBox_AudioIn = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.TBar_Audio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBox_AudioOut.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBox_AudioIn.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lab_RxLevel)
        Me.GroupBox1.Controls.Add(Me.Lab_TxLevel)
        Me.GroupBox1.Controls.Add(Me.TBar_Audio)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(639, 148)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(102, 187)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Record Balance"
        '
        'Lab_RxLevel
        '
        Me.Lab_RxLevel.Location = New System.Drawing.Point(38, 144)
        Me.Lab_RxLevel.Name = "Lab_RxLevel"
        Me.Lab_RxLevel.Size = New System.Drawing.Size(50, 13)
        Me.Lab_RxLevel.TabIndex = 10
        Me.Lab_RxLevel.Text = "0 dB"
        Me.Lab_RxLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lab_TxLevel
        '
        Me.Lab_TxLevel.Location = New System.Drawing.Point(41, 40)
        Me.Lab_TxLevel.Name = "Lab_TxLevel"
        Me.Lab_TxLevel.Size = New System.Drawing.Size(47, 13)
        Me.Lab_TxLevel.TabIndex = 11
        Me.Lab_TxLevel.Text = "0 dB"
        Me.Lab_TxLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBar_Audio
        '
        Me.TBar_Audio.LargeChange = 1
        Me.TBar_Audio.Location = New System.Drawing.Point(14, 26)
        Me.TBar_Audio.Maximum = 50
        Me.TBar_Audio.Name = "TBar_Audio"
        Me.TBar_Audio.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_Audio.Size = New System.Drawing.Size(45, 145)
        Me.TBar_Audio.TabIndex = 7
        Me.TBar_Audio.TickFrequency = 2
        Me.TBar_Audio.Value = 25
        '
        'GBox_AudioOut
        '
        Me.GBox_AudioOut.Controls.Add(Me.ctlOutLevel)
        Me.GBox_AudioOut.Controls.Add(Me.Panel1)
        Me.GBox_AudioOut.Controls.Add(Me.Lab_AudioBuffer)
        Me.GBox_AudioOut.Controls.Add(Me.RBtn_Delay3)
        Me.GBox_AudioOut.Controls.Add(Me.RBtn_Delay2)
        Me.GBox_AudioOut.Controls.Add(Me.RBtn_Delay1)
        Me.GBox_AudioOut.Controls.Add(Me.LED_Overload_Output)
        Me.GBox_AudioOut.Controls.Add(Me.PictureBox2)
        Me.GBox_AudioOut.Controls.Add(Me.CBox_AudioOut)
        Me.GBox_AudioOut.Controls.Add(Me.Label5)
        Me.GBox_AudioOut.ForeColor = System.Drawing.Color.Black
        Me.GBox_AudioOut.Location = New System.Drawing.Point(202, 227)
        Me.GBox_AudioOut.Name = "GBox_AudioOut"
        Me.GBox_AudioOut.Size = New System.Drawing.Size(425, 108)
        Me.GBox_AudioOut.TabIndex = 20
        Me.GBox_AudioOut.TabStop = False
        Me.GBox_AudioOut.Text = "Audio -Transceiver Rx"
        '
        'ctlOutLevel
        '
        Me.ctlOutLevel.BackColor = System.Drawing.Color.Transparent
        Me.ctlOutLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlOutLevel.Location = New System.Drawing.Point(46, 48)
        Me.ctlOutLevel.MaxValue = 100
        Me.ctlOutLevel.Name = "ctlOutLevel"
        Me.ctlOutLevel.Orientierung = TrxClient.ctlTrackBarHV.eOrientierung.horizontal
        Me.ctlOutLevel.Size = New System.Drawing.Size(244, 8)
        Me.ctlOutLevel.TabIndex = 43
        Me.ctlOutLevel.Value = 0
        Me.ctlOutLevel.Value_BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RBtn_Rx_16)
        Me.Panel1.Controls.Add(Me.RBtn_Rx_08)
        Me.Panel1.Location = New System.Drawing.Point(326, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(90, 49)
        Me.Panel1.TabIndex = 32
        '
        'RBtn_Rx_16
        '
        Me.RBtn_Rx_16.Location = New System.Drawing.Point(2, 27)
        Me.RBtn_Rx_16.Name = "RBtn_Rx_16"
        Me.RBtn_Rx_16.Size = New System.Drawing.Size(89, 17)
        Me.RBtn_Rx_16.TabIndex = 33
        Me.RBtn_Rx_16.TabStop = True
        Me.RBtn_Rx_16.Text = "128 KBit/sec"
        Me.RBtn_Rx_16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBtn_Rx_16.UseVisualStyleBackColor = True
        '
        'RBtn_Rx_08
        '
        Me.RBtn_Rx_08.Location = New System.Drawing.Point(2, 4)
        Me.RBtn_Rx_08.Name = "RBtn_Rx_08"
        Me.RBtn_Rx_08.Size = New System.Drawing.Size(89, 17)
        Me.RBtn_Rx_08.TabIndex = 32
        Me.RBtn_Rx_08.TabStop = True
        Me.RBtn_Rx_08.Text = "64 KBit/sec"
        Me.RBtn_Rx_08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBtn_Rx_08.UseVisualStyleBackColor = True
        '
        'Lab_AudioBuffer
        '
        Me.Lab_AudioBuffer.Location = New System.Drawing.Point(43, 75)
        Me.Lab_AudioBuffer.Name = "Lab_AudioBuffer"
        Me.Lab_AudioBuffer.Size = New System.Drawing.Size(38, 13)
        Me.Lab_AudioBuffer.TabIndex = 29
        Me.Lab_AudioBuffer.Text = "Puffer:"
        Me.Lab_AudioBuffer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RBtn_Delay3
        '
        Me.RBtn_Delay3.AutoSize = True
        Me.RBtn_Delay3.Location = New System.Drawing.Point(221, 73)
        Me.RBtn_Delay3.Name = "RBtn_Delay3"
        Me.RBtn_Delay3.Size = New System.Drawing.Size(60, 17)
        Me.RBtn_Delay3.TabIndex = 21
        Me.RBtn_Delay3.TabStop = True
        Me.RBtn_Delay3.Text = "1.2 sec"
        Me.RBtn_Delay3.UseVisualStyleBackColor = True
        '
        'RBtn_Delay2
        '
        Me.RBtn_Delay2.AutoSize = True
        Me.RBtn_Delay2.Location = New System.Drawing.Point(156, 73)
        Me.RBtn_Delay2.Name = "RBtn_Delay2"
        Me.RBtn_Delay2.Size = New System.Drawing.Size(60, 17)
        Me.RBtn_Delay2.TabIndex = 20
        Me.RBtn_Delay2.TabStop = True
        Me.RBtn_Delay2.Text = "0.8 sec"
        Me.RBtn_Delay2.UseVisualStyleBackColor = True
        '
        'RBtn_Delay1
        '
        Me.RBtn_Delay1.AutoSize = True
        Me.RBtn_Delay1.Location = New System.Drawing.Point(89, 73)
        Me.RBtn_Delay1.Name = "RBtn_Delay1"
        Me.RBtn_Delay1.Size = New System.Drawing.Size(60, 17)
        Me.RBtn_Delay1.TabIndex = 19
        Me.RBtn_Delay1.TabStop = True
        Me.RBtn_Delay1.Text = "0.4 sec"
        Me.RBtn_Delay1.UseVisualStyleBackColor = True
        '
        'LED_Overload_Output
        '
        Me.LED_Overload_Output.BackColor = System.Drawing.Color.Transparent
        Me.LED_Overload_Output.Color = TrxClient.ctlLED.eLedColor.LedRed
        Me.LED_Overload_Output.Location = New System.Drawing.Point(298, 42)
        Me.LED_Overload_Output.Name = "LED_Overload_Output"
        Me.LED_Overload_Output.Size = New System.Drawing.Size(17, 19)
        Me.LED_Overload_Output.State = False
        Me.LED_Overload_Output.TabIndex = 15
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(15, 42)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 21)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'CBox_AudioOut
        '
        Me.CBox_AudioOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_AudioOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_AudioOut.FormattingEnabled = True
        Me.CBox_AudioOut.Location = New System.Drawing.Point(46, 19)
        Me.CBox_AudioOut.Name = "CBox_AudioOut"
        Me.CBox_AudioOut.Size = New System.Drawing.Size(242, 21)
        Me.CBox_AudioOut.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(45, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(244, 23)
        Me.Label5.TabIndex = 41
        '
        'GBox_AudioIn
        '
        Me.GBox_AudioIn.Controls.Add(Me.ctlInLevel)
        Me.GBox_AudioIn.Controls.Add(Me.RBtn_Tx_16)
        Me.GBox_AudioIn.Controls.Add(Me.RBtn_Tx_08)
        Me.GBox_AudioIn.Controls.Add(Me.LED_Overload_Input)
        Me.GBox_AudioIn.Controls.Add(Me.PictureBox1)
        Me.GBox_AudioIn.Controls.Add(Me.CBox_AudioIn)
        Me.GBox_AudioIn.Controls.Add(Me.Label4)
        Me.GBox_AudioIn.ForeColor = System.Drawing.Color.Black
        Me.GBox_AudioIn.Location = New System.Drawing.Point(202, 148)
        Me.GBox_AudioIn.Name = "GBox_AudioIn"
        Me.GBox_AudioIn.Size = New System.Drawing.Size(425, 73)
        Me.GBox_AudioIn.TabIndex = 19
        Me.GBox_AudioIn.TabStop = False
        Me.GBox_AudioIn.Text = "Audio - Transceiver Tx"
        '
        'ctlInLevel
        '
        Me.ctlInLevel.BackColor = System.Drawing.Color.Transparent
        Me.ctlInLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlInLevel.Location = New System.Drawing.Point(45, 47)
        Me.ctlInLevel.MaxValue = 100
        Me.ctlInLevel.Name = "ctlInLevel"
        Me.ctlInLevel.Orientierung = TrxClient.ctlTrackBarHV.eOrientierung.horizontal
        Me.ctlInLevel.Size = New System.Drawing.Size(244, 8)
        Me.ctlInLevel.TabIndex = 42
        Me.ctlInLevel.Value = 0
        Me.ctlInLevel.Value_BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'RBtn_Tx_16
        '
        Me.RBtn_Tx_16.Location = New System.Drawing.Point(327, 40)
        Me.RBtn_Tx_16.Name = "RBtn_Tx_16"
        Me.RBtn_Tx_16.Size = New System.Drawing.Size(90, 17)
        Me.RBtn_Tx_16.TabIndex = 24
        Me.RBtn_Tx_16.TabStop = True
        Me.RBtn_Tx_16.Text = "128 KBit/sec"
        Me.RBtn_Tx_16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBtn_Tx_16.UseVisualStyleBackColor = True
        '
        'RBtn_Tx_08
        '
        Me.RBtn_Tx_08.Location = New System.Drawing.Point(327, 19)
        Me.RBtn_Tx_08.Name = "RBtn_Tx_08"
        Me.RBtn_Tx_08.Size = New System.Drawing.Size(90, 17)
        Me.RBtn_Tx_08.TabIndex = 23
        Me.RBtn_Tx_08.TabStop = True
        Me.RBtn_Tx_08.Text = "64 KBit/sec"
        Me.RBtn_Tx_08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBtn_Tx_08.UseVisualStyleBackColor = True
        '
        'LED_Overload_Input
        '
        Me.LED_Overload_Input.BackColor = System.Drawing.Color.Transparent
        Me.LED_Overload_Input.Color = TrxClient.ctlLED.eLedColor.LedRed
        Me.LED_Overload_Input.Location = New System.Drawing.Point(298, 42)
        Me.LED_Overload_Input.Name = "LED_Overload_Input"
        Me.LED_Overload_Input.Size = New System.Drawing.Size(17, 19)
        Me.LED_Overload_Input.State = False
        Me.LED_Overload_Input.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 39)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 21)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'CBox_AudioIn
        '
        Me.CBox_AudioIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_AudioIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_AudioIn.FormattingEnabled = True
        Me.CBox_AudioIn.Location = New System.Drawing.Point(46, 19)
        Me.CBox_AudioIn.Name = "CBox_AudioIn"
        Me.CBox_AudioIn.Size = New System.Drawing.Size(242, 21)
        Me.CBox_AudioIn.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(45, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(244, 23)
        Me.Label4.TabIndex = 41
        '
        'frmSetup_Audio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBox_AudioOut)
        Me.Controls.Add(Me.GBox_AudioIn)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_Audio"
        Me.Text = "Setup_Audio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TBar_Audio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBox_AudioOut.ResumeLayout(False)
        Me.GBox_AudioOut.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBox_AudioIn.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_RxLevel As System.Windows.Forms.Label
    Friend WithEvents Lab_TxLevel As System.Windows.Forms.Label
    Friend WithEvents TBar_Audio As System.Windows.Forms.TrackBar
    Friend WithEvents GBox_AudioOut As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RBtn_Rx_16 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Rx_08 As System.Windows.Forms.RadioButton
    Friend WithEvents Lab_AudioBuffer As System.Windows.Forms.Label
    Friend WithEvents RBtn_Delay3 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Delay2 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Delay1 As System.Windows.Forms.RadioButton
    Friend WithEvents LED_Overload_Output As TrxClient.ctlLED
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents CBox_AudioOut As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GBox_AudioIn As System.Windows.Forms.GroupBox
    Friend WithEvents RBtn_Tx_16 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Tx_08 As System.Windows.Forms.RadioButton
    Friend WithEvents LED_Overload_Input As TrxClient.ctlLED
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CBox_AudioIn As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ctlOutLevel As ctlTrackBarHV
    Friend WithEvents ctlInLevel As ctlTrackBarHV
End Class
