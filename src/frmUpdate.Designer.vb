<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabUpdate = New System.Windows.Forms.TabPage()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.PBar_Download = New System.Windows.Forms.ProgressBar()
        Me.Btn_Download = New System.Windows.Forms.Button()
        Me.Lab_Aktion = New System.Windows.Forms.Label()
        Me.Lab_VersionMessage = New System.Windows.Forms.Label()
        Me.TabOption = New System.Windows.Forms.TabPage()
        Me.CBox_InstallStart = New System.Windows.Forms.CheckBox()
        Me.Lab_DownloadPath = New System.Windows.Forms.Label()
        Me.Btn_PathSelect = New System.Windows.Forms.Button()
        Me.CBox_ClearInstallFile = New System.Windows.Forms.CheckBox()
        Me.Lab_HadVersionOld = New System.Windows.Forms.Label()
        Me.LabVersionOld = New System.Windows.Forms.Label()
        Me.LabVersionNew = New System.Windows.Forms.Label()
        Me.Lab_HadVersionNew = New System.Windows.Forms.Label()
        Me.TabControl.SuspendLayout()
        Me.TabUpdate.SuspendLayout()
        Me.TabOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabUpdate)
        Me.TabControl.Controls.Add(Me.TabOption)
        Me.TabControl.Location = New System.Drawing.Point(12, 6)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(567, 229)
        Me.TabControl.TabIndex = 9
        '
        'TabUpdate
        '
        Me.TabUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.TabUpdate.Controls.Add(Me.LabVersionNew)
        Me.TabUpdate.Controls.Add(Me.Lab_HadVersionNew)
        Me.TabUpdate.Controls.Add(Me.LabVersionOld)
        Me.TabUpdate.Controls.Add(Me.Lab_HadVersionOld)
        Me.TabUpdate.Controls.Add(Me.Btn_Exit)
        Me.TabUpdate.Controls.Add(Me.PBar_Download)
        Me.TabUpdate.Controls.Add(Me.Btn_Download)
        Me.TabUpdate.Controls.Add(Me.Lab_Aktion)
        Me.TabUpdate.Controls.Add(Me.Lab_VersionMessage)
        Me.TabUpdate.Location = New System.Drawing.Point(4, 22)
        Me.TabUpdate.Name = "TabUpdate"
        Me.TabUpdate.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUpdate.Size = New System.Drawing.Size(559, 203)
        Me.TabUpdate.TabIndex = 0
        Me.TabUpdate.Text = "Update"
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Location = New System.Drawing.Point(454, 171)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(56, 23)
        Me.Btn_Exit.TabIndex = 8
        Me.Btn_Exit.Text = "Ende"
        Me.Btn_Exit.UseVisualStyleBackColor = True
        '
        'PBar_Download
        '
        Me.PBar_Download.Location = New System.Drawing.Point(16, 135)
        Me.PBar_Download.Name = "PBar_Download"
        Me.PBar_Download.Size = New System.Drawing.Size(524, 19)
        Me.PBar_Download.TabIndex = 5
        '
        'Btn_Download
        '
        Me.Btn_Download.Location = New System.Drawing.Point(299, 171)
        Me.Btn_Download.Name = "Btn_Download"
        Me.Btn_Download.Size = New System.Drawing.Size(129, 23)
        Me.Btn_Download.TabIndex = 7
        Me.Btn_Download.Text = "Download und Update"
        Me.Btn_Download.UseVisualStyleBackColor = True
        '
        'Lab_Aktion
        '
        Me.Lab_Aktion.BackColor = System.Drawing.SystemColors.Control
        Me.Lab_Aktion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Aktion.Location = New System.Drawing.Point(55, 104)
        Me.Lab_Aktion.Name = "Lab_Aktion"
        Me.Lab_Aktion.Size = New System.Drawing.Size(435, 16)
        Me.Lab_Aktion.TabIndex = 6
        Me.Lab_Aktion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_VersionMessage
        '
        Me.Lab_VersionMessage.AutoSize = True
        Me.Lab_VersionMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_VersionMessage.Location = New System.Drawing.Point(99, 26)
        Me.Lab_VersionMessage.Name = "Lab_VersionMessage"
        Me.Lab_VersionMessage.Size = New System.Drawing.Size(340, 16)
        Me.Lab_VersionMessage.TabIndex = 3
        Me.Lab_VersionMessage.Text = "Eine neue Version von TrxClient steht zum Update bereit"
        Me.Lab_VersionMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabOption
        '
        Me.TabOption.BackColor = System.Drawing.SystemColors.Control
        Me.TabOption.Controls.Add(Me.CBox_InstallStart)
        Me.TabOption.Controls.Add(Me.Lab_DownloadPath)
        Me.TabOption.Controls.Add(Me.Btn_PathSelect)
        Me.TabOption.Controls.Add(Me.CBox_ClearInstallFile)
        Me.TabOption.Location = New System.Drawing.Point(4, 22)
        Me.TabOption.Name = "TabOption"
        Me.TabOption.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOption.Size = New System.Drawing.Size(559, 239)
        Me.TabOption.TabIndex = 1
        Me.TabOption.Text = "Option"
        '
        'CBox_InstallStart
        '
        Me.CBox_InstallStart.AutoSize = True
        Me.CBox_InstallStart.Location = New System.Drawing.Point(143, 104)
        Me.CBox_InstallStart.Name = "CBox_InstallStart"
        Me.CBox_InstallStart.Size = New System.Drawing.Size(234, 17)
        Me.CBox_InstallStart.TabIndex = 12
        Me.CBox_InstallStart.Text = "Update nach Download automatisch starten"
        Me.CBox_InstallStart.UseVisualStyleBackColor = True
        '
        'Lab_DownloadPath
        '
        Me.Lab_DownloadPath.BackColor = System.Drawing.Color.White
        Me.Lab_DownloadPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_DownloadPath.Location = New System.Drawing.Point(44, 48)
        Me.Lab_DownloadPath.Name = "Lab_DownloadPath"
        Me.Lab_DownloadPath.Size = New System.Drawing.Size(337, 21)
        Me.Lab_DownloadPath.TabIndex = 11
        Me.Lab_DownloadPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_PathSelect
        '
        Me.Btn_PathSelect.Location = New System.Drawing.Point(387, 44)
        Me.Btn_PathSelect.Name = "Btn_PathSelect"
        Me.Btn_PathSelect.Size = New System.Drawing.Size(128, 28)
        Me.Btn_PathSelect.TabIndex = 10
        Me.Btn_PathSelect.Text = "Download Verzeichnis"
        Me.Btn_PathSelect.UseVisualStyleBackColor = True
        '
        'CBox_ClearInstallFile
        '
        Me.CBox_ClearInstallFile.AutoSize = True
        Me.CBox_ClearInstallFile.Location = New System.Drawing.Point(143, 127)
        Me.CBox_ClearInstallFile.Name = "CBox_ClearInstallFile"
        Me.CBox_ClearInstallFile.Size = New System.Drawing.Size(192, 17)
        Me.CBox_ClearInstallFile.TabIndex = 9
        Me.CBox_ClearInstallFile.Text = "Downloadfile nach Update löschen"
        Me.CBox_ClearInstallFile.UseVisualStyleBackColor = True
        '
        'Lab_HadVersionOld
        '
        Me.Lab_HadVersionOld.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HadVersionOld.Location = New System.Drawing.Point(101, 58)
        Me.Lab_HadVersionOld.Name = "Lab_HadVersionOld"
        Me.Lab_HadVersionOld.Size = New System.Drawing.Size(182, 16)
        Me.Lab_HadVersionOld.TabIndex = 9
        Me.Lab_HadVersionOld.Text = "verwendete Version:"
        Me.Lab_HadVersionOld.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabVersionOld
        '
        Me.LabVersionOld.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVersionOld.Location = New System.Drawing.Point(290, 58)
        Me.LabVersionOld.Name = "LabVersionOld"
        Me.LabVersionOld.Size = New System.Drawing.Size(83, 16)
        Me.LabVersionOld.TabIndex = 11
        Me.LabVersionOld.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabVersionNew
        '
        Me.LabVersionNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVersionNew.Location = New System.Drawing.Point(290, 78)
        Me.LabVersionNew.Name = "LabVersionNew"
        Me.LabVersionNew.Size = New System.Drawing.Size(84, 16)
        Me.LabVersionNew.TabIndex = 13
        Me.LabVersionNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_HadVersionNew
        '
        Me.Lab_HadVersionNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HadVersionNew.Location = New System.Drawing.Point(100, 78)
        Me.Lab_HadVersionNew.Name = "Lab_HadVersionNew"
        Me.Lab_HadVersionNew.Size = New System.Drawing.Size(182, 16)
        Me.Lab_HadVersionNew.TabIndex = 12
        Me.Lab_HadVersionNew.Text = "neue Version:"
        Me.Lab_HadVersionNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(591, 240)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TrxClient - Update"
        Me.TopMost = True
        Me.TabControl.ResumeLayout(False)
        Me.TabUpdate.ResumeLayout(False)
        Me.TabUpdate.PerformLayout()
        Me.TabOption.ResumeLayout(False)
        Me.TabOption.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabUpdate As System.Windows.Forms.TabPage
    Friend WithEvents TabOption As System.Windows.Forms.TabPage
    Friend WithEvents CBox_ClearInstallFile As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_PathSelect As System.Windows.Forms.Button
    Friend WithEvents Lab_DownloadPath As System.Windows.Forms.Label
    Friend WithEvents CBox_InstallStart As System.Windows.Forms.CheckBox
    Friend WithEvents Lab_VersionMessage As System.Windows.Forms.Label
    Friend WithEvents PBar_Download As System.Windows.Forms.ProgressBar
    Friend WithEvents Lab_Aktion As System.Windows.Forms.Label
    Friend WithEvents Btn_Download As System.Windows.Forms.Button
    Friend WithEvents Btn_Exit As System.Windows.Forms.Button
    Friend WithEvents LabVersionNew As System.Windows.Forms.Label
    Friend WithEvents Lab_HadVersionNew As System.Windows.Forms.Label
    Friend WithEvents LabVersionOld As System.Windows.Forms.Label
    Friend WithEvents Lab_HadVersionOld As System.Windows.Forms.Label
End Class
