<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogbuch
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
        Me.components = New System.ComponentModel.Container()
        Me.HLab_Time = New System.Windows.Forms.Label()
        Me.HLab_Call = New System.Windows.Forms.Label()
        Me.HLab_RstTx = New System.Windows.Forms.Label()
        Me.HLab_RstRx = New System.Windows.Forms.Label()
        Me.HLab_Locator = New System.Windows.Forms.Label()
        Me.HLab_Name = New System.Windows.Forms.Label()
        Me.HLab_Country = New System.Windows.Forms.Label()
        Me.HLab_Comment = New System.Windows.Forms.Label()
        Me.TBox_Call = New System.Windows.Forms.TextBox()
        Me.TBox_Locator = New System.Windows.Forms.TextBox()
        Me.TBox_Name = New System.Windows.Forms.TextBox()
        Me.TBox_Comment = New System.Windows.Forms.TextBox()
        Me.TBox_CallPraefix = New System.Windows.Forms.TextBox()
        Me.TBox_CallSuffix = New System.Windows.Forms.TextBox()
        Me.HLab_QRG = New System.Windows.Forms.Label()
        Me.HLab_Mode = New System.Windows.Forms.Label()
        Me.HLab_QTH = New System.Windows.Forms.Label()
        Me.TBox_QTH = New System.Windows.Forms.TextBox()
        Me.HLab_Power = New System.Windows.Forms.Label()
        Me.Lab_Power = New System.Windows.Forms.Label()
        Me.Lab_Date = New System.Windows.Forms.Label()
        Me.Lab_Mode = New System.Windows.Forms.Label()
        Me.Lab_Frequenz = New System.Windows.Forms.Label()
        Me.Lab_Time = New System.Windows.Forms.Label()
        Me.Lab_Country = New System.Windows.Forms.Label()
        Me.Lab_Antenne = New System.Windows.Forms.Label()
        Me.Lab_Direction = New System.Windows.Forms.Label()
        Me.HLab_Antenna = New System.Windows.Forms.Label()
        Me.HLab_Direction = New System.Windows.Forms.Label()
        Me.Btn_Log = New System.Windows.Forms.Button()
        Me.Rbt_QSO_0 = New System.Windows.Forms.RadioButton()
        Me.Rbt_QSO_1 = New System.Windows.Forms.RadioButton()
        Me.Rbt_QSO_2 = New System.Windows.Forms.RadioButton()
        Me.GBox_Table = New System.Windows.Forms.GroupBox()
        Me.InputCall = New TrxClient.ctlCallField()
        Me.DT_Picker = New System.Windows.Forms.DateTimePicker()
        Me.CBoxOverlay = New System.Windows.Forms.CheckBox()
        Me.TBoxOverlay = New System.Windows.Forms.TextBox()
        Me.VS_Log = New System.Windows.Forms.VScrollBar()
        Me.LV_Logs = New TrxClient.myListView()
        Me.CBox_OP_QSL = New System.Windows.Forms.CheckBox()
        Me.Rbt_QSO_3 = New System.Windows.Forms.RadioButton()
        Me.CBox_MyCall_QSO = New System.Windows.Forms.CheckBox()
        Me.CBox_Club_QSL = New System.Windows.Forms.CheckBox()
        Me.Lab_Slash1 = New System.Windows.Forms.Label()
        Me.Lab_Slash2 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Btn_Richtung = New System.Windows.Forms.Button()
        Me.Lab_Distance = New System.Windows.Forms.Label()
        Me.LabHeadline_Call = New System.Windows.Forms.Label()
        Me.Btn_Focus = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HLab_DOK = New System.Windows.Forms.Label()
        Me.TBox_DOK = New System.Windows.Forms.TextBox()
        Me.ctlStationCall = New TrxClient.ctlCallSelect()
        Me.Rapport_Rcvd = New TrxClient.ctlRapport()
        Me.Rapport_Sent = New TrxClient.ctlRapport()
        Me.GBox_Table.SuspendLayout()
        Me.ContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'HLab_Time
        '
        Me.HLab_Time.AutoSize = True
        Me.HLab_Time.Location = New System.Drawing.Point(7, 46)
        Me.HLab_Time.Name = "HLab_Time"
        Me.HLab_Time.Size = New System.Drawing.Size(25, 13)
        Me.HLab_Time.TabIndex = 1
        Me.HLab_Time.Text = "Zeit"
        '
        'HLab_Call
        '
        Me.HLab_Call.AutoSize = True
        Me.HLab_Call.Location = New System.Drawing.Point(8, 71)
        Me.HLab_Call.Name = "HLab_Call"
        Me.HLab_Call.Size = New System.Drawing.Size(24, 13)
        Me.HLab_Call.TabIndex = 2
        Me.HLab_Call.Text = "Call"
        '
        'HLab_RstTx
        '
        Me.HLab_RstTx.AutoSize = True
        Me.HLab_RstTx.Location = New System.Drawing.Point(7, 125)
        Me.HLab_RstTx.Name = "HLab_RstTx"
        Me.HLab_RstTx.Size = New System.Drawing.Size(44, 13)
        Me.HLab_RstTx.TabIndex = 3
        Me.HLab_RstTx.Text = "RST Tx"
        '
        'HLab_RstRx
        '
        Me.HLab_RstRx.AutoSize = True
        Me.HLab_RstRx.Location = New System.Drawing.Point(7, 151)
        Me.HLab_RstRx.Name = "HLab_RstRx"
        Me.HLab_RstRx.Size = New System.Drawing.Size(45, 13)
        Me.HLab_RstRx.TabIndex = 4
        Me.HLab_RstRx.Text = "RST Rx"
        '
        'HLab_Locator
        '
        Me.HLab_Locator.AutoSize = True
        Me.HLab_Locator.Location = New System.Drawing.Point(7, 229)
        Me.HLab_Locator.Name = "HLab_Locator"
        Me.HLab_Locator.Size = New System.Drawing.Size(43, 13)
        Me.HLab_Locator.TabIndex = 5
        Me.HLab_Locator.Text = "Locator"
        '
        'HLab_Name
        '
        Me.HLab_Name.AutoSize = True
        Me.HLab_Name.Location = New System.Drawing.Point(7, 179)
        Me.HLab_Name.Name = "HLab_Name"
        Me.HLab_Name.Size = New System.Drawing.Size(35, 13)
        Me.HLab_Name.TabIndex = 6
        Me.HLab_Name.Text = "Name"
        '
        'HLab_Country
        '
        Me.HLab_Country.AutoSize = True
        Me.HLab_Country.Location = New System.Drawing.Point(8, 99)
        Me.HLab_Country.Name = "HLab_Country"
        Me.HLab_Country.Size = New System.Drawing.Size(31, 13)
        Me.HLab_Country.TabIndex = 7
        Me.HLab_Country.Text = "Land"
        '
        'HLab_Comment
        '
        Me.HLab_Comment.AutoSize = True
        Me.HLab_Comment.Location = New System.Drawing.Point(7, 254)
        Me.HLab_Comment.Name = "HLab_Comment"
        Me.HLab_Comment.Size = New System.Drawing.Size(60, 13)
        Me.HLab_Comment.TabIndex = 8
        Me.HLab_Comment.Text = "Kommentar"
        '
        'TBox_Call
        '
        Me.TBox_Call.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_Call.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Call.Location = New System.Drawing.Point(79, 68)
        Me.TBox_Call.Name = "TBox_Call"
        Me.TBox_Call.Size = New System.Drawing.Size(61, 20)
        Me.TBox_Call.TabIndex = 1
        Me.TBox_Call.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_Locator
        '
        Me.TBox_Locator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_Locator.Location = New System.Drawing.Point(68, 226)
        Me.TBox_Locator.Name = "TBox_Locator"
        Me.TBox_Locator.Size = New System.Drawing.Size(62, 20)
        Me.TBox_Locator.TabIndex = 7
        Me.TBox_Locator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_Name
        '
        Me.TBox_Name.Location = New System.Drawing.Point(68, 176)
        Me.TBox_Name.Name = "TBox_Name"
        Me.TBox_Name.Size = New System.Drawing.Size(75, 20)
        Me.TBox_Name.TabIndex = 4
        '
        'TBox_Comment
        '
        Me.TBox_Comment.Location = New System.Drawing.Point(68, 251)
        Me.TBox_Comment.Name = "TBox_Comment"
        Me.TBox_Comment.Size = New System.Drawing.Size(243, 20)
        Me.TBox_Comment.TabIndex = 8
        '
        'TBox_CallPraefix
        '
        Me.TBox_CallPraefix.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBox_CallPraefix.Location = New System.Drawing.Point(44, 68)
        Me.TBox_CallPraefix.Name = "TBox_CallPraefix"
        Me.TBox_CallPraefix.Size = New System.Drawing.Size(26, 20)
        Me.TBox_CallPraefix.TabIndex = 2
        Me.TBox_CallPraefix.TabStop = False
        Me.TBox_CallPraefix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_CallSuffix
        '
        Me.TBox_CallSuffix.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TBox_CallSuffix.Location = New System.Drawing.Point(149, 68)
        Me.TBox_CallSuffix.Name = "TBox_CallSuffix"
        Me.TBox_CallSuffix.Size = New System.Drawing.Size(25, 20)
        Me.TBox_CallSuffix.TabIndex = 3
        Me.TBox_CallSuffix.TabStop = False
        Me.TBox_CallSuffix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HLab_QRG
        '
        Me.HLab_QRG.AutoSize = True
        Me.HLab_QRG.Location = New System.Drawing.Point(184, 46)
        Me.HLab_QRG.Name = "HLab_QRG"
        Me.HLab_QRG.Size = New System.Drawing.Size(31, 13)
        Me.HLab_QRG.TabIndex = 20
        Me.HLab_QRG.Text = "QRG"
        '
        'HLab_Mode
        '
        Me.HLab_Mode.AutoSize = True
        Me.HLab_Mode.Location = New System.Drawing.Point(184, 71)
        Me.HLab_Mode.Name = "HLab_Mode"
        Me.HLab_Mode.Size = New System.Drawing.Size(34, 13)
        Me.HLab_Mode.TabIndex = 24
        Me.HLab_Mode.Text = "Mode"
        '
        'HLab_QTH
        '
        Me.HLab_QTH.AutoSize = True
        Me.HLab_QTH.Location = New System.Drawing.Point(7, 204)
        Me.HLab_QTH.Name = "HLab_QTH"
        Me.HLab_QTH.Size = New System.Drawing.Size(30, 13)
        Me.HLab_QTH.TabIndex = 26
        Me.HLab_QTH.Text = "QTH"
        '
        'TBox_QTH
        '
        Me.TBox_QTH.Location = New System.Drawing.Point(68, 201)
        Me.TBox_QTH.Name = "TBox_QTH"
        Me.TBox_QTH.Size = New System.Drawing.Size(150, 20)
        Me.TBox_QTH.TabIndex = 5
        '
        'HLab_Power
        '
        Me.HLab_Power.AutoSize = True
        Me.HLab_Power.Location = New System.Drawing.Point(184, 97)
        Me.HLab_Power.Name = "HLab_Power"
        Me.HLab_Power.Size = New System.Drawing.Size(47, 13)
        Me.HLab_Power.TabIndex = 30
        Me.HLab_Power.Text = "Leistung"
        '
        'Lab_Power
        '
        Me.Lab_Power.BackColor = System.Drawing.Color.White
        Me.Lab_Power.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Power.Location = New System.Drawing.Point(256, 94)
        Me.Lab_Power.Name = "Lab_Power"
        Me.Lab_Power.Size = New System.Drawing.Size(55, 20)
        Me.Lab_Power.TabIndex = 32
        Me.Lab_Power.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Date
        '
        Me.Lab_Date.BackColor = System.Drawing.Color.White
        Me.Lab_Date.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Date.Location = New System.Drawing.Point(44, 42)
        Me.Lab_Date.Name = "Lab_Date"
        Me.Lab_Date.Size = New System.Drawing.Size(70, 20)
        Me.Lab_Date.TabIndex = 33
        Me.Lab_Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Mode
        '
        Me.Lab_Mode.BackColor = System.Drawing.Color.White
        Me.Lab_Mode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Mode.Location = New System.Drawing.Point(256, 68)
        Me.Lab_Mode.Name = "Lab_Mode"
        Me.Lab_Mode.Size = New System.Drawing.Size(55, 20)
        Me.Lab_Mode.TabIndex = 35
        Me.Lab_Mode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Frequenz
        '
        Me.Lab_Frequenz.BackColor = System.Drawing.Color.White
        Me.Lab_Frequenz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Frequenz.Location = New System.Drawing.Point(242, 42)
        Me.Lab_Frequenz.Name = "Lab_Frequenz"
        Me.Lab_Frequenz.Size = New System.Drawing.Size(69, 20)
        Me.Lab_Frequenz.TabIndex = 37
        Me.Lab_Frequenz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lab_Time
        '
        Me.Lab_Time.BackColor = System.Drawing.Color.White
        Me.Lab_Time.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Time.Location = New System.Drawing.Point(120, 42)
        Me.Lab_Time.Name = "Lab_Time"
        Me.Lab_Time.Size = New System.Drawing.Size(54, 20)
        Me.Lab_Time.TabIndex = 38
        Me.Lab_Time.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Country
        '
        Me.Lab_Country.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Lab_Country.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Country.Location = New System.Drawing.Point(59, 95)
        Me.Lab_Country.Name = "Lab_Country"
        Me.Lab_Country.Size = New System.Drawing.Size(115, 20)
        Me.Lab_Country.TabIndex = 39
        Me.Lab_Country.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Antenne
        '
        Me.Lab_Antenne.BackColor = System.Drawing.Color.White
        Me.Lab_Antenne.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Antenne.Location = New System.Drawing.Point(211, 120)
        Me.Lab_Antenne.Name = "Lab_Antenne"
        Me.Lab_Antenne.Size = New System.Drawing.Size(100, 20)
        Me.Lab_Antenne.TabIndex = 40
        Me.Lab_Antenne.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Direction
        '
        Me.Lab_Direction.BackColor = System.Drawing.Color.White
        Me.Lab_Direction.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Direction.Location = New System.Drawing.Point(256, 147)
        Me.Lab_Direction.Name = "Lab_Direction"
        Me.Lab_Direction.Size = New System.Drawing.Size(55, 20)
        Me.Lab_Direction.TabIndex = 41
        Me.Lab_Direction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HLab_Antenna
        '
        Me.HLab_Antenna.AutoSize = True
        Me.HLab_Antenna.Location = New System.Drawing.Point(184, 124)
        Me.HLab_Antenna.Name = "HLab_Antenna"
        Me.HLab_Antenna.Size = New System.Drawing.Size(26, 13)
        Me.HLab_Antenna.TabIndex = 42
        Me.HLab_Antenna.Text = "Ant."
        '
        'HLab_Direction
        '
        Me.HLab_Direction.AutoSize = True
        Me.HLab_Direction.Location = New System.Drawing.Point(184, 151)
        Me.HLab_Direction.Name = "HLab_Direction"
        Me.HLab_Direction.Size = New System.Drawing.Size(50, 13)
        Me.HLab_Direction.TabIndex = 43
        Me.HLab_Direction.Text = "Richtung"
        '
        'Btn_Log
        '
        Me.Btn_Log.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Btn_Log.Location = New System.Drawing.Point(213, 316)
        Me.Btn_Log.Name = "Btn_Log"
        Me.Btn_Log.Size = New System.Drawing.Size(75, 26)
        Me.Btn_Log.TabIndex = 11
        Me.Btn_Log.Text = "Log QSO"
        Me.Btn_Log.UseVisualStyleBackColor = False
        '
        'Rbt_QSO_0
        '
        Me.Rbt_QSO_0.AutoSize = True
        Me.Rbt_QSO_0.Location = New System.Drawing.Point(15, 280)
        Me.Rbt_QSO_0.Name = "Rbt_QSO_0"
        Me.Rbt_QSO_0.Size = New System.Drawing.Size(74, 17)
        Me.Rbt_QSO_0.TabIndex = 46
        Me.Rbt_QSO_0.Tag = "1"
        Me.Rbt_QSO_0.Text = "alle QSO's"
        Me.Rbt_QSO_0.UseVisualStyleBackColor = True
        '
        'Rbt_QSO_1
        '
        Me.Rbt_QSO_1.AutoSize = True
        Me.Rbt_QSO_1.Location = New System.Drawing.Point(15, 295)
        Me.Rbt_QSO_1.Name = "Rbt_QSO_1"
        Me.Rbt_QSO_1.Size = New System.Drawing.Size(86, 17)
        Me.Rbt_QSO_1.TabIndex = 47
        Me.Rbt_QSO_1.Tag = "2"
        Me.Rbt_QSO_1.Text = "meine QSO's"
        Me.Rbt_QSO_1.UseVisualStyleBackColor = True
        '
        'Rbt_QSO_2
        '
        Me.Rbt_QSO_2.AutoSize = True
        Me.Rbt_QSO_2.Location = New System.Drawing.Point(15, 310)
        Me.Rbt_QSO_2.Name = "Rbt_QSO_2"
        Me.Rbt_QSO_2.Size = New System.Drawing.Size(115, 17)
        Me.Rbt_QSO_2.TabIndex = 48
        Me.Rbt_QSO_2.Tag = "3"
        Me.Rbt_QSO_2.Text = "QSO's mit Club-Call"
        Me.Rbt_QSO_2.UseVisualStyleBackColor = True
        '
        'GBox_Table
        '
        Me.GBox_Table.Controls.Add(Me.InputCall)
        Me.GBox_Table.Controls.Add(Me.DT_Picker)
        Me.GBox_Table.Controls.Add(Me.CBoxOverlay)
        Me.GBox_Table.Controls.Add(Me.TBoxOverlay)
        Me.GBox_Table.Controls.Add(Me.VS_Log)
        Me.GBox_Table.Controls.Add(Me.LV_Logs)
        Me.GBox_Table.Location = New System.Drawing.Point(5, 341)
        Me.GBox_Table.Name = "GBox_Table"
        Me.GBox_Table.Size = New System.Drawing.Size(310, 208)
        Me.GBox_Table.TabIndex = 49
        Me.GBox_Table.TabStop = False
        '
        'InputCall
        '
        Me.InputCall.BackColor = System.Drawing.SystemColors.Window
        Me.InputCall.CallPraefix = ""
        Me.InputCall.CallSuffix = ""
        Me.InputCall.FieldBackColor = System.Drawing.Color.Empty
        Me.InputCall.Location = New System.Drawing.Point(21, 66)
        Me.InputCall.Name = "InputCall"
        Me.InputCall.Size = New System.Drawing.Size(148, 33)
        Me.InputCall.TabIndex = 64
        Me.InputCall.UserCall = ""
        Me.InputCall.Visible = False
        '
        'DT_Picker
        '
        Me.DT_Picker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DT_Picker.Location = New System.Drawing.Point(21, 31)
        Me.DT_Picker.Name = "DT_Picker"
        Me.DT_Picker.Size = New System.Drawing.Size(91, 20)
        Me.DT_Picker.TabIndex = 63
        Me.DT_Picker.Visible = False
        '
        'CBoxOverlay
        '
        Me.CBoxOverlay.AutoSize = True
        Me.CBoxOverlay.BackColor = System.Drawing.Color.Yellow
        Me.CBoxOverlay.Location = New System.Drawing.Point(144, 31)
        Me.CBoxOverlay.Name = "CBoxOverlay"
        Me.CBoxOverlay.Size = New System.Drawing.Size(15, 14)
        Me.CBoxOverlay.TabIndex = 62
        Me.CBoxOverlay.UseVisualStyleBackColor = False
        Me.CBoxOverlay.Visible = False
        '
        'TBoxOverlay
        '
        Me.TBoxOverlay.BackColor = System.Drawing.Color.Yellow
        Me.TBoxOverlay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBoxOverlay.Location = New System.Drawing.Point(208, 32)
        Me.TBoxOverlay.Name = "TBoxOverlay"
        Me.TBoxOverlay.Size = New System.Drawing.Size(61, 13)
        Me.TBoxOverlay.TabIndex = 61
        Me.TBoxOverlay.Visible = False
        '
        'VS_Log
        '
        Me.VS_Log.Dock = System.Windows.Forms.DockStyle.Right
        Me.VS_Log.Location = New System.Drawing.Point(290, 16)
        Me.VS_Log.Name = "VS_Log"
        Me.VS_Log.Size = New System.Drawing.Size(17, 189)
        Me.VS_Log.TabIndex = 57
        Me.VS_Log.Visible = False
        '
        'LV_Logs
        '
        Me.LV_Logs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Logs.Enabled = False
        Me.LV_Logs.ForeColor = System.Drawing.Color.Black
        Me.LV_Logs.GridLines = True
        Me.LV_Logs.HideSelection = False
        Me.LV_Logs.Location = New System.Drawing.Point(3, 16)
        Me.LV_Logs.MultiSelect = False
        Me.LV_Logs.Name = "LV_Logs"
        Me.LV_Logs.Scrollable = False
        Me.LV_Logs.Size = New System.Drawing.Size(304, 189)
        Me.LV_Logs.TabIndex = 58
        Me.LV_Logs.UseCompatibleStateImageBehavior = False
        Me.LV_Logs.View = System.Windows.Forms.View.Details
        Me.LV_Logs.Visible = False
        '
        'CBox_OP_QSL
        '
        Me.CBox_OP_QSL.AutoSize = True
        Me.CBox_OP_QSL.Location = New System.Drawing.Point(180, 296)
        Me.CBox_OP_QSL.Name = "CBox_OP_QSL"
        Me.CBox_OP_QSL.Size = New System.Drawing.Size(123, 17)
        Me.CBox_OP_QSL.TabIndex = 10
        Me.CBox_OP_QSL.Text = "OP - QSL erwünscht"
        Me.CBox_OP_QSL.UseVisualStyleBackColor = True
        '
        'Rbt_QSO_3
        '
        Me.Rbt_QSO_3.AutoSize = True
        Me.Rbt_QSO_3.Location = New System.Drawing.Point(15, 325)
        Me.Rbt_QSO_3.Name = "Rbt_QSO_3"
        Me.Rbt_QSO_3.Size = New System.Drawing.Size(91, 17)
        Me.Rbt_QSO_3.TabIndex = 56
        Me.Rbt_QSO_3.Tag = "4"
        Me.Rbt_QSO_3.Text = "QSO's mit Call"
        Me.Rbt_QSO_3.UseVisualStyleBackColor = True
        '
        'CBox_MyCall_QSO
        '
        Me.CBox_MyCall_QSO.AutoSize = True
        Me.CBox_MyCall_QSO.Location = New System.Drawing.Point(211, 10)
        Me.CBox_MyCall_QSO.Name = "CBox_MyCall_QSO"
        Me.CBox_MyCall_QSO.Size = New System.Drawing.Size(103, 17)
        Me.CBox_MyCall_QSO.TabIndex = 57
        Me.CBox_MyCall_QSO.Text = "QSO mit OP-Call"
        Me.CBox_MyCall_QSO.UseVisualStyleBackColor = True
        '
        'CBox_Club_QSL
        '
        Me.CBox_Club_QSL.AutoSize = True
        Me.CBox_Club_QSL.Location = New System.Drawing.Point(180, 277)
        Me.CBox_Club_QSL.Name = "CBox_Club_QSL"
        Me.CBox_Club_QSL.Size = New System.Drawing.Size(123, 17)
        Me.CBox_Club_QSL.TabIndex = 9
        Me.CBox_Club_QSL.Text = "Club-QSL erwünscht"
        Me.CBox_Club_QSL.UseVisualStyleBackColor = True
        '
        'Lab_Slash1
        '
        Me.Lab_Slash1.AutoSize = True
        Me.Lab_Slash1.Location = New System.Drawing.Point(69, 72)
        Me.Lab_Slash1.Name = "Lab_Slash1"
        Me.Lab_Slash1.Size = New System.Drawing.Size(12, 13)
        Me.Lab_Slash1.TabIndex = 59
        Me.Lab_Slash1.Text = "/"
        Me.Lab_Slash1.Visible = False
        '
        'Lab_Slash2
        '
        Me.Lab_Slash2.AutoSize = True
        Me.Lab_Slash2.Location = New System.Drawing.Point(139, 72)
        Me.Lab_Slash2.Name = "Lab_Slash2"
        Me.Lab_Slash2.Size = New System.Drawing.Size(12, 13)
        Me.Lab_Slash2.TabIndex = 60
        Me.Lab_Slash2.Text = "/"
        Me.Lab_Slash2.Visible = False
        '
        'ContextMenuStrip
        '
        Me.ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Delete})
        Me.ContextMenuStrip.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip.Size = New System.Drawing.Size(119, 26)
        '
        'ToolStripMenuItem_Delete
        '
        Me.ToolStripMenuItem_Delete.Name = "ToolStripMenuItem_Delete"
        Me.ToolStripMenuItem_Delete.Size = New System.Drawing.Size(118, 22)
        Me.ToolStripMenuItem_Delete.Text = "Löschen"
        '
        'Btn_Richtung
        '
        Me.Btn_Richtung.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Btn_Richtung.Location = New System.Drawing.Point(159, 224)
        Me.Btn_Richtung.Name = "Btn_Richtung"
        Me.Btn_Richtung.Size = New System.Drawing.Size(43, 24)
        Me.Btn_Richtung.TabIndex = 61
        Me.Btn_Richtung.Tag = "False"
        Me.Btn_Richtung.UseVisualStyleBackColor = False
        '
        'Lab_Distance
        '
        Me.Lab_Distance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Lab_Distance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_Distance.Location = New System.Drawing.Point(206, 226)
        Me.Lab_Distance.Name = "Lab_Distance"
        Me.Lab_Distance.Size = New System.Drawing.Size(58, 20)
        Me.Lab_Distance.TabIndex = 62
        Me.Lab_Distance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabHeadline_Call
        '
        Me.LabHeadline_Call.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabHeadline_Call.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabHeadline_Call.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabHeadline_Call.Location = New System.Drawing.Point(138, 7)
        Me.LabHeadline_Call.Name = "LabHeadline_Call"
        Me.LabHeadline_Call.Size = New System.Drawing.Size(59, 23)
        Me.LabHeadline_Call.TabIndex = 63
        Me.LabHeadline_Call.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Focus
        '
        Me.Btn_Focus.Location = New System.Drawing.Point(177, 230)
        Me.Btn_Focus.Name = "Btn_Focus"
        Me.Btn_Focus.Size = New System.Drawing.Size(17, 12)
        Me.Btn_Focus.TabIndex = 64
        Me.Btn_Focus.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 23)
        Me.Label1.TabIndex = 66
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HLab_DOK
        '
        Me.HLab_DOK.AutoSize = True
        Me.HLab_DOK.Location = New System.Drawing.Point(235, 204)
        Me.HLab_DOK.Name = "HLab_DOK"
        Me.HLab_DOK.Size = New System.Drawing.Size(30, 13)
        Me.HLab_DOK.TabIndex = 67
        Me.HLab_DOK.Text = "DOK"
        '
        'TBox_DOK
        '
        Me.TBox_DOK.Location = New System.Drawing.Point(269, 201)
        Me.TBox_DOK.Name = "TBox_DOK"
        Me.TBox_DOK.Size = New System.Drawing.Size(42, 20)
        Me.TBox_DOK.TabIndex = 6
        Me.TBox_DOK.TabStop = False
        '
        'ctlStationCall
        '
        Me.ctlStationCall.Enabled = False
        Me.ctlStationCall.Location = New System.Drawing.Point(27, 8)
        Me.ctlStationCall.Name = "ctlStationCall"
        Me.ctlStationCall.Size = New System.Drawing.Size(110, 21)
        Me.ctlStationCall.TabIndex = 65
        '
        'Rapport_Rcvd
        '
        Me.Rapport_Rcvd.Enabled = False
        Me.Rapport_Rcvd.Location = New System.Drawing.Point(73, 148)
        Me.Rapport_Rcvd.Name = "Rapport_Rcvd"
        Me.Rapport_Rcvd.Size = New System.Drawing.Size(93, 24)
        Me.Rapport_Rcvd.TabIndex = 3
        Me.Rapport_Rcvd.TabStop = False
        '
        'Rapport_Sent
        '
        Me.Rapport_Sent.Enabled = False
        Me.Rapport_Sent.Location = New System.Drawing.Point(73, 122)
        Me.Rapport_Sent.Name = "Rapport_Sent"
        Me.Rapport_Sent.Size = New System.Drawing.Size(93, 24)
        Me.Rapport_Sent.TabIndex = 2
        Me.Rapport_Sent.TabStop = False
        '
        'frmLogbuch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 561)
        Me.Controls.Add(Me.ctlStationCall)
        Me.Controls.Add(Me.TBox_DOK)
        Me.Controls.Add(Me.HLab_DOK)
        Me.Controls.Add(Me.Btn_Richtung)
        Me.Controls.Add(Me.Btn_Focus)
        Me.Controls.Add(Me.LabHeadline_Call)
        Me.Controls.Add(Me.Lab_Distance)
        Me.Controls.Add(Me.TBox_CallSuffix)
        Me.Controls.Add(Me.TBox_CallPraefix)
        Me.Controls.Add(Me.CBox_Club_QSL)
        Me.Controls.Add(Me.CBox_MyCall_QSO)
        Me.Controls.Add(Me.CBox_OP_QSL)
        Me.Controls.Add(Me.GBox_Table)
        Me.Controls.Add(Me.Rbt_QSO_2)
        Me.Controls.Add(Me.Rbt_QSO_1)
        Me.Controls.Add(Me.Rbt_QSO_0)
        Me.Controls.Add(Me.Btn_Log)
        Me.Controls.Add(Me.HLab_Direction)
        Me.Controls.Add(Me.HLab_Antenna)
        Me.Controls.Add(Me.Lab_Direction)
        Me.Controls.Add(Me.Lab_Antenne)
        Me.Controls.Add(Me.Rapport_Rcvd)
        Me.Controls.Add(Me.Rapport_Sent)
        Me.Controls.Add(Me.Lab_Country)
        Me.Controls.Add(Me.Lab_Time)
        Me.Controls.Add(Me.Lab_Frequenz)
        Me.Controls.Add(Me.Lab_Mode)
        Me.Controls.Add(Me.Lab_Date)
        Me.Controls.Add(Me.Lab_Power)
        Me.Controls.Add(Me.HLab_Power)
        Me.Controls.Add(Me.TBox_QTH)
        Me.Controls.Add(Me.HLab_QTH)
        Me.Controls.Add(Me.HLab_Mode)
        Me.Controls.Add(Me.HLab_QRG)
        Me.Controls.Add(Me.TBox_Comment)
        Me.Controls.Add(Me.TBox_Name)
        Me.Controls.Add(Me.TBox_Locator)
        Me.Controls.Add(Me.TBox_Call)
        Me.Controls.Add(Me.HLab_Comment)
        Me.Controls.Add(Me.HLab_Country)
        Me.Controls.Add(Me.HLab_Name)
        Me.Controls.Add(Me.HLab_Locator)
        Me.Controls.Add(Me.HLab_RstRx)
        Me.Controls.Add(Me.HLab_RstTx)
        Me.Controls.Add(Me.HLab_Call)
        Me.Controls.Add(Me.HLab_Time)
        Me.Controls.Add(Me.Rbt_QSO_3)
        Me.Controls.Add(Me.Lab_Slash2)
        Me.Controls.Add(Me.Lab_Slash1)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmLogbuch"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Logbuch"
        Me.TopMost = True
        Me.GBox_Table.ResumeLayout(False)
        Me.GBox_Table.PerformLayout()
        Me.ContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HLab_Time As System.Windows.Forms.Label
    Friend WithEvents HLab_Call As System.Windows.Forms.Label
    Friend WithEvents HLab_RstTx As System.Windows.Forms.Label
    Friend WithEvents HLab_RstRx As System.Windows.Forms.Label
    Friend WithEvents HLab_Locator As System.Windows.Forms.Label
    Friend WithEvents HLab_Name As System.Windows.Forms.Label
    Friend WithEvents HLab_Country As System.Windows.Forms.Label
    Friend WithEvents HLab_Comment As System.Windows.Forms.Label
    Friend WithEvents TBox_Call As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Locator As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Name As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Comment As System.Windows.Forms.TextBox
    Friend WithEvents TBox_CallPraefix As System.Windows.Forms.TextBox
    Friend WithEvents TBox_CallSuffix As System.Windows.Forms.TextBox
    Friend WithEvents HLab_QRG As System.Windows.Forms.Label
    Friend WithEvents HLab_Mode As System.Windows.Forms.Label
    Friend WithEvents HLab_QTH As System.Windows.Forms.Label
    Friend WithEvents TBox_QTH As System.Windows.Forms.TextBox
    Friend WithEvents HLab_Power As System.Windows.Forms.Label
    Friend WithEvents Lab_Power As System.Windows.Forms.Label
    Friend WithEvents Lab_Date As System.Windows.Forms.Label
    Friend WithEvents Lab_Mode As System.Windows.Forms.Label
    Friend WithEvents Lab_Frequenz As System.Windows.Forms.Label
    Friend WithEvents Lab_Time As System.Windows.Forms.Label
    Friend WithEvents Lab_Country As System.Windows.Forms.Label
    Friend WithEvents Rapport_Sent As TrxClient.ctlRapport
    Friend WithEvents Rapport_Rcvd As TrxClient.ctlRapport
    Friend WithEvents Lab_Antenne As System.Windows.Forms.Label
    Friend WithEvents Lab_Direction As System.Windows.Forms.Label
    Friend WithEvents HLab_Antenna As System.Windows.Forms.Label
    Friend WithEvents HLab_Direction As System.Windows.Forms.Label
    Friend WithEvents Btn_Log As System.Windows.Forms.Button
    Friend WithEvents Rbt_QSO_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Rbt_QSO_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rbt_QSO_2 As System.Windows.Forms.RadioButton
    Friend WithEvents GBox_Table As System.Windows.Forms.GroupBox
    Friend WithEvents CBox_OP_QSL As System.Windows.Forms.CheckBox
    Friend WithEvents Rbt_QSO_3 As System.Windows.Forms.RadioButton
    Friend WithEvents VS_Log As System.Windows.Forms.VScrollBar
    Friend WithEvents CBox_MyCall_QSO As System.Windows.Forms.CheckBox
    Friend WithEvents CBox_Club_QSL As System.Windows.Forms.CheckBox
    Friend WithEvents LV_Logs As myListView
    Friend WithEvents Lab_Slash1 As System.Windows.Forms.Label
    Friend WithEvents Lab_Slash2 As System.Windows.Forms.Label
    Friend WithEvents TBoxOverlay As System.Windows.Forms.TextBox
    Friend WithEvents CBoxOverlay As System.Windows.Forms.CheckBox
    Friend WithEvents DT_Picker As System.Windows.Forms.DateTimePicker
    Friend WithEvents InputCall As ctlCallField
    Friend WithEvents ContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_Richtung As System.Windows.Forms.Button
    Friend WithEvents Lab_Distance As System.Windows.Forms.Label
    Friend WithEvents LabHeadline_Call As System.Windows.Forms.Label
    Friend WithEvents Btn_Focus As System.Windows.Forms.Button
    Friend WithEvents ctlStationCall As ctlCallSelect
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HLab_DOK As System.Windows.Forms.Label
    Friend WithEvents TBox_DOK As System.Windows.Forms.TextBox
End Class
