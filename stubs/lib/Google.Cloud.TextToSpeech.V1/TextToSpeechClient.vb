' Stand-in for Google.Cloud.TextToSpeech.V1 (Google's cloud text-to-speech client, not served here;
' the cloud service cannot be reached). Only the members DalmeRex (005) and the SpeechServer (006)
' call. The stand-in offers no cloud voices, and a synthesis request fails as an unreachable
' service does (RpcException, StatusCode.Unavailable).
Imports Google.Protobuf
Imports Grpc.Core

Namespace Google.Cloud.TextToSpeech.V1

    Public Enum SsmlVoiceGender
        Unspecified = 0
        Male = 1
        Female = 2
        Neutral = 3
    End Enum

    Public Enum AudioEncoding
        Unspecified = 0
        Linear16 = 1
        Mp3 = 2
    End Enum

    Public Class TextToSpeechClientBuilder
        Public Property ChannelCredentials As ChannelCredentials

        Public Function Build() As TextToSpeechClient
            Return New TextToSpeechClient()
        End Function
    End Class

    Public Class TextToSpeechClient
        Public Function ListVoices(request As ListVoicesRequest) As ListVoicesResponse
            Return New ListVoicesResponse()
        End Function

        Public Function ListVoicesAsync(request As ListVoicesRequest) As Task(Of ListVoicesResponse)
            Return Task.FromResult(ListVoices(request))
        End Function

        Public Function SynthesizeSpeechAsync(request As SynthesizeSpeechRequest) As Task(Of SynthesizeSpeechResponse)
            Dim failed As New TaskCompletionSource(Of SynthesizeSpeechResponse)()
            failed.SetException(New RpcException(New Status(StatusCode.Unavailable, "Google Text-to-Speech is not reachable from here.")))
            Return failed.Task
        End Function
    End Class

    Public Class ListVoicesRequest
        Public Property LanguageCode As String = ""
    End Class

    Public Class ListVoicesResponse
        Public ReadOnly Property Voices As New List(Of Voice)
    End Class

    Public Class Voice
        Public Property Name As String = ""
        Public ReadOnly Property LanguageCodes As New List(Of String)
        Public Property NaturalSampleRateHertz As Integer
        Public Property SsmlGender As SsmlVoiceGender
    End Class

    Public Class SynthesizeSpeechRequest
        Public Property Input As SynthesisInput
        Public Property Voice As VoiceSelectionParams
        Public Property AudioConfig As AudioConfig
    End Class

    Public Class SynthesisInput
        Public Property Text As String = ""
        Public Property Ssml As String = ""
    End Class

    Public Class VoiceSelectionParams
        Public Property Name As String = ""
        Public Property LanguageCode As String = ""
        Public Property SsmlGender As SsmlVoiceGender
    End Class

    Public Class AudioConfig
        Public Property AudioEncoding As AudioEncoding
        Public Property Pitch As Double
        Public Property SpeakingRate As Double
    End Class

    Public Class SynthesizeSpeechResponse
        Public Property AudioContent As ByteString = ByteString.Empty
    End Class
End Namespace
