Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Threading.Tasks
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json
Imports System.Dynamic
Imports Sharpcaster
Imports Sharpcaster.Models

Partial Public Module modWifiServer

    Public Async Function handlePostRequestAsync(smCtrl As clSMController, postData As String) As Task

        ' Any exception in parsing or dispatch is logged with the controller name and goes no
        ' further, so the caller's await always completes normally.
        Try
            ' Without a controller nothing is parsed or answered, and the post is dropped
            ' silently.
            If smCtrl Is Nothing Then Return

            ' Only the Device field is read at first, so one small parse picks the target type
            ' before the full deserialisation; lowercasing it makes "SMController" and
            ' "smcontroller" take the same branch.
            Dim dev_ident = JsonConvert.DeserializeAnonymousType(postData, New With {.Device = ""})
            If dev_ident IsNot Nothing AndAlso dev_ident.Device IsNot Nothing Then
                Dim device_type = dev_ident.Device.ToLower
                Select Case device_type

                    Case "smcontroller", "dalmerex", "smirctrl", "smlucy", "external"
                        ' An inactive controller gets no reply for these device types; Exit Select
                        ' leaves the whole dispatch, so nothing else runs for this post.
                        If Not smCtrl.Activ Then Exit Select
                        ' Controller
                        Dim json_dev = JsonConvert.DeserializeObject(Of clSMControllerDevice)(postData, json_settings)
                        If json_dev IsNot Nothing Then

                            ' send response
                            Await DalmeRexPostResponse(smCtrl, json_dev)

                        End If

                    ' Remote key posts are passed on whether or not the controller is active; key
                    ' name, key state and sequence number go to X10_Event unchanged.
                    Case "x10receifer"
                        Dim json_dev As clsX10Receifer = JsonConvert.DeserializeObject(Of clsX10Receifer)(postData, json_settings)
                        If json_dev IsNot Nothing Then
                            X10_Event(json_dev.KeyName, json_dev.KeyState, json_dev.Sequenz)
                        End If

                    Case "smaudio"
                        ' Audio devices reuse the controller device class, so the same response
                        ' routine can answer them.
                        Dim smAudio = JsonConvert.DeserializeObject(Of clSMControllerDevice)(postData, json_settings)
                        If smAudio IsNot Nothing Then

                            ' send response
                            If smCtrl.Activ Then
                                ' The reply is gated by Activ, but the boot announcement below is
                                ' not, so an inactive audio device still greets on start.
                                Await DalmeRexPostResponse(smCtrl, smAudio)
                            End If

                            'One audio volume
                            If smAudio.ESP.boot Then
                                ' The greeting names the booted device itself as AudioDevice, so
                                ' it plays on that speaker at volume 30, built from the device
                                ' name, network name, channel and signal strength it reported.
                                Await clsAudioTools.ExecuteAudioMessage("modWifiServer.handlePostRequestAsync",
                                                          New clAudioMessage With {
                                                              .AudioDevice = smAudio.ESP.Name,
                                                              .Message = $"Hallo. Mein Name ist {smAudio.ESP.Name}, ich bin verbunden mit {smAudio.Wifi.SSID} auf Kanal {smAudio.Wifi.Channel}, die Signalstärke beträgt {smAudio.ESP.RSSI}dbm.",
                                                              .ContinueConversation = False,
                                                              .Settings = New DalmeRex.clsAudioTools.clVoiceSettings With {
                                                                  .Volume = 30,
                                                                  .Speaker = "default"
                                                              }
                                                          })
                            End If

                        End If

                    ' These posts only update the info form; no reply body is produced here.
                    Case "smmicrophone"
                        ' the SpeechServer's state: listening, transcribing, speaker stopped
                        Dim msg = JsonConvert.DeserializeObject(Of CommonTools.modGlobal.clsSpeechServerMessage)(postData, json_settings)
                        ' A post that does not deserialise gives a null event name, which matches
                        ' no case, so nothing happens.
                        Select Case msg?.evtName
                            Case CommonTools.modGlobal.eSpeechServerEvent.WakeWordDetect
                                ' BeginInvoke moves the update onto the info form's UI thread,
                                ' because this handler runs on the listener's worker thread.
                                public_frmInfo?.BeginInvoke(Sub() public_frmInfo.updSpeechListen(msg.evtState))
                            Case CommonTools.modGlobal.eSpeechServerEvent.RunTranscription
                                public_frmInfo?.BeginInvoke(Sub() public_frmInfo.updSpeechRunChatGPT(msg.evtState))
                            Case CommonTools.modGlobal.eSpeechServerEvent.StopSpeaker
                                public_frmInfo?.BeginInvoke(Sub() public_frmInfo.updSpeechSpeaking(False))
                        End Select

                    ' These device names all take the same path and get the first-generation style
                    ' reply, and only while the controller is active; the call is not awaited.
                    Case "shelly", "plus1pm", "plus2pm", "plusi4", "pro3em"
                        Dim json_dev = JsonConvert.DeserializeObject(Of clSMControllerDevice)(postData, json_settings)
                        If json_dev IsNot Nothing AndAlso smCtrl.Activ Then

                            ' send gen1 response
                            ShellyPostResponse(smCtrl, json_dev)

                        End If

                    ' Unknown device types are ignored, so no reply is sent from this method.
                    Case Else

                End Select

            End If

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.handlePostRequest({smCtrl.Name})")
        End Try

    End Function

    ''' <summary>
    ''' The SpeechServer's question (AnalyseText) is answered with the assistant's phrase; any other
    ''' post gets the usual acknowledgement (Nothing).
    ''' </summary>
    Private Async Function getMicrophoneReplyAsync(postData As String) As Task(Of Byte())
        Try
            Dim msg = JsonConvert.DeserializeObject(Of CommonTools.modGlobal.clsSpeechServerMessage)(postData, json_settings)
            ' Anything other than a microphone AnalyseText event returns Nothing here; for example
            ' a WakeWordDetect post falls out at this line.
            If msg?.Device?.ToLower <> "smmicrophone" OrElse msg.evtName <> CommonTools.modGlobal.eSpeechServerEvent.AnalyseText Then Return Nothing
            Dim answer = Await modSpeechAnalyser.AnalyseSpeechText(New modAssistant.clChatMessage With {
                                                                  .query = msg.evtText,
                                                                  .source = eSpeechMessageSource.Speech,
                                                                  .ControllerName = msg.Host})
            ' isLocalCmd is true only when the analyser gave non-empty text; a null answer gives
            ' isLocalCmd False and a null response.
            Dim phrase As New CommonTools.modGlobal.clsSpeechTextPhrase With {.isLocalCmd = Not String.IsNullOrEmpty(answer?.Text), .response = answer?.Text}
            Return Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(phrase))
        Catch ex As Exception
            storeException(ex, "From: modWifiServer.getMicrophoneReplyAsync")
        End Try
        ' An exception also ends here with Nothing, so the device gets the same reply as for a
        ' post that is not a question.
        Return Nothing
    End Function

    Private Async Function handleGetRequestAudioAsync(smCtrl As clSMController, request As HttpListenerRequest, response As HttpListenerResponse) As Task

        ' The body stays "{}" unless a known parameter is present; each known parameter overwrites
        ' it, so the last one in the query decides the reply.
        Try

            ' handle audio request
            Dim output As Byte() = Encoding.UTF8.GetBytes("{}")

            ' read query
            Dim path = request.Url.GetComponents(UriComponents.Query, UriFormat.SafeUnescaped)
            ' The query is read without its leading "?"; a null result skips the loop and "{}" is
            ' sent.
            Dim qparts = getQueryParts(path)

            ' process query parts
            If qparts IsNot Nothing Then
                For Each param In qparts
                    Dim param_name = param.Key
                    Dim param_value = param.Value
                    Select Case param_name

                        Case "getFavoritList"
                            ' current favorit list
                            Dim output_json = JsonConvert.SerializeObject(RadioFavorits)
                            output = Encoding.UTF8.GetBytes(output_json)

                        Case "toggleFavorit"
                            ' toggle favorit and return current list
                            Dim param_array = Split(param_value & ";", ";")
                            RadioFavoritToggle(param_array(0), param_array(1))
                            Dim output_json = JsonConvert.SerializeObject(RadioFavorits)
                            output = Encoding.UTF8.GetBytes(output_json)

                    End Select
                Next
            End If

            ' return json
            Await sendResponseAsync(response, output, "application/json", $"{smCtrl.Name} GET Audio2")

            ' event incomming path response
            EventIncomingData(smCtrl, path)

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.handleGetRequestAudio({smCtrl.Name})")
        End Try

    End Function

    ''' <summary>
    ''' Checks run in a fixed order: an empty path returns the status, a path with ".." or a
    ''' separator is rejected, then named endpoints are matched, and any other name is looked up as
    ''' a file in the temp folder.
    ''' </summary>
    Private Async Function handlePathRequestAsync(request As HttpListenerRequest, response As HttpListenerResponse, path As String, source As String) As Task
        Try
            ' handle path and file request
            Dim outbuff As Byte() = Encoding.UTF8.GetBytes("{}")
            Dim mimeType As String = "text/html"

            ' sanitize path
            Dim reqPath As String = (If(path, String.Empty)).TrimStart("/"c, "\"c)
            ' Leading slashes were trimmed first, so "/status", "status" and "//Status" all reach
            ' the same case, and "/" alone counts as empty.
            Dim reqPathLower As String = reqPath.ToLowerInvariant()

            If String.IsNullOrEmpty(reqPath) Then
                ' default path -> wifi status json
                mimeType = "application/json"
                outbuff = Encoding.UTF8.GetBytes(getWifiStatus())
                Await sendResponseAsync(response, outbuff, mimeType, $"{source} GET Path")
                Return
            End If

            ' reject directory traversal or absolute paths
            If reqPath.Contains("..") OrElse reqPath.IndexOfAny(New Char() {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}) >= 0 Then
                ' After trimming, any remaining separator means a subfolder was requested, so
                ' "a/b.wav" gets 400 and only bare file names go on.
                response.StatusCode = HttpStatusCode.BadRequest
                mimeType = "text/plain"
                outbuff = Encoding.UTF8.GetBytes("Invalid path")
                Await sendResponseAsync(response, outbuff, mimeType, $"{source} GET Path - invalid")
                Return
            End If

            Select Case reqPathLower

                Case "status"
                    ' get status
                    mimeType = "application/json"
                    outbuff = Encoding.UTF8.GetBytes(getWifiStatus())

                Case "getgoogleaccesstoken"
                    ' get google access token
                    mimeType = "application/json"
                    ' The generated token fields are renamed to access_token, token_type and
                    ' expires_in in the JSON reply.
                    Dim access = clsGoogleAuth.GenerateJWT()
                    Dim info_str = JsonConvert.SerializeObject(New With {.access_token = access.token, .token_type = access.type, .expires_in = access.expires})
                    outbuff = Encoding.UTF8.GetBytes(info_str)

                Case Else

                    ' handle file request - info
                    Dim basePath = IO.Path.GetTempPath()
                    ' GetFileName keeps only the last name part, a second guard in addition to the
                    ' separator check above.
                    Dim fileName = IO.Path.GetFileName(reqPath)
                    Dim combined = IO.Path.Combine(basePath, fileName)
                    Dim fullPath = IO.Path.GetFullPath(combined)

                    ' ensure resolved path is within allowed base
                    If Not fullPath.StartsWith(IO.Path.GetFullPath(basePath), StringComparison.OrdinalIgnoreCase) Then
                        ' The full path must still start with the temp folder after normalisation;
                        ' otherwise the request gets 400 and no file is read.
                        response.StatusCode = HttpStatusCode.BadRequest
                        mimeType = "text/plain"
                        outbuff = Encoding.UTF8.GetBytes("Invalid file")
                        Await sendResponseAsync(response, outbuff, mimeType, $"{source} GET Path - invalid file")
                        Return
                    End If

                    ' Determine the file extension
                    Dim extension As String = IO.Path.GetExtension(fullPath)

                    ' If the file does not exist, an empty extension
                    If (Not FileIO.FileSystem.FileExists(fullPath)) Then
                        ' A missing file is given an empty extension, so it falls into the Case
                        ' Else branch and gets an empty body instead of a failed read.
                        extension = ""
                    End If

                    ' Set the MIME type based on the extension
                    Select Case extension.ToLower()

                        ' Only .wav and .mp3 files are sent, compared after lowercasing, so ".WAV"
                        ' also matches.
                        Case ".wav"
                            mimeType = "audio/wav"
                            outbuff = File.ReadAllBytes(combined)

                        Case ".mp3"
                            mimeType = "audio/mpeg"
                            outbuff = File.ReadAllBytes(combined)

                        Case Else
                            ' Unsupported file type, return empty content
                            mimeType = "text/html"
                            ' Other file types get an empty text/html body with the default status
                            ' code.
                            outbuff = Encoding.UTF8.GetBytes("")

                    End Select

            End Select

            ' return response
            Await sendResponseAsync(response, outbuff, mimeType, $"{source} GET Path")

        Catch ex As Exception
            ' If an exception occurs, this method sends no response; the error is only logged with
            ' the source name.
            storeException(ex, $"From: modWifiServer.handlePathRequest({source})")
        End Try
    End Function

End Module
