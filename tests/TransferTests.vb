Imports System.IO
Imports Xunit

''' <summary>The main window's background uploads and downloads, their progress and Cancel.</summary>
<Collection("FTP server")>
Public Class TransferTests
    Implements IDisposable

    Private ReadOnly server As FtpServer
    Private ReadOnly form As New Demo.TestTransfer
    Private ReadOnly local As String
    ''' <summary>
    ''' Every text the status label takes, in order, collected by its TextChanged handler.
    ''' </summary>
    Private ReadOnly statuses As New List(Of String)

    Public Sub New(ByVal server As FtpServer)
        Me.server = server
        server.Reset()
        local = server.Local
        form.Show()
        AddHandler Find(Of StatusStrip)(form, "status").Items("Label").TextChanged, Sub(label, e) statuses.Add(CType(label, ToolStripItem).Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>Runs the command and waits until its transfer has completed and the listing reloaded.</summary>
    Private Sub Transfer(ByVal command As Action)
        command()
        ' Only the three together mark the end: the completion message was shown, the label was
        ' cleared afterwards, and the upload button is enabled again.
        WaitFor(Function() statuses.Contains("File transfer completed...") AndAlso statuses.Last() = "" AndAlso Find(Of Button)(form, "btnUploadFile").Enabled)
    End Sub

    Private Sub AssertSameFile(ByVal expected As String, ByVal actual As String)
        Assert.Equal(File.ReadAllBytes(expected), File.ReadAllBytes(actual))
    End Sub

    <Fact>
    Public Sub UploadFile_SendsTheChosenFile_AndRefusesAnExistingName()
        ' Random bytes, so the byte-for-byte comparison catches any change made on the way.
        Dim upload As String = server.LocalFile("up.bin", 300000)
        LogIn(form, server.Port, "chkPassive", "chkBinary")
        Transfer(Sub() ChooseFile(Sub() Click(form, "btnUploadFile"), upload))

        AssertSameFile(upload, Path.Combine(server.Root, "up.bin"))
        ' The status names the file, its remote directory and the whole transfer's bytes; 300000 *
        ' 100 \ 300000 gives 100%.
        Assert.Contains("Transfer [up.bin in /]: 100% (300000 of 300000 bytes)", statuses)
        Assert.Contains("up.bin", Names(form, "treeFiles"))

        ' Changing the local file would show in the remote copy if a second upload went through;
        ' the unchanged 300000-byte length shows it did not.
        File.WriteAllText(upload, "changed")
        Assert.Equal("File already exists!", Message(Sub() ChooseFile(Sub() Click(form, "btnUploadFile"), upload)))
        Assert.Equal(300000, New FileInfo(Path.Combine(server.Root, "up.bin")).Length)
    End Sub

    <Fact>
    Public Sub DownloadFile_SavesTheSelectedFileWhereChosen()
        Dim original As String = server.LocalFile("original.bin", 200000)
        File.Copy(original, Path.Combine(server.Root, "remote.bin"))
        ' Without chkPassive this download runs in active mode.
        LogIn(form, server.Port, "chkBinary")
        SelectNode(form, "treeFiles", "remote.bin")
        Transfer(Sub() ChooseFile(Sub() Click(form, "btnDownloadFile"), Path.Combine(local, "saved.bin")))

        AssertSameFile(original, Path.Combine(local, "saved.bin"))
        ' The status takes the file name from the local path, saved.bin, and the directory from
        ' the remote path up to its last "/".
        Assert.Contains("Transfer [saved.bin in /]: 100% (200000 of 200000 bytes)", statuses)
    End Sub

    <Fact>
    Public Sub UploadDirectory_SendsTheFolderWithItsSubfolders()
        ' folder is photos, the parent of the 2026 folder just made.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(local, "photos", "2026")).Parent.FullName
        ' An empty folder, which must still appear on the server.
        Directory.CreateDirectory(Path.Combine(folder, "empty"))
        Dim first As String = server.LocalFile(Path.Combine("photos", "one.bin"), 1000)
        Dim second As String = server.LocalFile(Path.Combine("photos", "2026", "two.bin"), 2000)
        LogIn(form, server.Port, "chkPassive", "chkBinary")
        Transfer(Sub() ChooseFolder(Sub() Click(form, "btnUploadDir"), folder))

        AssertSameFile(first, Path.Combine(server.Root, "photos", "one.bin"))
        AssertSameFile(second, Path.Combine(server.Root, "photos", "2026", "two.bin"))
        Assert.True(Directory.Exists(Path.Combine(server.Root, "photos", "empty")))
        ' Totals cover the whole folder, 1000 + 2000 = 3000 bytes, and the directory shown is
        ' two.bin's remote one.
        Assert.Contains("Transfer [two.bin in /photos/2026/]: 100% (3000 of 3000 bytes)", statuses)
        Assert.Contains("photos", Names(form, "treeDir"))
    End Sub

    <Fact>
    Public Sub DownloadDirectory_SavesTheSelectedDirectoryInTheChosenFolder()
        LogIn(form, server.Port, "chkPassive", "chkBinary")
        SelectNode(form, "treeDir", "pub")
        Transfer(Sub() ChooseFolder(Sub() Click(form, "btnDownloadDir"), local))

        AssertSameFile(Path.Combine(server.Root, "pub", "c.txt"), Path.Combine(local, "pub", "c.txt"))
        AssertSameFile(Path.Combine(server.Root, "pub", "sub", "d.txt"), Path.Combine(local, "pub", "sub", "d.txt"))
        ' Totals cover the whole directory: c.txt and d.txt hold one byte each, 2 in all.
        Assert.Contains("Transfer [d.txt in /pub/sub/]: 100% (2 of 2 bytes)", statuses)
    End Sub

    <Fact>
    Public Sub Cancel_StopsTheTransferAndGivesTheCommandsBack()
        ' Large enough that the first progress status comes well before the end.
        Dim upload As String = server.LocalFile("large.bin", 20000000)
        LogIn(form, server.Port, "chkPassive", "chkBinary")
        AddHandler Find(Of StatusStrip)(form, "status").Items("Label").TextChanged,
            Sub(label, e)
                ' Cancels at the first status of this upload; the 100% check keeps a late event
                ' from clicking Cancel after the transfer has finished.
                If CType(label, ToolStripItem).Text.StartsWith("Transfer [large.bin") AndAlso Not statuses.Any(Function(s) s.Contains("100%")) Then Click(form, "btnCancel")
            End Sub
        Transfer(Sub() ChooseFile(Sub() Click(form, "btnUploadFile"), upload))
        ' Gives the server time to close the partial file before its size is read.
        Threading.Thread.Sleep(1000)

        Assert.True(New FileInfo(Path.Combine(server.Root, "large.bin")).Length < 20000000)
        Assert.DoesNotContain(statuses, Function(s) s.Contains("100%"))
    End Sub

    <Fact>
    Public Sub DownloadDirectory_KeepsExistingAndReadOnlyFilesWhileOverwriteIsOff()
        Directory.CreateDirectory(Path.Combine(local, "pub", "sub"))
        Dim existing As String = Path.Combine(local, "pub", "c.txt")
        Dim lockedFile As String = Path.Combine(local, "pub", "sub", "d.txt")
        File.WriteAllText(existing, "old")
        File.WriteAllText(lockedFile, "old")
        ' A read-only local copy, which takes a separate setting to overwrite.
        File.SetAttributes(lockedFile, FileAttributes.ReadOnly)
        LogIn(form, server.Port, "chkPassive", "chkBinary")
        SelectNode(form, "treeDir", "pub")
        Transfer(Sub() ChooseFolder(Sub() Click(form, "btnDownloadDir"), local))
        ' With overwrite off, existing local files are kept.
        Assert.Equal("old", File.ReadAllText(existing))

        Click(form, "btnConnect")
        ' Cleared so Transfer waits for this run's completion message, not the one already
        ' recorded.
        statuses.Clear()
        LogIn(form, server.Port, "chkPassive", "chkBinary", "chkOverWrite")
        SelectNode(form, "treeDir", "pub")
        Transfer(Sub() ChooseFolder(Sub() Click(form, "btnDownloadDir"), local))
        Assert.Equal("c", File.ReadAllText(existing))
        ' Overwrite on replaces c.txt, but the read-only d.txt is still kept; the FTP object
        ' overwrites a read-only file only when OverwriteReadOnlyFiles is also set.
        Assert.Equal("old", File.ReadAllText(lockedFile))
    End Sub
End Class
