<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListQSO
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
        Me.LV_AudioFiles = New System.Windows.Forms.ListView
        Me.FileSystemWatcher = New System.IO.FileSystemWatcher
        CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LV_AudioFiles
        '
        Me.LV_AudioFiles.BackColor = System.Drawing.SystemColors.Window
        Me.LV_AudioFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_AudioFiles.FullRowSelect = True
        Me.LV_AudioFiles.Location = New System.Drawing.Point(0, 0)
        Me.LV_AudioFiles.MultiSelect = False
        Me.LV_AudioFiles.Name = "LV_AudioFiles"
        Me.LV_AudioFiles.Size = New System.Drawing.Size(319, 191)
        Me.LV_AudioFiles.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LV_AudioFiles.TabIndex = 2
        Me.LV_AudioFiles.UseCompatibleStateImageBehavior = False
        Me.LV_AudioFiles.View = System.Windows.Forms.View.Details
        '
        'FileSystemWatcher
        '
        Me.FileSystemWatcher.EnableRaisingEvents = True
        Me.FileSystemWatcher.SynchronizingObject = Me
        '
        'frmListQSO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 191)
        Me.Controls.Add(Me.LV_AudioFiles)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmListQSO"
        Me.ShowIcon = False
        Me.TopMost = True
        CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LV_AudioFiles As System.Windows.Forms.ListView
    Friend WithEvents FileSystemWatcher As System.IO.FileSystemWatcher
End Class
