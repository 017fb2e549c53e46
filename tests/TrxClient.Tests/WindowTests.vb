Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports TrxClient

<Collection("UI")>
Public Class WindowTests

    ''' <summary>
    ''' xUnit makes a new instance for every test, so each test starts with frmMain shown.
    ''' </summary>
    Public Sub New()
        Ui(Sub() Main.Show())
    End Sub

    ''' <summary>A field of a window (WithEvents fields are properties).</summary>
    Private Shared Function FieldOf(ByVal Frm As Form, ByVal Name As String) As Object
        ' Public and non-public instance members are both searched.
        Dim Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim P As PropertyInfo = Frm.GetType.GetProperty(Name, Flags)
        ' A property is tried first, so WithEvents controls resolve through it; otherwise the
        ' plain field is read, and a name that matches neither throws on GetValue.
        If P IsNot Nothing Then Return P.GetValue(Frm)
        Return Frm.GetType.GetField(Name, Flags).GetValue(Frm)
    End Function

    Private Shared Function OpenForm(ByVal Name As String) As Form
        ' Matches on the form's Name and requires it to be Visible, so a hidden or closed window
        ' counts as not open and yields Nothing.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = Name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Each menu item opens its window, and the window works on frmMain's own objects.
    ''' </summary>
    <Theory>
    <InlineData("Connect_Item", "frmStationList", "oStationList")>
    <InlineData("Login_Item", "frmLogin", "oNetworkClient")>
    <InlineData("Passwort_Item", "frmPassword", "oNetworkClient")>
    <InlineData("UserState_Item", "frmUserData", "oClientInfo")>
    <InlineData("LogbuchSichtbar_Item", "frmLogbuch", "oCatInterface")>
    <InlineData("LogbuchExport_Item", "frmLogExport", "oNetworkClient")>
    <InlineData("ScopeAnzeigen_MenuItem", "frmScope", "oCatInterface")>
    <InlineData("FixedEdges_MenuItem", "frmFixedEdges", "oCatInterface")>
    <InlineData("Global_MenuItem", "frmSetup_General", "oIniFile")>
    <InlineData("Audio_MenuItem", "frmSetup_Audio", "oAudioOut")>
    <InlineData("CW_MenuItem", "frmSetup_CW", "oKeyCW")>
    <InlineData("PTT_MenuItem", "frmSetup_PTT", "oPTT")>
    <InlineData("FKeys_MenuItem", "frmSetup_FKeys", "oAudioRecord")>
    <InlineData("SpeicherToolStripMenuItem", "frmSetup_Speicher", "oMemory")>
    <InlineData("Volume_Item", "frmVolume", Nothing)>
    Public Sub MenuItem_OpensWindow_OnTheSharedObjects(ByVal Item As String, ByVal Window As String, ByVal Field As String)
        Ui(Sub()
               Dim MenuItem As ToolStripMenuItem = CType(FieldOf(Main, Item), ToolStripMenuItem)
               ' The item is enabled first, since in the current state it may be disabled and a
               ' click would then do nothing.
               MenuItem.Enabled = True
               MenuItem.PerformClick()
           End Sub)
        ' Waits both for the window to be visible and, when a field name is given, for that field
        ' to be set; Volume_Item passes Nothing, so only visibility is checked.
        Assert.True(WaitFor(Function() OpenForm(Window) IsNot Nothing AndAlso (Field Is Nothing OrElse FieldOf(OpenForm(Window), Field) IsNot Nothing)), Window & " not open")
        Ui(Sub()
               Dim Frm As Form = OpenForm(Window)
               ' Assert.Same checks reference identity: the window must hold frmMain's own
               ' instance, not another one.
               If Field IsNot Nothing Then Assert.Same(FieldOf(Main, Field), FieldOf(Frm, Field))
               If Frm.IsMdiChild Then
                   ' A setup page: in front, until its item brings the transceiver panel back
                   Assert.Equal(Window, "frm" & Main.ActiveChild.ToString)
                   ' Clicking the same item a second time is expected to switch the active child
                   ' back to the transceiver panel.
                   CType(FieldOf(Main, Item), ToolStripMenuItem).PerformClick()
                   Assert.Equal(frmMain.eActiveChild.Transceiver, Main.ActiveChild)
               Else
                   ' Non-MDI windows are closed, and OpenForm must then find nothing.
                   Frm.Close()
                   Assert.Null(OpenForm(Window))
               End If
           End Sub)
    End Sub

    ''' <summary>A dialog starts over the main window and inside the screen.</summary>
    <Fact>
    Public Sub GetStartPosition_KeepsDialogOnScreen()
        Ui(Sub()
               ' The dialog is never shown; only its 300×200 size is used.
               Dim Dialog As New Form With {.Size = New Size(300, 200)}
               Dim Area As Rectangle = Screen.FromControl(Main).WorkingArea
               Dim Pos As Point = Main.GetStartPosition(Dialog)
               Assert.True(New Rectangle(Main.Location, Main.Size).Contains(New Rectangle(Pos, Dialog.Size)))
               Dim Old As Point = Main.Location
               ' Moving frmMain to 50 px from the working area's bottom-right corner means placing
               ' the dialog over it would run past the area, so the returned position has to be
               ' pulled back inside.
               Main.Location = New Point(Area.Right - 50, Area.Bottom - 50)
               Pos = Main.GetStartPosition(Dialog)
               ' Location is restored before the assert, so a failing check doesn't leave frmMain
               ' moved for later tests.
               Main.Location = Old
               Assert.True(Area.Contains(New Rectangle(Pos, Dialog.Size)))
           End Sub)
    End Sub

    ''' <summary>The logbook docks within the distance of the main window's right edge only.</summary>
    <Fact>
    Public Sub IsDockingLeftArea_InsideAndOutsideTheDistance()
        Ui(Sub()
               Dim WasDocked As Boolean = Main.LogIsDocked
               Dim Log As New Form With {.StartPosition = FormStartPosition.Manual, .Size = New Size(200, 300)}
               ' A 15 px gap past the right edge is within the distance of 20 and docks; 25 px is
               ' outside it and does not.
               Log.Location = New Point(Main.Right + 15, Main.Top)
               Assert.True(Main.IsDockingLeftArea(Main, Log, 20))
               Log.Location = New Point(Main.Right + 25, Main.Top)
               Assert.False(Main.IsDockingLeftArea(Main, Log, 20))
               ' Level with the right edge but 10 px below the bottom gives False, so the vertical
               ' position counts too.
               Log.Location = New Point(Main.Right, Main.Bottom + 10)
               Assert.False(Main.IsDockingLeftArea(Main, Log, 20))
               ' Puts the docking flag back as it was found.
               Main.LogIsDocked = WasDocked
           End Sub)
    End Sub

End Class
