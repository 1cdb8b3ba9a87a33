Imports KellermanSoftware.FTPLibrary

Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Command line: upload|download HOST PORT LOGIN PASSWORD FROM TO. The dialog is the main form
        ''' and starts the transfer once it is shown.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Dim args = CommandLineArgs
            Dim ftp As New FTP With {.HostAddress = args(1), .Port = Integer.Parse(args(2)), .UserName = args(3), .Password = args(4)}
            Dim form As New ProgressForm With {._ftp = ftp, .isDownloading = args(0) = "download"}
            AddHandler ftp.OverallDownloadProgressEvent, AddressOf form.ftp_ProgressEvent
            AddHandler ftp.UploadProgressEvent, AddressOf form.ftp_ProgressEvent
            AddHandler ftp.TransferCompleteEvent, AddressOf form.ftp_TransferCompleteEvent
            AddHandler form.Shown, Sub()
                                       If form.isDownloading Then
                                           ftp.DownloadFileAsync(args(5), args(6))
                                       Else
                                           ftp.UploadFileAsync(args(5), args(6))
                                       End If
                                   End Sub
            MainForm = form
        End Sub
    End Class
End Namespace
