' Delegate signature for handlers that take a sender and the imported FTP library's
' TransferProgressChangedEventArgs.
Imports KellermanSoftware.FTPLibrary

Friend Delegate Sub ProgressEvent(ByVal sender As Object, ByVal e As TransferProgressChangedEventArgs)
