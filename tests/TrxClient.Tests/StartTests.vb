Imports TrxClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<Collection("UI")>
Public Class StartTests

    ''' <summary>The program's start: frmMain creates the shared objects and shows the panel.</summary>
    <Fact>
    Public Sub Start_BuildsSharedObjects_AndShowsTransceiver()
        Ui(Sub() Main.Show())
        Assert.True(WaitFor(Function() TrxClient.My.MyProject.Forms.frmTransceiver.Visible))
        Ui(Sub()
               Assert.Same(Main, TrxClient.My.MyProject.Forms.frmTransceiver.MdiParent)
               Assert.Equal(frmMain.eActiveChild.Transceiver, Main.ActiveChild)
           End Sub)
    End Sub

End Class
