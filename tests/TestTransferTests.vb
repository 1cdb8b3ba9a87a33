Imports System.IO
Imports Xunit

''' <summary>The main window's login, listing and file commands against the local FTP server.</summary>
<Collection("FTP server")>
Public Class TestTransferTests
    Implements IDisposable

    Private ReadOnly server As FtpServer
    ''' <summary>
    ''' A fresh window for each test, shown in the constructor and disposed after it.
    ''' </summary>
    Private ReadOnly form As New Demo.TestTransfer

    Public Sub New(ByVal server As FtpServer)
        Me.server = server
        server.Reset()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub Start_ShowsTheGmtOfTheFtpObject()
        Assert.True(form.Visible)
        ' Same rule as the FTP object's GMT default: whole hours of the local UTC offset,
        ' truncated toward zero, so +5:30 gives 5 and -3:30 gives -3.
        Assert.Equal(CInt(Fix(TimeZoneInfo.Local.GetUtcOffset(Date.Now).TotalHours)).ToString(), Find(Of TextBox)(form, "txtGMT").Text)
        ' File commands stay disabled until a login succeeds.
        Assert.False(Find(Of Button)(form, "btnDeleteFile").Enabled)
    End Sub

    <Fact>
    Public Sub Go_InActiveMode_ListsTheRootAndEnablesTheCommands()
        ' Not a number, so the login fails with .NET's FormatException text and the window stays
        ' logged out.
        Find(Of TextBox)(form, "txtGMT").Text = "x"
        LogIn(form, server.Port)
        Assert.Equal("Input string was not in a correct format.", StatusText(form, "Label"))
        Assert.Equal("Go", Find(Of Button)(form, "btnConnect").Text)
        Assert.True(Find(Of TextBox)(form, "txtGMT").Enabled)

        Find(Of TextBox)(form, "txtGMT").Text = "2"
        LogIn(form, server.Port)

        ' The directory tree leads with "..", even at the root; pub is the only folder Reset makes
        ' there.
        Assert.Equal({"..", "pub"}, Names(form, "treeDir"))
        Assert.Equal({"a.txt", "b.txt"}, Names(form, "treeFiles").OrderBy(Function(n) n).ToArray())
        Dim modified As Date = File.GetLastWriteTimeUtc(Path.Combine(server.Root, "a.txt"))
        ' Sub-second ticks are dropped, as the listing's times carry whole seconds, then the 2
        ' typed hours are added as the FTP object adds GMT: 10:15:30.7 UTC becomes 12:15:30. Size
        ' 6 is "hello" and its line feed.
        modified = modified.AddTicks(-(modified.Ticks Mod TimeSpan.TicksPerSecond)).AddHours(2)
        Assert.Equal("Modified: " & modified.ToString() & vbLf & "Size: 6", Find(Of TreeView)(form, "treeFiles").Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "a.txt").ToolTipText)
        Assert.Equal("Dispose", Find(Of Button)(form, "btnConnect").Text)
        Assert.True(Find(Of Button)(form, "btnDeleteFile").Enabled)
        Assert.False(Find(Of TextBox)(form, "txtHost").Enabled)
    End Sub

    <Fact>
    Public Sub Dispose_ClearsTheWindow_AndGoLogsInAnewWithSsl()
        LogIn(form, server.Port)
        ' The connect button reads Dispose while logged in, so this click logs out.
        Click(form, "btnConnect")

        Assert.Empty(Names(form, "treeDir"))
        Assert.Empty(Names(form, "treeFiles"))
        Assert.Equal("Go", Find(Of Button)(form, "btnConnect").Text)
        Assert.True(Find(Of TextBox)(form, "txtHost").Enabled)
        Assert.False(Find(Of Button)(form, "btnDeleteFile").Enabled)

        ' A second login on the FTPS server, which holds only the secure.txt the fixture writes;
        ' it works because Dispose drops the FTP object's connection and the next command connects
        ' anew with the current SSL and passive settings.
        LogIn(form, server.SslPort, "chkSSL", "chkPassive")
        Assert.Equal({"secure.txt"}, Names(form, "treeFiles"))
    End Sub

    <Fact>
    Public Sub DoubleClick_ListsTheDirectoryAndItsParent()
        LogIn(form, server.Port, "chkPassive")
        DoubleClick(form, "treeDir", "pub")
        Assert.Equal({"..", "sub"}, Names(form, "treeDir"))
        Assert.Equal({"c.txt"}, Names(form, "treeFiles"))

        ' ".." leads back up to the root listing.
        DoubleClick(form, "treeDir", "..")
        Assert.Equal({"..", "pub"}, Names(form, "treeDir"))
    End Sub

    <Fact>
    Public Sub CreateDirectory_MakesTheTypedNameOnTheServer()
        LogIn(form, server.Port, "chkPassive")
        DoubleClick(form, "treeDir", "pub")
        Click(form, "btnCreateDirectory")
        TypeLabel(form, "treeDir", "made")

        Assert.True(Directory.Exists(Path.Combine(server.Root, "pub", "made")))
        ' PathnameCreated is reply 257, which the FTP object stores as StatusCode after MKD.
        Assert.Equal("FTP Status: PathnameCreated", StatusText(form, "FTPCode"))
    End Sub

    <Fact>
    Public Sub CreateDirectory_RefusesABlankOrListedName()
        LogIn(form, server.Port, "chkPassive")
        Click(form, "btnCreateDirectory")
        Assert.Equal("Directory name cannot be blank!", Message(Sub() TypeLabel(form, "treeDir", "")))

        Click(form, "btnCreateDirectory")
        Assert.Equal("Directory already exists!", Message(Sub() TypeLabel(form, "treeDir", "pub")))
        ' Neither refused name reached the server: the root still holds only pub.
        Assert.Equal({"pub"}, Directory.GetDirectories(server.Root).Select(Function(d) Path.GetFileName(d)))
    End Sub

    <Fact>
    Public Sub DeleteDirectory_RemovesTheSelectedDirectoryWithItsContents()
        LogIn(form, server.Port, "chkPassive")
        SelectNode(form, "treeDir", "pub")
        Click(form, "btnDeleteDirectory")

        ' The directory goes with its contents, and the reloaded tree keeps only "..".
        Assert.False(Directory.Exists(Path.Combine(server.Root, "pub")))
        Assert.Equal({".."}, Names(form, "treeDir"))
        ' FileActionOK is reply 250, the server's answer to the removal.
        Assert.Equal("FTP Status: FileActionOK", StatusText(form, "FTPCode"))
    End Sub

    <Fact>
    Public Sub DeleteDirectory_SendsNoParentAndShowsARefusal()
        LogIn(form, server.Port, "chkPassive")
        ' Choosing ".." sends nothing, so the status label stays empty.
        SelectNode(form, "treeDir", "..")
        Click(form, "btnDeleteDirectory")
        Assert.Equal("", StatusText(form, "Label"))

        SelectNode(form, "treeDir", "pub")
        ' The directory vanishes behind the window's back, so the server refuses the removal and
        ' the window reports the failure.
        Directory.Delete(Path.Combine(server.Root, "pub"), True)
        Click(form, "btnDeleteDirectory")
        Assert.Equal("Directory deletion failed...", StatusText(form, "Label"))
    End Sub

    <Fact>
    Public Sub DeleteFile_RemovesTheSelectedFile()
        LogIn(form, server.Port, "chkPassive")
        SelectNode(form, "treeFiles", "a.txt")
        Click(form, "btnDeleteFile")

        Assert.False(File.Exists(Path.Combine(server.Root, "a.txt")))
        ' The file tree is reloaded after the deletion.
        Assert.Equal({"b.txt"}, Names(form, "treeFiles"))
        Assert.Equal("FTP Status: FileActionOK", StatusText(form, "FTPCode"))
    End Sub

    <Fact>
    Public Sub RenameFile_RenamesTheSelectedFileToTheTypedName()
        LogIn(form, server.Port, "chkPassive")
        SelectNode(form, "treeFiles", "a.txt")
        Click(form, "btnRenameFile")
        TypeLabel(form, "treeFiles", "renamed.txt")

        ' Same contents under the new name, and the old name is gone.
        Assert.Equal("hello" & vbLf, File.ReadAllText(Path.Combine(server.Root, "renamed.txt")))
        Assert.False(File.Exists(Path.Combine(server.Root, "a.txt")))
        Assert.Contains("renamed.txt", Names(form, "treeFiles"))
    End Sub

    <Fact>
    Public Sub RenameFile_RefusesAnExistingOrBlankName()
        LogIn(form, server.Port, "chkPassive")
        SelectNode(form, "treeFiles", "a.txt")
        Click(form, "btnRenameFile")
        Assert.Equal("File already exists!", Message(Sub() TypeLabel(form, "treeFiles", "b.txt")))

        Click(form, "btnRenameFile")
        Assert.Equal("File name's cannot be blank!", Message(Sub() TypeLabel(form, "treeFiles", "")))
        ' Both files are untouched after the two refusals.
        Assert.Equal("hello" & vbLf, File.ReadAllText(Path.Combine(server.Root, "a.txt")))
        Assert.Equal("bye" & vbLf, File.ReadAllText(Path.Combine(server.Root, "b.txt")))
    End Sub

    <Fact>
    Public Sub Commands_WithNothingSelected_AskForASelection()
        LogIn(form, server.Port, "chkPassive")
        ' Clearing both selections makes every command below find nothing selected.
        Find(Of TreeView)(form, "treeDir").SelectedNode = Nothing
        Find(Of TreeView)(form, "treeFiles").SelectedNode = Nothing

        Assert.Equal("Please select a directory to delete!", Message(Sub() Click(form, "btnDeleteDirectory")))
        Assert.Equal("Please select a file to delete!", Message(Sub() Click(form, "btnDeleteFile")))
        Assert.Equal("Please select a file to rename!", Message(Sub() Click(form, "btnRenameFile")))
        Assert.Equal("Please select a file to download!", Message(Sub() Click(form, "btnDownloadFile")))
        Assert.Equal("Please select a directory to download!", Message(Sub() Click(form, "btnDownloadDir")))
    End Sub
End Class
