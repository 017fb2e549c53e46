<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlValueLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    Me.Label = New System.Windows.Forms.Label()
    Me.SuspendLayout
    '
    'Label
    '
    Me.Label.Location = New System.Drawing.Point(0, 0)
    Me.Label.Name = "Label"
    Me.Label.Size = New System.Drawing.Size(55, 19)
    Me.Label.TabIndex = 0
    Me.Label.Text = "XXXX"
    Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'ctlValueLabel
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.Label)
    Me.Name = "ctlValueLabel"
    Me.Size = New System.Drawing.Size(66, 26)
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents Label As System.Windows.Forms.Label

End Class
