' Stand-in for Google.Cloud.TextToSpeech.V1 (Google's cloud text-to-speech client, not served here;
' the cloud service cannot be reached). Only the members DalmeRex (005) and the SpeechServer (006)
' call. The voices are espeak-ng's German and English voices under Google-shaped names
' ("de-espeak-German"); SynthesizeSpeechAsync speaks through Debian's `espeak-ng`
' (stubs/lib/espeak-ng) into the encoding asked for: Linear16 as a WAV file, Mp3 through Debian's
' `lame` (stubs/lib/NAudio.Lame).
Imports Google.Protobuf
Imports Grpc.Core
Imports NAudio.Lame
Imports NAudio.Wave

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

        ''' <summary>
        ''' This stub ignores the builder's ChannelCredentials and reaches no service, while
        ''' Google's builder uses the credentials to open its channel to the service.
        ''' </summary>
        Public Function Build() As TextToSpeechClient
            Return New TextToSpeechClient()
        End Function
    End Class

    Public Class TextToSpeechClient
        Public Function ListVoices(request As ListVoicesRequest) As ListVoicesResponse
            Dim response As New ListVoicesResponse()
            For Each v In EspeakNg.Voices()
                If Not SpeaksLanguage(v, request?.LanguageCode) Then Continue For
                Dim voice As New Voice With {.Name = VoiceName(v), .NaturalSampleRateHertz = 22050,
                                             .SsmlGender = If(v.Gender = "F", SsmlVoiceGender.Female, SsmlVoiceGender.Male)}
                voice.LanguageCodes.Add(v.Language)
                response.Voices.Add(voice)
            Next
            Return response
        End Function

        Public Function ListVoicesAsync(request As ListVoicesRequest) As Task(Of ListVoicesResponse)
            Return Task.FromResult(ListVoices(request))
        End Function

        ''' <summary>The voice named, else the first of the language code; an unknown name fails as at the service.</summary>
        Public Function SynthesizeSpeechAsync(request As SynthesizeSpeechRequest) As Task(Of SynthesizeSpeechResponse)
            Return Task.Run(Function() SynthesizeSpeech(request))
        End Function

        Private Shared Function VoiceName(v As EspeakNg.EspeakVoice) As String
            Return v.Language & "-espeak-" & v.Name
        End Function

        ''' <summary>As at the service, "de-DE" finds the "de" voices; an empty code finds all.</summary>
        Private Shared Function SpeaksLanguage(v As EspeakNg.EspeakVoice, languageCode As String) As Boolean
            Dim lang As String = If(languageCode, "").Split("-"c)(0).ToLowerInvariant()
            Return lang = "" OrElse v.Language.Split("-"c)(0) = lang
        End Function

        Private Function SynthesizeSpeech(request As SynthesizeSpeechRequest) As SynthesizeSpeechResponse
            Dim sel = If(request.Voice, New VoiceSelectionParams())
            ' With neither a name nor a language code, this stub takes the first espeak-ng voice
            ' of any language, while the Google service requires a language code.
            Dim voice = EspeakNg.Voices().FirstOrDefault(Function(v) If(sel.Name = "", SpeaksLanguage(v, sel.LanguageCode), VoiceName(v) = sel.Name))
            If voice Is Nothing Then Throw New RpcException(New Status(StatusCode.InvalidArgument, $"Voice '{sel.Name}' ({sel.LanguageCode}) does not exist."))
            Dim conf = If(request.AudioConfig, New AudioConfig())
            ' Google's rate 1 and pitch 0 (semitones) are espeak-ng's 175 words a minute and pitch 50 (0..99)
            Dim options As String = $"-s {CInt(175 * If(conf.SpeakingRate = 0, 1, conf.SpeakingRate))} -p {CInt(Math.Max(0, Math.Min(99, 50 + conf.Pitch * 2.5)))}"
            Dim ssml As Boolean = request.Input.Ssml <> ""
            Dim wav As String = IO.Path.GetTempFileName()
            Try
                EspeakNg.SpeakToWave(If(ssml, request.Input.Ssml, request.Input.Text), voice.File, wav, ssml, options)
                ' Every encoding other than Mp3, Unspecified included, comes back here as the WAV
                ' bytes, while the Google service requires an encoding and rejects Unspecified.
                If conf.AudioEncoding = AudioEncoding.Mp3 Then
                    Using reader As New WaveFileReader(wav), writer As New LameMP3FileWriter(wav & ".mp3", reader.WaveFormat, LAMEPreset.V1)
                        reader.CopyTo(writer)
                    End Using
                    Return New SynthesizeSpeechResponse With {.AudioContent = ByteString.CopyFrom(IO.File.ReadAllBytes(wav & ".mp3"))}
                End If
                Return New SynthesizeSpeechResponse With {.AudioContent = ByteString.CopyFrom(IO.File.ReadAllBytes(wav))}
            Finally
                IO.File.Delete(wav)
                IO.File.Delete(wav & ".mp3")
            End Try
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
