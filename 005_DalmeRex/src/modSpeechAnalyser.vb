Imports System.Net
Imports Newtonsoft.Json

''' <summary>
''' Ties the assistant together: a typed or spoken query is answered by the user rules, the local
''' keyword recogniser (SmartHomeIntentRecognizer) or the chosen AI provider (modAssistant), and the
''' smart-home command in the answer is carried out on lights, blinds, heating, music and radio,
''' directly or later through the clSmartHomeScheduler. The classes below are the JSON shapes of the
''' command the providers return and of the home state they are given.
''' </summary>
Public Module modSpeechAnalyser

#Region "Settings"
    ''' <summary>
    ''' Set by frmSpeech from the registry (System\Assistant) and its switches.
    ''' </summary>
    Public Property SpeechAssiRules As New List(Of clsSpeechAssiRule)
    Public Property SpeechUserRules As Boolean = False
    Public Property SpeechOutputOnKeyBoard As Boolean = True
    Public Property KeyBoardResponseDevice As String = ""
    Public Property SpeechUseLocalIntent As Boolean = True
    Public Property SpeechDebugLogging As Boolean = True
#End Region

#Region "Classes"
    ''' <summary>
    ''' The answer of a provider or of the local recogniser. The lower-case names are the JSON field
    ''' names of the schema in modAssistant.BuildSmartHomeInstructions. success starts True: a JSON
    ''' answer of a provider carries no such field.
    ''' </summary>
    Public Class clSmartHomeCommand
        Public Property intent As String = "general"
        Public Property category As String = "none"
        Public Property inquire As Boolean
        Public Property location As New clSmartHomeLocation
        Public Property music As clSmartHomeMusicInfo
        Public Property radio As clSmartHomeRadioInfo
        Public Property reminder As clSmartHomeReminderInfo
        Public Property action As String = "none"
        Public Property target As String = "none"
        Public Property value As String = "none"
        Public Property response As String = ""
        Public Property result As String = ""
        Public Property query As String = ""
        Public Property isLocal As Boolean
        Public Property success As Boolean = True
        Public Property StatusCode As HttpStatusCode
    End Class

    Public Class clSmartHomeLocation
        Public Property floor As String = "none"
        Public Property room As String = "none"
    End Class

    Public Class clSmartHomeMusicInfo
        Public Property interpret As String = "none"
        Public Property title As String = "none"
        Public Property album As String = "none"
        Public Property genre As String = "none"
        Public Property playlist As String = "none"
    End Class

    Public Class clSmartHomeRadioInfo
        Public Property sender As String = "none"
        Public Property genre As String = "none"
        Public Property favorit As Boolean
    End Class

    ''' <summary>
    ''' A command for later: datetime (ISO 8601) or duration (seconds); both may be "none".
    ''' </summary>
    Public Class clSmartHomeReminderInfo
        Public Property type As String = "none"
        Public Property datetime As String = "none"
        Public Property message As String = "none"
        Public Property duration As String = "0"
    End Class

    Public Class clSmartHomeState
        Public Property floors As List(Of clSmartHomeFloor)
        Public Property power As clSmartHomePower
    End Class

    Public Class clSmartHomeFloor
        Public Property name As String
        Public Property rooms As List(Of clSmartHomeRoom)
    End Class

    Public Class clSmartHomeRoom
        Public Property name As String
        Public Property aliasName As String
        Public Property lights As List(Of clSmartHomeLight)
        Public Property windows As List(Of clSmartHomeWindow)
        ''' <summary>
        ''' "On", "Off" or "NoHeating".
        ''' </summary>
        Public Property heating As String
        Public Property temperatur As String
    End Class

    Public Class clSmartHomeLight
        Public Property name As String
        Public Property state As Boolean
    End Class

    Public Class clSmartHomeWindow
        Public Property name As String
        Public Property closed As Boolean
        Public Property cover As Integer
    End Class

    Public Class clSmartHomePower
        Public Property currentPower As Single
        Public Property powerSumDay As Single
        Public Property costSumDay As Single
        Public Property powerSumWeek As Single
        Public Property costSumWeek As Single
    End Class

    ''' <summary>
    ''' Text to show and speak; ContinueConversation makes a voice device listen again afterwards.
    ''' </summary>
    Public Class clAssistantResponse
        Public Property Text As String = ""
        Public Property ContinueConversation As Boolean
    End Class
