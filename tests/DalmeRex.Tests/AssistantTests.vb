Imports System.IO
Imports System.Threading
Imports DalmeRex
Imports DalmeRex.modPublic
Imports DalmeRex.modSpeechAnalyser

''' <summary>
''' Issue 13: the voice assistant — typed chat through AnalyseSpeechText, the user rules, text to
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

    ' Job 1: a typed light command is recognised locally and carried out; query and answer go into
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

    ' Job 3: a matching phrase switches the rule's actor and answers with its message, the special
    ' strings filled in; the rules are stored in SpeechAssiRules.json and read back.
    <Fact>
    Public Sub User_rule_switches_its_actor_and_speaks_its_message()
        SpeechUserRules = True
        SpeechAssiRules.Add(New clsSpeechAssiRule With {.Name = "Lampe", .UserQuery = {"Lampe an", "Licht bitte"}, .SourceName = "alle",
                                                        .isAktor = True, .AktorName = "LichtKueche", .AktorState = True,
                                                        .isVoiceMessage = True, .VoiceMessage = "Es ist %Time% und die Lampe ist %Aktor(LichtKueche)%"})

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

    ' Job 2: the provider host is a setting, and a request without key is answered as such.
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

    ' Job 5: the voices are listed and a text is spoken into an mp3 file.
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

    ' Job 7: a delayed action is persisted to SmartHomeScheduler.json, reloaded by a new scheduler,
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

    ' Job 2: each provider's test button (key check), model list and chat against the AI stand-in
    ' (stubs/ai); a wrong key fails the check. Ollama is reached on its fixed port 11434.
    <Fact>
    Public Sub Each_provider_checks_its_key_lists_models_and_answers_against_the_stand_in()
        Dim rnd As New Random
        Dim ip As String = $"127.0.{rnd.Next(20, 250)}.{rnd.Next(2, 250)}"
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Parse(ip), 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim stub As New AiStub.AiServer With {.IP = ip, .Port = port, .OllamaPort = 11434}
        stub.Start()
        Dim hosts As New Dictionary(Of String, String) From {{"OpenAIServer", "https://api.openai.com"}, {"GeminiServer", "https://generativelanguage.googleapis.com"},
                                                             {"ClaudeServer", "https://api.anthropic.com"}, {"OllamaServer", "localhost"}}
        Dim firstModel As New Dictionary(Of String, String) From {{"ChatGPT", "gpt-4o"}, {"Gemini", "gemini-2.0-flash"}, {"Claude", "claude-sonnet-4-5"}, {"Ollama", "llama3.2:latest"}}
        Try
            For Each h In hosts.Keys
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
            For Each h In hosts
                writeRegistryValue("System\Assistant", h.Key, h.Value)
            Next
            InitAssistantModule()
            For Each p In AssistantProviders
                p.Model = ""
            Next
            ChatGPTApiKey = "" : GeminiApiKey = "" : ClaudeApiKey = ""
        End Try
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

    ' Job 6: a service-account file whose token_uri is the token stand-in (stubs/googletoken: https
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
                             Dim click = Sub(name As String) frm.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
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

    ' Job 6: the file check refuses a file with a key left empty and a token_uri that is not https.
    <Fact>
    Public Sub Google_service_account_file_with_empty_key_or_plain_http_token_uri_is_invalid()
        Dim file = WriteGoogleAuthFile("https://127.0.0.1:9/token", "")
        Assert.Equal((False, "Fehlender oder leerer Key: client_email"), clsGoogleAuth.ValidateGoogleAuthFile(file, True))
        file = WriteGoogleAuthFile("http://127.0.0.1:9/token")
        Assert.Equal((False, "token_uri ist keine gültige HTTPS-URL."), clsGoogleAuth.ValidateGoogleAuthFile(file, True))
        IO.File.Delete(file)
    End Sub

End Class
