' Applies one status report from a controller to the server's model of that controller.
' DalmeRexPostResponse raises ControllerReport and then works through each section present in the
' report. For most sections it first calls the matching event handler and then stores the values
' on the controller object, and it finishes with a redraw. Voice and stream sections go to the two
' private async handlers below; a voice transcript is analysed and the answer is spoken on a
' chosen audio device. UI work is queued onto forms with BeginInvoke, and any exception is stored
' rather than rethrown.
Imports System.IO
Imports System.Web
Imports CommonTools
Imports Newtonsoft.Json
Imports Windows.Devices.Radios

Partial Public Module modWifiServer


#Region "  Antwort Befehle"
    ''' <summary>
    ''' Each controller report the server applies (DebugForm shows it in its log).
    ''' </summary>
    Public Event ControllerReport(smCtrl As clSMController, Data As clSMControllerDevice)

    ''' <summary>
    ''' Returns True only when every present section was processed without an exception. It returns
    ''' False for a Nothing report or when any step throws; steps that ran before the throw are not
    ''' undone.
    ''' </summary>
    Public Async Function DalmeRexPostResponse(ByVal smCtrl As clSMController, ByVal Data As clSMControllerDevice) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            If Data Is Nothing Then Return False
            ' Raised before any state is changed, so subscribers see the raw report even when a
            ' later step fails.
            RaiseEvent ControllerReport(smCtrl, Data)
            ' After loading Web Page or reload an overloaded controller
            If Data.InPort IsNot Nothing AndAlso Data.InPort.Count > 0 Then
                ' Event_InPorts runs before setInPort, so the handlers run while the controller
                ' still holds the earlier port values. The same event-then-store order is used for
                ' the output, power, ADC and temperature sections.
                smCtrl.CounterPort = Data.InPort.CounterPort

                Event_InPorts(smCtrl, Data.InPort.Port)
                smCtrl.setInPort(Data.InPort)

                ' A negative value means no long press was reported. The first check always uses
                ' the EinAus mode, while the second uses the type sent in the report.
                If Data.InPort.InPortLong >= 0 Then Event_TasterLong(smCtrl, Data.InPort.InPortLong, eOutPortMode.EinAus)
                If Data.InPort.InPortLongId >= 0 Then Event_TasterLong(smCtrl, Data.InPort.InPortLongId, Data.InPort.InPortLongTyp)

                ' tell the user when Listen is active but the controller or the speech recognition is off
                If smCtrl.SMType = eESPType.SMLucy Then
                    ' If no port is named Listen, the lookup yields Nothing and the
                    ' null-conditional comparison on the next line is not True, so nothing is
                    ' spoken.
                    Dim Listen As clControllerInPort = Data.getInPortByName("Listen")
                    If Listen?.State = True Then
                        If Not Data.Enabled Then
                            ' The disabled check comes first, so a disabled controller gets only
                            ' that message even when speech recognition is also off.
                            Await clsAudioTools.ExecuteAudioMessage("modWifiServer.DalmeRexPostResponse", New clAudioMessage With {
                                .AudioDevice = smCtrl.IP,
                                .Settings = AssistantSpeakerSettings,
                                .Message = "Tut mir Leid, ich bin deaktiviert.",
                                .ContinueConversation = False})
                        ElseIf Not public_frmSpeech.csOnOff_SpeechRecognition.Value Then
                            Await clsAudioTools.ExecuteAudioMessage("modWifiServer.DalmeRexPostResponse", New clAudioMessage With {
                                .AudioDevice = smCtrl.IP,
                                .Settings = AssistantSpeakerSettings,
                                .Message = "Tut mir Leid, die Spracherkennung ist deaktiviert.",
                                .ContinueConversation = False})
                        End If
                    End If
                End If
            End If

            If Data.OutPort IsNot Nothing AndAlso Data.OutPort.Count > 0 Then
                Event_OutPorts(smCtrl, Data.OutPort.Port)
                smCtrl.setOutPort(Data.OutPort)
            End If

            ' There is no count check here because a zero count makes the loop run from 0 to -1,
            ' which does nothing. The loop index is passed as the motor number.
            If Data.Motor IsNot Nothing Then
                For idx As Integer = 0 To Data.Motor.Count - 1
                    Event_MotorDriveTime(smCtrl, idx, Data.Motor.Port(idx).DriveTime, Data.Motor.Port(idx).AngleTime)
                    Event_MotorPos(smCtrl, idx, Data.Motor.Port(idx).SourceCmd, Data.Motor.Port(idx).Position, Data.Motor.Port(idx).Angle)
                Next
            End If

            If Data.PowerPort IsNot Nothing Then
                If Data.PowerPort.Count > 0 Then
                    Event_Powers(smCtrl, Data.PowerPort.Port)
                    smCtrl.setPowerPort(Data.PowerPort)
                End If
            End If

            If Data.ADCPort IsNot Nothing Then
                ' This check and the temperature check test Port.Count, whereas the input, output
                ' and power checks test Count on the section itself.
                If Data.ADCPort.Port.Count > 0 Then
                    Event_ADCs(smCtrl, Data.ADCPort.Port)
                    smCtrl.setADCPort(Data.ADCPort)
                End If
            End If

            If Data.TempSensor IsNot Nothing Then
                If Data.TempSensor.Port.Count > 0 Then
                    Event_Temps(smCtrl, Data.TempSensor.Port)
                    smCtrl.setTempPort(Data.TempSensor)
                End If
            End If

            If Not Data.AirCondition Is Nothing Then
                Event_Luft(smCtrl, Data.AirCondition.State, Data.AirCondition.Value)
            End If

            If Not Data.Heating Is Nothing Then
                Event_Heating(smCtrl, Data.Heating)
            End If

            If Not Data.IR Is Nothing Then
                ' The IR, stream and voice sections are awaited one after another. A slow speech
                ' analysis therefore delays the redraw and the return value.
                Await Event_IRAsync(smCtrl, Data.IR)
            End If

            If Not Data.Stream Is Nothing Then
                Await Event_StreamResponseAsync(smCtrl, Data.Stream)
            End If

            If Not Data.Voice Is Nothing Then
                ' When the speech recognition switch is off, the whole voice section is dropped,
                ' including the listen indicator updates.
                If public_frmSpeech.csOnOff_SpeechRecognition.Value Then
                    Await Event_VoiceResponseAsync(smCtrl, Data.Voice)
                End If
            End If

            If Not Data.neoPixel Is Nothing Then
                smCtrl.neoPixel = Data.neoPixel
            End If

            If Not Data.Radar Is Nothing Then
                ' BeginInvoke does not wait, so the redraw below can run before the radar handler
                ' has run on the options form's thread.
                public_frmOption.BeginInvoke(New MethodInvoker(Sub()
                                                                  Event_Radar(smCtrl, Data.Radar)
                                                              End Sub))
            End If

            If Not Data.ESP Is Nothing Then
                smCtrl.WifiSignal = Data.ESP.RSSI
                ' SMType is overwritten only here, after the SMLucy check above. A report that
                ' changes the type therefore takes effect for the Listen message only from the
                ' next report.
                smCtrl.SMType = Data.ESP.SMType
                smCtrl.Version = Data.ESP.Version
                smCtrl.Software = Data.ESP.Software

                ' Only a report that carries the ESP section marks the controller alive.
                smCtrl.Alive = True
                WifiSignalChanged(smCtrl)

                ' A report from an audio controller refreshes all three audio device lists,
                ' because the set of available devices may have changed.
                If Data.ESP.SMType = eESPType.SMAudio Then
                    public_frmMultimedia.BeginInvoke(Sub()
                                                         public_frmMultimedia.updateAudioDeviceList()
                                                         public_frmMultimedia.ctlMacroSettings.updateAudioDeviceList()
                                                         public_frmSpeech.updateKeyBoardAudioDeviceList()
                                                     End Sub)
                End If
            End If

            If Not Data.AVR Is Nothing Then
                smCtrl.AvrVersion = Data.AVR.Version
            End If

            ' redraw Controller, variables changed
            redrawSMController(Data)
            ret = True
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.DalmeRexPostResponse({smCtrl.Name})")
        End Try

        Return ret
    End Function

