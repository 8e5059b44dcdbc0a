' Stand-in for System.Speech.Synthesis, which works on Windows only (SAPI). Only the members that
' Onsei_Module1 calls; the voices and the speaking are handed on to Debian's espeak-ng.
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace System.Speech.Synthesis

    Public Class SpeechSynthesizer
        Implements IDisposable

        Private voiceName As String = ""

        ' -10 to 10, 0 the normal speed.
        Public Property Rate As Integer

        ' 0 to 100.
        Public Property Volume As Integer = 100

        ' One voice a line of "espeak-ng --voices": Pty Language Age/Gender VoiceName File ...
        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            Dim voices As New List(Of InstalledVoice)
            Dim lines() As String = RunEspeak("--voices").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 1 To lines.Length - 1
                Dim cols() As String = lines(i).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                voices.Add(New InstalledVoice(New VoiceInfo(cols(3), CultureOf(cols(1)))))
            Next
            Return voices.AsReadOnly()
        End Function

        Public Sub SelectVoice(ByVal name As String)
            For Each v As InstalledVoice In GetInstalledVoices()
                If v.VoiceInfo.Name = name Then
                    voiceName = name
                    Exit Sub
                End If
            Next
            Throw New ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", "name")
        End Sub

        ' Blocks until espeak-ng has spoken the text.
        Public Sub Speak(ByVal textToSpeak As String)
            Console.WriteLine("Speak: voice={0} rate={1} volume={2} text={3}", voiceName, Rate, Volume, textToSpeak)
            Dim speed As Integer = CInt(175 * Math.Pow(3, Rate / 10))
            Dim voiceArg As String = If(voiceName = "", "", "-v """ & voiceName & """ ")
            RunEspeak(voiceArg & "-s " & speed & " -a " & Volume & " """ & textToSpeak.Replace("""", "\""") & """")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' A code that names no culture (Mono throws CultureNotFoundException or NotImplementedException) gets the invariant one.
        Private Shared Function CultureOf(ByVal code As String) As CultureInfo
            Try
                Return CultureInfo.CreateSpecificCulture(code)
            Catch ex As Exception
                Return CultureInfo.InvariantCulture
            End Try
        End Function

        ' Runs espeak-ng and returns what it printed; its complaint that there is no sound device is dropped.
        Private Shared Function RunEspeak(ByVal arguments As String) As String
            Dim info As New ProcessStartInfo("espeak-ng", arguments)
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            info.RedirectStandardError = True
            Using p As Process = Process.Start(info)
                p.BeginErrorReadLine()
                Dim output As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return output
            End Using
        End Function
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(ByVal info As VoiceInfo)
            VoiceInfo = info
        End Sub
    End Class

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo

        Friend Sub New(ByVal name As String, ByVal culture As CultureInfo)
            Me.Name = name
            Me.Culture = culture
        End Sub
    End Class

End Namespace
