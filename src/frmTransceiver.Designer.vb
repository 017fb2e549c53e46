Partial Class frmTransceiver
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.Cmd_RFLT = New TrxClient.ctlButton()
        Me.Cmd_ZF_DOWN = New TrxClient.ctlButton()
        Me.Cmd_ZF_UP = New TrxClient.ctlButton()
        Me.PowerLabel = New TrxClient.ctlValueLabel()
        Me.Cmd_USB = New TrxClient.ctlButton()
        Me.barPower = New TrxClient.ctlBar()
        Me.prmPower = New TrxClient.ctlSliderV()
        Me.Lab_IPO_State = New System.Windows.Forms.Label()
        Me.Lab_PowerName = New System.Windows.Forms.Label()
        Me.Lab_ATT_State = New System.Windows.Forms.Label()
        Me.Cmd_PA_Operate = New TrxClient.ctlButton()
        Me.Cmd_Rufton = New TrxClient.ctlButton()
        Me.Lab_WAIT = New System.Windows.Forms.Label()
        Me.Cmd_PTT = New TrxClient.ctlButton()
        Me.Cmd_VOX = New TrxClient.ctlButton()
        Me.Cmd_SK8 = New TrxClient.ctlButton()
        Me.Cmd_SK9 = New TrxClient.ctlButton()
        Me.Cmd_SK10 = New TrxClient.ctlButton()
        Me.Cmd_SK11 = New TrxClient.ctlButton()
        Me.Cmd_SK12 = New TrxClient.ctlButton()
        Me.Cmd_SK7 = New TrxClient.ctlButton()
        Me.Cmd_SK4 = New TrxClient.ctlButton()
        Me.Cmd_SK5 = New TrxClient.ctlButton()
        Me.Cmd_SK6 = New TrxClient.ctlButton()
        Me.Cmd_SK3 = New TrxClient.ctlButton()
        Me.Cmd_SK2 = New TrxClient.ctlButton()
        Me.Cmd_SK1 = New TrxClient.ctlButton()
        Me.Cmd_TUNER = New TrxClient.ctlButton()
        Me.Cmd_QSPLIT = New TrxClient.ctlButton()
        Me.Cmd_SPLIT = New TrxClient.ctlButton()
        Me.Cmd_DNF = New TrxClient.ctlButton()
        Me.Cmd_IPO = New TrxClient.ctlButton()
        Me.Cmd_ATT = New TrxClient.ctlButton()
        Me.Cmd_FM = New TrxClient.ctlButton()
        Me.Cmd_AM = New TrxClient.ctlButton()
        Me.Cmd_CW = New TrxClient.ctlButton()
        Me.Cmd_LSB = New TrxClient.ctlButton()
        Me.Cmd_VM = New TrxClient.ctlButton()
        Me.Cmd_VFO_Copy = New TrxClient.ctlButton()
        Me.Cmd_VFO_Change = New TrxClient.ctlButton()
        Me.prmNB = New TrxClient.ctlParameter()
        Me.prmRF = New TrxClient.ctlParameter()
        Me.prmNR = New TrxClient.ctlParameter()
        Me.prmNF = New TrxClient.ctlParameter()
        Me.prmSQL = New TrxClient.ctlParameter()
        Me.prmRIT = New TrxClient.ctlParameter()
        Me.PB_StationImage = New System.Windows.Forms.PictureBox()
        Me.ctlVFO_Wheel = New TrxClient.ctlVFO_Wheel()
        Me.Lab_PA_Temp = New System.Windows.Forms.Label()
        Me.Lab_RoofingInfo = New System.Windows.Forms.Label()
        Me.Panel_ControlOFF = New System.Windows.Forms.Panel()
        Me.Lab_StartPhase2 = New System.Windows.Forms.Label()
        Me.Lab_StartPhase1 = New System.Windows.Forms.Label()
        Me.Lab_ZF_Name = New System.Windows.Forms.Label()
        Me.Lab_DSP_State = New System.Windows.Forms.Label()
        Me.Lab_Busy = New System.Windows.Forms.Label()
        Me.Lab_TransmitBusy = New System.Windows.Forms.Label()
        Me.Lab_Transmit = New System.Windows.Forms.Label()
        Me.Lab_Device_Name = New System.Windows.Forms.Label()
        Me.Panel_Control = New System.Windows.Forms.Panel()
        Me.ctlMeter = New TrxClient.ctlBar()
        Me.Lab_SWR_Skala = New System.Windows.Forms.Label()
        Me.Lab_SWR = New System.Windows.Forms.Label()
        Me.Lab_CTCSS = New System.Windows.Forms.Label()
        Me.Lab_OVF = New System.Windows.Forms.Label()
        Me.FreqVFO_B = New TrxClient.ctlFrequVFO_B()
        Me.FreqVFO_A = New TrxClient.ctlFreqVFO()
        Me.Lab_S = New System.Windows.Forms.Label()
        Me.Lab_HISWR = New System.Windows.Forms.Label()
        Me.Lab_SMeterSkala = New System.Windows.Forms.Label()
        Me.Btn_FocusPort = New System.Windows.Forms.Button()
        Me.Panel_Recorder = New System.Windows.Forms.Panel()
        Me.GBox_Recorder = New System.Windows.Forms.GroupBox()
        Me.Cmd_QsoList = New System.Windows.Forms.Button()
        Me.Cmd_RecQSO = New System.Windows.Forms.Button()
        Me.F6 = New System.Windows.Forms.Button()
        Me.F5 = New System.Windows.Forms.Button()
        Me.F4 = New System.Windows.Forms.Button()
        Me.F3 = New System.Windows.Forms.Button()
        Me.F2 = New System.Windows.Forms.Button()
        Me.F1 = New System.Windows.Forms.Button()
        Me.GBox_Antenne = New System.Windows.Forms.GroupBox()
        Me.ctlAntSelect = New TrxClient.ctlAntenneSelect()
        Me.Panel_Connect = New System.Windows.Forms.Panel()
        Me.Lab_CwSpeed = New System.Windows.Forms.Label()
        Me.GBox_Squeeze = New System.Windows.Forms.GroupBox()
        Me.prmCwSpeed = New TrxClient.ctlSliderV()
        Me.GBox_Meassages = New System.Windows.Forms.GroupBox()
        Me.RTBox = New System.Windows.Forms.RichTextBox()
        Me.GBox_Rotor = New System.Windows.Forms.GroupBox()
        Me.ctlRotor = New TrxClient.ctlRotor()
        Me.GBox_Mode = New System.Windows.Forms.GroupBox()
        Me.Btn_Mode = New System.Windows.Forms.Button()
        Me.RBtn_SWL = New System.Windows.Forms.RadioButton()
        Me.RBtn_Operator = New System.Windows.Forms.RadioButton()
        Me.GBox_User = New System.Windows.Forms.GroupBox()
        Me.LV_Connects = New TrxClient.frmTransceiver.ListViewEx()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainPanel.SuspendLayout()
        CType(Me.PB_StationImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_ControlOFF.SuspendLayout()
        Me.Panel_Control.SuspendLayout()
        Me.Panel_Recorder.SuspendLayout()
        Me.GBox_Recorder.SuspendLayout()
        Me.GBox_Antenne.SuspendLayout()
        Me.Panel_Connect.SuspendLayout()
        Me.GBox_Squeeze.SuspendLayout()
        Me.GBox_Meassages.SuspendLayout()
        Me.GBox_Rotor.SuspendLayout()
        Me.GBox_Mode.SuspendLayout()
        Me.GBox_User.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MainPanel.Controls.Add(Me.Cmd_RFLT)
        Me.MainPanel.Controls.Add(Me.Cmd_ZF_DOWN)
        Me.MainPanel.Controls.Add(Me.Cmd_ZF_UP)
        Me.MainPanel.Controls.Add(Me.PowerLabel)
        Me.MainPanel.Controls.Add(Me.Cmd_USB)
        Me.MainPanel.Controls.Add(Me.barPower)
        Me.MainPanel.Controls.Add(Me.prmPower)
        Me.MainPanel.Controls.Add(Me.Lab_IPO_State)
        Me.MainPanel.Controls.Add(Me.Lab_PowerName)
        Me.MainPanel.Controls.Add(Me.Lab_ATT_State)
        Me.MainPanel.Controls.Add(Me.Cmd_PA_Operate)
        Me.MainPanel.Controls.Add(Me.Cmd_Rufton)
        Me.MainPanel.Controls.Add(Me.Lab_WAIT)
        Me.MainPanel.Controls.Add(Me.Cmd_PTT)
        Me.MainPanel.Controls.Add(Me.Cmd_VOX)
        Me.MainPanel.Controls.Add(Me.Cmd_SK8)
        Me.MainPanel.Controls.Add(Me.Cmd_SK9)
        Me.MainPanel.Controls.Add(Me.Cmd_SK10)
        Me.MainPanel.Controls.Add(Me.Cmd_SK11)
        Me.MainPanel.Controls.Add(Me.Cmd_SK12)
        Me.MainPanel.Controls.Add(Me.Cmd_SK7)
        Me.MainPanel.Controls.Add(Me.Cmd_SK4)
        Me.MainPanel.Controls.Add(Me.Cmd_SK5)
        Me.MainPanel.Controls.Add(Me.Cmd_SK6)
        Me.MainPanel.Controls.Add(Me.Cmd_SK3)
        Me.MainPanel.Controls.Add(Me.Cmd_SK2)
        Me.MainPanel.Controls.Add(Me.Cmd_SK1)
        Me.MainPanel.Controls.Add(Me.Cmd_TUNER)
        Me.MainPanel.Controls.Add(Me.Cmd_QSPLIT)
        Me.MainPanel.Controls.Add(Me.Cmd_SPLIT)
        Me.MainPanel.Controls.Add(Me.Cmd_DNF)
        Me.MainPanel.Controls.Add(Me.Cmd_IPO)
        Me.MainPanel.Controls.Add(Me.Cmd_ATT)
        Me.MainPanel.Controls.Add(Me.Cmd_FM)
        Me.MainPanel.Controls.Add(Me.Cmd_AM)
        Me.MainPanel.Controls.Add(Me.Cmd_CW)
        Me.MainPanel.Controls.Add(Me.Cmd_LSB)
        Me.MainPanel.Controls.Add(Me.Cmd_VM)
        Me.MainPanel.Controls.Add(Me.Cmd_VFO_Copy)
        Me.MainPanel.Controls.Add(Me.Cmd_VFO_Change)
        Me.MainPanel.Controls.Add(Me.prmNB)
        Me.MainPanel.Controls.Add(Me.prmRF)
        Me.MainPanel.Controls.Add(Me.prmNR)
        Me.MainPanel.Controls.Add(Me.prmNF)
        Me.MainPanel.Controls.Add(Me.prmSQL)
        Me.MainPanel.Controls.Add(Me.prmRIT)
        Me.MainPanel.Controls.Add(Me.PB_StationImage)
        Me.MainPanel.Controls.Add(Me.ctlVFO_Wheel)
        Me.MainPanel.Controls.Add(Me.Lab_PA_Temp)
        Me.MainPanel.Controls.Add(Me.Lab_RoofingInfo)
        Me.MainPanel.Controls.Add(Me.Panel_ControlOFF)
        Me.MainPanel.Controls.Add(Me.Lab_ZF_Name)
        Me.MainPanel.Controls.Add(Me.Lab_DSP_State)
        Me.MainPanel.Controls.Add(Me.Lab_Busy)
        Me.MainPanel.Controls.Add(Me.Lab_TransmitBusy)
        Me.MainPanel.Controls.Add(Me.Lab_Transmit)
        Me.MainPanel.Controls.Add(Me.Lab_Device_Name)
        Me.MainPanel.Controls.Add(Me.Panel_Control)
        Me.MainPanel.Location = New System.Drawing.Point(-1, 2)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(1010, 503)
        Me.MainPanel.TabIndex = 0
        Me.MainPanel.Tag = ""
        '
        'Cmd_RFLT
        '
        Me.Cmd_RFLT.Active = False
        Me.Cmd_RFLT.ButtonText = "R.FL"
        Me.Cmd_RFLT.Enabled = False
        Me.Cmd_RFLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_RFLT.KeyCode = CType(0, UInteger)
        Me.Cmd_RFLT.Location = New System.Drawing.Point(611, 253)
        Me.Cmd_RFLT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_RFLT.Name = "Cmd_RFLT"
        Me.Cmd_RFLT.Size = New System.Drawing.Size(49, 21)
        Me.Cmd_RFLT.TabIndex = 241
        Me.Cmd_RFLT.Tag = "True"
        Me.Cmd_RFLT.Valid = False
        '
        'Cmd_ZF_DOWN
        '
        Me.Cmd_ZF_DOWN.Active = False
        Me.Cmd_ZF_DOWN.ButtonText = "<"
        Me.Cmd_ZF_DOWN.Enabled = False
        Me.Cmd_ZF_DOWN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_ZF_DOWN.KeyCode = CType(0, UInteger)
        Me.Cmd_ZF_DOWN.Location = New System.Drawing.Point(616, 297)
        Me.Cmd_ZF_DOWN.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_ZF_DOWN.Name = "Cmd_ZF_DOWN"
        Me.Cmd_ZF_DOWN.Size = New System.Drawing.Size(19, 21)
        Me.Cmd_ZF_DOWN.TabIndex = 240
        Me.Cmd_ZF_DOWN.Tag = "True"
        Me.Cmd_ZF_DOWN.Valid = False
        '
        'Cmd_ZF_UP
        '
        Me.Cmd_ZF_UP.Active = False
        Me.Cmd_ZF_UP.ButtonText = ">"
        Me.Cmd_ZF_UP.Enabled = False
        Me.Cmd_ZF_UP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_ZF_UP.KeyCode = CType(0, UInteger)
        Me.Cmd_ZF_UP.Location = New System.Drawing.Point(730, 297)
        Me.Cmd_ZF_UP.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_ZF_UP.Name = "Cmd_ZF_UP"
        Me.Cmd_ZF_UP.Size = New System.Drawing.Size(19, 21)
        Me.Cmd_ZF_UP.TabIndex = 239
        Me.Cmd_ZF_UP.Tag = "True"
        Me.Cmd_ZF_UP.Valid = False
        '
        'PowerLabel
        '
        Me.PowerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PowerLabel.ForeColor = System.Drawing.Color.White
        Me.PowerLabel.Format = "###0"
        Me.PowerLabel.Location = New System.Drawing.Point(11, 188)
        Me.PowerLabel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PowerLabel.Name = "PowerLabel"
        Me.PowerLabel.Size = New System.Drawing.Size(52, 20)
        Me.PowerLabel.TabIndex = 238
        Me.PowerLabel.Unit = "W"
        Me.PowerLabel.Valid = False
        Me.PowerLabel.Value = 100.0!
        '
        'Cmd_USB
        '
        Me.Cmd_USB.Active = False
        Me.Cmd_USB.ButtonText = "USB"
        Me.Cmd_USB.Enabled = False
        Me.Cmd_USB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_USB.KeyCode = CType(0, UInteger)
        Me.Cmd_USB.Location = New System.Drawing.Point(540, 65)
        Me.Cmd_USB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_USB.Name = "Cmd_USB"
        Me.Cmd_USB.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_USB.TabIndex = 237
        Me.Cmd_USB.Tag = "True"
        Me.Cmd_USB.Valid = False
        '
        'barPower
        '
        Me.barPower.BackColor = System.Drawing.Color.DarkGray
        Me.barPower.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.barPower.Location = New System.Drawing.Point(48, 50)
        Me.barPower.MaxValue = 100
        Me.barPower.MinValue = 0
        Me.barPower.Name = "barPower"
        Me.barPower.Orientation = TrxClient.ctlBar.eOrientation.vertical
        Me.barPower.PeakHoldTime = 800
        Me.barPower.Size = New System.Drawing.Size(9, 132)
        Me.barPower.TabIndex = 236
        Me.barPower.Valid = False
        Me.barPower.Value = 0
        '
        'prmPower
        '
        Me.prmPower.Enabled = False
        Me.prmPower.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmPower.LineColor2 = System.Drawing.Color.White
        Me.prmPower.Location = New System.Drawing.Point(21, 40)
        Me.prmPower.LockTime_In = 800
        Me.prmPower.LockTime_Out = 60
        Me.prmPower.MaxDisplay = 100.0!
        Me.prmPower.MaxValue = 100
        Me.prmPower.MinDisplay = 0.0!
        Me.prmPower.MinValue = 0
        Me.prmPower.MouseWheelChange = 1
        Me.prmPower.Name = "prmPower"
        Me.prmPower.Size = New System.Drawing.Size(22, 151)
        Me.prmPower.TabIndex = 233
        Me.prmPower.Valid = False
        Me.prmPower.Value = 0
        '
        'Lab_IPO_State
        '
        Me.Lab_IPO_State.BackColor = System.Drawing.Color.Transparent
        Me.Lab_IPO_State.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_IPO_State.ForeColor = System.Drawing.Color.White
        Me.Lab_IPO_State.Location = New System.Drawing.Point(194, 223)
        Me.Lab_IPO_State.Name = "Lab_IPO_State"
        Me.Lab_IPO_State.Size = New System.Drawing.Size(54, 15)
        Me.Lab_IPO_State.TabIndex = 55
        Me.Lab_IPO_State.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_IPO_State.Visible = False
        '
        'Lab_PowerName
        '
        Me.Lab_PowerName.AutoSize = True
        Me.Lab_PowerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_PowerName.ForeColor = System.Drawing.Color.White
        Me.Lab_PowerName.Location = New System.Drawing.Point(15, 28)
        Me.Lab_PowerName.Name = "Lab_PowerName"
        Me.Lab_PowerName.Size = New System.Drawing.Size(53, 13)
        Me.Lab_PowerName.TabIndex = 125
        Me.Lab_PowerName.Text = "POWER"
        '
        'Lab_ATT_State
        '
        Me.Lab_ATT_State.BackColor = System.Drawing.Color.Transparent
        Me.Lab_ATT_State.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ATT_State.ForeColor = System.Drawing.Color.White
        Me.Lab_ATT_State.Location = New System.Drawing.Point(127, 223)
        Me.Lab_ATT_State.Name = "Lab_ATT_State"
        Me.Lab_ATT_State.Size = New System.Drawing.Size(54, 15)
        Me.Lab_ATT_State.TabIndex = 54
        Me.Lab_ATT_State.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_ATT_State.Visible = False
        '
        'Cmd_PA_Operate
        '
        Me.Cmd_PA_Operate.Active = False
        Me.Cmd_PA_Operate.ButtonText = " PA  - - -"
        Me.Cmd_PA_Operate.Enabled = False
        Me.Cmd_PA_Operate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_PA_Operate.KeyCode = CType(0, UInteger)
        Me.Cmd_PA_Operate.Location = New System.Drawing.Point(12, 220)
        Me.Cmd_PA_Operate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_PA_Operate.Name = "Cmd_PA_Operate"
        Me.Cmd_PA_Operate.Size = New System.Drawing.Size(63, 21)
        Me.Cmd_PA_Operate.TabIndex = 232
        Me.Cmd_PA_Operate.Tag = "True"
        Me.Cmd_PA_Operate.Valid = False
        Me.Cmd_PA_Operate.Visible = False
        '
        'Cmd_Rufton
        '
        Me.Cmd_Rufton.Active = False
        Me.Cmd_Rufton.ButtonText = ""
        Me.Cmd_Rufton.Enabled = False
        Me.Cmd_Rufton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Rufton.KeyCode = CType(0, UInteger)
        Me.Cmd_Rufton.Location = New System.Drawing.Point(77, 260)
        Me.Cmd_Rufton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_Rufton.Name = "Cmd_Rufton"
        Me.Cmd_Rufton.Size = New System.Drawing.Size(15, 16)
        Me.Cmd_Rufton.TabIndex = 231
        Me.Cmd_Rufton.Tag = "True"
        Me.Cmd_Rufton.Valid = False
        '
        'Lab_WAIT
        '
        Me.Lab_WAIT.BackColor = System.Drawing.Color.Transparent
        Me.Lab_WAIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_WAIT.ForeColor = System.Drawing.Color.White
        Me.Lab_WAIT.Location = New System.Drawing.Point(464, 223)
        Me.Lab_WAIT.Name = "Lab_WAIT"
        Me.Lab_WAIT.Size = New System.Drawing.Size(54, 15)
        Me.Lab_WAIT.TabIndex = 48
        Me.Lab_WAIT.Text = "WAIT"
        Me.Lab_WAIT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_WAIT.Visible = False
        '
        'Cmd_PTT
        '
        Me.Cmd_PTT.Active = False
        Me.Cmd_PTT.AllowDrop = True
        Me.Cmd_PTT.ButtonText = "PTT"
        Me.Cmd_PTT.Enabled = False
        Me.Cmd_PTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_PTT.KeyCode = CType(0, UInteger)
        Me.Cmd_PTT.Location = New System.Drawing.Point(16, 251)
        Me.Cmd_PTT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_PTT.Name = "Cmd_PTT"
        Me.Cmd_PTT.Size = New System.Drawing.Size(53, 31)
        Me.Cmd_PTT.TabIndex = 230
        Me.Cmd_PTT.Tag = "True"
        Me.Cmd_PTT.Valid = False
        '
        'Cmd_VOX
        '
        Me.Cmd_VOX.Active = False
        Me.Cmd_VOX.ButtonText = "VOX"
        Me.Cmd_VOX.Enabled = False
        Me.Cmd_VOX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_VOX.KeyCode = CType(0, UInteger)
        Me.Cmd_VOX.Location = New System.Drawing.Point(540, 230)
        Me.Cmd_VOX.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_VOX.Name = "Cmd_VOX"
        Me.Cmd_VOX.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_VOX.TabIndex = 229
        Me.Cmd_VOX.Valid = True
        '
        'Cmd_SK8
        '
        Me.Cmd_SK8.Active = False
        Me.Cmd_SK8.ButtonText = ""
        Me.Cmd_SK8.Enabled = False
        Me.Cmd_SK8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK8.KeyCode = CType(0, UInteger)
        Me.Cmd_SK8.Location = New System.Drawing.Point(338, 293)
        Me.Cmd_SK8.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK8.Name = "Cmd_SK8"
        Me.Cmd_SK8.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK8.TabIndex = 228
        Me.Cmd_SK8.Tag = "False"
        Me.Cmd_SK8.Valid = False
        '
        'Cmd_SK9
        '
        Me.Cmd_SK9.Active = False
        Me.Cmd_SK9.ButtonText = ""
        Me.Cmd_SK9.Enabled = False
        Me.Cmd_SK9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK9.KeyCode = CType(0, UInteger)
        Me.Cmd_SK9.Location = New System.Drawing.Point(383, 293)
        Me.Cmd_SK9.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK9.Name = "Cmd_SK9"
        Me.Cmd_SK9.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK9.TabIndex = 227
        Me.Cmd_SK9.Tag = "False"
        Me.Cmd_SK9.Valid = False
        '
        'Cmd_SK10
        '
        Me.Cmd_SK10.Active = False
        Me.Cmd_SK10.ButtonText = ""
        Me.Cmd_SK10.Enabled = False
        Me.Cmd_SK10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK10.KeyCode = CType(0, UInteger)
        Me.Cmd_SK10.Location = New System.Drawing.Point(428, 293)
        Me.Cmd_SK10.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK10.Name = "Cmd_SK10"
        Me.Cmd_SK10.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK10.TabIndex = 226
        Me.Cmd_SK10.Tag = "False"
        Me.Cmd_SK10.Valid = False
        '
        'Cmd_SK11
        '
        Me.Cmd_SK11.Active = False
        Me.Cmd_SK11.ButtonText = ""
        Me.Cmd_SK11.Enabled = False
        Me.Cmd_SK11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK11.KeyCode = CType(0, UInteger)
        Me.Cmd_SK11.Location = New System.Drawing.Point(473, 293)
        Me.Cmd_SK11.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK11.Name = "Cmd_SK11"
        Me.Cmd_SK11.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK11.TabIndex = 225
        Me.Cmd_SK11.Tag = "False"
        Me.Cmd_SK11.Valid = False
        '
        'Cmd_SK12
        '
        Me.Cmd_SK12.Active = False
        Me.Cmd_SK12.ButtonText = ""
        Me.Cmd_SK12.Enabled = False
        Me.Cmd_SK12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK12.KeyCode = CType(0, UInteger)
        Me.Cmd_SK12.Location = New System.Drawing.Point(518, 293)
        Me.Cmd_SK12.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK12.Name = "Cmd_SK12"
        Me.Cmd_SK12.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK12.TabIndex = 224
        Me.Cmd_SK12.Tag = "False"
        Me.Cmd_SK12.Valid = False
        '
        'Cmd_SK7
        '
        Me.Cmd_SK7.Active = False
        Me.Cmd_SK7.ButtonText = ""
        Me.Cmd_SK7.Enabled = False
        Me.Cmd_SK7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK7.KeyCode = CType(0, UInteger)
        Me.Cmd_SK7.Location = New System.Drawing.Point(293, 293)
        Me.Cmd_SK7.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK7.Name = "Cmd_SK7"
        Me.Cmd_SK7.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK7.TabIndex = 223
        Me.Cmd_SK7.Tag = "False"
        Me.Cmd_SK7.Valid = False
        '
        'Cmd_SK4
        '
        Me.Cmd_SK4.Active = False
        Me.Cmd_SK4.ButtonText = ""
        Me.Cmd_SK4.Enabled = False
        Me.Cmd_SK4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK4.KeyCode = CType(0, UInteger)
        Me.Cmd_SK4.Location = New System.Drawing.Point(158, 293)
        Me.Cmd_SK4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK4.Name = "Cmd_SK4"
        Me.Cmd_SK4.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK4.TabIndex = 222
        Me.Cmd_SK4.Tag = "False"
        Me.Cmd_SK4.Valid = False
        '
        'Cmd_SK5
        '
        Me.Cmd_SK5.Active = False
        Me.Cmd_SK5.ButtonText = ""
        Me.Cmd_SK5.Enabled = False
        Me.Cmd_SK5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK5.KeyCode = CType(0, UInteger)
        Me.Cmd_SK5.Location = New System.Drawing.Point(203, 293)
        Me.Cmd_SK5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK5.Name = "Cmd_SK5"
        Me.Cmd_SK5.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK5.TabIndex = 221
        Me.Cmd_SK5.Tag = "False"
        Me.Cmd_SK5.Valid = False
        '
        'Cmd_SK6
        '
        Me.Cmd_SK6.Active = False
        Me.Cmd_SK6.ButtonText = ""
        Me.Cmd_SK6.Enabled = False
        Me.Cmd_SK6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK6.KeyCode = CType(0, UInteger)
        Me.Cmd_SK6.Location = New System.Drawing.Point(248, 293)
        Me.Cmd_SK6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK6.Name = "Cmd_SK6"
        Me.Cmd_SK6.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK6.TabIndex = 220
        Me.Cmd_SK6.Tag = "False"
        Me.Cmd_SK6.Valid = False
        '
        'Cmd_SK3
        '
        Me.Cmd_SK3.Active = False
        Me.Cmd_SK3.ButtonText = ""
        Me.Cmd_SK3.Enabled = False
        Me.Cmd_SK3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK3.KeyCode = CType(0, UInteger)
        Me.Cmd_SK3.Location = New System.Drawing.Point(113, 293)
        Me.Cmd_SK3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK3.Name = "Cmd_SK3"
        Me.Cmd_SK3.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK3.TabIndex = 219
        Me.Cmd_SK3.Tag = "False"
        Me.Cmd_SK3.Valid = False
        '
        'Cmd_SK2
        '
        Me.Cmd_SK2.Active = False
        Me.Cmd_SK2.ButtonText = ""
        Me.Cmd_SK2.Enabled = False
        Me.Cmd_SK2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK2.KeyCode = CType(0, UInteger)
        Me.Cmd_SK2.Location = New System.Drawing.Point(68, 293)
        Me.Cmd_SK2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK2.Name = "Cmd_SK2"
        Me.Cmd_SK2.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK2.TabIndex = 218
        Me.Cmd_SK2.Tag = "False"
        Me.Cmd_SK2.Valid = False
        '
        'Cmd_SK1
        '
        Me.Cmd_SK1.Active = False
        Me.Cmd_SK1.ButtonText = ""
        Me.Cmd_SK1.Enabled = False
        Me.Cmd_SK1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SK1.KeyCode = CType(0, UInteger)
        Me.Cmd_SK1.Location = New System.Drawing.Point(23, 293)
        Me.Cmd_SK1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SK1.Name = "Cmd_SK1"
        Me.Cmd_SK1.Size = New System.Drawing.Size(41, 23)
        Me.Cmd_SK1.TabIndex = 217
        Me.Cmd_SK1.Tag = "False"
        Me.Cmd_SK1.Valid = False
        '
        'Cmd_TUNER
        '
        Me.Cmd_TUNER.Active = False
        Me.Cmd_TUNER.ButtonText = "Tuner"
        Me.Cmd_TUNER.Enabled = False
        Me.Cmd_TUNER.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_TUNER.KeyCode = CType(0, UInteger)
        Me.Cmd_TUNER.Location = New System.Drawing.Point(464, 245)
        Me.Cmd_TUNER.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_TUNER.Name = "Cmd_TUNER"
        Me.Cmd_TUNER.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_TUNER.TabIndex = 216
        Me.Cmd_TUNER.Tag = "True"
        Me.Cmd_TUNER.Valid = False
        '
        'Cmd_QSPLIT
        '
        Me.Cmd_QSPLIT.Active = False
        Me.Cmd_QSPLIT.ButtonText = "Q-Split"
        Me.Cmd_QSPLIT.Enabled = False
        Me.Cmd_QSPLIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_QSPLIT.KeyCode = CType(0, UInteger)
        Me.Cmd_QSPLIT.Location = New System.Drawing.Point(397, 245)
        Me.Cmd_QSPLIT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_QSPLIT.Name = "Cmd_QSPLIT"
        Me.Cmd_QSPLIT.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_QSPLIT.TabIndex = 215
        Me.Cmd_QSPLIT.Tag = "True"
        Me.Cmd_QSPLIT.Valid = False
        '
        'Cmd_SPLIT
        '
        Me.Cmd_SPLIT.Active = False
        Me.Cmd_SPLIT.ButtonText = "Split"
        Me.Cmd_SPLIT.Enabled = False
        Me.Cmd_SPLIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SPLIT.KeyCode = CType(0, UInteger)
        Me.Cmd_SPLIT.Location = New System.Drawing.Point(330, 245)
        Me.Cmd_SPLIT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_SPLIT.Name = "Cmd_SPLIT"
        Me.Cmd_SPLIT.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_SPLIT.TabIndex = 214
        Me.Cmd_SPLIT.Tag = "True"
        Me.Cmd_SPLIT.Valid = False
        '
        'Cmd_DNF
        '
        Me.Cmd_DNF.Active = False
        Me.Cmd_DNF.ButtonText = "DNF"
        Me.Cmd_DNF.Enabled = False
        Me.Cmd_DNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_DNF.KeyCode = CType(0, UInteger)
        Me.Cmd_DNF.Location = New System.Drawing.Point(263, 245)
        Me.Cmd_DNF.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_DNF.Name = "Cmd_DNF"
        Me.Cmd_DNF.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_DNF.TabIndex = 213
        Me.Cmd_DNF.Tag = "True"
        Me.Cmd_DNF.Valid = False
        '
        'Cmd_IPO
        '
        Me.Cmd_IPO.Active = False
        Me.Cmd_IPO.ButtonText = "P.AMP"
        Me.Cmd_IPO.Enabled = False
        Me.Cmd_IPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_IPO.KeyCode = CType(0, UInteger)
        Me.Cmd_IPO.Location = New System.Drawing.Point(196, 245)
        Me.Cmd_IPO.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_IPO.Name = "Cmd_IPO"
        Me.Cmd_IPO.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_IPO.TabIndex = 212
        Me.Cmd_IPO.Tag = "True"
        Me.Cmd_IPO.Valid = False
        '
        'Cmd_ATT
        '
        Me.Cmd_ATT.Active = False
        Me.Cmd_ATT.ButtonText = "ATT"
        Me.Cmd_ATT.Enabled = False
        Me.Cmd_ATT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_ATT.KeyCode = CType(0, UInteger)
        Me.Cmd_ATT.Location = New System.Drawing.Point(129, 245)
        Me.Cmd_ATT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_ATT.Name = "Cmd_ATT"
        Me.Cmd_ATT.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_ATT.TabIndex = 211
        Me.Cmd_ATT.Tag = "True"
        Me.Cmd_ATT.Valid = False
        '
        'Cmd_FM
        '
        Me.Cmd_FM.Active = False
        Me.Cmd_FM.ButtonText = "FM"
        Me.Cmd_FM.Enabled = False
        Me.Cmd_FM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_FM.KeyCode = CType(0, UInteger)
        Me.Cmd_FM.Location = New System.Drawing.Point(540, 153)
        Me.Cmd_FM.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_FM.Name = "Cmd_FM"
        Me.Cmd_FM.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_FM.TabIndex = 210
        Me.Cmd_FM.Tag = "True"
        Me.Cmd_FM.Valid = False
        '
        'Cmd_AM
        '
        Me.Cmd_AM.Active = False
        Me.Cmd_AM.ButtonText = "AM"
        Me.Cmd_AM.Enabled = False
        Me.Cmd_AM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_AM.KeyCode = CType(0, UInteger)
        Me.Cmd_AM.Location = New System.Drawing.Point(540, 183)
        Me.Cmd_AM.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_AM.Name = "Cmd_AM"
        Me.Cmd_AM.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_AM.TabIndex = 209
        Me.Cmd_AM.Tag = "True"
        Me.Cmd_AM.Valid = False
        '
        'Cmd_CW
        '
        Me.Cmd_CW.Active = False
        Me.Cmd_CW.ButtonText = "CW"
        Me.Cmd_CW.Enabled = False
        Me.Cmd_CW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_CW.KeyCode = CType(0, UInteger)
        Me.Cmd_CW.Location = New System.Drawing.Point(540, 123)
        Me.Cmd_CW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_CW.Name = "Cmd_CW"
        Me.Cmd_CW.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_CW.TabIndex = 208
        Me.Cmd_CW.Tag = "True"
        Me.Cmd_CW.Valid = False
        '
        'Cmd_LSB
        '
        Me.Cmd_LSB.Active = False
        Me.Cmd_LSB.ButtonText = "LSB"
        Me.Cmd_LSB.Enabled = False
        Me.Cmd_LSB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_LSB.KeyCode = CType(0, UInteger)
        Me.Cmd_LSB.Location = New System.Drawing.Point(540, 94)
        Me.Cmd_LSB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_LSB.Name = "Cmd_LSB"
        Me.Cmd_LSB.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_LSB.TabIndex = 207
        Me.Cmd_LSB.Tag = "True"
        Me.Cmd_LSB.Valid = False
        '
        'Cmd_VM
        '
        Me.Cmd_VM.Active = False
        Me.Cmd_VM.ButtonText = "V / M"
        Me.Cmd_VM.Enabled = False
        Me.Cmd_VM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_VM.KeyCode = CType(0, UInteger)
        Me.Cmd_VM.Location = New System.Drawing.Point(723, 54)
        Me.Cmd_VM.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_VM.Name = "Cmd_VM"
        Me.Cmd_VM.Size = New System.Drawing.Size(39, 21)
        Me.Cmd_VM.TabIndex = 206
        Me.Cmd_VM.Tag = "True"
        Me.Cmd_VM.Valid = False
        '
        'Cmd_VFO_Copy
        '
        Me.Cmd_VFO_Copy.Active = False
        Me.Cmd_VFO_Copy.ButtonText = "A -> B"
        Me.Cmd_VFO_Copy.Enabled = False
        Me.Cmd_VFO_Copy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_VFO_Copy.KeyCode = CType(0, UInteger)
        Me.Cmd_VFO_Copy.Location = New System.Drawing.Point(665, 54)
        Me.Cmd_VFO_Copy.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_VFO_Copy.Name = "Cmd_VFO_Copy"
        Me.Cmd_VFO_Copy.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_VFO_Copy.TabIndex = 205
        Me.Cmd_VFO_Copy.Tag = "True"
        Me.Cmd_VFO_Copy.Valid = False
        '
        'Cmd_VFO_Change
        '
        Me.Cmd_VFO_Change.Active = False
        Me.Cmd_VFO_Change.ButtonText = "A <> B"
        Me.Cmd_VFO_Change.Enabled = False
        Me.Cmd_VFO_Change.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_VFO_Change.KeyCode = CType(0, UInteger)
        Me.Cmd_VFO_Change.Location = New System.Drawing.Point(607, 54)
        Me.Cmd_VFO_Change.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cmd_VFO_Change.Name = "Cmd_VFO_Change"
        Me.Cmd_VFO_Change.Size = New System.Drawing.Size(50, 21)
        Me.Cmd_VFO_Change.TabIndex = 204
        Me.Cmd_VFO_Change.Tag = "True"
        Me.Cmd_VFO_Change.Valid = False
        '
        'prmNB
        '
        Me.prmNB.Active = False
        Me.prmNB.Button = True
        Me.prmNB.DataCode = CType(0, UInteger)
        Me.prmNB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmNB.Format = "##0"
        Me.prmNB.KeyCode = CType(0, UInteger)
        Me.prmNB.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmNB.LineColor2 = System.Drawing.Color.White
        Me.prmNB.Location = New System.Drawing.Point(773, 160)
        Me.prmNB.LockTime_In = 800
        Me.prmNB.LockTime_Out = 60
        Me.prmNB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmNB.MaxDisplay = 100.0!
        Me.prmNB.MaxValue = 255
        Me.prmNB.MinDisplay = 0.0!
        Me.prmNB.MinValue = 0
        Me.prmNB.MouseWheelChange = 5
        Me.prmNB.Name = "prmNB"
        Me.prmNB.ParameterName = "NB"
        Me.prmNB.Size = New System.Drawing.Size(234, 21)
        Me.prmNB.TabIndex = 203
        Me.prmNB.Tag = "True"
        Me.prmNB.Unit = "%"
        Me.prmNB.Valid = False
        Me.prmNB.Value = 0
        '
        'prmRF
        '
        Me.prmRF.Active = False
        Me.prmRF.Button = False
        Me.prmRF.DataCode = CType(0, UInteger)
        Me.prmRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmRF.Format = "##0"
        Me.prmRF.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.prmRF.KeyCode = CType(0, UInteger)
        Me.prmRF.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmRF.LineColor2 = System.Drawing.Color.White
        Me.prmRF.Location = New System.Drawing.Point(773, 77)
        Me.prmRF.LockTime_In = 800
        Me.prmRF.LockTime_Out = 60
        Me.prmRF.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmRF.MaxDisplay = 100.0!
        Me.prmRF.MaxValue = 255
        Me.prmRF.MinDisplay = 0.0!
        Me.prmRF.MinValue = 0
        Me.prmRF.MouseWheelChange = 5
        Me.prmRF.Name = "prmRF"
        Me.prmRF.ParameterName = "RF"
        Me.prmRF.Size = New System.Drawing.Size(234, 19)
        Me.prmRF.TabIndex = 202
        Me.prmRF.Tag = "True"
        Me.prmRF.Unit = "%"
        Me.prmRF.Valid = False
        Me.prmRF.Value = 0
        '
        'prmNR
        '
        Me.prmNR.Active = False
        Me.prmNR.Button = True
        Me.prmNR.DataCode = CType(0, UInteger)
        Me.prmNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmNR.Format = "##0"
        Me.prmNR.KeyCode = CType(0, UInteger)
        Me.prmNR.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmNR.LineColor2 = System.Drawing.Color.White
        Me.prmNR.Location = New System.Drawing.Point(772, 188)
        Me.prmNR.LockTime_In = 800
        Me.prmNR.LockTime_Out = 60
        Me.prmNR.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmNR.MaxDisplay = 100.0!
        Me.prmNR.MaxValue = 255
        Me.prmNR.MinDisplay = 0.0!
        Me.prmNR.MinValue = 0
        Me.prmNR.MouseWheelChange = 5
        Me.prmNR.Name = "prmNR"
        Me.prmNR.ParameterName = "NR"
        Me.prmNR.Size = New System.Drawing.Size(234, 21)
        Me.prmNR.TabIndex = 201
        Me.prmNR.Tag = "True"
        Me.prmNR.Unit = "%"
        Me.prmNR.Valid = False
        Me.prmNR.Value = 0
        '
        'prmNF
        '
        Me.prmNF.Active = False
        Me.prmNF.Button = True
        Me.prmNF.DataCode = CType(0, UInteger)
        Me.prmNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmNF.Format = "###0"
        Me.prmNF.KeyCode = CType(0, UInteger)
        Me.prmNF.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmNF.LineColor2 = System.Drawing.Color.DarkGray
        Me.prmNF.Location = New System.Drawing.Point(773, 216)
        Me.prmNF.LockTime_In = 800
        Me.prmNF.LockTime_Out = 60
        Me.prmNF.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmNF.MaxDisplay = 1500.0!
        Me.prmNF.MaxValue = 300
        Me.prmNF.MinDisplay = -1500.0!
        Me.prmNF.MinValue = 0
        Me.prmNF.MouseWheelChange = 1
        Me.prmNF.Name = "prmNF"
        Me.prmNF.ParameterName = "NF"
        Me.prmNF.Size = New System.Drawing.Size(234, 21)
        Me.prmNF.TabIndex = 200
        Me.prmNF.Tag = "True"
        Me.prmNF.Unit = "Hz"
        Me.prmNF.Valid = False
        Me.prmNF.Value = 150
        '
        'prmSQL
        '
        Me.prmSQL.Active = False
        Me.prmSQL.Button = False
        Me.prmSQL.DataCode = CType(0, UInteger)
        Me.prmSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmSQL.Format = "##0"
        Me.prmSQL.KeyCode = CType(0, UInteger)
        Me.prmSQL.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmSQL.LineColor2 = System.Drawing.Color.White
        Me.prmSQL.Location = New System.Drawing.Point(773, 103)
        Me.prmSQL.LockTime_In = 800
        Me.prmSQL.LockTime_Out = 60
        Me.prmSQL.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmSQL.MaxDisplay = 100.0!
        Me.prmSQL.MaxValue = 255
        Me.prmSQL.MinDisplay = 0.0!
        Me.prmSQL.MinValue = 0
        Me.prmSQL.MouseWheelChange = 5
        Me.prmSQL.Name = "prmSQL"
        Me.prmSQL.ParameterName = "SQL"
        Me.prmSQL.Size = New System.Drawing.Size(234, 19)
        Me.prmSQL.TabIndex = 199
        Me.prmSQL.Tag = "True"
        Me.prmSQL.Unit = "%"
        Me.prmSQL.Valid = False
        Me.prmSQL.Value = 0
        '
        'prmRIT
        '
        Me.prmRIT.Active = False
        Me.prmRIT.Button = True
        Me.prmRIT.DataCode = CType(0, UInteger)
        Me.prmRIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmRIT.Format = "0.00"
        Me.prmRIT.KeyCode = CType(0, UInteger)
        Me.prmRIT.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmRIT.LineColor2 = System.Drawing.Color.DarkGray
        Me.prmRIT.Location = New System.Drawing.Point(773, 132)
        Me.prmRIT.LockTime_In = 800
        Me.prmRIT.LockTime_Out = 60
        Me.prmRIT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmRIT.MaxDisplay = 1.0!
        Me.prmRIT.MaxValue = 1000
        Me.prmRIT.MinDisplay = -1.0!
        Me.prmRIT.MinValue = -1000
        Me.prmRIT.MouseWheelChange = 10
        Me.prmRIT.Name = "prmRIT"
        Me.prmRIT.ParameterName = "RIT"
        Me.prmRIT.Size = New System.Drawing.Size(234, 21)
        Me.prmRIT.TabIndex = 198
        Me.prmRIT.Tag = "True"
        Me.prmRIT.Unit = "kHz"
        Me.prmRIT.Valid = False
        Me.prmRIT.Value = 0
        '
        'PB_StationImage
        '
        Me.PB_StationImage.Location = New System.Drawing.Point(90, 5)
        Me.PB_StationImage.Name = "PB_StationImage"
        Me.PB_StationImage.Size = New System.Drawing.Size(76, 40)
        Me.PB_StationImage.TabIndex = 197
        Me.PB_StationImage.TabStop = False
        '
        'ctlVFO_Wheel
        '
        Me.ctlVFO_Wheel.Enabled = False
        Me.ctlVFO_Wheel.fDelta = CType(300, Long)
        Me.ctlVFO_Wheel.Location = New System.Drawing.Point(607, 86)
        Me.ctlVFO_Wheel.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlVFO_Wheel.Name = "ctlVFO_Wheel"
        Me.ctlVFO_Wheel.Size = New System.Drawing.Size(150, 150)
        Me.ctlVFO_Wheel.TabIndex = 3
        '
        'Lab_PA_Temp
        '
        Me.Lab_PA_Temp.BackColor = System.Drawing.Color.Transparent
        Me.Lab_PA_Temp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_PA_Temp.ForeColor = System.Drawing.Color.White
        Me.Lab_PA_Temp.Location = New System.Drawing.Point(79, 223)
        Me.Lab_PA_Temp.Name = "Lab_PA_Temp"
        Me.Lab_PA_Temp.Size = New System.Drawing.Size(40, 15)
        Me.Lab_PA_Temp.TabIndex = 192
        Me.Lab_PA_Temp.Text = "0 °C"
        Me.Lab_PA_Temp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lab_PA_Temp.Visible = False
        '
        'Lab_RoofingInfo
        '
        Me.Lab_RoofingInfo.BackColor = System.Drawing.Color.Gray
        Me.Lab_RoofingInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_RoofingInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RoofingInfo.Location = New System.Drawing.Point(667, 256)
        Me.Lab_RoofingInfo.Name = "Lab_RoofingInfo"
        Me.Lab_RoofingInfo.Size = New System.Drawing.Size(81, 15)
        Me.Lab_RoofingInfo.TabIndex = 179
        Me.Lab_RoofingInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_ControlOFF
        '
        Me.Panel_ControlOFF.BackColor = System.Drawing.Color.Gray
        Me.Panel_ControlOFF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_ControlOFF.Controls.Add(Me.Lab_StartPhase2)
        Me.Panel_ControlOFF.Controls.Add(Me.Lab_StartPhase1)
        Me.Panel_ControlOFF.Location = New System.Drawing.Point(84, 53)
        Me.Panel_ControlOFF.Name = "Panel_ControlOFF"
        Me.Panel_ControlOFF.Size = New System.Drawing.Size(442, 11)
        Me.Panel_ControlOFF.TabIndex = 141
        '
        'Lab_StartPhase2
        '
        Me.Lab_StartPhase2.BackColor = System.Drawing.Color.Transparent
        Me.Lab_StartPhase2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_StartPhase2.ForeColor = System.Drawing.Color.White
        Me.Lab_StartPhase2.Location = New System.Drawing.Point(317, 64)
        Me.Lab_StartPhase2.Name = "Lab_StartPhase2"
        Me.Lab_StartPhase2.Size = New System.Drawing.Size(58, 28)
        Me.Lab_StartPhase2.TabIndex = 1
        Me.Lab_StartPhase2.Text = ". . ."
        Me.Lab_StartPhase2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lab_StartPhase2.Visible = False
        '
        'Lab_StartPhase1
        '
        Me.Lab_StartPhase1.BackColor = System.Drawing.Color.Transparent
        Me.Lab_StartPhase1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_StartPhase1.ForeColor = System.Drawing.Color.White
        Me.Lab_StartPhase1.Location = New System.Drawing.Point(28, 64)
        Me.Lab_StartPhase1.Name = "Lab_StartPhase1"
        Me.Lab_StartPhase1.Size = New System.Drawing.Size(290, 28)
        Me.Lab_StartPhase1.TabIndex = 0
        Me.Lab_StartPhase1.Text = "Station wird gestartet"
        Me.Lab_StartPhase1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lab_StartPhase1.Visible = False
        '
        'Lab_ZF_Name
        '
        Me.Lab_ZF_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ZF_Name.ForeColor = System.Drawing.Color.White
        Me.Lab_ZF_Name.Location = New System.Drawing.Point(656, 282)
        Me.Lab_ZF_Name.Name = "Lab_ZF_Name"
        Me.Lab_ZF_Name.Size = New System.Drawing.Size(54, 13)
        Me.Lab_ZF_Name.TabIndex = 172
        Me.Lab_ZF_Name.Text = "ZF Filter"
        Me.Lab_ZF_Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_DSP_State
        '
        Me.Lab_DSP_State.BackColor = System.Drawing.Color.Gray
        Me.Lab_DSP_State.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_DSP_State.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_DSP_State.Location = New System.Drawing.Point(642, 300)
        Me.Lab_DSP_State.Name = "Lab_DSP_State"
        Me.Lab_DSP_State.Size = New System.Drawing.Size(81, 15)
        Me.Lab_DSP_State.TabIndex = 171
        Me.Lab_DSP_State.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Busy
        '
        Me.Lab_Busy.AutoSize = True
        Me.Lab_Busy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Busy.ForeColor = System.Drawing.Color.White
        Me.Lab_Busy.Location = New System.Drawing.Point(705, 19)
        Me.Lab_Busy.Name = "Lab_Busy"
        Me.Lab_Busy.Size = New System.Drawing.Size(40, 13)
        Me.Lab_Busy.TabIndex = 170
        Me.Lab_Busy.Text = "BUSY"
        '
        'Lab_TransmitBusy
        '
        Me.Lab_TransmitBusy.BackColor = System.Drawing.Color.Gray
        Me.Lab_TransmitBusy.Location = New System.Drawing.Point(689, 18)
        Me.Lab_TransmitBusy.Name = "Lab_TransmitBusy"
        Me.Lab_TransmitBusy.Size = New System.Drawing.Size(6, 16)
        Me.Lab_TransmitBusy.TabIndex = 139
        '
        'Lab_Transmit
        '
        Me.Lab_Transmit.AutoSize = True
        Me.Lab_Transmit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Transmit.ForeColor = System.Drawing.Color.White
        Me.Lab_Transmit.Location = New System.Drawing.Point(610, 19)
        Me.Lab_Transmit.Name = "Lab_Transmit"
        Me.Lab_Transmit.Size = New System.Drawing.Size(71, 13)
        Me.Lab_Transmit.TabIndex = 124
        Me.Lab_Transmit.Text = "TRANSMIT"
        '
        'Lab_Device_Name
        '
        Me.Lab_Device_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Device_Name.ForeColor = System.Drawing.Color.White
        Me.Lab_Device_Name.Location = New System.Drawing.Point(193, 20)
        Me.Lab_Device_Name.Name = "Lab_Device_Name"
        Me.Lab_Device_Name.Size = New System.Drawing.Size(321, 24)
        Me.Lab_Device_Name.TabIndex = 122
        Me.Lab_Device_Name.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lab_Device_Name.Visible = False
        '
        'Panel_Control
        '
        Me.Panel_Control.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel_Control.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Control.Controls.Add(Me.ctlMeter)
        Me.Panel_Control.Controls.Add(Me.Lab_SWR_Skala)
        Me.Panel_Control.Controls.Add(Me.Lab_SWR)
        Me.Panel_Control.Controls.Add(Me.Lab_CTCSS)
        Me.Panel_Control.Controls.Add(Me.Lab_OVF)
        Me.Panel_Control.Controls.Add(Me.FreqVFO_B)
        Me.Panel_Control.Controls.Add(Me.FreqVFO_A)
        Me.Panel_Control.Controls.Add(Me.Lab_S)
        Me.Panel_Control.Controls.Add(Me.Lab_HISWR)
        Me.Panel_Control.Controls.Add(Me.Lab_SMeterSkala)
        Me.Panel_Control.ForeColor = System.Drawing.Color.Black
        Me.Panel_Control.Location = New System.Drawing.Point(83, 52)
        Me.Panel_Control.Name = "Panel_Control"
        Me.Panel_Control.Size = New System.Drawing.Size(443, 163)
        Me.Panel_Control.TabIndex = 100
        '
        'ctlMeter
        '
        Me.ctlMeter.BackColor = System.Drawing.Color.Transparent
        Me.ctlMeter.Location = New System.Drawing.Point(95, 132)
        Me.ctlMeter.MaxValue = 255
        Me.ctlMeter.MinValue = 0
        Me.ctlMeter.Name = "ctlMeter"
        Me.ctlMeter.Orientation = TrxClient.ctlBar.eOrientation.horizontal
        Me.ctlMeter.PeakHoldTime = 0
        Me.ctlMeter.Size = New System.Drawing.Size(255, 5)
        Me.ctlMeter.TabIndex = 65
        Me.ctlMeter.Valid = False
        Me.ctlMeter.Value = 120
        '
        'Lab_SWR_Skala
        '
        Me.Lab_SWR_Skala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_SWR_Skala.ForeColor = System.Drawing.Color.Gray
        Me.Lab_SWR_Skala.Location = New System.Drawing.Point(89, 139)
        Me.Lab_SWR_Skala.Name = "Lab_SWR_Skala"
        Me.Lab_SWR_Skala.Size = New System.Drawing.Size(287, 15)
        Me.Lab_SWR_Skala.TabIndex = 64
        Me.Lab_SWR_Skala.Text = "1               1.5        2             3               oo     "
        Me.Lab_SWR_Skala.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_SWR
        '
        Me.Lab_SWR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_SWR.ForeColor = System.Drawing.Color.Gray
        Me.Lab_SWR.Location = New System.Drawing.Point(48, 138)
        Me.Lab_SWR.Name = "Lab_SWR"
        Me.Lab_SWR.Size = New System.Drawing.Size(38, 15)
        Me.Lab_SWR.TabIndex = 63
        Me.Lab_SWR.Text = "SWR"
        Me.Lab_SWR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_CTCSS
        '
        Me.Lab_CTCSS.BackColor = System.Drawing.Color.Transparent
        Me.Lab_CTCSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CTCSS.Location = New System.Drawing.Point(382, 103)
        Me.Lab_CTCSS.Name = "Lab_CTCSS"
        Me.Lab_CTCSS.Size = New System.Drawing.Size(50, 15)
        Me.Lab_CTCSS.TabIndex = 61
        Me.Lab_CTCSS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lab_OVF
        '
        Me.Lab_OVF.BackColor = System.Drawing.Color.Black
        Me.Lab_OVF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_OVF.ForeColor = System.Drawing.Color.Red
        Me.Lab_OVF.Location = New System.Drawing.Point(254, 13)
        Me.Lab_OVF.Name = "Lab_OVF"
        Me.Lab_OVF.Size = New System.Drawing.Size(36, 15)
        Me.Lab_OVF.TabIndex = 60
        Me.Lab_OVF.Text = "OVF"
        Me.Lab_OVF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_OVF.Visible = False
        '
        'FreqVFO_B
        '
        Me.FreqVFO_B.BackColor = System.Drawing.Color.Transparent
        Me.FreqVFO_B.Data = CType(0, Long)
        Me.FreqVFO_B.Location = New System.Drawing.Point(4, 17)
        Me.FreqVFO_B.Margin = New System.Windows.Forms.Padding(4)
        Me.FreqVFO_B.Name = "FreqVFO_B"
        Me.FreqVFO_B.Size = New System.Drawing.Size(134, 20)
        Me.FreqVFO_B.TabIndex = 59
        '
        'FreqVFO_A
        '
        Me.FreqVFO_A.BackColor = System.Drawing.Color.Transparent
        Me.FreqVFO_A.Data = CType(0, Long)
        Me.FreqVFO_A.DigitBackColor = System.Drawing.Color.Transparent
        Me.FreqVFO_A.DigitSelectColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FreqVFO_A.EnableMouseWheel = False
        Me.FreqVFO_A.Location = New System.Drawing.Point(41, 52)
        Me.FreqVFO_A.Margin = New System.Windows.Forms.Padding(4)
        Me.FreqVFO_A.Name = "FreqVFO_A"
        Me.FreqVFO_A.Size = New System.Drawing.Size(380, 46)
        Me.FreqVFO_A.TabIndex = 53
        '
        'Lab_S
        '
        Me.Lab_S.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_S.Location = New System.Drawing.Point(68, 113)
        Me.Lab_S.Name = "Lab_S"
        Me.Lab_S.Size = New System.Drawing.Size(17, 15)
        Me.Lab_S.TabIndex = 51
        Me.Lab_S.Text = "S"
        Me.Lab_S.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_HISWR
        '
        Me.Lab_HISWR.BackColor = System.Drawing.Color.Transparent
        Me.Lab_HISWR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HISWR.ForeColor = System.Drawing.Color.Black
        Me.Lab_HISWR.Location = New System.Drawing.Point(376, 139)
        Me.Lab_HISWR.Name = "Lab_HISWR"
        Me.Lab_HISWR.Size = New System.Drawing.Size(54, 15)
        Me.Lab_HISWR.TabIndex = 47
        Me.Lab_HISWR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_HISWR.Visible = False
        '
        'Lab_SMeterSkala
        '
        Me.Lab_SMeterSkala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_SMeterSkala.Location = New System.Drawing.Point(107, 113)
        Me.Lab_SMeterSkala.Name = "Lab_SMeterSkala"
        Me.Lab_SMeterSkala.Size = New System.Drawing.Size(271, 15)
        Me.Lab_SMeterSkala.TabIndex = 22
        Me.Lab_SMeterSkala.Text = "1  -  3  -  5  -  7  -  9     +20     +40     +60 dB     "
        Me.Lab_SMeterSkala.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_FocusPort
        '
        Me.Btn_FocusPort.Location = New System.Drawing.Point(749, 13)
        Me.Btn_FocusPort.Name = "Btn_FocusPort"
        Me.Btn_FocusPort.Size = New System.Drawing.Size(24, 24)
        Me.Btn_FocusPort.TabIndex = 10
        Me.Btn_FocusPort.TabStop = False
        Me.Btn_FocusPort.UseVisualStyleBackColor = True
        '
        'Panel_Recorder
        '
        Me.Panel_Recorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel_Recorder.Controls.Add(Me.GBox_Recorder)
        Me.Panel_Recorder.Location = New System.Drawing.Point(0, 334)
        Me.Panel_Recorder.Name = "Panel_Recorder"
        Me.Panel_Recorder.Size = New System.Drawing.Size(798, 53)
        Me.Panel_Recorder.TabIndex = 1
        '
        'GBox_Recorder
        '
        Me.GBox_Recorder.Controls.Add(Me.Cmd_QsoList)
        Me.GBox_Recorder.Controls.Add(Me.Cmd_RecQSO)
        Me.GBox_Recorder.Controls.Add(Me.F6)
        Me.GBox_Recorder.Controls.Add(Me.F5)
        Me.GBox_Recorder.Controls.Add(Me.F4)
        Me.GBox_Recorder.Controls.Add(Me.F3)
        Me.GBox_Recorder.Controls.Add(Me.F2)
        Me.GBox_Recorder.Controls.Add(Me.F1)
        Me.GBox_Recorder.Controls.Add(Me.Btn_FocusPort)
        Me.GBox_Recorder.ForeColor = System.Drawing.Color.Black
        Me.GBox_Recorder.Location = New System.Drawing.Point(10, 5)
        Me.GBox_Recorder.Name = "GBox_Recorder"
        Me.GBox_Recorder.Size = New System.Drawing.Size(785, 45)
        Me.GBox_Recorder.TabIndex = 0
        Me.GBox_Recorder.TabStop = False
        '
        'Cmd_QsoList
        '
        Me.Cmd_QsoList.Location = New System.Drawing.Point(749, 13)
        Me.Cmd_QsoList.Name = "Cmd_QsoList"
        Me.Cmd_QsoList.Size = New System.Drawing.Size(24, 24)
        Me.Cmd_QsoList.TabIndex = 9
        Me.Cmd_QsoList.TabStop = False
        Me.Cmd_QsoList.UseVisualStyleBackColor = True
        '
        'Cmd_RecQSO
        '
        Me.Cmd_RecQSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_RecQSO.Location = New System.Drawing.Point(657, 13)
        Me.Cmd_RecQSO.Name = "Cmd_RecQSO"
        Me.Cmd_RecQSO.Size = New System.Drawing.Size(91, 24)
        Me.Cmd_RecQSO.TabIndex = 8
        Me.Cmd_RecQSO.TabStop = False
        Me.Cmd_RecQSO.Text = "F12 - Record"
        Me.Cmd_RecQSO.UseVisualStyleBackColor = True
        '
        'F6
        '
        Me.F6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F6.Location = New System.Drawing.Point(498, 13)
        Me.F6.Name = "F6"
        Me.F6.Size = New System.Drawing.Size(91, 24)
        Me.F6.TabIndex = 5
        Me.F6.TabStop = False
        Me.F6.Text = "F6"
        Me.F6.UseVisualStyleBackColor = True
        '
        'F5
        '
        Me.F5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F5.Location = New System.Drawing.Point(401, 13)
        Me.F5.Name = "F5"
        Me.F5.Size = New System.Drawing.Size(91, 24)
        Me.F5.TabIndex = 4
        Me.F5.TabStop = False
        Me.F5.Text = "F5"
        Me.F5.UseVisualStyleBackColor = True
        '
        'F4
        '
        Me.F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F4.Location = New System.Drawing.Point(304, 13)
        Me.F4.Name = "F4"
        Me.F4.Size = New System.Drawing.Size(91, 24)
        Me.F4.TabIndex = 3
        Me.F4.TabStop = False
        Me.F4.Text = "F4"
        Me.F4.UseVisualStyleBackColor = True
        '
        'F3
        '
        Me.F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F3.Location = New System.Drawing.Point(205, 13)
        Me.F3.Name = "F3"
        Me.F3.Size = New System.Drawing.Size(91, 24)
        Me.F3.TabIndex = 2
        Me.F3.TabStop = False
        Me.F3.Text = "F3"
        Me.F3.UseVisualStyleBackColor = True
        '
        'F2
        '
        Me.F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F2.Location = New System.Drawing.Point(107, 13)
        Me.F2.Name = "F2"
        Me.F2.Size = New System.Drawing.Size(91, 24)
        Me.F2.TabIndex = 1
        Me.F2.TabStop = False
        Me.F2.Text = "F2"
        Me.F2.UseVisualStyleBackColor = True
        '
        'F1
        '
        Me.F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.F1.Location = New System.Drawing.Point(10, 13)
        Me.F1.Name = "F1"
        Me.F1.Size = New System.Drawing.Size(91, 24)
        Me.F1.TabIndex = 0
        Me.F1.TabStop = False
        Me.F1.Text = "F1"
        Me.F1.UseVisualStyleBackColor = True
        '
        'GBox_Antenne
        '
        Me.GBox_Antenne.Controls.Add(Me.ctlAntSelect)
        Me.GBox_Antenne.ForeColor = System.Drawing.Color.Black
        Me.GBox_Antenne.Location = New System.Drawing.Point(650, 54)
        Me.GBox_Antenne.Name = "GBox_Antenne"
        Me.GBox_Antenne.Size = New System.Drawing.Size(145, 110)
        Me.GBox_Antenne.TabIndex = 7
        Me.GBox_Antenne.TabStop = False
        Me.GBox_Antenne.Text = "Antenne"
        '
        'ctlAntSelect
        '
        Me.ctlAntSelect.AntSelect = 0
        Me.ctlAntSelect.AntSwitchTrxInternal = True
        Me.ctlAntSelect.ColorSelect = System.Drawing.Color.SteelBlue
        Me.ctlAntSelect.Enabled = False
        Me.ctlAntSelect.Location = New System.Drawing.Point(7, 14)
        Me.ctlAntSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlAntSelect.Name = "ctlAntSelect"
        Me.ctlAntSelect.Size = New System.Drawing.Size(131, 88)
        Me.ctlAntSelect.TabIndex = 3
        Me.ctlAntSelect.Visible = False
        '
        'Panel_Connect
        '
        Me.Panel_Connect.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel_Connect.Controls.Add(Me.Lab_CwSpeed)
        Me.Panel_Connect.Controls.Add(Me.GBox_Squeeze)
        Me.Panel_Connect.Controls.Add(Me.GBox_Antenne)
        Me.Panel_Connect.Controls.Add(Me.GBox_Meassages)
        Me.Panel_Connect.Controls.Add(Me.GBox_Rotor)
        Me.Panel_Connect.Controls.Add(Me.GBox_Mode)
        Me.Panel_Connect.Controls.Add(Me.GBox_User)
        Me.Panel_Connect.Location = New System.Drawing.Point(0, 334)
        Me.Panel_Connect.Name = "Panel_Connect"
        Me.Panel_Connect.Size = New System.Drawing.Size(1010, 174)
        Me.Panel_Connect.TabIndex = 2
        '
        'Lab_CwSpeed
        '
        Me.Lab_CwSpeed.BackColor = System.Drawing.Color.White
        Me.Lab_CwSpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lab_CwSpeed.Location = New System.Drawing.Point(554, 141)
        Me.Lab_CwSpeed.Name = "Lab_CwSpeed"
        Me.Lab_CwSpeed.Size = New System.Drawing.Size(59, 15)
        Me.Lab_CwSpeed.TabIndex = 12
        Me.Lab_CwSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_CwSpeed.Visible = False
        '
        'GBox_Squeeze
        '
        Me.GBox_Squeeze.Controls.Add(Me.prmCwSpeed)
        Me.GBox_Squeeze.ForeColor = System.Drawing.Color.Black
        Me.GBox_Squeeze.Location = New System.Drawing.Point(604, 54)
        Me.GBox_Squeeze.Name = "GBox_Squeeze"
        Me.GBox_Squeeze.Size = New System.Drawing.Size(40, 110)
        Me.GBox_Squeeze.TabIndex = 11
        Me.GBox_Squeeze.TabStop = False
        Me.GBox_Squeeze.Text = "CW"
        '
        'prmCwSpeed
        '
        Me.prmCwSpeed.LineColor1 = System.Drawing.Color.DimGray
        Me.prmCwSpeed.LineColor2 = System.Drawing.Color.White
        Me.prmCwSpeed.Location = New System.Drawing.Point(8, 13)
        Me.prmCwSpeed.LockTime_In = 800
        Me.prmCwSpeed.LockTime_Out = 60
        Me.prmCwSpeed.MaxDisplay = 700.0!
        Me.prmCwSpeed.MaxValue = 700
        Me.prmCwSpeed.MinDisplay = 0.0!
        Me.prmCwSpeed.MinValue = 0
        Me.prmCwSpeed.MouseWheelChange = 7
        Me.prmCwSpeed.Name = "prmCwSpeed"
        Me.prmCwSpeed.Size = New System.Drawing.Size(22, 91)
        Me.prmCwSpeed.TabIndex = 234
        Me.prmCwSpeed.Valid = False
        Me.prmCwSpeed.Value = 0
        '
        'GBox_Meassages
        '
        Me.GBox_Meassages.Controls.Add(Me.RTBox)
        Me.GBox_Meassages.ForeColor = System.Drawing.Color.Black
        Me.GBox_Meassages.Location = New System.Drawing.Point(289, 54)
        Me.GBox_Meassages.Name = "GBox_Meassages"
        Me.GBox_Meassages.Size = New System.Drawing.Size(310, 110)
        Me.GBox_Meassages.TabIndex = 10
        Me.GBox_Meassages.TabStop = False
        Me.GBox_Meassages.Text = "Meldungen"
        '
        'RTBox
        '
        Me.RTBox.BackColor = System.Drawing.SystemColors.Window
        Me.RTBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTBox.Location = New System.Drawing.Point(3, 16)
        Me.RTBox.Name = "RTBox"
        Me.RTBox.ReadOnly = True
        Me.RTBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTBox.Size = New System.Drawing.Size(304, 91)
        Me.RTBox.TabIndex = 0
        Me.RTBox.Text = ""
        '
        'GBox_Rotor
        '
        Me.GBox_Rotor.Controls.Add(Me.ctlRotor)
        Me.GBox_Rotor.ForeColor = System.Drawing.Color.Black
        Me.GBox_Rotor.Location = New System.Drawing.Point(801, 5)
        Me.GBox_Rotor.Name = "GBox_Rotor"
        Me.GBox_Rotor.Size = New System.Drawing.Size(196, 159)
        Me.GBox_Rotor.TabIndex = 6
        Me.GBox_Rotor.TabStop = False
        Me.GBox_Rotor.Text = "Rotor"
        '
        'ctlRotor
        '
        Me.ctlRotor.ActValue = 0
        Me.ctlRotor.BackColor = System.Drawing.Color.Transparent
        Me.ctlRotor.DisplayBackColor = System.Drawing.SystemColors.ButtonFace
        Me.ctlRotor.DisplayEnable = False
        Me.ctlRotor.DisplayForeColor = System.Drawing.Color.Black
        Me.ctlRotor.EastSign = Global.Microsoft.VisualBasic.ChrW(79)
        Me.ctlRotor.Enabled = False
        Me.ctlRotor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ctlRotor.Location = New System.Drawing.Point(6, 13)
        Me.ctlRotor.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlRotor.MotionActive = False
        Me.ctlRotor.Name = "ctlRotor"
        Me.ctlRotor.Number = 0
        Me.ctlRotor.Size = New System.Drawing.Size(183, 138)
        Me.ctlRotor.TabIndex = 0
        Me.ctlRotor.UserActive = True
        Me.ctlRotor.WP_Color = System.Drawing.Color.Empty
        '
        'GBox_Mode
        '
        Me.GBox_Mode.Controls.Add(Me.Btn_Mode)
        Me.GBox_Mode.Controls.Add(Me.RBtn_SWL)
        Me.GBox_Mode.Controls.Add(Me.RBtn_Operator)
        Me.GBox_Mode.ForeColor = System.Drawing.Color.Black
        Me.GBox_Mode.Location = New System.Drawing.Point(10, 54)
        Me.GBox_Mode.Name = "GBox_Mode"
        Me.GBox_Mode.Size = New System.Drawing.Size(68, 110)
        Me.GBox_Mode.TabIndex = 4
        Me.GBox_Mode.TabStop = False
        Me.GBox_Mode.Text = "Mode"
        '
        'Btn_Mode
        '
        Me.Btn_Mode.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Mode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Mode.ForeColor = System.Drawing.Color.Black
        Me.Btn_Mode.Location = New System.Drawing.Point(8, 19)
        Me.Btn_Mode.Name = "Btn_Mode"
        Me.Btn_Mode.Size = New System.Drawing.Size(53, 86)
        Me.Btn_Mode.TabIndex = 107
        Me.Btn_Mode.Tag = "True"
        Me.Btn_Mode.UseVisualStyleBackColor = False
        '
        'RBtn_SWL
        '
        Me.RBtn_SWL.AutoSize = True
        Me.RBtn_SWL.Location = New System.Drawing.Point(13, 60)
        Me.RBtn_SWL.Name = "RBtn_SWL"
        Me.RBtn_SWL.Size = New System.Drawing.Size(49, 17)
        Me.RBtn_SWL.TabIndex = 4
        Me.RBtn_SWL.TabStop = True
        Me.RBtn_SWL.Text = "SWL"
        Me.RBtn_SWL.UseVisualStyleBackColor = True
        '
        'RBtn_Operator
        '
        Me.RBtn_Operator.AutoSize = True
        Me.RBtn_Operator.Location = New System.Drawing.Point(13, 35)
        Me.RBtn_Operator.Name = "RBtn_Operator"
        Me.RBtn_Operator.Size = New System.Drawing.Size(40, 17)
        Me.RBtn_Operator.TabIndex = 2
        Me.RBtn_Operator.TabStop = True
        Me.RBtn_Operator.Text = "OP"
        Me.RBtn_Operator.UseVisualStyleBackColor = True
        '
        'GBox_User
        '
        Me.GBox_User.Controls.Add(Me.LV_Connects)
        Me.GBox_User.ForeColor = System.Drawing.Color.Black
        Me.GBox_User.Location = New System.Drawing.Point(84, 54)
        Me.GBox_User.Name = "GBox_User"
        Me.GBox_User.Size = New System.Drawing.Size(199, 110)
        Me.GBox_User.TabIndex = 0
        Me.GBox_User.TabStop = False
        Me.GBox_User.Text = "Benutzer"
        '
        'LV_Connects
        '
        Me.LV_Connects.BackColor = System.Drawing.SystemColors.Window
        Me.LV_Connects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Connects.HideSelection = False
        Me.LV_Connects.Location = New System.Drawing.Point(3, 16)
        Me.LV_Connects.MultiSelect = False
        Me.LV_Connects.Name = "LV_Connects"
        Me.LV_Connects.Size = New System.Drawing.Size(193, 91)
        Me.LV_Connects.TabIndex = 1
        Me.LV_Connects.UseCompatibleStateImageBehavior = False
        Me.LV_Connects.View = System.Windows.Forms.View.Details
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.IsBalloon = True
        Me.ToolTip.ReshowDelay = 20000
        Me.ToolTip.ShowAlways = True
        '
        'frmTransceiver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Recorder)
        Me.Controls.Add(Me.Panel_Connect)
        Me.Controls.Add(Me.MainPanel)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransceiver"
        Me.Text = "Transceiver"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        CType(Me.PB_StationImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_ControlOFF.ResumeLayout(False)
        Me.Panel_Control.ResumeLayout(False)
        Me.Panel_Recorder.ResumeLayout(False)
        Me.GBox_Recorder.ResumeLayout(False)
        Me.GBox_Antenne.ResumeLayout(False)
        Me.Panel_Connect.ResumeLayout(False)
        Me.GBox_Squeeze.ResumeLayout(False)
        Me.GBox_Meassages.ResumeLayout(False)
        Me.GBox_Rotor.ResumeLayout(False)
        Me.GBox_Mode.ResumeLayout(False)
        Me.GBox_Mode.PerformLayout()
        Me.GBox_User.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
