<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFixedEdges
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
        Me.CBox_FixedEdges = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BtnFocus = New System.Windows.Forms.Button
        Me.Prm4 = New TrxClient.ctlFixedEdgesPrm
        Me.Prm3 = New TrxClient.ctlFixedEdgesPrm
        Me.Prm2 = New TrxClient.ctlFixedEdgesPrm
        Me.Prm1 = New TrxClient.ctlFixedEdgesPrm
        Me.SuspendLayout()
        '
        'CBox_FixedEdges
        '
        Me.CBox_FixedEdges.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBox_FixedEdges.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_FixedEdges.FormattingEnabled = True
        Me.CBox_FixedEdges.Location = New System.Drawing.Point(62, 7)
        Me.CBox_FixedEdges.Name = "CBox_FixedEdges"
        Me.CBox_FixedEdges.Size = New System.Drawing.Size(124, 21)
        Me.CBox_FixedEdges.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(194, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "MHz"
        '
        'BtnFocus
        '
        Me.BtnFocus.Location = New System.Drawing.Point(78, 9)
        Me.BtnFocus.Name = "BtnFocus"
        Me.BtnFocus.Size = New System.Drawing.Size(41, 16)
        Me.BtnFocus.TabIndex = 6
        Me.BtnFocus.UseVisualStyleBackColor = True
        '
        'Prm4
        '
        Me.Prm4.AreaHigh = 0!
        Me.Prm4.AreaLow = 0!
        Me.Prm4.ArrayName = "4:"
        Me.Prm4.HIGH = 0!
        Me.Prm4.IsSelected = False
        Me.Prm4.Location = New System.Drawing.Point(7, 125)
        Me.Prm4.LOW = 0!
        Me.Prm4.ManualChangeRelease = False
        Me.Prm4.MyIndex = 3
        Me.Prm4.Name = "Prm4"
        Me.Prm4.Size = New System.Drawing.Size(242, 22)
        Me.Prm4.TabIndex = 4
        Me.Prm4.TBoxBackColor = System.Drawing.Color.White
        Me.Prm4.TBoxErrorBackColor = System.Drawing.Color.IndianRed
        Me.Prm4.TBoxErrorForeColor = System.Drawing.Color.White
        '
        'Prm3
        '
        Me.Prm3.AreaHigh = 0!
        Me.Prm3.AreaLow = 0!
        Me.Prm3.ArrayName = "3:"
        Me.Prm3.HIGH = 0!
        Me.Prm3.IsSelected = False
        Me.Prm3.Location = New System.Drawing.Point(6, 96)
        Me.Prm3.LOW = 0!
        Me.Prm3.ManualChangeRelease = False
        Me.Prm3.MyIndex = 2
        Me.Prm3.Name = "Prm3"
        Me.Prm3.Size = New System.Drawing.Size(242, 22)
        Me.Prm3.TabIndex = 3
        Me.Prm3.TBoxBackColor = System.Drawing.Color.White
        Me.Prm3.TBoxErrorBackColor = System.Drawing.Color.IndianRed
        Me.Prm3.TBoxErrorForeColor = System.Drawing.Color.White
        '
        'Prm2
        '
        Me.Prm2.AreaHigh = 0!
        Me.Prm2.AreaLow = 0!
        Me.Prm2.ArrayName = "2:"
        Me.Prm2.HIGH = 0!
        Me.Prm2.IsSelected = False
        Me.Prm2.Location = New System.Drawing.Point(6, 69)
        Me.Prm2.LOW = 0!
        Me.Prm2.ManualChangeRelease = False
        Me.Prm2.MyIndex = 1
        Me.Prm2.Name = "Prm2"
        Me.Prm2.Size = New System.Drawing.Size(242, 22)
        Me.Prm2.TabIndex = 2
        Me.Prm2.TBoxBackColor = System.Drawing.Color.White
        Me.Prm2.TBoxErrorBackColor = System.Drawing.Color.IndianRed
        Me.Prm2.TBoxErrorForeColor = System.Drawing.Color.White
        '
        'Prm1
        '
        Me.Prm1.AreaHigh = 0!
        Me.Prm1.AreaLow = 0!
        Me.Prm1.ArrayName = "1:"
        Me.Prm1.HIGH = 0!
        Me.Prm1.IsSelected = False
        Me.Prm1.Location = New System.Drawing.Point(6, 41)
        Me.Prm1.LOW = 0!
        Me.Prm1.ManualChangeRelease = False
        Me.Prm1.MyIndex = 0
        Me.Prm1.Name = "Prm1"
        Me.Prm1.Size = New System.Drawing.Size(242, 22)
        Me.Prm1.TabIndex = 1
        Me.Prm1.TBoxBackColor = System.Drawing.Color.White
        Me.Prm1.TBoxErrorBackColor = System.Drawing.Color.IndianRed
        Me.Prm1.TBoxErrorForeColor = System.Drawing.Color.White
        '
        'frmFixedEdges
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(256, 161)
        Me.Controls.Add(Me.Prm4)
        Me.Controls.Add(Me.CBox_FixedEdges)
        Me.Controls.Add(Me.BtnFocus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Prm3)
        Me.Controls.Add(Me.Prm2)
        Me.Controls.Add(Me.Prm1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFixedEdges"
        Me.Text = "Spectrum Scope - Fixed Edges"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CBox_FixedEdges As System.Windows.Forms.ComboBox
    Friend WithEvents Prm1 As TrxClient.ctlFixedEdgesPrm
    Friend WithEvents Prm2 As TrxClient.ctlFixedEdgesPrm
    Friend WithEvents Prm3 As TrxClient.ctlFixedEdgesPrm
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnFocus As System.Windows.Forms.Button
    Friend WithEvents Prm4 As TrxClient.ctlFixedEdgesPrm
End Class
