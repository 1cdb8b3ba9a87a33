Partial Class TestTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer = Nothing

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (components IsNot Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.txtLogin = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.chkPassive = New System.Windows.Forms.CheckBox()
        Me.chkBinary = New System.Windows.Forms.CheckBox()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.chkOverWrite = New System.Windows.Forms.CheckBox()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.treeDir = New System.Windows.Forms.TreeView()
        Me.status = New System.Windows.Forms.StatusStrip()
        Me.Label = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FTPCode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.treeFiles = New System.Windows.Forms.TreeView()
        Me.btnDownloadDir = New System.Windows.Forms.Button()
        Me.btnUploadDir = New System.Windows.Forms.Button()
        Me.btnUploadFile = New System.Windows.Forms.Button()
        Me.btnDownloadFile = New System.Windows.Forms.Button()
        Me.btnDeleteDirectory = New System.Windows.Forms.Button()
        Me.btnDeleteFile = New System.Windows.Forms.Button()
        Me.btnRenameFile = New System.Windows.Forms.Button()
        Me.btnCreateDirectory = New System.Windows.Forms.Button()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtGMT = New System.Windows.Forms.TextBox()
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.folderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.status.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLogin
        '
        Me.txtLogin.Location = New System.Drawing.Point(41, 30)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(102, 20)
        Me.txtLogin.TabIndex = 3
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(2, 33)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(36, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Login:"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(2, 59)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(33, 13)
        Me.label2.TabIndex = 3
        Me.label2.Text = "Pass:"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(3, 6)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(32, 13)
        Me.label4.TabIndex = 7
        Me.label4.Text = "Host:"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(41, 3)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(102, 20)
        Me.txtHost.TabIndex = 1
        '
        'chkPassive
        '
        Me.chkPassive.AutoSize = True
        Me.chkPassive.Location = New System.Drawing.Point(152, 33)
        Me.chkPassive.Name = "chkPassive"
        Me.chkPassive.Size = New System.Drawing.Size(63, 17)
        Me.chkPassive.TabIndex = 5
        Me.chkPassive.Text = "Passive"
        Me.chkPassive.UseVisualStyleBackColor = True
        '
        'chkBinary
        '
        Me.chkBinary.AutoSize = True
        Me.chkBinary.Location = New System.Drawing.Point(322, 55)
        Me.chkBinary.Name = "chkBinary"
        Me.chkBinary.Size = New System.Drawing.Size(55, 17)
        Me.chkBinary.TabIndex = 6
        Me.chkBinary.Text = "Binary"
        Me.chkBinary.UseVisualStyleBackColor = True
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(322, 33)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(46, 17)
        Me.chkSSL.TabIndex = 9
        Me.chkSSL.Text = "SSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.Location = New System.Drawing.Point(226, 33)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(95, 17)
        Me.chkOverWrite.TabIndex = 8
        Me.chkOverWrite.Text = "Overwrite Files"
        Me.chkOverWrite.UseVisualStyleBackColor = True
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(226, 6)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(148, 17)
        Me.chkReadOnly.TabIndex = 7
        Me.chkReadOnly.Text = "Overwrite Read Only Files"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(149, 6)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(29, 13)
        Me.label3.TabIndex = 14
        Me.label3.Text = "Port:"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(184, 3)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(30, 20)
        Me.txtPort.TabIndex = 2
        Me.txtPort.Text = "21"
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(41, 56)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(102, 20)
        Me.txtPass.TabIndex = 4
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(377, 4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(109, 72)
        Me.btnConnect.TabIndex = 10
        Me.btnConnect.Text = "Go"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'treeDir
        '
        Me.treeDir.Location = New System.Drawing.Point(6, 82)
        Me.treeDir.Name = "treeDir"
        Me.treeDir.ShowLines = False
        Me.treeDir.ShowNodeToolTips = True
        Me.treeDir.Size = New System.Drawing.Size(275, 114)
        Me.treeDir.TabIndex = 17
        '
        'status
        '
        Me.status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Label, Me.FTPCode})
        Me.status.Location = New System.Drawing.Point(0, 392)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(492, 22)
        Me.status.SizingGrip = False
        Me.status.TabIndex = 18
        Me.status.Text = "Not Logged In"
        '
        'Label
        '
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(0, 17)
        '
        'FTPCode
        '
        Me.FTPCode.Name = "FTPCode"
        Me.FTPCode.Size = New System.Drawing.Size(0, 17)
        '
        'treeFiles
        '
        Me.treeFiles.Location = New System.Drawing.Point(5, 206)
        Me.treeFiles.Name = "treeFiles"
        Me.treeFiles.ShowLines = False
        Me.treeFiles.ShowNodeToolTips = True
        Me.treeFiles.Size = New System.Drawing.Size(276, 183)
        Me.treeFiles.TabIndex = 19
        '
        'btnDownloadDir
        '
        Me.btnDownloadDir.Enabled = False
        Me.btnDownloadDir.Location = New System.Drawing.Point(287, 82)
        Me.btnDownloadDir.Name = "btnDownloadDir"
        Me.btnDownloadDir.Size = New System.Drawing.Size(199, 24)
        Me.btnDownloadDir.TabIndex = 20
        Me.btnDownloadDir.Text = "Download Directory"
        Me.btnDownloadDir.UseVisualStyleBackColor = True
        '
        'btnUploadDir
        '
        Me.btnUploadDir.Enabled = False
        Me.btnUploadDir.Location = New System.Drawing.Point(287, 112)
        Me.btnUploadDir.Name = "btnUploadDir"
        Me.btnUploadDir.Size = New System.Drawing.Size(199, 24)
        Me.btnUploadDir.TabIndex = 21
        Me.btnUploadDir.Text = "Upload Directory"
        Me.btnUploadDir.UseVisualStyleBackColor = True
        '
        'btnUploadFile
        '
        Me.btnUploadFile.Enabled = False
        Me.btnUploadFile.Location = New System.Drawing.Point(287, 236)
        Me.btnUploadFile.Name = "btnUploadFile"
        Me.btnUploadFile.Size = New System.Drawing.Size(199, 24)
        Me.btnUploadFile.TabIndex = 23
        Me.btnUploadFile.Text = "Upload File"
        Me.btnUploadFile.UseVisualStyleBackColor = True
        '
        'btnDownloadFile
        '
        Me.btnDownloadFile.Enabled = False
        Me.btnDownloadFile.Location = New System.Drawing.Point(287, 206)
        Me.btnDownloadFile.Name = "btnDownloadFile"
        Me.btnDownloadFile.Size = New System.Drawing.Size(199, 24)
        Me.btnDownloadFile.TabIndex = 22
        Me.btnDownloadFile.Text = "Download File"
        Me.btnDownloadFile.UseVisualStyleBackColor = True
        '
        'btnDeleteDirectory
        '
        Me.btnDeleteDirectory.Enabled = False
        Me.btnDeleteDirectory.Location = New System.Drawing.Point(287, 142)
        Me.btnDeleteDirectory.Name = "btnDeleteDirectory"
        Me.btnDeleteDirectory.Size = New System.Drawing.Size(199, 24)
        Me.btnDeleteDirectory.TabIndex = 24
        Me.btnDeleteDirectory.Text = "Delete Directory"
        Me.btnDeleteDirectory.UseVisualStyleBackColor = True
        '
        'btnDeleteFile
        '
        Me.btnDeleteFile.Enabled = False
        Me.btnDeleteFile.Location = New System.Drawing.Point(287, 266)
        Me.btnDeleteFile.Name = "btnDeleteFile"
        Me.btnDeleteFile.Size = New System.Drawing.Size(199, 24)
        Me.btnDeleteFile.TabIndex = 25
        Me.btnDeleteFile.Text = "Delete File"
        Me.btnDeleteFile.UseVisualStyleBackColor = True
        '
        'btnRenameFile
        '
        Me.btnRenameFile.Enabled = False
        Me.btnRenameFile.Location = New System.Drawing.Point(287, 296)
        Me.btnRenameFile.Name = "btnRenameFile"
        Me.btnRenameFile.Size = New System.Drawing.Size(199, 24)
        Me.btnRenameFile.TabIndex = 26
        Me.btnRenameFile.Text = "Rename File"
        Me.btnRenameFile.UseVisualStyleBackColor = True
        '
        'btnCreateDirectory
        '
        Me.btnCreateDirectory.Enabled = False
        Me.btnCreateDirectory.Location = New System.Drawing.Point(287, 172)
        Me.btnCreateDirectory.Name = "btnCreateDirectory"
        Me.btnCreateDirectory.Size = New System.Drawing.Size(199, 24)
        Me.btnCreateDirectory.TabIndex = 27
        Me.btnCreateDirectory.Text = "Create Directory"
        Me.btnCreateDirectory.UseVisualStyleBackColor = True
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(149, 59)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(34, 13)
        Me.label5.TabIndex = 28
        Me.label5.Text = "GMT:"
        '
        'txtGMT
        '
        Me.txtGMT.Location = New System.Drawing.Point(189, 53)
        Me.txtGMT.Name = "txtGMT"
        Me.txtGMT.Size = New System.Drawing.Size(102, 20)
        Me.txtGMT.TabIndex = 29
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(287, 326)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(199, 24)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TestTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 414)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtGMT)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.btnCreateDirectory)
        Me.Controls.Add(Me.btnRenameFile)
        Me.Controls.Add(Me.btnDeleteFile)
        Me.Controls.Add(Me.btnDeleteDirectory)
        Me.Controls.Add(Me.btnUploadFile)
        Me.Controls.Add(Me.btnDownloadFile)
        Me.Controls.Add(Me.btnUploadDir)
        Me.Controls.Add(Me.btnDownloadDir)
        Me.Controls.Add(Me.treeFiles)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.treeDir)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me.chkOverWrite)
        Me.Controls.Add(Me.chkSSL)
        Me.Controls.Add(Me.chkBinary)
        Me.Controls.Add(Me.chkPassive)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.txtHost)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.txtLogin)
        Me.MaximizeBox = False
        Me.Name = "TestTransfer"
        Me.Text = "Kellerman FTP Simple Example"
        Me.status.ResumeLayout(False)
        Me.status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private txtLogin As TextBox
    Private label1 As Label
    Private label2 As Label
    Private label4 As Label
    Private txtHost As TextBox
    Private chkPassive As CheckBox
    Private chkBinary As CheckBox
    Private chkSSL As CheckBox
    Private chkOverWrite As CheckBox
    Private chkReadOnly As CheckBox
    Private label3 As Label
    Private txtPort As TextBox
    Private txtPass As TextBox
    Private WithEvents btnConnect As Button
    Private WithEvents treeDir As TreeView
    Private status As StatusStrip
    Private Label As ToolStripStatusLabel
    Private WithEvents treeFiles As TreeView
    Private WithEvents btnDownloadDir As Button
    Private WithEvents btnUploadDir As Button
    Private WithEvents btnUploadFile As Button
    Private WithEvents btnDownloadFile As Button
    Private WithEvents btnDeleteDirectory As Button
    Private WithEvents btnDeleteFile As Button
    Private WithEvents btnRenameFile As Button
    Private WithEvents btnCreateDirectory As Button
    Private label5 As Label
    Private txtGMT As TextBox
    Private openFileDialog As OpenFileDialog
    Private saveFileDialog As SaveFileDialog
    Private folderBrowser As FolderBrowserDialog
    Private FTPCode As ToolStripStatusLabel
    Private WithEvents btnCancel As Button
End Class
