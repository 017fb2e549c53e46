<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScope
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
        Me.PB_ScopeWave = New System.Windows.Forms.PictureBox()
        Me.Btn_EdgeRangeChange = New System.Windows.Forms.Button()
        Me.Btn_HoldChange = New System.Windows.Forms.Button()
        Me.PB_ScopeWaterfall = New System.Windows.Forms.PictureBox()
        Me.PB_ScopeUnderline = New System.Windows.Forms.PictureBox()
        Me.Btn_CenterFixChange = New System.Windows.Forms.Button()
        Me.PanButton = New System.Windows.Forms.Panel()
        Me.prmRefLevel = New TrxClient.ctlParameter()
        Me.PB_ScopeHeadline = New System.Windows.Forms.PictureBox()
        CType(Me.PB_ScopeWave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_ScopeWaterfall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_ScopeUnderline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanButton.SuspendLayout()
        CType(Me.PB_ScopeHeadline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PB_ScopeWave
        '
        Me.PB_ScopeWave.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PB_ScopeWave.Location = New System.Drawing.Point(1, 20)
        Me.PB_ScopeWave.Name = "PB_ScopeWave"
        Me.PB_ScopeWave.Size = New System.Drawing.Size(475, 160)
        Me.PB_ScopeWave.TabIndex = 0
        Me.PB_ScopeWave.TabStop = False
        '
        'Btn_EdgeRangeChange
        '
        Me.Btn_EdgeRangeChange.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_EdgeRangeChange.Enabled = False
        Me.Btn_EdgeRangeChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_EdgeRangeChange.ForeColor = System.Drawing.Color.Black
        Me.Btn_EdgeRangeChange.Location = New System.Drawing.Point(228, 16)
        Me.Btn_EdgeRangeChange.Name = "Btn_EdgeRangeChange"
        Me.Btn_EdgeRangeChange.Size = New System.Drawing.Size(60, 23)
        Me.Btn_EdgeRangeChange.TabIndex = 5
        Me.Btn_EdgeRangeChange.Text = "EDGE"
        Me.Btn_EdgeRangeChange.UseVisualStyleBackColor = False
        '
        'Btn_HoldChange
        '
        Me.Btn_HoldChange.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_HoldChange.Enabled = False
        Me.Btn_HoldChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_HoldChange.ForeColor = System.Drawing.Color.Black
        Me.Btn_HoldChange.Location = New System.Drawing.Point(295, 16)
        Me.Btn_HoldChange.Name = "Btn_HoldChange"
        Me.Btn_HoldChange.Size = New System.Drawing.Size(60, 23)
        Me.Btn_HoldChange.TabIndex = 6
        Me.Btn_HoldChange.Text = "HOLD"
        Me.Btn_HoldChange.UseVisualStyleBackColor = False
        '
        'PB_ScopeWaterfall
        '
        Me.PB_ScopeWaterfall.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PB_ScopeWaterfall.Location = New System.Drawing.Point(1, 180)
        Me.PB_ScopeWaterfall.Name = "PB_ScopeWaterfall"
        Me.PB_ScopeWaterfall.Size = New System.Drawing.Size(475, 60)
        Me.PB_ScopeWaterfall.TabIndex = 8
        Me.PB_ScopeWaterfall.TabStop = False
        '
        'PB_ScopeUnderline
        '
        Me.PB_ScopeUnderline.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PB_ScopeUnderline.Location = New System.Drawing.Point(1, 240)
        Me.PB_ScopeUnderline.Name = "PB_ScopeUnderline"
        Me.PB_ScopeUnderline.Size = New System.Drawing.Size(475, 20)
        Me.PB_ScopeUnderline.TabIndex = 9
        Me.PB_ScopeUnderline.TabStop = False
        '
        'Btn_CenterFixChange
        '
        Me.Btn_CenterFixChange.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_CenterFixChange.Enabled = False
        Me.Btn_CenterFixChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_CenterFixChange.ForeColor = System.Drawing.Color.Black
        Me.Btn_CenterFixChange.Location = New System.Drawing.Point(360, 16)
        Me.Btn_CenterFixChange.Name = "Btn_CenterFixChange"
        Me.Btn_CenterFixChange.Size = New System.Drawing.Size(98, 23)
        Me.Btn_CenterFixChange.TabIndex = 10
        Me.Btn_CenterFixChange.Text = "CENTER / FIX"
        Me.Btn_CenterFixChange.UseVisualStyleBackColor = False
        '
        'PanButton
        '
        Me.PanButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanButton.Controls.Add(Me.prmRefLevel)
        Me.PanButton.Controls.Add(Me.Btn_EdgeRangeChange)
        Me.PanButton.Controls.Add(Me.Btn_CenterFixChange)
        Me.PanButton.Controls.Add(Me.Btn_HoldChange)
        Me.PanButton.Location = New System.Drawing.Point(1, 260)
        Me.PanButton.Name = "PanButton"
        Me.PanButton.Size = New System.Drawing.Size(475, 57)
        Me.PanButton.TabIndex = 11
        '
        'prmRefLevel
        '
        Me.prmRefLevel.Active = False
        Me.prmRefLevel.Button = False
        Me.prmRefLevel.DataCode = CType(0, UInteger)
        Me.prmRefLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prmRefLevel.Format = "#0.0"
        Me.prmRefLevel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.prmRefLevel.KeyCode = CType(0, UInteger)
        Me.prmRefLevel.LineColor1 = System.Drawing.Color.DarkGray
        Me.prmRefLevel.LineColor2 = System.Drawing.Color.White
        Me.prmRefLevel.Location = New System.Drawing.Point(-5, 19)
        Me.prmRefLevel.LockTime_In = 800
        Me.prmRefLevel.LockTime_Out = 60
        Me.prmRefLevel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.prmRefLevel.MaxDisplay = 20.0!
        Me.prmRefLevel.MaxValue = 200
        Me.prmRefLevel.MinDisplay = -20.0!
        Me.prmRefLevel.MinValue = -200
        Me.prmRefLevel.MouseWheelChange = 5
        Me.prmRefLevel.Name = "prmRefLevel"
        Me.prmRefLevel.ParameterName = "      REF"
        Me.prmRefLevel.Size = New System.Drawing.Size(220, 19)
        Me.prmRefLevel.TabIndex = 203
        Me.prmRefLevel.Tag = "True"
        Me.prmRefLevel.Unit = "dB"
        Me.prmRefLevel.Valid = True
        Me.prmRefLevel.Value = 0
        '
        'PB_ScopeHeadline
        '
        Me.PB_ScopeHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PB_ScopeHeadline.Location = New System.Drawing.Point(1, 0)
        Me.PB_ScopeHeadline.Name = "PB_ScopeHeadline"
        Me.PB_ScopeHeadline.Size = New System.Drawing.Size(475, 20)
        Me.PB_ScopeHeadline.TabIndex = 12
        Me.PB_ScopeHeadline.TabStop = False
        '
        'frmScope
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(477, 316)
        Me.Controls.Add(Me.PB_ScopeHeadline)
        Me.Controls.Add(Me.PanButton)
        Me.Controls.Add(Me.PB_ScopeUnderline)
        Me.Controls.Add(Me.PB_ScopeWaterfall)
        Me.Controls.Add(Me.PB_ScopeWave)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(493, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(493, 319)
        Me.Name = "frmScope"
        Me.ShowIcon = False
        Me.Text = "Spectrum Scope"
        Me.TopMost = True
        CType(Me.PB_ScopeWave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_ScopeWaterfall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_ScopeUnderline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanButton.ResumeLayout(False)
        CType(Me.PB_ScopeHeadline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PB_ScopeWave As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_EdgeRangeChange As System.Windows.Forms.Button
    Friend WithEvents Btn_HoldChange As System.Windows.Forms.Button
    Friend WithEvents PB_ScopeWaterfall As System.Windows.Forms.PictureBox
    Friend WithEvents PB_ScopeUnderline As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_CenterFixChange As System.Windows.Forms.Button
    Friend WithEvents PanButton As System.Windows.Forms.Panel
    Friend WithEvents PB_ScopeHeadline As System.Windows.Forms.PictureBox
    Friend WithEvents prmRefLevel As TrxClient.ctlParameter
End Class
