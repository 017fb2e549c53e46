<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlCallSelect
    Inherits System.Windows.Forms.UserControl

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
        Me.CBox_Call = New System.Windows.Forms.ComboBox
        Me.Lab_Call = New System.Windows.Forms.Label
        Me.BtnFocus = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CBox_Call
        '
        Me.CBox_Call.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_Call.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_Call.FormattingEnabled = True
        Me.CBox_Call.Location = New System.Drawing.Point(0, 0)
        Me.CBox_Call.Name = "CBox_Call"
        Me.CBox_Call.Size = New System.Drawing.Size(110, 21)
        Me.CBox_Call.TabIndex = 0
        '
        'Lab_Call
        '
        Me.Lab_Call.BackColor = System.Drawing.Color.White
        Me.Lab_Call.Location = New System.Drawing.Point(0, 0)
        Me.Lab_Call.Name = "Lab_Call"
        Me.Lab_Call.Size = New System.Drawing.Size(110, 21)
        Me.Lab_Call.TabIndex = 1
        Me.Lab_Call.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnFocus
        '
        Me.BtnFocus.Location = New System.Drawing.Point(12, 3)
        Me.BtnFocus.Name = "BtnFocus"
        Me.BtnFocus.Size = New System.Drawing.Size(51, 17)
        Me.BtnFocus.TabIndex = 2
        Me.BtnFocus.UseVisualStyleBackColor = True
        '
        'ctlCallSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Lab_Call)
        Me.Controls.Add(Me.CBox_Call)
        Me.Controls.Add(Me.BtnFocus)
        Me.Name = "ctlCallSelect"
        Me.Size = New System.Drawing.Size(79, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBox_Call As System.Windows.Forms.ComboBox
    Friend WithEvents Lab_Call As System.Windows.Forms.Label
    Friend WithEvents BtnFocus As System.Windows.Forms.Button

End Class
