' Lists the wave recordings in a folder that match the main form's current wave format, and keeps
' that list in step with the disk. Each ListView item's Name holds the file's full path and serves
' as the key for every later action: playing, renaming, deleting, dragging and removal by the
' FileSystemWatcher. WaveFilePath must be set before the form loads, since Load reads it to fill
' the list and point the watcher. Deleting a file only asks for the deletion, and the watcher's
' Deleted event then removes the item.
Imports System.ComponentModel

Public Class frmListQSO

    Public WaveFilePath As String

    Dim oIniFile As TrxClient.clsIniFile


    Private Sub frmListQSO_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Visible = True
    End Sub

    Private Sub frmListQSO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Borrows the main form's ini-file object; FormClosing drops this reference again.
        oIniFile = frmMain.oIniFile
        Me.Text = "Audio-Records"
        Me.Location = TrxClient.frmMain.GetStartPosition(Me)

        'Einrichten der ListView-Spalten
        With LV_AudioFiles
            .Columns.Clear()
            .Columns.Add("Name", 110, HorizontalAlignment.Left)
            .Columns.Add("Länge", 70, HorizontalAlignment.Right)
            .Columns.Add("Datum", 120, HorizontalAlignment.Left)
        End With
        ' Mono's watcher gets no events for a path with Windows separators (the list keys and
        ' the watcher's paths must also match).
        WaveFilePath = WaveFilePath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If IO.Directory.Exists(WaveFilePath) Then
            'File-Watcher
            With FileSystemWatcher
                .Path = WaveFilePath
                .Filter = "*.wav"
            End With

            'Einlesen der vorhandenen Wave-Files in die ListView
            With LV_AudioFiles
                .BeginUpdate()
                ' Reads the folder through the watcher's Path and Filter, so the list and the
                ' watcher cover the same *.wav files.
                Dim dirinfo As New System.IO.DirectoryInfo(FileSystemWatcher.Path)
                For Each fi As IO.FileInfo In dirinfo.GetFiles(FileSystemWatcher.Filter)
                    AddNewFile2List(fi.FullName)
                Next
                ' With no custom sorter, Descending sorting orders the items by their text, the
                ' file name without extension.
                .ListViewItemSorter = Nothing
                .Sorting = SortOrder.Descending
                .EndUpdate()
            End With
        End If

    End Sub

    Public Sub SetTopMost()
        ' Switching TopMost on and then off brings the form to the front without leaving it above
        ' other windows; DoEvents lets the first change take effect before it is undone.
        Me.TopMost = True
        Application.DoEvents()
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Returns True only when the file opens as audio and its format equals frmMain.WaveFormatType;
    ''' unreadable or other-format files are skipped and return False.
    ''' </summary>
    Public Function AddNewFile2List(ByVal FileName As String) As Boolean

        Dim oFileInfo As New IO.FileInfo(FileName)
        Dim PlayFile As New clsAudioPlay
        Dim wFormat As Integer
        Dim WaveFormat As WaveFormatType = WaveFormatType.WAVE_FORMAT_INVALID
        If PlayFile.Open(FileName, WaveFormat, wFormat) Then
            ' Only the values Open leaves in WaveFormat and wFormat are needed, so the file is
            ' closed again at once.
            PlayFile.Close()

            'Prüfung ob aktuelle Formatierung
            If WaveFormat = frmMain.WaveFormatType Then

                'Der Default-SubItem von ListView.Items muss mit einem neuen Namen-String versehen werden,
                'sonst wird die Sortierung vertauscht
                With LV_AudioFiles.Items
                    Dim oListItem As ListViewItem = .Add(IO.Path.GetFileNameWithoutExtension(oFileInfo.FullName))
                    ' The full path as key lets RemoveByKey find the item again when the watcher
                    ' reports the file deleted.
                    oListItem.Name = oFileInfo.FullName
                    oListItem.SubItems.Add(GetPlayTime(WaveFormat, wFormat)).Name = "Length"
                    oListItem.SubItems.Add(oFileInfo.LastWriteTime.ToString()).Name = "Date"
                End With
                Return True
            End If
        End If

        Return False

    End Function

    Private Function GetPlayTime(ByVal WaveFormat As WaveFormatType, ByVal DataSize As Integer) As String

        Dim tString As String
        Dim iTime As Integer
        Dim iStd, iMin, iSec As Integer

        ' For example, a data size of 3,725 times the average bytes per second gives iTime 3725,
        ' which splits into 1 hour, 2 minutes and 5 seconds and is shown as "1:02:05". CInt rounds
        ' the quotient to the nearest second.
        iTime = CInt(DataSize / clsAudioFunctions.SetWaveFormat(WaveFormat).AverageBytesPerSecond)
        iStd = CInt(iTime \ 3600)
        iMin = CInt((iTime - iStd * 3600) \ 60)
        iSec = CInt(iTime - (iStd * 3600 + iMin * 60))

        tString = iStd.ToString & ":" & Format(iMin, "00") & ":" & Format(iSec, "00")

        Return tString
    End Function

    Private Sub LV_AudioFiles_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles LV_AudioFiles.AfterLabelEdit
        ' Label is Nothing when the edit ends without a change, so nothing is renamed then.
        If Not IsNothing(e.Label) And e.CancelEdit = False Then
            Dim fPath As String = WaveFilePath & IO.Path.DirectorySeparatorChar & e.Label & ".wav"
            ' An unchanged name maps back to the same path, so no move is needed.
            If LV_AudioFiles.FocusedItem.Name = fPath Then Exit Sub
            ' A name that is no plain file name, or that another file in the folder has, is
            ' refused: the item keeps its old name.
            If e.Label.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
                e.CancelEdit = True
                Exit Sub
            End If
            Try
                ' A failed move, for example when the target name already exists, lands in the
                ' Catch and cancels the edit.
                IO.File.Move(LV_AudioFiles.FocusedItem.Name, fPath)
            Catch
                e.CancelEdit = True
                Exit Sub
            End Try
            ' Updates the key so later deletes, plays and watcher events still match the renamed
            ' file.
            LV_AudioFiles.FocusedItem.Name = fPath 'neuer Dateiname als Key entspricht Volle Dateiname
        End If

    End Sub

    Private Sub LV_AudioFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_AudioFiles.DoubleClick
        System.Diagnostics.Process.Start(LV_AudioFiles.FocusedItem.Name)
    End Sub

    Private Sub LV_AudioFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_AudioFiles.KeyDown
        'Löschen selektierter Files
        If e.KeyCode = Keys.Delete Then
            If LV_AudioFiles.SelectedItems.Count > 0 Then
                Dim delFilenames(LV_AudioFiles.SelectedItems.Count - 1) As String
                Dim i As Integer = 0
                For Each lvi As ListViewItem In LV_AudioFiles.SelectedItems
                    delFilenames(i) = lvi.Name
                    i += 1
                Next
                ' The items stay in the list here; each one goes when the watcher reports its file
                ' deleted.
                clsSystemFunctions.SafeDelete(delFilenames)
            End If
            Exit Sub
        ElseIf e.KeyCode = Keys.Return Then
            'Abspielen
            If LV_AudioFiles.FocusedItem IsNot Nothing Then
                System.Diagnostics.Process.Start(LV_AudioFiles.FocusedItem.Name)
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            If LV_AudioFiles.SelectedItems.Count = 1 Then
                'Namensänderung
                LV_AudioFiles.LabelEdit = True
                LV_AudioFiles.FocusedItem.BeginEdit()
            End If
        End If
    End Sub

    Private Sub FileSystemWatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher.Deleted
        ' The path from the watcher must match the item key exactly, which is why Load normalises
        ' the separators in WaveFilePath.
        LV_AudioFiles.Items.RemoveByKey(e.FullPath)
    End Sub

    Private Sub LV_AudioFiles_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LV_AudioFiles.ItemDrag
        Dim sc As New System.Collections.Specialized.StringCollection
        Dim _do As New DataObject
        For Each lvi As ListViewItem In LV_AudioFiles.SelectedItems
            sc.Add(lvi.Name)
        Next
        ' Passing full paths as a file drop list lets drop targets such as the Explorer receive
        ' the recordings as copies.
        _do.SetFileDropList(sc)
        LV_AudioFiles.DoDragDrop(_do, DragDropEffects.Copy)
    End Sub

    Private Sub frmListQSO_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        oIniFile = Nothing
    End Sub

End Class
