Imports KellermanSoftware.FTPLibrary
Imports KellermanSoftware.FTPLibrary.FTP
Imports System.ComponentModel
Imports System.IO
Imports System.Net

''' <summary>
''' This demo shows how to use cancel and how to use asychronous calls
''' </summary>
Public Class TestTransfer
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Because of the asynchronous download/upload calls we must use a delegate to 
    'modify the gui if form was called form another thread
    Private Delegate Sub loadDirectoryDelegate(ByVal path As String)
    ''' <summary>
    ''' Delegate signatures must match the methods they wrap for Invoke to call them.
    ''' </summary>
    Private Delegate Sub setStatusDelegate(ByVal text As String)
    Private Delegate Sub setCommandGUIDelegate(ByVal enabled As Boolean)

    'The FTP object
    Private _ftp As FTP

    'The latest directory listing
    Private files As List(Of FTPFileInfo)

    ''' <summary>
    ''' Asynchronous FTP file transfer completed
    ''' </summary>
    Private Sub ftp_TransferCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

        setStatus("File transfer completed...")
        ' This event can arrive off the UI thread; loadDirectory and setCommandGUI marshal
        ' themselves.
        loadDirectory(String.Empty)
        setCommandGUI(True)


    End Sub

    ''' <summary>
    ''' Asynchronous FTP file transfer progress
    ''' </summary>
    Private Sub ftp_TransferProgressChangedEvent(ByVal sender As Object, ByVal e As TransferProgressChangedEventArgs)
        ' Raised from the background transfer; setStatus moves the update onto the UI thread.
        setStatus("Transfer [" & _ftp.CurrentFileBeingTransferred & " in " & _ftp.CurrentDirectoryBeingTransferred & "]: " & e.ProgressPercentage & "% (" & e.BytesTransfered & " of " & e.TotalBytesToTransfer & " bytes)")
    End Sub

    ''' <summary>
    ''' On loading of the form create the ftp object
    ''' </summary>
    Private Sub TestTransfer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' One FTP object serves the form's whole lifetime, so the handlers are attached only once.
        _ftp = New FTP

        'Track directory progress
        AddHandler _ftp.OverallDownloadProgressEvent, AddressOf ftp_TransferProgressChangedEvent

        'Track file progress
        AddHandler _ftp.UploadProgressEvent, AddressOf ftp_TransferProgressChangedEvent

        'Track completed transfers
        AddHandler _ftp.TransferCompleteEvent, AddressOf ftp_TransferCompleted

        'Set the GMT
        txtGMT.Text = _ftp.GMT.ToString()
    End Sub


    ''' <summary>
    ''' Enable or disable a group of GUI controls
    ''' </summary>
    Private Sub setConnectGUI(ByVal enabled As Boolean)
        ' Settings are applied only at login, so they stay locked while connected.
        txtHost.Enabled = enabled
        txtLogin.Enabled = enabled
        txtPass.Enabled = enabled
        txtPort.Enabled = enabled
        txtGMT.Enabled = enabled
        chkBinary.Enabled = enabled
        chkOverWrite.Enabled = enabled
        chkPassive.Enabled = enabled
        chkReadOnly.Enabled = enabled
        chkSSL.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Enable or disable a group of commands a thread safe way
    ''' </summary>
    Private Sub setCommandGUI(ByVal enabled As Boolean)
        ' Transfer completion calls this from a worker thread, where touching the buttons directly
        ' is not allowed.
        If Me.InvokeRequired Then
            Dim d As New setCommandGUIDelegate(AddressOf setCommandGUI)
            Me.Invoke(d, New Object() {enabled})
        Else
            btnCreateDirectory.Enabled = enabled
            btnDeleteDirectory.Enabled = enabled
            btnDownloadDir.Enabled = enabled
            btnUploadDir.Enabled = enabled
            btnDownloadFile.Enabled = enabled
            btnUploadFile.Enabled = enabled
            btnDeleteFile.Enabled = enabled
            btnRenameFile.Enabled = enabled
        End If
    End Sub


    ''' <summary>
    ''' Set the status bar message in a thread safe way
    ''' </summary>
    ''' <param name="s"></param>
    Private Sub setStatus(ByVal s As String)
        If status.InvokeRequired Then
            Dim d As New setStatusDelegate(AddressOf setStatus)
            status.Invoke(d, New Object() {s})
        Else
            ' Items are looked up by Name, which must stay "Label" and "FTPCode" as set in the
            ' designer.
            status.Items("Label").Text = s
            status.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Set the FTP status code in a thread safe way
    ''' </summary>
    ''' <param name="code"></param>
    Private Sub SetCode(ByVal code As FtpStatusCode)
        If status.InvokeRequired Then
            Dim d As New setStatusDelegate(AddressOf setStatus)
            status.Invoke(d, New Object() {code})
        Else
            status.Items("FTPCode").Text = "FTP Status: " & code.ToString
            status.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Load a directory listing from the FTP server
    ''' </summary>
    Private Sub loadDirectory(ByVal dirName As String)


        setStatus("Loading directory listing...")
        ' setStatus marshals itself, so the message is posted before the thread check below
        ' decides where the trees are rebuilt.
        If treeDir.InvokeRequired Then
            Dim d As New loadDirectoryDelegate(AddressOf loadDirectory)
            ' Invoke blocks the calling thread until the UI thread has finished reloading the
            ' listing.
            Me.Invoke(d, New Object() {dirName})
        Else

            ' An empty name reloads the current directory without moving, which is how callers
            ' refresh after a change.
            If dirName.Length > 0 Then
                ' The selected node text is appended as it stands, with no separator added.
                _ftp.CurrentDirectory &= dirName
            End If

            files = _ftp.GetDirectoryListing()
            Dim node As TreeNode
            ' Both trees are cleared together so no entries from the previous directory remain.
            treeDir.Nodes.Clear()
            treeFiles.Nodes.Clear()

            Dim parentFound As Boolean = False
            For Each file As FTPFileInfo In files
                If file.IsDirectory Then
                    node = treeDir.Nodes.Add(file.FileName)
                    ' Servers may or may not list "." and "..", so their presence is tracked here.
                    If file.FileName = ".." OrElse file.FileName = "." Then
                        parentFound = True
                    End If
                Else
                    node = treeFiles.Nodes.Add(file.FileName)
                    node.ToolTipText = "Modified: " & file.Modified.ToString & vbLf & "Size: " & file.SizeInBytes
                End If
            Next

            If parentFound = False Then
                ' Guarantees a ".." entry at the top so the user can always double-click to go up.
                treeDir.Nodes.Insert(0, "..")
            End If

            setStatus("")
        End If
    End Sub


    ''' <summary>
    ''' Handle the logging event depending on whether a connection is made or not
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        ' Blocks a second click while this one is being handled; re-enabled at the end of either
        ' branch.
        btnConnect.Enabled = False
        ' The button caption doubles as the connection state: "Go" means not connected.
        If btnConnect.Text = "Go" Then

            Try
                'Try to establish a connection
                setStatus("Logging in...")
                setConnectGUI(False)

                'Login to the ftp server
                _ftp.HostAddress = txtHost.Text
                _ftp.UserName = txtLogin.Text
                _ftp.Password = txtPass.Text
                ' Port and GMT must hold whole numbers; Integer.Parse throws on anything else.
                _ftp.Port = Integer.Parse(txtPort.Text)
                _ftp.UseBinary = chkBinary.Checked
                _ftp.OverwriteFiles = chkOverWrite.Checked
                _ftp.OverwriteReadOnlyFiles = chkReadOnly.Checked
                _ftp.EnableSSL = chkSSL.Checked
                _ftp.UsePassive = chkPassive.Checked
                _ftp.GMT = Integer.Parse(txtGMT.Text)

                'Default to the root directory
                _ftp.CurrentDirectory = "/"

                loadDirectory(String.Empty)
                ' The next click takes the Dispose branch.
                btnConnect.Text = "Dispose"

                setCommandGUI(True)
            Catch ex As Exception
                ' A port or GMT that is no whole number, or a refused login, leaves the settings open
                ' to mend and Go to try again.
                setStatus(ex.Message)
                setConnectGUI(True)
            End Try
        Else
            'Dispose the connection
            _ftp.Dispose()

            ' The listing belongs to the disposed connection, so it is cleared.
            treeDir.Nodes.Clear()
            treeFiles.Nodes.Clear()
            btnConnect.Text = "Go"
            setConnectGUI(True)
            setCommandGUI(False)

        End If
        btnConnect.Enabled = True
    End Sub

    ''' <summary>
    ''' Delete an ftp directory
    ''' </summary>
    Private Sub btnDeleteDirectory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteDirectory.Click
        If treeDir.SelectedNode IsNot Nothing Then
            ' "." and ".." are navigation entries and are never sent for deletion.
            If treeDir.SelectedNode.Text <> "." AndAlso treeDir.SelectedNode.Text <> ".." Then
                setStatus("Deleting directory...")
                ' On failure the listing and status code are left as they were.
                If _ftp.DeleteDirectory(treeDir.SelectedNode.Text) Then
                    setStatus("")
                    loadDirectory(String.Empty)
                    SetCode(_ftp.StatusCode)
                Else
                    setStatus("Directory deletion failed...")

                End If
            End If
        Else
            MessageBox.Show("Please select a directory to delete!")
        End If
    End Sub

    ''' <summary>
    ''' Delete the currently selected file
    ''' </summary>
    Private Sub btnDeleteFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteFile.Click
        If treeFiles.SelectedNode IsNot Nothing Then
            setStatus("Deleting file...")
            _ftp.DeleteFile(treeFiles.SelectedNode.Text)
            loadDirectory(String.Empty)
            SetCode(_ftp.StatusCode)
        Else
            MessageBox.Show("Please select a file to delete!")
        End If
    End Sub

    ''' <summary>
    ''' Load the selected ftp directory
    ''' </summary>
    Private Sub treeDir_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles treeDir.DoubleClick
        If treeDir.SelectedNode IsNot Nothing Then
            loadDirectory(treeDir.SelectedNode.Text)
        End If
    End Sub

    Private Sub btnRenameFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRenameFile.Click
        If treeFiles.SelectedNode Is Nothing Then
            MessageBox.Show("Please select a file to rename!")
        Else
            treeFiles.LabelEdit = True
            If treeFiles.SelectedNode.IsEditing = False Then
                ' Avoids restarting an edit that is already in progress.
                treeFiles.SelectedNode.BeginEdit()
            End If
        End If
    End Sub

    Private Sub treeFiles_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles treeFiles.AfterLabelEdit
        ' Label is Nothing when the user cancels the edit, so nothing is renamed or created.
        If e.Label IsNot Nothing Then
            If e.Label.Length > 0 Then
                setStatus("Checking for file existence...")
                If _ftp.FileExists(e.Label) = True Then
                    MessageBox.Show("File already exists!")
                    ' Cancelling the edit puts back the old text, so the tree keeps showing the
                    ' server's name.
                    e.CancelEdit = True
                Else
                    setStatus("Renaming file...")
                    _ftp.RenameFile(e.Node.Text, e.Label)
                    SetCode(_ftp.StatusCode)
                End If
                setStatus("")
            Else
                MessageBox.Show("File name's cannot be blank!")
                e.CancelEdit = True
            End If
        End If
        ' Label editing is switched on only for a rename and off again here, so ordinary clicks
        ' never start an edit.
        treeFiles.LabelEdit = False
    End Sub

    Private Sub treeDir_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles treeDir.AfterLabelEdit
        If e.Label IsNot Nothing Then
            If e.Label.Length > 0 Then
                Dim duplicate As Boolean = False
                For Each node As TreeNode In treeDir.Nodes
                    ' The node being edited is skipped, otherwise the new name would always match
                    ' itself.
                    If node.Text = e.Label AndAlso node.IsEditing = False Then
                        duplicate = True
                        Exit For
                    End If
                Next

                If duplicate Then
                    e.CancelEdit = True
                    ' The placeholder node added by Create Directory is dropped because no
                    ' directory was created.
                    e.Node.Remove()
                    MessageBox.Show("Directory already exists!")
                Else
                    setStatus("Creating directory...")
                    _ftp.CreateDirectory(e.Label)
                    SetCode(_ftp.StatusCode)

                End If
                setStatus("")
            Else
                MessageBox.Show("Directory name cannot be blank!")
                e.CancelEdit = True
            End If
        End If
        treeDir.LabelEdit = False
    End Sub

    ''' <summary>
    ''' Upload a file to the FTP server
    ''' </summary>
    Private Sub btnUploadFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUploadFile.Click
        If openFileDialog.ShowDialog = DialogResult.OK Then
            'Get the file name to check if file exists
            Dim fileName As String = Path.GetFileName(openFileDialog.FileName)
            ' Checked before disabling the commands, so an existing name leaves the buttons
            ' usable.
            If _ftp.FileExists(fileName) = False Then
                setCommandGUI(False)
                ' Runs in the background; the commands are enabled again in ftp_TransferCompleted.
                _ftp.UploadFileAsync(openFileDialog.FileName, fileName)
            Else
                MessageBox.Show("File already exists!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Download a file from the FTP Server
    ''' </summary>
    Private Sub btnDownloadFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownloadFile.Click
        If treeFiles.SelectedNode Is Nothing Then
            setCommandGUI(True)
            MessageBox.Show("Please select a file to download!")
        Else
            saveFileDialog.FileName = treeFiles.SelectedNode.Text

            If saveFileDialog.ShowDialog = DialogResult.OK Then
                _ftp.DownloadFileAsync(treeFiles.SelectedNode.Text, saveFileDialog.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Create a new ftp directory
    ''' </summary>
    Private Sub btnCreateDirectory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCreateDirectory.Click

        treeDir.LabelEdit = True
        ' Only a placeholder; the directory is created in treeDir_AfterLabelEdit once the user
        ' commits a name.
        Dim node As TreeNode = treeDir.Nodes.Add("New Directory", "New Directory")
        treeDir.SelectedNode = node
        node.BeginEdit()

    End Sub

    ''' <summary>
    ''' Upload an entire directory to the FTP server
    ''' </summary>
    Private Sub btnUploadDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUploadDir.Click
        If folderBrowser.ShowDialog = DialogResult.OK Then
            setCommandGUI(False)

            ' Tell the FTP object to upload a directory
            Dim dirInfo As New DirectoryInfo(folderBrowser.SelectedPath)
            ' The remote directory takes the last segment of the local path, e.g. C:\Data\Photos
            ' uploads as "Photos".
            _ftp.UploadDirectoryAsync(folderBrowser.SelectedPath, dirInfo.Name)
        End If
    End Sub

    ''' <summary>
    ''' Download an entire directory asynchronously
    ''' </summary>
    Private Sub btnDownloadDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownloadDir.Click
        If treeDir.SelectedNode Is Nothing Then
            setCommandGUI(True)
            MessageBox.Show("Please select a directory to download!")
        ElseIf folderBrowser.ShowDialog = DialogResult.OK Then
            setCommandGUI(False)
            ' The selected node name is resolved against the current remote directory.
            _ftp.DownloadDirectoryAsync(treeDir.SelectedNode.Text, folderBrowser.SelectedPath)
        End If
    End Sub

    ''' <summary>
    ''' Cancel an asychronous ftp command
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Stops the asynchronous transfer in progress.
        _ftp.Cancel()
    End Sub

End Class
