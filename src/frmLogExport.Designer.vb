<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogExport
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
        Me.BtnStart = New System.Windows.Forms.Button
        Me.ProgBarExport = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lab_RecordCount = New System.Windows.Forms.Label
        Me.LabEnde = New System.Windows.Forms.Label
        Me.LabBegin = New System.Windows.Forms.Label
        Me.DateEnd = New System.Windows.Forms.DateTimePicker
        Me.DateBegin = New System.Windows.Forms.DateTimePicker
        Me.TBoxEnd = New System.Windows.Forms.TextBox
        Me.TBoxBegin = New System.Windows.Forms.TextBox
        Me.BtnAbort = New System.Windows.Forms.Button
        Me.DlgSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.RBtn_QsoAll = New System.Windows.Forms.RadioButton
        Me.RBtn_QsoWithoutQslSent = New System.Windows.Forms.RadioButton
        Me.CBox_SetQslSent = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'BtnStart
        '
        Me.BtnStart.Enabled = False
        Me.BtnStart.Location = New System.Drawing.Point(345, 186)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(65, 26)
        Me.BtnStart.TabIndex = 0
        Me.BtnStart.Text = "Start"
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'ProgBarExport
        '
        Me.ProgBarExport.Location = New System.Drawing.Point(21, 148)
        Me.ProgBarExport.Name = "ProgBarExport"
        Me.ProgBarExport.Size = New System.Drawing.Size(406, 18)
        Me.ProgBarExport.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(327, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "QSO's"
        '
        'Lab_RecordCount
        '
        Me.Lab_RecordCount.BackColor = System.Drawing.Color.White
        Me.Lab_RecordCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_RecordCount.Location = New System.Drawing.Point(321, 47)
        Me.Lab_RecordCount.Name = "Lab_RecordCount"
        Me.Lab_RecordCount.Size = New System.Drawing.Size(51, 19)
        Me.Lab_RecordCount.TabIndex = 16
        Me.Lab_RecordCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabEnde
        '
        Me.LabEnde.ForeColor = System.Drawing.Color.Black
        Me.LabEnde.Location = New System.Drawing.Point(207, 19)
        Me.LabEnde.Name = "LabEnde"
        Me.LabEnde.Size = New System.Drawing.Size(49, 13)
        Me.LabEnde.TabIndex = 15
        Me.LabEnde.Text = "Ende"
        Me.LabEnde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabBegin
        '
        Me.LabBegin.ForeColor = System.Drawing.Color.Black
        Me.LabBegin.Location = New System.Drawing.Point(100, 19)
        Me.LabBegin.Name = "LabBegin"
        Me.LabBegin.Size = New System.Drawing.Size(40, 13)
        Me.LabBegin.TabIndex = 14
        Me.LabBegin.Text = "Beginn"
        Me.LabBegin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DateEnd
        '
        Me.DateEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateEnd.Location = New System.Drawing.Point(197, 46)
        Me.DateEnd.Name = "DateEnd"
        Me.DateEnd.Size = New System.Drawing.Size(91, 20)
        Me.DateEnd.TabIndex = 21
        Me.DateEnd.Visible = False
        '
        'DateBegin
        '
        Me.DateBegin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateBegin.Location = New System.Drawing.Point(79, 46)
        Me.DateBegin.Name = "DateBegin"
        Me.DateBegin.Size = New System.Drawing.Size(91, 20)
        Me.DateBegin.TabIndex = 20
        Me.DateBegin.TabStop = False
        Me.DateBegin.Visible = False
        '
        'TBoxEnd
        '
        Me.TBoxEnd.Enabled = False
        Me.TBoxEnd.Location = New System.Drawing.Point(197, 47)
        Me.TBoxEnd.Name = "TBoxEnd"
        Me.TBoxEnd.Size = New System.Drawing.Size(91, 20)
        Me.TBoxEnd.TabIndex = 19
        '
        'TBoxBegin
        '
        Me.TBoxBegin.Enabled = False
        Me.TBoxBegin.Location = New System.Drawing.Point(79, 46)
        Me.TBoxBegin.Name = "TBoxBegin"
        Me.TBoxBegin.Size = New System.Drawing.Size(91, 20)
        Me.TBoxBegin.TabIndex = 18
        '
        'BtnAbort
        '
        Me.BtnAbort.Enabled = False
        Me.BtnAbort.Location = New System.Drawing.Point(258, 186)
        Me.BtnAbort.Name = "BtnAbort"
        Me.BtnAbort.Size = New System.Drawing.Size(65, 26)
        Me.BtnAbort.TabIndex = 22
        Me.BtnAbort.Text = "Abbruch"
        Me.BtnAbort.UseVisualStyleBackColor = True
        '
        'RBtn_QsoAll
        '
        Me.RBtn_QsoAll.AutoSize = True
        Me.RBtn_QsoAll.Location = New System.Drawing.Point(29, 86)
        Me.RBtn_QsoAll.Name = "RBtn_QsoAll"
        Me.RBtn_QsoAll.Size = New System.Drawing.Size(74, 17)
        Me.RBtn_QsoAll.TabIndex = 23
        Me.RBtn_QsoAll.TabStop = True
        Me.RBtn_QsoAll.Text = "alle QSO's"
        Me.RBtn_QsoAll.UseVisualStyleBackColor = True
        '
        'RBtn_QsoWithoutQslSent
        '
        Me.RBtn_QsoWithoutQslSent.Location = New System.Drawing.Point(29, 109)
        Me.RBtn_QsoWithoutQslSent.Name = "RBtn_QsoWithoutQslSent"
        Me.RBtn_QsoWithoutQslSent.Size = New System.Drawing.Size(182, 17)
        Me.RBtn_QsoWithoutQslSent.TabIndex = 24
        Me.RBtn_QsoWithoutQslSent.TabStop = True
        Me.RBtn_QsoWithoutQslSent.Text = "QSO's ohne QSL-Versand "
        Me.RBtn_QsoWithoutQslSent.UseVisualStyleBackColor = True
        '
        'CBox_SetQslSent
        '
        Me.CBox_SetQslSent.AutoSize = True
        Me.CBox_SetQslSent.Enabled = False
        Me.CBox_SetQslSent.Location = New System.Drawing.Point(229, 110)
        Me.CBox_SetQslSent.Name = "CBox_SetQslSent"
        Me.CBox_SetQslSent.Size = New System.Drawing.Size(198, 17)
        Me.CBox_SetQslSent.TabIndex = 25
        Me.CBox_SetQslSent.Text = "QSL-Versand nach Export markieren"
        Me.CBox_SetQslSent.UseVisualStyleBackColor = True
        '
        'frmLogExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 227)
        Me.Controls.Add(Me.CBox_SetQslSent)
        Me.Controls.Add(Me.RBtn_QsoWithoutQslSent)
        Me.Controls.Add(Me.RBtn_QsoAll)
        Me.Controls.Add(Me.BtnAbort)
        Me.Controls.Add(Me.DateEnd)
        Me.Controls.Add(Me.DateBegin)
        Me.Controls.Add(Me.TBoxEnd)
        Me.Controls.Add(Me.TBoxBegin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lab_RecordCount)
        Me.Controls.Add(Me.LabEnde)
        Me.Controls.Add(Me.LabBegin)
        Me.Controls.Add(Me.ProgBarExport)
        Me.Controls.Add(Me.BtnStart)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogExport"
        Me.ShowIcon = False
        Me.Text = "Logbuch Export"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents ProgBarExport As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lab_RecordCount As System.Windows.Forms.Label
    Friend WithEvents LabEnde As System.Windows.Forms.Label
    Friend WithEvents LabBegin As System.Windows.Forms.Label
    Friend WithEvents DateEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateBegin As System.Windows.Forms.DateTimePicker
    Friend WithEvents TBoxEnd As System.Windows.Forms.TextBox
    Friend WithEvents TBoxBegin As System.Windows.Forms.TextBox
    Friend WithEvents BtnAbort As System.Windows.Forms.Button
    Friend WithEvents DlgSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents RBtn_QsoAll As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_QsoWithoutQslSent As System.Windows.Forms.RadioButton
    Friend WithEvents CBox_SetQslSent As System.Windows.Forms.CheckBox
End Class
