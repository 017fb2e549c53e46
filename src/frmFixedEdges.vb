' Lets the user view and edit up to four low/high edge value pairs for a set of fixed frequency
' areas received over TCP. On load the form requests the area list. The reply fills the combo box
' and selects the area that contains frequency A. Selecting an area copies its bounds into the
' four parameter controls, requests that area's parameters and starts a watchdog. Parameter
' replies fill and show the controls, user edits are sent back scaled by 1000, and CAT events
' recompute which control is highlighted.
Imports System.Globalization
Public Class frmFixedEdges

    Private WithEvents oNetworkClient As clsNetworkClient
    Private WithEvents oCatInterface As clsCatInterface
    Private PrmArray(3) As ctlFixedEdgesPrm
    ''' <summary>
    ''' When True, SelectedIndexChanged does nothing.
    ''' </summary>
    Private EventBlocker As Boolean
    Private FixedEdgesArea() As strucFixedEdges
    ''' <summary>
    ''' Received numbers use '.' and are converted to the current culture's separator so CSng parses
    ''' them correctly.
    ''' </summary>
    Private DecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
    ''' <summary>
    ''' If no FixedEdgesParameter reply arrives within 400 ms of a request, the tick clears all four
    ''' controls.
    ''' </summary>
    Private WithEvents Timer_Watchdog As New Timer() With {.Interval = 400}

#Region " From oder To ControlsCode"

    Private Sub frmFixedEdges_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Location = frmMain.GetStartPosition(Me)

        With frmMain
            oNetworkClient = .oNetworkClient
            oCatInterface = .oCatInterface
        End With

        PrmArray(0) = Prm1
        PrmArray(1) = Prm2
        PrmArray(2) = Prm3
        PrmArray(3) = Prm4

        ' These handlers are removed again in FormClosing.
        For n As Integer = LBound(PrmArray) To UBound(PrmArray)
            AddHandler PrmArray(n).NewData, AddressOf Prm_NewData
        Next
        ' Requests the area list, which arrives in ReceiveDataTCP as eTeleDef.FixedEdges.
        oNetworkClient.SendDataTCP(eTeleDef.FixedEdges)

    End Sub

    Private Sub CBox_FixedEdges_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CBox_FixedEdges.DrawItem

        e.DrawBackground()

        If e.Index >= 0 Then
            ' Item text is drawn right-aligned. Index -1 only gets a background.
            TextRenderer.DrawText(e.Graphics, CBox_FixedEdges.Items(e.Index).ToString, e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Right)
            e.DrawFocusRectangle()
        End If

    End Sub

    Private Sub CBox_FixedEdges_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_FixedEdges.SelectedIndexChanged
        If EventBlocker = False AndAlso CBox_FixedEdges.SelectedIndex >= 0 Then
            Dim index As Integer = CBox_FixedEdges.SelectedIndex
            For n As Integer = LBound(PrmArray) To UBound(PrmArray)
                With PrmArray(n)
                    ' Bounds are written with ManualChangeRelease turned off and then turned back
                    ' on. The parameter reply handler uses the same bracketing.
                    .ManualChangeRelease = False
                    .AreaLow = FixedEdgesArea(index).LowFrequenz
                    .AreaHigh = FixedEdgesArea(index).HighFrequenz
                    .ManualChangeRelease = True
                End With
            Next
            ' The reply must arrive before the watchdog ticks, or the controls are cleared.
            oNetworkClient.SendDataTCP(eTeleDef.FixedEdgesParamRequest, index.ToString)
            Timer_Watchdog.Start()
            BtnFocus.Focus()
        End If
    End Sub

    Private Sub Timer_Watchdog_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Watchdog.Tick
        Timer_Watchdog.Stop()
        For n As Integer = LBound(PrmArray) To UBound(PrmArray)
            PrmArray(n).Clear()
        Next
    End Sub

    Private Sub oNetworkClient_ReceiveDataTCP(ByVal Command As Byte, ByVal Data As String) Handles oNetworkClient.ReceiveDataTCP

        Select Case CType(Command, eTeleDef)

            Case eTeleDef.FixedEdges
                CBox_FixedEdges.Items.Clear()
                Dim sSplit As New clsStringSplit(Data, ","c)
                ' Example: "3.5_3.8,7.0_7.2" gives two areas. Each entry is split at '_' into low
                ' and high and listed as "3.50 - 3.80".
                ReDim FixedEdgesArea(sSplit.Count - 1)
                For n As Integer = sSplit.LowerIndex To sSplit.UpperIndex
                    Dim Frequenz As New clsStringSplit(sSplit.GetStr(n).Replace(".", DecimalSeparator), "_"c)
                    FixedEdgesArea(n).LowFrequenz = CSng(Frequenz.GetStr(0))
                    FixedEdgesArea(n).HighFrequenz = CSng(Frequenz.GetStr(1))
                    CBox_FixedEdges.Items.Add(FixedEdgesArea(n).LowFrequenz.ToString("#0.00") & " - " & FixedEdgesArea(n).HighFrequenz.ToString("#0.00"))
                Next
                ' Setting the index raises SelectedIndexChanged, which requests that area's
                ' parameters. It stays at -1 if no area contains frequency A.
                CBox_FixedEdges.SelectedIndex = GetFrequAreaIndex(oCatInterface.FrequenzA)
            Case eTeleDef.FixedEdgesParameter
                Dim sSplit As New clsStringSplit(Data, ";"c)
                Timer_Watchdog.Stop()
                ' Data holds low;high pairs in thousandths. For example, 4 fields give 2 pairs, so
                ' controls 0 and 1 are shown and controls 2 and 3 are hidden.
                Dim MaxCount As Integer = CInt(sSplit.Count / 2)
                For n As Integer = LBound(PrmArray) To UBound(PrmArray)
                    With PrmArray(n)
                        If (n <= (MaxCount - 1)) Then
                            .ManualChangeRelease = False
                            ' Division by 1000 mirrors the multiplication in Prm_NewData, so 1500
                            ' is shown as 1.5.
                            .LOW = CSng(sSplit.GetStr(n * 2)) / 1000
                            .HIGH = CSng(sSplit.GetStr(n * 2 + 1)) / 1000
                            .ManualChangeRelease = True
                            .Visible = True
                        Else
                            .Visible = False
                        End If
                    End With
                Next
                CalculateBlockIndex()
        End Select


    End Sub

    Private Sub Prm_NewData(ByVal Index As Integer, ByVal ValueLow As Single, ByVal ValueHigh As Single)
        ' Sends the selected area index, the control index, and low and high scaled by 1000 and
        ' rounded by CInt.
        oNetworkClient.SendDataTCP(eTeleDef.FixedEdgesParameter, CBox_FixedEdges.SelectedIndex.ToString, Index.ToString, CInt((ValueLow * 1000)).ToString, CInt(ValueHigh * 1000).ToString)
    End Sub

    Private Sub oCatInterface_evFrequenzA(ByVal Data As UInt32) Handles oCatInterface.evFrequenzA
        CBox_FixedEdges.SelectedIndex = GetFrequAreaIndex(Data)
        CalculateBlockIndex()
    End Sub

    Private Function GetFrequAreaIndex(ByVal Data As UInt32) As Integer
        ' Example: 710000000 / 100000 = 7100, which is then compared against the area bounds.
        Dim LineFreq As Single = Data / 100000.0F
        If FixedEdgesArea Is Nothing Then Return -1
        For n As Integer = 0 To FixedEdgesArea.Count - 1
            ' Both bounds are inclusive. If areas overlap, the first match wins.
            If LineFreq >= FixedEdgesArea(n).LowFrequenz And LineFreq <= FixedEdgesArea(n).HighFrequenz Then
                Return n
            End If
        Next
        Return -1
    End Function

    Private Sub oCatInterface_evScopeType(ByVal Data As eScopeType) Handles oCatInterface.evScopeType
        CalculateBlockIndex()
    End Sub

    Private Sub oCatInterface_evScopeEdge(ByVal Data As Byte) Handles oCatInterface.evScopeEdge
        CalculateBlockIndex()
    End Sub

    Private Sub CalculateBlockIndex()
        With oCatInterface
            Dim LineFreq As Single = .FrequenzA / 100000.0F
            Dim FixedAreaSelected As Boolean = False
            If CBox_FixedEdges.SelectedIndex >= 0 Then
                FixedAreaSelected = LineFreq >= FixedEdgesArea(CBox_FixedEdges.SelectedIndex).LowFrequenz And LineFreq <= FixedEdgesArea(CBox_FixedEdges.SelectedIndex).HighFrequenz
            End If
            For n As Integer = LBound(PrmArray) To UBound(PrmArray)
                ' A control is highlighted only when the selected area contains frequency A, the
                ' scope type is Fix, and ScopeEdge equals the control's 1-based position.
                PrmArray(n).IsSelected = FixedAreaSelected And .ScopeType = eScopeType.Fix And ((n + 1) = .ScopeEdge)
            Next
        End With
    End Sub

    Private Sub frmFixedEdges_FormClosing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        For n As Integer = LBound(PrmArray) To UBound(PrmArray)
            RemoveHandler PrmArray(n).NewData, AddressOf Prm_NewData
        Next
        ' Setting the WithEvents fields to Nothing detaches their Handles subscriptions.
        oCatInterface = Nothing
        oNetworkClient = Nothing
    End Sub

#End Region

#Region " Structures "

    ''' <summary>
    ''' Holds one area's bounds as parsed from the FixedEdges list.
    ''' </summary>
    Private Structure strucFixedEdges
        Public LowFrequenz As Single
        Public HighFrequenz As Single
    End Structure

#End Region

End Class
