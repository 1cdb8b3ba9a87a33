Imports System.Threading
Imports KellermanSoftware.FTPLibrary

Public Class ProgressForm

  'These events happen on a separate thread
  'So you can't update the UI (you get cross threading errors)
  'So you have to use the invokes 

  'The key to making this form work is to pass a reference to the invoked method
  'So you always know what class it came from
  'You can also access FTP properties because you keep a reference to the FTP instance

  Public _ftp As FTP
  Public isDownloading As Boolean

  ''' <summary>
  ''' Starts True so any close not caused by the completion event, such as Cancel or the title bar
  ''' button, cancels the transfer.
  ''' </summary>
  Private cancelled As Boolean = True
  Private curFile As String

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.


  End Sub

  Public Sub ftp_TransferCompleteEvent(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    If Me.InvokeRequired Then
      Dim d As New CompleteEvent(AddressOf ftp_TransferCompleteEvent)
      Me.Invoke(d, New Object() {sender, e})
    Else
      ' Must be cleared before Close, otherwise FormClosing would call Cancel on a finished
      ' transfer.
      cancelled = False
      Me.Close()
    End If

  End Sub

  Public Sub ftp_ProgressEvent(ByVal sender As Object, ByVal e As KellermanSoftware.FTPLibrary.TransferProgressChangedEventArgs)

    If Me.Disposing Then Exit Sub

    If Me.InvokeRequired Then
      Dim d As New ProgressEvent(AddressOf ftp_ProgressEvent)
      Me.Invoke(d, New Object() {sender, e})
    Else

      curFile = _ftp.CurrentFileBeingTransferred

      If isDownloading Then
        curFile = _ftp.CurrentFileBeingTransferredDestination & System.IO.Path.DirectorySeparatorChar & curFile
      End If

      groupBox1.Text = "Transfering: " & curFile

      ' Percentage and bytes left change only when the total size is known, so a zero total leaves
      ' them as they were.
      If e.TotalBytesToTransfer > 0 Then

        progressBar.Value = e.ProgressPercentage
        lblTimeRemaining.Text = _ftp.EstimatedTimeRemaining.ToString()
        lblRemaining.Text = (e.TotalBytesToTransfer - e.BytesTransfered).ToString()

      End If

      ' Format "n2" gives two decimals with group separators, e.g. 1234.5 becomes 1,234.50 in an
      ' English culture.
      lblAvg.Text = _ftp.KiloByteAverage.ToString("n2")
      lblCurrent.Text = _ftp.KiloBytePerSecond.ToString("n2")
      lblElapsed.Text = _ftp.TimeElapsed.ToString()
      lblPeak.Text = _ftp.KiloBytePeak.ToString("n2")
      lblTransfered.Text = e.BytesTransfered.ToString()

    End If
  End Sub

  Private Sub ProgressForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    If cancelled Then
      _ftp.Cancel()
      Try
        If isDownloading Then
          Thread.Sleep(500)
        End If

      Catch ex As Exception

      End Try
    End If

  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub
End Class
