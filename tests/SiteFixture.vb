Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets

''' <summary>
''' Starts the site with the start command, serve.sh, on free loopback ports, and stops it again.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' The directory that holds serve.sh, found by walking up from the test output directory.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly BaseAddress As Uri
    Private ReadOnly server As Process

    Public Sub New()
        Root = AppContext.BaseDirectory
        ' TrimEnd removes any trailing separator so that GetDirectoryName returns the parent
        ' directory rather than the same one.
        Do Until File.Exists(Path.Combine(Root, "serve.sh"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' serve.sh is given the first port of the pair and uses the next one for FastCGI.
        Dim port As Integer = FreePortPair()
        BaseAddress = New Uri($"http://127.0.0.1:{port}/")
        server = Process.Start(New ProcessStartInfo("bash", $"serve.sh {port}") With {.WorkingDirectory = Root})
        Using client As New HttpClient()
            ' Polls every 500 ms for the static logo until it answers, the server process exits,
            ' or five minutes pass; refused connections surface from Result as an
            ' AggregateException and are retried.
            Dim deadline As DateTime = DateTime.Now.AddMinutes(5)
            Do
                If server.HasExited Then Throw New InvalidOperationException("serve.sh stopped")
                If DateTime.Now > deadline Then Throw New TimeoutException("the site did not answer")
                Try
                    If client.GetAsync(New Uri(BaseAddress, "Img/Logo.png")).Result.IsSuccessStatusCode Then Exit Do
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(500)
            Loop
        End Using
    End Sub

    ''' <summary>A free port whose next port, which serve.sh takes for FastCGI, is free too.</summary>
    Private Shared Function FreePortPair() As Integer
        ' Port 0 lets the OS choose a free port; it stays held while port + 1 is tried, and if
        ' that one is taken the SocketException leads to a new pair.
        Do
            Dim first As New TcpListener(IPAddress.Loopback, 0)
            first.Start()
            Dim port As Integer = CType(first.LocalEndpoint, IPEndPoint).Port
            Dim second As New TcpListener(IPAddress.Loopback, port + 1)
            Try
                second.Start()
                second.Stop()
                Return port
            Catch ex As SocketException
            Finally
                first.Stop()
            End Try
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Sends SIGTERM to the bash process running serve.sh, then waits for it to exit.
        Process.Start("kill", $"-TERM {server.Id}").WaitForExit()
        server.WaitForExit()
    End Sub
End Class
