Imports System.IO
Imports System.Threading
Imports DalmeRex
Imports DalmeRex.modPublic
Imports DalmeRex.modSpeechAnalyser

''' <summary>
''' The voice assistant — typed chat through AnalyseSpeechText, the user rules, text to
''' speech, the provider settings and the delayed actions of clSmartHomeScheduler — through the
''' program's own classes. The light actor is an external one (a script, here /bin/true), so it
''' switches without a board.
''' </summary>
<Collection("HouseGlobals")>
Public Class AssistantTests

    Private ReadOnly m_Aktor As clDalmeRex_Aktor

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        RaumPar.Clear()
        FensterPar.Clear()
        LichtPar.Clear()
        modGlobals.SMController.Clear()
        ChatHistory.History.Clear()
        SpeechAssiRules.Clear()
        SpeechUserRules = False
        SpeechUseLocalIntent = True
        SpeechDebugLogging = False

        Dim ctrl As New clSMController With {.Name = "TestCtrl"}
        m_Aktor = New clDalmeRex_Aktor With {.Name = "LichtKueche", .Funktion = eAktorFunktion.External, .ScriptPath = "/bin/true", .Controller = ctrl}
        ctrl.Aktor.Add(m_Aktor)
        modGlobals.SMController.Add(ctrl)

        Dim raum As New clRaumParameter("Küche") With {.Etage = eEtage.EG}
        raum.Nicknames.Add("Küche")
        RaumPar.Add(raum)
        LichtPar.Add(New clLichtParameter With {.Name = "Küchenlicht", .Raum = "Küche", .Aktor = "LichtKueche", .isMainLight = True, .OnOff = False})
    End Sub

    ''' <summary>
    ''' Runs the program's async code on the thread pool: the test thread has the WinForms
    ''' synchronization context of the forms in modGlobals, but no message loop.
    ''' </summary>
    Private Shared Function Run(Of T)(f As Func(Of Task(Of T))) As T
        Return Task.Run(f).Result
    End Function

    Private Shared Function Ask(text As String) As clAssistantResponse
        Return Run(Function() AnalyseSpeechText(New clChatMessage With {.query = text, .source = eSpeechMessageSource.KeyBoard, .ControllerName = "PC"}))
    End Function

    ' A typed light command is recognised locally and carried out; query and answer go into
    ' the history, which is recalled and saved.
    <Fact>
    Public Sub Typed_light_command_is_carried_out_and_kept_in_the_history()
        Dim resp = Ask("schalte das licht in der küche an")

        Assert.Equal("Das Licht wird eingeschaltet.", resp.Text)
        Assert.True(WaitFor(Function() m_Aktor.State), "the kitchen light was not switched on")
        Assert.Equal("schalte das licht in der küche an", ChatHistory(eRecallHistoryDirection.last).query)
        Assert.Equal(resp.Text, ChatHistory.History.Last.answer)
        Assert.Contains("schalte das licht in der küche an", File.ReadAllText(ChatHistoryStorage))
    End Sub

    ' The local recogniser takes an action word as a word ("ein" is not the one in "kleinen"),
    ' a number after "auf" as the value to set, and an artist, a title or an album of several
    ' words that ends the sentence, also with a song without artist in the library; a
    ' recognition that fails is no success.
    <Fact>
    Public Sub Local_recogniser_takes_words_values_and_artists()
        Dim resp = Ask("schalte das licht in der kleinen küche aus")
        Assert.Equal("Das Licht wird ausgeschaltet.", resp.Text)
        Assert.False(m_Aktor.State)
        Assert.Equal("Das Licht wird eingeschaltet.", Ask("licht in der küche anschalten").Text)

        Dim recognizer As New SmartHomeIntentRecognizer(getSmartHomeState())
        Dim recognize = Function(text As String) Run(Function() recognizer.RecognizeIntent(text))
        Dim heating = recognize("stelle die heizung in der küche auf 21 grad")
        Assert.Equal("set", heating.action)
        Assert.Equal("21", heating.value)
        Assert.Equal("set", recognize("dimme das licht in der küche auf 50 prozent").action)

        Dim root = Path.Combine(Path.GetTempPath(), "assistant-music")
        Directory.CreateDirectory(root)
        File.WriteAllText(Path.Combine(root, "Ohne Tags.wav"), "kein Ton")
        Dim library As New clMusicLibrary(root, {"*.wav"})
        library.BuildLibraryAsync(Nothing).Wait()
        Dim savedLibrary = modMultimedia.MusicLibrary
        Try
            modMultimedia.MusicLibrary = library
            Assert.Equal("Blaue Welle", recognize("musik von blaue welle").music.interpret)
            Dim byArtist = recognize("spiele musik von blaue welle").music
            Assert.Equal("Blaue Welle", byArtist.interpret)
            Assert.Equal("none", byArtist.title)
            Assert.Equal("Blauer Himmel", recognize("spiele das lied blauer himmel").music.title)
            Dim byAlbum = recognize("spiele lieder vom album blaue nacht").music
            Assert.Equal("Blaue Nacht", byAlbum.album)
            Assert.Equal("none", byAlbum.title)
        Finally
            modMultimedia.MusicLibrary = savedLibrary
        End Try

        Assert.False(recognize(Nothing).success)
    End Sub

    ' A matching phrase switches the rule's actor and answers with its message, the special
    ' strings filled in, also for two actors and two sensors of one controller; the rules are
    ' stored in SpeechAssiRules.json and read back.
    <Fact>
    Public Sub User_rule_switches_its_actor_and_speaks_its_message()
        SpeechUserRules = True
        SpeechAssiRules.Add(New clsSpeechAssiRule With {.Name = "Lampe", .UserQuery = {"Lampe an", "Licht bitte"}, .SourceName = "alle",
                                                        .isAktor = True, .AktorName = "LichtKueche", .AktorState = True,
                                                        .isVoiceMessage = True, .VoiceMessage = "Es ist %Time% und die Lampe ist %Aktor(LichtKueche)%, %Aktor(LichtFlur)%, %Sensor(TasterA)% und %Sensor(TasterB)%"})
        Dim ctrl = modGlobals.SMController(0)
        ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LichtFlur", .Controller = ctrl})
        ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "TasterA", .Controller = ctrl})
        ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "TasterB", .Controller = ctrl})

        Dim resp = Ask("Lampe an!")

        Assert.True(m_Aktor.State)
        Assert.Contains($"{Now.Hour} Uhr", resp.Text)
        Assert.Contains("Ein", resp.Text)
        Assert.DoesNotContain("%", resp.Text)

        SaveSpeechAssiRules()
        SpeechAssiRules.Clear()
        LoadSpeechAssiRules()
        Assert.Equal({"Lampe an", "Licht bitte"}, SpeechAssiRules.Single().UserQuery)
        Assert.Equal("LichtKueche", SpeechAssiRules.Single().AktorName)
    End Sub

    ' The provider host is a setting, and a request without key is answered as such.
    <Fact>
    Public Sub Provider_without_key_is_reported()
        writeRegistryValue("System\Assistant", "GeminiServer", "http://127.0.0.1:9")
        InitAssistantModule()
        Dim saved = CurrentAssistant
        Try
            CurrentAssistant = AssistantProviders.First(Function(p) p.Name = "Gemini")
            GeminiApiKey = ""
            Dim answer = Run(Function() askAssistantWithHistoryAsync(New clChatHistory(New clChatMessage With {.query = "Hallo"})))
            Assert.False(answer.success)
            Assert.Equal("Der API Schlüssel ist ungültig!", answer.response)
        Finally
            CurrentAssistant = saved
        End Try
    End Sub

    ' The voices are listed and a text is spoken into an mp3 file.
    <Fact>
    Public Sub Voices_are_listed_and_a_text_is_spoken_into_a_file()
        Dim voices = Run(Function() clsAudioTools.initVoiceSpeaker())
        Assert.NotEmpty(voices.Where(Function(v) v.isLocal))

        Dim msg As New clAudioMessage With {.Message = "Hallo Welt", .Voice = voices.First(Function(v) v.isLocal),
                                                                               .Settings = New clsAudioTools.clVoiceSettings, .SourceID = 913}
        Dim file As String = Run(Function() clsAudioTools.TTS_Speak(msg))
        Assert.True(IO.File.Exists(file), "no mp3 written")
        Assert.True(New FileInfo(file).Length > 1000)
        ' "Hallo Welt" lasts about 1 s; the length comes back rounded up.
        Assert.InRange(clsAudioTools.getAudioDuration(file), 1.0, 2.0)
    End Sub

    ' A ring tone of another sample rate and channel count (44.1 kHz stereo) than the spoken
    ' message (22.05 kHz mono) keeps its length in the joined file.
    <Fact>
    Public Sub Ring_tone_of_another_format_is_joined_to_the_message_at_its_own_length()
        Dim ring = Path.Combine(Path.GetTempPath(), "ring44k.mp3")
        Using w As New NAudio.Lame.LameMP3FileWriter(ring, New NAudio.Wave.WaveFormat(44100, 16, 2), NAudio.Lame.LAMEPreset.V1)
            Dim pcm(44100 * 4 - 1) As Byte
            For i = 0 To 44099
                Dim v = BitConverter.GetBytes(CShort(8000 * Math.Sin(2 * Math.PI * 440 * i / 44100)))
                pcm(i * 4) = v(0) : pcm(i * 4 + 1) = v(1) : pcm(i * 4 + 2) = v(0) : pcm(i * 4 + 3) = v(1)
            Next
            w.Write(pcm, 0, pcm.Length)
        End Using
        Dim voices = Run(Function() clsAudioTools.initVoiceSpeaker())
        Dim speech As String = Run(Function() clsAudioTools.TTS_Speak(New clAudioMessage With {.Message = "Hallo Welt", .Voice = voices.First(Function(v) v.isLocal),
                                                                                              .Settings = New clsAudioTools.clVoiceSettings, .SourceID = 914}))
        Dim joined = Path.Combine(Path.GetTempPath(), "joined914.mp3")
        GetType(clsAudioTools).GetMethod("ConcatMp3", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {ring, speech, joined})

        Dim seconds = Function(f As String) TagLib.File.Create(f).Properties.Duration.TotalSeconds
        Dim both = seconds(ring) + seconds(speech)
        Assert.InRange(seconds(joined), both - 0.2, both + 0.2)
    End Sub

    ' A delayed action is persisted to SmartHomeScheduler.json, reloaded by a new scheduler,
    ' and one that is due is carried out on time.
    <Fact>
    Public Sub Delayed_action_is_persisted_reloaded_and_carried_out()
        Dim sched As New clSmartHomeScheduler
        Dim later As New clSmartHomeAction With {.Aktors = New List(Of clDalmeRex_Aktor) From {m_Aktor}, .AktorState = True, .ExecutionDelay = 3600, .Description = "später"}
        sched.Enqueue(later)
        Dim reloaded As New clSmartHomeScheduler
        Try
            Assert.Contains(later.Id.ToString, File.ReadAllText(SmartHomeSchedulerStorage))
            reloaded.LoadQueue()
            Dim task = reloaded.GetScheduledTasks().Single(Function(t) t.Id = later.Id)
            Assert.InRange(task.ExecutionDelay, 3500, 3600)
            Assert.Equal("LichtKueche", task.Aktors.Single().Name)
        Finally
            sched.Cancel(later.Id)
            reloaded.Cancel(later.Id)
        End Try

        Dim executed As Boolean = False
        AddHandler sched.TaskExecuted, Sub(t, ok) executed = ok
        sched.Enqueue(New clSmartHomeAction With {.Aktors = New List(Of clDalmeRex_Aktor) From {m_Aktor}, .AktorState = True, .ExecutionDelay = 1})
        Assert.False(m_Aktor.State)
        Assert.True(WaitFor(Function() executed AndAlso m_Aktor.State), "the delayed action did not run")
    End Sub

    ' Each provider's test button (key check), model list and chat against the AI stand-in
    ' (stubs/ai); a wrong key fails the check. Ollama is reached on its fixed port 11434.
    <Fact>
    Public Sub Each_provider_checks_its_key_lists_models_and_answers_against_the_stand_in()
        Dim stub = StartAiStub()
        Dim ip As String = stub.IP, port As Integer = stub.Port
        Dim hosts As String() = {"OpenAIServer", "GeminiServer", "ClaudeServer", "OllamaServer"}
        Dim firstModel As New Dictionary(Of String, String) From {{"ChatGPT", "gpt-4o"}, {"Gemini", "gemini-2.0-flash"}, {"Claude", "claude-sonnet-4-5"}, {"Ollama", "llama3.2:latest"}}
        Try
            For Each h In hosts
                writeRegistryValue("System\Assistant", h, If(h = "OllamaServer", ip, $"http://{ip}:{port}"))
            Next
            InitAssistantModule()
            For Each p In AssistantProviders
                ChatGPTApiKey = "invalid" : GeminiApiKey = "invalid" : ClaudeApiKey = "invalid"
                Assert.Equal(p.Name = "Ollama", Run(Function() p.ValidateApiKeyAsync()))
                ChatGPTApiKey = "sk-test" : GeminiApiKey = "g-test" : ClaudeApiKey = "c-test"
                Assert.True(Run(Function() p.ValidateApiKeyAsync()), p.Name)
                Assert.Equal(firstModel(p.Name), Run(Function() p.GetAvailableModelsAsync()).First)

                p.Model = ""
                Dim cmd = Run(Function() p.GetAssistantResponseAsync(New clChatHistory(New clChatMessage With {.query = "Schalte das Licht in der Küche aus"})))
                Assert.Equal(Net.HttpStatusCode.OK, cmd.StatusCode)
                Assert.Equal({"command", "light", "off", "Küche"}, {cmd.intent, cmd.category, cmd.action, cmd.location.room})
            Next
            Assert.Contains("POST /api/chat", stub.Requests)
        Finally
            stub.Stop()
            TestUi.AssistantHostsOnLoopback()
            InitAssistantModule()
            For Each p In AssistantProviders
                p.Model = ""
            Next
            ChatGPTApiKey = "" : GeminiApiKey = "" : ClaudeApiKey = ""
        End Try
    End Sub

    ''' <summary>The AI stand-in (stubs/ai) on a free loopback address; Ollama on its fixed port 11434.</summary>
    Private Shared Function StartAiStub() As AiStub.AiServer
        Dim rnd As New Random
        Dim ip As String = $"127.0.{rnd.Next(20, 250)}.{rnd.Next(2, 250)}"
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Parse(ip), 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim stub As New AiStub.AiServer With {.IP = ip, .Port = port, .OllamaPort = 11434}
        stub.Start()
        Return stub
    End Function

    ''' <summary>Calls an event handler of the Speech screen, as its control would.</summary>
    Private Shared Sub CallHandler(frm As frmSpeech, name As String, sender As Object, e As EventArgs)
        frm.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {sender, e})
    End Sub

    ' The provider and its model chosen in the Speech screen's lists (DropDownList: under
    ' Mono only SelectedIndexChanged arrives) are taken, stored and found again at the next start.
    <Fact>
    Public Sub Provider_and_model_chosen_on_the_Speech_screen_are_kept_for_the_next_start()
        Dim stub = StartAiStub()
        Dim saved = readRegistryValue("System\Assistant", "Assistant", "")
        Dim frm = mainForms.OfType(Of frmSpeech).Single
        Try
            writeRegistryValue("System\Assistant", "GeminiServer", $"http://{stub.IP}:{stub.Port}")
            InitAssistantModule()
            GeminiApiKey = "g-test"
            TestUi.RunUi(Sub()
                             frm.Show()
                             frm.cbo_Assistant.SelectedIndex = frm.cbo_Assistant.Items.IndexOf("Gemini")
                             Assert.True(WaitFor(Function() frm.cbo_AssistantModel.Items.Contains("gemini-2.5-pro")), "no models listed")
                             frm.cbo_AssistantModel.SelectedIndex = frm.cbo_AssistantModel.Items.IndexOf("gemini-2.5-pro")
                         End Sub)
            Assert.Equal("gemini-2.5-pro", CurrentAssistant.Model)
            Assert.Equal("gemini-2.5-pro", readRegistryValue("System\Assistant", "GeminiModel", ""))
            CurrentAssistant = Nothing
            InitAssistantModule()
            Assert.Equal("Gemini", CurrentAssistant?.Name)
        Finally
            TestUi.RunUi(Sub() frm.Hide())
            stub.Stop()
            writeRegistryValue("System\Assistant", "Assistant", saved)
            TestUi.AssistantHostsOnLoopback()
            InitAssistantModule()
            GeminiApiKey = ""
        End Try
    End Sub

    ' "in N Sekunden" in a typed question reaches the provider (stubs/ai), whose answer
    ' carries the delay; the command is queued, stored, and carried out after the delay.
    <Fact>
    Public Sub Delayed_light_command_from_the_provider_is_queued_and_carried_out_later()
        Dim stub = StartAiStub()
        Dim gpt = AssistantProviders.First(Function(p) p.Name = "ChatGPT")
        Try
            writeRegistryValue("System\Assistant", "OpenAIServer", $"http://{stub.IP}:{stub.Port}")
            InitAssistantModule()
            CurrentAssistant = gpt
            gpt.Model = "gpt-4o"
            ChatGPTApiKey = "sk-test"
            SpeechUseLocalIntent = False

            Ask("Schalte das Licht in der Küche in 2 Sekunden an")

            Assert.False(m_Aktor.State)
            Dim queued = SmartHomeScheduler.GetScheduledTasks().Single(Function(t) t.Aktors IsNot Nothing AndAlso t.Aktors.Any(Function(a) a.Name = "LichtKueche"))
            Assert.InRange(queued.ExecutionDelay, 1, 2)
            Assert.Contains(queued.Id.ToString, File.ReadAllText(SmartHomeSchedulerStorage))
            ' A second delayed room command acts on the light as it is when it runs (on), not as asked.
            Ask("Schalte das Licht in der Küche in 4 Sekunden aus")
            Assert.Contains(SmartHomeScheduler.GetScheduledTasks(), Function(t) Not t.AktorState AndAlso t.Aktors IsNot Nothing AndAlso t.Aktors.Contains(m_Aktor))
            Assert.True(WaitFor(Function() m_Aktor.State), "the delayed light command did not run")
            Assert.True(WaitFor(Function() Not m_Aktor.State), "the delayed off command did not run")
        Finally
            stub.Stop()
            TestUi.AssistantHostsOnLoopback()
            InitAssistantModule()
            ChatGPTApiKey = ""
            gpt.Model = ""
        End Try
    End Sub

    ' A rule copied on the Speech screen switches its original's actor.
    <Fact>
    Public Sub Copied_rule_switches_its_actor()
        SpeechUserRules = True
        Dim rule As New clsSpeechAssiRule With {.Name = "Lampe", .UserQuery = {"Lampe an"}, .SourceName = "alle", .isAktor = True, .AktorName = "LichtKueche", .AktorState = True}
        SpeechAssiRules.Add(rule)
        Dim frm = mainForms.OfType(Of frmSpeech).Single
        TestUi.RunUi(Sub()
                         CallHandler(frm, "TV_Rules_NodeMouseClick", frm.TV_Rules, New TreeNodeMouseClickEventArgs(New TreeNode(rule.Name), MouseButtons.Left, 1, 0, 0))
                         CallHandler(frm, "btnCopyRule_Click", Nothing, EventArgs.Empty)
                         frm.TV_Rules.Nodes.RemoveByKey("Lampe_Kopie")
                     End Sub)
        SpeechAssiRules.Remove(rule)

        Ask("Lampe an")

        Assert.True(m_Aktor.State, "the copied rule did not switch its actor")
    End Sub

    ''' <summary>A service-account file as Google's console hands it out, with a fresh RSA key.</summary>
    Private Shared Function WriteGoogleAuthFile(tokenUri As String, Optional email As String = "dalmerex@test.iam.gserviceaccount.com") As String
        Dim gen As New Org.BouncyCastle.Crypto.Generators.RsaKeyPairGenerator
        gen.Init(New Org.BouncyCastle.Crypto.KeyGenerationParameters(New Org.BouncyCastle.Security.SecureRandom, 2048))
        Dim pem As New StringWriter
        Dim w As New Org.BouncyCastle.OpenSsl.PemWriter(pem)
        w.WriteObject(New Org.BouncyCastle.OpenSsl.Pkcs8Generator(gen.GenerateKeyPair().Private))
        w.Writer.Flush()
        Dim file = Path.Combine(Path.GetTempPath, "serviceaccount-test.json")
        IO.File.WriteAllText(file, Newtonsoft.Json.JsonConvert.SerializeObject(New With {.type = "service_account", .client_email = email, .private_key = pem.ToString, .token_uri = tokenUri}))
        Return file
    End Function

    ' A service-account file whose token_uri is the token stand-in (stubs/googletoken: https
    ' with a certificate of its own) is chosen, tested and saved on the Speech screen;
    ' a device's GET /getgoogleaccesstoken then gets the token GenerateJWT fetched with its signed JWT.
    <Fact>
    Public Sub Google_service_account_file_is_tested_saved_and_a_token_fetched_with_it()
        Dim stub As New GoogleTokenStub.TokenServer With {.Port = CoreTests.freePort()}
        stub.Start()
        Dim file = WriteGoogleAuthFile(stub.TokenUri)
        Dim saved = (GoogleAuthFile, CommonTools.modGlobal.WifiPort)
        ' Mono's HttpClient checks a server certificate only against the trust store, never through
        ' ServicePointManager: the stand-in's certificate goes into the test home's store.
        Dim trust = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".config/.mono/new-certs/Trust", stub.CertificateHash & ".0")
        Directory.CreateDirectory(Path.GetDirectoryName(trust))
        IO.File.WriteAllText(trust, stub.CertificatePem)
        Try
            Dim shown As String = Nothing
            TestUi.RunUi(Sub()
                             Dim frm = mainForms.OfType(Of frmSpeech).Single
                             Dim click = Sub(name As String) CallHandler(frm, name, Nothing, EventArgs.Empty)
                             Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
                             AddHandler t.Tick, Sub()
                                                    Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                                                    If box Is Nothing Then Return
                                                    t.Stop()
                                                    shown = CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                                    box.Close()
                                                End Sub
                             t.Start()
                             frm.txt_GoogleAuthFile.Text = file
                             click("btn_GoogleAuthTest_Click")
                             click("btn_SaveAuthKeys_Click")
                         End Sub)
            Assert.Equal("Die Google Authentifizierungsdatei ist gültig." & vbNewLine & "Validierung erfolgreich.", shown)
            Assert.Equal(file, GoogleAuthFile)

            modWifiServer.GoogleAccessToken = New modWifiServer.clsGoogleAccessToken
            CommonTools.modGlobal.WifiPort = CoreTests.freePort()
            Task.Run(AddressOf WifiServerStart).Wait()
            ' the server's task opens the port a moment later
            TestUi.WaitFor(Function() StartTests.PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/status"), 10000, 500)
            Dim got = Newtonsoft.Json.Linq.JObject.Parse(New Net.WebClient().DownloadString($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/getgoogleaccesstoken"))
            Assert.True(stub.Tokens.Count = 1, String.Join(" | ", ExceptionList))
            Assert.Equal(stub.Tokens.Single, CStr(got("access_token")))
            Assert.Equal("Bearer", CStr(got("token_type")))
            Assert.Equal(3599, CInt(got("expires_in")))
        Finally
            IO.File.Delete(trust)
            WifiServerStop()
            stub.Stop()
            modWifiServer.GoogleAccessToken = New modWifiServer.clsGoogleAccessToken
            GoogleAuthFile = saved.Item1
            writeRegistryValue("System\Assistant", "GoogleAuthFile", saved.Item1)
            CommonTools.modGlobal.WifiPort = saved.Item2
            IO.File.Delete(file)
        End Try
    End Sub

    ' The file check refuses a file with a key left empty and a token_uri that is not https.
    <Fact>
    Public Sub Google_service_account_file_with_empty_key_or_plain_http_token_uri_is_invalid()
        Dim file = WriteGoogleAuthFile("https://127.0.0.1:9/token", "")
        Assert.Equal((False, "Fehlender oder leerer Key: client_email"), clsGoogleAuth.ValidateGoogleAuthFile(file, True))
        file = WriteGoogleAuthFile("http://127.0.0.1:9/token")
        Assert.Equal((False, "token_uri ist keine gültige HTTPS-URL."), clsGoogleAuth.ValidateGoogleAuthFile(file, True))
        IO.File.Delete(file)
    End Sub

End Class
