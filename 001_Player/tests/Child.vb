Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' The test assembly started as a program of its own, "mono &lt;tests&gt;.exe &lt;command line&gt;", so
''' that its Harness runs Form1 with a job's command line; what it prints is kept for the test. Its
''' temp folder and home (the VB settings) are the test's own folder.
''' </summary>
Public Class Child
    Implements IDisposable

    Public ReadOnly Process As Process
    Private ReadOnly output As New Text.StringBuilder

    Public Sub New(commandLine As String, folder As String)
        Dim info As New ProcessStartInfo("mono", """" & New Uri(GetType(Child).Assembly.CodeBase).LocalPath & """ " & commandLine)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        For Each name In {"temp", "TMPDIR", "HOME"}
            info.EnvironmentVariables(name) = folder
        Next
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Process = Process.Start(info)
        AddHandler Process.OutputDataReceived, AddressOf Keep
        AddHandler Process.ErrorDataReceived, AddressOf Keep
        Process.BeginOutputReadLine()
        Process.BeginErrorReadLine()
    End Sub

    Private Sub Keep(sender As Object, e As DataReceivedEventArgs)
        SyncLock output
            output.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>Waits up to 20 seconds for a printed line that matches the pattern, else fails.</summary>
    Public Sub Shows(pattern As String)
        For i = 1 To 200
            SyncLock output
                If Regex.IsMatch(output.ToString(), pattern, RegexOptions.Multiline) Then Exit Sub
            End SyncLock
            Thread.Sleep(100)
        Next
        Throw New Xunit.Sdk.XunitException("No line matches " & pattern & " in:" & vbLf & output.ToString())
    End Sub

    ''' <summary>Presses Escape in the window whose title matches the pattern.</summary>
    Public Shared Sub PressEscape(title As String)
        Process.Start("xdotool", "search --sync --name """ & title & """ windowfocus --sync %1 key --window %1 Escape").WaitForExit()
    End Sub

    Public Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Process.HasExited Then Process.Kill()
    End Sub
End Class
