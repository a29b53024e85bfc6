Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Runs the Player's Form1 in a child process through Child and checks the lines its harness
''' prints, with a fresh temp folder per test that also serves as the child's temp and home. The
''' constructor creates the job folder MEDIA-DOWNLOAD-LIST2/42 inside it. Start passes the Player's
''' command line, and WriteLinks then writes the link files the Player waits for. Dispose kills the
''' child before deleting the folder, since a running Player could still be using files in it.
''' </summary>
Public Class PlayerTests
    Implements IDisposable

    Private ReadOnly temp As String = Path.Combine(Path.GetTempPath(), "player-test-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly track As String = Path.Combine(temp, "MEDIA-DOWNLOAD-LIST2", "42")
    Private player As Child

    Public Sub New()
        Directory.CreateDirectory(track)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        player?.Dispose()
        Directory.Delete(temp, True)
    End Sub

    ''' <summary>Starts the harness with the command line the larger program gives Player.exe.</summary>
    Private Sub Start(title As String, length As String)
        ' Job id 42, then the title and the length in seconds, joined by ---TITLE---; for example
        ' "Song" and "245" gives 42---TITLE---Song---TITLE---245.
        player = New Child("42---TITLE---" & title & "---TITLE---" & length, temp)
    End Sub

    ''' <summary>Writes the link files as the larger program does, 1.txt last.</summary>
    Private Sub WriteLinks(url As String)
        File.WriteAllText(Path.Combine(track, "2.txt"), "2")
        File.WriteAllText(Path.Combine(track, "3.txt"), "3")
        ' The URL goes only into 1.txt, written after 2.txt and 3.txt, so the other link files
        ' already exist by the time it appears.
        File.WriteAllText(Path.Combine(track, "1.txt"), url & vbCrLf)
    End Sub

    <Fact>
    Public Sub OpenShowsDecodedTitleWhileConnecting()
        ' The title is URL-encoded around an HTML entity: %20 and %26amp%3B decode to " " and
        ' "&amp;", and the test expects both layers undone to "Rock & Roll".
        Start("Rock%20%26amp%3B%20Roll", "245")
        player.Shows("^shown: Connecting to host, please wait\.\.\. \| Rock & Roll\r?$")
    End Sub

    <Fact>
    Public Sub PlayStartsOnceLinkFileIsThere_TitleShowsProgress()
        ' MPEG-1 layer III frames, 128 kbit/s at 44.1 kHz.
        Dim frame(416) As Byte
        ' A 417-byte frame fits this header: 144 × 128000 / 44100 = 417.9, which truncates to 417
        ' with no padding bit.
        frame(0) = &HFF : frame(1) = &HFB : frame(2) = &H90
        Dim port = Child.FreePort()
        Using server As New HttpListener
            server.Prefixes.Add("http://127.0.0.1:" & port & "/")
            server.Start()
            ' Only the first request is answered, with ten frames, after which the response is
            ' closed.
            server.BeginGetContext(Sub(ar)
                                       Dim context = server.EndGetContext(ar)
                                       For i = 1 To 10
                                           context.Response.OutputStream.Write(frame, 0, frame.Length)
                                       Next
                                       context.Response.Close()
                                   End Sub, Nothing)
            Start("Song", "245")
            WriteLinks("http://127.0.0.1:" & port & "/videoplayback?id=42")
            ' A length of 245 seconds prints as 04:05, and 00:0\d allows the first seconds after
            ' opening.
            player.Shows("^title: Playing\.\.\. 128K kbits - 00:0\d/04:05 \| save True\r?$")
        End Using
        ' Once playback has started, the Player has removed 3.txt.
        Assert.False(File.Exists(Path.Combine(track, "3.txt")))
    End Sub

    <Fact>
    Public Sub UnreachableUrlShowsError()
        Start("Song", "245")
        ' FreePort releases its port before returning, so nothing listens there and the connection
        ' is refused.
        WriteLinks("http://127.0.0.1:" & Child.FreePort() & "/videoplayback")
        player.Shows("^title: \[An error occured\]")
    End Sub

    <Fact>
    Public Sub EscapeRemovesTrackFilesAndFolderAndEnds()
        ' Only link files other than 1.txt are written, so the window stays at "Connecting to
        ' host" until Escape is pressed.
        For Each name In {"2.txt", "4.txt", "8.txt"}
            File.WriteAllText(Path.Combine(track, name), name)
        Next
        Start("Song", "245")
        ' Waits for the window to be shown, because xdotool finds it by title.
        player.Shows("^shown: ")
        Child.PressEscape("^Connecting to host")
        Assert.True(player.Process.WaitForExit(20000))
        Assert.False(Directory.Exists(track))
    End Sub

    ''' <summary>Timer3's title: hh:mm:ss past an hour; the player's own status outside 'videoplayback'.</summary>
    <Theory>
    <InlineData("3725", "Playing 'videoplayback': 128K bits/second", "Playing... 128K kbits - 00:00/01:02:05")>
    <InlineData("245", "Buffering (40%)", "Buffering (40%)")>
    Public Sub ProgressTitle(length As String, status As String, expected As String)
        ' Runs Form1 in this process with only Timer3 started. Label2 holds the length in seconds:
        ' 3725 = 1 h 2 min 5 s, which prints as 01:02:05.
        Using form As New Form1
            form.Label2.Text = length
            form.Label4.Text = status
            form.Timer3.Start()
            Dim deadline = Date.Now.AddSeconds(5)
            ' DoEvents lets Timer3 tick on this thread. After 5 seconds the loop gives up, and the
            ' assertion shows the actual title.
            Do While form.Text <> expected AndAlso Date.Now < deadline
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            Assert.Equal(expected, form.Text)
        End Using
    End Sub
End Class
