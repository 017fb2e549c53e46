Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The windows live on one thread with a message loop, as in the program; tests hand their steps
''' to it and wait between steps, so that network events reach the forms.
''' </summary>
Friend Module UiThread
    Private Marshal As Form

    ''' <summary>The program's frmMain; only on the UI thread (My.Forms is per thread).</summary>
    Friend ReadOnly Property Main As frmMain
        Get
            Return TrxClient.My.MyProject.Forms.frmMain
        End Get
    End Property

    Friend Sub Ui(ByVal Action As Action)
        Start()
        Marshal.Invoke(Action)
    End Sub

    Friend Function Ui(Of T)(ByVal Func As Func(Of T)) As T
        Start()
        Return CType(Marshal.Invoke(Func), T)
    End Function

    ''' <summary>Waits until Condition holds on the UI thread, at most TimeoutMs.</summary>
    Friend Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal TimeoutMs As Integer = 10000) As Boolean
        Dim Clock As Stopwatch = Stopwatch.StartNew
        Do
            If Ui(Condition) Then Return True
            Thread.Sleep(50)
        Loop While Clock.ElapsedMilliseconds < TimeoutMs
        Return False
    End Function

    ''' <summary>Ends the message loop before the test domain unloads.</summary>
    Friend Sub [Stop]()
        If Marshal Is Nothing Then Exit Sub
        Ui(Sub() Application.ExitThread())
    End Sub

    Private Sub Start()
        If Marshal IsNot Nothing Then Exit Sub
        Dim Ready As New ManualResetEvent(False)
        Dim UiThread As New Thread(Sub()
                                       Marshal = New Form
                                       Dim h As IntPtr = Marshal.Handle
                                       Ready.Set()
                                       Application.Run()
                                   End Sub) With {.IsBackground = True}
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Ready.WaitOne()
    End Sub
End Module

<CollectionDefinition("UI")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiFixture)
End Class

Public Class UiFixture
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        UiThread.Stop()
    End Sub
End Class