#End Region

    ''' <summary>
    ''' Answers a query: a matching user rule first (when switched on), then the local recogniser
    ''' (when switched on), else the chosen provider with the chat history. Query and answer are added
    ''' to the chat history, which is saved.
    ''' </summary>
    Friend Async Function AnalyseSpeechText(msg As clChatMessage) As Task(Of clAssistantResponse)
        Dim response As New clAssistantResponse
        Try
            ChatHistory.Add(msg.source, eSpeechMessageRole.user, msg.query, msg.ControllerName)

            Dim ruleAnswer As String = Nothing
            If SpeechUserRules Then ruleAnswer = Await executeUserRule(msg)

            If ruleAnswer IsNot Nothing Then
                response.Text = ruleAnswer
            Else
                Dim cmd As clSmartHomeCommand = Nothing
                If SpeechUseLocalIntent Then
                    ' Favourite stations with a name are the stations the recogniser knows.
                    Dim stations = RadioFavorits.Where(Function(r) Not String.IsNullOrEmpty(r.name)).Select(Function(r) New With {.name = r.name, .genre = "", .favorite = True})
                    Dim recognizer As New SmartHomeIntentRecognizer(getSmartHomeState(), JsonConvert.SerializeObject(stations))
                    cmd = Await recognizer.RecognizeIntent(msg.query)
                End If
                ' Everything the recogniser does not take goes to the provider.
                If cmd Is Nothing OrElse Not cmd.isLocal Then cmd = Await askAssistantWithHistoryAsync(ChatHistory)

                If SpeechDebugLogging Then EventOutgoingData("Assistant", JsonConvert.SerializeObject(cmd))

                response.Text = Await executeSmartHomeCommand(cmd, msg.ControllerName)
                response.ContinueConversation = cmd.inquire
            End If

            ChatHistory.Add(msg.source, eSpeechMessageRole.assistant, response.Text, msg.ControllerName)
            SaveChatHistory()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return response
    End Function

    ''' <summary>
    ''' The first rule whose source fits and one of whose phrases equals the query (ignoring case,
    ''' blanks and punctuation) is carried out. Returns its filled-in voice message, or Nothing when no
    ''' rule fits.
    ''' </summary>
    Private Async Function executeUserRule(msg As clChatMessage) As Task(Of String)
        Try
            Dim query As String = normaliseQuery(msg.query)
            For Each rule As clsSpeechAssiRule In SpeechAssiRules
                If Not (String.IsNullOrEmpty(rule.SourceName) OrElse rule.SourceName = "alle" OrElse rule.SourceName = msg.ControllerName) Then Continue For
                If rule.UserQuery Is Nothing OrElse Not rule.UserQuery.Any(Function(q) normaliseQuery(q) = query) Then Continue For

                If rule.isAktor Then
                    Dim aktor As clDalmeRex_Aktor = getAktor(rule.AktorName)
                    If aktor IsNot Nothing Then Await aktor.setValue(rule.AktorState)
                End If
                If rule.isMacro Then
                    Dim mac As clMacro = Macro.Find(Function(m) m.Name = rule.MacroName)
                    If mac IsNot Nothing Then mac.Execute()
                End If
                If rule.isVoiceMessage Then Return Await ConvertSpecialString(rule.VoiceMessage)
                Return ""
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Private Function normaliseQuery(text As String) As String
        If text Is Nothing Then Return ""
        Return String.Join(" ", text.ToLower.Split({" "c, "."c, ","c, "!"c, "?"c, ";"c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    Private Function isNamed(name As String, nickNames As List(Of String), text As String) As Boolean
        Return String.Equals(name, text, StringComparison.OrdinalIgnoreCase) OrElse nickNames.Any(Function(n) String.Equals(n, text, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Carries out a command (intent "command") and returns the text to answer with: the provider's
    ''' response, else a text built here (the local recogniser writes none).
    ''' </summary>
    Private Async Function executeSmartHomeCommand(cmd As clSmartHomeCommand, ControllerName As String) As Task(Of String)
        Dim answer As String = If(String.IsNullOrWhiteSpace(cmd.response), "", cmd.response)
        Try
            If cmd.intent = "query" Then
                If answer = "" Then answer = getQueryText(cmd)
                Return answer
            End If
            If cmd.intent <> "command" Then Return answer

            ' A room named by its alias is looked up by its name; an unknown name is passed on as a
            ' pattern, like the floor ("*" = whole house).
            Dim room As String = If(cmd.location?.room, "none")
            Dim raum = RaumPar.FirstOrDefault(Function(r) isNamed(r.Name, r.Nicknames, room))
            If raum IsNot Nothing Then room = raum.Name
            Dim floor As String = If(cmd.location?.floor, "none")
            If room = "none" OrElse room = "" Then room = Nothing
            If floor = "none" OrElse floor = "" Then floor = "*"

            Dim shAction As New clSmartHomeAction With {.Description = $"{cmd.category} {cmd.action} {cmd.target}",
                                                    .AudioDevice = getRaumPar4Microphone(ControllerName).Speaker}
            If shAction.AudioDevice = "" Then shAction.AudioDevice = ControllerName
            Dim text As String = ""

            Select Case cmd.category
                Case "light"
                    If cmd.action = "on" OrElse cmd.action = "off" Then
                        shAction.AktorState = (cmd.action = "on")
                        Dim licht = LichtPar.FirstOrDefault(Function(l) isNamed(l.Name, l.NickNames, cmd.target))
                        If licht IsNot Nothing Then
                            Dim aktor As clDalmeRex_Aktor = getAktor(licht.Aktor)
                            shAction.Aktors = New List(Of clDalmeRex_Aktor)
                            If aktor IsNot Nothing Then shAction.Aktors.Add(aktor)
                        Else
                            shAction.Aktors = If(room IsNot Nothing, getLichtAktors4Room(room, shAction.AktorState), getLichtAktors4Etage(floor, shAction.AktorState))
                        End If
                        text = If(shAction.AktorState, "Das Licht wird eingeschaltet.", "Das Licht wird ausgeschaltet.")
                    End If

                Case "window", "cover"
                    Dim pos As eCoverPosition
                    Select Case cmd.action
                        Case "open" : pos = eCoverPosition.Open
                        Case "close" : pos = eCoverPosition.Close
                        Case "shade" : pos = eCoverPosition.Shade
                        Case Else : Return answer
                    End Select
                    shAction.CoverPosition = pos
                    Dim fenster = FensterPar.FirstOrDefault(Function(f) isNamed(f.Name, f.NickNames, cmd.target))
                    If fenster IsNot Nothing Then
                        shAction.Fenster = New List(Of clFensterParameter) From {fenster}
                    Else
                        shAction.Fenster = If(room IsNot Nothing, getFensterPar4Room(room), getFensterPar4Etage(floor))
                    End If
                    shAction.Fenster = shAction.Fenster.Where(Function(f) f.hasMotor).ToList
                    text = $"Die Rollläden werden {If(pos = eCoverPosition.Open, "geöffnet", If(pos = eCoverPosition.Close, "geschlossen", "beschattet"))}."

                Case "heating", "temperature"
                    ' The heating is switched and its day set point set as on the heating form.
                    Dim temp As Single
                    If cmd.action = "on" OrElse cmd.action = "off" Then
                        cHeizung.setHeizungOnOff(cmd.action = "on")
                        text = If(cmd.action = "on", "Die Heizung ist eingeschaltet.", "Die Heizung ist ausgeschaltet.")
                    ElseIf cmd.action = "set" AndAlso Single.TryParse(If(cmd.value, "").Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, temp) Then
                        cHeizung.setTempSollTag(temp)
                        text = $"Die Temperatur ist auf {formatSpeechTextValue(temp)} Grad eingestellt."
                    End If

                Case "music", "radio"
                    Select Case cmd.action
                        Case "play"
                            If cmd.category = "music" Then
                                Dim m = If(cmd.music, New clSmartHomeMusicInfo)
                                shAction.SongList = getMusicByID3Tags(m.title, m.interpret, m.genre, m.album)
                                If shAction.SongList Is Nothing OrElse shAction.SongList.Count = 0 Then
                                    shAction.SongList = Nothing
                                    text = "Ich habe keine passende Musik gefunden."
                                Else
                                    text = $"Ich spiele {shAction.SongList.Count} Titel."
                                End If
                            Else
                                Dim r = If(cmd.radio, New clSmartHomeRadioInfo)
                                Dim station = RadioFavorits.FirstOrDefault(Function(s) s.name IsNot Nothing AndAlso String.Equals(s.name, r.sender, StringComparison.OrdinalIgnoreCase))
                                If station IsNot Nothing Then
                                    shAction.RadioUrl = station.url
                                ElseIf r.sender <> "none" AndAlso r.sender <> "" Then
                                    shAction.RadioUrl = Await getRadioUrl4Name(r.sender)
                                Else
                                    shAction.RadioUrl = RadioFavorits.FirstOrDefault?.url
                                End If
                                text = If(String.IsNullOrEmpty(shAction.RadioUrl), "Ich habe keinen passenden Sender gefunden.", $"Ich spiele Radio {If(r.sender = "none", "", r.sender)}.")
                            End If
                        Case "stop", "pause"
                            audio_player?.StopPlayback(False)
                            text = "Die Wiedergabe ist beendet."
                        Case "volume"
                            Dim vol As Integer
                            If audio_player IsNot Nothing AndAlso Integer.TryParse(cmd.value, vol) Then
                                audio_player.Volume = If(cmd.value.StartsWith("+") OrElse cmd.value.StartsWith("-"), audio_player.Volume + vol, vol)
                                text = $"Die Lautstärke ist {audio_player.Volume}."
                            End If
                    End Select

                Case "reminder"
                    If cmd.reminder IsNot Nothing AndAlso cmd.reminder.message <> "none" Then
                        shAction.AudioMessage = New clAudioMessage With {.Message = cmd.reminder.message, .AudioDevice = shAction.AudioDevice, .Settings = AssistantSpeakerSettings}
                    End If
            End Select

            ' A command for later (reminder.duration in seconds or reminder.datetime) is queued; the
            ' scheduler runs one without delay at once.
            Dim delay As Long = 0
            Dim at As Date
            If cmd.reminder IsNot Nothing AndAlso Not (Long.TryParse(cmd.reminder.duration, delay) AndAlso delay > 0) Then
                delay = 0
                If Date.TryParse(cmd.reminder.datetime, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, at) AndAlso at > Now Then delay = CLng((at - Now).TotalSeconds)
            End If
            shAction.ExecutionDelay = delay

            If shAction.Aktors?.Count > 0 OrElse shAction.Fenster?.Count > 0 OrElse shAction.SongList IsNot Nothing OrElse
               Not String.IsNullOrEmpty(shAction.RadioUrl) OrElse shAction.AudioMessage IsNot Nothing Then
                SmartHomeScheduler.Enqueue(shAction)
            ElseIf text = "" AndAlso answer = "" Then
                text = "Ich habe kein passendes Gerät gefunden."
            End If

            If answer = "" Then answer = text
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return answer
    End Function

    ''' <summary>
    ''' Answer of a query the local recogniser took: built from the current state.
    ''' </summary>
    Private Function getQueryText(cmd As clSmartHomeCommand) As String
        Try
            Select Case cmd.category
                Case "light"
                    Return getLightOnList()
                Case "window", "cover"
                    Return getOpenWindowList()
                Case "heating"
                    Return If(cHeizung.HeizungOnOff, "Die Heizung ist eingeschaltet.", "Die Heizung ist ausgeschaltet.")
                Case "temperature"
                    Return $"Die Temperatur innen beträgt {formatSpeechTextValue(cHeizung.TempIstInnen)} Grad, außen {formatSpeechTextValue(cHeizung.TempIstAussen)} Grad."
                Case "power"
                    Dim p = getSmartHomeState().power
                    If p Is Nothing Then Return "Es sind keine Verbrauchswerte vorhanden."
                    Return $"Der aktuelle Verbrauch liegt bei {formatSpeechTextValue(p.currentPower)} Watt. Heute wurden {formatSpeechTextValue(p.powerSumDay)} Kilowattstunden verbraucht, das entspricht {formatSpeechTextValue(p.costSumDay)} Euro."
                Case "system"
                    Return getLightOnList() & getOpenWindowList()
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

End Module
