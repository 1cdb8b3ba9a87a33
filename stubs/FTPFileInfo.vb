' Part of the stand-in for the FTP client library (see FTP.vb): one entry of a directory listing.
Public Class FTPFileInfo
    Public Property FileName As String
    Public Property IsDirectory As Boolean
    Public Property SizeInBytes As Long
    Public Property Modified As Date
End Class
