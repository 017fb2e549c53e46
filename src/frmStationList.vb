''' <summary>
''' Shows the stored stations in a list view where the user can pick, add, edit, delete and reorder
''' them. The station list, language strings and ini file are shared objects taken from frmMain.
''' Edits go through a hidden input panel whose Tag holds the station ID and whose OK button hands
''' the data to SetStation. Rows are added or updated by the evStationNew and evStationChange
''' handlers, and rows are found again by their Name, which holds the station ID. A left press held
''' for 200 ms starts a drag that reorders both the list view and the station list.
''' </summary>
Friend Class frmStationList

    Private WithEvents oStationList As clsStationList
    Private oLanguage As clsLanguage
    Private oIniFile As clsIniFile
    Private WithEvents Timer As New Timer
    Private StationName As String

    Public Sub New()

        ' Dieser Aufruf ist erforderlich fur den Windows Form-Designer.
        InitializeComponent()

        With frmMain
            oStationList = .oStationList
            oLanguage = .oLanguage
            oIniFile = .oIniFile
        End With

        ' Selecting index 0 needs NetPortPool to hold at least one port; this first entry is also
        ' the default for a new station.
        With CBox_Port
            For i = 0 To NetPortPool.Count - 1
                .Items.Add(NetPortPool(i).ToString)
            Next
            .SelectedIndex = 0
        End With

        With LV_Station
            .Enabled = True
            .FullRowSelect = True
            With .Columns
                .Clear()
                ' The first column has zero width and the item text is empty, so only the sub-item
                ' columns are visible.
                .Add("", 0, HorizontalAlignment.Center)
                .Add("Name", 320, HorizontalAlignment.Left)
                .Add(oLanguage.GetString("Netzwerk-Adresse"), 220, HorizontalAlignment.Left)
            End With
        End With

    End Sub

    Private Sub frmServerList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sTxt As String = String.Empty

        ' The entry is stored as "height,width" by the ResizeEnd handler, so part 0 is the height
        ' and part 1 the width; IsExist(1) requires both parts before the size is applied.
        If oIniFile.GetInfoString(Me.Name, "Size", sTxt) Then
            Dim oSplit As New clsStringSplit(sTxt, ","c)
            With oSplit
                If .IsExist(1) Then
                    Dim oSize As New Size
                    oSize.Height = .GetInt(0)
                    oSize.Width = .GetInt(1)
                    Me.Size = oSize
                End If
            End With
        End If

        Me.Location = frmMain.GetStartPosition(Me)
        Lab_NotworkAddress.Text = oLanguage.GetString("Netzwerk-Adresse")
        TSB_New.ToolTipText = oLanguage.GetString("Stationsadresse neu anlegen")
        TSB_Delete.ToolTipText = oLanguage.GetString("selektierte Stationsadresse löschen")

        With oStationList
            Dim sID() As String = .GetStationIDs

            If Not IsNothing(sID) Then
                LV_Station.BeginUpdate()
                For i = 0 To sID.Count - 1
                    Dim oItem As ListViewItem
                    Dim oSD As clsStationList.strucStationData = .GetStationData(sID(i))

                    oItem = LV_Station.Items.Add("")
                    ' The currently selected station is drawn white on green and all others black
                    ' on white; rows added later by evStationNew keep the default colours.
                    If oSD.ID = oStationList.SelectedStation Then
                        oItem.ForeColor = Color.White
                        oItem.BackColor = Color.Green
                    Else
                        oItem.ForeColor = Color.Black
                        oItem.BackColor = Color.White
                    End If
                    ' Item Name holds the station ID, and the other handlers use it to look up,
                    ' select and delete the matching station.
                    oItem.Name = oSD.ID
                    oItem.Tag = oSD.IP.Type

                    With oItem.SubItems
                        .Add(oSD.Name).Name = "Name"
                        ' Sub-items are keyed by "Name" and by the translated address caption;
                        ' evStationChange finds them again with the same keys, so both places must
                        ' build the key the same way.
                        .Add(oStationList.IP2FormatString(oSD.IP)).Name = oLanguage.GetString("Netzwerk-Adresse")
                    End With
                Next
                LV_Station.EndUpdate()
            End If
        End With
        Pan_DataInput.Visible = False
    End Sub

    Private Sub LV_Station_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Station.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Left double-click makes the row the selected station and closes the form; right
            ' double-click fills the input panel from the stored data for editing.
            oStationList.SelectedStation = LV_Station.SelectedItems(0).Name
            Me.Close()

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Dim strucHS As clsStationList.strucStationData = oStationList.GetStationData(LV_Station.SelectedItems(0).Name)

            Pan_DataInput.Tag = strucHS.ID
            TBox_IAddress.Text = strucHS.IP.Address
            CBox_Port.SelectedItem = strucHS.IP.Port.ToString
            ' The panel has no name field, so the name is carried in StationName and written back
            ' unchanged in BtnOK_Click.
            StationName = strucHS.Name

            If strucHS.IP.Type = clsNetworkClient.enIpType.IPv6 Then
                Rbt_IPv6.Checked = True
            Else
                Rbt_IPv4.Checked = True
            End If
            Pan_DataInput.Visible = True
        End If
    End Sub

    Private Sub LV_Server_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Station.SelectedIndexChanged
        ' The selection count becomes a Boolean, so zero selected rows disables the button and one
        ' or more enables it.
        TSB_Delete.Enabled = LV_Station.SelectedItems.Count
    End Sub

    Private Sub TSB_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_New.Click

        ' A new station gets a fresh ID in the panel Tag, so BtnOK_Click can use the same path for
        ' new and edited stations.
        Pan_DataInput.Tag = oStationList.GetNewGUID
        TBox_IAddress.Text = String.Empty
        StationName = String.Empty
        Rbt_IPv4.Checked = True
        CBox_Port.SelectedItem = NetPortPool(0).ToString
        Pan_DataInput.Visible = True
    End Sub

    Private Sub oStationList_evStationNew(ByVal Data As TrxClient.clsStationList.strucStationData) Handles oStationList.evStationNew
        LV_Station.BeginUpdate()

        With LV_Station.Items.Add("")
            .Name = Data.ID
            .Tag = Data.IP.Type
            With .SubItems
                .Add(Data.Name).Name = "Name"
                .Add(oStationList.IP2FormatString(Data.IP)).Name = oLanguage.GetString("Netzwerk-Adresse")
            End With
        End With

        LV_Station.EndUpdate()
    End Sub

    Private Sub oStationList_evStationChange(ByVal Data As TrxClient.clsStationList.strucStationData) Handles oStationList.evStationChange
        ' Only the first row whose Name equals the ID is updated; if no row matches, nothing
        ' changes.
        For Each oItem In LV_Station.Items
            If oItem.Name = Data.ID Then
                With oItem
                    .Tag = Data.IP.Type
                    With .SubItems
                        .Item("Name").Text = Data.Name
                        .Item(oLanguage.GetString("Netzwerk-Adresse")).Text = oStationList.IP2FormatString(Data.IP)
                    End With
                End With
                Return
            End If
        Next
    End Sub

    Private Sub TSB_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Delete.Click
        ' The station is removed from the station list first, then its row, both found through the
        ' current selection; the delete button is enabled only while a row is selected.
        oStationList.Remove(LV_Station.SelectedItems(0).Name)
        LV_Station.Items.RemoveAt(LV_Station.SelectedItems(0).Index)
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strucHSData As New clsStationList.strucStationData

        strucHSData.ID = Pan_DataInput.Tag
        strucHSData.IP.Address = TBox_IAddress.Text
        ' The port comes from the combo entries, which are the NetPortPool values as text.
        strucHSData.IP.Port = CBox_Port.SelectedItem
        strucHSData.Name = StationName
        If Rbt_IPv6.Checked Then
            strucHSData.IP.Type = clsNetworkClient.enIpType.IPv6
        Else
            strucHSData.IP.Type = clsNetworkClient.enIpType.IPv4
        End If
        ' No rows are touched here; the list view reflects the save only through the evStationNew
        ' or evStationChange handler.
        oStationList.SetStation(strucHSData)
        Pan_DataInput.Visible = False
    End Sub

    Private Sub BtnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbort.Click
        Pan_DataInput.Visible = False
    End Sub

    Private Sub frmStationList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Dim oSize As New Size

        ' The width is locked to 618 pixels and only the height can change; the stored value then
        ' always has width 618.
        If Me.Size.Width <> 618 Then
            oSize.Height = Me.Height
            oSize.Width = 618
            Me.Size = oSize
        End If
        oIniFile.SetInfoString(Me.Name, "Size", Me.Size.Height.ToString & "," & Me.Size.Width)
    End Sub

    Private Sub LV_Server_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Station.MouseDown
        Dim oLVI As ListViewItem = LV_Station.GetItemAt(e.X, e.Y)

        ' Because AndAlso is evaluated last, oLVI.Name is read only when a row was hit and the
        ' left button is pressed.
        If oLVI IsNot Nothing And e.Button = Windows.Forms.MouseButtons.Left AndAlso oLVI.Name <> String.Empty Then
            Timer.Interval = 200
            Timer.Tag = oLVI.Index
            Timer.Start()
        End If
    End Sub

    Private Sub LV_Server_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Station.MouseUp
        ' Releasing the button or double-clicking before the 200 ms interval stops the timer, so a
        ' normal click or double-click never starts a drag.
        Timer.Stop()
    End Sub

    Private Sub LV_Server_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Station.DoubleClick
        Timer.Stop()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Timer.Stop()
        ' The drag carries the text "StationMove:" followed by the row index captured at
        ' mouse-down.
        LV_Station.DoDragDrop("StationMove:" & Timer.Tag.ToString, DragDropEffects.Move)
    End Sub

    Private Sub LV_Server_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LV_Station.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim oSplit As New clsStringSplit(e.Data.GetData(DataFormats.Text), ":"c)

            ' Only drags whose text starts with the StationMove tag are accepted as moves, so
            ' other text dropped on the list is refused.
            If oSplit.GetStr(0) = "StationMove" Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub LV_Server_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LV_Station.DragDrop
        Dim oSplit As New clsStringSplit(e.Data.GetData(DataFormats.Text), ":"c)
        Dim oP As Point = LV_Station.PointToClient(Cursor.Position)
        Dim oLVI As ListViewItem = LV_Station.GetItemAt(oP.X, oP.Y)
        ' The source index comes from the drag text, while the drop target is the row under the
        ' current cursor position.
        Dim iIDX As Integer = CInt(oSplit.GetStr(1))

        If IsNothing(oLVI) Then
            ' For a drop on empty space, the dragged row is moved to the end and the station list
            ' gets -1 as its destination; for example, with four rows, dragging index 1 there
            ' makes it index 3 and calls Move(1, -1).
            Dim oLVIT As ListViewItem = LV_Station.Items(iIDX)

            LV_Station.Items.RemoveAt(iIDX)
            LV_Station.Items.Add(oLVIT)
            oStationList.Move(CInt(oSplit.GetStr(1)), -1)
        Else
            ' Dropping a row onto itself changes nothing in either list.
            If iIDX <> oLVI.Index Then
                Dim oLVIT As ListViewItem = LV_Station.Items(iIDX)

                ' oLVI.Index is read after the removal and again after the insert, which moves the
                ' target row down one. oStationList.Move counts its destination from 1, so both
                ' orders stay aligned.
                LV_Station.Items.RemoveAt(iIDX)
                LV_Station.Items.Insert(oLVI.Index, oLVIT)
                oStationList.Move(CInt(oSplit.GetStr(1)), oLVI.Index)
            End If
        End If
        ' The selection is cleared after every drop, which also disables the delete button.
        LV_Station.SelectedItems.Clear()
    End Sub

    Private Sub CBox_Port_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_Port.SelectedIndexChanged
        ' Moving focus to BtnFocus takes it off the combo box after each port choice.
        BtnFocus.Focus()
    End Sub

    Private Sub frmStationList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Setting the WithEvents field to Nothing detaches its event handlers, so the closed form
        ' no longer receives station events.
        oStationList = Nothing
        oLanguage = Nothing
        oIniFile = Nothing
    End Sub
End Class
