' Turns a text message with placeholders into spoken MP3 audio and plays it. ConvertSpecialString
' fills the placeholders from sensor, actor, window, light, heating and weather state, and then
' PrepareTTSText rewrites units, money and decimal numbers into spoken German. TTS_Speak
' synthesizes the text either with an installed Windows voice, whose WAV output is converted to
' MP3, or with Google Text-to-Speech. ExecuteAudioMessage puts a ring tone in front of that speech
' with ConcatMp3, measures the result with TagLib and hands it to the shared player.
' initVoiceAudio must run first, because it sets the ring-tone folder, the placeholder list, the
' player and the voice list that getSpeakerObj4Name falls back on. Most failures go to
' storeException and come back as an empty string, zero or Nothing instead of an exception.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Google.Apis.Auth.OAuth2
Imports Google.Cloud.TextToSpeech.V1
Imports Grpc.Auth
Imports Grpc.Core
Imports NAudio.Lame
Imports NAudio.Wave
Imports System.Speech.Synthesis

Public Module clsAudioTools

    ''' <summary>
    ''' Pairs a placeholder token, such as %Time%, with a human-readable description. initVoiceAudio
    ''' fills Voice_SpecialString with these entries so that the placeholders can be listed.
    ''' </summary>
    Public Class clSpecialString
        Public Property Variable As String
        Public Property Description As String

        Public Sub New(Variable As String, Description As String)
            Me.Variable = Variable
            Me.Description = Description
        End Sub

        ''' <summary>
        ''' Builds a two-column row: the token goes in the main column and the description goes in
        ''' the first sub-item.
        ''' </summary>
        Public Function getListViewItem() As ListViewItem
            Dim item As New ListViewItem(Variable)
            item.SubItems.Add(Description)
            Return item
        End Function

    End Class

    ''' <summary>
    ''' One selectable voice from either engine. initVoiceSpeaker fills it from a Windows VoiceInfo
    ''' or from a Google Voice, and TTS_Speak reads Name, LanguageCode and isLocal to decide how to
    ''' synthesize.
    ''' </summary>
    Public Class clVoice
        Public Property Name As String = ""
        Public Property NaturalSampleRateHertz As Integer = 0
        Public Property SsmlGender As SsmlVoiceGender = SsmlVoiceGender.Neutral
        Public Property Description As String = ""
        Public Property LanguageCode As String = ""
        ''' <summary>
        ''' True selects the Windows SpeechSynthesizer path in TTS_Speak and False selects the
        ''' Google path. Local voices keep NaturalSampleRateHertz at 0 and the gender at Neutral.
        ''' </summary>
        Public Property isLocal As Boolean = True

    End Class

    ''' <summary>
    ''' Volume, pitch and rate for a message. Each setter replaces a value that isinLimit rejects
    ''' with that setting's default instead of clamping it to the nearest bound.
    ''' </summary>
    Public Class clVoiceSettings

        ''' <summary>
        ''' The volume is not sent to either synthesizer; ExecuteAudioMessage applies it to the
        ''' player.
        ''' </summary>
        Public Const m_VolumeMin As Integer = 0
        Public Const m_VolumeDef As Integer = 20
        Public Const m_VolumeMax As Integer = 100

        Private Property m_Volume As Integer = m_VolumeDef

        ''' <summary>
        ''' TTS_Speak passes Pitch and Rate to the Google AudioConfig; the Windows path ignores
        ''' both.
        ''' </summary>
        Public Const m_PitchMin As Integer = -20
        Public Const m_PitchDef As Integer = 0
        Public Const m_PitchMax As Integer = 20

        Private Property m_Pitch As Integer = m_PitchDef

        Public Const m_RateMin As Single = 0.25
        Public Const m_RateDef As Single = 1
        Public Const m_RateMax As Single = 4

        Private Property m_Rate As Single = m_RateDef

        ''' <summary>
        ''' Stored as given, with no check against the voice list.
        ''' </summary>
        Private Property m_Speaker As String = "default"

        Public Property Volume As Integer
            Get
                Return m_Volume
            End Get
            Set(value As Integer)
                ' If isinLimit rejects 150, the stored volume becomes 20 (the default), not 100.
                m_Volume = If(isinLimit(value, m_VolumeMin, m_VolumeMax), value, m_VolumeDef)
            End Set
        End Property

        Public Property Speaker As String
            Get
                Return m_Speaker
            End Get
            Set(value As String)
                m_Speaker = value
            End Set
        End Property

        Public Property Pitch As Integer
            Get
                Return m_Pitch
            End Get
            Set(value As Integer)
                ' A rejected pitch such as -25 is stored as 0, not -20.
                m_Pitch = If(isinLimit(value, m_PitchMin, m_PitchMax), value, m_PitchDef)
            End Set
        End Property

        Public Property Rate As Single
            Get
                Return m_Rate
            End Get
            Set(value As Single)
                ' A rejected rate such as 0.1 is stored as 1, not 0.25.
                m_Rate = If(isinLimit(value, m_RateMin, m_RateMax), value, m_RateDef)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Replaced as a whole by initVoiceAudio; getSpeakerObj4Name searches it and falls back to its
    ''' first entry.
    ''' </summary>
    Friend Property VoiceSpeaker As New List(Of clVoice)
    ''' <summary>
    ''' Cleared and refilled on each call to initVoiceAudio, so repeated initialization does not
    ''' create duplicates.
    ''' </summary>
    Public Property Voice_SpecialString As New List(Of clSpecialString)
    ''' <summary>
    ''' Created in initVoiceAudio and used by ExecuteAudioMessage for every playback.
    ''' </summary>
    Private WithEvents m_Player As clsAudioPlayer

    ''' <summary>
    ''' Attached in initVoiceAudio. When playback ends, it unhooks itself before disposing the
    ''' player, so a later event on the same instance does not run this handler again.
    ''' </summary>
    Private Sub m_player_PlaybackFinished()
        RemoveHandler m_Player.PlaybackFinished, AddressOf m_player_PlaybackFinished
        m_Player.Dispose()
    End Sub

    ''' <summary>
    ''' Formats a measured value for speech. Whole numbers come back without decimals. Other values
    ''' are rounded according to their size and the decimal point is spoken as "komma". On error it
    ''' returns an empty string.
    ''' </summary>
    Function formatSpeechTextValue(value As Single) As String
        Try
            ' 21.0 takes this branch and comes back as "21".
            If value = Math.Floor(value) Then
                Return Math.Round(value).ToString()
            Else

                Dim culture As CultureInfo = CultureInfo.InvariantCulture
                Dim formatString As String

                ' The precision falls as the magnitude grows: 0.456 gives "0.46", 3.14 gives "3.1"
                ' and 12.7 gives "13". The invariant culture makes the separator a dot, so the
                ' Replace below always finds it.
                Select Case True
                    Case Math.Abs(value) = Math.Floor(Math.Abs(value))
                        formatString = "0"
                    Case Math.Abs(value) < 1
                        formatString = "0.00"
                    Case Math.Abs(value) < 10
                        formatString = "0.0"
                    Case Else
                        formatString = "0"
                End Select
                ' 3.14 becomes "3 komma 1", and -0.5 becomes "-0 komma 50".
                Return value.ToString(formatString, culture).Replace(".", " komma ")
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Rewrites numbers with units, money amounts and decimal numbers into words that a German
    ''' voice reads correctly. The passes run in a fixed order, units first and plain decimals last,
    ''' and each pass works on the output of the one before. On error, the text as far as it had
    ''' been rewritten is returned.
    ''' </summary>
    Public Function PrepareTTSText(text As String) As String
        Dim newText = text

        Try
            ' Sorting by key length makes "kWh" match before "kW", "km/h" before "km", and "ml"
            ' and "kg" before "l" and "g"; otherwise "5 kWh" would turn into "5 Kilowatth".
            Dim unitMap As New Dictionary(Of String, String) From {
            {"kWh", "Kilowattstunden"},
            {"kW", "Kilowatt"},
            {"km/h", "Kilometer pro Stunde"},
            {"km", "Kilometer"},
            {"m²", "Quadratmeter"},
            {"m³", "Kubikmeter"},
            {"°C", "Grad Celsius"},
            {"kg", "Kilogramm"},
            {"g", "Gramm"},
            {"l", "Liter"},
            {"ml", "Milliliter"}
        }

            ' Längste Schlüssel zuerst verarbeiten
            For Each pair In unitMap.OrderByDescending(Function(x) x.Key.Length)
                ' Captures a number, with an optional comma or dot fraction, followed by optional
                ' spaces and the unit. The negative lookahead stops "5 km" from matching inside "5
                ' kmh". For example, "2,5km" becomes "2,5 Kilometer", and a later pass turns the
                ' comma into "komma".
                Dim pattern = "(\d+(?:[.,]\d+)?)\s*" & Regex.Escape(pair.Key) & "(?!\w)"
                newText = Regex.Replace(newText, pattern, "$1 " & pair.Value)
            Next

            ' Amounts with a fraction and a currency are spoken as euros plus cents: "3,50 €"
            ' becomes "3 Euro 50". The dot variant treats "3.50 €" the same way.
            newText = Regex.Replace(newText, "(\d+),(\d+)\s*(Euro|€)", Function(m)
                                                                           Return ConvertMoneyToSpeech(m.Groups(1).Value, m.Groups(2).Value)
                                                                       End Function)

            newText = Regex.Replace(newText, "(\d+)\.(\d+)\s*(Euro|€)", Function(m)
                                                                           Return ConvertMoneyToSpeech(m.Groups(1).Value, m.Groups(2).Value)
                                                                       End Function)
            ' Without a space before the currency the number and sign are glued together, so a
            ' space is appended to keep the following word apart.
            newText = Regex.Replace(newText, "(\d+),(\d+)(Euro|€)", Function(m)
                                                                        Return ConvertMoneyToSpeech(m.Groups(1).Value, m.Groups(2).Value) & " "
                                                                    End Function)
            newText = Regex.Replace(newText, "(\d+)\.(\d+)(Euro|€)", Function(m)
                                                                        Return ConvertMoneyToSpeech(m.Groups(1).Value, m.Groups(2).Value) & " "
                                                                    End Function)

            ' A decimal followed by a word, which includes units already expanded above, keeps its
            ' word: "1,5 Kilogramm" becomes "1 komma 5 Kilogramm".
            newText = Regex.Replace(newText, "(\d+),(\d+)(\s+[A-Za-zäöüÄÖÜß]+)", Function(m) m.Groups(1).Value & " komma " & m.Groups(2).Value & m.Groups(3).Value)
            newText = Regex.Replace(newText, "(\d+)\.(\d+)(\s+[A-Za-zäöüÄÖÜß]+)", Function(m) m.Groups(1).Value & " komma " & m.Groups(2).Value & m.Groups(3).Value)

            ' Komma ohne Leerzeichen
            newText = Regex.Replace(newText, "(\d+),(\d+)", Function(m) m.Groups(1).Value & " komma " & m.Groups(2).Value)

            ' Punkt ohne Leerzeichen (Annahme: Dezimalpunkt)
            newText = Regex.Replace(newText, "(\d+)\.(\d+)", Function(m) m.Groups(1).Value & " komma " & m.Groups(2).Value)

            ' Eurozeichen ersetzen
            newText = newText.Replace("€", "Euro")

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return newText
    End Function

    ''' <summary>
    ''' Builds the spoken money form from the euro and cent digits. The cent part is spoken as a
    ''' plain number and omitted when it is zero. On a parse error it returns an empty string.
    ''' </summary>
    Private Function ConvertMoneyToSpeech(euros As String, cents As String) As String
        Try
            ' Pads to two digits and cuts off the rest: "5" becomes "50", "999" becomes "99", and
            ' "05" becomes 5, giving "3 Euro 5".
            cents = cents.PadRight(2, "0"c).Substring(0, 2) ' 2-stellig max.
            Dim centValue As Integer = Integer.Parse(cents)

            If centValue = 0 Then
                Return euros & " Euro"
            Else
                Return euros & " Euro " & centValue.ToString()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Replaces the key in place through ByRef. The ordinal case-insensitive IndexOf only decides
    ''' whether Replace runs at all.
    ''' </summary>
    Private Sub replaceKey(ByRef txt As String, key As String, replacement As String)
        If txt.IndexOf(key, StringComparison.OrdinalIgnoreCase) >= 0 Then
            txt = Replace(txt, key, replacement)
        End If
    End Sub

    ''' <summary>
    ''' Builds a German sentence naming the entries of FensterPar whose Closed flag is False, with
    ''' one sentence form each for none, one and several. On error it returns whatever had been
    ''' built.
    ''' </summary>
    Function getOpenWindowList() As String
        Dim txt As String = ""
        Try
            Dim wList As New List(Of String)
            For Each f In FensterPar
                If f.Closed = False Then wList.Add(f.Name)
            Next
            Select Case wList.Count
                Case 0
                    txt = "Es sind keine Fenster geöffnet."

                Case 1
                    txt = $"Das Fenster {wList.First()} ist offen. "

                Case Else
                    txt = "Folgende Fenster sind geöffnet: "

                    ' All names but the last are joined with commas, and the last is added after
                    ' "und": A, B and C give "A, B,  und C. ".
                    For i As Integer = 0 To wList.Count - 2
                        txt &= wList(i) & ", "
                    Next

                    txt &= $" und {wList.Last()}. "
            End Select

            ' A window named "Fenster Küche" would produce "Das Fenster Fenster Küche ist offen";
            ' this collapses the doubled word.
            replaceKey(txt, "Fenster Fenster", "Fenster")

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Same sentence building as getOpenWindowList, but over the entries of LichtPar whose OnOff
    ''' flag is True.
    ''' </summary>
    Function getLightOnList() As String
        Dim txt As String = ""
        Try
            Dim lList As New List(Of String)
            For Each f In LichtPar
                If f.OnOff = True Then lList.Add(f.Name)
            Next
            Select Case lList.Count
                Case 0
                    txt = "Es sind keine Lichter eingeschaltet. "

                Case 1
                    txt = $"Das Licht {lList.First()} ist eingeschaltet. "

                Case Else
                    txt = "Folgende Lichter sind eingeschaltet: "

                    For i As Integer = 0 To lList.Count - 2
                        txt &= lList(i) & ", "
                    Next

                    txt &= $" und {lList.Last()}. "
            End Select
            ' Collapses "Licht Licht" when a light's name itself begins with "Licht".
            replaceKey(txt, "Licht Licht", "Licht")

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Chooses a greeting from the current hour in four bands: 5–10, 11–17, 18–21, and everything
    ''' else, so that 22:30 and 03:00 both give "Gute Nacht.".
    ''' </summary>
    Private Function getDayGreeting() As String
        Try
            Dim hour As Integer = Now.Hour

            If hour >= 5 AndAlso hour <= 10 Then
                Return "Guten Morgen."
            ElseIf hour >= 11 AndAlso hour <= 17 Then
                Return "Schönen Tag."
            ElseIf hour >= 18 AndAlso hour <= 21 Then
                Return "Schönen Abend."
            Else
                Return "Gute Nacht."
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Looks up an installed Windows voice by exact, case-sensitive name. It creates a new
    ''' SpeechSynthesizer on each call and returns Nothing when no voice matches or the lookup
    ''' fails.
    ''' </summary>
    Private Function getVoice4Name(name As String) As VoiceInfo
        Try

            Dim voices = New SpeechSynthesizer().GetInstalledVoices().Select(Function(iv) iv.VoiceInfo)
            For Each v As VoiceInfo In voices
                If v.Name = name Then
                    Return v
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one MP3 that plays the first file and then the second. Both files are decoded to PCM,
    ''' the first is adapted to the second's format, and everything is re-encoded with LAME. When
    ''' one input is missing, the other is copied unchanged.
    ''' </summary>
    Private Sub ConcatMp3(mp3File1 As String, mp3File2 As String, mp3OutFile As String)

        Try
            ' The output is removed first because File.Copy below does not overwrite.
            If File.Exists(mp3OutFile) Then File.Delete(mp3OutFile)

            ' ExecuteAudioMessage passes "" as the second file for an empty message, so only the
            ' ring tone is copied. If both inputs are missing, File.Copy throws and the error goes
            ' to storeException.
            If Not File.Exists(mp3File1) Then
                File.Copy(mp3File2, mp3OutFile)
                Return
            End If

            If Not File.Exists(mp3File2) Then
                File.Copy(mp3File1, mp3OutFile)
                Return
            End If

            ' 1. Öffne beide MP3-Dateien als MP3FileReader und lese sie ein
            Using reader1 As New Mp3FileReader(mp3File1, Function(f) New Msacm32.Mp3FrameDecompressor(f))
                Using reader2 As New Mp3FileReader(mp3File2, Function(f) New Msacm32.Mp3FrameDecompressor(f))

                    ' Mp3FileReader.Read returns decoded PCM, not MP3 frames, so these buffers
                    ' hold raw samples. The length is cast to Integer, which limits each decoded
                    ' stream to Integer.MaxValue bytes.
                    Dim fileLength1 As Integer = CInt(reader1.Length)
                    Dim mp3Data1(fileLength1) As Byte
                    reader1.Read(mp3Data1, 0, fileLength1)
                    reader1.Close()

                    Dim fileLength2 As Integer = CInt(reader2.Length)
                    Dim mp3Data2(fileLength2) As Byte
                    reader2.Read(mp3Data2, 0, fileLength2)
                    reader2.Close()

                    ' The encoder takes the second file's format for both streams, so the ringtone
                    ' is first brought to the speech file's channel count and sample rate.
                    Dim softFormat As WaveFormat = reader2.WaveFormat
                    ' The decoded ring tone is wrapped as a float sample stream so that the NAudio
                    ' channel and resampling providers can adapt it. SampleToWaveProvider16 then
                    ' turns it back into 16-bit PCM to match the speech data.
                    Dim ringTone As ISampleProvider = New RawSourceWaveStream(mp3Data1, 0, fileLength1, reader1.WaveFormat).ToSampleProvider()
                    If ringTone.WaveFormat.Channels > softFormat.Channels Then ringTone = New SampleProviders.StereoToMonoSampleProvider(ringTone)
                    If ringTone.WaveFormat.Channels < softFormat.Channels Then ringTone = New SampleProviders.MonoToStereoSampleProvider(ringTone)
                    If ringTone.WaveFormat.SampleRate <> softFormat.SampleRate Then ringTone = New SampleProviders.WdlResamplingSampleProvider(ringTone, softFormat.SampleRate)
                    Dim ringTone16 As New SampleProviders.SampleToWaveProvider16(ringTone)

                    Using mp3Combine As New LameMP3FileWriter(mp3OutFile, softFormat, LAMEPreset.V1)
                        ' The buffer holds one second of audio in the output format. The loop ends
                        ' after a read returns 0, and writing 0 bytes on that last pass adds
                        ' nothing.
                        Dim buffer(softFormat.AverageBytesPerSecond) As Byte, count As Integer
                        Do
                            count = ringTone16.Read(buffer, 0, buffer.Length)
                            mp3Combine.Write(buffer, 0, count)
                        Loop While count > 0
                        ' The decoded speech is already in softFormat, so it is appended directly
                        ' after the ring tone.
                        mp3Combine.Write(mp3Data2, 0, fileLength2)

                        mp3Combine.Flush()
                        mp3Combine.Close()

                    End Using
                End Using
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Encodes a WAV file to MP3 at LAME preset V1, keeping the WAV's format. The whole sample data
    ''' is read into memory first.
    ''' </summary>
    Private Sub ConvertWavToMp3(wavFile As String, mp3File As String)
        Try
            Using reader As New WaveFileReader(wavFile)
                Using Writer As New LameMP3FileWriter(mp3File, reader.WaveFormat, LAMEPreset.V1)

                    ' Length here is the byte count of the sample data, not of the whole file, so
                    ' the array holds just the audio.
                    Dim fileLength As Integer = CInt(reader.Length)
                    Dim mp3FileData(fileLength) As Byte
                    reader.Read(mp3FileData, 0, fileLength)
                    reader.Close()

                    Writer.Write(mp3FileData, 0, fileLength)
                    Writer.Flush()
                    Writer.Close()

                End Using
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a WAV image in memory with 16-bit samples at the MP3's sample rate and channel
    ''' count, or Nothing on error.
    ''' </summary>
    Private Function ConvertMp3ToWav(mp3File As String) As Byte()
        Try
            Dim ms As New MemoryStream()
            Using reader As New Mp3FileReader(mp3File, Function(f) New Msacm32.Mp3FrameDecompressor(f))
                Dim writer As New WaveFileWriter(ms, New WaveFormat(reader.Mp3WaveFormat.SampleRate, 16, reader.Mp3WaveFormat.Channels))

                Dim fileLength As Integer = CInt(reader.Length)
                Dim mp3FileData(fileLength) As Byte
                writer.Write(mp3FileData, 0, fileLength)
                writer.Flush()
                writer.Close()
                Return ms.ToArray()

            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the voice whose Name matches exactly. Otherwise it returns the first entry of
    ''' VoiceSpeaker as the default, and Nothing if the list is empty.
    ''' </summary>
    Friend Function getSpeakerObj4Name(name As String) As clVoice
        Try
            For Each v As clVoice In VoiceSpeaker
                If v.Name = name Then
                    Return v
                End If
            Next
            ' Because initVoiceSpeaker adds installed Windows voices before Google voices, this
            ' default is a Windows voice whenever one is installed.
            If VoiceSpeaker.Count > 0 Then
                ' default
                Return VoiceSpeaker.First
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the playing time from the file's audio properties through TagLib and rounds it up to
    ''' whole seconds, so 2.1 seconds gives 3. It returns 0 for a missing file or a read error.
    ''' </summary>
    Public Function getAudioDuration(file As String) As Double
        Try
            If System.IO.File.Exists(file) Then
                Using reader = TagLib.File.Create(file)
                    Return Math.Ceiling(reader.Properties.Duration.TotalSeconds)
                End Using
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sets title, album and genre and stores the artist as both performer and album artist. A
    ''' missing file is skipped silently.
    ''' </summary>
    Public Sub writeID3Tags(file As String, title As String, artist As String, Optional album As String = "", Optional genre As String = "")
        Try
            If Not System.IO.File.Exists(file) Then Return
            Dim file1 As TagLib.File = TagLib.File.Create(file)
            With file1.Tag
                .Title = title
                .Album = album
                .Performers = New String() {artist}
                .AlbumArtists = New String() {artist}
                .Genres = New String() {genre}
            End With
            ' Save writes the tags back into the file itself; Dispose then releases the file
            ' handle, and this runs only when Save succeeded.
            file1.Save()
            file1.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts a title to at most 40 characters: a 50-character text becomes its first 37 characters
    ''' plus "...". Null or empty input gives an empty string.
    ''' </summary>
    Private Function LimitTitle(title As String) As String
        Try
            If String.IsNullOrEmpty(title) Then Return String.Empty
            If title.Length <= 40 Then Return title
            Return title.Substring(0, 37) & "..."
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Prepares everything that ExecuteAudioMessage and TTS_Speak rely on: the ring-tone files, the
    ''' placeholder list, the player and the voice list. As an Async Sub it returns to the caller at
    ''' the first Await, so the voice list arrives later.
    ''' </summary>
    Friend Async Sub initVoiceAudio()

        Try
            ' Laden vorbereitete Ringtones
            RingToneMediaPath = Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Media")
            ' The preferred ring tones are the MP3 files in a Media folder beside the executable.
            ' If that folder is missing, the MP3 files of the Windows Media folder are listed
            ' instead and a warning is stored.
            If Directory.Exists(RingToneMediaPath) Then
                RingToneMediaFiles = New IO.DirectoryInfo(RingToneMediaPath).GetFiles("*.mp3")
            Else
                RingToneMediaFiles = New IO.DirectoryInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Media")).GetFiles("*.mp3")
                storeException($"Warnung! Media Verzeichnis nicht gefunden! RingToneMediaPath: {RingToneMediaPath}")
            End If

            ' These tokens are the ones that ConvertSpecialString resolves; %Aktor(<Name>)% and
            ' %Sensor(<Name>)% stand for a real actor or sensor name.
            Voice_SpecialString.Clear()
            Voice_SpecialString.Add(New clSpecialString("%Time%", "aktuelle Zeit"))
            Voice_SpecialString.Add(New clSpecialString("%Date%", "aktuelles Datum"))
            Voice_SpecialString.Add(New clSpecialString("%OpenWindows%", "Anzahl offene Fenster"))
            Voice_SpecialString.Add(New clSpecialString("%OpenWindowList%", "Liste der offenen Fenster"))
            Voice_SpecialString.Add(New clSpecialString("%LightOn%", "Anzahl eingeschalteter Lichter"))
            Voice_SpecialString.Add(New clSpecialString("%LightOnList%", "Liste der eingeschalteten Lichter"))
            Voice_SpecialString.Add(New clSpecialString("%TempOutSide%", "Temperatur Aussen"))
            Voice_SpecialString.Add(New clSpecialString("%TempInSide%", "Temperatur Innen"))
            Voice_SpecialString.Add(New clSpecialString("%WeatherCurrentLong%", "aktuelles Wetter"))
            Voice_SpecialString.Add(New clSpecialString("%WeatherCurrentShort%", "aktuelles Wetter, Kurzfassung"))
            Voice_SpecialString.Add(New clSpecialString("%WeatherForeCastLong%", "Wetter heute"))
            Voice_SpecialString.Add(New clSpecialString("%WeatherForeCastShort%", "Wetter heute, Kurzfassung"))
            Voice_SpecialString.Add(New clSpecialString("%DayGreeting%", "Tageszeit abhängiger Gruß"))
            Voice_SpecialString.Add(New clSpecialString("%Aktor(<Name>)%", "Zustand des benannten Aktors"))
            Voice_SpecialString.Add(New clSpecialString("%Sensor(<Name>)%", "Zustand des benannten Sensors"))

            ' A new player is created on each initialization, and PlaybackFinished is wired to the
            ' handler that disposes it.
            m_Player = New clsAudioPlayer
            AddHandler m_Player.PlaybackFinished, AddressOf m_player_PlaybackFinished

            ' Awaiting here keeps the UI thread free while Google is asked for its voices.
            VoiceSpeaker = Await initVoiceSpeaker()
            ' BeginInvoke passes the list to the speech form's thread, since the continuation
            ' after the Await may not run on it.
            If public_frmSpeech IsNot Nothing Then public_frmSpeech.BeginInvoke(Sub() public_frmSpeech.updateVoices(VoiceSpeaker))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Collects the installed Windows voices first and then the Google voices for the default
    ''' language. If Google is unavailable or an error occurs, the voices gathered so far are still
    ''' returned.
    ''' </summary>
    Public Async Function initVoiceSpeaker() As Task(Of List(Of clVoice))
        Dim voices As New List(Of clVoice)
        Try
            ' init Windows Voice
            Dim AllSynthVoices As IEnumerable(Of VoiceInfo) = New SpeechSynthesizer().GetInstalledVoices().Select(Function(iv) iv.VoiceInfo)
            For Each v As VoiceInfo In AllSynthVoices
                Dim voice As New clVoice
                voice.isLocal = True
                voice.Name = v.Name
                voice.Description = v.Description
                voice.LanguageCode = v.Culture.Name
                voice.NaturalSampleRateHertz = 0
                voice.SsmlGender = SsmlVoiceGender.Neutral
                voices.Add(voice)
            Next
            ' vollständige Liste der unterstützte Voices
            ' https://cloud.google.com/text-to-speech/docs/voices
            ' init Google Voices
            Dim googleVoices = Await getGoogleVoices()
            ' getGoogleVoices returns Nothing when no credential file is set, so that case adds no
            ' Google voices.
            If googleVoices IsNot Nothing Then
                For Each googleVoice In googleVoices
                    Dim voice As New clVoice
                    voice.isLocal = False
                    voice.Name = googleVoice.Name
                    voice.Description = googleVoice.Name
                    ' Only the first language code of a Google voice is kept; Name is also used as
                    ' the description.
                    voice.LanguageCode = googleVoice.LanguageCodes(0).ToString()
                    voice.NaturalSampleRateHertz = googleVoice.NaturalSampleRateHertz
                    voice.SsmlGender = googleVoice.SsmlGender
                    voices.Add(voice)
                Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return voices
    End Function

    ''' <summary>
    ''' Plays one announcement. It synthesizes the message, puts the ring tone in front, tells the
    ''' info form how long it will play and starts playback. It returns the duration in seconds, or
    ''' 0 on error.
    ''' </summary>
    Public Async Function ExecuteAudioMessage(sender As String, AudioMsg As clAudioMessage) As Task(Of Double)
        Try

            ' The output name contains the source ID, and getFreeFilePath supplies the location.
            AudioMsg.OutputFile = getFreeFilePath($"audioRingAndMessage{AudioMsg.SourceID}.mp3")

            Dim ringToneFile = Path.Combine(RingToneMediaPath, AudioMsg.RingTone)
            ' With an empty message there is no speech file, so ConcatMp3 just copies the ring
            ' tone.
            Dim messageFile = If(AudioMsg.Message.Length > 0, Await TTS_Speak(AudioMsg), "")
            ConcatMp3(ringToneFile, messageFile, AudioMsg.OutputFile)
            ringToneFile = Nothing
            ' The duration is measured on the combined file, so it includes the ring tone.
            AudioMsg.Duration = getAudioDuration(AudioMsg.OutputFile)

            ' BeginInvoke moves the update onto the info form's thread.
            public_frmInfo.BeginInvoke(Sub() public_frmInfo.updSpeechSpeaking(True, AudioMsg.Duration))

            ' The message's volume is applied here at playback time, not during synthesis.
            m_Player.setAudioDevice(AudioMsg.AudioDevice, False)
            m_Player.Volume = AudioMsg.Settings.Volume
            m_Player.Play(AudioMsg.OutputFile, AudioMsg.Duration, 0, False, AudioMsg.ContinueConversation, True)

            Return AudioMsg.Duration

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Replaces placeholders with current values and then passes the result to PrepareTTSText.
    ''' Actor and sensor tokens are resolved per controller before the fixed tokens. Values are
    ''' padded with spaces so that they do not run into the surrounding words.
    ''' </summary>
    Friend Async Function ConvertSpecialString(txt As String) As Task(Of String)
        Try
            If txt = "" Then Return ""

            Dim strOnLight As String
            Dim strOpenWindow As String

            ' Zero counts are spoken as "keine" instead of "0".
            strOnLight = If(LightOnCount > 0, LightOnCount.ToString(), " keine ")
            strOpenWindow = If(OpenWindowCount > 0, OpenWindowCount.ToString(), " keine ")

            ' The actor and sensor placeholders of every controller are resolved before the fixed
            ' ones.
            For Each SmartIf As clSMController In SMController
                For Each sensor As clDalmeRex_Sensor In SmartIf.Sensor
                    If InStr(txt, $"%Sensor({sensor.Name})%", CompareMethod.Text) <> 0 Then
                        Dim state As String
                        ' A sensor linked to a window reports its state as closed or open. Analog
                        ' and temperature sensors report their value, and all other sensors report
                        ' Ein or Aus.
                        Dim f = getFensterPar4Sensor(sensor.Name)
                        If f IsNot Nothing Then
                            state = If(sensor.State = True, " geschlossen ", " offen ")
                        Else
                            Select Case sensor.Funktion
                                Case eSensorFunktion.Analog, eSensorFunktion.TempInside, eSensorFunktion.TempOutside
                                    state = sensor.Value.ToString()
                                Case Else
                                    state = If(sensor.State = True, "Ein", "Aus")
                            End Select
                        End If
                        ' The value is inserted with spaces around it. PrepareTTSText later turns
                        ' a decimal in it, such as "21,5", into "21 komma 5".
                        replaceKey(txt, $"%Sensor({sensor.Name})%", $" {state} ")
                        replaceKey(txt, "Fenster Fenster", "Fenster")
                    End If
                Next

                For Each laktor As clDalmeRex_Aktor In SmartIf.Aktor
                    If InStr(txt, $"%Aktor({laktor.Name})%", CompareMethod.Text) <> 0 Then
                        Dim state = If(laktor.State = True, "Ein", "Aus")
                        replaceKey(txt, $"%Aktor({laktor.Name})%", $" {state} ")
                        replaceKey(txt, "Licht Licht", "Licht")
                    End If
                Next

            Next

            If txt.IndexOf("%Time%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                ' Whole hours drop the minutes: 14:00 gives " 14 Uhr  " and 14:05 gives " 14 Uhr 5
                ' ".
                Dim minutes As String = If(Now.Minute > 0, Now.Minute.ToString(), "")
                txt = Replace(txt, "%Time%", $" {Now.Hour} Uhr {minutes} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%Date%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                ' The weekday, day number and month name are formatted with the current culture.
                txt = Replace(txt, "%Date%", $" {Format(Now, "dddd")} der {Format(Now, "d.")} {Format(Now, "MMMM")} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%OpenWindows%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%OpenWindows%", strOpenWindow & " ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%OpenWindowList%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%OpenWindowList%", getOpenWindowList() & " ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%LightOn%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%LightOn%", strOnLight & " ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%LightOnList%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%LightOnList%", getLightOnList() & " ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%TempOutSide%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%TempOutSide%", $"{formatSpeechTextValue(cHeizung.TempIstAussen)} Grad ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%TempInSide%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%TempInSide%", $"{formatSpeechTextValue(cHeizung.TempIstInnen)} Grad ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%WeatherCurrentLong%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%WeatherCurrentLong%", $"{Await getCurrentWeatherText(True)} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%WeatherCurrentShort%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%WeatherCurrentShort%", $"{Await getCurrentWeatherText(False)} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%WeatherForeCastLong%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%WeatherForeCastLong%", $"{Await getForeCastWeatherText(True)} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%WeatherForeCastShort%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%WeatherForeCastShort%", $"{Await getForeCastWeatherText(False)} ", 1, -1, CompareMethod.Binary)
            End If

            If txt.IndexOf("%DayGreeting%", StringComparison.OrdinalIgnoreCase) >= 0 Then
                txt = Replace(txt, "%DayGreeting%", $"{getDayGreeting()} ", 1, -1, CompareMethod.Binary)
            End If

            ' A text that is empty after replacement still gets a spoken notice.
            If txt.Trim = "" Then Return "Keine Meldung vorhanden."

            ' The decimal and unit rewriting runs after the replacements, so that inserted values
            ' are rewritten as well.
            Return PrepareTTSText(txt)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Describes the current weather, either by asking the assistant with the raw weather data or
    ''' by building sentences from the current weather data. longText adds city, pressure, humidity,
    ''' wind and sun times.
    ''' </summary>
    Private Async Function getCurrentWeatherText(longText As Boolean) As Task(Of String)
        Try
            ' The non-short-circuit And evaluates both conditions; the assistant is used only when
            ' the setting is on and an assistant exists.
            If useAssistant4WeatherText = True And CurrentAssistant IsNot Nothing Then
                Dim data = public_frmWeather.csWetter.getWeatherData4Assistant
                Dim msg As New clChatMessage
                ' The query asks for a long or short answer and adds a rule telling the assistant
                ' to speak decimal points as "komma".
                msg.query = $"Aktuelle Wetterdaten: {data}{vbNewLine}" & $"Frage: wie wird das Wetter heute, bitte {If(longText, "ausführlich", "kurzfassung")}." & "Regel: ersezte bei Zahlen ""."" durch "" komma """
                msg.answer = ""
                msg.source = eSpeechMessageSource.Speech
                Dim response = Await askAssistantWithHistoryAsync(New clChatHistory(msg))
                Return response.response

            Else
                Dim wData = public_frmWeather.csWetter.getWeatherDataCurrent
                ' An empty city name is taken to mean that no data was loaded.
                If wData.City = "" Then Return " Leider sind keine Wetterdaten verfügbar."

                Dim text As New StringBuilder

                If longText Then text.Append($"Das Wetter in {wData.City}: ")

                text.Append($"Heute ist es {wData.Clouds.Name}, ")

                text.Append($"Die Temperatur beträgt {formatSpeechTextValue(wData.Temp.Value)} Grad, ")
                If longText Then
                    text.Append($"bei einem Luftdruck von {formatSpeechTextValue(wData.Pressure.Value)} Hektopascal ")
                    text.Append($"und einer Luftfeuchtigkeit von {wData.Humidity.Value}%. ")
                    text.Append($"Die Windstärke beträgt {formatSpeechTextValue(wData.Wind.Speed)} Meter pro Sekunde. ")
                    text.Append($"Die Sonne geht um {wData.SunRiseString} auf, und um {wData.SunSetString} unter. ")
                End If

                Return text.ToString()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Describes today's forecast from entries whose date is today: the distinct cloud descriptions
    ''' and the highest temperature. With the assistant enabled, the raw data is sent to it with a
    ''' question about tomorrow.
    ''' </summary>
    Friend Async Function getForeCastWeatherText(longText As Boolean) As Task(Of String)
        Try
            If useAssistant4WeatherText = True And CurrentAssistant IsNot Nothing Then
                Dim data = public_frmWeather.csWetter.getWeatherData4Assistant
                Dim msg As New clChatMessage
                msg.query = $"Aktuelle Wetterdaten: {data}{vbNewLine}" & $"Frage: wie wird das Wetter morgen, bitte {If(longText, "ausführlich", "kurzfassung")}."
                msg.answer = ""
                msg.source = eSpeechMessageSource.Speech
                Dim response = Await askAssistantWithHistoryAsync(New clChatHistory(msg))
                Return response.response
            Else
                Dim wData = public_frmWeather.csWetter.getWeatherDataForeCast
                ' In OLE Automation dates the integer part is the day and the fraction is the time
                ' of day, so flooring gives today's day number for comparison.
                Dim timeNowValue As Double = Now.ToOADate
                Dim todayValue As Integer = CInt(Math.Floor(timeNowValue))
                ' If no forecast entry falls on today (late in the day), this starting value stays
                ' and no high is spoken.
                Dim tempHighToday As Single = -100
                Dim cloudList As New List(Of String), cloudText As StringBuilder
                If wData.TimeZone.Count = 0 Then Return " Leider sind keine Wetterdaten verfügbar."

                cloudText = New StringBuilder
                For Each timeZone In wData.TimeZone
                    ' Only entries whose date equals today are counted; later days are ignored for
                    ' both temperature and clouds.
                    If Math.Floor(timeZone.Time) = todayValue Then
                        If timeZone.Temp.Value > tempHighToday Then tempHighToday = timeZone.Temp.Value
                        If timeZone.Time < timeNowValue + 2 Then cloudList.Add(timeZone.Clouds.Name)
                    End If
                Next

                Dim cloudTxt = ""
                ' Distinct keeps the first-seen order: "klar", "bewölkt", "klar" gives "klar und
                ' bewölkt", and three kinds give "a, b und c".
                Dim uniqueClouds = cloudList.Distinct().ToList()
                If uniqueClouds.Count = 1 Then
                    cloudTxt = uniqueClouds.First()
                ElseIf uniqueClouds.Count > 1 Then
                    cloudTxt = $"{String.Join(", ", uniqueClouds.Take(uniqueClouds.Count - 1))} und {uniqueClouds.Last()}"
                End If

                If longText Then cloudText.Append($" Das Wetter in {wData.City}: ")
                ' A cloud text of one character or less is not spoken.
                If cloudTxt IsNot Nothing AndAlso cloudTxt.Length > 1 Then cloudText.Append($"Heute ist es {cloudTxt}. ")
                If tempHighToday > -100 Then cloudText.Append($"Die Höchsttemperatur beträgt {formatSpeechTextValue(tempHighToday)} Grad. ")
                If longText Then cloudText.Append($"Die Sonne geht um {wData.SunRiseString("HH:mm")} auf, und um {wData.SunSetString("HH:mm")} unter. ")

                Return cloudText.ToString()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Lists the Google voices for one language, "de-DE" by default. It builds a new client from
    ''' the service-account file and returns Nothing when that file is not set or missing, or when
    ''' the request fails.
    ''' </summary>
    Public Async Function getGoogleVoices(Optional langCode As String = "de-DE") As Task(Of Voice())
        Try
            If GoogleAuthFile = "" OrElse Not File.Exists(GoogleAuthFile) Then Return Nothing

            ' The credential file is read as a service-account key and converted into gRPC channel
            ' credentials for the client.
            Dim credential = CredentialFactory.FromFile(GoogleAuthFile, "service_account")

            ' Initialize a Google Text-to-Speech client.
            Dim clientBuilder As New TextToSpeechClientBuilder() With {
                .ChannelCredentials = GoogleGrpcCredentials.ToChannelCredentials(DirectCast(credential, ITokenAccess))
            }
            Dim myclient As TextToSpeechClient = clientBuilder.Build()

            Dim response = Await myclient.ListVoicesAsync(New ListVoicesRequest With {
                .LanguageCode = langCode
            })
            Return response.Voices.ToArray()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Synthesizes the message into an MP3 in the temp folder and returns its path, or an empty
    ''' string on failure. Placeholders are resolved first. A local voice goes through
    ''' SpeechSynthesizer and a WAV-to-MP3 conversion, any other voice goes through Google with one
    ''' retry, and the file is then tagged.
    ''' </summary>
    Public Async Function TTS_Speak(AudioMsg As clAudioMessage) As Task(Of String)
        Try
            Dim TempPath As String = IO.Path.GetTempPath()

            ' The file name depends only on SourceID, so an earlier file for the same source is
            ' deleted and overwritten.
            Dim FileName = Path.Combine(TempPath, $"audioMessage{AudioMsg.SourceID}.mp3")
            If FileIO.FileSystem.FileExists(FileName) Then FileIO.FileSystem.DeleteFile(FileName)

            Dim txt = Await ConvertSpecialString(AudioMsg.Message)

            ' A message without a voice gets the named voice or, failing that, the first one in
            ' VoiceSpeaker.
            If AudioMsg.Voice Is Nothing Then AudioMsg.Voice = getSpeakerObj4Name("default")

            If AudioMsg.Voice.isLocal = True Then
                ' Windows TTS Engine
                Dim AudioFileWav = Path.Combine(TempPath, "audioFile.wav")
                ' The intermediate WAV file has one fixed name in the temp folder and is removed
                ' before and after use.
                If File.Exists(AudioFileWav) Then File.Delete(AudioFileWav)

                ' Disposing the synthesizer at End Using closes the WAV output, which must happen
                ' before ConvertWavToMp3 reads the file.
                Using synth As New SpeechSynthesizer
                    Dim voice As VoiceInfo = getVoice4Name(AudioMsg.Voice.Name)
                    If voice IsNot Nothing Then synth.SelectVoice(voice.Name)
                    synth.SetOutputToWaveFile(AudioFileWav)
                    If AudioMsg.isSsml Then
                        ' Speak blocks until finished, so it runs on a pool thread. SSML text is
                        ' wrapped in a speak element.
                        Await Task.Run(Sub() synth.SpeakSsml($"<speak>{txt}</speak>"))
                    Else
                        Await Task.Run(Sub() synth.Speak(txt))
                    End If
                End Using
                ' convert wav to mp3
                ConvertWavToMp3(AudioFileWav, FileName)
                If File.Exists(AudioFileWav) Then File.Delete(AudioFileWav)

            Else
                ' Google TTS Engine
                ' Erzeugen oder load Credential for JSON file from https://console.cloud.google.com/
                If GoogleAuthFile = "" OrElse Not File.Exists(GoogleAuthFile) Then
                    ' The missing credential file is recorded on the message itself as well as in
                    ' storeException, and no audio is produced.
                    AudioMsg.err = New Exception() With {
                            .Source = $"GoogleAuthFile ""{GoogleAuthFile}"" nicht gefunden!"
                    }
                    storeException(AudioMsg.err, Nothing)
                    Return ""
                End If

                ' Initialize a Google Text-to-Speech client, built once per credential file and kept.
                If m_TtsClient Is Nothing OrElse m_TtsAuthFile <> GoogleAuthFile Then
                    Dim credential = CredentialFactory.FromFile(GoogleAuthFile, "service_account")
                    Dim clientBuilder As New TextToSpeechClientBuilder() With {
                            .ChannelCredentials = GoogleGrpcCredentials.ToChannelCredentials(DirectCast(credential, ITokenAccess))
                            }
                    m_TtsClient = clientBuilder.Build()
                    m_TtsAuthFile = GoogleAuthFile
                End If

                ' Gendert den customisierten Text in einen Stream
                Dim synthesisInput = New SynthesisInput()
                ' For SSML the text is wrapped in a speak element and sent as Ssml; otherwise it
                ' is sent as plain Text.
                If AudioMsg.isSsml Then
                    synthesisInput.Ssml = $"<speak>{txt}</speak>"
                Else
                    synthesisInput.Text = txt
                End If

                ' Build the voice request,  select the language code ("de-DE") and the ssml voice gender
                Dim voiceSelection = New VoiceSelectionParams() With {
                        .Name = AudioMsg.Voice.Name,
                        .LanguageCode = AudioMsg.Voice.LanguageCode,
                        .SsmlGender = SsmlVoiceGender.Female
                        }

                ' Specify the type of audio file Google Text-to-Speech API will send back to app
                Dim audioConfig = New AudioConfig() With {
                        .AudioEncoding = AudioEncoding.Mp3,
                        .Pitch = AudioMsg.Settings.Pitch,
                        .SpeakingRate = AudioMsg.Settings.Rate
                        }

                ' Perform the Text-to-Speech request
                Dim response = Await trySynthesizeSpeechAsync(AudioMsg, m_TtsClient, synthesisInput, voiceSelection, audioConfig)
                ' A failed first request is retried once at neutral pitch 0 and rate 1; a second
                ' failure throws and the method returns an empty string.
                If response Is Nothing Then
                    audioConfig = New AudioConfig() With {
                        .AudioEncoding = AudioEncoding.Mp3,
                        .Pitch = 0,
                        .SpeakingRate = 1
                    }
                    response = Await trySynthesizeSpeechAsync(AudioMsg, m_TtsClient, synthesisInput, voiceSelection, audioConfig)
                    If response Is Nothing Then Throw New Exception("Fehler bei der Sprachausgabe. Bitte prüfen Sie die Google Authentifizierung.")
                End If

                ' Write the binary AudioContent of the response to an audio output file.
                Await WriteAudioDataToFile(response.AudioContent.ToByteArray(), FileName)

            End If

            ' The title is taken from the spoken text and cut to 40 characters.
            writeID3Tags(FileName, LimitTitle(txt), "DalmeRex SmartHomeSystem")

            Return FileName
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Cached Google client, reused across calls to TTS_Speak.
    ''' </summary>
    Private m_TtsClient As TextToSpeechClient
    ''' <summary>
    ''' The credential path that m_TtsClient was built with; a different GoogleAuthFile causes the
    ''' client to be rebuilt.
    ''' </summary>
    Private m_TtsAuthFile As String = ""
    ''' <summary>
    ''' Only RpcException is caught here. Any other exception reaches the handler in TTS_Speak.
    ''' </summary>
    Private Async Function trySynthesizeSpeechAsync(AudioMsg As clAudioMessage, myclient As TextToSpeechClient, input As SynthesisInput, voice As VoiceSelectionParams, conf As AudioConfig) As Task(Of SynthesizeSpeechResponse)
        Try
            ' Combines the text, voice and audio settings into one request, and returns Nothing on
            ' a gRPC error so that TTS_Speak can retry.
            Dim request = New SynthesizeSpeechRequest With {
                    .Input = input,
                    .Voice = voice,
                    .AudioConfig = conf
                }
            Return Await myclient.SynthesizeSpeechAsync(request)
        Catch ex As RpcException
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the audio bytes to the file, replacing any existing file. An error is stored but not
    ''' thrown, so TTS_Speak still returns the path.
    ''' </summary>
    Private Async Function WriteAudioDataToFile(audioData() As Byte, file As String) As Task
        Try
            ' The last argument enables asynchronous file I/O for WriteAsync, and FileShare.None
            ' blocks other access while writing.
            Using outputFileStream = New FileStream(file, FileMode.Create, FileAccess.Write, FileShare.None, 8191, True)
                Await outputFileStream.WriteAsync(audioData, 0, audioData.Length)
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function

End Module
