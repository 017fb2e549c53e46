<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlRapport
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
        Me.Lab_R = New System.Windows.Forms.Label
        Me.Lab_S = New System.Windows.Forms.Label
        Me.Lab_T = New System.Windows.Forms.Label
        Me.Btn_Set = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Lab_R
        '
        Me.Lab_R.BackColor = System.Drawing.Color.White
        Me.Lab_R.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_R.Location = New System.Drawing.Point(0, 0)
        Me.Lab_R.Name = "Lab_R"
        Me.Lab_R.Size = New System.Drawing.Size(16, 20)
        Me.Lab_R.TabIndex = 41
        Me.Lab_R.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_S
        '
        Me.Lab_S.BackColor = System.Drawing.Color.White
        Me.Lab_S.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_S.Location = New System.Drawing.Point(13, 0)
        Me.Lab_S.Name = "Lab_S"
        Me.Lab_S.Size = New System.Drawing.Size(16, 20)
        Me.Lab_S.TabIndex = 42
        Me.Lab_S.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_T
        '
        Me.Lab_T.BackColor = System.Drawing.Color.White
        Me.Lab_T.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_T.Location = New System.Drawing.Point(26, 0)
        Me.Lab_T.Name = "Lab_T"
        Me.Lab_T.Size = New System.Drawing.Size(16, 20)
        Me.Lab_T.TabIndex = 43
        Me.Lab_T.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Set
        '
        Me.Btn_Set.Location = New System.Drawing.Point(50, 0)
        Me.Btn_Set.Name = "Btn_Set"
        Me.Btn_Set.Size = New System.Drawing.Size(37, 21)
        Me.Btn_Set.TabIndex = 44
        Me.Btn_Set.Text = "59 .."
        Me.Btn_Set.UseVisualStyleBackColor = True
        '
        'ctlRapport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_Set)
        Me.Controls.Add(Me.Lab_T)
        Me.Controls.Add(Me.Lab_S)
        Me.Controls.Add(Me.Lab_R)
        Me.Name = "ctlRapport"
        Me.Size = New System.Drawing.Size(90, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lab_R As System.Windows.Forms.Label
    Friend WithEvents Lab_S As System.Windows.Forms.Label
    Friend WithEvents Lab_T As System.Windows.Forms.Label
    Friend WithEvents Btn_Set As System.Windows.Forms.Button

End Class
