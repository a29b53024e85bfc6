Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Threading.Tasks
Imports Xunit

''' <summary>
''' Each test runs the downloader as the Player starts it; Form1_Load stops at its date check in
''' October to December, so the harness begins behind it where it does.
''' </summary>
Public Class DownloaderTests
    Implements IDisposable

    ' A "%" in the temp folder shows how the batch file keeps it.
    Private ReadOnly temp As String = Path.Combine(Path.GetTempPath(), "mp3 test 100% " & Guid.NewGuid().ToString("N"))
    Private ReadOnly list As String = Path.Combine(temp, "MEDIA-DOWNLOAD-LIST2")
    Private ReadOnly target As String = Path.Combine(temp, "My Song.mp3")
    Private ReadOnly server As New HttpListener
    ''' <summary>
    ''' Loopback server on a port just found free; Serve answers its single request.
    ''' </summary>
    Private ReadOnly port As Integer = Child.FreePort()
    ''' <summary>
    ''' Holds back the second half of the response until a test or Dispose sets it.
    ''' </summary>
    Private ReadOnly sendRest As New ManualResetEventSlim
    Private downloader As Child
    ''' <summary>
    ''' Read by Serve only once a request arrives, so setting it before Start is in time.
    ''' </summary>
    Private chunked As Boolean

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(list, "42"))
        File.WriteAllText(Path.Combine(list, "42", "1.txt"), "1")
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        ' GetContext blocks, so Serve runs on a pool thread.
        Task.Run(AddressOf Serve)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        downloader?.Dispose()
        ' Setting the event releases Serve if it is still waiting, before the listener is closed.
        sendRest.Set()
        server.Close()
        Directory.Delete(temp, True)
    End Sub

    ''' <summary>Serves 1 MB, with its length or chunked: the first half at once, the rest once the test lets it go.</summary>
    Private Sub Serve()
        Dim context = server.GetContext()
        Dim half(524287) As Byte
        ' 2 × 524288 = 1048576 bytes, exactly 1.00 MB. Chunked mode sends no length, so the
        ' downloader cannot compute a percentage.
        If chunked Then context.Response.SendChunked = True Else context.Response.ContentLength64 = 2 * half.Length
        context.Response.OutputStream.Write(half, 0, half.Length)
        ' Flush pushes the first half to the client while the rest is held.
        context.Response.OutputStream.Flush()
        sendRest.Wait()
        context.Response.OutputStream.Write(half, 0, half.Length)
        context.Response.Close()
    End Sub

    Private Sub Start(Optional url As String = Nothing)
        ' Fields split on @@@@: URL, id 42, title, target path, 1234, then 245 twice. The harness
        ' builds the temp name downloading-1234-42 from fields 4 and 1.
        downloader = New Child(If(url, "http://127.0.0.1:" & port & "/videoplayback") & "@@@@42@@@@My Song@@@@" & target & "@@@@1234@@@@245@@@@245", temp)
    End Sub

    Private Function TempFile(extension As String) As String
        Return Path.Combine(list, "downloading-1234-42" & extension)
    End Function

    ''' <summary>Plays the converter: its progress ends in the 38 bytes that Timer5 reads, then 1400 more.</summary>
    Private Sub WriteProgress(window As String)
        ' The window text fills the 38 characters placed just ahead of the trailing 1400 dashes.
        File.WriteAllText(TempFile(".progress"), "lame " & window.PadRight(38) & New String("-"c, 1400))
    End Sub

    <Fact>
    Public Sub DownloadFillsBarToNinetyWithMegabytes()
        Start()
        ' The first half is 0.50 MB of 1.00 MB, and the test expects 45%, half of the 90% a
        ' finished download reaches.
        downloader.Shows("^progress: 45% - 0\.50 MB of 1\.00 MB\r?$")
        sendRest.Set()
        ' The remaining 10% of the bar is left for conversion.
        downloader.Shows("^progress: 90%\r?$")
        downloader.Shows("^status: Converting to MP3 format\.\.\.\r?$")
        Assert.Equal(1048576, New FileInfo(TempFile(".mp4")).Length)
    End Sub

    <Fact>
    Public Sub UnknownLengthShowsMegabytes()
        chunked = True
        Start()
        ' With an unknown total, the bar stays at 0% while megabytes are still shown.
        downloader.Shows("^progress: 0% - 0\.50 MB of ")
    End Sub

    <Fact>
    Public Sub FailedDownloadIsShown()
        Start("http://127.0.0.1:" & Child.FreePort() & "/videoplayback")
        downloader.Shows("^status: Download failed\.\r?$")
    End Sub

    <Fact>
    Public Sub ConversionFollowsProgressThenCompletes()
        ' Released before Start, so the whole 1 MB arrives without waiting.
        sendRest.Set()
        Start()
        downloader.Shows("^status: Preparing to convert\.\.\.\r?$")
        ' The path mixes "/" and "\" exactly as the harness builds it, and "%" is doubled because
        ' the batch file keeps it that way (the temp name contains "100%").
        Dim base = (temp & "/MEDIA-DOWNLOAD-LIST2\downloading-1234-42").Replace("%", "%%")
        Dim batch = File.ReadAllText(TempFile(".bat"))
        Assert.Contains("cd ""internet music downloader""", batch)
        Assert.Contains("extract.exe """ & base & ".mp4""    """ & base & ".wav""", batch)
        Assert.Contains("conv.exe """ & base & ".wav""    """ & base & ".mp3"" --preset studio 2>""" & base & ".progress""", batch)

        ' Stands in for the converter's output: 30000 bytes is 30000 / 1048576 ≈ 0.0286 MB, which
        ' shows as 0.03.
        File.WriteAllBytes(TempFile(".mp3"), New Byte(29999) {})
        ' A 50% window is expected to move the bar to 95%, between the 90% after download and
        ' 100%.
        WriteProgress("50%)|    0:01/    0:02|")
        downloader.Shows("^progress: 95%\r?$")
        downloader.Shows("^title: Converting\.\.\.\r?$")
        ' A 100% window completes the job: the MP3 reaches the target and the list folder ends up
        ' empty.
        WriteProgress("100%)|    0:00 /    0:02|")
        downloader.Shows("^status: Download completed\.\r?$")
        downloader.Shows("^progress: 100% - New size: 0\.03 MB\r?$")
        downloader.Shows("^open folder: True, link True " & Text.RegularExpressions.Regex.Escape(target) & ", count 1\r?$")
        Assert.Equal(30000, New FileInfo(target).Length)
        Assert.Empty(Directory.GetFileSystemEntries(list))
    End Sub

    <Fact>
    Public Sub EscapeHidesCancelsAndCleansUpUntilFolderIsGone()
        ' A file not made by the downloader, which keeps the job folder from being removed.
        File.WriteAllText(Path.Combine(list, "42", "9.txt"), "the caller's")
        Start()
        downloader.Shows("^progress: 45% - ")
        Child.PressEscape("^Downloading\.\.\.$")
        downloader.Shows("^visible: False\r?$")
        ' After 2.5 s the downloader is still running, with only the job folder and 9.txt left.
        Thread.Sleep(2500)
        Assert.False(downloader.Process.HasExited)
        Assert.Equal({Path.Combine(list, "42")}, Directory.GetFileSystemEntries(list))
        Assert.Equal({Path.Combine(list, "42", "9.txt")}, Directory.GetFiles(Path.Combine(list, "42")))
        ' Once the folder holds no files, the downloader removes it and exits within 10 seconds.
        File.Delete(Path.Combine(list, "42", "9.txt"))
        Assert.True(downloader.Process.WaitForExit(10000))
        Assert.False(Directory.Exists(Path.Combine(list, "42")))
    End Sub
End Class
