Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit

''' <summary>
''' The local FTP servers the tests log in to: pyftpdlib on Root, and the FTPS launcher of stubs/ on
''' SslRoot, both on free ports of 127.0.0.1 with the login demo/demo; and Local, the tests' own
''' folder. The folders stay in place between runs, as the file dialog starts in the one it last used.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ftp-tests", "root")
    Public ReadOnly SslRoot As String = Path.Combine(Path.GetTempPath(), "ftp-tests", "ssl")
    Public ReadOnly Local As String = Path.Combine(Path.GetTempPath(), "ftp-tests", "local")
    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly SslPort As Integer = FreePort()
    Private ReadOnly servers As New List(Of Process)

    Public Sub New()
        Empty(SslRoot)
        Empty(Root)
        Start("-m pyftpdlib -i 127.0.0.1 -p " & Port & " -w -d " & Root & " -u demo -P demo", Port)
        Start("ftps_server.py " & SslPort & " " & SslRoot & " demo demo", SslPort)
        File.WriteAllText(Path.Combine(SslRoot, "secure.txt"), "secure")
    End Sub

    Private Shared Sub Empty(ByVal folder As String)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
    End Sub

    ''' <summary>Empties Local, and puts Root back to a.txt, b.txt, pub/c.txt and pub/sub/d.txt.</summary>
    Public Sub Reset()
        Empty(Local)
        Empty(Root)
        Directory.CreateDirectory(Path.Combine(Root, "pub", "sub"))
        File.WriteAllText(Path.Combine(Root, "a.txt"), "hello" & vbLf)
        File.WriteAllText(Path.Combine(Root, "b.txt"), "bye" & vbLf)
        File.WriteAllText(Path.Combine(Root, "pub", "c.txt"), "c")
        File.WriteAllText(Path.Combine(Root, "pub", "sub", "d.txt"), "d")
    End Sub

    ''' <summary>Writes a file in Local of random bytes.</summary>
    Public Function LocalFile(ByVal name As String, ByVal size As Integer) As String
        Dim data(size - 1) As Byte
        Call New Random().NextBytes(data)
        LocalFile = Path.Combine(Local, name)
        File.WriteAllBytes(LocalFile, data)
    End Function

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Sub Start(ByVal arguments As String, ByVal port As Integer)
        ' Through sh, so that the server's log goes to /dev/null and no pipe of this process waits on it.
        servers.Add(Process.Start(New ProcessStartInfo("/bin/sh", "-c ""exec /usr/bin/python3 " & arguments & " >/dev/null 2>&1""") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}))
        For attempt As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", port)
                End Using
                Return
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each server As Process In servers
            server.Kill()
        Next
    End Sub
End Class

<CollectionDefinition("FTP server")>
Public Class FtpServerCollection
    Implements ICollectionFixture(Of FtpServer)
End Class
