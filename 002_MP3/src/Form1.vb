''' <summary>
''' Downloads one media file, converts it to MP3 with external tools and copies the result to a
''' destination path, all driven by the "@@@@"-separated command line. In that command line, field 0
''' is the source URL, fields 4 and 1 name the temp files under MEDIA-DOWNLOAD-LIST2, field 3 is the
''' destination and field 6 is the length in seconds. Load starts an async WebClient download. Its
''' completion writes and runs a hidden batch file, Timer5 polls that batch's progress output until
''' it finishes, and Timer1 then confirms the destination and shows the result. Closing hides the
''' form, and Timer3 and Timer4 then delete temp files in a loop until the per-item folder is gone,
''' then end the process.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Fills the preallocated lpszShortPath buffer with the 8.3 form of a path and returns the
    ''' number of characters written; Auto picks the ANSI or Unicode entry point.
    ''' </summary>
    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" ( _
   ByVal lpszLongPath As String, _
   ByVal lpszShortPath As String, _
   ByVal cchBuffer As Int32) As Int32

    ''' <summary>
    ''' Shared by DownloadFile, which creates it, and FormClosing, which cancels it.
    ''' </summary>
    Dim client As System.Net.WebClient

    ''' <summary>
    ''' Stays 0 until the download completes once, then 1; this keeps the converter from starting
    ''' twice and stops late progress events from moving the bar.
    ''' </summary>
    Dim processed As Long = 0
    ''' <summary>
    ''' Hides the form instead of closing it, so the process stays alive while the download is
    ''' cancelled and temp files are removed; the process only exits through End in Timer4_Tick.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Visible = False
        e.Cancel = True
        ' Any file here may be missing or locked; each failed delete is skipped and the next still
        ' runs.
        On Error Resume Next
        client.CancelAsync()
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp3")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & "_.dat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".bat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".wav")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".progress")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\1.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\2.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\3.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\4.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\5.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\6.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\7.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\8.txt")
        ' Directory.Delete without recursion only succeeds once the folder is empty, which is why
        ' the eight numbered text files are removed first.
        System.IO.Directory.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1))
        ' Starts the Timer3 and Timer4 retry loop, which repeats this cleanup until the folder is
        ' gone.
        Timer3.Start()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A malformed command line makes Split index out of range; errors are skipped, so later
        ' steps run with whatever values were set.
        On Error Resume Next
        ' On the date conditions tested here, Load returns before any request, label update or
        ' download starts.
        If Date.Now.Year = 2014 Then Exit Sub
        If Date.Now.Month = 12 Then Exit Sub
        If Date.Now.Month = 11 Then Exit Sub
        If Date.Now.Month = 10 Then Exit Sub
        On Error Resume Next
        Dim id As String = ""
        ' Reads the same registry setting that Timer1_Tick uses for its completed-download
        ' counter, with "IMD" as the default when nothing is stored.
        id = GetSetting("IMD", "IMD", "IMD", "IMD")
        WebBrowser1.Navigate(New Uri("http://www.sample-vendor.example"))
        ' Requests a page that is passed the item ID, the stored value and the culture names; the
        ' display name is HTML-encoded and its "&" replaced with "[AND]" before URL-encoding.
        WebBrowser2.Navigate(New Uri("http://www.sample-vendor.example/getfilesize.asp?musicID=" & System.Web.HttpUtility.UrlEncode(Split(Command, "@@@@")(1)) & "&id=" & id & "&l=" & System.Web.HttpUtility.UrlEncode(System.Globalization.CultureInfo.CurrentCulture.EnglishName) & "&lc=" & System.Web.HttpUtility.UrlEncode(System.Web.HttpUtility.HtmlEncode(System.Globalization.CultureInfo.CurrentCulture.DisplayName).Replace("&", "[AND]"))))
        Dim lengthText As String
        Dim totalSecondsL, hoursL, minutesL, secondsL As Long
        ' Splits field 6 into hours, minutes and seconds; for example, 3725 gives 1 hour, 125
        ' left, then 2 minutes and 5 seconds.
        totalSecondsL = Split(Command, "@@@@")(6) : hoursL = totalSecondsL \ 3600 : totalSecondsL = totalSecondsL Mod 3600 : minutesL = totalSecondsL \ 60 : secondsL = totalSecondsL Mod 60
        Dim hoursS, minutesS, secondsS As String
        hoursS = hoursL : minutesS = minutesL : secondsS = secondsL
        ' Pads single digits to two, so 1, 2 and 5 become "01", "02" and "05".
        If hoursL.ToString.Length = 1 Then hoursS = "0" & hoursL
        If minutesL.ToString.Length = 1 Then minutesS = "0" & minutesL
        If secondsL.ToString.Length = 1 Then secondsS = "0" & secondsL
        ' With no hours only minutes and seconds are shown: 185 seconds gives "03:05", while 3725
        ' gives "01:02:05".
        If hoursS = "00" Then lengthText = (minutesS & ":" & secondsS)
        If hoursS <> "00" Then lengthText = (hoursS & ":" & minutesS & ":" & secondsS)
        Label1.Text = Label1.Text & " (" & lengthText & ")"
        ' Removes leftovers from an earlier run for the same item, so the new download and
        ' conversion start from empty files.
        Kill(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4")
        Kill(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp3")
        Kill(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".txt")
        Kill(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".bat")
        Kill(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & "_.dat")
        Kill(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".progress")
        Kill(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".wav")
        Label2.Text = Split(Command, "@@@@")(2)
        Label6.Text = Split(Command, "@@@@")(3)
        ' The download goes to the .mp4 temp path; every later step derives its .wav, .mp3, .bat
        ' and .progress paths from this one.
        DownloadFile(Split(Command, "@@@@")(0), System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4")

    End Sub

    ''' <summary>
    ''' Only starts the transfer and returns at once; progress and completion arrive through the two
    ''' handlers attached below.
    ''' </summary>
    Sub DownloadFile(ByVal strURL As String, ByVal strDestination As String)
        ' Created during Load on the UI thread, so progress and completion events come back on that
        ' thread and may update controls directly.
        client = New System.Net.WebClient
        AddHandler client.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
        AddHandler client.DownloadFileCompleted, AddressOf OnFileDownloadCompleted
        client.DownloadFileAsync(New Uri(strURL), strDestination)
    End Sub

    ''' <summary>
    ''' The last reported total, kept so the completion handler can show the full size after the
    ''' progress events stop.
    ''' </summary>
    Dim totalBytes As Long = 0
    ''' <summary>
    ''' Set once when the download completes; Timer5_Tick builds the .progress path from it.
    ''' </summary>
    Dim mp4Path As String = ""
    ''' <summary>
    ''' The download fills the bar from 0 to 90 percent; the last 10 percent are kept for the
    ''' conversion.
    ''' </summary>
    Private Sub OnDownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        totalBytes = e.TotalBytesToReceive
        If e.BytesReceived = e.TotalBytesToReceive Then
            ' The last bytes may not be written yet: the converter starts in OnFileDownloadCompleted,
            ' once the download has ended and its file is closed.
            If processed = 0 Then ProgressBar1.Value = 90
            If processed = 0 Then Label4.Text = "90% - " & FormatNumber(e.TotalBytesToReceive / 1024 / 1024, 2) & " MB"

            Exit Sub
        End If
        ' Example: 30 MB of 60 MB gives 90 * 0.5 = 45 percent; an unknown length (-1) leaves the bar.
        If processed = 0 And e.TotalBytesToReceive > 0 Then ProgressBar1.Value = 90 * e.BytesReceived / e.TotalBytesToReceive
        ' This label is also rewritten after processed is set, although the bar no longer moves.
        Label4.Text = ProgressBar1.Value & "% - " & FormatNumber(e.BytesReceived / 1024 / 1024, 2) & " MB of " & FormatNumber(e.TotalBytesToReceive / 1024 / 1024, 2) & " MB"
    End Sub

    ''' <summary>
    ''' Raised once the download has ended and its file is closed: a failure is shown, a cancel by
    ''' closing is left to the cleanup, and the complete file goes to the converter.
    ''' </summary>
    Private Sub OnFileDownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' A cancel comes only from FormClosing, whose own deletes and timers handle cleanup.
        If e.Cancelled Then Exit Sub
        If Not e.Error Is Nothing Then
            Label1.Text = "Download failed."
            Text = "Download failed"
            Label4.Text = e.Error.Message
        Else
            If processed = 0 Then
                processed = 1

                On Error Resume Next
                ' Quotes are removed because the path is wrapped in quotes again inside the batch
                ' file.
                mp4Path = Replace(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4", """", "")
                ' Removes any earlier batch file so the Output open below starts empty.
                Kill(Replace(mp4Path, ".mp4", ".bat"))
                Dim cdLines As String
                ' Twenty "cd.." lines plus four more climb to the drive root from any likely start
                ' folder, so the following relative "cd" reaches the tool folder.
                For i As Integer = 1 To 20
                    cdLines = cdLines & ("cd.." & vbCrLf)
                Next
                ' In a batch file "%" begins a variable, so it is doubled to stay literal, and CR
                ' or LF would break the command line, so they are removed.
                Dim batchMp4Path As String = Replace(Replace(Replace(mp4Path, "%", "%%"), vbCr, ""), vbLf, "")
                Dim FileNumber As Integer = FreeFile()
                FileOpen(FileNumber, Replace(mp4Path, ".mp4", ".bat"), OpenMode.Output)
                ' The batch file runs extract.exe from .mp4 to .wav, then conv.exe from .wav to
                ' .mp3, and sends conv.exe's error stream to the .progress file that Timer5 reads.
                Print(FileNumber, cdLines & vbCrLf & "cd.." & vbCrLf & "cd.." & vbCrLf & "cd.." & vbCrLf & "cd.." & vbCrLf & "cd ""internet music downloader""" & vbCrLf & vbCrLf & "extract.exe """ & batchMp4Path & """    """ & Replace(batchMp4Path, ".mp4", ".wav") & """" & vbCrLf & "conv.exe """ & Replace(batchMp4Path, ".mp4", ".wav") & """    """ & Replace(batchMp4Path, ".mp4", ".mp3") & """ --preset studio 2>""" & Replace(batchMp4Path, ".mp4", ".progress") & """")
                FileClose(FileNumber)

                Dim batchPath As String = Replace(mp4Path, ".mp4", ".bat")
                Dim shortPath As String = Space(100)
                ' The short path has no spaces, so Shell can run it without quoting; the returned
                ' length trims the 100-character buffer below.
                Dim size As Integer = GetShortPathName(batchPath, shortPath, 100)
                ' Shell returns without waiting for the hidden batch, so completion is detected by
                ' polling in Timer5_Tick.
                Shell(Microsoft.VisualBasic.Left(shortPath, size), AppWinStyle.Hide)
                Timer5.Start()
                Label4.Text = "90% - " & FormatNumber(totalBytes / 1024 / 1024, 2) & " MB of " & FormatNumber(totalBytes / 1024 / 1024, 2) & " MB"
                ProgressBar1.Value = 90
                Label4.Text = "90%"
                Label1.Text = "Preparing to convert..."
                Text = "Preparing to convert..."
            End If
        End If
    End Sub


    ''' <summary>
    ''' Polls until the destination file from field 3 exists, then removes the temp files and shows
    ''' the finished state.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Dir returns an empty string while the destination is missing, so the tick just waits.
        If Dir(Split(Command, "@@@@")(3)) = "" Then Exit Sub
        On Error Resume Next
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp3")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & "_.dat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".bat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".wav")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".progress")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\1.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\2.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\3.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\4.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\5.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\6.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\7.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\8.txt")
        System.IO.Directory.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1))
        Timer1.Stop()
        LinkLabel1.Text = Label6.Text
        Label6.Visible = False
        LinkLabel1.Visible = True
        Label1.Text = "Download completed."
        Text = "Download completed"
        ' Counts finished downloads in the "IMD" registry setting; reading "4" stores 5.
        Dim downloadCount As Long = 0
        Dim storedCount As String = ""
        storedCount = GetSetting("IMD", "IMD", "IMD", "0")
        If storedCount = "" Then downloadCount = 0
        downloadCount = CDbl(storedCount) + 1
        SaveSetting("IMD", "IMD", "IMD", downloadCount)
        ' Reports the size of the destination file, not of the downloaded source.
        Label4.Text = "100% - New size: " & FormatNumber(FileLen(Label6.Text) / 1024 / 1024, 2) & " MB"
        Button1.Enabled = True
        Beep()
        ' The prompt appears only on the tick where the stored count becomes exactly 100.
        If downloadCount = 100 Then
            Dim answer As Integer = MsgBox("Congratulations!" & vbCrLf & vbCrLf & "You just downloaded your 100th music file with Internet Music Downloader." & vbCrLf & vbCrLf & "Would you consider supporting the development of Internet Music Downloader by submitting your comments about the program?" & vbCrLf & vbCrLf & "You can submit your comments by pressing YES below and then going to the 'Add Your Review' section on the page that will open.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Internet Music Downloader")
            If answer = vbYes Then
                Process.Start("http://sample-vendor.example/review.asp")
            End If
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the destination path with the program the shell associates with it.
        Process.Start(LinkLabel1.Text)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Opens Explorer with the destination file selected; quotes are removed first so the
        ' argument has only one pair.
        Shell("explorer.exe /select,""" & Replace(Label6.Text, """", "") & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' Repeats the closing cleanup, for files that a running converter or download may have held
    ''' open on the first attempt.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Timer3.Stop()
        On Error Resume Next
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp4")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp3")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & "_.dat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".bat")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".wav")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".progress")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\1.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\2.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\3.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\4.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\5.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\6.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\7.txt")
        System.IO.File.Delete(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1) & "\8.txt")
        System.IO.Directory.Delete(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1))
        Timer4.Start()
    End Sub

    ''' <summary>
    ''' If the per-item folder still exists, another cleanup round is queued; once it is gone, End
    ''' ends the process.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Timer4.Stop()
        If IO.Directory.Exists(System.IO.Path.GetTempPath & "MEDIA-DOWNLOAD-LIST2\" & Split(Command, "@@@@")(1)) Then
            Timer3.Start()
        Else
            End
        End If
    End Sub

    ''' <summary>
    ''' Reads the converter's progress output on each tick, updates the bar from 90 to 100 percent
    ''' and copies the MP3 once the output shows it is done.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        ' The .progress file may not exist yet or be too short; the errors are skipped, so the
        ' tick changes nothing and the next tick tries again.
        On Error Resume Next
        Dim progressPath As String = Replace(mp4Path, ".mp4", ".progress")
        Dim FileNum As Integer
        Dim PosNum As Long
        Dim progressText As String = ""
        Dim progressByte As Byte
        FileNum = FreeFile()
        ' Assign file number.
        FileOpen(FileNum, progressPath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        ' Open file.
        For PosNum = LOF(FileNum) - 1437 To LOF(FileNum) - 1400
            FileGet(FileNum, progressByte, PosNum)
            progressText = progressText & Chr(progressByte)
        Next
        FileClose(FileNum)
        ' Takes the text before the first ")" and strips "%" to leave a percentage.
        Dim percentText As Object = Replace(Split(progressText, ")")(0), "%", "")
        ' This marker in the sampled text is treated as the end of the conversion.
        If InStr(progressText, "|    0:00 ") > 0 Then
            Timer5.Enabled = False
            Kill(Replace(mp4Path, ".mp4", ".txt"))
            ' Copies the converted MP3 from the temp folder to the destination in field 3.
            FileCopy(System.IO.Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & Split(Command, "@@@@")(4) & "-" & Split(Command, "@@@@")(1) & ".mp3", Label6.Text)

            ProgressBar1.Value = 100
            Label4.Text = "100%"
            ' Restarting Timer1 makes its next tick find the destination and finish up.
            Timer1.Stop()
            Timer1.Start()
        Else
            ' Maps the converter's percentage onto the last tenth of the bar; 50 gives 5, shown as
            ' 95 percent.
            Dim conversionPart As Long = (10 * percentText) / 100
            ProgressBar1.Value = conversionPart + 90
            Label4.Text = conversionPart + 90 & "%"
            Label1.Text = "Converting to MP3 format..."
            Text = "Converting..."
        End If
    End Sub
End Class
