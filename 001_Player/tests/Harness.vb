Imports System.Windows.Forms

''' <summary>
''' Started by the tests as "Player.Tests.exe &lt;the Player's command line&gt;": runs Form1 as
''' Player.exe does and prints what its window shows, for the jobs that read the command line or end
''' the process.
''' </summary>
Module Harness
    Sub Main()
        Dim form As New Form1
        AddHandler form.Shown, Sub() Console.WriteLine("shown: " & form.Text & " | " & form.ToolStripLabel1.Text)
        AddHandler form.TextChanged, Sub() Console.WriteLine("title: " & form.Text & " | save " & form.SaveToolStripButton.Enabled)
        Application.Run(form)
    End Sub
End Module
