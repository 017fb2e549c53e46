<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_FKeys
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
        Me.Panel_Recorder = New System.Windows.Forms.Panel
        Me.GBox_Recorder = New System.Windows.Forms.GroupBox
        Me.F1 = New System.Windows.Forms.Button
        Me.Cmd_QsoList = New System.Windows.Forms.Button
        Me.Cmd_RecQSO = New System.Windows.Forms.Button
        Me.F6 = New System.Windows.Forms.Button
        Me.F5 = New System.Windows.Forms.Button
        Me.F4 = New System.Windows.Forms.Button
        Me.F3 = New System.Windows.Forms.Button
        Me.F2 = New System.Windows.Forms.Button
        Me.RBtn_CW = New System.Windows.Forms.RadioButton
        Me.RBtn_Fone = New System.Windows.Forms.RadioButton
        Me.Panel_Recorder.SuspendLayout()
        Me.GBox_Recorder.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Recorder
        '
        Me.Panel_Recorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel_Recorder.Controls.Add(Me.GBox_Recorder)
        Me.Panel_Recorder.Location = New System.Drawing.Point(83, 265)
        Me.Panel_Recorder.Name = "Panel_Recorder"
        Me.Panel_Recorder.Size = New System.Drawing.Size(807, 60)
        Me.Panel_Recorder.TabIndex = 5
        '
        'GBox_Recorder
        '
        Me.GBox_Recorder.Controls.Add(Me.F1)
        Me.GBox_Recorder.Controls.Add(Me.Cmd_QsoList)
        Me.GBox_Recorder.Controls.Add(Me.Cmd_RecQSO)
        Me.GBox_Recorder.Controls.Add(Me.F6)
        Me.GBox_Recorder.Controls.Add(Me.F5)
        Me.GBox_Recorder.Controls.Add(Me.F4)
        Me.GBox_Recorder.Controls.Add(Me.F3)
        Me.GBox_Recorder.Controls.Add(Me.F2)
        Me.GBox_Recorder.ForeColor = System.Drawing.Color.Black
        Me.GBox_Recorder.Location = New System.Drawing.Point(10, 5)
        Me.GBox_Recorder.Name = "GBox_Recorder"
        Me.GBox_Recorder.Size = New System.Drawing.Size(784, 45)
        Me.GBox_Recorder.TabIndex = 0
        Me.GBox_Recorder.TabStop = False
        '
        'F1
        '
        Me.F1.AllowDrop = True
        Me.F1.Location = New System.Drawing.Point(10, 13)
        Me.F1.Name = "F1"
        Me.F1.Size = New System.Drawing.Size(91, 24)
        Me.F1.TabIndex = 0
        Me.F1.Text = "F1"
        Me.F1.UseVisualStyleBackColor = True
        '
        'Cmd_QsoList
        '
        Me.Cmd_QsoList.Location = New System.Drawing.Point(749, 13)
        Me.Cmd_QsoList.Name = "Cmd_QsoList"
        Me.Cmd_QsoList.Size = New System.Drawing.Size(24, 24)
        Me.Cmd_QsoList.TabIndex = 9
        Me.Cmd_QsoList.UseVisualStyleBackColor = True
        '
        'Cmd_RecQSO
        '
        Me.Cmd_RecQSO.Location = New System.Drawing.Point(657, 13)
        Me.Cmd_RecQSO.Name = "Cmd_RecQSO"
        Me.Cmd_RecQSO.Size = New System.Drawing.Size(91, 24)
        Me.Cmd_RecQSO.TabIndex = 8
        Me.Cmd_RecQSO.Text = "F12 - Record"
        Me.Cmd_RecQSO.UseVisualStyleBackColor = True
        '
        'F6
        '
        Me.F6.AllowDrop = True
        Me.F6.Location = New System.Drawing.Point(498, 13)
        Me.F6.Name = "F6"
        Me.F6.Size = New System.Drawing.Size(91, 24)
        Me.F6.TabIndex = 5
        Me.F6.Text = "F6"
        Me.F6.UseVisualStyleBackColor = True
        '
        'F5
        '
        Me.F5.AllowDrop = True
        Me.F5.Location = New System.Drawing.Point(401, 13)
        Me.F5.Name = "F5"
        Me.F5.Size = New System.Drawing.Size(91, 24)
        Me.F5.TabIndex = 4
        Me.F5.Text = "F5"
        Me.F5.UseVisualStyleBackColor = True
        '
        'F4
        '
        Me.F4.AllowDrop = True
        Me.F4.Location = New System.Drawing.Point(304, 13)
        Me.F4.Name = "F4"
        Me.F4.Size = New System.Drawing.Size(91, 24)
        Me.F4.TabIndex = 3
        Me.F4.Text = "F4"
        Me.F4.UseVisualStyleBackColor = True
        '
        'F3
        '
        Me.F3.AllowDrop = True
        Me.F3.Location = New System.Drawing.Point(205, 13)
        Me.F3.Name = "F3"
        Me.F3.Size = New System.Drawing.Size(91, 24)
        Me.F3.TabIndex = 2
        Me.F3.Text = "F3"
        Me.F3.UseVisualStyleBackColor = True
        '
        'F2
        '
        Me.F2.AllowDrop = True
        Me.F2.Location = New System.Drawing.Point(107, 13)
        Me.F2.Name = "F2"
        Me.F2.Size = New System.Drawing.Size(91, 24)
        Me.F2.TabIndex = 1
        Me.F2.Text = "F2"
        Me.F2.UseVisualStyleBackColor = True
        '
        'RBtn_CW
        '
        Me.RBtn_CW.AutoSize = True
        Me.RBtn_CW.Location = New System.Drawing.Point(114, 225)
        Me.RBtn_CW.Name = "RBtn_CW"
        Me.RBtn_CW.Size = New System.Drawing.Size(43, 17)
        Me.RBtn_CW.TabIndex = 22
        Me.RBtn_CW.TabStop = True
        Me.RBtn_CW.Text = "CW"
        Me.RBtn_CW.UseVisualStyleBackColor = True
        '
        'RBtn_Fone
        '
        Me.RBtn_Fone.AutoSize = True
        Me.RBtn_Fone.Location = New System.Drawing.Point(114, 193)
        Me.RBtn_Fone.Name = "RBtn_Fone"
        Me.RBtn_Fone.Size = New System.Drawing.Size(49, 17)
        Me.RBtn_Fone.TabIndex = 21
        Me.RBtn_Fone.TabStop = True
        Me.RBtn_Fone.Text = "Fone"
        Me.RBtn_Fone.UseVisualStyleBackColor = True
        '
        'frmSetup_FKeys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.RBtn_CW)
        Me.Controls.Add(Me.RBtn_Fone)
        Me.Controls.Add(Me.Panel_Recorder)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_FKeys"
        Me.Text = "Setup_Funktionstasten"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel_Recorder.ResumeLayout(False)
        Me.GBox_Recorder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel_Recorder As System.Windows.Forms.Panel
    Friend WithEvents GBox_Recorder As System.Windows.Forms.GroupBox
    Friend WithEvents F1 As System.Windows.Forms.Button
    Friend WithEvents Cmd_QsoList As System.Windows.Forms.Button
    Friend WithEvents Cmd_RecQSO As System.Windows.Forms.Button
    Friend WithEvents F6 As System.Windows.Forms.Button
    Friend WithEvents F5 As System.Windows.Forms.Button
    Friend WithEvents F4 As System.Windows.Forms.Button
    Friend WithEvents F3 As System.Windows.Forms.Button
    Friend WithEvents F2 As System.Windows.Forms.Button
    Friend WithEvents RBtn_CW As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Fone As System.Windows.Forms.RadioButton
End Class
