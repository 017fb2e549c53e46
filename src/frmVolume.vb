''' <summary>
''' Pop-up slider for frmMain's receive volume. On load it maps RxVolume onto prmVolume, slider
''' moves map it back and set RxMute, and losing focus hides it.
''' </summary>
Public Class frmVolume
    Dim mInitialize As Boolean = True

    Private Sub frmVolume_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This reverses the mapping in prmVolume_ChangeValue. With MaxValue 100, RxVolume 0 gives
        ' 100 and -4000 gives 0.
        prmVolume.Value = (frmMain.RxVolume + (prmVolume.MaxValue * 40)) / 40
        mInitialize = False
    End Sub

    Private Sub frmVolume_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        Me.Hide()
        Me.Refresh()
    End Sub

    Private Sub frmVolume_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.Location = GetStartPosition(frmMain)
    End Sub

    Private Function GetStartPosition(ByVal Frm As Form) As Point
        With Frm
            Dim Pnt As Point
            Pnt.X = .Location.X + .Width - Me.Width - 16
            Pnt.Y = .Location.Y + .Height - Me.Height - 35
            GetStartPosition = Pnt
        End With
    End Function

    Private Sub prmVolume_ChangeValue(ByVal Data As Integer) Handles prmVolume.ChangeValue
        ' Skipped during loading so that the initial slider assignment cannot write back to
        ' frmMain.
        If mInitialize = False Then
            frmMain.RxVolume = (prmVolume.Value - prmVolume.MaxValue) * 40
            frmMain.RxMute = prmVolume.Value = 0
        End If
    End Sub

  
End Class
