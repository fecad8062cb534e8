Imports System.Net.Http
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports CommonTools
Imports DalmeRex.modPublic

''' <summary>
''' Listens for HTTP calls from controllers, audio devices and Shelly units and turns them into
''' events, and also sends HTTP commands and status queries to those devices. After each outgoing
''' call, it brings every controller's Alive flag into line with whether the device gave a usable
''' answer.
''' </summary>
Public Class csWifiControl

    ''' <summary>
    ''' A new listener is created on each startWifiServer call. stopWifiServer aborts and closes
    ''' whichever listener was created last.
    ''' </summary>
    Private WifiListener As HttpListener

    ''' <summary>
    ''' Holds the request loop started by startWifiServer, which is never awaited. The task ends
    ''' when the listener stops and GetContextAsync throws outside the loop's Try.
    ''' </summary>
    Dim listenerTask As Task

    Friend Event DalmeRexPostResponse(ByVal smCtrl As clSMController, ByVal Data As clSMControllerDevice)
    Friend Event DalmeRexGetResponse(ByVal smCtrl As clSMController, ByVal Data As String)

    Friend Event X10ReceiferPostResponse(Data As clsX10Receifer)

    ''' <summary>
    ''' buffer is passed ByRef so a handler can replace the bytes sent back to the microphone
    ''' device. The handler's assignment reaches the closure variable in handlePostRequest, which
    ''' returns it as the reply.
    ''' </summary>
    Friend Event MicrophonePostResponse(Data As clsSpeechServerMessage, ByRef buffer As Byte())

    Friend Event DalmeRexAudioGetResponse(ByVal smCtrl As clSMController, ByVal Data As clSMControllerDevice)
    Friend Event DalmeRexAudioGetStatus(ByVal smCtrl As clSMController, ByVal Data As clSMControllerDevice)


    Friend Event ShellySwitchStatus(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellySwitch)
    Friend Event ShellySwitchSet(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellySwitch)
    Friend Event ShellyDeviceInfo(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellyDeviceInfo)
    Friend Event ShellyStatus(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellyStatus)
    Friend Event ShellyRequest(ByVal smCtrl As clSMController, ByVal Data As String)
    Friend Event ShellyMotorConfig(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellyMotorConfig)
    Friend Event ShellyMotorStatus(ByVal smCtrl As clSMController, ByVal Data As clsShelly.clShellyMotorStatus)

    ''' <summary>
    ''' Raised whenever a reply contradicts the stored Alive flag. This happens even during
    ''' SystemBoot, when the flag itself is left unchanged.
    ''' </summary>
    Friend Event AliveChanged(ByVal smCtrl As clSMController)
    Friend Event onWifiServerStart(ByVal result As String)
    Friend Event onWifiServerStop(ByVal result As String)
    Friend Event SendFailMessage(WifiReq As sWifiRequest)
    ''' <summary>
    ''' Raised before the request goes out, with the plain Value rather than its encoded form, so
    ''' listeners see the command even if the send fails.
    ''' </summary>
    Friend Event EventDataSend(ByVal Host As String, ByVal Cmd1 As String, ByVal Cmd2 As String, ByVal Value As String)
    ' the boards an answer of sendSMCmd is matched against (DebugForm hands in its own list)
    Friend SMController As List(Of clSMController) = modGlobals.SMController

    ''' <summary>
    ''' Starts the listener on every host name at modGlobal.WifiPort. onWifiServerStart is raised in
    ''' every case, carrying either a start message or the exception text.
    ''' </summary>
    Friend Sub startWifiServer()
        Dim result As String = ""
        WifiListener = New HttpListener()

        Try
            ' The "*" host makes HttpListener accept any host name on that port. On Windows this
            ' usually needs a URL reservation or elevated rights, otherwise Start fails with
            ' access denied.
            Dim WifiUrl As String = modGlobal.WifiProtocol & "://*:" & modGlobal.WifiPort.ToString & "/"
            WifiListener.Prefixes.Add(WifiUrl)
            WifiListener.Start()

            ' Beginn zuzuhören
            listenerTask = HandleWifiRequestsAsync(WifiListener)

            ' Reached only when Start succeeded. The request loop runs on its own from here,
            ' handling one request at a time.
            result = "Wifiserver (Port " & modGlobal.WifiPort.ToString & ") gestartet..."
        Catch ex As Exception
            Dim err As String = ex.Message.ToLower
            ' The exception text is lower-cased and compared with the German access-denied
            ' message. Only that case skips the message box; its text still goes out in the
            ' result.
            If err = "zugriff verweigert" Then
            Else
                MessageBox.Show("Unbekannter Fehler!" & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK)
            End If
            result = ex.Message
        Finally
            RaiseEvent onWifiServerStart(result)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the listener if one was ever created. If none exists, onWifiServerStop fires with an
    ''' empty result.
    ''' </summary>
    Friend Sub stopWifiServer()
        Dim result As String = ""
        Try

            If Not WifiListener Is Nothing Then
                ' Server stoppen
                If WifiListener.IsListening Then WifiListener.Abort()
                ' Abort drops pending requests first. Close then releases the listener, which
                ' makes the pending GetContextAsync in HandleWifiRequestsAsync throw and ends the
                ' loop.
                WifiListener.Close()
                result = "Wifiserver gestoppt..."
            End If
        Catch ex As Exception
            result = ex.Message
        Finally
            RaiseEvent onWifiServerStop(result)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a query string from a controller board. The raw query goes to DalmeRexGetResponse,
    ''' and the reply is plain "Ok", or "{}" if raising the event threw.
    ''' </summary>
    Private Function handleGetRequestController(ByRef response As HttpListenerResponse, smCtrl As clSMController, query As String) As Byte()
        Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")

        Try
            response.ContentType = "text/html"
            Me.Invoke(Sub() RaiseEvent DalmeRexGetResponse(smCtrl, query))
            buffer = System.Text.Encoding.UTF8.GetBytes("Ok")
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        Return buffer
    End Function

    ''' <summary>
    ''' Handles an audio device's GET, where the query string itself is a JSON document. The reply
    ''' body stays "{}" whatever happens.
    ''' </summary>
    Private Function handleGetRequestAudio(ByRef response As HttpListenerResponse, smCtrl As clSMController, query As String) As Byte()
        Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")

        Try
            ' A query that is not valid JSON throws here, so neither event below is raised.
            Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(query)

            ' On a boot report, the raw query is also raised as a generic GET response before the
            ' audio-specific event, so both handlers see the startup.
            If cData.ESP.boot Then
                Me.Invoke(Sub() RaiseEvent DalmeRexGetResponse(smCtrl, query))
            End If

            response.ContentType = "application/json"
            Me.Invoke(Sub() RaiseEvent DalmeRexAudioGetResponse(smCtrl, cData))
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        Return buffer
    End Function


    ''' <summary>
    ''' Hands a Shelly query string unparsed to ShellyRequest and always answers "{}".
    ''' </summary>
    Private Function handleGetRequestShelly(ByRef response As HttpListenerResponse, smCtrl As clSMController, Data As String) As Byte()
        Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")

        Try
            response.ContentType = "application/json"
            Me.Invoke(Sub() RaiseEvent ShellyRequest(smCtrl, Data))
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        Return buffer
    End Function
    ''' <summary>
    ''' Routes a POST body by its Device field and returns the reply bytes. Bodies from addresses
    ''' not known as a controller get "{}" without being read, and so do unknown device names.
    ''' </summary>
    Private Function handlePostRequest(ByRef response As HttpListenerResponse, smCtrl As clSMController, postData As String) As Byte()
        Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")

        If smCtrl Is Nothing Then Return buffer

        Try
            response.ContentType = "application/json"

            Dim objectType As New With {
                    .Device = ""}

            ' This first pass reads only the Device field, so the full body can then be parsed
            ' into the class that matches that device.
            Dim jobject = JsonConvert.DeserializeAnonymousType(postData, objectType)

            If Not jobject Is Nothing AndAlso jobject.Device IsNot Nothing Then
                ' Device names are compared in lower case. For example, "SMAudio" takes the
                ' "smaudio" branch.
                Select Case jobject.Device.ToLower
                    Case "smcontroller"
                        Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(postData)

                        If Not (cData Is Nothing) Then
                            Me.Invoke(Sub() RaiseEvent DalmeRexPostResponse(smCtrl, cData))
                        End If

                    Case "x10receifer"
                        Dim cData = JsonConvert.DeserializeObject(Of clsX10Receifer)(postData)
                        If Not (cData Is Nothing) Then
                            Me.Invoke(Sub() RaiseEvent X10ReceiferPostResponse(cData))
                        End If

                    Case "smmicrophone"
                        Dim cData = JsonConvert.DeserializeObject(Of clsSpeechServerMessage)(postData)
                        If Not (cData Is Nothing) Then
                            Me.Invoke(Sub() RaiseEvent MicrophonePostResponse(cData, buffer))
                        End If
                    Case "smaudio"
                        Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(postData)
                        If Not (cData Is Nothing) Then
                            Me.Invoke(Sub() RaiseEvent DalmeRexPostResponse(smCtrl, cData))
                            ' An audio device can ask for radio data in the same POST. The reply
                            ' is then the JSON-serialized server or favorites list instead of
                            ' "{}". A toggle changes the favorite first, so the returned list
                            ' already reflects the change.
                            Select Case cData.Radio.Cmd
                                Case "getRadioServer"
                                    Dim srv As String = JsonConvert.SerializeObject(modMultimedia.RadioServer)
                                    buffer = System.Text.Encoding.UTF8.GetBytes(srv)
                                Case "getFavoritList"
                                    Dim srv As String = JsonConvert.SerializeObject(modMultimedia.RadioFavorits)
                                    buffer = System.Text.Encoding.UTF8.GetBytes(srv)
                                Case "toggleRadioFavorit"
                                    modMultimedia.RadioFavoritToggle(cData.Radio.Uuid, "")
                                    Dim srv As String = JsonConvert.SerializeObject(modMultimedia.RadioFavorits)
                                    buffer = System.Text.Encoding.UTF8.GetBytes(srv)
                            End Select

                            ' On a boot report, a spoken greeting is played on the default speaker
                            ' at volume 10. It announces the device name, SSID, channel and RSSI
                            ' from the posted data.
                            If cData.ESP.boot Then
                                Dim aCtrl As New clAudioMessage
                                aCtrl.RingTone = "Alarm09"
                                aCtrl.AudioDevice = cData.ESP.Name
                                aCtrl.Message = "Hallo. Mein Name ist " & cData.ESP.Name & ". Ich bin verbunden mit " & cData.Wifi.SSID & " auf Kanal " & cData.Wifi.Channel & " . Die Signalstärke beträgt " & cData.ESP.RSSI & "dbm."
                                aCtrl.Speaker = clsAudioTools.getSpeakerObj4Name("default")
                                aCtrl.Volume = 10
                                clsAudioTools.ExecuteAudioMessage("csWifiControl", aCtrl)
                            End If
                        End If
                End Select
            End If
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        Return buffer
    End Function


    ''' <summary>
    ''' Serves a .wav or .mp3 file from the temp directory, and answers "Ok" as text/html for
    ''' anything else. sendAudioCmd relies on this to give audio devices a URL for its voice output.
    ''' </summary>
    Private Function handlePathRequest(ByRef response As HttpListenerResponse, path As String) As Byte()
        Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")

        Try
            Dim tempDir As String = System.IO.Path.GetFullPath(System.IO.Path.GetTempPath())
            ' The trailing separator keeps the prefix check below exact. Without it, a sibling
            ' folder such as "Temp2" would also pass a "Temp" prefix test.
            If Not tempDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then tempDir &= System.IO.Path.DirectorySeparatorChar
            ' GetFullPath resolves any ".." segments before the check. For example, "../x.wav"
            ' ends up outside tempDir and is answered with "Ok".
            Dim filePath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(tempDir, path))
            Dim fileExtension As String = System.IO.Path.GetExtension(filePath)

            ' Clearing the extension sends both escaping paths and missing files to the Case Else
            ' reply, so File.ReadAllBytes only runs on existing files inside tempDir.
            If Not filePath.StartsWith(tempDir, StringComparison.OrdinalIgnoreCase) OrElse Not FileIO.FileSystem.FileExists(filePath) Then fileExtension = ""

            Select Case fileExtension.ToLower
                Case ".wav"
                    response.ContentType = "audio/wav"
                    buffer = File.ReadAllBytes(filePath)
                Case ".mp3"
                    response.ContentType = "audio/mpeg"
                    buffer = File.ReadAllBytes(filePath)
                Case Else
                    response.ContentType = "text/html"
                    buffer = System.Text.Encoding.UTF8.GetBytes("Ok")
            End Select
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        Return buffer
    End Function


    ''' <summary>
    ''' Setzt die Serverdaten
    ''' </summary>
    Public Sub setSMServerAndPort(ByVal smCtrl As clSMController)
        ' Does nothing outside the productive system. Otherwise it reports this computer's name as
        ' the server host through the two-argument overload.
        If Not modPublic.isProductivSystem Then Exit Sub
        setSMServerAndPort(smCtrl, My.Computer.Name)
    End Sub

    ''' <summary>
    ''' Sends a command as a GET query to Host and compares the reply with the controller whose IP
    ''' begins with Host. A JSON reply is raised as device data; otherwise only "ok" counts as
    ''' success.
    ''' </summary>
    Friend Async Sub sendSMCmd(Host As String, Cmd1 As String, Cmd2 As String, Value As String)

        Try
            ' In Demo license mode nothing is sent and no event is raised, not even EventDataSend.
            If modSecurity.License.Mode <> eLicenseMode.Demo Then
                If Host <> "" Then
                    Dim hexValue As String = ""
                    ' Each character becomes its three-digit decimal character code. For example,
                    ' Value "A1" is sent as "065049".
                    For i = 1 To Value.Length
                        hexValue += Format(Asc(Mid(Value, i, 1)), "000") 'Fixbug: durch dezimal verhindert, dass die DirectionHint funktioniert.
                    Next
                    RaiseEvent EventDataSend(Host, Cmd1, Cmd2, Value)
                    Using client As New Net.Http.HttpClient()

                        Dim smCtrl As clSMController

                        Dim response As String = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & Host & "/?ID=1&CMD1=" & Cmd1 & "&CMD2=" & Cmd2 & "&VALUE=" & hexValue)
                        smCtrl = (From itm In SMController Where itm.IP Like Host & "*").FirstOrDefault


                        If Not smCtrl Is Nothing Then
                            Dim Result As Boolean
                            ' A reply starting with "{" is parsed as device data and counts as
                            ' success. Any other reply counts as success only if it equals "ok"
                            ' ignoring case.
                            If response.StartsWith("{") Then
                                Dim cControl = JsonConvert.DeserializeObject(Of clSMControllerDevice)(response)
                                RaiseEvent DalmeRexPostResponse(smCtrl, cControl)
                                Result = True
                            Else
                                Result = (response.ToLower = "ok")
                            End If
                            ' The condition is true only when the stored flag disagrees with the
                            ' result. For example, Alive True with Result False marks the
                            ' controller offline, unless the system is still booting.
                            If smCtrl.Alive = Not Result Then
                                If Not SystemBoot Then smCtrl.Alive = Result
                                RaiseEvent AliveChanged(smCtrl)
                            End If
                            ' SendFailMessage is raised only for a reply that does not count as
                            ' success. No event of any kind is raised when no controller matches
                            ' Host.
                            If Not Result Then
                                RaiseEvent SendFailMessage(New sWifiRequest With {.Host = Host})
                            End If
                        End If
                    End Using
                End If
            End If
        Catch ex As Exception
            ' Network errors and non-success status codes from GetStringAsync land here. They are
            ' logged and reported as a failed send, but Alive is left unchanged.
            modTools.storeException(ex, "Host: " & Host)
            RaiseEvent SendFailMessage(New sWifiRequest With {.Host = Host})
        End Try
    End Sub

    ''' <summary>
    ''' Polls one device's status. Shelly units are queried over their RPC endpoints, and every
    ''' other device type is queried on "/status"; each reply is raised as the matching event.
    ''' </summary>
    Friend Async Sub getSMControllerStatus(smCtrl As clSMController)

        Try
            Using client As New Net.Http.HttpClient()
                Dim response As String
                Select Case smCtrl.Device.ToLower
                    Case "shelly"
                        response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Shelly.GetStatus")
                        Dim cStatus = JsonConvert.DeserializeObject(Of clsShelly.clShellyStatus)(response)
                        Invoke(Sub() RaiseEvent ShellyStatus(smCtrl, cStatus))

                        response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Shelly.GetDeviceInfo")
                        Dim cInfo = JsonConvert.DeserializeObject(Of clsShelly.clShellyDeviceInfo)(response)
                        Invoke(Sub() RaiseEvent ShellyDeviceInfo(smCtrl, cInfo))

                        ' Only this Shelly type also reports its cover motor, always for cover id
                        ' 0. That adds two more requests after status and device info.
                        If smCtrl.SMType = eESPType.Shelly_Plus2PM Then
                            Dim id As Integer = 0
                            response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Cover.GetStatus?id=" & id.ToString)
                            Dim cmStatus = JsonConvert.DeserializeObject(Of clsShelly.clShellyMotorStatus)(response)
                            Invoke(Sub() RaiseEvent ShellyMotorStatus(smCtrl, cmStatus))

                            response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Cover.GetConfig?id=" & id.ToString)
                            Dim cmConfig = JsonConvert.DeserializeObject(Of clsShelly.clShellyMotorConfig)(response)
                            Invoke(Sub() RaiseEvent ShellyMotorConfig(smCtrl, cmConfig))

                        End If

                    Case Else

                        response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/status")
                        Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(response)

                        Invoke(Sub() RaiseEvent DalmeRexPostResponse(smCtrl, cData))
                End Select
                ' Success is judged on the last response read. For a Plus2PM that is the cover
                ' config, for other Shelly units the device info.
                Dim Result As Boolean = response.StartsWith("{")
                If smCtrl.Alive = Not Result Then
                    If Not SystemBoot Then smCtrl.Alive = Result
                    RaiseEvent AliveChanged(smCtrl)
                End If
                If Not Result Then
                    RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
                End If
            End Using
        Catch ex As Exception
            ' Any failure in the requests or the JSON parsing marks a live controller offline,
            ' outside SystemBoot. A fail message is raised even if the controller was already
            ' offline.
            modTools.storeException(ex, "Host: " & smCtrl.Host)
            If smCtrl.Alive Then
                If Not SystemBoot Then smCtrl.Alive = False
                RaiseEvent AliveChanged(smCtrl)
            End If
            RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
        End Try
    End Sub


    ''' <summary>
    ''' POSTs postData as JSON to the device path. A successful reply is raised as device data, and
    ''' Alive follows the HTTP status code.
    ''' </summary>
    Friend Async Sub sendControllerCmd(smCtrl As clSMController, path As String, postData As Object)

        Try

            If modSecurity.License.Mode <> eLicenseMode.Demo Then

                Dim url As String = modGlobal.WifiProtocol & "://" & smCtrl.Host & path
                Dim jsonData As String = JsonConvert.SerializeObject(postData)
                Dim content As New StringContent(jsonData, Encoding.UTF8, "application/json")

                Using client As New HttpClient
                    Dim response As HttpResponseMessage = Await client.PostAsync(url, content)

                    ' Unlike the GET-based senders, a non-success status arrives here as a
                    ' response object rather than an exception, so the fail message and the Alive
                    ' update can both run.
                    If response.IsSuccessStatusCode Then
                        Dim responseData As String = Await response.Content.ReadAsStringAsync()
                        Dim jCtrl = JsonConvert.DeserializeObject(Of clSMControllerDevice)(responseData)
                        Invoke(Sub() RaiseEvent DalmeRexPostResponse(smCtrl, jCtrl))
                    Else
                        Invoke(Sub() RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host}))
                    End If

                    If smCtrl.Alive = Not response.IsSuccessStatusCode Then
                        If Not SystemBoot Then smCtrl.Alive = response.IsSuccessStatusCode
                        Invoke(Sub() RaiseEvent AliveChanged(smCtrl))
                    End If
                End Using

            End If
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sends a prepared Shelly query and checks only whether the reply is JSON. The reply content
    ''' itself is not parsed or raised.
    ''' </summary>
    Friend Async Sub sendShellyCmd(smCtrl As clSMController, query As String)

        Try
            If modSecurity.License.Mode <> eLicenseMode.Demo Then

                Dim url As String = modGlobal.WifiProtocol & "://" & smCtrl.Host & query
                Dim Result As Boolean = False

                Using client As New Net.Http.HttpClient()
                    Dim response As String = Await client.GetStringAsync(url)

                    ' Result stays False for a null reply. A non-JSON reply counts as a failure
                    ' and marks the device offline.
                    If Not IsNothing(response) Then Result = response.StartsWith("{")

                    If smCtrl.Alive = Not Result Then
                        If Not SystemBoot Then smCtrl.Alive = Result
                        Invoke(Sub() RaiseEvent AliveChanged(smCtrl))
                    End If

                    If Not Result Then
                        Invoke(Sub() RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host}))
                    End If

                End Using
            End If
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches "/status" from an audio device and raises it as audio status. Its Alive handling
    ''' matches the other GET senders, but exceptions are only logged.
    ''' </summary>
    Friend Async Sub getAudioStatus(smCtrl As clSMController)
        Try
            Using client As New Net.Http.HttpClient()
                Dim response As String = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/status")
                Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(response)

                RaiseEvent DalmeRexAudioGetStatus(smCtrl, cData)

                Dim Result As Boolean = response.StartsWith("{")

                If smCtrl.Alive = Not Result Then
                    If Not SystemBoot Then smCtrl.Alive = Result
                    RaiseEvent AliveChanged(smCtrl)
                End If

                If Not Result Then
                    RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
                End If
            End Using
        Catch ex As Exception
            modTools.storeException(ex, "Host: " & smCtrl.Host)
        End Try
    End Sub

    ''' <summary>
    ''' Tells an audio device to fetch and play a voice file served by this computer's own listener.
    ''' Only the file name of AudioMsg.OutputFile is put in the URL.
    ''' </summary>
    Friend Async Sub sendAudioCmd(smCtrl As clSMController, AudioMsg As clAudioMessage)
        Try
            ' The base URL uses this computer's name and listener port. handlePathRequest looks
            ' the file up directly in the temp directory, so OutputFile must lie there for the
            ' device to receive audio.
            Dim url_base As String = modGlobal.WifiProtocol & "://" & My.Computer.Name & ":" & modGlobal.WifiPort.ToString & "/"
            Dim url_file As String = System.IO.Path.GetFileName(AudioMsg.OutputFile)
            Using client As New Net.Http.HttpClient()
                Dim response As String = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/?Voiceurl=" & url_base & url_file & "&VoiceVolume=" & AudioMsg.Volume.ToString)
                Dim cData = JsonConvert.DeserializeObject(Of clSMControllerDevice)(response)

                Invoke(Sub() RaiseEvent DalmeRexAudioGetResponse(smCtrl, cData))

                Dim Result As Boolean = response.StartsWith("{")

                If smCtrl.Alive = Not Result Then
                    If Not SystemBoot Then smCtrl.Alive = Result
                    RaiseEvent AliveChanged(smCtrl)
                End If

                If Not Result Then
                    RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
                End If
            End Using
        Catch ex As Exception
            modTools.storeException(ex, "Host: " & smCtrl.Host)
        End Try
    End Sub



    ''' <summary>
    ''' Returns the raw reply of a GET to Host plus GetCmd. On any exception, including a
    ''' non-success status, the error is logged and an empty string is returned.
    ''' </summary>
    Friend Async Function sendGetCmd(Host As String, GetCmd As String) As Task(Of String)

        Try
            Dim response As String = ""
            Using client As New Net.Http.HttpClient()
                response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & Host & GetCmd)
            End Using
            Return response
        Catch ex As Exception
            modTools.storeException(ex, "Host: " & Host)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Maps a controller-style command onto Shelly RPC status queries. After the Select, Alive and
    ''' the fail message are set from whether the last reply was JSON.
    ''' </summary>
    Friend Async Sub sendShellyCmd(smCtrl As clSMController, Cmd1 As String, Cmd2 As String, Value As String)
        Try
            If modSecurity.License.Mode <> eLicenseMode.Demo Then

                If smCtrl Is Nothing Then Exit Sub
                Dim Result As Boolean = False
                Dim response As String = ""

                Using client As New Net.Http.HttpClient()

                    Select Case Cmd1
                        Case "C"

                            ' The cover id is the second character of Value. For example, Value
                            ' "C1" gives id 1, while a Value shorter than two characters throws
                            ' and is only logged.
                            Dim id As Integer = Integer.Parse(Value.Substring(1, 1))
                            ' With Cmd2 "1" no request is made, so response stays "", Result stays
                            ' False and the code below treats the device as failed.
                            If Cmd2 = "1" Then
                            Else
                                response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Cover.GetStatus?id=" & id.ToString)
                                Dim cmStatus = JsonConvert.DeserializeObject(Of clsShelly.clShellyMotorStatus)(response)
                                RaiseEvent ShellyMotorStatus(smCtrl, cmStatus)
                            End If
                        ' Like the "C" case with Cmd2 "1", this branch sends nothing, so the empty
                        ' response leads to the failure handling below.
                        Case "F"
                        Case "^"
                            ' Cmd2 is passed straight through as the switch id.
                            response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Switch.GetStatus?id=" & Cmd2)
                            Dim cswStatus = JsonConvert.DeserializeObject(Of clsShelly.clShellySwitch)(response)
                            RaiseEvent ShellySwitchStatus(smCtrl, cswStatus)
                        Case "Z"
                            response = Await client.GetStringAsync(modGlobal.WifiProtocol & "://" & smCtrl.Host & "/rpc/Shelly.GetDeviceInfo")
                            Dim cdeviceinfo = JsonConvert.DeserializeObject(Of clsShelly.clShellyDeviceInfo)(response)
                            RaiseEvent ShellyDeviceInfo(smCtrl, cdeviceinfo)
                    End Select


                End Using

                If Not IsNothing(response) Then Result = response.StartsWith("{")

                If smCtrl.Alive = Not Result Then
                    If Not SystemBoot Then smCtrl.Alive = Result
                    RaiseEvent AliveChanged(smCtrl)
                End If

                If Not Result Then
                    RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
                End If

            End If
        Catch ex As Exception
            modTools.storeException(ex, "Host: " & smCtrl.Host)
        End Try
    End Sub

    ''' <summary>
    ''' Tells a controller which host and ports to report to. Unlike the other senders, the URL
    ''' always uses plain http, and the device's reply is ignored.
    ''' </summary>
    Public Async Sub setSMServerAndPort(ByVal smCtrl As clSMController, ByVal ServerHost As String)
        Try
            If smCtrl Is Nothing Then Exit Sub
            If ServerHost = "" Then Exit Sub
            Using client As New Net.Http.HttpClient()
                ' SMPort is the HTTP listener port this class serves, and UDPPort is passed
                ' alongside it so the device learns both ports in one call.
                Dim response As String = Await client.GetStringAsync("http://" & smCtrl.Host & "?SMServer=" & ServerHost & "&SMPort=" & modGlobal.WifiPort.ToString & "&UDPPort=" & modGlobal.UDPPort.ToString)
                Dim textValue As Integer = 0
            End Using
        Catch ex As Exception
            modTools.storeException(ex, "Host: " & smCtrl.Host)
            RaiseEvent SendFailMessage(New sWifiRequest With {.Host = smCtrl.Host})
        End Try
    End Sub


    ' Beginnt, eingehende Anforderungen anzuhören und zu bearbeiten
    Private Async Function HandleWifiRequestsAsync(listener As HttpListener) As Task
        ' Requests are handled one at a time: each is answered and closed before the next
        ' GetContextAsync. A slow handler therefore delays every other device.
        While listener.IsListening

            ' Wartet auf eine Anfrage
            Dim context As HttpListenerContext = Await listener.GetContextAsync()

            Dim request As HttpListenerRequest = context.Request
            Dim response As HttpListenerResponse = context.Response
            Dim remoteEndpoint As System.Net.IPEndPoint = context.Request.RemoteEndPoint
            Try
                Dim txtClient As String = remoteEndpoint.Address.ToString
                ' The sender is looked up by its IP address. smCtrl stays Nothing for unknown
                ' senders, which makes the POST and query handlers skip their work.
                Dim smCtrl As clSMController = modTools.getSMController(txtClient)

                ' Hier wird die Anfrage bearbeitet
                Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes("{}")
                ' Every reply is marked uncacheable and open to any browser origin, so pages on
                ' other hosts can call this server.
                response.Headers.Add("expires", "1")
                response.Headers.Add("Cache-Control", "no-cache")
                response.Headers.Add("Access-Control-Allow-Origin", "*")
                response.Headers.Add("Access-Control-Allow-Methods", "GET,POST")
                ' The status is always 200. Failures inside the handlers show up only in the body,
                ' as "{}".
                response.StatusCode = 200
                response.ContentEncoding = Encoding.UTF8

                ' Methode überprüfen (GET oder POST)
                Dim method As String = request.HttpMethod
                Select Case method
                    Case "POST"
                        ' Verarbeiten Sie POST-Daten hier
                        Dim postData As String = Await handlePostDataStreamReaderAsync(request)

                        ' The POST handler gets the whole body already decoded as UTF-8 text.
                        buffer = handlePostRequest(response, smCtrl, postData)

                    Case "GET"
                        ' Verarbeiten Sie GET-Daten hier
                        Dim QueryData As String = request.Url.GetComponents(UriComponents.Query, UriFormat.SafeUnescaped)
                        Dim RelPath As String = request.Url.GetComponents(UriComponents.Path, UriFormat.SafeUnescaped)
                        ' A query is handled only when it is longer than one character and the
                        ' sender is a known controller. Its device type then picks the handler,
                        ' and other types keep "{}".
                        If QueryData.Length > 1 AndAlso Not IsNothing(smCtrl) Then
                            ' Requests from inactive controllers get no body at all. Continue
                            ' While skips the write, while Finally still closes the response.
                            If Not smCtrl.Activ Then Continue While
                            Dim deviceType As String = smCtrl.Device.ToLower
                            Select Case deviceType
                                Case "smcontroller", "dalmerex"
                                    buffer = handleGetRequestController(response, smCtrl, QueryData)
                                Case "smaudio"
                                    buffer = handleGetRequestAudio(response, smCtrl, QueryData)
                                Case "shelly"
                                    buffer = handleGetRequestShelly(response, smCtrl, QueryData)
                            End Select
                        End If

                        ' A path longer than one character overrides any buffer set by the query
                        ' handlers above. That way a file request with a query string still
                        ' returns the file.
                        If RelPath.Length > 1 Then
                            buffer = handlePathRequest(response, RelPath)
                        End If

                End Select

                ' Setzen Sie die Anzahl der zu sendenden Bytes und senden Sie die Antwort
                response.ContentLength64 = buffer.Length
                ' ContentLength64 is set before the stream is opened because HttpListener sends
                ' the headers on the first write.
                Dim output As Stream = response.OutputStream
                Await output.WriteAsync(buffer, 0, buffer.Length)
                output.Close()
            Catch ex As Exception
                modTools.storeException(ex, "")
            Finally
                ' Runs for every request, including failed and skipped ones, so no connection is
                ' left open.
                response.Close()
            End Try
        End While
    End Function

    ' Verarbeitet die POST-Daten asynchron
    Private Async Function handlePostDataStreamReaderAsync(request As HttpListenerRequest) As Task(Of String)
        ' Verarbeiten Sie POST-Daten hier
        Dim bufferLength As Integer = 511
        ' The array is 511 bytes long, matching the count passed to ReadAsync.
        Dim buffer(0 To bufferLength - 1) As Byte
        Dim bytes As New List(Of Byte)

        Try
            Using inputStream As Stream = request.InputStream
                Dim bytesRead As Integer
                Do
                    ' ReadAsync returns 0 only at the end of the body, which ends the loop.
                    ' Shorter reads simply append fewer bytes.
                    bytesRead = Await inputStream.ReadAsync(buffer, 0, bufferLength)
                    If bytesRead = 0 Then
                        Exit Do
                    End If
                    ' Only the bytes actually read are copied. Otherwise stale bytes from an
                    ' earlier, longer chunk would be appended.
                    bytes.AddRange(buffer.Take(bytesRead))
                Loop
            End Using
        Catch ex As Exception
            modTools.storeException(ex, "")
        End Try

        ' Decoding happens once over all collected bytes, so a multi-byte character split across
        ' two chunks is still decoded correctly. If reading failed, the part read so far is
        ' returned.
        Return System.Text.Encoding.UTF8.GetString(bytes.ToArray())
    End Function
End Class
