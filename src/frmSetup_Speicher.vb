''' <summary>
''' Lets the user view and edit a list of memory slots that are held by the shared clsMemory object
''' taken from frmMain. Load builds the list from oMemory, and the evDataNew and evDataClear events
''' rebuild or empty it. A right-button double-click on a row loads that slot into Pan_Edit, whose
''' Tag keeps the row index until Save or Clear uses it. Save and Clear each write the slot through
''' oMemory.SetData. Only when that call succeeds do they patch the single list row and send a
''' MemoryChange or MemoryRemove telegram through oNetworkClient.
''' </summary>
Friend Class frmSetup_Speicher


    Private WithEvents oNetworkClient As clsNetworkClient
    Private WithEvents oMemory As clsMemory
    Private oLanguage As clsLanguage

    ''' <summary>
    ''' Takes the first character of the current culture's decimal separator when the form is
    ''' created. TBox_KeyPress compares against it, and IsNumeric and CDbl in the parsers use the
    ''' same culture.
    ''' </summary>
    Private ReadOnly DecimalSeparator As Char = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

#Region "Form-Ereignisse"

    ' *******************************************************************************************************
    ' *** Form wird gestartet
    ' *** Definitionen, Optionen und Texte anpassen
    ' *******************************************************************************************************
    Private Sub frmSetup_Speicher_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The references must be taken before anything below uses oMemory. Assigning the
        ' WithEvents fields also hooks the evDataNew and evDataClear handlers.
        With frmMain
            oNetworkClient = .oNetworkClient
            oMemory = .oMemory
            oLanguage = .oLanguage
        End With

        ' The VFO and shift boxes share one key filter, so these handlers are added by hand and
        ' removed again in FormClosing.
        AddHandler TBox_VFO.KeyPress, AddressOf TBox_KeyPress
        AddHandler TBox_dfTx.KeyPress, AddressOf TBox_KeyPress

        CBox_Mode.DataSource = [Enum].GetValues(GetType(modDefinitions.eMode))
        Dim CTCSS() As UShort = oMemory.CTCSS_Code
        ' Index 0 is a "no tone" placeholder, and the loop skips element 0 of the code array.
        ' Combo index i therefore shows array element i. Codes are in tenths of Hz, so 885 is
        ' shown as "88.5".
        CBox_CTCSS.Items.Add(" --------- ")
        For Index As Integer = LBound(CTCSS) + 1 To UBound(CTCSS)
            CBox_CTCSS.Items.Add((CTCSS(Index) / 10.0F).ToString("00.0"))
        Next

        With LV_Memory
            .Enabled = True
            .FullRowSelect = True
            With .Columns
                ' Column 0 is empty and has zero width because Items.Add(String.Empty) fills it.
                ' The visible columns are SubItems 1 to 6, and ViewDataChange addresses them by
                ' those numbers.
                .Add(String.Empty, 0)
                .Add(oLanguage.GetString("Speicher"), 65, HorizontalAlignment.Center)
                .Add("Name", 286, HorizontalAlignment.Left)
                .Add("VFO (MHz)", 74, HorizontalAlignment.Right)
                .Add("Shift (MHz)", 74, HorizontalAlignment.Right)
                .Add("Mode", 67, HorizontalAlignment.Center)
                .Add("CTCSS (Hz)", 70, HorizontalAlignment.Right)
            End With
        End With
        ListInitialize()

        Btn_Save.Text = oLanguage.GetString("Speichern")
        Btn_Save.Enabled = False
        Btn_Clear.Text = oLanguage.GetString("Löschen")
        Btn_Clear.Enabled = False

        Pan_Edit.Visible = False

    End Sub

#End Region

#Region "Form-Handling"

    ' *******************************************************************************************************
    ' *** Daten wurden neu eingelesen
    ' *** Liste aktuallisieren
    ' *******************************************************************************************************
    Private Sub oMemory_evDataNew() Handles oMemory.evDataNew
        ListInitialize()
    End Sub
    Private Sub oMemory_evDataClear() Handles oMemory.evDataClear
        LV_Memory.Items.Clear()
    End Sub
    ' *******************************************************************************************************
    ' *** Speicherliste wird aufgebaut
    ' *******************************************************************************************************
    Private Sub ListInitialize()

        With LV_Memory

            ' The panel is hidden because the row index stored in Pan_Edit.Tag may no longer match
            ' a rebuilt list.
            Pan_Edit.Visible = False

            .Items.Clear()
            .BeginUpdate()

            Dim Data As clsMemory.strucMemory
            ' Each slot gets one row, in slot order, so a row's Index equals its memory index. The
            ' double-click and Save/Clear code relies on this.
            For Index As Integer = 0 To oMemory.DataCount - 1
                Data = oMemory.GetData(Index)
                With .Items.Add(String.Empty)
                    ' Even indexes are shaded, so rows M 1, M 3 and so on get the Azure
                    ' background.
                    If (Index And 1) = 0 Then .BackColor = Color.Azure
                    .SubItems.Add("M " & (Index + 1).ToString)
                    .SubItems.Add(Data.Name)
                    ' A slot that is not released shows only its number and name. The four value
                    ' columns are still added as empty texts, so every row has the same SubItem
                    ' count for ViewDataChange.
                    If Data.Release Then
                        .SubItems.Add(Frequ2String(Data.fVFO))
                        .SubItems.Add(FrequShift2String(Data.dfTx))
                        .SubItems.Add(Mode2String(Data.Release, Data.Mode))
                        .SubItems.Add(CTCSS_Value2Str(Data.Release, Data.CTCSS))
                    Else
                        .SubItems.Add(String.Empty)
                        .SubItems.Add(String.Empty)
                        .SubItems.Add(String.Empty)
                        .SubItems.Add(String.Empty)
                    End If
                End With
            Next
            .EndUpdate()
        End With

    End Sub
    ' *******************************************************************************************************
    ' *** CTCSS-Wert als String für die Anzeige formatieren
    ' *******************************************************************************************************
    Private Function CTCSS_Value2Str(ByVal Release As Boolean, ByVal CTCSS As UShort) As String
        ' An empty string is returned for an unreleased slot and for code 0, which means no tone.
        ' Otherwise the value is given in tenths, so 1230 becomes "123.0".
        If Release = False Or CTCSS = 0 Then
            Return String.Empty
        Else
            Return (CTCSS / 10.0F).ToString("00.0")
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Doppel-Klick auf einen Listeneintrag
    ' *** Daten anzeigen und ggf. ?ndern
    ' *******************************************************************************************************
    Private Sub LV_Memory_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_Memory.MouseDoubleClick
        Dim ListViewItem As ListViewItem = CType(sender, ListView).GetItemAt(e.X, e.Y)
        ' Only a double-click with the right mouse button on an existing row opens the editor.
        If Not (ListViewItem Is Nothing) AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ptLocation As Point = Pan_Edit.Location
            ' Moves the panel vertically to the clicked row. With the list at Y=40 and a click at
            ' e.Y=100, the panel is placed at Y=126.
            ptLocation.Y = LV_Memory.Location.Y + e.Y - 14
            Pan_Edit.Location = ptLocation
            Pan_Edit.Tag = ListViewItem.Index

            With oMemory.GetData(CInt(Pan_Edit.Tag))
                Lab_Index.Text = "M " & (CInt(Pan_Edit.Tag) + 1).ToString
                TBox_Name.Text = .Name
                If .Release Then
                    TBox_VFO.Text = Frequ2String(.fVFO)
                    TBox_dfTx.Text = FrequShift2String(.dfTx)
                    ' The mode is set before the CTCSS box because changing the mode raises
                    ' CBox_Mode_SelectedValueChanged. For non-FM modes that handler resets CTCSS
                    ' to index 0, so this order keeps the stored tone from being overwritten
                    ' afterwards.
                    CBox_Mode.SelectedItem = .Mode
                    If .Mode = eMode.FM Then
                        ' The tone is selectable only in FM. For any other mode the placeholder is
                        ' shown and the box is locked, which matches the rule in
                        ' CBox_Mode_SelectedValueChanged.
                        CBox_CTCSS.SelectedIndex = oMemory.CTCSS_Value2Index(.CTCSS)
                        CBox_CTCSS.Enabled = True
                    Else
                        CBox_CTCSS.SelectedIndex = 0
                        CBox_CTCSS.Enabled = False
                    End If
                Else
                    TBox_VFO.Text = String.Empty
                    TBox_dfTx.Text = String.Empty
                    CBox_Mode.SelectedIndex = 0
                    CBox_CTCSS.SelectedIndex = 0
                    CBox_CTCSS.Enabled = False
                End If
            End With

            Btn_Save.Enabled = True
            Btn_Clear.Enabled = True
            Pan_Edit.Visible = True
        End If
    End Sub
    ' *******************************************************************************************************
    ' *** MODE-Auswahl ?ndern
    ' *** CTCSS-Auswahl aktiviren bzw. deaktivieren
    ' *******************************************************************************************************
    Private Sub CBox_Mode_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles CBox_Mode.SelectedValueChanged
        ' SelectedItem holds the boxed eMode value from the DataSource set in Load. Leaving FM
        ' resets the tone to the placeholder, so a non-FM save takes its tone from index 0.
        If CType(CBox_Mode.SelectedItem, eMode) = eMode.FM Then
            CBox_CTCSS.Enabled = True
        Else
            CBox_CTCSS.SelectedIndex = 0
            CBox_CTCSS.Enabled = False
        End If
    End Sub
    ' *******************************************************************************************************
    ' *** Button: Speichern
    ' *** Ge?nderte Daten speichern
    ' *******************************************************************************************************
    Private Sub Btn_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Save.Click

        Dim MemoryID As Integer = Pan_Edit.Tag

        Dim Data As clsMemory.strucMemory
        With Data
            .Release = True
            ' Removes the same three characters that TBox_Name_KeyPress blocks, which also catches
            ' text that arrives without key presses, such as a paste. ':' is the field separator
            ' of the MemoryChange payload built below.
            .Name = TBox_Name.Text.Replace(":", String.Empty).Replace(";", String.Empty).Replace("|", String.Empty)
            ' Invalid or unparsable text becomes 0, which Frequ2String shows as an empty cell.
            .fVFO = String2Frequ(TBox_VFO.Text)
            .dfTx = FrequShiftString2Frequ(TBox_dfTx.Text)
            .Mode = oMemory.String2Mode(CBox_Mode.SelectedItem.ToString)

            ' Index -1 means nothing is selected and is stored as 0. Otherwise the combo index is
            ' handed to oMemory for conversion.
            If CBox_CTCSS.SelectedIndex = -1 Then
                .CTCSS = 0
            Else
                .CTCSS = oMemory.CTCSS_Index2Value(CBox_CTCSS.SelectedIndex)
            End If
        End With
        ' The list and the network are updated only when SetData accepts the slot. The panel is
        ' closed either way.
        If oMemory.SetData(MemoryID, Data) Then
            ViewDataChange(MemoryID, Data)
            ' CByte(True) is 255 in VB, so "And 1" reduces the flag to 1. A released FM slot then
            ' gives a payload such as "1:Name:14550000:-60000:<mode byte>:885".
            oNetworkClient.SendDataTCP(eTeleDef.MemoryChange, MemoryID.ToString, (CByte(Data.Release) And 1).ToString & ":" & Data.Name & ":" & Data.fVFO.ToString & ":" & Data.dfTx.ToString & ":" & CByte(Data.Mode).ToString & ":" & Data.CTCSS.ToString)
        End If

        Btn_Save.Enabled = False
        Btn_Clear.Enabled = False
        Pan_Edit.Visible = False

    End Sub
    ' *******************************************************************************************************
    ' *** Button: Löschen
    ' *** Speicherplatz löschen
    ' *******************************************************************************************************
    Private Sub Btn_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Clear.Click

        Dim MemoryID As Integer = Pan_Edit.Tag

        Dim Data As clsMemory.strucMemory
        With Data
            .Release = False
            .Name = String.Empty
            ' Nothing gives the numeric default 0. Mode is left at the default enum value, and the
            ' clear is sent to the network as only the slot ID.
            .fVFO = Nothing
            .dfTx = Nothing
            .CTCSS = Nothing
        End With
        If oMemory.SetData(MemoryID, Data) Then
            ViewDataChange(MemoryID, Data)
            oNetworkClient.SendDataTCP(eTeleDef.MemoryRemove, MemoryID.ToString)
        End If

        Btn_Save.Enabled = False
        Btn_Clear.Enabled = False
        Pan_Edit.Visible = False

    End Sub
    ' *******************************************************************************************************
    ' *** Frequenz als String für die Anzeige formatieren
    ' *******************************************************************************************************
    Private Function Frequ2String(ByVal Frequ As UInt32) As String
        If Frequ > 0 Then
            ' The stored integer is 100000 times the displayed value, so 14550000 is shown as
            ' "145.50000". A value of 0 gives an empty cell.
            Return String.Format("{0:0.00000}", CDbl(Frequ) / 100000)
        Else
            Return String.Empty
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Frequenz-Shift als String für die Anzeige formatieren
    ' *******************************************************************************************************
    Private Function FrequShift2String(ByVal FrequShift As Int32) As String
        If FrequShift <> 0 Then
            ' Only one decimal is shown, so -60000 appears as "-0.6" and any finer part of a shift
            ' is rounded away for display.
            Return String.Format("{0:0.0}", CDbl(FrequShift) / 100000)
        Else
            Return String.Empty
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Frequenz-Shift-String in Integer-Wert umwandeln
    ' *******************************************************************************************************
    Private Function FrequShiftString2Frequ(ByVal ShiftStr As String) As Int32
        ' Text is parsed with the current culture and scaled by 100000, so "-0.6" gives -60000.
        ' Values beyond the Int32 range raise OverflowException and become 0, as does non-numeric
        ' text.
        If IsNumeric(ShiftStr) Then
            Try
                Return CDbl(ShiftStr) * 100000
            Catch ex As OverflowException
                Return 0
            End Try
        Else
            Return 0
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Frequenz in für die Berechnung nutzbaren Integer-Wert umwandeln
    ' *******************************************************************************************************
    Private Function String2Frequ(ByVal FrequStr As String) As UInt32
        ' "145.5" gives 14550000. A negative value or one too large for UInt32 fails the
        ' conversion, and any exception yields Nothing, which is 0.
        If IsNumeric(FrequStr) Then
            Try
                Return CDbl(FrequStr) * 100000
            Catch ex As Exception
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Mode als String für die Anzeige formatieren
    ' *******************************************************************************************************
    Private Function Mode2String(ByVal Release As Boolean, ByVal Data As eMode) As String
        If Release Then
            Return Data.ToString
        Else
            Return String.Empty
        End If
    End Function
    ' *******************************************************************************************************
    ' *** Auf unzul?ssige Zeichen bei der Eingabe der Textdaten reagieren
    ' *******************************************************************************************************
    Private Sub TBox_Name_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBox_Name.KeyPress
        ' Keeps the three separator characters out of the name as it is typed. Btn_Save_Click
        ' strips them again before saving.
        If CStr(e.KeyChar) = ";" Or CStr(e.KeyChar) = ":" Or CStr(e.KeyChar) = "|" Then
            e.Handled = True
            Exit Sub
        End If
    End Sub
    ' *******************************************************************************************************
    ' *** Auf unzulässige Zeichen bei der Eingabe der VFO-Frequenz reagieren
    ' *******************************************************************************************************
    Private Sub TBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        With CType(sender, TextBox)
            ' Backspace, DEL, digits, '+' and '-' are always allowed. The decimal separator is
            ' accepted only while the text has none yet, so "145.5" can be typed but a second
            ' separator is swallowed. Every other key, control keys included, is marked handled
            ' and dropped.
            If .Text.Contains(DecimalSeparator) Then
                Select Case Asc(e.KeyChar)
                    Case 8, 48 To 57, 127 '?DEL' - '0' bis '9'
                    Case 43, 45 '+' und '-'
                    Case Else
                        e.Handled = True
                End Select
            Else
                Select Case Asc(e.KeyChar)
                    Case 8, 48 To 57, 127 '?DEL' - '0' bis '9'
                    Case 43, 45 '+' und '-'
                    Case AscW(DecimalSeparator)
                    Case Else
                        e.Handled = True
                End Select
            End If
        End With

    End Sub
    ' *******************************************************************************************************
    ' *** Änderungen in ViewList übertragen
    ' *******************************************************************************************************
    Private Sub ViewDataChange(ByVal Index As Integer, ByVal Data As clsMemory.strucMemory)

        With LV_Memory
            ' The list might not contain the row, for example after evDataClear emptied it. In
            ' that case nothing is updated. The slot-number column (SubItem 1) never changes here.
            If Index <= .Items.Count - 1 Then
                .BeginUpdate()
                With .Items(Index).SubItems
                    .Item(2).Text = Data.Name
                    .Item(3).Text = Frequ2String(Data.fVFO)
                    .Item(4).Text = FrequShift2String(Data.dfTx)
                    ' An unreleased slot gives empty mode and CTCSS texts. Its zero frequency and
                    ' shift also format as empty, so a cleared slot shows only its name.
                    .Item(5).Text = Mode2String(Data.Release, Data.Mode)
                    .Item(6).Text = CTCSS_Value2Str(Data.Release, Data.CTCSS)
                End With
                .EndUpdate()
            End If
        End With

    End Sub

    Private Sub CBox_CTCSS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CBox_CTCSS.SelectedIndexChanged
        ' Moves keyboard focus off the combo box onto Btn_Focus as soon as a selection is made.
        Btn_Focus.Focus()
    End Sub

    Private Sub CBox_Mode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CBox_Mode.SelectedIndexChanged
        Btn_Focus.Focus()
    End Sub

#End Region

    Private Sub frmSetup_Speicher_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Undoes the AddHandler calls made in Load.
        RemoveHandler TBox_VFO.KeyPress, AddressOf TBox_KeyPress
        RemoveHandler TBox_dfTx.KeyPress, AddressOf TBox_KeyPress

        ' Setting the WithEvents fields to Nothing detaches the Handles-based event handlers. The
        ' shared oMemory then no longer calls this closed form on evDataNew or evDataClear.
        oNetworkClient = Nothing
        oMemory = Nothing
        oLanguage = Nothing
    End Sub
End Class
