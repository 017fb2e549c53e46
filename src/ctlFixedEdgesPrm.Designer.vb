<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFixedEdgesPrm
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lab_Number = New System.Windows.Forms.Label
        Me.TBox_Low = New System.Windows.Forms.TextBox
        Me.TBox_High = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lab_Selected = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Lab_Number
        '
        Me.Lab_Number.Location = New System.Drawing.Point(27, 4)
        Me.Lab_Number.Name = "Lab_Number"
        Me.Lab_Number.Size = New System.Drawing.Size(20, 15)
        Me.Lab_Number.TabIndex = 0
        Me.Lab_Number.Tag = ""
        Me.Lab_Number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_Low
        '
        Me.TBox_Low.Location = New System.Drawing.Point(52, 0)
        Me.TBox_Low.Name = "TBox_Low"
        Me.TBox_Low.Size = New System.Drawing.Size(67, 20)
        Me.TBox_Low.TabIndex = 1
        Me.TBox_Low.Tag = "0"
        Me.TBox_Low.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBox_High
        '
        Me.TBox_High.Location = New System.Drawing.Point(136, 0)
        Me.TBox_High.Name = "TBox_High"
        Me.TBox_High.Size = New System.Drawing.Size(67, 20)
        Me.TBox_High.TabIndex = 2
        Me.TBox_High.Tag = "0"
        Me.TBox_High.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(208, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "MHz"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(122, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Selected
        '
        Me.Lab_Selected.Location = New System.Drawing.Point(1, 3)
        Me.Lab_Selected.Name = "Lab_Selected"
        Me.Lab_Selected.Size = New System.Drawing.Size(25, 15)
        Me.Lab_Selected.TabIndex = 5
        Me.Lab_Selected.Text = "---->"
        Me.Lab_Selected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_Selected.Visible = False
        '
        'ctlFixedEdgesPrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Lab_Selected)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TBox_High)
        Me.Controls.Add(Me.TBox_Low)
        Me.Controls.Add(Me.Lab_Number)
        Me.Name = "ctlFixedEdgesPrm"
        Me.Size = New System.Drawing.Size(255, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lab_Number As System.Windows.Forms.Label
    Friend WithEvents TBox_Low As System.Windows.Forms.TextBox
    Friend WithEvents TBox_High As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lab_Selected As System.Windows.Forms.Label

End Class
