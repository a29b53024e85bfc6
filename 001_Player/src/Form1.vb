Imports System.IO
Imports System.Web

Public Class Form1
    Dim client As System.Net.WebClient
    ''' <summary>
    ''' Set from the clock on each Save click, then passed to the downloader in the command line and
    ''' used by Timer1 in file names. The parts are joined without zero padding, so different times
    ''' can give the same text: hour 1 and minute 12 start "112", and so do hour 11 and minute 2.
    ''' </summary>
    Dim downloadPrefix As String = ""
    Dim lengthText As String = ""
    Private Sub AxWindowsMediaPlayer1_Enter(sender As Object, e As EventArgs)


    End Sub

    Private Sub ShowSaveDialog()

        ' Label3 is cleared first, so a cancelled dialog leaves no destination path behind. The On
        ' Error Resume Next on the next line covers the rest of this procedure.
        Label3.Text = "" : Dim dialog = New Windows.Forms.SaveFileDialog : Dim lType As String = "MP3" : Dim result As Long
        ' The suggested file name is the title with the characters that Windows forbids in file
        ' names changed to "-", double quotes changed to an apostrophe, and "@" removed. Removing
        ' "@" keeps the title from breaking the "@@@@" field separator used on the command line
        ' below.
        With dialog : On Error Resume Next : .FileName = "" : .DefaultExt = "." & lType : .FileName = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(ToolStripLabel1.Text, "\", "-"), "/", "-"), ":", "-"), "*", "-"), "?", "-"), """", "'"), "<", "-"), ">", "-"), "|", "-"), "@", "") : .OverwritePrompt = True : .ValidateNames = False : .Filter = "MP3 file|*.mp3" : .FilterIndex = 1 : .OverwritePrompt = True : .Title = "Save " & UCase(lType) & " as..." : .DefaultExt = "." & UCase(lType) : .AddExtension = True : End With
        ' On Cancel the method returns before the downloader is started, so Label3 stays empty.
        result = dialog.ShowDialog : If result = DialogResult.Cancel Then Exit Sub
        Label3.Text = dialog.FileName : dialog = Nothing
        ' Adds ".mp3" unless the last four characters already match it in any case. For example
        ' "song.MP3" is kept as it is, and "song" becomes "song.mp3".
        If Not Mid(LCase(Label3.Text), Len(Label3.Text) - 3, 4) = ".mp3" Then Label3.Text = Label3.Text & ".mp3"
        ' The executable path uses only the drive letter of the temp path: a temp path of
        ' "C:\Users\x\AppData\Local\Temp\" gives "C:\Internet Music Downloader\download_mp3.exe".
        ' Its arguments are joined with "@@@@": the raw contents of 1.txt, the key, the cleaned
        ' title, the destination, the prefix and the length in seconds.
        Dim commandLine = Split(IO.Path.GetTempPath, ":")(0) & ":\Internet Music Downloader\download_mp3.exe " & TextBox2.Text & "@@@@" & Label1.Text & "@@@@" & Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(ToolStripLabel1.Text, "\", "-"), "/", "-"), ":", "-"), "*", "-"), "?", "-"), """", "'"), "<", "-"), ">", "-"), "|", "-"), "@", "") & "@@@@" & Label3.Text & "@@@@" & downloadPrefix & "@@@@" & Label2.Text & "@@@@" & Label2.Text

        ' Err is cleared so that the check below reports only a failure of Shell itself.
        Err.Clear()
        Shell(commandLine, AppWinStyle.NormalNoFocus)
        If Err.Number <> 0 Then MsgBox("The MP3 downloader could not be started: " & Err.Description, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Each call replaces the client field with a new WebClient and returns at once. The file
    ''' arrives through the two handlers below.
    ''' </summary>
    Sub DownloadFile(ByVal strURL As String, ByVal strDestination As String)
        client = New System.Net.WebClient()
        AddHandler client.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
        AddHandler client.DownloadFileCompleted, AddressOf OnFileDownloadCompleted
        client.DownloadFileAsync(New System.Uri(strURL), strDestination)
    End Sub

    Private Sub OnDownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' to avoid explosion on file download success :)
        If e.BytesReceived = e.TotalBytesToReceive Then
            Exit Sub
        End If

    End Sub

    Private Sub OnFileDownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)


    End Sub
    ''' <summary>
    ''' Every delete is wrapped in On Error Resume Next because Timer2 may already have removed some
    ''' of the files. RmDir succeeds only when the folder is empty, and End then stops the whole
    ''' application.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\1.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\2.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\3.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\4.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\5.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\6.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\7.txt")
        Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\8.txt")
        RmDir(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text)
        End
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        AxWindowsMediaPlayer1.settings.enableErrorDialogs = False
        AxWindowsMediaPlayer1.enableContextMenu = False


        ' The command line is expected as "key---TITLE---title---TITLE---seconds". For example
        ' "abc---TITLE---My%20Song---TITLE---245" gives Label1 "abc", the title "My Song" and
        ' Label2 "245". A missing part raises an index error, which is skipped, so that label
        ' keeps its designer text.
        Label1.Text = Split(Command, "---TITLE---")(0)
        Label2.Text = Split(Command, "---TITLE---")(2)
        Timer2.Start()
        ' The title is URL-decoded first and then HTML-decoded.
        ToolStripLabel1.Text = HttpUtility.HtmlDecode(HttpUtility.UrlDecode(Split(Command, "---TITLE---")(1)))
        AxWindowsMediaPlayer1.uiMode = "full"
        AxWindowsMediaPlayer1.stretchToFit = True
        Dim borderWidth, captionHeight As Long
        ' The border is half of the gap between outer and client width. The caption is whatever
        ' remains of the height gap. With Width 516 and ClientSize 500 the border is 8; with
        ' Height 400 and ClientSize 361 the caption is 400-361-16 = 23.
        borderWidth = (Me.Width - Me.ClientSize.Width) / 2
        captionHeight = Me.Height - Me.ClientSize.Height - 2 * borderWidth
        ToolStrip1.Width = Me.ClientRectangle.Width + 4
        AxWindowsMediaPlayer1.Width = Me.ClientRectangle.Width + 4
        Me.Height = captionHeight + AxWindowsMediaPlayer1.Height + ToolStrip1.Height + borderWidth + 2
        ToolStrip1.Top = -1
        ToolStrip1.Left = -2
        AxWindowsMediaPlayer1.Left = -1
        AxWindowsMediaPlayer1.Top = ToolStrip1.Height - 1
        ' Setting the minimum and maximum size to the computed size locks the window at that size.
        Me.MinimumSize = New Size(Me.Width, Me.Height)
        Me.MaximumSize = New Size(Me.Width, Me.Height)
    End Sub
    ''' <summary>
    ''' Polls until 1.txt appears in the temp folder named by the key. It then reads 1.txt to 3.txt,
    ''' deletes them and the folder, and starts playback.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        On Error Resume Next
        If Not Dir(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "1.txt", 0) = "" Then
            ' The timer is disabled before reading, so a slow read cannot cause a second tick to
            ' process the same files.
            Timer2.Enabled = False
            Dim path As String = Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "1.txt"


            Using sr As StreamReader = New StreamReader(path)
                Dim line As String
                line = sr.ReadToEnd()

                TextBox1.Text = line
                ' TextBox2 keeps the text exactly as read, including line breaks, for the
                ' downloader command line. TextBox1 is cleaned below before it is used as the
                ' player URL.
                TextBox2.Text = line
            End Using


            path = Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "2.txt"


            Using sr As StreamReader = New StreamReader(path)
                Dim line As String
                line = sr.ReadToEnd()

                TextBox3.Text = line
            End Using

            path = Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "3.txt"


            Using sr As StreamReader = New StreamReader(path)
                Dim line As String
                line = sr.ReadToEnd()

                TextBox4.Text = line
            End Using

            Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "1.txt")
            Kill(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text & "\" & "2.txt")
            ' At this point path still holds 3.txt.
            Kill(path)
            RmDir(Environ("temp") & "\MEDIA-DOWNLOAD-LIST2\" & Label1.Text)

            ' CR and LF are stripped so that a trailing newline does not end up in the URL.
            TextBox1.Text = Replace(TextBox1.Text, vbLf, "")
            TextBox1.Text = Replace(TextBox1.Text, Chr(13), "")
            AxWindowsMediaPlayer1.settings.autoStart = True
            AxWindowsMediaPlayer1.URL = TextBox1.Text
            ' Saving is possible only after the stream URL is known, because ShowSaveDialog sends
            ' TextBox2 to the downloader.
            SaveToolStripButton.Enabled = True
            Timer3.Start()
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs)
        End
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Waits for the "downloading-<prefix>-<key>.txt" marker. When it exists, the timer stops
        ' and the downloaded mp3 is copied to the chosen path.
        If Dir(IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & "downloading-" & downloadPrefix & "-" & Label1.Text & ".txt") = "" Then

        Else
            Timer1.Stop()
            FileCopy(IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & Label1.Text & ".mp3", Label3.Text)
            Exit Sub
        End If
        Using sr As StreamReader = New StreamReader(IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & "downloading-" & downloadPrefix & "-" & Label1.Text & "_.dat")
            Dim line As String
            line = sr.ReadToEnd()

            ' Percentage done is the number read from the .dat file against the total length. For
            ' example 49 of 245 gives 20.
            Dim ca As Long = (((100 * line) / Label2.Text))
        End Using


    End Sub

    Private Sub SaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click

        downloadPrefix = Date.Now.Hour & Date.Now.Minute & Date.Now.Second & Date.Now.Day & Date.Now.Month & Date.Now.Year

        ShowSaveDialog()

    End Sub

    ''' <summary>
    ''' Scratch fields shared by both time conversions in Timer3.
    ''' </summary>
    Dim nTimeInSeconds As Long
    Dim nHours As Long
    Dim nMinutes As Long
    Dim nSeconds As Long
    Dim hours1 As String
    Dim minutes1 As String
    Dim seconds1 As String
    Dim positionText As String
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        On Error Resume Next
        ' The position in seconds is assigned to a Long, which rounds away the fraction.
        nTimeInSeconds = AxWindowsMediaPlayer1.Ctlcontrols.currentPosition
        ' For 3725 seconds: 3725\3600 = 1 hour, remainder 125, giving 2 minutes and 5 seconds.
        nHours = nTimeInSeconds \ 3600
        nTimeInSeconds = nTimeInSeconds Mod 3600
        nMinutes = nTimeInSeconds \ 60
        nSeconds = nTimeInSeconds Mod 60

        hours1 = nHours
        minutes1 = nMinutes
        seconds1 = nSeconds

        ' Single-digit values get a leading zero, so the example above becomes "01:02:05".
        If nHours.ToString.Length = 1 Then
            hours1 = "0" & nHours
        End If

        If nMinutes.ToString.Length = 1 Then
            minutes1 = "0" & nMinutes
        End If

        If nSeconds.ToString.Length = 1 Then
            seconds1 = "0" & nSeconds
        End If

        ' The hours are dropped when they are zero, so 125 seconds shows as "02:05".
        If hours1 = "00" Then
            positionText = minutes1 & ":" & seconds1
        End If

        If Not hours1 = "00" Then
            positionText = hours1 & ":" & minutes1 & ":" & seconds1
        End If
        ' Label2 holds the total length in seconds and is converted implicitly. A non-numeric
        ' value raises an error that is skipped.
        nTimeInSeconds = Label2.Text
        nHours = nTimeInSeconds \ 3600
        nTimeInSeconds = nTimeInSeconds Mod 3600
        nMinutes = nTimeInSeconds \ 60
        nSeconds = nTimeInSeconds Mod 60

        hours1 = nHours
        minutes1 = nMinutes
        seconds1 = nSeconds

        If nHours.ToString.Length = 1 Then
            hours1 = "0" & nHours
        End If

        If nMinutes.ToString.Length = 1 Then
            minutes1 = "0" & nMinutes
        End If

        If nSeconds.ToString.Length = 1 Then
            seconds1 = "0" & nSeconds
        End If

        If hours1 = "00" Then
            lengthText = minutes1 & ":" & seconds1
        End If

        If Not hours1 = "00" Then
            lengthText = hours1 & ":" & minutes1 & ":" & seconds1
        End If
        ' When the status text contains the substring, its third space-separated word is shown as
        ' the bitrate. For example "a b 128 c" shows "128". Any other status is shown as it is.
        If InStr(Label4.Text, "videoplayback'") > 0 Then

            Dim bitrate As String : bitrate = Split(Label4.Text, " ")(2)

            Me.Text = "Playing... " & bitrate & " kbits - " & positionText & "/" & lengthText

        Else

            Me.Text = Label4.Text

        End If
    End Sub

    ''' <summary>
    ''' Fires once, then stops itself.
    ''' </summary>
    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        Timer4.Stop()
        Me.Text = "Connecting to host, please wait..."
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub AxWindowsMediaPlayer1_ErrorEvent(sender As Object, e As EventArgs) Handles AxWindowsMediaPlayer1.ErrorEvent
        ' While Timer3 runs, this caption is replaced on its next tick.
        Me.Text = "[An error occured]"
    End Sub

    Private Sub AxWindowsMediaPlayer1_StatusChange(sender As Object, e As EventArgs) Handles AxWindowsMediaPlayer1.StatusChange
        ' Keeps the latest player status for Timer3, which builds the window caption from it.
        Label4.Text = AxWindowsMediaPlayer1.status

    End Sub
End Class
