''' <summary>
''' Loads a named file into RTBox and places the form using frmMain.GetStartPosition on load.
''' </summary>
Public Class frmServerOffline
    Private Sub frmServerOffline_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Location = frmMain.GetStartPosition(Me)
    End Sub

    Friend Sub WriteMessage(ByVal FileName As String)
        RTBox.LoadFile(FileName)
    End Sub

End Class
