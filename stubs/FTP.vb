' Stand-in for the FTP client library the demos were written for, which no package registry serves.
' It does real FTP through the FluentFTP package, with only the members the demos call.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Threading
Imports FluentFTP
Imports FluentFTP.Exceptions

Public Class FTP
    Implements IDisposable

    Public Property HostAddress As String
    Public Property UserName As String
    Public Property Password As String
    Public Property Port As Integer = 21
    ''' <summary>TYPE I when on, as it starts (Demo2 sets no option), else TYPE A.</summary>
    Public Property UseBinary As Boolean = True
    Public Property UsePassive As Boolean
    Public Property EnableSSL As Boolean
    Public Property OverwriteFiles As Boolean
    Public Property OverwriteReadOnlyFiles As Boolean
    ''' <summary>Hours added to the servers' UTC file times; starts as this machine's offset.</summary>
    Public Property GMT As Integer = CInt(Fix(TimeZoneInfo.Local.GetUtcOffset(Date.Now).TotalHours))
    ''' <summary>Code of the server's last reply.</summary>
    Public Property StatusCode As FtpStatusCode

    Public Event OverallDownloadProgressEvent(ByVal sender As Object, ByVal e As TransferProgressChangedEventArgs)
    Public Event UploadProgressEvent(ByVal sender As Object, ByVal e As TransferProgressChangedEventArgs)
    Public Event TransferCompleteEvent(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    ' The connection of the listing and file commands, made at the first command after New or Dispose.
    Private client As FtpClient
    Private remoteDirectory As String = "/"

    ''' <summary>
    ''' The remote directory with a trailing "/"; a path set here is taken from the root, with "." and
    ''' ".." reduced.
    ''' </summary>
    Public Property CurrentDirectory As String
        Get
            Return remoteDirectory
        End Get
        Set(ByVal value As String)
            Dim parts As New List(Of String)
            For Each part As String In value.Split("/"c)
                If part = ".." Then
                    If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
                ElseIf part <> "" AndAlso part <> "." Then
                    parts.Add(part)
                End If
            Next
            remoteDirectory = "/" & String.Concat(parts.Select(Function(p) p & "/"))
        End Set
    End Property

    Private Function Connect() As FtpClient
        Dim c As New FtpClient(HostAddress, UserName, Password, Port)
        c.Config.DataConnectionType = If(UsePassive, FtpDataConnectionType.PASV, FtpDataConnectionType.PORT)
        c.Config.EncryptionMode = If(EnableSSL, FtpEncryptionMode.Explicit, FtpEncryptionMode.None)
        c.Config.ValidateAnyCertificate = True
        c.Connect()
        Return c
    End Function

    Private Function Session() As FtpClient
        If client Is Nothing Then client = Connect()
        Return client
    End Function

    Public Function GetDirectoryListing() As List(Of FTPFileInfo)
        Return Session().GetListing(remoteDirectory).Select(Function(item) New FTPFileInfo With {
            .FileName = item.Name,
            .IsDirectory = item.Type = FtpObjectType.Directory,
            .SizeInBytes = item.Size,
            .Modified = item.Modified.AddHours(GMT)}).ToList()
    End Function

    Public Function FileExists(ByVal name As String) As Boolean
        Return Session().FileExists(remoteDirectory & name)
    End Function

    Public Function CreateDirectory(ByVal name As String) As Boolean
        Return Command("MKD " & remoteDirectory & name)
    End Function

    Public Function DeleteFile(ByVal name As String) As Boolean
        Return Command("DELE " & remoteDirectory & name)
    End Function

    Public Function RenameFile(ByVal oldName As String, ByVal newName As String) As Boolean
        Return Command("RNFR " & remoteDirectory & oldName) AndAlso Command("RNTO " & remoteDirectory & newName)
    End Function

    ''' <summary>Removes the directory with all it holds.</summary>
    Public Function DeleteDirectory(ByVal name As String) As Boolean
        Try
            Session().DeleteDirectory(remoteDirectory & name)
            Return True
        Catch ex As FtpCommandException
            Return False
        Finally
            StatusCode = CType(CInt(client.LastReply.Code), FtpStatusCode)
        End Try
    End Function

    Private Function Command(ByVal line As String) As Boolean
        Dim reply As FtpReply = Session().Execute(line)
        StatusCode = CType(CInt(reply.Code), FtpStatusCode)
        Return reply.Success
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If client IsNot Nothing Then client.Dispose()
        client = Nothing
    End Sub

    ' Transfers run one at a time, each on its own thread and connection.
    Private cancelRequested As Boolean
    Private running As Integer
    Private watch As New Stopwatch
    Private total, done, reportedBytes As Long
    Private reported As TimeSpan

    Public Property CurrentFileBeingTransferred As String
    Public Property CurrentDirectoryBeingTransferred As String
    ''' <summary>The local folder of the file in transfer.</summary>
    Public Property CurrentFileBeingTransferredDestination As String
    Public Property KiloBytePerSecond As Double
    Public Property KiloBytePeak As Double

    Public ReadOnly Property TimeElapsed As TimeSpan
        Get
            Return watch.Elapsed
        End Get
    End Property

    Public ReadOnly Property KiloByteAverage As Double
        Get
            Return If(TimeElapsed.TotalSeconds > 0, done / 1024 / TimeElapsed.TotalSeconds, 0)
        End Get
    End Property

    Public ReadOnly Property EstimatedTimeRemaining As TimeSpan
        Get
            Return If(done > 0, TimeSpan.FromTicks(CLng(TimeElapsed.Ticks * Math.Max(0, total - done) / done)), TimeSpan.Zero)
        End Get
    End Property

    Public Sub UploadFileAsync(ByVal localPath As String, ByVal remoteName As String)
        Dim remote As String = remoteDirectory & remoteName
        Start(False, Sub(c, files) Plan(c, files, localPath, remote, New FileInfo(localPath).Length, False))
    End Sub

    Public Sub DownloadFileAsync(ByVal remoteName As String, ByVal localPath As String)
        Dim remote As String = remoteDirectory & remoteName
        Start(True, Sub(c, files) Plan(c, files, localPath, remote, c.GetFileSize(remote), True))
    End Sub

    ''' <summary>Uploads the folder with its files and subfolders as remoteName.</summary>
    Public Sub UploadDirectoryAsync(ByVal localFolder As String, ByVal remoteName As String)
        Dim remote As String = remoteDirectory & remoteName
        Start(False, Sub(c, files)
                         c.CreateDirectory(remote)
                         For Each folder As String In Directory.GetDirectories(localFolder, "*", SearchOption.AllDirectories)
                             c.CreateDirectory(remote & folder.Substring(localFolder.Length).Replace(Path.DirectorySeparatorChar, "/"c))
                         Next
                         For Each file As String In Directory.GetFiles(localFolder, "*", SearchOption.AllDirectories)
                             Plan(c, files, file, remote & file.Substring(localFolder.Length).Replace(Path.DirectorySeparatorChar, "/"c), New FileInfo(file).Length, False)
                         Next
                     End Sub)
    End Sub

    ''' <summary>Downloads the remote directory with its files and subfolders as localFolder/remoteName.</summary>
    Public Sub DownloadDirectoryAsync(ByVal remoteName As String, ByVal localFolder As String)
        Dim remote As String = remoteDirectory & remoteName
        Dim target As String = Path.Combine(localFolder, remoteName)
        Start(True, Sub(c, files)
                        Directory.CreateDirectory(target)
                        For Each item As FtpListItem In c.GetListing(remote, FtpListOption.Recursive)
                            Dim local As String = target & item.FullName.Substring(remote.Length).Replace("/"c, Path.DirectorySeparatorChar)
                            If item.Type = FtpObjectType.Directory Then
                                Directory.CreateDirectory(local)
                            Else
                                Plan(c, files, local, item.FullName, item.Size, True)
                            End If
                        Next
                    End Sub)
    End Sub

    ''' <summary>
    ''' Stops the transfer in progress, whose TransferCompleteEvent is raised here on the caller's
    ''' thread; the partial file stays.
    ''' </summary>
    Public Sub Cancel()
        cancelRequested = True
        Complete(Nothing, True)
    End Sub

    ''' <summary>Raises TransferCompleteEvent once a transfer: from Cancel, or at the transfer's end.</summary>
    Private Sub Complete(ByVal failure As Exception, ByVal cancelled As Boolean)
        If Interlocked.Exchange(running, 0) = 1 Then
            RaiseEvent TransferCompleteEvent(Me, New AsyncCompletedEventArgs(failure, cancelled, Nothing))
        End If
    End Sub

    ''' <summary>Adds a file to the transfer unless the overwrite settings keep its existing target.</summary>
    Private Sub Plan(ByVal c As FtpClient, ByVal files As List(Of (Local As String, Remote As String, Size As Long)), ByVal local As String, ByVal remote As String, ByVal size As Long, ByVal downloading As Boolean)
        If downloading AndAlso File.Exists(local) Then
            If Not OverwriteFiles Then Return
            If File.GetAttributes(local).HasFlag(FileAttributes.ReadOnly) Then
                If Not OverwriteReadOnlyFiles Then Return
                File.SetAttributes(local, FileAttributes.Normal)
            End If
        ElseIf Not downloading AndAlso Not OverwriteFiles AndAlso c.FileExists(remote) Then
            Return
        End If
        files.Add((local, remote, size))
    End Sub

    Private Sub Start(ByVal downloading As Boolean, ByVal plan As Action(Of FtpClient, List(Of (Local As String, Remote As String, Size As Long))))
        cancelRequested = False
        running = 1
        Call New Thread(Sub() Transfer(downloading, plan)).Start()
    End Sub

    Private Sub Transfer(ByVal downloading As Boolean, ByVal plan As Action(Of FtpClient, List(Of (Local As String, Remote As String, Size As Long))))
        Dim failure As Exception = Nothing
        Dim files As New List(Of (Local As String, Remote As String, Size As Long))
        total = 0 : done = 0 : reportedBytes = 0 : reported = TimeSpan.Zero
        KiloBytePerSecond = 0 : KiloBytePeak = 0
        watch.Restart()
        Try
            Using c As FtpClient = Connect()
                plan(c, files)
                total = files.Sum(Function(f) f.Size)
                For Each f In files
                    CurrentFileBeingTransferred = Path.GetFileName(f.Local)
                    CurrentDirectoryBeingTransferred = f.Remote.Substring(0, f.Remote.LastIndexOf("/"c) + 1)
                    CurrentFileBeingTransferredDestination = Path.GetDirectoryName(f.Local)
                    Report(downloading)
                    If downloading Then
                        Using input As Stream = c.OpenRead(f.Remote, DataType), output As Stream = File.Create(f.Local)
                            Copy(input, output, downloading)
                        End Using
                    Else
                        Using input As Stream = File.OpenRead(f.Local), output As Stream = c.OpenWrite(f.Remote, DataType)
                            Copy(input, output, downloading)
                        End Using
                    End If
                    c.GetReply()
                    Report(downloading)
                Next
            End Using
        Catch ex As Exception
            failure = ex
        End Try
        watch.Stop()
        Complete(failure, False)
    End Sub

    Private ReadOnly Property DataType As FtpDataType
        Get
            Return If(UseBinary, FtpDataType.Binary, FtpDataType.ASCII)
        End Get
    End Property

    Private Sub Copy(ByVal input As Stream, ByVal output As Stream, ByVal downloading As Boolean)
        Dim buffer(65535) As Byte
        Dim count As Integer = input.Read(buffer, 0, buffer.Length)
        Do While count > 0
            If cancelRequested Then Throw New OperationCanceledException()
            output.Write(buffer, 0, count)
            done += count
            If (watch.Elapsed - reported).TotalMilliseconds >= 100 Then Report(downloading)
            count = input.Read(buffer, 0, buffer.Length)
        Loop
    End Sub

    ''' <summary>Raises the progress event of the transfer, the current speed taken since the last one.</summary>
    Private Sub Report(ByVal downloading As Boolean)
        If done > reportedBytes Then
            KiloBytePerSecond = (done - reportedBytes) / 1024 / (watch.Elapsed - reported).TotalSeconds
            KiloBytePeak = Math.Max(KiloBytePeak, KiloBytePerSecond)
            reported = watch.Elapsed
            reportedBytes = done
        End If
        Dim e As New TransferProgressChangedEventArgs(done, total)
        If downloading Then
            RaiseEvent OverallDownloadProgressEvent(Me, e)
        Else
            RaiseEvent UploadProgressEvent(Me, e)
        End If
    End Sub
End Class
