<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_CW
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Lab_HeadCwVolume = New System.Windows.Forms.Label
        Me.TBar_CwVolume = New System.Windows.Forms.TrackBar
        Me.Lab_CwVolume = New System.Windows.Forms.Label
        Me.GBoxCW = New System.Windows.Forms.GroupBox
        Me.ctlAmpel_CW = New TrxClient.ctlAmpel
        Me.Lab_RxDelay = New System.Windows.Forms.Label
        Me.TBar_RxDelay = New System.Windows.Forms.TrackBar
        Me.Lab_RxDelayCW = New System.Windows.Forms.Label
        Me.Lab_SpeedCW = New System.Windows.Forms.Label
        Me.Lab_Speed = New System.Windows.Forms.Label
        Me.TBar_CwSpeed = New System.Windows.Forms.TrackBar
        Me.CBox_KeyEnable = New System.Windows.Forms.CheckBox
        Me.CBox_ComKeyCW = New System.Windows.Forms.ComboBox
        Me.Lab_HeadTonFrequ = New System.Windows.Forms.Label
        Me.Lab_TonFrequ = New System.Windows.Forms.Label
        Me.CBox_InversPaddle = New System.Windows.Forms.CheckBox
        Me.TB_TonFreq = New System.Windows.Forms.TrackBar
        Me.RBT_Squeeze = New System.Windows.Forms.RadioButton
        Me.RBT_Single = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Lab_StationSupport = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        CType(Me.TBar_CwVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBoxCW.SuspendLayout()
        CType(Me.TBar_RxDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_CwSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB_TonFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Lab_HeadCwVolume)
        Me.GroupBox2.Controls.Add(Me.TBar_CwVolume)
        Me.GroupBox2.Controls.Add(Me.Lab_CwVolume)
        Me.GroupBox2.Location = New System.Drawing.Point(627, 163)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(71, 165)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        '
        'Lab_HeadCwVolume
        '
        Me.Lab_HeadCwVolume.Location = New System.Drawing.Point(5, 27)
        Me.Lab_HeadCwVolume.Name = "Lab_HeadCwVolume"
        Me.Lab_HeadCwVolume.Size = New System.Drawing.Size(57, 13)
        Me.Lab_HeadCwVolume.TabIndex = 31
        Me.Lab_HeadCwVolume.Text = "Lautstärke"
        Me.Lab_HeadCwVolume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBar_CwVolume
        '
        Me.TBar_CwVolume.LargeChange = 1
        Me.TBar_CwVolume.Location = New System.Drawing.Point(21, 38)
        Me.TBar_CwVolume.Maximum = 40
        Me.TBar_CwVolume.Name = "TBar_CwVolume"
        Me.TBar_CwVolume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_CwVolume.Size = New System.Drawing.Size(45, 84)
        Me.TBar_CwVolume.TabIndex = 30
        Me.TBar_CwVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Lab_CwVolume
        '
        Me.Lab_CwVolume.BackColor = System.Drawing.Color.White
        Me.Lab_CwVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CwVolume.Location = New System.Drawing.Point(9, 128)
        Me.Lab_CwVolume.Name = "Lab_CwVolume"
        Me.Lab_CwVolume.Size = New System.Drawing.Size(51, 18)
        Me.Lab_CwVolume.TabIndex = 32
        Me.Lab_CwVolume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GBoxCW
        '
        Me.GBoxCW.Controls.Add(Me.ctlAmpel_CW)
        Me.GBoxCW.Controls.Add(Me.Lab_RxDelay)
        Me.GBoxCW.Controls.Add(Me.TBar_RxDelay)
        Me.GBoxCW.Controls.Add(Me.Lab_RxDelayCW)
        Me.GBoxCW.Controls.Add(Me.Lab_SpeedCW)
        Me.GBoxCW.Controls.Add(Me.Lab_Speed)
        Me.GBoxCW.Controls.Add(Me.TBar_CwSpeed)
        Me.GBoxCW.Controls.Add(Me.CBox_KeyEnable)
        Me.GBoxCW.Controls.Add(Me.CBox_ComKeyCW)
        Me.GBoxCW.Controls.Add(Me.Lab_HeadTonFrequ)
        Me.GBoxCW.Controls.Add(Me.Lab_TonFrequ)
        Me.GBoxCW.Controls.Add(Me.CBox_InversPaddle)
        Me.GBoxCW.Controls.Add(Me.TB_TonFreq)
        Me.GBoxCW.Controls.Add(Me.RBT_Squeeze)
        Me.GBoxCW.Controls.Add(Me.RBT_Single)
        Me.GBoxCW.Controls.Add(Me.Label3)
        Me.GBoxCW.ForeColor = System.Drawing.Color.Black
        Me.GBoxCW.Location = New System.Drawing.Point(311, 163)
        Me.GBoxCW.Name = "GBoxCW"
        Me.GBoxCW.Size = New System.Drawing.Size(310, 165)
        Me.GBoxCW.TabIndex = 34
        Me.GBoxCW.TabStop = False
        '
        'ctlAmpel_CW
        '
        Me.ctlAmpel_CW.Location = New System.Drawing.Point(82, 120)
        Me.ctlAmpel_CW.Name = "ctlAmpel_CW"
        Me.ctlAmpel_CW.Size = New System.Drawing.Size(29, 34)
        Me.ctlAmpel_CW.State = TrxClient.ctlAmpel.eState.Red
        Me.ctlAmpel_CW.TabIndex = 44
        '
        'Lab_RxDelay
        '
        Me.Lab_RxDelay.AutoSize = True
        Me.Lab_RxDelay.Location = New System.Drawing.Point(191, 27)
        Me.Lab_RxDelay.Name = "Lab_RxDelay"
        Me.Lab_RxDelay.Size = New System.Drawing.Size(50, 13)
        Me.Lab_RxDelay.TabIndex = 40
        Me.Lab_RxDelay.Text = "Rx-Delay"
        '
        'TBar_RxDelay
        '
        Me.TBar_RxDelay.LargeChange = 50
        Me.TBar_RxDelay.Location = New System.Drawing.Point(207, 37)
        Me.TBar_RxDelay.Maximum = 2000
        Me.TBar_RxDelay.Minimum = 100
        Me.TBar_RxDelay.Name = "TBar_RxDelay"
        Me.TBar_RxDelay.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_RxDelay.Size = New System.Drawing.Size(45, 85)
        Me.TBar_RxDelay.TabIndex = 39
        Me.TBar_RxDelay.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TBar_RxDelay.Value = 400
        '
        'Lab_RxDelayCW
        '
        Me.Lab_RxDelayCW.BackColor = System.Drawing.Color.White
        Me.Lab_RxDelayCW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_RxDelayCW.Location = New System.Drawing.Point(185, 128)
        Me.Lab_RxDelayCW.Name = "Lab_RxDelayCW"
        Me.Lab_RxDelayCW.Size = New System.Drawing.Size(59, 18)
        Me.Lab_RxDelayCW.TabIndex = 38
        Me.Lab_RxDelayCW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_SpeedCW
        '
        Me.Lab_SpeedCW.BackColor = System.Drawing.Color.White
        Me.Lab_SpeedCW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_SpeedCW.Location = New System.Drawing.Point(123, 128)
        Me.Lab_SpeedCW.Name = "Lab_SpeedCW"
        Me.Lab_SpeedCW.Size = New System.Drawing.Size(59, 18)
        Me.Lab_SpeedCW.TabIndex = 37
        Me.Lab_SpeedCW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Speed
        '
        Me.Lab_Speed.AutoSize = True
        Me.Lab_Speed.Location = New System.Drawing.Point(132, 27)
        Me.Lab_Speed.Name = "Lab_Speed"
        Me.Lab_Speed.Size = New System.Drawing.Size(38, 13)
        Me.Lab_Speed.TabIndex = 36
        Me.Lab_Speed.Text = "Speed"
        '
        'TBar_CwSpeed
        '
        Me.TBar_CwSpeed.AutoSize = False
        Me.TBar_CwSpeed.LargeChange = 1
        Me.TBar_CwSpeed.Location = New System.Drawing.Point(132, 40)
        Me.TBar_CwSpeed.Maximum = 700
        Me.TBar_CwSpeed.Name = "TBar_CwSpeed"
        Me.TBar_CwSpeed.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TBar_CwSpeed.Size = New System.Drawing.Size(45, 89)
        Me.TBar_CwSpeed.TabIndex = 35
        Me.TBar_CwSpeed.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TBar_CwSpeed.Value = 25
        '
        'CBox_KeyEnable
        '
        Me.CBox_KeyEnable.AutoSize = True
        Me.CBox_KeyEnable.Location = New System.Drawing.Point(18, 0)
        Me.CBox_KeyEnable.Name = "CBox_KeyEnable"
        Me.CBox_KeyEnable.Size = New System.Drawing.Size(71, 17)
        Me.CBox_KeyEnable.TabIndex = 34
        Me.CBox_KeyEnable.Text = "CW - Key"
        Me.CBox_KeyEnable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBox_KeyEnable.UseVisualStyleBackColor = True
        '
        'CBox_ComKeyCW
        '
        Me.CBox_ComKeyCW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_ComKeyCW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_ComKeyCW.FormattingEnabled = True
        Me.CBox_ComKeyCW.Location = New System.Drawing.Point(12, 126)
        Me.CBox_ComKeyCW.Name = "CBox_ComKeyCW"
        Me.CBox_ComKeyCW.Size = New System.Drawing.Size(66, 21)
        Me.CBox_ComKeyCW.TabIndex = 18
        '
        'Lab_HeadTonFrequ
        '
        Me.Lab_HeadTonFrequ.Location = New System.Drawing.Point(242, 27)
        Me.Lab_HeadTonFrequ.Name = "Lab_HeadTonFrequ"
        Me.Lab_HeadTonFrequ.Size = New System.Drawing.Size(59, 13)
        Me.Lab_HeadTonFrequ.TabIndex = 28
        Me.Lab_HeadTonFrequ.Text = "Mithörton"
        Me.Lab_HeadTonFrequ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_TonFrequ
        '
        Me.Lab_TonFrequ.BackColor = System.Drawing.Color.White
        Me.Lab_TonFrequ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_TonFrequ.Location = New System.Drawing.Point(248, 128)
        Me.Lab_TonFrequ.Name = "Lab_TonFrequ"
        Me.Lab_TonFrequ.Size = New System.Drawing.Size(51, 18)
        Me.Lab_TonFrequ.TabIndex = 27
        Me.Lab_TonFrequ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CBox_InversPaddle
        '
        Me.CBox_InversPaddle.AutoSize = True
        Me.CBox_InversPaddle.Location = New System.Drawing.Point(23, 89)
        Me.CBox_InversPaddle.Name = "CBox_InversPaddle"
        Me.CBox_InversPaddle.Size = New System.Drawing.Size(54, 17)
        Me.CBox_InversPaddle.TabIndex = 26
        Me.CBox_InversPaddle.Text = "invers"
        Me.CBox_InversPaddle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CBox_InversPaddle.UseVisualStyleBackColor = True
        '
        'TB_TonFreq
        '
        Me.TB_TonFreq.LargeChange = 50
        Me.TB_TonFreq.Location = New System.Drawing.Point(262, 37)
        Me.TB_TonFreq.Maximum = 1050
        Me.TB_TonFreq.Minimum = 300
        Me.TB_TonFreq.Name = "TB_TonFreq"
        Me.TB_TonFreq.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TB_TonFreq.Size = New System.Drawing.Size(45, 85)
        Me.TB_TonFreq.TabIndex = 23
        Me.TB_TonFreq.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TB_TonFreq.Value = 300
        '
        'RBT_Squeeze
        '
        Me.RBT_Squeeze.AutoSize = True
        Me.RBT_Squeeze.Location = New System.Drawing.Point(23, 68)
        Me.RBT_Squeeze.Name = "RBT_Squeeze"
        Me.RBT_Squeeze.Size = New System.Drawing.Size(67, 17)
        Me.RBT_Squeeze.TabIndex = 21
        Me.RBT_Squeeze.TabStop = True
        Me.RBT_Squeeze.Text = "Squeeze"
        Me.RBT_Squeeze.UseVisualStyleBackColor = True
        '
        'RBT_Single
        '
        Me.RBT_Single.AutoSize = True
        Me.RBT_Single.Location = New System.Drawing.Point(23, 35)
        Me.RBT_Single.Name = "RBT_Single"
        Me.RBT_Single.Size = New System.Drawing.Size(75, 17)
        Me.RBT_Single.TabIndex = 20
        Me.RBT_Single.TabStop = True
        Me.RBT_Single.Text = "Single Key"
        Me.RBT_Single.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(11, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 23)
        Me.Label3.TabIndex = 41
        '
        'Lab_StationSupport
        '
        Me.Lab_StationSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_StationSupport.Location = New System.Drawing.Point(317, 82)
        Me.Lab_StationSupport.Name = "Lab_StationSupport"
        Me.Lab_StationSupport.Size = New System.Drawing.Size(365, 31)
        Me.Lab_StationSupport.TabIndex = 36
        Me.Lab_StationSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_StationSupport.Visible = False
        '
        'frmSetup_CW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lab_StationSupport)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBoxCW)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_CW"
        Me.Text = "Setup_CW"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TBar_CwVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBoxCW.ResumeLayout(False)
        Me.GBoxCW.PerformLayout()
        CType(Me.TBar_RxDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_CwSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB_TonFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_HeadCwVolume As System.Windows.Forms.Label
    Friend WithEvents TBar_CwVolume As System.Windows.Forms.TrackBar
    Friend WithEvents Lab_CwVolume As System.Windows.Forms.Label
    Friend WithEvents GBoxCW As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_RxDelay As System.Windows.Forms.Label
    Friend WithEvents TBar_RxDelay As System.Windows.Forms.TrackBar
    Friend WithEvents Lab_RxDelayCW As System.Windows.Forms.Label
    Friend WithEvents Lab_SpeedCW As System.Windows.Forms.Label
    Friend WithEvents Lab_Speed As System.Windows.Forms.Label
    Friend WithEvents TBar_CwSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents CBox_KeyEnable As System.Windows.Forms.CheckBox
    Friend WithEvents CBox_ComKeyCW As System.Windows.Forms.ComboBox
    Friend WithEvents Lab_HeadTonFrequ As System.Windows.Forms.Label
    Friend WithEvents Lab_TonFrequ As System.Windows.Forms.Label
    Friend WithEvents CBox_InversPaddle As System.Windows.Forms.CheckBox
    Friend WithEvents TB_TonFreq As System.Windows.Forms.TrackBar
    Friend WithEvents RBT_Squeeze As System.Windows.Forms.RadioButton
    Friend WithEvents RBT_Single As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ctlAmpel_CW As TrxClient.ctlAmpel
    Friend WithEvents Lab_StationSupport As System.Windows.Forms.Label
End Class
