<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.LoginLogout_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Connect_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Login_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Logout_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Passwort_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserState_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ende_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Setup_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Global_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Audio_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CW_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PTT_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FKeys_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeicherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Logbuch_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogbuchSichtbar_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogbuchExport_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Scope_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScopeAnzeigen_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedEdges_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Volume_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrxClientInfo_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.Lab_Station = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Lab_Response = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginLogout_Item, Me.Setup_Item, Me.Logbuch_Item, Me.Scope_Item, Me.Volume_Item, Me.TrxClientInfo_Item})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1008, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'LoginLogout_Item
        '
        Me.LoginLogout_Item.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Connect_Item, Me.Login_Item, Me.Logout_Item, Me.Passwort_Item, Me.UserState_Item, Me.ToolStripSeparator1, Me.Ende_Item})
        Me.LoginLogout_Item.Name = "LoginLogout_Item"
        Me.LoginLogout_Item.Text = "Login/Ende"
        '
        'Connect_Item
        '
        Me.Connect_Item.Name = "Connect_Item"
        Me.Connect_Item.Text = "Verbindung"
        '
        'Login_Item
        '
        Me.Login_Item.Name = "Login_Item"
        Me.Login_Item.Text = "Login"
        '
        'Logout_Item
        '
        Me.Logout_Item.Name = "Logout_Item"
        Me.Logout_Item.Text = "Logout"
        '
        'Passwort_Item
        '
        Me.Passwort_Item.Name = "Passwort_Item"
        Me.Passwort_Item.Text = "Kennwort"
        '
        'UserState_Item
        '
        Me.UserState_Item.Name = "UserState_Item"
        Me.UserState_Item.Text = "Benutzerdaten"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'Ende_Item
        '
        Me.Ende_Item.Name = "Ende_Item"
        Me.Ende_Item.Text = "Ende"
        '
        'Setup_Item
        '
        Me.Setup_Item.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Global_MenuItem, Me.Audio_MenuItem, Me.CW_MenuItem, Me.PTT_MenuItem, Me.FKeys_MenuItem, Me.SpeicherToolStripMenuItem})
        Me.Setup_Item.Name = "Setup_Item"
        Me.Setup_Item.Text = "Grundeinstellungen"
        '
        'Global_MenuItem
        '
        Me.Global_MenuItem.Name = "Global_MenuItem"
        Me.Global_MenuItem.Text = "Allgemein"
        '
        'Audio_MenuItem
        '
        Me.Audio_MenuItem.Name = "Audio_MenuItem"
        Me.Audio_MenuItem.Text = "Audio"
        '
        'CW_MenuItem
        '
        Me.CW_MenuItem.Name = "CW_MenuItem"
        Me.CW_MenuItem.Text = "CW"
        '
        'PTT_MenuItem
        '
        Me.PTT_MenuItem.Name = "PTT_MenuItem"
        Me.PTT_MenuItem.Text = "PTT"
        '
        'FKeys_MenuItem
        '
        Me.FKeys_MenuItem.Name = "FKeys_MenuItem"
        Me.FKeys_MenuItem.Text = "Funktionstasten"
        '
        'SpeicherToolStripMenuItem
        '
        Me.SpeicherToolStripMenuItem.Name = "SpeicherToolStripMenuItem"
        Me.SpeicherToolStripMenuItem.Text = "Speicher"
        '
        'Logbuch_Item
        '
        Me.Logbuch_Item.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogbuchSichtbar_Item, Me.LogbuchExport_Item})
        Me.Logbuch_Item.Name = "Logbuch_Item"
        Me.Logbuch_Item.Text = "Logbuch"
        '
        'LogbuchSichtbar_Item
        '
        Me.LogbuchSichtbar_Item.CheckOnClick = True
        Me.LogbuchSichtbar_Item.Name = "LogbuchSichtbar_Item"
        Me.LogbuchSichtbar_Item.Text = "anzeigen"
        '
        'LogbuchExport_Item
        '
        Me.LogbuchExport_Item.Name = "LogbuchExport_Item"
        Me.LogbuchExport_Item.Text = "Export"
        '
        'Scope_Item
        '
        Me.Scope_Item.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScopeAnzeigen_MenuItem, Me.FixedEdges_MenuItem})
        Me.Scope_Item.Name = "Scope_Item"
        Me.Scope_Item.Text = "Scope"
        '
        'ScopeAnzeigen_MenuItem
        '
        Me.ScopeAnzeigen_MenuItem.CheckOnClick = True
        Me.ScopeAnzeigen_MenuItem.Name = "ScopeAnzeigen_MenuItem"
        Me.ScopeAnzeigen_MenuItem.Text = "anzeigen"
        '
        'FixedEdges_MenuItem
        '
        Me.FixedEdges_MenuItem.Name = "FixedEdges_MenuItem"
        Me.FixedEdges_MenuItem.Text = "Fixed Edges"
        '
        'Volume_Item
        '
        Me.Volume_Item.Name = "Volume_Item"
        Me.Volume_Item.Text = "Lautstärke"
        '
        'TrxClientInfo_Item
        '
        Me.TrxClientInfo_Item.Name = "TrxClientInfo_Item"
        Me.TrxClientInfo_Item.Text = "über TrxClient ..."
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Lab_Station, Me.Lab_Response})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 531)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip.TabIndex = 1
        '
        'Lab_Station
        '
        Me.Lab_Station.Name = "Lab_Station"
        Me.Lab_Station.Spring = True
        Me.Lab_Station.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_Response
        '
        Me.Lab_Response.Name = "Lab_Response"
        Me.Lab_Response.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 553)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TrxClient"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents LoginLogout_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Connect_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Login_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Logout_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Passwort_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserState_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ende_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Setup_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Global_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Audio_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CW_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PTT_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FKeys_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeicherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Logbuch_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogbuchSichtbar_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogbuchExport_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scope_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScopeAnzeigen_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedEdges_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Volume_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrxClientInfo_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents Lab_Station As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Lab_Response As System.Windows.Forms.ToolStripStatusLabel
End Class
