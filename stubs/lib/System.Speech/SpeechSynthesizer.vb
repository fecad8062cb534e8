' Stand-in for System.Speech (Windows text-to-speech; Mono has no System.Speech.dll). Only the
' members the SpeechServer (006) and DalmeRex's clsAudioTools (005) call. The voices are
' espeak-ng's German and English voices, and Speak/SpeakSsml really speak into the WAV file
' through Debian's `espeak-ng` (stubs/lib/espeak-ng).
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace System.Speech.Synthesis

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property Culture As CultureInfo
        Friend ReadOnly Property Id As String

        Friend Sub New(name As String, description As String, culture As CultureInfo, id As String)
            Me.Name = name
            Me.Description = description
            Me.Culture = culture
            Me.Id = id
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(info As VoiceInfo)
            VoiceInfo = info
        End Sub
    End Class

    Public NotInheritable Class SpeechSynthesizer
        Implements IDisposable

        Private m_Voice As VoiceInfo
        Private m_WaveFile As String = ""

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            ' espeak-ng runs anew on every call; if it cannot be started, the list is empty or
            ' holds only the voices found before the failure.
            Return EspeakNg.Voices().Select(Function(v) New InstalledVoice(New VoiceInfo(v.Name, "espeak-ng " & v.Name & " - " & v.Language, v.Culture, v.File))).ToList().AsReadOnly()
        End Function

        Public Sub SelectVoice(name As String)
            For Each v In GetInstalledVoices()
                If v.VoiceInfo.Name = name Then
                    m_Voice = v.VoiceInfo
                    Return
                End If
            Next
            Throw New ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", "name")
        End Sub

        Public Sub SetOutputToWaveFile(path As String)
            m_WaveFile = IO.Path.GetFullPath(path)
        End Sub

        Public Sub Speak(textToSpeak As String)
            EspeakNg.SpeakToWave(textToSpeak, If(m_Voice Is Nothing, "", m_Voice.Id), m_WaveFile)
        End Sub

        Public Sub SpeakSsml(textToSpeak As String)
            EspeakNg.SpeakToWave(textToSpeak, If(m_Voice Is Nothing, "", m_Voice.Id), m_WaveFile, True)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
