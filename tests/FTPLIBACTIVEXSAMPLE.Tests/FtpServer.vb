Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Debian's pyftpdlib on loopback, serving a fresh folder to demouser with the window's default
''' password. Its data connections are throttled to 512 KiB/s, so that a transfer can be cancelled
''' while it runs.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    Private Const Script As String = "import sys; from pyftpdlib import authorizers, handlers, servers; " &
        "a = authorizers.DummyAuthorizer(); a.add_user('demouser', 'YOUR_PASSWORD', sys.argv[2], perm='elradfmwMT'); " &
        "h = handlers.FTPHandler; h.authorizer = a; d = handlers.ThrottledDTPHandler; d.read_limit = d.write_limit = 524288; " &
        "h.dtp_handler = d; servers.FTPServer(('127.0.0.1', int(sys.argv[1])), h).serve_forever()"

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ftproot-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Port As Integer
    Private ReadOnly m_Process As Process

    Public Sub New()
        Directory.CreateDirectory(Root)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        m_Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-c """ & Script & """ " & Port & " " & Root) With {.UseShellExecute = False})
        Dim limit = Date.Now.AddSeconds(20)
        Do
            Try
                Using client As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException When Date.Now < limit
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Process.Kill()
        Directory.Delete(Root, True)
    End Sub
End Class
