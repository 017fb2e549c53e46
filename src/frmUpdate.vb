Imports System.IO
Imports System.Reflection

Public Class frmUpdate

#Region " Declarations Objects "

    ''' <summary>
    ''' Fires once, 10 ms after the form loads; SetVersion must have set bRestart before this first
    ''' tick for an interrupted download to be resumed.
    ''' </summary>
    Private WithEvents TimerRestart As New Timer
    ''' <summary>
    ''' Assigning Nothing to this WithEvents field when the form closes detaches its ReceiveDataTCP,
    ''' ReceiveDataArrayTCP and Connect handlers from this form.
    ''' </summary>
    Private WithEvents oNetworkClient As clsNetworkClient
    Private oLanguage As clsLanguage
    Private oIniFile As clsIniFile

#End Region

#Region " Declarations Integer "

    ''' <summary>
    ''' True while Load fills the check boxes from the INI file, so their CheckedChanged handlers do
    ''' not write the same values straight back.
    ''' </summary>
    Private Initialize As Boolean
    ''' <summary>
    ''' Version requested by SetVersion; StartUpload passes it to FileBufferInit, and it is compared
    ''' with the shared buffer's version to decide whether to resume.
    ''' </summary>
    Private VersionToLoad As UInt32
    Private bRestart As Boolean = False

#End Region

#Region " Declarations oUploadData "

    Private WithEvents oUploadData As New clsUploadData

#End Region

    Private Sub frmUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sTemp As String = String.Empty

        Location = frmMain.GetStartPosition(Me)

        With frmMain
            oIniFile = .oIniFile
            oLanguage = .oLanguage
            oNetworkClient = .oNetworkClient
        End With

        Initialize = True

        ' A stored download folder is used only if it still exists; otherwise the key is removed
        ' and the per-user default from GetEnvironPath is used.
        If oIniFile.GetInfoString("Application", "InstallSetupPath", sTemp) = True Then
            If Directory.Exists(sTemp) = True Then
                Lab_DownloadPath.Text = sTemp
            Else
                oIniFile.RemoveInfoString("Application", "InstallSetupPath")
                Lab_DownloadPath.Text = GetEnvironPath()
            End If
        Else
            Lab_DownloadPath.Text = GetEnvironPath()
        End If

        If oIniFile.GetInfoString("Application", "InstallStart", sTemp) = True Then
            If IsNumeric(sTemp) = True Then
                ' The INI stores the inverse of the box state: "0" means checked, and the -1
                ' written for an unchecked box gives CBool(-1) = True, Not = False.
                CBox_InstallStart.Checked = Not CBool(CInt(sTemp))
            Else
                CBox_InstallStart.Checked = True
            End If
        Else
            CBox_InstallStart.Checked = True
        End If

        If oIniFile.GetInfoString("Application", "ClearInstallFile", sTemp) = True Then
            If IsNumeric(sTemp) = True Then
                CBox_ClearInstallFile.Checked = Not CBool(CInt(sTemp))
            Else
                CBox_ClearInstallFile.Checked = True
            End If
        Else
            CBox_ClearInstallFile.Checked = True
        End If

        ' Captions are looked up through oLanguage by control name.
        Lab_VersionMessage.Text = oLanguage.GetString("Lab_VersionMessage")

        If CBox_InstallStart.Checked = True Then
            Btn_Download.Text = oLanguage.GetString("Btn_DownloadUpdate")
        Else
            Btn_Download.Text = oLanguage.GetString("Btn_Download")
        End If

        Btn_Exit.Text = oLanguage.GetString("Btn_Exit")

        Btn_PathSelect.Text = oLanguage.GetString("Btn_PathSelect")

        CBox_InstallStart.Text = oLanguage.GetString("CBox_InstallStart")

        CBox_ClearInstallFile.Text = oLanguage.GetString("CBox_ClearInstallFile")

        Lab_HadVersionOld.Text = oLanguage.GetString("Lab_HadVersionOld")
        Lab_HadVersionNew.Text = oLanguage.GetString("Lab_HadVersionNew")

        ' From here on, user changes to the check boxes are saved to the INI file.
        Initialize = False

        TimerRestart.Interval = 10
        TimerRestart.Start()
    End Sub

    Friend Sub SetVersion(ByVal Version As UInt32, ByVal VersionNew As String, ByVal VersionOld As String)
        LabVersionOld.Text = VersionOld
        LabVersionNew.Text = VersionNew

        VersionToLoad = Version

        ' If the shared upload buffer already holds data for this version, the progress bar and
        ' percentage resume from its cursor (e.g. cursor 512 of 2048 gives 25 %) and a restart is
        ' flagged for the timer.
        If VersionToLoad = clsUploadData.FileVersion Then
            PBar_Download.Maximum = clsUploadData.FileBufferLength
            PBar_Download.Value = clsUploadData.FileCursor

            Lab_Aktion.Text = "Download " &
                        CInt(clsUploadData.FileCursor / clsUploadData.FileBufferLength * 100).ToString("##0") &
                        " %"

            bRestart = True
        Else
            PBar_Download.Maximum = 0
            PBar_Download.Value = 0

            Lab_Aktion.Text = String.Empty
        End If
    End Sub

    Private Sub TimerRestart_Tick(sender As Object, e As EventArgs) Handles TimerRestart.Tick
        TimerRestart.Stop()

        If bRestart = True Then
            ' Requests the download from the current byte offset instead of 0, along with the
            ' first adapter's MAC, the machine name and the user name.
            oNetworkClient.SendDataTCP(CByte(eTeleDef.StartDownload), clsUploadData.FileCursor.ToString, 1.ToString, frmMain.Get_MAC_FirstAdapter, Environment.MachineName, Environment.UserName)

            Btn_Download.Enabled = False
        End If
    End Sub

    Private Sub Btn_Download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Download.Click
        Lab_Aktion.Text = String.Empty

        ' A fresh download always starts at offset 0; the button stays disabled until a failed
        ' write or empty buffer enables it again.
        oNetworkClient.SendDataTCP(CByte(eTeleDef.StartDownload), CStr(0), 1.ToString, frmMain.Get_MAC_FirstAdapter, Environment.MachineName, Environment.UserName)

        Btn_Download.Enabled = False
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        frmMain.Close()
    End Sub

