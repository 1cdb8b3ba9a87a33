' Part of the stand-in for the FTP client library (see FTP.vb): progress of a whole transfer.
Imports System.ComponentModel

Public Class TransferProgressChangedEventArgs
    Inherits ProgressChangedEventArgs

    Public Sub New(ByVal bytesTransfered As Long, ByVal totalBytesToTransfer As Long)
        MyBase.New(If(totalBytesToTransfer > 0, CInt(Math.Min(100, bytesTransfered * 100 \ totalBytesToTransfer)), 0), Nothing)
        Me.BytesTransfered = bytesTransfered
        Me.TotalBytesToTransfer = totalBytesToTransfer
    End Sub

    Public ReadOnly Property BytesTransfered As Long
    Public ReadOnly Property TotalBytesToTransfer As Long
End Class