#Region " Stream "

#Region " Event "
    ''' <summary>
    ''' Maps the controller's voice state to the listen indicator and to follow-up actions. Every
    ''' state, including those without an action, is passed to EventIncomingData afterwards unless
    ''' an exception occurs first.
    ''' </summary>
    Private Async Function Event_VoiceResponseAsync(ByVal smCtrl As clSMController, ByVal Data As Voice_) As Task
        Try
            If Data Is Nothing Then Exit Function

            Select Case Data.State
                Case eVoice_State.ListenUp
                    public_frmInfo.BeginInvoke(Sub()
                                                   public_frmInfo.updSpeechListen(True)
                                               End Sub)

                Case eVoice_State.ListenDown
                    public_frmInfo.BeginInvoke(Sub()
                                                   public_frmInfo.updSpeechListen(False)
                                               End Sub)

                ' These states have no action here but still reach EventIncomingData below.
                Case eVoice_State.VoiceUp

                Case eVoice_State.VoiceDown
                    ' When the controller asks to continue the conversation, streaming is
                    ' restarted on it so that it listens again.
                    If Data.ContinueConversation Then Await sendGetCmdAsync(smCtrl, "/run_streaming")

                Case eVoice_State.StreamUp

                Case eVoice_State.StreamDown

                ' A transcription marks the end of listening, so the indicator is cleared even
                ' when the transcript is empty.
                Case eVoice_State.Transcription
                    ' signalisiert das Ende einer Transkription am Sketch
                    public_frmInfo.BeginInvoke(Sub()
                                                   public_frmInfo.updSpeechListen(False)
                                               End Sub)

                    ' An empty transcript ends the case without analysis or a spoken answer.
                    If Not Data.Transcript = "" Then
                        Dim SpeakerName As String = smCtrl.Name
                        ' When AudioDevice is False, the answer goes to the speaker configured for
                        ' the room of this microphone. If no room or speaker is found, it goes to
                        ' the default system audio device instead. Otherwise it is played on the
                        ' controller itself, by its name.
                        If Not Data.AudioDevice Then
                            Dim par As clRaumParameter = getRaumPar4Microphone(smCtrl.Name)
                            If par?.Speaker Is Nothing Then
                                SpeakerName = clsAudioPlayer.getDefaultAudioDevice.FriendlyName
                            Else
                                SpeakerName = par.Speaker
                            End If
                        End If

                        Dim ReqAnswer As New modAssistant.clChatMessage With {
                            .query = Data.Transcript,
                            .source = eSpeechMessageSource.Speech,
                            .ControllerName = smCtrl.Name}
                        ' The analyser's ContinueConversation flag is handed to the audio message.
                        ' This is presumably what later comes back as VoiceDown with
                        ' ContinueConversation set.
                        Dim response As modSpeechAnalyser.clAssistantResponse = Await modSpeechAnalyser.AnalyseSpeechText(ReqAnswer)

                        Await clsAudioTools.ExecuteAudioMessage("modWifiServer.VoiceResponse", New clAudioMessage With {
                                                                                               .AudioDevice = SpeakerName,
                                                                                               .Settings = AssistantSpeakerSettings,
                                                                                               .Message = response.Text,
                                                                                               .ContinueConversation = response.ContinueConversation})
                    End If
            End Select

            EventIncomingData(smCtrl, Data)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_GoogleResponse({smCtrl.Name})")
        End Try
    End Function

    ''' <summary>
    ''' Updates the multimedia form's stream panel and media info, and can start a radio stream on
    ''' the controller.
    ''' </summary>
    Private Async Function Event_StreamResponseAsync(ByVal smCtrl As clSMController, ByVal data As Stream_) As Task
        Try
            ' Both UI updates are queued in order on the same form, so the panel state is applied
            ' before the media info.
            public_frmMultimedia.BeginInvoke(Sub()
                                                 public_frmMultimedia.updStreamPanel(data.LabelName, data.State)
                                             End Sub)
            If Not data.MediaInfo Is Nothing Then
                public_frmMultimedia.BeginInvoke(Sub()
                                                     public_frmMultimedia.UpdateMediaInfo(data.MediaInfo.Url,
                                                                                          data.MediaInfo.Title,
                                                                                          data.MediaInfo.Titles,
                                                                                          data.MediaInfo.Artists,
                                                                                          data.MediaInfo.Description,
                                                                                          data.MediaInfo.Logourl,
                                                                                          data.MediaInfo.Duration,
                                                                                          data.MediaInfo.Position)
                                                 End Sub)
            End If

            ' A stream start is sent only when the report requests a radio start.
            If data.StartRadio Then
                ' A URL that is not among the favourites is replaced by the first favourite. If
                ' the favourites list is empty, the URL becomes Nothing.
                If Not isRadioFavorit(data.Url) Then data.Url = RadioFavorits.FirstOrDefault?.url

                ' If a stream is already playing, the next favourite after the current URL is
                ' chosen, so repeated start requests step through the list.
                If data.Playing Then data.Url = getNextRadioFavorit(data.Url)

                ' The base address is built from the protocol, the controller's IP and its port.
                ' Playback is always requested with fading and a fixed volume of 30.
                Await sendPostCmdAsync(String.Format("{0}://{1}:{2}", WifiProtocol, smCtrl.IP, smCtrl.Port), "/stream/play", New With {.Url = data.Url, .Fade = True, .Volume = 30})
            End If
        Catch ex As Exception
            ' No context text is stored with the exception here, unlike the other handlers.
            storeException(ex, Nothing)
        End Try
    End Function

#End Region

#End Region

#End Region

End Module
