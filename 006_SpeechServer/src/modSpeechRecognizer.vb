' Turns microphone audio from remote hosts into a voice-assistant dialogue. Each
' clsSpeechRecognizer buffers one host's audio and hands it to HandleSpeechToText, which is driven
' by MicStatus: Idle listens through the shared offline Vosk recognizer for a wake word, StartSTT
' sends the next utterance to Google speech-to-text, and the text then goes to the SM server or to
' ChatGPT, whose answer is played back. During playback, Vosk listens for brake or wake words to
' stop the speaker. initSpeechRecognizer must run first: it creates the Google and Vosk clients
' and fills the voice list. The module-level handlers turn recognizer events into UI updates and
' HTTP messages to the SM server.
Imports CommonTools
Imports CommonTools.modGlobal
Imports Google.Cloud.Speech.V1
Imports NAudio.Lame
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Net.Http
Imports Vosk
Imports Newtonsoft.Json
Imports SpeechServer.modAudioTools
Imports System.Speech.Synthesis
Imports Google.Cloud.TextToSpeech.V1
Imports SpeechServer.modTimer

Module modSpeechRecognizer
    ''' <summary>
    ''' Google recognition settings shared by every recognizer: 16 kHz, 16-bit linear PCM, mono,
    ''' German. These match the 16000 Hz rate given to Vosk, so the same buffered bytes can go to
    ''' either engine.
    ''' </summary>
    Public Property m_SpeechConfig As Object = New RecognitionConfig() With {
           .Encoding = RecognitionConfig.Types.AudioEncoding.Linear16,
           .SampleRateHertz = 16000,
           .LanguageCode = "de-DE",
           .AudioChannelCount = 1
    }
    Friend Property RingToneMediaPath As String
    Friend Property WakeWordAudioOn As String = "Speech On.mp3"
    Friend Property WakeWordAudioOff As String = "Speech Off.mp3"
    Friend Property GPTSpeaker As clVoiceSpeaker
    Friend Property hideForm As Boolean
    ''' <summary>
    ''' Path of the Google credentials file. initSpeechRecognizer exports it as
    ''' GOOGLE_APPLICATION_CREDENTIALS, and getGoogleVoices loads it directly.
    ''' </summary>
    Friend Property GoogleAuthFile As String = ""
    Friend Property VoskModelPath As String = ""
    Friend Property VoskSpeakerPath As String = ""
    Friend Property TotalPhysicalRam As Double
    Friend Property SpeechRecognizer As List(Of clsSpeechRecognizer)
    ''' <summary>
    ''' Phrases matched as case-insensitive substrings of Vosk transcripts. A hit while Idle moves
    ''' to StartSTT, and a hit during playback stops the speaker.
    ''' </summary>
    Friend Property WakeWords As New List(Of String)
    ''' <summary>
    ''' Phrases that only stop playback during StartSpeaker. They are matched the same way as
    ''' WakeWords.
    ''' </summary>
    Friend Property BrakeWords As New List(Of String)
    Friend Property SMServer As String = ""
    ''' <summary>
    ''' When True, audio is also transcribed in overlapping windows while it is still arriving,
    ''' instead of only after a pause. This applies in every state except StartSTT.
    ''' </summary>
    Private Property ContinuesTranslate As Boolean = True
    ''' <summary>
    ''' Window size in units of 16384 bytes. The default of 5 gives 81920 bytes, about 2.56 s at 16
    ''' kHz 16-bit mono.
    ''' </summary>
    Private Property ContinuesTranslateLength As Integer = 5
    Private Property VoskClient As Vosk.VoskRecognizer
    Private ReadOnly VoskLock As New Object
    ''' <summary>
    ''' Set only by initSpeechRecognizer when a Vosk model loads. While False, AddAudioData discards
    ''' incoming audio, so no state changes occur.
    ''' </summary>
    Private Property VoskEnabled As Boolean
    Private Property GoogleClient As SpeechClient

    ''' <summary>
    ''' Shape of the Vosk JSON results. Result and FinalResult fill Text, PartialResult fills
    ''' Partial, and Newtonsoft matches the lowercase keys case-insensitively.
    ''' </summary>
    Private Class clsVoskResponse
        Public Property Text As String
        <JsonProperty("Partial")>
        Public Property mPartial As String
        Public Property Final As String
    End Class
    ''' <summary>
    ''' One instance per microphone host. Raised events are consumed by the module-level
    ''' SpeechRecognizer_Handle* subs, and state is advanced only through the MicStatus setter.
    ''' </summary>
    Friend Class clsSpeechRecognizer
        Public Event HandleTranscription(sender As clsSpeechRecognizer, text As String, SpeechRecognizer As modGlobal.eSpeechRecognizer)
        Public Event HandleWakeWordDetect(sender As clsSpeechRecognizer, WakeWordDetect As Boolean)
        Public Event HandleMicDataReceiveInfo(sender As clsSpeechRecognizer, OnOff As Boolean)
        Public Event HandleRunTranscription(sender As clsSpeechRecognizer, Transcription As Boolean, SpeechRecognizer As modGlobal.eSpeechRecognizer)
        Public Event HandleStopSpeaker(sender As clsSpeechRecognizer)
        Public Event HandleMicStatusChanged(sender As clsSpeechRecognizer, MicStatus As modGlobal.eMicStatus)
        Public Property Host As String = ""
        Public Property SpeakerHost As String = ""
        Public Property Enabled As Boolean = False
        Private Property m_MicStatus As eMicStatus = eMicStatus.Idle
        ''' <summary>
        ''' Setting the same value does nothing, so duplicate assignments raise no events. Active
        ''' states restart the reset timer, whose tick returns to Idle. Idle stops that timer.
        ''' StartSpeaker is not in the Select and leaves the timer to HandleSpeechToText.
        ''' </summary>
        Friend Property MicStatus As eMicStatus
            Set(value As eMicStatus)
                If m_MicStatus = value Then Exit Property
                m_MicStatus = value
                Select Case m_MicStatus
                    Case eMicStatus.StartWakeWord
                        m_TimerReset.ReStart(m_DefaultResetTime)
                        RaiseEvent HandleRunTranscription(Me, True, eSpeechRecognizer.Vosk)
                    Case eMicStatus.StartChatGPT
                        m_TimerReset.ReStart(m_DefaultResetTime)
                        RaiseEvent HandleRunTranscription(Me, True, eSpeechRecognizer.Google)
                    Case eMicStatus.Idle
                        m_TimerReset.Stop()
                        RaiseEvent HandleRunTranscription(Me, False, eSpeechRecognizer.Vosk)
                    Case eMicStatus.StartSTT
                        m_TimerReset.ReStart(m_DefaultResetTime)
                        RaiseEvent HandleRunTranscription(Me, True, eSpeechRecognizer.Google)
                End Select
                RaiseEvent HandleMicStatusChanged(Me, m_MicStatus)
            End Set
            Get
                Return m_MicStatus
            End Get
        End Property
        ''' <summary>
        ''' Raw PCM bytes collected since the last transcription. It is filled by AddAudioData and
        ''' drained by the data timer or the continuous-window logic.
        ''' </summary>
        Private Property m_AudioData As New List(Of Byte)
        ''' <summary>
        ''' Passed to m_TimerReset.ReStart, so it is in the same unit as the timer Interval.
        ''' </summary>
        Private Property m_DefaultResetTime As Object = 10000
        Private Property m_ChatGPTResetTime As Object = 10000
        ''' <summary>
        ''' Silence detector. AddAudioData stops and restarts it for every chunk, so it ticks only
        ''' after one interval passes with no new chunk.
        ''' </summary>
        Private WithEvents m_TimerData As New modTimer.Timer With {.Interval = 200, .Enabled = False}
        ''' <summary>
        ''' Inactivity timeout for a dialogue. Its Interval is overridden by every ReStart call, and
        ''' its tick resets the recognizer to Idle.
        ''' </summary>
        Private WithEvents m_TimerReset As New modTimer.Timer With {.Interval = 5000, .Enabled = False}
        Private Property m_isMicDataReceived As Boolean
        ''' <summary>
        ''' Raises HandleMicDataReceiveInfo only on a change, so the UI indicator toggles once per
        ''' burst of audio instead of once per chunk.
        ''' </summary>
        WriteOnly Property isMicDataReceived As Boolean
            Set(value As Boolean)
                If value <> m_isMicDataReceived Then
                    m_isMicDataReceived = value
                    RaiseEvent HandleMicDataReceiveInfo(Me, m_isMicDataReceived)
                End If
            End Set
        End Property
        Sub New(ByVal Host As String, Optional isEnabled As Boolean = True)
            Me.Host = Host
            Me.Enabled = isEnabled
        End Sub
        Public Sub Dispose()
            m_TimerData.Dispose()
            m_TimerReset.Dispose()
        End Sub
        ''' <summary>
        ''' Runs after a pause in incoming audio. It treats the buffered bytes as one utterance. The
        ''' timer is stopped first so this flush happens once per pause.
        ''' </summary>
        Private Sub m_TimerData_Tick(sender As Object, e As EventArgs) Handles m_TimerData.Tick
            Try
                m_TimerData.Stop()
                isMicDataReceived = False
                If m_AudioData.Count = 0 Then Return
                ' HandleSpeechToText is Async Sub and returns at its first Await, so the buffer is
                ' cleared while that call still holds its own array copy from ToArray.
                HandleSpeechToText(m_AudioData.ToArray)
                m_AudioData.Clear()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Ends any dialogue that has been inactive too long. The wake-word event is raised before
        ''' the status changes to Idle, because the handler acts only when the status is still
        ''' StartSTT.
        ''' </summary>
        Private Sub m_TimerReset_Tick(sender As Object, e As EventArgs) Handles m_TimerReset.Tick
            Try
                RaiseEvent HandleWakeWordDetect(Me, False)
                MicStatus = eMicStatus.Idle
                RaiseEvent HandleStopSpeaker(Me)
                m_AudioData.Clear()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Entry point for every microphone chunk. Audio is ignored unless Vosk is loaded. The
        ''' silence timer is restarted at the end so a flush happens only after the stream pauses.
        ''' </summary>
        Public Sub AddAudioData(ByVal data() As Byte)
            Try
                m_TimerData.Stop()
                isMicDataReceived = True
                If VoskEnabled Then
                    Dim digits = modAudioTools.ConvertByteArrayToIntArray(data)
                    frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.updateAudioGraph(digits)))
                    m_AudioData.AddRange(data)
                    If ContinuesTranslate AndAlso MicStatus <> eMicStatus.StartSTT Then
                        ' Sliding window. With length 5, once the buffer exceeds 81920 bytes it is
                        ' transcribed whole, then 65536 bytes are dropped. This keeps the last
                        ' 16384+ bytes as overlap for the next window. StartSTT is excluded so the
                        ' Google request gets the complete command.
                        If m_AudioData.Count > 16384 * ContinuesTranslateLength Then
                            HandleSpeechToText(m_AudioData.ToArray)
                            m_AudioData.RemoveRange(0, 16384 * (ContinuesTranslateLength - 1))
                        End If
                    End If
                    ' Hard cap. Past 1,000,000 bytes, the oldest 128000 bytes (4 s at 32000
                    ' bytes/s) are dropped, so the buffer cannot grow without bound.
                    If m_AudioData.Count > 1000000 Then m_AudioData.RemoveRange(0, 128000)
                End If
                m_TimerData.Start()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Returns True when any wake phrase occurs anywhere in the text, ignoring case (InStr with
        ''' CompareMethod.Text returns 0 only when not found). An empty WakeWords list yields False.
        ''' </summary>
        Private Function WakeWordDetect(text As String) As Boolean
            Try
                'Wakewort gefunden
                For Each s As String In WakeWords
                    If InStr(text, s, CompareMethod.Text) <> 0 Then Return True
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
            Return False
        End Function
        Private Function BrakeWordDetect(text As String) As Boolean
            Try
                For Each s As String In BrakeWords
                    If InStr(text, s, CompareMethod.Text) <> 0 Then Return True
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
            Return False
        End Function
        ''' <summary>
        ''' State machine step for one audio block. Each branch first moves MicStatus to a busy
        ''' state (StartWakeWord or StartChatGPT). Because this is Async Sub and callers do not
        ''' wait, blocks that arrive while a branch is awaiting reach Case Else and are dropped.
        ''' </summary>
        Private Async Sub HandleSpeechToText(AudioData As Byte())
            Try
                Dim temp As String = ""
                Select Case MicStatus
                    Case eMicStatus.Idle
                        ' The setter already raises HandleRunTranscription for Vosk, so the
                        ' following RaiseEvent sends the same notification a second time.
                        MicStatus = eMicStatus.StartWakeWord
                        RaiseEvent HandleRunTranscription(Me, True, eSpeechRecognizer.Vosk)
                        temp = Await SpeechToTextVoskAsync(AudioData)
                        RaiseEvent HandleRunTranscription(Me, False, eSpeechRecognizer.Vosk)
                        If temp <> "" Then
                            RaiseEvent HandleTranscription(Me, temp, eSpeechRecognizer.Vosk)
                            ' When a wake word is found, the next utterance goes to Google.
                            ' Without one, the state returns to Idle so the next block is again
                            ' checked for a wake word.
                            If WakeWordDetect(temp) Then
                                MicStatus = eMicStatus.StartSTT
                                RaiseEvent HandleWakeWordDetect(Me, True)
                            Else
                                MicStatus = eMicStatus.Idle
                            End If
                        Else
                            MicStatus = eMicStatus.Idle
                        End If
                    Case eMicStatus.StartSTT
                        ' While in StartChatGPT, the recognizer, the SM analysis and any ChatGPT
                        ' call run without new audio being processed.
                        MicStatus = eMicStatus.StartChatGPT
                        RaiseEvent HandleRunTranscription(Me, True, eSpeechRecognizer.Google)
                        Dim text = Await SpeechToTextGoogleAsync(AudioData)
                        RaiseEvent HandleRunTranscription(Me, False, eSpeechRecognizer.Google)
                        RaiseEvent HandleTranscription(Me, "Ich: " & text, eSpeechRecognizer.Google)
                        If text <> "" Then
                            ' The SM server decides whether the text is a local command.
                            ' AnalyseText returns isLocalCmd False on any failure, so unreachable
                            ' servers fall through to ChatGPT.
                            Dim localSeriResponse As modGlobal.clsSpeechTextPhrase = Await AnalyseText(Me, text)
                            Dim text2Speech As String = ""
                            Dim PhasePrefix As String = ""
                            ' A local command with an empty response leaves text2Speech empty. The
                            ' status then stays StartChatGPT, nothing is spoken, and the reset
                            ' timer later returns to Idle.
                            If localSeriResponse.isLocalCmd Then
                                If localSeriResponse.response <> "" Then
                                    text2Speech = localSeriResponse.response
                                    PhasePrefix = "SM: "
                                End If
                            Else
                                ' Extends the timeout before the ChatGPT call so the dialogue is
                                ' not reset while waiting for the answer.
                                m_TimerReset.ReStart(m_ChatGPTResetTime)
                                text2Speech = Await modChatGPT.getChatGPTResponseAsync(text)
                                PhasePrefix = "GPT: "
                            End If
                            If text2Speech <> "" Then
                                MicStatus = eMicStatus.StartSpeaker
                                Dim x As New clAudioMessage()
                                x.AudioDevice = SpeakerHost
                                x.Speaker = GPTSpeaker
                                x.Message = text2Speech
                                Dim timer_GoogleSpeak = Await ExecuteAudioMessage(x)
                                ' ExecuteAudioMessage's result is treated as seconds. For example,
                                ' 7 gives (7 + 3) * 1000 = 10000, so the reset fires 3 s after
                                ' playback should end. That reset ends StartSpeaker and stops the
                                ' speaker.
                                m_TimerReset.ReStart((timer_GoogleSpeak + 3) * 1000)
                                RaiseEvent HandleTranscription(Me, PhasePrefix & text2Speech, eSpeechRecognizer.Google)
                            End If
                        Else
                            ' No speech recognized: returning to StartSTT lets the next utterance
                            ' try Google again. The setter also restarts the reset timer.
                            MicStatus = eMicStatus.StartSTT
                        End If
                    ' During playback, blocks are only checked for interruption words. If text
                    ' contains both a brake and a wake word, HandleStopSpeaker is raised twice,
                    ' while the second Idle assignment is ignored by the setter.
                    Case eMicStatus.StartSpeaker
                        Dim text = Await SpeechToTextVoskAsync(AudioData)
                        If text <> "" Then
                            If BrakeWordDetect(text) Then
                                MicStatus = eMicStatus.Idle
                                RaiseEvent HandleStopSpeaker(Me)
                            End If
                            If WakeWordDetect(text) Then
                                MicStatus = eMicStatus.Idle
                                RaiseEvent HandleStopSpeaker(Me)
                            End If
                        End If
                    Case Else
                End Select
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Sends the whole block as one synchronous Google recognition request. It joins every
        ''' alternative of every result with spaces and trims the end. It returns an empty string
        ''' when no client exists or the call fails.
        ''' </summary>
        Private Async Function SpeechToTextGoogleAsync(AudioData As Byte()) As Task(Of String)
            Dim temptext = ""
            Try
                Dim audio = RecognitionAudio.FromBytes(AudioData)
                Dim request As New RecognizeRequest() With {
                                .Config = m_SpeechConfig,
                                .Audio = audio
                            }
                Dim response As RecognizeResponse
                If Not IsNothing(GoogleClient) Then
                    response = Await GoogleClient.RecognizeAsync(request)
                    For Each result In response.Results
                        For Each alternative In result.Alternatives
                            temptext &= alternative.Transcript & " "
                        Next
                    Next
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
            Return temptext.Trim
        End Function
        ''' <summary>
        ''' Runs the blocking Vosk calls on a worker thread. AcceptWaveform returns True at an
        ''' utterance boundary, in which case Result is used; otherwise PartialResult is used.
        ''' </summary>
        Private Async Function SpeechToTextVoskAsync(AudioData As Byte()) As Task(Of String)
            Dim temptext = ""
            Try
                ' VoskClient is a single module-wide recognizer shared by all clsSpeechRecognizer
                ' instances. Access to it is serialized through VoskLock.
                Dim jres As String = ""
                Dim jfinal As String = ""
                Await Task.Run(Sub()
                                   SyncLock VoskLock
                                       If VoskClient.AcceptWaveform(AudioData, AudioData.Length) Then
                                           jres = VoskClient.Result()
                                       Else
                                           jres = VoskClient.PartialResult()
                                       End If
                                       ' FinalResult flushes the recognizer so each call starts a
                                       ' fresh utterance.
                                       jfinal = VoskClient.FinalResult()
                                   End SyncLock
                               End Sub)
                ' Precedence: Partial, then overwritten by Text when present, then by the final
                ' text when present. A block yields whichever of these is last non-empty.
                Dim result = JsonConvert.DeserializeObject(Of clsVoskResponse)(jres)
                If result IsNot Nothing Then If result.mPartial <> "" Then temptext = result.mPartial
                If result IsNot Nothing Then If result.Text <> "" Then temptext = result.Text
                ' The FinalResult text replaces the earlier result when it is not empty.
                result = JsonConvert.DeserializeObject(Of clsVoskResponse)(jfinal)
                If result IsNot Nothing Then If result.Text <> "" Then temptext = result.Text
                Return temptext
            Catch ex As Exception
                storeException(ex)
            End Try
            Return temptext.Trim
        End Function
        ''' <summary>
        ''' Asks the SM server whether the text is a local command. It posts a JSON
        ''' clsSpeechServerMessage to SMServer on WifiPort and parses the reply as
        ''' clsSpeechTextPhrase. An empty SMServer, an error, or an unparseable reply gives the
        ''' fallback with isLocalCmd False.
        ''' </summary>
        Public Async Function AnalyseText(sender As clsSpeechRecognizer, Text As String) As Task(Of modGlobal.clsSpeechTextPhrase)
            Try
                ' Exit Try jumps past the request to the fallback return at the end.
                If SMServer.Trim = "" Then Exit Try
                Dim msg As New modGlobal.clsSpeechServerMessage With {.Host = sender.Host, .evtName = eSpeechServerEvent.AnalyseText, .evtText = Text}
                Dim json As String = JsonConvert.SerializeObject(msg)
                Dim content As New StringContent(json, System.Text.Encoding.UTF8, "application/json")
                Using client As New HttpClient()
                    Dim url As String = "http://" & SMServer & ":" & modGlobal.WifiPort.ToString()
                    Dim response As HttpResponseMessage = Await client.PostAsync(url, content)
                    If response IsNot Nothing Then
                        Dim responseJson As String = Await response.Content.ReadAsStringAsync()
                        Dim phrase = JsonConvert.DeserializeObject(Of modGlobal.clsSpeechTextPhrase)(responseJson)
                        If phrase IsNot Nothing Then Return phrase
                    End If
                End Using
            Catch ex As Exception
                storeException(ex)
            End Try
            Return New modGlobal.clsSpeechTextPhrase With {.isLocalCmd = False}
        End Function
    End Class

#Region "Vosk"
    ''' <summary>
    ''' Builds module-wide state once: the Google client, the shared Vosk recognizer, an empty
    ''' recognizer list, the voice list and the audio filter. Each stage has its own Try, so a
    ''' failure in one still lets the later stages run.
    ''' </summary>
    Friend Sub initSpeechRecognizer(ByVal modelPath As String, ByVal speakerPath As String)
        Try
            ' The environment variable must be set before SpeechClient.Create, which reads
            ' application default credentials from it.
            System.Environment.SetEnvironmentVariable("GOOGLE_APPLICATION_CREDENTIALS", GoogleAuthFile)
            GoogleClient = SpeechClient.Create()
        Catch ex As Exception
            storeException(ex)
        End Try
        VoskEnabled = False
        Try
            If IO.Directory.Exists(modelPath) Then
                Dim modelSpk As New Model(modelPath)
                ' The 16000 Hz rate must match the capture format and m_SpeechConfig, or Vosk
                ' misreads the PCM stream.
                VoskClient = New Vosk.VoskRecognizer(modelSpk, 16000.0!)
                VoskClient.SetMaxAlternatives(0)
                VoskClient.SetWords(True)

                If VoskClient IsNot Nothing Then
                    ' The speaker model is optional. Recognition runs without it when the path is
                    ' empty or missing.
                    If speakerPath <> "" Then
                        If System.IO.Directory.Exists(speakerPath) Then
                            Dim speakerModelSpk As New SpkModel(speakerPath)
                            VoskClient.SetSpkModel(speakerModelSpk)
                        End If
                    End If
                End If
            Else
                storeException("Model-Verzeichnis nicht gefunden: " & modelPath)
            End If
            ' VoskEnabled stays False when the model folder is missing or construction throws,
            ' which makes AddAudioData ignore all audio.
            VoskEnabled = VoskClient IsNot Nothing
        Catch ex As Exception
            storeException(ex)
        End Try
        Try
            SpeechRecognizer = New List(Of clsSpeechRecognizer)
        Catch ex As Exception
            storeException(ex)
        End Try

        Try
            RingToneMediaPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "Media")
            ' The voice list is rebuilt from scratch: local System.Speech voices first (marked
            ' isLocal, with no natural sample rate), then German Google voices whose names
            ' isNewSpeaker accepts.
            modAudioTools.VoiceSpeaker.Clear()
            Using synth As SpeechSynthesizer = New SpeechSynthesizer()
                For Each voice As InstalledVoice In synth.GetInstalledVoices()
                    modAudioTools.VoiceSpeaker.Add(New clVoiceSpeaker With {
                        .isLocal = True,
                        .Name = voice.VoiceInfo.Name,
                        .Description = voice.VoiceInfo.Description,
                        .LanguageCode = voice.VoiceInfo.Culture.Name,
                        .NaturalSampleRateHertz = 0,
                        .SsmlGender = SsmlVoiceGender.Neutral})
                Next
            End Using
            ' Returns Nothing when the credentials file is missing or the API call fails, so the
            ' Google voices are skipped.
            Dim voices = getGoogleVoices("de-DE")
            If Not IsNothing(voices) Then
                For Each voice In voices
                    If isNewSpeaker(voice.Name) Then
                        modAudioTools.VoiceSpeaker.Add(New clVoiceSpeaker With {
                            .isLocal = False,
                            .Name = voice.Name,
                            .Description = voice.Name,
                            .LanguageCode = voice.LanguageCodes(0),
                            .NaturalSampleRateHertz = voice.NaturalSampleRateHertz,
                            .SsmlGender = voice.SsmlGender})
                    End If
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

        Try
            initAudioFilter(16000)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All handlers below may be raised from timer or task threads, so UI changes go through
    ''' frmSpeechMain.Invoke onto the form's thread.
    ''' </summary>
    Friend Sub SpeechRecognizer_HandleMicDataReceiveInfo(sender As clsSpeechRecognizer, OnOff As Boolean)
        Try
            frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showStatus(frmSpeechMain.Label1, Color.Red, OnOff)))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub SpeechRecognizer_HandleWakeWordDetect(sender As clsSpeechRecognizer, WakeWordDetect As Boolean)
        Try
            ' Sound and SM notification happen only in StartSTT. That status is set right after
            ' detection, and from the reset tick it means the timeout hit while still waiting for
            ' a command, which plays the off sound. A timeout during playback only updates the
            ' label.
            If sender.MicStatus = eMicStatus.StartSTT Then
                modAudioTools.PlayAudioWakeWordDetect(sender.SpeakerHost, WakeWordDetect)
                sendMessage2SM(New modGlobal.clsSpeechServerMessage With {.Host = sender.Host, .evtName = eSpeechServerEvent.WakeWordDetect, .evtState = WakeWordDetect})
            End If
            frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showStatus(frmSpeechMain.Label2, Color.Gold, WakeWordDetect)))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Every transcription, wake-word text, user text and spoken answer is forwarded to the SM
    ''' server and shown in the Google or Vosk panel depending on its source.
    ''' </summary>
    Friend Sub SpeechRecognizer_HandleTranscription(sender As clsSpeechRecognizer, text As String, SpeechRecognizer As eSpeechRecognizer)
        Try
            sendMessage2SM(New modGlobal.clsSpeechServerMessage With {.Host = sender.Host, .evtName = eSpeechServerEvent.Transcription, .evtText = text, .SpeechRecognizer = SpeechRecognizer})
            If SpeechRecognizer = eSpeechRecognizer.Google Then
                frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showEvent2(text)))
            Else
                frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showEvent1(text)))
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only Google runs are reported to the SM server. Vosk runs happen for every audio window and
    ''' only update the status label, yellow versus blue for Google.
    ''' </summary>
    Friend Sub SpeechRecognizer_HandleRunTranscription(sender As clsSpeechRecognizer, Transcription As Boolean, SpeechRecognizer As eSpeechRecognizer)
        Try
            If SpeechRecognizer = eSpeechRecognizer.Google Then
                sendMessage2SM(New modGlobal.clsSpeechServerMessage With {.Host = sender.Host, .evtName = eSpeechServerEvent.RunTranscription, .evtState = Transcription, .SpeechRecognizer = SpeechRecognizer})
            End If
            Dim col As Color
            If SpeechRecognizer = eSpeechRecognizer.Google Then
                col = Color.Blue
            Else
                col = Color.Yellow
            End If
            frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showStatus(frmSpeechMain.Label3, col, Transcription)))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops playback on the recognizer's speaker host and tells the SM server the speaker was
    ''' stopped.
    ''' </summary>
    Friend Sub SpeechRecognizer_HandleStopSpeaker(sender As clsSpeechRecognizer)
        Try
            sendStop2Audio(sender.SpeakerHost)
            sendMessage2SM(New modGlobal.clsSpeechServerMessage With {.Host = sender.Host, .evtName = eSpeechServerEvent.StopSpeaker, .evtState = True})
            frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showEvent1("send Speaker stop!")))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub SpeechRecognizer_HandleMicStatusChanged(sender As clsSpeechRecognizer, MicStatus As eMicStatus)
        Try
            frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.Lab_MicStatus.Text = MicStatus.ToString))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the credentials file explicitly instead of the environment variable and lists the
    ''' voices for one language code.
    ''' </summary>
    Private Function getGoogleVoices(Optional langCode As String = "de-DE") As Voice()
        Try
            If GoogleAuthFile = "" OrElse Not System.IO.File.Exists(GoogleAuthFile) Then Return Nothing
            Dim credential = Google.Apis.Auth.OAuth2.GoogleCredential.FromFile(GoogleAuthFile)
            Dim ttsClientBuilder As New Google.Cloud.TextToSpeech.V1.TextToSpeechClientBuilder() With {
                .ChannelCredentials = Grpc.Auth.GoogleGrpcCredentials.ToChannelCredentials(credential)
            }
            Dim ttsClient As TextToSpeechClient = ttsClientBuilder.Build()
            Dim response As ListVoicesResponse = ttsClient.ListVoices(New ListVoicesRequest With {
                .LanguageCode = langCode
            })
            Return response.Voices.ToArray()
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Fire-and-forget POST of an event to the SM server. The JSON is built before the SMServer
    ''' check. Failures are swallowed without storeException, so an unreachable server does not
    ''' flood the error log.
    ''' </summary>
    Private Async Sub sendMessage2SM(msg As modGlobal.clsSpeechServerMessage)
        Try
            Dim json As String = JsonConvert.SerializeObject(msg)
            Dim content As New StringContent(json, System.Text.Encoding.UTF8, "application/json")
            If SMServer.Trim = "" Then Exit Try
            Using client As New HttpClient()
                Dim url As String = "http://" & SMServer & ":" & modGlobal.WifiPort.ToString()
                Await client.PostAsync(url, content)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks the audio player on the given host to stop via GET /stopaudio. An empty host skips the
    ''' request.
    ''' </summary>
    Private Async Sub sendStop2Audio(host As String)
        Try
            If host.Trim = "" Then Exit Try
            Using client As New HttpClient()
                Await client.GetStringAsync("http://" & host & "/stopaudio")
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
End Module
