Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports Newtonsoft.Json
Imports CommonTools
Imports CommonTools.modGlobal
Imports SpeechServer

''' <summary>One test per task of the SpeechServer, run through its own modules.</summary>
Public Class SpeechServerTests

    ''' <summary>
    ''' Creates a fixed folder under the temp path and passes it to initSpeechRecognizer as the
    ''' model folder, with an empty second argument. Both tests that speak or recognise call it
    ''' before they use the recogniser.
    ''' </summary>
    Private Shared Sub InitRecognizer()
        ' an existing folder lets the Vosk stand-in load; the voices come from espeak-ng
        Dim modelDir = IO.Path.Combine(IO.Path.GetTempPath(), "speechserver-test-vosk-model")
        ' CreateDirectory does nothing if the folder already exists, so later runs reuse the same
        ' folder.
        IO.Directory.CreateDirectory(modelDir)
        modSpeechRecognizer.initSpeechRecognizer(modelDir, "")
    End Sub

    ''' <summary>
    ''' Moves the blocking WebClient download onto a pool task and takes its bytes back through
    ''' Ui.Await_, so the calling UI thread does not block on the socket. A non-success HTTP status
    ''' makes DownloadData throw a WebException, which fails the test.
    ''' </summary>
    Private Shared Function Fetch(url As String) As Byte()
        Return Ui.Await_(Task.Run(Function()
                                      Using c As New WebClient()
                                          Return c.DownloadData(url)
                                      End Using
                                  End Function))
    End Function

    ''' <summary>A service-account file as Google's console hands it out, its RSA key made by openssl.</summary>
    Private Shared Function ServiceAccountFile() As String
        ' openssl genpkey writes a new 2048-bit RSA private key as PEM to standard output.
        ' UseShellExecute must be False for the output to be redirected.
        Dim psi As New ProcessStartInfo("openssl", "genpkey -algorithm RSA -pkeyopt rsa_keygen_bits:2048") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim pem As String
        Using p = Process.Start(psi)
            ' The output is read to the end before WaitForExit, so openssl can never stall on a
            ' full pipe while the test waits for it to exit.
            pem = p.StandardOutput.ReadToEnd()
            ' WaitForExit returns False after 30 s, so a hung openssl becomes a failed assertion
            ' instead of a stuck run.
            Assert.True(p.WaitForExit(30000), "openssl did not end")
        End Using
        ' GetTempFileName creates an empty file with a unique name, which the JSON then
        ' overwrites. The caller deletes it.
        Dim file = IO.Path.GetTempFileName()
        ' The anonymous type's property names become the JSON keys exactly as written, with lower
        ' case and underscores, which is the shape of a service-account key file.
        IO.File.WriteAllText(file, JsonConvert.SerializeObject(New With {.type = "service_account", .client_email = "speechserver@test.iam.gserviceaccount.com", .private_key = pem, .token_uri = "https://127.0.0.1:9/token"}))
        Return file
    End Function

    ''' <summary>
    ''' Keeps only the listener's recorded requests that start with "POST " and splits each into at
    ''' most three parts on spaces. The third part is parsed as a clsSpeechServerMessage. For "POST
    ''' / {"evtText":"a b"}" the parts are "POST", "/" and the whole body, because the limit of
    ''' three keeps spaces inside the JSON.
    ''' </summary>
    Private Shared Function Messages(l As LoopbackListener) As List(Of clsSpeechServerMessage)
        Return l.Requests.Where(Function(r) r.StartsWith("POST ")).Select(Function(r) JsonConvert.DeserializeObject(Of clsSpeechServerMessage)(r.Split({" "c}, 3)(2))).ToList()
    End Function

    ' Settings from key=value (case-insensitive key, arguments without exactly one "=" ignored).
    <Fact>
    Public Sub CommandLineSetsTheSettings()
        ' Ui.Run runs the body on the test UI thread, where the program's modules are used.
        Ui.Run(Sub()
                   ' A MyApplication is made without being run. Its private init method is reached
                   ' by reflection and receives the arguments as the command line would.
                   Dim app As New Global.SpeechServer.My.MyApplication()
                   Dim init = GetType(Global.SpeechServer.My.MyApplication).GetMethod("init", BindingFlags.NonPublic Or BindingFlags.Instance)
                   ' Preset so the test can show that "googleauthfile=a=b", which has two "=", is
                   ' skipped and leaves this value alone.
                   modSpeechRecognizer.GoogleAuthFile = "keep"
                   ' The single String array is wrapped in an Object array so Invoke passes it as
                   ' one parameter rather than spreading it. The keys mix case (SMServer,
                   ' chatgpturl), and the value "TRUE" is upper case.
                   init.Invoke(app, New Object() {New String() {"SMServer=127.0.0.2", "wakewords=hallo|welt", "hide=TRUE", "chatgpturl=http://127.0.0.1:9/v1", "googleauthfile=a=b"}})
                   Assert.Equal("127.0.0.2", modSpeechRecognizer.SMServer)
                   ' The wake-word value is split on "|", and the words keep their order.
                   Assert.Equal(New String() {"hallo", "welt"}, modSpeechRecognizer.WakeWords.ToArray())
                   Assert.True(modSpeechRecognizer.hideForm)
                   Assert.Equal("http://127.0.0.1:9/v1", modChatGPT.ChatGPTBaseURL)
                   Assert.Equal("keep", modSpeechRecognizer.GoogleAuthFile)
               End Sub)
    End Sub

    ' The program starts hidden and stays up; a second start hands its arguments over and ends.
    <Fact>
    Public Sub StartsAndASecondStartHandsOver()
        ' Runs the built exe as a real, separate process under mono, so its start-up and
        ' single-instance behaviour are tested as a user would meet them.
        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SpeechServer.exe")
        ' A new HOME for each run, made unique by a GUID, keeps per-user state that this run
        ' writes apart from other runs.
        Dim home = IO.Path.Combine(IO.Path.GetTempPath(), "speechserver-test-home-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(home)
        ' The exe path is quoted so spaces survive, and the arguments follow unquoted.
        ' UseShellExecute must be False for EnvironmentVariables to apply. MONO_IOMAP=all makes
        ' Mono accept backslashes and ignore case in paths.
        Dim start = Function(args As String) As Process
                        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False}
                        psi.EnvironmentVariables("HOME") = home
                        psi.EnvironmentVariables("MONO_IOMAP") = "all"
                        Return Process.Start(psi)
                    End Function
        Dim first = start("hide=true smserver=127.0.0.1")
        Dim second As Process = Nothing
        Try
            ' its sound-file server answers on modGlobal's default HTTPPort (8083) once Load has run
            Dim up = False
            ' At most 60 rounds. The 500 ms sleeps alone make 30 s, and each request may add up to
            ' its 2 s timeout.
            For i = 1 To 60
                Try
                    Using c As New Net.Http.HttpClient With {.Timeout = TimeSpan.FromSeconds(2)}
                        ' A refused connection surfaces through .Result as an exception, which the
                        ' empty Catch swallows, so up stays False. Only an exact "{}" body counts
                        ' as ready.
                        up = c.GetStringAsync("http://127.0.0.1:8083/").Result = "{}"
                    End Using
                Catch
                End Try
                ' Leaving as soon as the first process has exited makes a crash fail at the next
                ' assertion instead of waiting out every round.
                If up OrElse first.HasExited Then Exit For
                Thread.Sleep(500)
            Next
            Assert.True(up, "SpeechServer did not come up")
            ' The second start runs while the first is up. It must hand its arguments over and end
            ' within 30 s, and the first must still run.
            second = start("wakewords=hallo")
            Assert.True(second.WaitForExit(30000), "second start did not end")
            Assert.False(first.HasExited, "first instance ended")
        Finally
            ' a process left running keeps the test host's output open, and the run waits for it
            For Each p In {first, second}
                ' second is Nothing when an assertion failed before it started. Only processes
                ' still running are killed.
                If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            Next
        End Try
    End Sub

    ' The stop words a second start hands over are listed in the window, as the
    ' wake words are.
    <Fact>
    Public Sub SecondStartListsItsStopWords()
        Ui.Run(Sub()
                   ' The stop words and hidden flag are shared module state that other tests read,
                   ' so both are saved here and restored in Finally.
                   Dim saved = (modSpeechRecognizer.BrakeWords, modSpeechRecognizer.hideForm)
                   ' The default form instance from My.Forms, the same one the next-instance
                   ' handler updates.
                   Dim frm = Global.SpeechServer.My.MyProject.Forms.frmSpeechMain
                   Try
                       ' running hidden (as DalmeRex starts it), its window lists the stop words of its start
                       modSpeechRecognizer.hideForm = True
                       ' Three words are listed before the hand-over, so the final check proves
                       ' the list was replaced rather than appended to.
                       modSpeechRecognizer.BrakeWords = New List(Of String) From {"stop", "halt", "Abbruch"}
                       frm.showBrakeWords()
                       Dim app As New Global.SpeechServer.My.MyApplication()
                       ' The private StartupNextInstance handler is called by reflection with the
                       ' application as sender. The event arguments carry "brakewords=ende" and
                       ' False for bringing the window to the front.
                       Dim nextInstance = GetType(Global.SpeechServer.My.MyApplication).GetMethod("MyApplication_StartupNextInstance", BindingFlags.NonPublic Or BindingFlags.Instance)
                       Dim args As New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({"brakewords=ende"}), False)
                       nextInstance.Invoke(app, New Object() {app, args})
                       ' The items are compared as strings for exact count and order: only "ende"
                       ' may remain.
                       Assert.Equal(New String() {"ende"}, frm.LstBrakeWords.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
                   Finally
                       modSpeechRecognizer.BrakeWords = saved.Item1
                       modSpeechRecognizer.hideForm = saved.Item2
                   End Try
               End Sub)
    End Sub

    ' In one pass: UDP audio from a loopback microphone is cut into utterances, a wake word
    ' tells DalmeRex, the next utterance is transcribed and sent to DalmeRex (AnalyseText), its answer
    ' is spoken to a file the speaker from the room settings fetches over HTTP, and a stop word stops it.
    <Fact>
    Public Sub WakeWordQuestionAnswerAndStopWord()
        ' The room key sits under RegPath\RaumParameter. The heard file is a temp file that tells
        ' the recognisers what each utterance says.
        Dim roomKey = RegPath & "\RaumParameter\SpeechServerTest"
        Dim heardFile = IO.Path.GetTempFileName()
        Dim authFile = ServiceAccountFile()
        ' One listener plays DalmeRex's server and the other the room's speaker. Both record every
        ' request for the checks below.
        Using dalmeRex As New LoopbackListener(), speaker As New LoopbackListener()
            ' Only requests whose JSON contains "evtName":0 get the phrase with the text to speak.
            ' Every other request gets "{}".
            dalmeRex.Reply = Function(b) If(b.Contains("""evtName"":0"), JsonConvert.SerializeObject(New clsSpeechTextPhrase With {.isLocalCmd = True, .response = "Das Licht ist an."}), "{}")
            speaker.Reply = Function(b) "Ok"
            Try
                Ui.Run(Sub()
                           Dim micHost = modUDPServer.GetClientHostname(IPAddress.Loopback)
                           Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(roomKey)
                               k.SetValue("Microphone", micHost)
                               k.SetValue("Speaker", "127.0.0.1:" & speaker.Port)
                           End Using
                           ' the answer voice is Google's (GPTSpeaker is unset): its stand-in needs a service-account file
                           modSpeechRecognizer.GoogleAuthFile = authFile
                           InitRecognizer()
                           ' the ring tones ship beside the exe; in process the exe is the test host
                           modSpeechRecognizer.RingToneMediaPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Media")
                           ' Reads the room keys written just above, so it must follow them.
                           modUDPInit.readRegRooms()
                           ' WifiPort points the messages meant for SMServer at the DalmeRex
                           ' listener. All three ports must be set before the servers start below.
                           WifiPort = dalmeRex.Port
                           UDPPort = Ui.FreePort()
                           HTTPPort = Ui.FreePort()
                           modSpeechRecognizer.SMServer = "127.0.0.1"
                           modSpeechRecognizer.WakeWords = New List(Of String) From {"computer"}
                           modSpeechRecognizer.BrakeWords = New List(Of String) From {"stop"}
                           ' what the microphone says, one utterance a line, for the recogniser stand-ins
                           IO.File.WriteAllLines(heardFile, {"guten morgen", "hallo computer", "mach das Licht an", "stop"})
                           Environment.SetEnvironmentVariable("SPEECH_HEARD_FILE", heardFile)
                           modUDPServer.startUDPserver()
                           modHTTPServer.startHTTPServer()
                           Try
                               Using mic As New UdpClient()
                                   ' one utterance: packets of 32 ms (16 kHz, 16 bit, mono), then more than 200 ms silence
                                   Dim speak = Sub(packets As Integer)
                                                   For i = 1 To packets
                                                       mic.Send(New Byte(1023) {}, 1024, "127.0.0.1", UDPPort)
                                                       Ui.PumpUntil(Function() False, 20)
                                                   Next
                                               End Sub
                                   ' The first utterance uses "guten morgen", which has no wake
                                   ' word. It still reaches DalmeRex as a text message.
                                   speak(10)
                                   Assert.True(Ui.PumpUntil(Function() Messages(dalmeRex).Any(Function(m) m.evtText = "guten morgen")), Ui.EventLog())
                                   ' Single also checks that exactly one recogniser was made from
                                   ' the one room read.
                                   Dim rec = modSpeechRecognizer.SpeechRecognizer.Single()
                                   Assert.Equal("127.0.0.1:" & speaker.Port, rec.SpeakerHost)
                                   Assert.True(Ui.PumpUntil(Function() rec.MicStatus = eMicStatus.Idle))
                                   speak(10)
                                   ' "hallo computer" contains the wake word "computer", so a
                                   ' WakeWordDetect message with evtState True must arrive, and
                                   ' the microphone moves to StartSTT.
                                   Assert.True(Ui.PumpUntil(Function() Messages(dalmeRex).Any(Function(m) m.evtName = eSpeechServerEvent.WakeWordDetect AndAlso m.evtState)), Ui.EventLog())
                                   Assert.Equal(eMicStatus.StartSTT, rec.MicStatus)
                                   ' a question of 3.2 s goes to Google whole, when it ends, not cut while it is spoken
                                   speak(100)
                                   ' Checked right after the 3.2 s are sent: the status is still
                                   ' StartSTT, so the question has not been cut while being
                                   ' spoken.
                                   Assert.Equal(eMicStatus.StartSTT, rec.MicStatus)
                                   Assert.True(Ui.PumpUntil(Function() speaker.Requests.Any(Function(r) r.Contains("/audioMessage")) AndAlso rec.MicStatus = eMicStatus.StartSpeaker), Ui.EventLog())
                                   ' Exactly one AnalyseText message, carrying the third line of
                                   ' the heard file.
                                   Dim ask = Messages(dalmeRex).Single(Function(m) m.evtName = eSpeechServerEvent.AnalyseText)
                                   Assert.Equal("mach das Licht an", ask.evtText)
                                   ' The ring tone from the Media folder set above is played
                                   ' before the answer.
                                   Assert.Contains(speaker.Requests, Function(r) r.Contains("/Speech%20On.mp3&"))
                                   Dim play = speaker.Requests.First(Function(r) r.Contains("/audioMessage"))
                                   Assert.Contains("/?Voiceurl=http://", play)
                                   Dim file = play.Substring(play.IndexOf(":" & HTTPPort & "/") + 1).Split("&"c)(0).Split("/"c)(1)
                                   Dim mp3 = Fetch("http://127.0.0.1:" & HTTPPort & "/" & file)
                                   ' An MP3 starts either with an ID3 tag or with a frame-sync
                                   ' byte of 0xFF. More than 1000 bytes rules out an empty or stub
                                   ' file.
                                   Assert.True(mp3.Length > 1000 AndAlso (mp3(0) = &HFF OrElse Text.Encoding.ASCII.GetString(mp3, 0, 3) = "ID3"), "no MP3 served: " & file & " " & mp3.Length & " " & Ui.EventLog())
                                   speak(10)
                                   ' "stop", the fourth line, is a stop word, so the speaker must
                                   ' receive GET /stopaudio.
                                   Assert.True(Ui.PumpUntil(Function() speaker.Requests.Any(Function(r) r.StartsWith("GET /stopaudio"))), Ui.EventLog())
                                   ' Every line has been consumed, one per utterance, and the
                                   ' microphone is back at Idle.
                                   Assert.Empty(IO.File.ReadAllLines(heardFile))
                                   Assert.Equal(eMicStatus.Idle, rec.MicStatus)
                               End Using
                           Finally
                               ' The servers are stopped on the UI thread even when an assertion
                               ' failed, so later tests can bind their ports again.
                               modUDPServer.stopUDPserver()
                               modHTTPServer.stopHTTPServer()
                           End Try
                       End Sub)
            Finally
                ' Runs even if Ui.Run throws. It clears the environment variable and auth file
                ' setting and deletes both temp files.
                Environment.SetEnvironmentVariable("SPEECH_HEARD_FILE", Nothing)
                modSpeechRecognizer.GoogleAuthFile = ""
                IO.File.Delete(heardFile)
                IO.File.Delete(authFile)
                Dim hkcu = Microsoft.Win32.Registry.CurrentUser
                hkcu.DeleteSubKeyTree(roomKey, False)
                ' The room key goes first, and then each parent only if it has no subkeys and no
                ' values. RaumParameter must be checked before RegPath, because while it exists
                ' RegPath still counts one subkey. Keys that already held data stay.
                For Each k In {RegPath & "\RaumParameter", RegPath}   ' keys this test made, if left empty
                    Dim empty As Boolean
                    Using rk = hkcu.OpenSubKey(k)
                        empty = rk IsNot Nothing AndAlso rk.SubKeyCount = 0 AndAlso rk.ValueCount = 0
                    End Using
                    If empty Then hkcu.DeleteSubKey(k, False)
                Next
            End Try
        End Using
    End Sub

    ' The microphone graph draws the average of each 32 samples around the box's midline: a
    ' steady signal of -16384 (ordinary 16-bit audio) is a flat line a quarter box below the middle.
    <Fact>
    Public Sub AudioGraphDrawsAroundTheMidline()
        Ui.Run(Sub()
                   Dim frm = Global.SpeechServer.My.MyProject.Forms.frmSpeechMain
                   Dim box = frm.Pic_AudioGraph
                   ' Cleared so that only the samples passed next are drawn.
                   frm.AudioGraph.Clear()
                   ' 1024 samples give 32 averages of 32 samples each, all -16384.
                   frm.updateAudioGraph(Enumerable.Repeat(CShort(-16384), 1024).ToArray())
                   Using bmp As New Drawing.Bitmap(box.Width, box.Height), g = Drawing.Graphics.FromImage(bmp)
                       ' The paint handler is called directly with a Graphics on a bitmap of the
                       ' box's size, so no window needs to repaint.
                       Dim paint = GetType(Global.SpeechServer.frmSpeechMain).GetMethod("Pic_AudioGraph_Paint", BindingFlags.NonPublic Or BindingFlags.Instance)
                       paint.Invoke(frm, New Object() {box, New PaintEventArgs(g, box.ClientRectangle)})
                       Dim white = Drawing.Color.White.ToArgb()
                       ' Collects every row that has at least one white pixel, the colour the line
                       ' is drawn in.
                       Dim rows = Enumerable.Range(0, bmp.Height).Where(Function(y) Enumerable.Range(0, bmp.Width).Any(Function(x) bmp.GetPixel(x, y).ToArgb() = white)).ToList()
                       ' The value / is floating-point division, and CInt rounds. For a height of
                       ' 100 this gives 50 + 16384·100/65535 ≈ 75.0, so 75. A negative sample lies
                       ' below the midline because y grows downward. One row of slack either side
                       ' allows for rounding and line width.
                       Dim expected = CInt(box.Height / 2 + 16384 * box.Height / 65535)
                       Assert.NotEmpty(rows)
                       Assert.All(rows, Sub(y) Assert.InRange(y, expected - 1, expected + 1))
                   End Using
               End Sub)
    End Sub

    ' AnalyseText posts to DalmeRex; the AI (base URL from the settings) answers, 503 = overloaded.
    <Fact>
    Public Sub AnalyseTextAndTheAIAnswer()
        Using dalmeRex As New LoopbackListener(), ai As New LoopbackListener()
            ' DalmeRex answers every POST with a phrase marked as a local command.
            dalmeRex.Reply = Function(b) JsonConvert.SerializeObject(New clsSpeechTextPhrase With {.isLocalCmd = True, .response = "Das Licht ist an."})
            ' The AI answers in the shape of a chat-completion reply with one choice.
            ai.Reply = Function(b) "{""choices"":[{""index"":0,""message"":{""role"":""assistant"",""content"":""Hallo!""}}],""usage"":{""total_tokens"":12}}"
            Ui.Run(Sub()
                       WifiPort = dalmeRex.Port
                       modSpeechRecognizer.SMServer = "127.0.0.1"
                       ' The recogniser's name reaches DalmeRex as the message's Host, as checked
                       ' below.
                       Dim rec As New modSpeechRecognizer.clsSpeechRecognizer("SM-MicTest")
                       Dim phrase = Ui.Await_(rec.AnalyseText(rec, "Licht an"))
                       Assert.True(phrase.isLocalCmd)
                       Assert.Equal("Das Licht ist an.", phrase.response)
                       ' Single also proves that AnalyseText sent exactly one message.
                       Dim sent = Messages(dalmeRex).Single()
                       Assert.Equal(eSpeechServerEvent.AnalyseText, sent.evtName)
                       Assert.Equal("SM-MicTest", sent.Host)
                       Assert.Equal("Licht an", sent.evtText)

                       ' The client appends /chat/completions to this base URL, as the recorded
                       ' request line shows.
                       modChatGPT.ChatGPTBaseURL = ai.Url & "/v1"
                       Assert.Equal("Hallo!", Ui.Await_(modChatGPT.getChatGPTResponseAsync("Wer bist du?")))
                       Assert.StartsWith("POST /v1/chat/completions ", ai.Requests.Single())
                       ' From here on the AI listener answers 503. The call must still return
                       ' text, not throw.
                       ai.Status = 503
                       Assert.StartsWith("Im Moment bin ich", Ui.Await_(modChatGPT.getChatGPTResponseAsync("Noch da?")))
                   End Sub)
        End Using
    End Sub

    ' A spoken answer's length (espeak-ng, lame) comes back in whole seconds, rounded up, for
    ' the reset after the answer; lame's decode measures the MP3 apart from the program.
    <Fact>
    Public Sub SpokenAnswerGivesItsLength()
        Using speaker As New LoopbackListener()
            Ui.Run(Sub()
                       InitRecognizer()
                       ' AudioDevice points at the speaker listener, which records the play
                       ' request.
                       Dim x As New clAudioMessage With {.AudioDevice = "127.0.0.1:" & speaker.Port, .Speaker = getSpeakerObj4Name("default", False),
                           .Message = "Heute bleibt es trocken, am Nachmittag scheint die Sonne, und am Abend wird es kühl."}
                       ' The length in seconds returned for the reset after the answer.
                       Dim seconds = Ui.Await_(ExecuteAudioMessage(x))
                       ' lame decodes the produced MP3 to a WAV beside it, measured apart from the
                       ' program's own calculation.
                       Dim wav = x.OutputFile & ".wav"
                       Using p = Process.Start(New ProcessStartInfo("lame", "--quiet --decode """ & x.OutputFile & """ """ & wav & """") With {.UseShellExecute = False})
                           Assert.True(p.WaitForExit(30000), "lame did not end")
                       End Using
                       Dim b = IO.File.ReadAllBytes(wav)
                       IO.File.Delete(wav)
                       ' A canonical WAV header is 44 bytes and holds the byte rate at offset 28.
                       ' For example, 705 644 bytes at 176 400 bytes/s gives 4.0 s.
                       Dim real = (b.Length - 44) / BitConverter.ToInt32(b, 28)
                       Assert.True(real > 3, "answer too short: " & real)
                       ' Rounding up means the reported value lies between the measured length and
                       ' one second more.
                       Assert.InRange(seconds, real, real + 1)
                   End Sub)
        End Using
    End Sub

    ' Joining a 44.1 kHz stereo MP3 before a 22.05 kHz mono one keeps the first one's length.
    <Fact>
    Public Sub JoinedMp3sOfTwoFormatsKeepTheirLengths()
        ' Writes one second of a 440 Hz sine tone at amplitude 8000. The buffer holds rate × 2
        ' bytes × channels; for 44100 Hz stereo that is 176 400 bytes. The expression i \ channels
        ' gives both samples of a stereo frame the same value.
        Dim make = Function(name As String, rate As Integer, channels As Integer) As String
                       Dim f = IO.Path.Combine(IO.Path.GetTempPath(), name)
                       Using w As New NAudio.Lame.LameMP3FileWriter(f, New NAudio.Wave.WaveFormat(rate, 16, channels), NAudio.Lame.LAMEPreset.V1)
                           Dim pcm(rate * 2 * channels - 1) As Byte
                           For i = 0 To pcm.Length \ 2 - 1
                               Dim v = BitConverter.GetBytes(CShort(8000 * Math.Sin(2 * Math.PI * 440 * (i \ channels) / rate)))
                               pcm(i * 2) = v(0) : pcm(i * 2 + 1) = v(1)
                           Next
                           w.Write(pcm, 0, pcm.Length)
                       End Using
                       Return f
                   End Function
        Dim first = make("join-first.mp3", 44100, 2), second = make("join-second.mp3", 22050, 1)
        Dim joined = IO.Path.Combine(IO.Path.GetTempPath(), "join-both.mp3")
        ' Joins the first file, then the second, into the third path.
        ConcatMp3(first, second, joined)
        Dim seconds = Function(f As String) TagLib.File.Create(f).Properties.Duration.TotalSeconds
        ' The joined length must equal the sum of about 1 s + 1 s within 0.2 s, so the second
        ' format is neither stretched nor dropped.
        Assert.InRange(seconds(joined), seconds(first) + seconds(second) - 0.2, seconds(first) + seconds(second) + 0.2)
    End Sub

    ' The HTTP server serves GET /<name>.wav from the temp folder, answers "{}" for GET / after
    ' it (no stale buffer), and nothing outside the temp folder; a speaker that drops the
    ' connection while a long answer is sent doesn't end the server.
    <Fact>
    Public Sub HttpServerServesTempSoundFilesOnly()
        ' GUID names keep parallel or repeated runs from colliding.
        Dim name = "speechserver-test-" & Guid.NewGuid().ToString("N") & ".wav"
        Dim inTemp = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.File.WriteAllBytes(inTemp, {82, 73, 70, 70, 1, 2, 3})
        Dim outsideDir = AppDomain.CurrentDomain.BaseDirectory
        ' If the output folder lies inside the temp folder, /var/tmp is used instead, so the
        ' second file is truly outside it.
        If IO.Path.GetFullPath(outsideDir).StartsWith(IO.Path.GetFullPath(IO.Path.GetTempPath())) Then outsideDir = "/var/tmp"
        Dim outside = IO.Path.Combine(outsideDir, name)
        IO.File.WriteAllBytes(outside, {9, 9, 9})
        Dim longName = "speechserver-test-" & Guid.NewGuid().ToString("N") & ".mp3"
        ' 16 MiB of zeros: long enough that the client can drop the connection while the file is
        ' still being sent.
        IO.File.WriteAllBytes(IO.Path.Combine(IO.Path.GetTempPath(), longName), New Byte(16 * 1024 * 1024 - 1) {})
        Try
            Ui.Run(Sub()
                       HTTPPort = Ui.FreePort()
                       modHTTPServer.startHTTPServer()
                       Try
                           Dim base = "http://127.0.0.1:" & HTTPPort & "/"
                           Assert.Equal(IO.File.ReadAllBytes(inTemp), Fetch(base & name))
                           ' "{}" right after serving a file shows that no bytes of the earlier
                           ' answer are replayed.
                           Assert.Equal("{}", Text.Encoding.UTF8.GetString(Fetch(base)))
                           ' a raw request line, so no client tidies the "../" away
                           Dim rel = "../../../../../../../.." & IO.Path.GetFullPath(outside)
                           Dim raw = Ui.Await_(Task.Run(Function()
                                                             Using tcp As New TcpClient("127.0.0.1", HTTPPort)
                                                                 Dim req = Text.Encoding.ASCII.GetBytes("GET /" & rel & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                                                 tcp.GetStream().Write(req, 0, req.Length)
                                                                 Using r As New IO.StreamReader(tcp.GetStream())
                                                                     Return r.ReadToEnd()
                                                                 End Using
                                                             End Using
                                                         End Function))
                           ' The body is "Ok" after the blank line that ends the headers, not the
                           ' outside file's bytes.
                           Assert.EndsWith(vbCrLf & vbCrLf & "Ok", raw)
                           ' the speaker stops after the first bytes of a long answer and resets the connection
                           Ui.Await_(Task.Run(Function()
                                                  Using tcp As New TcpClient("127.0.0.1", HTTPPort)
                                                      Dim req = Text.Encoding.ASCII.GetBytes("GET /" & longName & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & vbCrLf)
                                                      tcp.GetStream().Write(req, 0, req.Length)
                                                      Dim got = tcp.GetStream().Read(New Byte(1023) {}, 0, 1024)
                                                      ' Linger on with a zero timeout makes the close send
                                                      ' a reset, not an orderly shutdown, after only 1 KB
                                                      ' has been read.
                                                      tcp.LingerState = New LingerOption(True, 0)
                                                      Return got
                                                  End Using
                                              End Function))
                           ' The server still answers after the reset connection.
                           Assert.Equal("{}", Text.Encoding.UTF8.GetString(Fetch(base)))
                       Finally
                           modHTTPServer.stopHTTPServer()
                       End Try
                   End Sub)
        Finally
            ' The three files are removed even when a request or assertion failed.
            IO.File.Delete(inTemp)
            IO.File.Delete(outside)
            IO.File.Delete(IO.Path.Combine(IO.Path.GetTempPath(), longName))
        End Try
    End Sub
End Class
