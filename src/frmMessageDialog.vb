''' <summary>
''' Chat input dialog: pressing Enter starts a 30 ms timer, and its tick sends the trimmed text,
''' with semicolons turned into colons, to DestinationID over the network client borrowed from
''' frmMain. The tick then logs the message in the transceiver's storage under the form's Tag and
''' clears the box.
''' </summary>
Public Class frmMessageDialog

    Public DestinationID As Integer

    Private WithEvents oTimer As Timer

    Private WithEvents oNetworkClient As clsNetworkClient

    Private Sub frmMessageDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Location = frmMain.GetStartPosition(Me)
        oNetworkClient = frmMain.oNetworkClient
        oTimer = New Timer
        ' Not started here; each Enter press starts the timer and each tick stops it first, so one
        ' tick sends once.
        oTimer.Interval = 30
    End Sub

    Friend Sub SetFocus()
        TBox_Message.Focus()
    End Sub

    Private Sub frmMessageDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        SetFocus()
    End Sub

    Private Sub WriteMessage2Box(ByVal Target As String, ByVal Info As String)
        frmTransceiver.oMessageStorage.SetMessage(False, Now, False, Target, Info)
    End Sub

    Private Sub TBox_Message_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBox_Message.KeyDown
        If e.KeyCode = Keys.Enter Then
            oTimer.Start()
        End If
    End Sub

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oTimer.Tick
        oTimer.Stop()
        With TBox_Message
            Dim sMessage As String = Replace(.Text, ";", ":").Trim
            ' Empty or whitespace-only text is not sent, but the box is still cleared.
            If sMessage.Length > 0 Then
                oNetworkClient.SendDataTCP(eTeleDef.ChatMessage, DestinationID.ToString, sMessage)
                WriteMessage2Box(Me.Tag, sMessage)
            End If

            .Clear()
            .Focus()
        End With
    End Sub

    Private Sub frmMessageDialog_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' Only this form's reference is dropped; the shared client is not disposed.
        oNetworkClient = Nothing
    End Sub
End Class
