Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The stand-in station server (stubs/TrxServer) under Mono on a free loopback port. It runs from a
''' copy in a temp folder, since it writes beside itself (users file, station image, mail_out.txt);
''' Dispose kills it and removes the folder.
''' </summary>
Public Class StationServer
    Implements IDisposable

    Friend ReadOnly Port As Integer
    Friend ReadOnly Folder As String
    Private ReadOnly Proc As Process
    Private ReadOnly Output As New Text.StringBuilder

    Public Sub New()
        Dim TestDir As String = Path.GetDirectoryName(GetType(StationServer).Assembly.Location)
        ' The server's build output is found by climbing five folders up from the test assembly's
        ' folder, so this depends on the repository layout being the same at test time.
        Dim Source As String = Path.GetFullPath(Path.Combine(TestDir, "..", "..", "..", "..", "..", "stubs", "TrxServer", "bin", "Debug", "net48"))
        Folder = Path.Combine(Path.GetTempPath, "TrxServer_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        ' Only the files that exist are copied and the rest are skipped without error, but the
        ' executable must be there (checked just below).
        For Each Name As String In {"TrxServer.exe", "TrxServer.exe.config", "TrxServer.ini", "users.txt"}
            If File.Exists(Path.Combine(Source, Name)) Then File.Copy(Path.Combine(Source, Name), Path.Combine(Folder, Name))
        Next
        If Not File.Exists(Path.Combine(Folder, "TrxServer.exe")) Then Throw New FileNotFoundException("TrxServer.exe not built", Path.Combine(Source, "TrxServer.exe"))

        ' The port is picked before the process starts and is passed as the server's only
        ' argument, after the quoted path.
        Port = FreePort()
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "TrxServer.exe") & """ " & Port.ToString) With {
            .WorkingDirectory = Folder,
            .UseShellExecute = False,
            .RedirectStandardInput = True,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True}
        Proc = New Process With {.StartInfo = Info}
        ' Standard output and standard error share one handler, so Log holds both in the order
        ' they arrive.
        AddHandler Proc.OutputDataReceived, AddressOf OnOutput
        AddHandler Proc.ErrorDataReceived, AddressOf OnOutput
        Proc.Start()
        Proc.BeginOutputReadLine()
        Proc.BeginErrorReadLine()

        Dim Clock As Stopwatch = Stopwatch.StartNew
        ' Polls every 50 ms until "listening" appears anywhere in the captured output.
        Do Until Log.Contains("listening")
            ' On an exited process or after 20 s, the constructor cleans up itself, since the
            ' caller never receives an object to dispose.
            If Proc.HasExited OrElse Clock.ElapsedMilliseconds > 20000 Then
                Dispose()
                Throw New InvalidOperationException("TrxServer did not start: " & Log)
            End If
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>What the server wrote to its console so far.</summary>
    Friend ReadOnly Property Log As String
        Get
            ' The output handlers run on other threads while the test thread reads Log, so both
            ' sides lock the same builder.
            SyncLock Output
                Return Output.ToString
            End SyncLock
        End Get
    End Property

    Private Sub OnOutput(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        ' A Nothing line marks the end of a redirected stream; skipping it keeps an empty line out
        ' of the log.
        If e.Data Is Nothing Then Exit Sub
        SyncLock Output
            Output.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>A loopback port free for TCP and UDP.</summary>
    Private Shared Function FreePort() As Integer
        Do
            ' Port 0 lets the system pick a free TCP port; the same number is then tried for UDP,
            ' and a SocketException there starts the loop over with a new port.
            Dim Listener As New TcpListener(IPAddress.Loopback, 0)
            Listener.Start()
            Dim p As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
            Listener.Stop()
            Try
                Using u As New UdpClient(New IPEndPoint(IPAddress.Loopback, p))
                End Using
                Return p
            Catch ex As SocketException
            End Try
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Errors are swallowed so that the folder delete below still runs; the wait is capped
            ' at 3 s.
            If Not Proc.HasExited Then Proc.Kill()
            Proc.WaitForExit(3000)
        Catch
        End Try
        Try
            ' Deletes the folder recursively; a failure is ignored.
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
