<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVolume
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
        Me.prmVolume = New TrxClient.ctlSliderV
        Me.SuspendLayout()
        '
        'prmVolume
        '
        Me.prmVolume.BackColor = System.Drawing.SystemColors.ControlDark
        Me.prmVolume.ForeColor = System.Drawing.Color.Transparent
        Me.prmVolume.LineColor1 = System.Drawing.Color.DimGray
        Me.prmVolume.LineColor2 = System.Drawing.Color.White
        Me.prmVolume.Location = New System.Drawing.Point(-6, 5)
        Me.prmVolume.LockTime_In = 800
        Me.prmVolume.LockTime_Out = 60
        Me.prmVolume.MaxDisplay = 100!
        Me.prmVolume.MaxValue = 100
        Me.prmVolume.MinDisplay = 0!
        Me.prmVolume.MinValue = 0
        Me.prmVolume.MouseWheelChange = 1
        Me.prmVolume.Name = "prmVolume"
        Me.prmVolume.Size = New System.Drawing.Size(38, 99)
        Me.prmVolume.TabIndex = 0
        Me.prmVolume.Valid = True
        Me.prmVolume.Value = 0
        '
        'frmVolume
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(26, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.prmVolume)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVolume"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents prmVolume As TrxClient.ctlSliderV
End Class
