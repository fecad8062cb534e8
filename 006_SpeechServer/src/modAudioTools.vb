' Turns text messages into MP3 speech and plays or forwards audio. It also does simple sample
' processing and converts between MP3, WAV and raw 16-bit byte arrays. ExecuteAudioMessage drives
' the main path: TTS_Speak writes a temporary MP3 using either a local System.Speech voice or
' Google Cloud Text-to-Speech. The file is then played through the shared Windows Media Player or
' announced over HTTP to a remote device, and its length in seconds is returned. Speaker lookup
' reads the shared VoiceSpeaker list. AudioFreqFilter depends on AudioFilterCoefficients, which
' initAudioFilter must fill first. The Google client is cached and rebuilt when the credential
' file path changes.
Imports Google.Cloud.TextToSpeech.V1
Imports NAudio.Dsp
Imports NAudio.Lame
Imports NAudio.Utils
Imports NAudio.Wave
Imports System.IO
Imports System.Speech.Synthesis
Imports System.Text
Imports Grpc.Auth
Imports System.Security
Imports Google.Apis.Auth.OAuth2
Imports Google.Cloud.Speech.V1
Imports CommonTools.modGlobal
Imports System.Net.Http
Imports System.Net.Sockets

Module modAudioTools
    ''' <summary>
    ''' Carries one playback request through ExecuteAudioMessage and TTS_Speak; OutputFile is
    ''' overwritten with the generated MP3 path, so any value set before synthesis is replaced.
    ''' </summary>
    Public Class clAudioMessage
        ''' <summary>
        ''' Name der Ringtone-Wavedatei
        ''' </summary>
        Public Property RingTone As String = ""
        Public Property Message As String = ""
        ''' <summary>
        ''' Id eines Chatraumes
        ''' </summary>
        Public Property SourceID As Integer
        ''' <summary>
        ''' An empty value, Nothing, or text starting with "&lt;" means local playback; any other
        ''' value is used as the host part of the remote device URL in sendAudioCmd.
        ''' </summary>
        Public Property AudioDevice As String = ""
        ''' <summary>
        ''' Volume (Skala 0--5)
        ''' </summary>
        Public Property Volume As Integer = 5
        ''' <summary>
        ''' Evaluated when each message is constructed: it gives the speaker named "default", else
        ''' the first list entry, or Nothing while VoiceSpeaker is empty.
        ''' </summary>
        Public Property Speaker As clVoiceSpeaker = getSpeakerObj4Name("default", False)
        Public Property OutputFile As String = ""
    End Class
    ''' <summary>
    ''' Describes one selectable voice; isLocal decides whether TTS_Speak passes Name to
    ''' System.Speech SelectVoice or sends Name and LanguageCode to Google.
    ''' </summary>
    Friend Class clVoiceSpeaker
        Public Property Name As String = ""
        Public Property NaturalSampleRateHertz As Integer
        Public Property SsmlGender As SsmlVoiceGender = SsmlVoiceGender.Neutral
        Public Property Description As String = ""
        Public Property LanguageCode As String = "DE-de"
        Public Property isLocal As Boolean
    End Class
    ''' <summary>
    ''' One player instance is shared by the whole module, so starting a new file replaces whatever
    ''' is currently playing.
    ''' </summary>
    Private WithEvents m_Player As WMPLib.WindowsMediaPlayer = New WMPLib.WindowsMediaPlayer()

    ''' <summary>
    ''' List order matters: getSpeakerObj4Name falls back to the first entry, or the first non-local
    ''' entry, when no name matches.
    ''' </summary>
    Friend Property VoiceSpeaker As List(Of clVoiceSpeaker) = New List(Of clVoiceSpeaker)

    Public Property AudioFilterCoefficients As Double()

    ''' <summary>
    ''' Must run before AudioFreqFilter; with coefficients still Nothing, ApplyFilter throws inside
    ''' its own Try and an all-zero array comes back. Order 4 yields five coefficients.
    ''' </summary>
    Friend Sub initAudioFilter(samplingRate As Integer)
        Try
            Dim frequencyRangein As Double = 100
            Dim frequencyRangeEx As Double = 8000
            Dim filterOrder As Integer = 4

            AudioFilterCoefficients = AudioBandpassFilter(frequencyRangein, frequencyRangeEx, samplingRate, filterOrder)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns filterOrder + 1 coefficients; coefficient n sums the terms for k = 0..n, because
    ''' Math.Min(n, filterOrder) is always n here. The cutoffs are pre-warped as 2·tan(π·f/fs). For
    ''' k = 0 only the cosine factor applies: with order 4 that is 2·cos(π/8) ≈ 1.848, which is
    ''' coefficient 0.
    ''' </summary>
    Private Function AudioBandpassFilter(lowCutOffFrequency As Integer, highCutOffFrequency As Integer, samplingRate As Integer, filterOrder As Integer) As Double()
        Dim filterCoefficients(filterOrder) As Double
        Try
            Dim lowCutOff As Double = 2 * Math.Tan(Math.PI * lowCutOffFrequency / samplingRate)
            Dim highCutOff As Double = 2 * Math.Tan(Math.PI * highCutOffFrequency / samplingRate)

            Dim i As Integer = 0
            For n = 0 To filterOrder
                Dim sum = 0.0
                For k = 0 To Math.Min(n, filterOrder)
                    Dim term = 1.0

                    If k > 0 Then
                        term *= (highCutOff ^ k) + (lowCutOff ^ k)
                    End If

                    term *= 2 * Math.Cos((2 * k + 1) * Math.PI / (2 * filterOrder))

                    sum += term
                Next

                filterCoefficients(i) = sum
                i += 1
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return filterCoefficients
    End Function
    ''' <summary>
    ''' The preset zero array of the input's length is returned if ApplyFilter throws before
    ''' assigning.
    ''' </summary>
    Public Function AudioFreqFilter(data As Integer()) As Integer()
        Dim filteredSamples(data.Count - 1) As Integer
        Try
            filteredSamples = ApplyFilter(data, AudioFilterCoefficients)
        Catch ex As Exception
            storeException(ex)
        End Try
        Return filteredSamples
    End Function
    ''' <summary>
    ''' Causal FIR convolution: output i is the sum of x[i−j]·c[j] over the coefficients, limited to
    ''' j ≤ i so early samples use fewer taps. Example: c0 ≈ 1.848 and x0 = 100 give y0 = 185.
    ''' </summary>
    Private Function ApplyFilter(audioData As Integer(), filterCoefficients() As Double) As Integer()
        Dim filteredSamples(audioData.Count - 1) As Integer
        Try
            Dim i As Integer
            Dim j As Integer
            Dim sum As Integer
            For i = 0 To audioData.Count - 1
                sum = 0
                For j = 0 To Math.Min(i, filterCoefficients.Count - 1)
                    ' sum is an Integer, so each partial sum is rounded back to a whole number. A
                    ' sum outside the Integer range throws, and the catch then returns the array
                    ' filled up to that point.
                    sum += audioData(i - j) * filterCoefficients(j)
                Next
                filteredSamples(i) = sum
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return filteredSamples
    End Function
    ''' <summary>
    ''' Trailing moving average over up to three samples; the first two outputs average only the
    ''' samples seen so far.
    ''' </summary>
    Public Function deNoiseAudioData(data As Integer()) As Integer()
        Dim result(data.Count - 1) As Integer
        Try
            Dim windowSize As Integer = 3
            For i As Integer = 0 To data.Count - 1
                Dim sum As Integer = 0
                For j As Integer = Math.Max(0, i - windowSize + 1) To i
                    sum += data(j)
                Next
                ' "/" yields a Double that is rounded to even on assignment. Example: [3, 6, 9,
                ' 12] gives [3, 4 (9/2 = 4.5), 6, 9].
                result(i) = sum / Math.Min(windowSize, i + 1)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return result
    End Function

    Public Function normalizeAudioData(data As Integer()) As Integer()
        Dim result(data.Count - 1) As Integer
        Try
            ' Empty input, or all-zero input (division by zero throws), ends in the
            ' catch and returns all zeros.
            Dim maxAmplitude As Integer = data.Max(Function(x) Math.Abs(x))
            Dim targetAmplitude As Integer = Short.MaxValue
            ' The factor is truncated to an Integer and is at least 1. A peak of 1000 gives 32.767, which becomes 32.
            Dim scalingFactor As Integer = Math.Max(1, targetAmplitude \ maxAmplitude)
            ' The factor is at most Short.MaxValue \ peak, so every scaled magnitude stays at or
            ' below 32767. A peak above 32767 uses factor 1 and leaves the data unchanged.
            For i As Integer = 0 To data.Count - 1
                result(i) = data(i) * scalingFactor
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads consecutive byte pairs as 16-bit samples in the machine's byte order. The input length
    ''' must be even, because an odd trailing byte makes ToInt16 throw, and there is no Try here.
    ''' </summary>
    Public Function ConvertByteArrayToIntArray(byteArray As Byte()) As Short()
        Dim intArray As Int16() = New Short(((byteArray.Length) \ 2) - 1) {}

        For i As Integer = 0 To byteArray.Length - 1 Step 2
            intArray(i \ 2) = BitConverter.ToInt16(byteArray, i)
        Next

        Return intArray
    End Function
    ''' <summary>
    ''' Keeps only the low 16 bits of each value, low byte first. Example: 40000 (0x9C40) becomes
    ''' 0x40, 0x9C, which reads back as −25536.
    ''' </summary>
    Public Function ConvertIntArrayToByteArray(intArray As Integer()) As Byte()
        ' Jeder Wert im Int-Array wird durch 2 Bytes im Byte-Array dargestellt
        Dim byteArray As Byte() = New Byte((intArray.Length * 2) - 1) {}

        For i As Integer = 0 To intArray.Length - 1
            ' Teile den Wert in zwei Bytes auf
            byteArray(i * 2) = CType(intArray(i) And &HFF, Byte)
            byteArray(i * 2 + 1) = CType((intArray(i) >> 8) And &HFF, Byte)
        Next

        Return byteArray
    End Function
    ''' <summary>
    ''' Copies the on/off ring tone into the temp folder under the same name, overwriting older
    ''' copies, and plays that copy locally. For a remote speaker, only the file name is sent, since
    ''' sendAudioCmd puts just the name of OutputFile into the URL.
    ''' </summary>
    Friend Sub PlayAudioWakeWordDetect(Speaker As String, WakeWordDetect As Boolean)
        Try
            Dim FN As String = If(WakeWordDetect, WakeWordAudioOn, WakeWordAudioOff)
            Dim fi As String = Path.Combine(RingToneMediaPath, FN)
            Dim localFi As String = Path.Combine(System.IO.Path.GetTempPath, FN)
            System.IO.File.Copy(fi, localFi, True)
            If Speaker Is Nothing OrElse Speaker = "" Then
                PlayAudioLocal(localFi)
            Else
                Dim audioMSG As clAudioMessage = New clAudioMessage() With {.OutputFile = FN, .AudioDevice = Speaker}
                sendAudioCmd(Speaker, audioMSG)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The old output is deleted first so that File.Copy, which does not overwrite, works on the
    ''' single-input paths. If both inputs are missing, that Copy throws and the exception is
    ''' stored.
    ''' </summary>
    Friend Sub ConcatMp3(mp3File1 As String, mp3File2 As String, mp3OutFile As String)
        Try
            If System.IO.File.Exists(mp3OutFile) Then System.IO.File.Delete(mp3OutFile)
            If Not System.IO.File.Exists(mp3File1) Then
                System.IO.File.Copy(mp3File2, mp3OutFile)
                Exit Sub
            End If
            If Not System.IO.File.Exists(mp3File2) Then
                System.IO.File.Copy(mp3File1, mp3OutFile)
                Exit Sub
            End If
            Using reader = New Mp3FileReader(mp3File1, Function(f) New Msacm32.Mp3FrameDecompressor(f))
                Using reader2 = New Mp3FileReader(mp3File2, Function(f) New Msacm32.Mp3FrameDecompressor(f))
                    ' Each file is decoded completely into memory; CInt limits the decoded length
                    ' to the Integer range.
                    Dim ln = CInt(reader.Length)
                    Dim reader1Bytes As Byte() = New Byte(ln) {}
                    reader.Read(reader1Bytes, 0, ln)
                    reader.Close()
                    Dim ln1 = CInt(reader2.Length)
                    Dim reader2Bytes As Byte() = New Byte(ln1) {}
                    reader2.Read(reader2Bytes, 0, ln1)
                    reader2.Close()

                    ' Both inputs are decoded to PCM and re-encoded with the second file's format,
                    ' so the first is brought to its channel count and sample rate.
                    Dim waveFormat = reader2.WaveFormat
                    Dim first As ISampleProvider = New RawSourceWaveStream(reader1Bytes, 0, ln, reader.WaveFormat).ToSampleProvider()
                    If first.WaveFormat.Channels > waveFormat.Channels Then first = New SampleProviders.StereoToMonoSampleProvider(first)
                    If first.WaveFormat.Channels < waveFormat.Channels Then first = New SampleProviders.MonoToStereoSampleProvider(first)
                    If first.WaveFormat.SampleRate <> waveFormat.SampleRate Then first = New SampleProviders.WdlResamplingSampleProvider(first, waveFormat.SampleRate)
                    ' Converts the float samples back to 16-bit PCM, matching the decoded format
                    ' of the second file.
                    Dim first16 As New SampleProviders.SampleToWaveProvider16(first)
                    Using combinedStream = New LameMP3FileWriter(mp3OutFile, waveFormat, LAMEPreset.V1)
                        ' Each read fills up to about one second of audio. The loop ends after a
                        ' Read returns 0, and writing that final zero count adds nothing.
                        Dim buffer(waveFormat.AverageBytesPerSecond) As Byte, count As Integer
                        Do
                            count = first16.Read(buffer, 0, buffer.Length)
                            combinedStream.Write(buffer, 0, count)
                        Loop While count > 0
                        ' The second file's PCM bytes go in unchanged, which works because the
                        ' encoder was created with that file's own format.
                        combinedStream.Write(reader2Bytes, 0, ln1)
                        combinedStream.Flush()
                        combinedStream.Close()
                    End Using

                End Using
            End Using

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the whole WAV body into memory and hands it to LAME with the WAV's own format;
    ''' failures are stored and leave any partial MP3 in place.
    ''' </summary>
    Friend Sub ConvertWavToMp3(wavFile As String, mp3File As String)
        Try
            Using reader = New NAudio.Wave.WaveFileReader(wavFile)
                Using mp3 = New LameMP3FileWriter(mp3File, reader.WaveFormat, LAMEPreset.V1)
                    Dim ln = CInt(reader.Length)
                    Dim readerBytes As Byte() = New Byte(ln) {}
                    reader.Read(readerBytes, 0, ln)
                    reader.Close()

                    mp3.Write(readerBytes, 0, ln)
                    mp3.Flush()
                    mp3.Close()
                End Using
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' This returns the decoded PCM bytes with the WAV header written into ms.
    ''' </summary>
    Friend Function ConvertMp3ToWav(mp3File As String) As Byte()
        Try
            Dim ms = New System.IO.MemoryStream()
            Using reader = New Mp3FileReader(mp3File, Function(f) New Msacm32.Mp3FrameDecompressor(f))
                ' The writer puts the WAV header into ms. Close fills in the header's size fields
                ' and closes ms as well, but MemoryStream still allows ToArray afterwards. Nothing
                ' is returned on failure.
                Dim waveFileWriter = New WaveFileWriter(ms, New NAudio.Wave.WaveFormat(reader.Mp3WaveFormat.SampleRate, 16, reader.Mp3WaveFormat.Channels))
                Dim ln = CInt(reader.Length)
                Dim readerBytes As Byte() = New Byte(ln) {}
                reader.Read(readerBytes, 0, ln)
                waveFileWriter.Write(readerBytes, 0, ln)
                waveFileWriter.Flush()
                waveFileWriter.Close()
                Return ms.ToArray()
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' A file that doesn't exist is silently ignored; otherwise the shared player switches to it at
    ''' once.
    ''' </summary>
    Friend Sub PlayAudioLocal(file As String)
        Try
            If FileIO.FileSystem.FileExists(file) Then
                m_Player.URL = file
                m_Player.controls.play()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub WMP_PlayStateChange(NewState As Integer)
        Try
            Select Case NewState
                Case WMPLib.WMPPlayState.wmppsPlaying


                Case WMPLib.WMPPlayState.wmppsStopped


                Case WMPLib.WMPPlayState.wmppsMediaEnded


                Case WMPLib.WMPPlayState.wmppsReady


            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses exact string equality against every registered name; an exception while scanning also
    ''' ends in True.
    ''' </summary>
    Friend Function isNewSpeaker(name As String) As Boolean
        Try
            For Each obj In VoiceSpeaker
                If obj.Name = name Then Return False
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Lookup order is: exact name match, then the first non-local voice when useGoogle is set,
    ''' otherwise the first entry. Example: with [local "A", Google "B"] and name "default",
    ''' useGoogle True gives B and False gives A. It returns Nothing for an empty list, or when
    ''' useGoogle is set and only local voices exist.
    ''' </summary>
    Friend Function getSpeakerObj4Name(name As String, useGoogle As Boolean) As clVoiceSpeaker
        Try
            For Each obj In VoiceSpeaker
                If obj.Name = name Then Return obj
            Next
            If VoiceSpeaker.Count > 0 Then
                If useGoogle Then
                    For Each obj In VoiceSpeaker
                        If obj.isLocal = False Then Return obj
                    Next
                Else
                    Return VoiceSpeaker.First
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Rounds up to whole seconds via TagLib, so a 2.1-second clip gives 3; a missing or unreadable
    ''' file gives 0.
    ''' </summary>
    Public Function getAudioDuration(file As String) As Integer
        Try
            If System.IO.File.Exists(file) Then
                Using existingReader As TagLib.File = TagLib.File.Create(file)
                    Return Math.Ceiling(existingReader.Properties.Duration.TotalSeconds)
                End Using
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' The Static counter persists across calls within the process, naming files MicData001.wav,
    ''' MicData002.wav and so on. It restarts at 0 on each run, so older files are overwritten by
    ''' FileMode.Create.
    ''' </summary>
    Public Sub WriteWavFile(AudioData As Byte())
        Static fileCounter As Integer = 0
        Dim tempDir As String = Path.GetTempPath()
        fileCounter += 1
        Dim filePath As String = Path.Combine(tempDir, "MicData" & Format(fileCounter, "000") & ".wav")
        WriteWavFile(AudioData, filePath)
    End Sub
    ''' <summary>
    ''' The header always states 16 kHz, 16-bit mono, whatever the bytes hold. There is no Try, so
    ''' I/O errors reach the caller.
    ''' </summary>
    Public Sub WriteWavFile(AudioData As Byte(), filePath As String)
        Dim header As Byte() = CreateWavHeader(AudioData.Length, 16000, 16, 1)
        Using fileStream As New FileStream(filePath, FileMode.Create)
            fileStream.Write(header, 0, header.Length)
            fileStream.Write(AudioData, 0, AudioData.Length)
        End Using
    End Sub
    ''' <summary>
    ''' Builds the 44-byte canonical PCM WAV header. Example: 32000 data bytes at 16000 Hz, 16-bit
    ''' mono give a RIFF size of 32036, a byte rate of 32000 and a block align of 2.
    ''' </summary>
    Public Function CreateWavHeader(dataLength As Integer, sampleRate As Integer, bitsPerSample As Short, channelCount As Short) As Byte()
        Dim headerSize As Integer = 44
        Dim fileSize As Integer = dataLength + headerSize - 8
        Dim header(headerSize - 1) As Byte
        Dim utf8 As New UTF8Encoding()
        ' Floating division converted back to Short: 16 bits gives 2 bytes per sample.
        Dim bytesPerSample As Short = bitsPerSample / 8
        Array.Copy(utf8.GetBytes("RIFF"), 0, header, 0, 4)
        Array.Copy(BitConverter.GetBytes(fileSize), 0, header, 4, 4)
        Array.Copy(utf8.GetBytes("WAVE"), 0, header, 8, 4)
        Array.Copy(utf8.GetBytes("fmt "), 0, header, 12, 4)
        ' fmt chunk length 16 followed by format tag 1, the values for uncompressed PCM.
        Array.Copy(BitConverter.GetBytes(16), 0, header, 16, 4)
        Array.Copy(BitConverter.GetBytes(CShort(1)), 0, header, 20, 2)
        Array.Copy(BitConverter.GetBytes(channelCount), 0, header, 22, 2)
        Array.Copy(BitConverter.GetBytes(sampleRate), 0, header, 24, 4)
        Array.Copy(BitConverter.GetBytes(sampleRate * channelCount * bytesPerSample), 0, header, 28, 4)
        ' Short times Short stays a Short, so GetBytes yields exactly the two bytes this field
        ' needs.
        Array.Copy(BitConverter.GetBytes(channelCount * bytesPerSample), 0, header, 32, 2)
        Array.Copy(BitConverter.GetBytes(bitsPerSample), 0, header, 34, 2)
        Array.Copy(utf8.GetBytes("data"), 0, header, 36, 4)
        Array.Copy(BitConverter.GetBytes(dataLength), 0, header, 40, 4)
        Return header
    End Function
    ''' <summary>
    ''' An empty message returns 0 without synthesis. sendAudioCmd is an Async Sub and is not
    ''' awaited, so the duration returns before the remote device has been contacted. A failed
    ''' synthesis leaves OutputFile empty, which skips local playback and gives duration 0.
    ''' </summary>
    Friend Async Function ExecuteAudioMessage(AudioMsg As clAudioMessage) As Task(Of Integer)
        Try
            If AudioMsg.Message = "" Then Return 0
            AudioMsg.OutputFile = Await TTS_Speak(AudioMsg)
            If Not AudioMsg.AudioDevice Is Nothing AndAlso Not AudioMsg.AudioDevice = "" AndAlso Not AudioMsg.AudioDevice.StartsWith("<") Then
                sendAudioCmd(AudioMsg.AudioDevice, AudioMsg)
            Else
                PlayAudioLocal(AudioMsg.OutputFile)
            End If
            Return getAudioDuration(AudioMsg.OutputFile)
        Catch ex As Exception
            storeException(ex)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Only the file name is appended to this computer's base URL, so the remote device fetches the
    ''' audio back from this host. Volume and SourceID travel as plain query values.
    ''' </summary>
    Private Async Sub sendAudioCmd(Speaker As String, AudioMsg As clAudioMessage)
        Try
            Dim OutFile As String
            Dim url = HTTPProtocol + "://" + My.Computer.Name + ":" + HTTPPort.ToString + "/"
            Dim OutFile1 As String = Path.GetFileName(AudioMsg.OutputFile)
            Using client = New HttpClient()
                OutFile = Await client.GetStringAsync(HTTPProtocol + "://" + Speaker + "/?Voiceurl=" & url & OutFile1 + "&VoiceVolume=" + AudioMsg.Volume.ToString + "&SourceID=" + AudioMsg.SourceID.ToString)
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the target with exclusive access. Write errors are stored, not rethrown, so
    ''' TTS_Speak still returns the path.
    ''' </summary>
    Friend Async Function WriteAudioDataToFile(audioData As Byte(), file As String) As Task
        Try
            Using fileStream = New FileStream(file, FileMode.Create, FileAccess.Write, FileShare.None, 4096, useAsync:=True)
                Await fileStream.WriteAsync(audioData, 0, audioData.Count)
            End Using
            Return
        Catch ex As Exception
            storeException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Cached Google client; m_TtsAuthFile records which credential file built it, so a changed
    ''' GoogleAuthFile forces a rebuild.
    ''' </summary>
    Private m_TtsClient As TextToSpeechClient
    Private m_TtsAuthFile As String = ""
    ''' <summary>
    ''' The output name depends only on SourceID, so a new message for the same source deletes and
    ''' replaces the previous file. Every failure path returns "".
    ''' </summary>
    Friend Async Function TTS_Speak(AudioMsg As clAudioMessage) As Task(Of String)
        Try
            Dim localDir = System.IO.Path.GetTempPath()
            Dim localfile = System.IO.Path.Combine(localDir, "audioMessage" + AudioMsg.SourceID.ToString + ".mp3")
            If FileIO.FileSystem.FileExists(localfile) Then FileIO.FileSystem.DeleteFile(localfile)
            ' If the Google fallback also finds no speaker, the next line throws and the catch
            ' returns "".
            If AudioMsg.Speaker Is Nothing Then AudioMsg.Speaker = getSpeakerObj4Name("default", True)
            If AudioMsg.Speaker.isLocal Then
                ' Local voices render into one fixed temporary WAV, which is converted to MP3 and
                ' then deleted.
                Dim wavFile As String = System.IO.Path.Combine(localDir, "audioFile.wav")
                If System.IO.File.Exists(wavFile) Then System.IO.File.Delete(wavFile)
                Using synthesizer = New SpeechSynthesizer()
                    synthesizer.SelectVoice(AudioMsg.Speaker.Name)
                    synthesizer.SetOutputToWaveFile(wavFile)
                    synthesizer.Speak(AudioMsg.Message)
                End Using
                ConvertWavToMp3(wavFile, localfile)
                If System.IO.File.Exists(wavFile) Then System.IO.File.Delete(wavFile)
                Return localfile
            End If
            ' A missing credential file is recorded as an exception whose Source carries the
            ' message; no Google call is attempted.
            If GoogleAuthFile = "" OrElse System.IO.File.Exists(GoogleAuthFile) = False Then
                Dim ex = New Exception()
                ex.Source = "GoogleAuthFile """ + GoogleAuthFile + """ nicht gefunden!"
                storeException(ex)
                Return ""
            End If
            If m_TtsClient Is Nothing OrElse m_TtsAuthFile <> GoogleAuthFile Then
                Dim credential = GoogleCredential.FromFile(GoogleAuthFile)
                Dim clientBuilder As TextToSpeechClientBuilder = New TextToSpeechClientBuilder With
                    {
                        .ChannelCredentials = GoogleGrpcCredentials.ToChannelCredentials(credential)
                    }
                m_TtsClient = clientBuilder.Build()
                m_TtsAuthFile = GoogleAuthFile
            End If
            Dim input As SynthesisInput = New SynthesisInput With
                {
                    .Text = AudioMsg.Message
                }
            Dim voiceSelection As VoiceSelectionParams = New VoiceSelectionParams With
                {
                    .Name = AudioMsg.Speaker.Name,
                    .LanguageCode = AudioMsg.Speaker.LanguageCode,
                    .SsmlGender = SsmlVoiceGender.Female
                }
            ' MP3 encoding matches the .mp3 file name; a speaking rate of 1.1 is slightly faster
            ' than the default of 1.0.
            Dim audioConfig As AudioConfig = New AudioConfig With
                {
                    .AudioEncoding = AudioEncoding.Mp3,
                    .Pitch = 0,
                    .SpeakingRate = 1.1
                }
            Dim response As SynthesizeSpeechResponse = Await m_TtsClient.SynthesizeSpeechAsync(New SynthesizeSpeechRequest With
                {
                    .Input = input,
                    .Voice = voiceSelection,
                    .AudioConfig = audioConfig
                })
            ' The write is awaited so the file exists before its path is returned.
            Await WriteAudioDataToFile(response.AudioContent.ToByteArray(), localfile)
            Return localfile
        Catch ex As Exception
            storeException(ex)
        End Try
        Return ""
    End Function

End Module
