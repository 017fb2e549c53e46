<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStationList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStationList))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.TSB_New = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSB_Delete = New System.Windows.Forms.ToolStripButton
        Me.LV_Station = New TrxClient.frmTransceiver.ListViewEx
        Me.Pan_DataInput = New System.Windows.Forms.Panel
        Me.CBox_Port = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Rbt_IPv6 = New System.Windows.Forms.RadioButton
        Me.Rbt_IPv4 = New System.Windows.Forms.RadioButton
        Me.BtnAbort = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.Lab_NotworkAddress = New System.Windows.Forms.Label
        Me.TBox_IAddress = New System.Windows.Forms.TextBox
        Me.Lab_Rahmen = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnFocus = New System.Windows.Forms.Button
        Me.ToolStrip1.SuspendLayout()
        Me.Pan_DataInput.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSB_New, Me.ToolStripSeparator1, Me.TSB_Delete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(602, 25)
        Me.ToolStrip1.TabIndex = 17
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSB_New
        '
        Me.TSB_New.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_New.Image = CType(resources.GetObject("TSB_New.Image"), System.Drawing.Image)
        Me.TSB_New.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_New.Name = "TSB_New"
        Me.TSB_New.Size = New System.Drawing.Size(23, 22)
        Me.TSB_New.ToolTipText = "Serveradresse neu anlegen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSB_Delete
        '
        Me.TSB_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Delete.Enabled = False
        Me.TSB_Delete.Image = CType(resources.GetObject("TSB_Delete.Image"), System.Drawing.Image)
        Me.TSB_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_Delete.Name = "TSB_Delete"
        Me.TSB_Delete.Size = New System.Drawing.Size(23, 22)
        Me.TSB_Delete.ToolTipText = "selektierte Serveradresse löschen "
        '
        'LV_Station
        '
        Me.LV_Station.AllowDrop = True
        Me.LV_Station.BackColor = System.Drawing.SystemColors.Window
        Me.LV_Station.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Station.GridLines = True
        Me.LV_Station.HideSelection = False
        Me.LV_Station.Location = New System.Drawing.Point(0, 25)
        Me.LV_Station.MultiSelect = False
        Me.LV_Station.Name = "LV_Station"
        Me.LV_Station.Size = New System.Drawing.Size(602, 230)
        Me.LV_Station.TabIndex = 18
        Me.LV_Station.UseCompatibleStateImageBehavior = False
        Me.LV_Station.View = System.Windows.Forms.View.Details
        '
        'Pan_DataInput
        '
        Me.Pan_DataInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_DataInput.Controls.Add(Me.CBox_Port)
        Me.Pan_DataInput.Controls.Add(Me.Label1)
        Me.Pan_DataInput.Controls.Add(Me.Rbt_IPv6)
        Me.Pan_DataInput.Controls.Add(Me.Rbt_IPv4)
        Me.Pan_DataInput.Controls.Add(Me.BtnAbort)
        Me.Pan_DataInput.Controls.Add(Me.BtnOK)
        Me.Pan_DataInput.Controls.Add(Me.Lab_NotworkAddress)
        Me.Pan_DataInput.Controls.Add(Me.TBox_IAddress)
        Me.Pan_DataInput.Controls.Add(Me.Lab_Rahmen)
        Me.Pan_DataInput.Controls.Add(Me.Label2)
        Me.Pan_DataInput.Controls.Add(Me.BtnFocus)
        Me.Pan_DataInput.Location = New System.Drawing.Point(125, 32)
        Me.Pan_DataInput.Name = "Pan_DataInput"
        Me.Pan_DataInput.Size = New System.Drawing.Size(327, 135)
        Me.Pan_DataInput.TabIndex = 19
        Me.Pan_DataInput.Visible = False
        '
        'CBox_Port
        '
        Me.CBox_Port.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_Port.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_Port.FormattingEnabled = True
        Me.CBox_Port.Location = New System.Drawing.Point(241, 42)
        Me.CBox_Port.Name = "CBox_Port"
        Me.CBox_Port.Size = New System.Drawing.Size(58, 21)
        Me.CBox_Port.TabIndex = 45
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(249, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Port"
        '
        'Rbt_IPv6
        '
        Me.Rbt_IPv6.AutoSize = True
        Me.Rbt_IPv6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Rbt_IPv6.Location = New System.Drawing.Point(15, 56)
        Me.Rbt_IPv6.Name = "Rbt_IPv6"
        Me.Rbt_IPv6.Size = New System.Drawing.Size(47, 17)
        Me.Rbt_IPv6.TabIndex = 43
        Me.Rbt_IPv6.TabStop = True
        Me.Rbt_IPv6.Text = "IPv6"
        Me.Rbt_IPv6.UseVisualStyleBackColor = True
        '
        'Rbt_IPv4
        '
        Me.Rbt_IPv4.AutoSize = True
        Me.Rbt_IPv4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Rbt_IPv4.Location = New System.Drawing.Point(15, 33)
        Me.Rbt_IPv4.Name = "Rbt_IPv4"
        Me.Rbt_IPv4.Size = New System.Drawing.Size(47, 17)
        Me.Rbt_IPv4.TabIndex = 42
        Me.Rbt_IPv4.TabStop = True
        Me.Rbt_IPv4.Text = "IPv4"
        Me.Rbt_IPv4.UseVisualStyleBackColor = True
        '
        'BtnAbort
        '
        Me.BtnAbort.Location = New System.Drawing.Point(109, 90)
        Me.BtnAbort.Name = "BtnAbort"
        Me.BtnAbort.Size = New System.Drawing.Size(78, 25)
        Me.BtnAbort.TabIndex = 7
        Me.BtnAbort.Text = "Abbruch"
        Me.BtnAbort.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(202, 90)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(78, 25)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Lab_NotworkAddress
        '
        Me.Lab_NotworkAddress.AutoSize = True
        Me.Lab_NotworkAddress.Location = New System.Drawing.Point(115, 19)
        Me.Lab_NotworkAddress.Name = "Lab_NotworkAddress"
        Me.Lab_NotworkAddress.Size = New System.Drawing.Size(58, 13)
        Me.Lab_NotworkAddress.TabIndex = 8
        Me.Lab_NotworkAddress.Text = "IP-Adresse"
        '
        'TBox_IAddress
        '
        Me.TBox_IAddress.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_IAddress.Location = New System.Drawing.Point(79, 46)
        Me.TBox_IAddress.Name = "TBox_IAddress"
        Me.TBox_IAddress.Size = New System.Drawing.Size(150, 13)
        Me.TBox_IAddress.TabIndex = 5
        '
        'Lab_Rahmen
        '
        Me.Lab_Rahmen.BackColor = System.Drawing.Color.Transparent
        Me.Lab_Rahmen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lab_Rahmen.Location = New System.Drawing.Point(238, 41)
        Me.Lab_Rahmen.Name = "Lab_Rahmen"
        Me.Lab_Rahmen.Size = New System.Drawing.Size(63, 23)
        Me.Lab_Rahmen.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(72, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 23)
        Me.Label2.TabIndex = 47
        '
        'BtnFocus
        '
        Me.BtnFocus.Location = New System.Drawing.Point(118, 43)
        Me.BtnFocus.Name = "BtnFocus"
        Me.BtnFocus.Size = New System.Drawing.Size(78, 16)
        Me.BtnFocus.TabIndex = 49
        Me.BtnFocus.UseVisualStyleBackColor = True
        '
        'frmStationList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 255)
        Me.Controls.Add(Me.Pan_DataInput)
        Me.Controls.Add(Me.LV_Station)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStationList"
        Me.Text = "Station"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Pan_DataInput.ResumeLayout(False)
        Me.Pan_DataInput.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSB_New As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents LV_Station As TrxClient.frmTransceiver.ListViewEx
    Friend WithEvents Pan_DataInput As System.Windows.Forms.Panel
    Friend WithEvents BtnAbort As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Lab_NotworkAddress As System.Windows.Forms.Label
    Friend WithEvents TBox_IAddress As System.Windows.Forms.TextBox
    Friend WithEvents Rbt_IPv6 As System.Windows.Forms.RadioButton
    Friend WithEvents Rbt_IPv4 As System.Windows.Forms.RadioButton
    Friend WithEvents CBox_Port As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lab_Rahmen As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnFocus As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
