' Stand-in for Windows Media Player's ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which needs
' COM on Windows. It plays no sound: it keeps the player's state (status, position by a Stopwatch,
' the WAV file's duration, volume) and writes a line to standard output at each play and stop.
Imports System.IO
Imports System.Windows.Forms

Public Class AxWindowsMediaPlayer
    Inherits Control

    Private fileName As String = ""
    Private ReadOnly clock As New Stopwatch()

    Public ReadOnly Property Ctlcontrols As PlayerControls
    Public ReadOnly Property currentMedia As New Media()
    Public ReadOnly Property settings As New PlayerSettings()

    Public Sub New()
        Ctlcontrols = New PlayerControls(Me)
    End Sub

    ' Opens the file and starts playing it, as the real control does with autoStart.
    Public Property URL As String
        Get
            Return fileName
        End Get
        Set(ByVal value As String)
            fileName = value
            Using reader As New BinaryReader(File.OpenRead(value))
                reader.BaseStream.Position = 28
                Dim bytesPerSecond As Integer = reader.ReadInt32()
                reader.BaseStream.Position = 40
                currentMedia.duration = reader.ReadInt32() / bytesPerSecond
            End Using
            Ctlcontrols.play()
        End Set
    End Property

    ' The Japanese texts of the real control: "" before any URL, 再生中 while playing, 停止 otherwise.
    Public ReadOnly Property status As String
        Get
            If fileName = "" Then Return ""
            If clock.IsRunning AndAlso clock.Elapsed.TotalSeconds < currentMedia.duration Then Return "再生中"
            Return "停止"
        End Get
    End Property

    Public Class PlayerControls
        Private ReadOnly player As AxWindowsMediaPlayer

        Friend Sub New(ByVal owner As AxWindowsMediaPlayer)
            player = owner
        End Sub

        ' Seconds played.
        Public ReadOnly Property currentPosition As Double
            Get
                Return player.clock.Elapsed.TotalSeconds
            End Get
        End Property

        Public Sub play()
            If player.status = "再生中" Then Exit Sub
            player.clock.Restart()
            Console.WriteLine("AxWindowsMediaPlayer: play {0} ({1} s) volume={2}", player.fileName, player.currentMedia.duration, player.settings.volume)
        End Sub

        Public Sub [stop]()
            player.clock.Reset()
            Console.WriteLine("AxWindowsMediaPlayer: stop")
        End Sub
    End Class

    Public Class Media
        ' Seconds.
        Public Property duration As Double
    End Class

    Public Class PlayerSettings
        ' 0 to 100.
        Public Property volume As Integer
    End Class
End Class
