''' <summary>
''' A ListView that reports how many rows fit on one page, using the Win32 LVM_GETCOUNTPERPAGE
''' message. The count is cached in lcVisibleLines and refreshed on every resize and by
''' InitVisibleLines. InitVisibleLines first forces a window handle, so the query can work before
''' the list is shown.
''' </summary>
Public Class myListView
    Inherits System.Windows.Forms.ListView

    ' get numbers of lines displayed in ListViewbox
    Private Const LVM_FIRST = &H1000
    Private Const LVM_GETCOUNTPERPAGE As Int32 = (LVM_FIRST + 40)
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal uMsg As Int32, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private lcVisibleLines As Integer

    Sub New()
        InitializeComponent()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public ReadOnly Property VisibleLines() As Integer
        Get
            Return lcVisibleLines
        End Get
    End Property

    Private Function GetVisibleLines() As Integer
        ' Without a handle, the function ends without a Return and yields 0, and a reply of 0 or
        ' less becomes -1. Callers therefore see 0, -1 or a real row count.
        If Me.IsHandleCreated Then
            Dim iLines As Integer = SendMessage(Me.Handle, LVM_GETCOUNTPERPAGE, 0, 0)
            If iLines > 0 Then
                Return iLines
            Else
                Return -1
            End If
        End If
    End Function

    Public Function InitVisibleLines() As Integer
        ' Mono makes the handle of a list only when it is shown; the form that asks has its own.
        If Not Me.IsHandleCreated Then Me.CreateHandle()
        lcVisibleLines = GetVisibleLines()
        Return lcVisibleLines
    End Function

    Private Sub myListView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lcVisibleLines = GetVisibleLines()
    End Sub
End Class
