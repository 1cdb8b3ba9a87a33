Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Xunit

''' <summary>Demo2's transfer dialog, created by its start from a command line.</summary>
<Collection("FTP server")>
Public Class ProgressFormTests
    Private ReadOnly server As FtpServer
    Private ReadOnly local As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from Reset's server tree and
    ''' an empty Local, while the FtpServer itself is shared across the collection.
    ''' </summary>
    Public Sub New(ByVal server As FtpServer)
        Me.server = server
        server.Reset()
        local = server.Local
    End Sub

    ''' <summary>The dialog as the program's start makes it from the command line, not yet shown.</summary>
    Private Function Dialog(ByVal direction As String, ByVal from As String, ByVal target As String) As Form
        ' The application class is not public, hence reflection and the nonpublic flag of
        ' CreateInstance; the instance is never run, only asked for its main form.
        Dim application As Object = Activator.CreateInstance(GetType(Demo2.ProgressForm).Assembly.GetType("Demo2.My.MyApplication"), True)
        Dim hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' Seven arguments in the order the program reads them: direction, host, port, user,
        ' password, source and target.
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", hidden).SetValue(application, New ReadOnlyCollection(Of String)({direction, "127.0.0.1", server.Port.ToString(), "demo", "demo", from, target}))
        ' OnCreateMainForm is where the program turns the command line into its dialog; MainForm
        ' then holds that form, not yet shown.
        application.GetType().GetMethod("OnCreateMainForm", hidden).Invoke(application, Nothing)
        Return CType(GetType(WindowsFormsApplicationBase).GetProperty("MainForm", hidden).GetValue(application), Form)
    End Function

    ''' <summary>Runs the dialog until it closes; returns what its controls showed, by name.</summary>
    Private Function Run(ByVal form As Form) As Dictionary(Of String, String)
        ' Single fails the test at once if a named control is missing or appears twice; the
        ' controls are taken before the run so their last texts can still be read after it.
        Dim shown As Control() = {"groupBox1", "lblTransfered", "lblRemaining", "lblElapsed", "lblTimeRemaining", "lblCurrent", "lblAvg", "lblPeak", "progressBar"}.Select(Function(name) form.Controls.Find(name, True).Single()).ToArray()
        ' Blocks until the form closes, so a dialog that does not close itself when the transfer
        ' ends hangs this test.
        Application.Run(form)
        Dim texts As Dictionary(Of String, String) = shown.ToDictionary(Function(c) c.Name, Function(c) c.Text)
        ' A progress bar's Text is not its position, so its Value is reported instead.
        texts("progressBar") = shown.OfType(Of ProgressBar).Single().Value.ToString()
        Return texts
    End Function

    <Fact>
    Public Sub Transfers_ShowTheirFiguresAndCloseTheDialogWhenDone()
        Dim upload As String = server.LocalFile("up.bin", 3000000)
        Dim shown As Dictionary(Of String, String) = Run(Dialog("upload", upload, "up.bin"))
        Assert.Equal(File.ReadAllBytes(upload), File.ReadAllBytes(Path.Combine(server.Root, "up.bin")))
        Assert.Equal("Transfering: up.bin", shown("groupBox1"))
        ' With all 3000000 bytes done, the percentage is 3000000 * 100 \ 3000000 = 100 and nothing
        ' remains.
        Assert.Equal("3000000", shown("lblTransfered"))
        Assert.Equal("0", shown("lblRemaining"))
        Assert.Equal("100", shown("progressBar"))
        Assert.True(TimeSpan.Parse(shown("lblElapsed")) > TimeSpan.Zero)
        ' EstimatedTimeRemaining is zero once done reaches total, since Math.Max(0, total - done)
        ' is then 0.
        Assert.Equal(TimeSpan.Zero, TimeSpan.Parse(shown("lblTimeRemaining")))
        Dim speeds As Double() = {"lblCurrent", "lblAvg", "lblPeak"}.Select(Function(name) Double.Parse(shown(name))).ToArray()
        ' KiloBytePeak keeps the maximum of every KiloBytePerSecond, so it can never be below the
        ' last current speed.
        Assert.True(speeds(0) > 0 AndAlso speeds(1) > 0 AndAlso speeds(2) >= speeds(0))

        ' Downloads the up.bin the first half left on the server; the dialog titles this direction
        ' with the full local target path.
        shown = Run(Dialog("download", "up.bin", Path.Combine(local, "down.bin")))
        Assert.Equal(File.ReadAllBytes(upload), File.ReadAllBytes(Path.Combine(local, "down.bin")))
        Assert.Equal("Transfering: " & local & Path.DirectorySeparatorChar & "down.bin", shown("groupBox1"))
    End Sub

    <Fact>
    Public Sub Cancel_StopsTheTransferAndClosesTheDialog()
        ' 20000000 bytes keeps the upload running long enough for the close to land while data is
        ' still moving.
        Dim upload As String = server.LocalFile("up.bin", 20000000)
        Dim form As Form = Dialog("upload", upload, "up.bin")
        ' The first change of the transferred-bytes label clicks Close while the upload is in
        ' progress.
        AddHandler Find(Of Label)(form, "lblTransfered").TextChanged, Sub() Click(form, "btnClose")
        Run(form)
        ' Gives the server time to finish with the partial file before its size is checked.
        Threading.Thread.Sleep(1000)
        Assert.True(New FileInfo(Path.Combine(server.Root, "up.bin")).Length < 20000000)
    End Sub
End Class
