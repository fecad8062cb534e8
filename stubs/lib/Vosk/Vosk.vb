' Stand-in for the Vosk offline speech recognition library (NuGet "Vosk", not served here; its
' native libvosk and German models cannot be had). Only the members the SpeechServer (006) calls.
' The recognizer hears nothing of the audio itself: each utterance it is given ends with the next
' line of the file SPEECH_HEARD_FILE names (stubs/lib/HeardText), or with no text.
Imports Newtonsoft.Json

Namespace Vosk

    ''' <summary>Stands in for a loaded Vosk model folder.</summary>
    Public Class Model
        Implements IDisposable

        Public ReadOnly Property Path As String

        Public Sub New(modelPath As String)
            If Not IO.Directory.Exists(modelPath) Then Throw New IO.DirectoryNotFoundException(modelPath)
            Path = modelPath
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Stands in for a loaded Vosk speaker model folder (checked and kept as Model does).</summary>
    Public Class SpkModel
        Inherits Model

        Public Sub New(modelPath As String)
            MyBase.New(modelPath)
        End Sub
    End Class

    Public Class VoskRecognizer
        Implements IDisposable

        Private ReadOnly m_Model As Model
        Private ReadOnly m_SampleRate As Single
        Private m_MaxAlternatives As Integer
        Private m_Words As Boolean
        Private m_SpkModel As SpkModel
        Private m_Bytes As Long

        Public Sub New(model As Model, sampleRate As Single)
            m_Model = model
            m_SampleRate = sampleRate
        End Sub

        Public Sub SetMaxAlternatives(maxAlternatives As Integer)
            m_MaxAlternatives = maxAlternatives
        End Sub

        Public Sub SetWords(words As Boolean)
            m_Words = words
        End Sub

        Public Sub SetSpkModel(spkModel As SpkModel)
            m_SpkModel = spkModel
        End Sub

        ''' <summary>True would mean a finished sentence; the stand-in finishes only in FinalResult.</summary>
        Public Function AcceptWaveform(data As Byte(), len As Integer) As Boolean
            m_Bytes += len
            Return False
        End Function

        Public Function Result() As String
            Return JsonConvert.SerializeObject(New With {.text = ""})
        End Function

        Public Function PartialResult() As String
            Return JsonConvert.SerializeObject(New With {.partial = ""})
        End Function

        Public Function FinalResult() As String
            Dim text As String = ""
            If m_Bytes > 0 Then text = HeardText.NextUtterance()
            m_Bytes = 0
            Return JsonConvert.SerializeObject(New With {.text = text})
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
