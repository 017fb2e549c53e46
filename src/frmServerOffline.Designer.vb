<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerOffline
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
        Me.RTBox = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'RTBox
        '
        Me.RTBox.AcceptsTab = True
        Me.RTBox.BackColor = System.Drawing.Color.White
        Me.RTBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTBox.Location = New System.Drawing.Point(0, 0)
        Me.RTBox.Name = "RTBox"
        Me.RTBox.ReadOnly = True
        Me.RTBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTBox.Size = New System.Drawing.Size(719, 244)
        Me.RTBox.TabIndex = 10
        Me.RTBox.Text = ""
        '
        'frmServerOffline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 244)
        Me.ControlBox = False
        Me.Controls.Add(Me.RTBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmServerOffline"
        Me.Text = "Station Offline "
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RTBox As System.Windows.Forms.RichTextBox

End Class