#Region " Network "

    ''' <summary>
    ''' Wraps the worker so any exception raised while handling server data is shown through frmMain
    ''' instead of escaping the network event.
    ''' </summary>
    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP
        Try
            ReceiveDataTCP_Worker(Command, Data)
        Catch ex As Exception
            frmMain.ExeptionMessage(ex.Message & vbCr & vbCr & ex.StackTrace.ToString)
        End Try
    End Sub

    Private Sub ReceiveDataTCP_Worker(ByVal Command As Byte, ByVal Data As String)
        ' StartUpload carries the total file size as text; it sizes the shared buffer for
        ' VersionToLoad before any UploadData blocks arrive.
        If Command = eTeleDef.StartUpload Then
            clsUploadData.FileBufferInit(VersionToLoad, CInt(Data))
        ElseIf Command = eTeleDef.StopUpload Then
            Dim Path As String

            ' The installer file name is fixed; it goes into the folder shown in Lab_DownloadPath.
            Path = Me.Lab_DownloadPath.Text & "\TrxClient_Install.exe"

            ' FileBufferCheckAndWriteFile returns a state: missing data or a write error lets the
            ' user retry, success or a checksum error ends the application.
            Select Case clsUploadData.FileBufferCheckAndWriteFile(Path)
                Case clsUploadData.enFileState.NoData, clsUploadData.enFileState.FileWritewError
                    MsgBox(oLanguage.GetString("Fehler bei Download !"), MsgBoxStyle.Critical)
                    Btn_Download.Enabled = True
                Case clsUploadData.enFileState.OK
                    If CBox_InstallStart.Checked = True Then
                        ' Starts the downloaded installer with /DIR= set to this program's folder
                        ' in double quotes (Chr(34)), then the main form closes.
                        Process.Start(Path, "/DIR=" & Chr(34) & System.IO.Path.GetDirectoryName(Application.ExecutablePath) & Chr(34))
                    Else
                        Btn_Exit.Enabled = False
                        MsgBox(oLanguage.GetString("Download beendet!"), MsgBoxStyle.Exclamation)
                    End If

                    frmMain.Close()

                Case clsUploadData.enFileState.ChecksumError
                    MsgBox(oLanguage.GetString("Kontrollsummenfehler"), MsgBoxStyle.Critical)

                    frmMain.Close()
            End Select
        End If
    End Sub

    Private Sub oNetworkClient_ReceiveDataArrayTCP(ByVal Command As Byte, ByVal Data() As Byte) Handles oNetworkClient.ReceiveDataArrayTCP
        Try
            ReceiveDataArrayTCP_Worker(Command, Data)
        Catch ex As Exception
            frmMain.ExeptionMessage(ex.Message & vbCr & vbCr & ex.StackTrace.ToString)
        End Try
    End Sub

    Private Sub ReceiveDataArrayTCP_Worker(ByVal Command As Byte, ByVal Data() As Byte)
        ' Each UploadData block is appended to the shared buffer and the percentage label is
        ' recomputed from the advanced cursor.
        If Command = eTeleDef.UploadData Then
            clsUploadData.FileBufferAddData(Data)

            Lab_Aktion.Text = "Download " &
                        CInt(clsUploadData.FileCursor / clsUploadData.FileBufferLength * 100).ToString("##0") &
                        " %"
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The progress bar follows the buffer through these events; SetVersion sets the same values
    ''' directly when resuming.
    ''' </summary>
    Private Sub oUploadData_evFileCursorChanged(ByVal Cursor As Integer) Handles oUploadData.evFileCursorChanged
        PBar_Download.Value = Cursor
    End Sub

    Private Sub oUploadData_evFileBufferlengthChanged(ByVal Length As Integer) Handles oUploadData.evFileBufferlengthChanged
        PBar_Download.Maximum = Length
    End Sub

    ''' <summary>
    ''' Builds "&lt;user profile&gt;\.&lt;assembly name without extension&gt;", e.g.
    ''' "C:\Apps\Tool.exe": InStrRev gives 8, Substring(8) gives "Tool.exe", InStr(".") gives 5,
    ''' Substring(0, 4) gives "Tool", so the result is USERPROFILE &amp; "\.Tool".
    ''' </summary>
    Private Function GetEnvironPath() As String
        Dim sTemp As String
        Dim sOut As String

        'Pfad der Assembly - C:\...\Test.exe
        sTemp = System.Reflection.Assembly.GetExecutingAssembly.Location

        'Letzten Pfadtrenner finden und alles davor ausschneiden - Test.exe
        sTemp = sTemp.Substring(InStrRev(sTemp, IO.Path.DirectorySeparatorChar))

        'Ab . löschen - Test
        sTemp = sTemp.Substring(0, InStr(sTemp, ".") - 1)

        sOut = Environ("USERPROFILE") & "\." & sTemp

        Return sOut
    End Function

    Private Sub Btn_PathSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PathSelect.Click
        ' SelectFolder writes the chosen path into the label through ByRef, so the INI file gets
        ' the new folder only when the dialog returns OK.
        If SelectFolder("Download-Pfad auswählen", Lab_DownloadPath.Text) = True Then
            oIniFile.SetInfoString("Application", "InstallSetupPath", Lab_DownloadPath.Text)
        End If
    End Sub

    ''' <summary>
    ''' Returns False and leaves SelectPath unchanged if the dialog is cancelled.
    ''' </summary>
    Private Function SelectFolder(ByVal Headline As String, ByRef SelectPath As String) As Boolean
        Dim oFolderDialog As New clsFolderDialog

        oFolderDialog.Description = Headline

        If oFolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            SelectPath = oFolderDialog.ReturnPath

            Return True
        End If

        Return False
    End Function

    Private Sub CBox_InstallStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_InstallStart.CheckedChanged
        If Initialize = False Then
            ' The button caption tracks the check box, matching the choice made in Load.
            If CBox_InstallStart.Checked = True Then
                Btn_Download.Text = oLanguage.GetString("Btn_DownloadUpdate")
            Else
                Btn_Download.Text = oLanguage.GetString("Btn_Download")
            End If

            ' Saved inverted to match the read in Load: checked writes CInt(False) = "0",
            ' unchecked writes CInt(True) = "-1".
            oIniFile.SetInfoString("Application", "InstallStart", CInt(Not CBox_InstallStart.Checked).ToString)
        End If
    End Sub

    Private Sub CBox_ClearInstallFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_ClearInstallFile.CheckedChanged
        If Initialize = False Then
            ' Uses the same inverted encoding as InstallStart.
            oIniFile.SetInfoString("Application", "ClearInstallFile", CInt(Not CBox_ClearInstallFile.Checked).ToString)
        End If
    End Sub

    Private Sub oNetworkClient_Connect(State As Boolean) Handles oNetworkClient.Connect
        ' A lost connection closes and disposes this form, because no more download data can
        ' arrive.
        If State = False Then
            Me.Close()
            Me.Dispose(True)
        End If
    End Sub

    Private Sub frmUpdate_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        oNetworkClient = Nothing
        oUploadData = Nothing
    End Sub

    ''' <summary>
    ''' FormClosing runs before Closed; both clear the shared references taken from frmMain, and
    ''' only the form's own fields change.
    ''' </summary>
    Private Sub frmUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        oIniFile = Nothing
        oLanguage = Nothing
        oNetworkClient = Nothing
    End Sub
End Class
