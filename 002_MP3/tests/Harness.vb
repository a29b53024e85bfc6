Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Started by the tests as "MP3.Tests.exe &lt;the downloader's command line&gt;": runs Form1 as
''' download_mp3.exe does and prints what its window shows. Form1_Load stops at its date check in
''' October to December and in 2014; there the run begins behind the check, with the labels that
''' Load fills from the command line and its download.
''' </summary>
Module Harness
    Sub Main()
        Dim form As New Form1
        Dim fields = Split(Command, "@@@@")
        AddHandler form.Shown, Sub()
                                   If form.Label2.Text <> "..." Then Exit Sub ' Load went on past its check
                                   form.Label2.Text = fields(2)
                                   form.Label6.Text = fields(3)
                                   form.DownloadFile(fields(0), Path.GetTempPath & "\MEDIA-DOWNLOAD-LIST2\downloading-" & fields(4) & "-" & fields(1) & ".mp4")
                               End Sub
        AddHandler form.TextChanged, Sub() Console.WriteLine("title: " & form.Text)
        AddHandler form.VisibleChanged, Sub() Console.WriteLine("visible: " & form.Visible)
        AddHandler form.Label1.TextChanged, Sub() Console.WriteLine("status: " & form.Label1.Text)
        AddHandler form.Label4.TextChanged, Sub() Console.WriteLine("progress: " & form.Label4.Text)
        AddHandler form.Button1.EnabledChanged, Sub() Console.WriteLine("open folder: " & form.Button1.Enabled & ", link " & form.LinkLabel1.Visible & " " & form.LinkLabel1.Text & ", count " & GetSetting("IMD", "IMD", "IMD"))
        Application.Run(form)
    End Sub
End Module
