' Stand-in for Windows' ActiveX media player control (AxWMPLib), which needs COM and is not
' available here. It renders and plays nothing: it opens the media its URL names, reads the
' bitrate of the first MPEG audio frame, keeps a play clock and reports a status like the control.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports NAudio.Wave

Public Class AxWindowsMediaPlayer
    Inherits Control
    Implements ISupportInitialize

    Public Event ErrorEvent(sender As Object, e As EventArgs)
    Public Event StatusChange(sender As Object, e As EventArgs)

    Public Property OcxState As AxHost.State
    Public Property enableContextMenu As Boolean
    Public Property uiMode As String
    Public Property stretchToFit As Boolean
    Public ReadOnly Property settings As New PlayerSettings
    Public ReadOnly Property Ctlcontrols As New PlayerControls
    Public ReadOnly Property status As String = ""

    Private _url As String = ""

    Public Property URL As String
        Get
            Return _url
        End Get
        Set(value As String)
            _url = value
            If settings.autoStart Then Open()
        End Set
    End Property

    Private Sub Open()
        Dim uri As Uri = Nothing
        Dim kbps As Integer = 0
        Try
            uri = New Uri(_url)
            Using stream As Stream = If(uri.IsFile, File.OpenRead(uri.LocalPath), New WebClient().OpenRead(uri))
                Dim head As New MemoryStream(New BinaryReader(stream).ReadBytes(65536))
                Dim frame As Mp3Frame = Mp3Frame.LoadFromStream(head, False)
                If frame IsNot Nothing Then kbps = frame.BitRate \ 1000
            End Using
        Catch ex As Exception
            RaiseEvent ErrorEvent(Me, EventArgs.Empty)
            Exit Sub
        End Try
        Ctlcontrols.Start()
        _status = "Playing '" & Path.GetFileNameWithoutExtension(uri.AbsolutePath) & "'"
        If kbps > 0 Then _status &= ": " & kbps & "K bits/second"
        RaiseEvent StatusChange(Me, EventArgs.Empty)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Class PlayerSettings
        Public Property enableErrorDialogs As Boolean = True
        ''' <summary>
        ''' autoStart defaults to False in this stub, so setting URL opens nothing unless it is set
        ''' first; the Windows Media Player control defaults it to True.
        ''' </summary>
        Public Property autoStart As Boolean
    End Class

    Public Class PlayerControls
        Private ReadOnly clock As New Stopwatch

        Friend Sub Start()
            clock.Restart()
        End Sub

        Public ReadOnly Property currentPosition As Double
            Get
                Return clock.Elapsed.TotalSeconds
            End Get
        End Property
    End Class
End Class
