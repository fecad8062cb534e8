' Stand-in for Google.Cloud.Speech.V1 (Google's cloud speech-to-text client, not served here; the
' cloud service cannot be reached). Only the members the SpeechServer (006) calls. RecognizeAsync
' answers each request with the next text queued in SpeechClient.Heard, or with no result.
Imports System.Collections.Concurrent

Namespace Google.Cloud.Speech.V1

    Public Class SpeechClient
        ''' <summary>What the stand-in "hears": one queued text answers one RecognizeAsync.</summary>
        Public Shared ReadOnly Property Heard As New ConcurrentQueue(Of String)

        Public Shared Function Create() As SpeechClient
            Return New SpeechClient()
        End Function

        Public Function RecognizeAsync(request As RecognizeRequest) As Task(Of RecognizeResponse)
            Dim response As New RecognizeResponse()
            Dim text As String = ""
            If request IsNot Nothing AndAlso request.Audio IsNot Nothing AndAlso request.Audio.Content.Length > 0 AndAlso Heard.TryDequeue(text) Then
                Dim result As New SpeechRecognitionResult()
                result.Alternatives.Add(New SpeechRecognitionAlternative With {.Transcript = text})
                response.Results.Add(result)
            End If
            Return Task.FromResult(response)
        End Function
    End Class

    Public Class RecognizeRequest
        Public Property Config As RecognitionConfig
        Public Property Audio As RecognitionAudio
    End Class

    Public Class RecognitionConfig
        Public Property Encoding As Types.AudioEncoding
        Public Property SampleRateHertz As Integer
        Public Property LanguageCode As String = ""
        Public Property AudioChannelCount As Integer

        Public NotInheritable Class Types
            Public Enum AudioEncoding
                EncodingUnspecified = 0
                Linear16 = 1
            End Enum
        End Class
    End Class

    Public Class RecognitionAudio
        Public Property Content As Byte() = {}

        Public Shared Function FromBytes(bytes As Byte()) As RecognitionAudio
            Return New RecognitionAudio With {.Content = If(bytes, New Byte() {})}
        End Function
    End Class

    Public Class RecognizeResponse
        Public ReadOnly Property Results As New List(Of SpeechRecognitionResult)
    End Class

    Public Class SpeechRecognitionResult
        Public ReadOnly Property Alternatives As New List(Of SpeechRecognitionAlternative)
    End Class

    Public Class SpeechRecognitionAlternative
        Public Property Transcript As String = ""
    End Class
End Namespace
