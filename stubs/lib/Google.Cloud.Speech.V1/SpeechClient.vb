' Stand-in for Google.Cloud.Speech.V1 (Google's cloud speech-to-text client, not served here; the
' cloud service cannot be reached). Only the members the SpeechServer (006) calls. RecognizeAsync
' answers each request with audio with the next line of the file SPEECH_HEARD_FILE names
' (stubs/lib/HeardText), or with no result when it has none.

Namespace Google.Cloud.Speech.V1

    Public Class SpeechClient
        Public Shared Function Create() As SpeechClient
            Return New SpeechClient()
        End Function

        Public Function RecognizeAsync(request As RecognizeRequest) As Task(Of RecognizeResponse)
            Dim response As New RecognizeResponse()
            Dim text As String = ""
            If request IsNot Nothing AndAlso request.Audio IsNot Nothing AndAlso request.Audio.Content.Length > 0 Then text = HeardText.NextUtterance()
            If text <> "" Then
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
