Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Timers
Imports Google.Apis.Auth.OAuth2
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Bridges local lights, shutters, room sensors and music files to Google Home: HTTP handlers
''' answer the account-linking (auth, token) and smart-home (SYNC, QUERY, EXECUTE) requests and
''' stream audio files, while state changes are pushed back to the Home Graph API. Incoming EXECUTE
''' commands drive actors and window motors through the set-state helpers, and media searches fill
''' the shared MusicSearchResult list that handleGoogleMediaStream later resolves by its encryptUrl
''' path segment. The m_isGoogleMediaPlaying flag is shared between EXECUTE media commands and the
''' streaming loop, so a stop or pause ends a running stream at its next chunk. Outgoing reports are
''' buffered in m_googleReportQueue by device name and flushed together three seconds after the last
''' change by m_flushTimer. Each handler catches its own exceptions, logs them through
''' storeException and mirrors traffic into the speech form's in/out lists via BeginInvoke.
''' </summary>
Module modGoogleHome

#Region "Google Home Classes"

    ''' <summary>
    ''' Top-level smart-home request body; only the first entry of inputs is ever read by
    ''' handleGoogleSmartHome.
    ''' </summary>
    Public Class clGoogleHomeRequest
        Public Property requestId As String
        Public Property inputs As List(Of clGoogleInput)
    End Class

    Public Class clGoogleInput
        Public Property intent As String
        ''' <summary>
        ''' Kept as a raw JObject because its shape depends on the intent: QUERY reads its devices
        ''' array directly, EXECUTE converts it to clGoogleExecutePayload.
        ''' </summary>
        Public Property payload As JObject
    End Class

    ''' <summary>
    ''' One device entry of the SYNC reply; Newtonsoft serializes the lower-case property names
    ''' unchanged, so they form the JSON field names.
    ''' </summary>
    Public Class clGoogleDeviceDefinition
        Public Property id As String
        Public Property type As String
        Public Property traits As List(Of String)
        ''' <summary>
        ''' Left Nothing for lights without a power sensor, so that device carries no attributes
        ''' object beyond the serializer's null handling.
        ''' </summary>
        Public Property attributes As Dictionary(Of String, Object)
        Public Property name As clGoogleDeviceName
        Public Property willReportState As Boolean
        Public Property roomHint As String
    End Class

    Public Class clGoogleDeviceName
        Public Property name As String
        Public Property nicknames As List(Of String)
    End Class

    ''' <summary>
    ''' EXECUTE reply: one clGoogleExecuteResponseCommand is appended per incoming command, in the
    ''' same order.
    ''' </summary>
    Public Class clGoogleExecuteResponse
        Public Property requestId As String
        Public Property payload As New clGoogleExecuteResponsePayload
    End Class

    ''' <summary>
    ''' Target of ToObject on the EXECUTE input payload; the commands list starts empty, so a
    ''' payload without commands yields an empty reply list.
    ''' </summary>
    Public Class clGoogleExecutePayload
        Public Property commands As New List(Of clGoogleExecuteCommand)
    End Class

    Public Class clGoogleExecuteCommand
        Public Property devices As List(Of clGoogleDeviceId)
        Public Property execution As List(Of clGoogleExecutionStep)
    End Class

    Public Class clGoogleExecuteResponseCommand
        Public Property ids As New List(Of String)
        ''' <summary>
        ''' Starts as SUCCESS; buildGoogleExecuteResponse only keeps a value that begins with ERROR
        ''' and rewrites everything else to SUCCESS.
        ''' </summary>
        Public Property status As String = "SUCCESS"
        Public Property states As New Dictionary(Of String, Object)
    End Class

    Public Class clGoogleExecuteResponsePayload
        Public Property commands As New List(Of clGoogleExecuteResponseCommand)
    End Class

    Public Class clGoogleDeviceId
        Public Property id As String
    End Class

    Public Class clGoogleExecutionStep
        Public Property command As String
        Public Property params As JObject
    End Class

    Public Class clGoogleQueryResponse
        Public Property requestId As String
        Public Property payload As New clGoogleQueryPayload
    End Class

    Public Class clGoogleQueryPayload
        ''' <summary>
        ''' Keyed by the device id Google asked about, each value being that device's state fields.
        ''' </summary>
        Public Property devices As New Dictionary(Of String, Dictionary(Of String, Object))
    End Class

#End Region

#Region "Report Classes"

    Public Class clGoogleReportStateRequest
        Public Property requestId As String
        Public Property agentUserId As String
        ''' <summary>
        ''' The payload and its nested devices object are created eagerly, so sendBatchToGoogle only
        ''' has to assign the states dictionary.
        ''' </summary>
        Public Property payload As New clGoogleReportPayload
    End Class

    Public Class clGoogleReportPayload
        Public Property devices As New clGoogleReportDevices
    End Class

    Public Class clGoogleReportDevices
        ''' <summary>
        ''' Device name to report object (clGoogleReportOnOffState or clGoogleReportWindowState),
        ''' filled from the flushed queue.
        ''' </summary>
        Public Property states As New Dictionary(Of String, Object)
    End Class

    Public Class clGoogleReportOnOffState
        ''' <summary>
        ''' Bracketed because On is a Visual Basic keyword; it still serializes as the JSON field
        ''' on.
        ''' </summary>
        Public Property [on] As Boolean
        ''' <summary>
        ''' Every report marks the device online; no code path here sets it to false.
        ''' </summary>
        Public Property online As Boolean = True
    End Class

    Public Class clGoogleReportWindowState
        ''' <summary>
        ''' Sent as 100 minus the window's CurPos, the same inversion used by QUERY and EXECUTE.
        ''' </summary>
        Public Property openPercent As Integer
        Public Property openDirection As Integer
        Public Property online As Boolean = True
    End Class

    Public Class clGoogleReportAudioState
        Public Property playbackState As String
        Public Property currentVolume As Integer
        Public Property isMuted As Boolean
        Public Property online As Boolean = True
        Public Property playbackData As clPlaybackData
    End Class

    Public Class clPlaybackData
        Public Property contentId As String
        Public Property title As String
        Public Property subtitle As String
        Public Property duration As Integer
        Public Property progress As Integer
    End Class

    Public Class clGoogleMediaResponse
        Public Property status As String = "SUCCESS"
        Public Property items As New List(Of clGoogleMediaItem)
    End Class

    Public Class clGoogleMediaItem
        Public Property name As String              ' z. B. Titel
        Public Property description As String       ' z. B. Interpret
        Public Property contentUrl As String        ' streambare URL
        Public Property contentType As String = "audio/mpeg"
        Public Property image As String             ' z. B. Album-Cover-URL oder leer
    End Class

#End Region

#Region "State Class"

    ''' <summary>
    ''' Base Home Graph devices endpoint; the :requestSync and :reportStateAndNotification suffixes
    ''' are appended where it is used.
    ''' </summary>
    Private Property GoogleHomeGraphUrl As String = "https://homegraph.googleapis.com/v1/devices"

    ''' <summary>
    ''' Compared against the client_secret form field in handleGoogleToken.
    ''' </summary>
    Private Property GoogleSecretKey As String = "YOUR_GOOGLE_SECRET_KEY"
    ''' <summary>
    ''' Returned unchanged as access_token on every successful token exchange.
    ''' </summary>
    Private Property GoogleAccessToken As String = "YOUR_GOOGLE_ACCESS_TOKEN"
    ''' <summary>
    ''' Both returned as refresh_token and required to match on a refresh_token grant.
    ''' </summary>
    Private Property GoogleRefreshToken As String = "YOUR_GOOGLE_REFRESH_TOKEN"
    ''' <summary>
    ''' Sent as agentUserId in SYNC replies, requestSync calls and state reports, so all three must
    ''' agree for Google to match them.
    ''' </summary>
    Private Property GoogleAgentUserID As String = "Stepperhome"
    ' The code that the auth endpoint issued last; the token endpoint takes it once.
    Private m_googleAuthCode As String

    ''' <summary>
    ''' Pending state reports keyed by device name; AddOrUpdate keeps only the newest report per
    ''' device until the timer flushes it.
    ''' </summary>
    Private Property m_googleReportQueue As ConcurrentDictionary(Of String, Object) = New ConcurrentDictionary(Of String, Object)
    ''' <summary>
    ''' Serializes the Stop/Start pair in resetTimer across threads calling sendGoogleDeviceState.
    ''' </summary>
    Private Property m_lockObject As New Object()
    ''' <summary>
    ''' Set true when a stream starts and by MediaResume, false by stop, pause, next, previous or an
    ''' unknown stream; writeMedia2Stream checks it before every chunk.
    ''' </summary>
    Private Property m_isGoogleMediaPlaying As Boolean = False
    ''' <summary>
    ''' Scheme-and-host prefix for media URLs; taken from the Host of incoming requests because the
    ''' public address is only known from them.
    ''' </summary>
    Private Property m_publicBaseUrl As String
    Private Property m_googleCredential As GoogleCredential
    ''' <summary>
    ''' 3000 ms debounce timer; restarted on each reported change and stopped in its own Elapsed
    ''' handler, so it fires once per burst of changes.
    ''' </summary>
    Private WithEvents m_flushTimer As New System.Timers.Timer(3000)

#End Region

#Region "Handles"

    ''' <summary>
    '''   Google Home OAuth Step 1: 
    '''   When user logs in, Google redirects browser to this URL.
    ''' </summary>
    Friend Sub handleGoogleAuth(request As HttpListenerRequest, response As HttpListenerResponse)
        Try
            ' Parse query parameters
            Dim redirectUri = request.QueryString("redirect_uri")
            ' Echoed back escaped so Google can match the redirect to its original request.
            Dim state = request.QueryString("state")

            ' Only Google's account-linking redirect gets the user back, with a newly issued code
            Dim redirect As Uri = Nothing
            ' The redirect must be an absolute https URL on one of the two listed Google
            ' account-linking hosts; anything else never receives a code.
            If Uri.TryCreate(redirectUri, UriKind.Absolute, redirect) AndAlso redirect.Scheme = Uri.UriSchemeHttps AndAlso
               (redirect.Host = "oauth-redirect.googleusercontent.com" OrElse redirect.Host = "oauth-redirect-sandbox.googleusercontent.com") Then
                ' Erzeuge eine Redirect-URL, die den Auth-Code zurückgibt
                m_googleAuthCode = GenerateSecureToken(32)
                ' Each accepted request replaces the previously stored code, so only the most
                ' recently issued code can be exchanged.
                Dim redirectUrl As String = $"{redirectUri}?code={m_googleAuthCode}&state={Uri.EscapeDataString(If(state, ""))}"

                response.Redirect(redirectUrl)
            ElseIf Not String.IsNullOrEmpty(redirectUri) Then
                ' A missing redirect_uri leaves the default 200 status with an empty body; only a
                ' present but rejected one gets 400.
                response.StatusCode = 400
            End If

            Dim message As String = $"Google Auth Anfrage: redirect_uri={redirectUri}, state={state}"
            ' The log line is queued onto the form's UI thread because listener callbacks run on
            ' other threads.
            public_frmSpeech.BeginInvoke(Sub() public_frmSpeech.lst_GoogleHomeIn.Add(message))

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    '''   Google Home OAuth Step 2:
    '''   The authorization code is exchanged for tokens here.
    ''' </summary>
    Friend Sub handleGoogleToken(request As HttpListenerRequest, response As HttpListenerResponse)
        Try
            Dim body As String
            Using reader As New StreamReader(request.InputStream, request.ContentEncoding)
                ' The token request body is read as an application/x-www-form-urlencoded string
                ' and parsed below.
                body = reader.ReadToEnd()
            End Using

            ' Tokens only for the client secret with the code that the auth endpoint issued (once)
            ' or with the refresh token.
            Dim form = System.Web.HttpUtility.ParseQueryString(body)
            ' Interlocked.Exchange clears the stored code before comparing, so a code succeeds at
            ' most once and any attempt reaching this comparison consumes it; AndAlso
            ' short-circuiting means it only runs when the secret matches, the grant type is
            ' authorization_code and a code is present.
            Dim granted As Boolean = form("client_secret") = GoogleSecretKey AndAlso
                If(form("grant_type") = "refresh_token", form("refresh_token") = GoogleRefreshToken,
                   form("grant_type") = "authorization_code" AndAlso Not String.IsNullOrEmpty(form("code")) AndAlso
                   Threading.Interlocked.Exchange(m_googleAuthCode, Nothing) = form("code"))

            response.ContentType = "application/json; charset=UTF-8"
            ' The status must be set before the body is written, since HttpListener sends headers
            ' on the first write.
            If Not granted Then response.StatusCode = 400
            ' A grant always returns the same configured access and refresh tokens with a fixed
            ' 3600-second lifetime; a refusal returns the OAuth invalid_grant error.
            Dim result As String = If(granted, JsonConvert.SerializeObject(New With {
                .token_type = "bearer",
                .access_token = GoogleAccessToken,
                .refresh_token = GoogleRefreshToken,
                .expires_in = 3600
            }), "{""error"":""invalid_grant""}")
            Dim responseBytes = Encoding.UTF8.GetBytes(result)
            ' ContentLength64 is set from the UTF-8 byte count, not the string length, so
            ' non-ASCII characters are counted correctly.
            response.ContentLength64 = responseBytes.Length
            response.OutputStream.Write(responseBytes, 0, responseBytes.Length)

            Dim message As String = $"Google Token Anfrage: body={body}"
            public_frmSpeech.BeginInvoke(Sub()
                                             public_frmSpeech.lst_GoogleHomeIn.Add(message)
                                             public_frmSpeech.lst_GoogleHomeOut.Add(result)
                                         End Sub)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    '''   Handle all relevant Google Assistant requests via Action.
    ''' </summary>
    Friend Sub handleGoogleSmartHome(request As HttpListenerRequest, response As HttpListenerResponse)
        Try
            ' Only the first smart-home request sets the base URL; later requests keep it unless
            ' the media stream handler overwrites it.
            If String.IsNullOrEmpty(m_publicBaseUrl) Then m_publicBaseUrl = $"https://{request.Url.Host}"

            ' Read the entire POST body
            Dim bodyContent As String
            Using reader As New StreamReader(request.InputStream, request.ContentEncoding)
                bodyContent = reader.ReadToEnd()
            End Using

            ' Deserialize as "GoogleHomeRequest"
            Dim googleReq As clGoogleHomeRequest = JsonConvert.DeserializeObject(Of clGoogleHomeRequest)(bodyContent)
            ' A body of literal null or empty text deserializes to Nothing, in which case no
            ' response body is written.
            If googleReq Is Nothing Then
                public_frmSpeech.BeginInvoke(Sub() public_frmSpeech.lst_GoogleHomeIn.Add("Google SmartHome Anfrage ist leer!"))
                Exit Sub
            End If

            ' Only the first input is handled; Google sends one intent per request.
            Dim actionString As String = googleReq.inputs(0).intent
            ' Stays empty for intents not listed below, such as DISCONNECT, so those get a 200
            ' reply with an empty body.
            Dim responseString As String = ""

            Select Case actionString
                Case "action.devices.SYNC"
                    responseString = buildGoogleSyncResponse(googleReq.requestId)

                Case "action.devices.QUERY"
                    responseString = buildGoogleQueryResponse(googleReq.requestId, googleReq.inputs(0).payload)

                Case "action.devices.EXECUTE"
                    ' The EXECUTE payload is converted to typed classes, whereas QUERY works on
                    ' the raw JObject.
                    Dim execPayload = googleReq.inputs(0).payload.ToObject(Of clGoogleExecutePayload)()
                    responseString = buildGoogleExecuteResponse(googleReq.requestId, execPayload)
            End Select

            ' Write the JSON response
            Dim responseBytes = Encoding.UTF8.GetBytes(responseString)
            response.ContentType = "application/json; charset=UTF-8"
            response.ContentLength64 = responseBytes.Length
            ' The same UTF-8 bytes are used for ContentLength64 and the write so the declared
            ' length matches what is sent.
            response.OutputStream.Write(responseBytes, 0, responseBytes.Length)

            public_frmSpeech.BeginInvoke(Sub()
                                             public_frmSpeech.lst_GoogleHomeIn.Add("Google SmartHome Anfrage:")
                                             ' Logging runs after the response is written, so UI
                                             ' latency never delays Google's reply.
                                             public_frmSpeech.lst_GoogleHomeIn.Add(JsonConvert.SerializeObject(googleReq, Formatting.Indented))
                                             public_frmSpeech.lst_GoogleHomeOut.Add($"Google SmartHome Anfrage beantwortet: Intent={actionString}, Response=")
                                             public_frmSpeech.lst_GoogleHomeOut.Add(responseString)
                                         End Sub)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#End Region

#Region "Media Stream Handle"

    Friend Sub handleGoogleMediaStream(request As HttpListenerRequest, response As HttpListenerResponse)
        Try
            ' Unlike the smart-home handler this overwrites the base URL on every stream request,
            ' following whatever host Google used.
            m_publicBaseUrl = $"https://{request.Url.Host}"

            ' 1. Bestimme die angefragte Datei aus dem Pfad
            Dim path As String = request.Url.AbsolutePath.Trim("/"c)
            ' The last path segment is the encryptUrl token that buildMusicResponse placed after
            ' the /mediastream/ prefix.
            Dim file As String = path.Split("/"c).Last

            ' Lookup only succeeds while the song is still in the latest search result; a newer
            ' search replaces the list and older URLs then fail.
            Dim songInfo = MusicSearchResult.FirstOrDefault(Function(s) s.encryptUrl = file)
            If songInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(songInfo.encryptUrl) Then
                m_isGoogleMediaPlaying = True
                ' Setting the flag before streaming matters because writeMedia2Stream stops as
                ' soon as it reads false.
                writeMedia2Stream(request, response, songInfo.FilePath)
            Else
                m_isGoogleMediaPlaying = False
                ' 410 Gone tells the caller the token no longer maps to a song in the current
                ' result list.
                response.StatusCode = 410
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#End Region

#Region "Build Replies"

    Private Function buildGoogleSyncResponse(requestId As String) As String
        Try
            Dim deviceList As New List(Of clGoogleDeviceDefinition)
            ' Every advertised device promises reports, matching the push path through
            ' sendGoogleDeviceState and sendBatchToGoogle.
            Dim willReportState As Boolean = True

            ' zuerst die Lichter
            For Each licht In LichtPar
                If licht.isPublic Then
                    ' The light's Name is its Google id, which QUERY, EXECUTE and the report queue
                    ' all use as the lookup key.
                    Dim googleDevice As New clGoogleDeviceDefinition() With {
                            .id = licht.Name,
                            .type = "action.devices.types.LIGHT",
                            .traits = New List(Of String) From {"action.devices.traits.OnOff"},
                            .name = New clGoogleDeviceName() With {.name = licht.Name, .nicknames = licht.NickNames},
                            .willReportState = willReportState,
                            .roomHint = licht.Raum
                        }

                    ' If light has sensor data → advertise as SensorState
                    If licht.Power.hasSensor Then
                        ' A light with a power sensor is advertised with both OnOff and
                        ' SensorState, and QUERY then adds its wattage.
                        googleDevice.traits.Add("action.devices.traits.SensorState")
                        googleDevice.attributes = createGoogleSensorPower()
                    End If

                    deviceList.Add(googleDevice)
                End If
            Next

            ' nun die Fenster
            For Each fenster In FensterPar
                If fenster.isPublic Then
                    ' Shutters open UP or DOWN and accept commands (queryOnlyOpenClose false),
                    ' which EXECUTE routes to setMotorPos.
                    deviceList.Add(New clGoogleDeviceDefinition() With {
                            .id = fenster.Name,
                            .type = "action.devices.types.SHUTTER",
                            .traits = New List(Of String) From {"action.devices.traits.OpenClose"},
                            .attributes = New Dictionary(Of String, Object) From {
                                {"openDirection", {"UP", "DOWN"}},
                                {"queryOnlyOpenClose", False}
                            },
                            .name = New clGoogleDeviceName() With {.name = fenster.Name, .nicknames = fenster.NickNames},
                            .willReportState = willReportState,
                            .roomHint = fenster.Raum
                        })
                End If
            Next

            ' als vorerst letztes die Raumsensoren
            For Each raum In RaumPar
                ' Temperature device if available
                If raum.isPublic And raum.hasTempSensor Then
                    ' Room sensors get prefixed ids so one room can expose a temperature and a
                    ' power device without id clashes; the display name stays the plain room name.
                    deviceList.Add(New clGoogleDeviceDefinition() With {
                            .id = $"Temperatur {raum.Name}",
                            .type = "action.devices.types.SENSOR",
                            .traits = New List(Of String) From {"action.devices.traits.TemperatureSetting"},
                            .attributes = createGoogleSensorTemp(),
                            .name = New clGoogleDeviceName() With {.name = raum.Name, .nicknames = raum.Nicknames},
                            .willReportState = willReportState,
                            .roomHint = raum.Name
                        })
                End If

                ' ElectricPower sensor if available
                If raum.isPublic And raum.Power.hasSensor Then
                    ' Power sensors use a second prefix, so a room with both sensors appears as
                    ' two separate Google devices.
                    deviceList.Add(New clGoogleDeviceDefinition() With {
                            .id = $"ElectricPower {raum.Name}",
                            .type = "action.devices.types.SENSOR",
                            .traits = New List(Of String) From {"action.devices.traits.SensorState"},
                            .attributes = createGoogleSensorPower(),
                            .name = New clGoogleDeviceName() With {.name = raum.Name, .nicknames = raum.Nicknames},
                            .willReportState = willReportState,
                            .roomHint = raum.Name
                        })
                End If
            Next

            ' finishing
            Dim syncResponse = New With {
                .requestId = requestId,
                .payload = New With {
                    .agentUserId = GoogleAgentUserID,
                    .devices = deviceList
                }
            }

            ' Returns Nothing if building fails, after logging the exception.
            Return JsonConvert.SerializeObject(syncResponse, Formatting.Indented)
        Catch ex As Exception
            storeException(ex)
            Return Nothing
        End Try
    End Function

    Private Function buildGoogleQueryResponse(reqId As String, rawPayload As JObject) As String
        Dim queryResp As New clGoogleQueryResponse() With {
            .requestId = reqId
        }
        Try
            ' Each child is expected to be an object with an id field; a payload without devices
            ' returns an empty device map.
            Dim devicesData = rawPayload("devices")
            If devicesData IsNot Nothing AndAlso devicesData.HasValues Then
                For Each device In devicesData.Children()
                    ' device[id] = json wie: {"id": "abc123"}
                    Dim deviceId As String = device.Value(Of String)("id")

                    ' attributes & state
                    Dim stateDict As New Dictionary(Of String, Object)

                    ' temperature
                    Dim raumTemp = getRaumPar4Name($"Temperatur {deviceId}")
                    ' Looks up a room by the prefixed name, so temperature is only reported when a
                    ' room is found under that composed name.
                    If raumTemp IsNot Nothing Then stateDict.Add("thermostatTemperatureAmbient", raumTemp.RaumTemp)

                    ' ElectricPower
                    Dim raumPower = getRaumPar4Name($"ElectricPower {deviceId}")
                    If raumPower IsNot Nothing Then
                        stateDict.Add("currentSensorStateData", New List(Of Object) From {
                                New With {.name = "ElectricPower", .numericValue = raumPower.Power.Wert}
                        })
                    End If

                    ' Fenster
                    Dim fenster = getFensterPar4Name(deviceId)
                    If fenster IsNot Nothing Then
                        ' Google's openPercent is the inverse of CurPos: a CurPos of 30 reports 70
                        ' percent open.
                        If fenster.isPublic Then stateDict.Add("openPercent", 100 - fenster.CurPos)
                    End If

                    ' Licht
                    Dim licht = getLichtPar4Name(deviceId)
                    If licht IsNot Nothing Then
                        If licht.isPublic Then
                            stateDict.Add("on", licht.OnOff)
                            ' Uses the same state key as the room power lookup above, so only one
                            ' of the two can supply it for a given id.
                            If licht.Power.hasSensor Then stateDict.Add("currentSensorStateData", New List(Of Object) From {
                                    New With {.name = "ElectricPower", .numericValue = licht.Power.Wert}
                            })
                        End If
                    End If

                    ' Every requested id gets online and SUCCESS, even when no light, window or
                    ' room matched it.
                    stateDict.Add("online", True)
                    stateDict.Add("status", "SUCCESS")

                    ' Dictionary.Add throws on a repeated id in one request; the catch then
                    ' returns whatever devices were added so far.
                    queryResp.payload.devices.Add(deviceId, stateDict)
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

        ' Serialized outside the Try, so even after an exception Google receives a well-formed
        ' reply with the request id.
        Return JsonConvert.SerializeObject(queryResp, Formatting.Indented)
    End Function

    Private Function buildGoogleExecuteResponse(reqId As String, execPayload As clGoogleExecutePayload) As String
        ' Create the main response object.
        Dim exeResp As New clGoogleExecuteResponse() With {
            .requestId = reqId
        }
        Try
            ' Each incoming command produces exactly one response entry, even if it fails or has
            ' no execution steps.
            For Each cmd In execPayload.commands
                ' Create an empty command response object.
                Dim responseCommand As New clGoogleExecuteResponseCommand()

                If cmd.execution IsNot Nothing AndAlso cmd.execution.Count > 0 Then
                    ' Only the first execution step of each command is acted on; later steps in
                    ' the same command are ignored.
                    Dim firstExec = cmd.execution.First()
                    Dim commandName = firstExec.command

                    ' Set ALL affected device IDs into the response.
                    For Each dev In cmd.devices
                        ' Every id is echoed back regardless of whether it names a known or public
                        ' device; filtering happens in the set-state helpers.
                        responseCommand.ids.Add(dev.id)
                    Next

                    Select Case commandName
                        Case "action.devices.commands.OnOff"
                            Dim isOn As Boolean = firstExec.params.Value(Of Boolean)("on")
                            ' setLichtState may switch only the main light when the request covers
                            ' every public light.
                            setLichtState(responseCommand.ids, isOn)
                            responseCommand.states.Add("on", isOn)

                        Case "action.devices.commands.OpenClose"
                            Dim newPercent As Integer = firstExec.params.Value(Of Integer)("openPercent")
                            ' Inverts Google's open percent into the local position and passes the
                            ' same value as angle: openPercent 70 becomes position 30, angle 30.
                            setMotorPos(responseCommand.ids, 100 - newPercent, 100 - newPercent)
                            responseCommand.states.Add("openPercent", newPercent)

                        Case "action.devices.commands.MediaPlay"
                            Dim mediaSearch = firstExec.params("mediaSearch")
                            ' The matching songs and playback state are written into
                            ' responseCommand by the called method.
                            buildMusicResponse(responseCommand, mediaSearch)

                        Case "action.devices.commands.MediaStop"
                            ' Clearing the flag ends any running writeMedia2Stream loop at its
                            ' next 8 KB chunk.
                            m_isGoogleMediaPlaying = False
                            responseCommand.states.Add("playbackState", "STOPPED")

                        Case "action.devices.commands.MediaPause"
                            m_isGoogleMediaPlaying = False
                            responseCommand.states.Add("playbackState", "PAUSED")

                        Case "action.devices.commands.MediaResume"
                            m_isGoogleMediaPlaying = True
                            responseCommand.states.Add("playbackState", "PLAYING")

                        Case "action.devices.commands.MediaNext"
                            ' Next and previous end the current stream but report PLAYING, since a
                            ' new stream request sets the flag again.
                            m_isGoogleMediaPlaying = False
                            responseCommand.states.Add("playbackState", "PLAYING")

                        Case "action.devices.commands.MediaPrevious"
                            m_isGoogleMediaPlaying = False
                            responseCommand.states.Add("playbackState", "PLAYING")

                        Case Else
                            ' Falls ein nicht unterstütztes Kommando verwendet wird
                            responseCommand.status = "ERROR:commandNotSupported"
                    End Select
                End If

                ' Added after the command cases, so it also lands in the dictionary that
                ' buildMusicResponse replaced.
                responseCommand.states.Add("online", True)
                ' Any non-error status, including the one buildMusicResponse wrote, is normalized
                ' to SUCCESS here.
                If Not responseCommand.status.StartsWith("ERROR") Then responseCommand.status = "SUCCESS"

                ' Add the response command to the overall response.
                exeResp.payload.commands.Add(responseCommand)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        ' As with QUERY, a partial reply is still returned if a command throws midway.
        Return JsonConvert.SerializeObject(exeResp, Formatting.Indented)
    End Function

    Private Function createGoogleSensorPower() As Dictionary(Of String, Object)
        ' Declares a single numeric ElectricPower sensor state in watts; QUERY fills it with the
        ' current reading.
        Return New Dictionary(Of String, Object) From {
            {"sensorStates", New List(Of Object) From {
                New With {.name = "ElectricPower", .type = "numeric", .numericUnit = "WATTS"}
            }}
        }
    End Function

    Private Function createGoogleSensorTemp() As Dictionary(Of String, Object)
        ' The temperature device is query-only and reports in Celsius, matching
        ' thermostatTemperatureAmbient in QUERY.
        Return New Dictionary(Of String, Object) From {
            {"queryOnlyTemperatureSetting", True},
            {"thermostatTemperatureUnit", "C"}
        }
    End Function

#End Region

#Region "Set States"

    ''' <summary>
    '''   Setzt allen public Lichter in der Liste deviceNames den Zustand "state"
    ''' </summary>
    Private Sub setLichtState(deviceNames As List(Of String), state As Boolean)
        Try
            ' Counts public lights to recognize a request that targets all of them, as happens
            ' with a room- or house-wide command.
            Dim c As Integer = (From l As clLichtParameter In LichtPar Where l.isPublic Select l.Name).Count

            ' Only counts are compared, not names: with 3 public lights and exactly 3 ids in the
            ' request, only the first public main light found in the list is switched.
            If c > 1 AndAlso deviceNames.Count = c Then
                ' Wenn mehr als ein Licht public ist und alle Lichter betroffen sind -> nur das oberste schalten
                For Each lightName In deviceNames
                    Dim licht As clLichtParameter = getLichtPar4Name(lightName)
                    If licht IsNot Nothing AndAlso licht.isPublic AndAlso licht.isMainLight Then
                        Dim aktor = getAktor(licht.Aktor)
                        If aktor IsNot Nothing Then aktor.setValue(state)
                        ' Stops after the first main light, so additional main lights in the list
                        ' are left untouched.
                        Exit For
                    End If
                Next
            Else
                ' ansonsten alle betroffenen Device der Liste anfahren
                For Each lightName In deviceNames
                    Dim licht As clLichtParameter = getLichtPar4Name(lightName)
                    If licht IsNot Nothing AndAlso licht.isPublic Then
                        Dim aktor = getAktor(licht.Aktor)
                        ' Unknown names, non-public lights and lights whose actor cannot be
                        ' resolved are skipped silently.
                        If aktor IsNot Nothing Then aktor.setValue(state)
                    End If
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    '''   Setzt allen public Fenstern in deviceNames = position & angle
    ''' </summary>
    Private Sub setMotorPos(deviceNames As List(Of String), position As Integer, angle As Integer)
        Try
            For Each fensterName In deviceNames
                Dim fenster = getFensterPar4Name(fensterName)
                If fenster IsNot Nothing AndAlso fenster.isPublic Then
                    ' Each move is issued with the Hand trigger and the HandActiv command, the
                    ' same values for every window in the list.
                    fenster.setMotorPos(position, angle, eTriggerFenster.Hand, eFensterCmd.HandActiv)
                End If
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills resCmd with either a media response listing all matched songs or an error state.
    ''' </summary>
    Private Sub buildMusicResponse(ByRef resCmd As clGoogleExecuteResponseCommand, searchObj As JToken)
        Try
            If searchObj IsNot Nothing Then
                ' ---------- 1. Entities auswerten -------------------------------------------
                Dim ent As JToken = searchObj("entities")
                ' Entities are tried first; their types are upper-cased, so song, Song and SONG
                ' are treated alike.
                If ent IsNot Nothing AndAlso ent.HasValues Then
                    Dim Title As String = ""
                    Dim Interpret As String = ""
                    Dim Genre As String = ""
                    Dim Album As String = ""

                    For Each eachentity In ent
                        ' When several entities share a type, the last one wins.
                        Dim sValue As String = eachentity("name").ToString
                        Select Case eachentity("type").ToString.ToUpper
                            Case "SONG" : Title = sValue
                            Case "ARTIST" : Interpret = sValue
                            Case "GENRE" : Genre = sValue
                            Case "ALBUM" : Album = sValue
                        End Select
                    Next
                    ' All four tags are passed even when empty, and the result replaces the shared
                    ' list that the stream handler reads.
                    MusicSearchResult = getMusicByID3Tags(Title, Interpret, Genre, Album, True)
                End If

                ' ---------- 2. Suche nur nach query string ----------------------------------
                If (ent Is Nothing OrElse Not ent.HasValues OrElse MusicSearchResult Is Nothing) AndAlso searchObj("query") IsNot Nothing Then
                    Dim query = searchObj("query").ToString
                    MusicSearchResult = getMusicByFilter(query, True)
                End If
            End If

            ' ---------- 3. Antwort schreiben ----------------------------------
            If MusicSearchResult.Count > 0 Then
                ' 1. Song / Track als MediaItem mit korrekter URL
                Dim mediaItems As New List(Of clGoogleMediaItem)

                ' Every match becomes a media item, so the reply can list many songs in search
                ' order.
                For Each song In MusicSearchResult
                    Dim item As New clGoogleMediaItem With {
                        .name = song.Title,
                        .description = song.Interpret,
                        .contentUrl = $"{m_publicBaseUrl.Trim("/"c)}/mediastream/{song.encryptUrl}",
                        .contentType = "audio/mpeg"  ' Optional: z. B. "audio/mpeg", "audio/wav"
                    }

                    mediaItems.Add(item)
                Next

                resCmd.status = "SUCCES"
                ' Replaces the whole states dictionary rather than adding to it.
                resCmd.states = New Dictionary(Of String, Object) From {
                    {"playbackState", "PLAYING"},
                    {"mediaResponse", New clGoogleMediaResponse With {
                        .status = "SUCCESS",
                        .items = mediaItems
                    }}
                }
            Else
                resCmd.status = "ERROR"
                ' With no match, Google receives the noSuchItem error code alongside the error
                ' status.
                resCmd.states.Add("errorCode", "noSuchItem")
            End If

        Catch ex As Exception
            storeException(ex)
            ' Any exception, for example a malformed entity, turns the command into an error.
            resCmd.status = "ERROR"
        End Try
    End Sub

    Private Sub writeMedia2Stream(request As HttpListenerRequest, response As HttpListenerResponse, file As String)
        Try
            ' Prüfe, ob die Datei existiert
            If Not FileIO.FileSystem.FileExists(file) Then
                response.StatusCode = 404
                ' Returning here leaves the 404 status to be sent when the listener response is
                ' closed.
                Return
            End If

            ' Lade Datei und ermittle Metadaten
            Dim fileInfo As New FileInfo(file)
            Dim totalLength As Long = fileInfo.Length

            ' Parse den "Range"-Header (falls vorhanden)
            Dim rangeHeader As String = request.Headers("Range")
            Dim start As Long = 0
            ' Without a Range header the whole file is sent: start 0, end length minus 1.
            Dim [end] As Long = totalLength - 1

            response.ContentType = "audio/mpeg"
            response.AddHeader("Accept-Ranges", "bytes")

            If Not String.IsNullOrEmpty(rangeHeader) Then
                ' Erwarteter Range-Header: bytes=1234-5678 oder bytes=1234-
                Dim range As String() = rangeHeader.Replace("bytes=", "").Split("-"c)
                If String.IsNullOrEmpty(range(0)) Then
                    ' A suffix range counts from the end: bytes=-200 on a 1000-byte file gives
                    ' start 800 and end 999.
                    start = Math.Max(0, totalLength - Long.Parse(range(1)))
                Else
                    start = Long.Parse(range(0))

                    If range.Length > 1 AndAlso Not String.IsNullOrEmpty(range(1)) Then
                        ' The end is clamped to the last byte: bytes=100-5000 on a 1000-byte file
                        ' becomes 100-999, and bytes=500- keeps end 999.
                        [end] = Math.Min(Long.Parse(range(1)), totalLength - 1)
                    End If
                End If

                ' 206 Partial Content für gültige Range-Requests
                response.StatusCode = 206
                ' For bytes=100-199 of 1000 bytes this sends Content-Range bytes 100-199/1000.
                response.AddHeader("Content-Range", $"bytes {start}-{[end]}/{totalLength}")
            Else
                response.StatusCode = 200
            End If

            ' Inclusive range: 100 through 199 gives 100 bytes.
            Dim contentLength As Long = [end] - start + 1
            response.ContentLength64 = contentLength

            ' Sende die angeforderten Bytes
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
                fs.Seek(start, SeekOrigin.Begin)

                ' Copies in 8 KB chunks so playback flags and aborted connections are checked
                ' between writes.
                Dim buffer(8191) As Byte
                Dim bytesSent As Long = 0

                While bytesSent < contentLength
                    ' Wenn Google die Media-Wiedergabe beendet hat, soll das Lesen sofort enden.
                    If Not m_isGoogleMediaPlaying Then Exit While

                    ' The last chunk is trimmed to exactly the remaining byte count so no more
                    ' than Content-Length is written.
                    Dim bytesToSend As Integer = CInt(Math.Min(buffer.Length, contentLength - bytesSent))
                    Dim readCount As Integer = fs.Read(buffer, 0, bytesToSend)

                    ' Stops if the file turned out shorter than expected instead of looping
                    ' forever.
                    If readCount <= 0 Then Exit While

                    response.OutputStream.Write(buffer, 0, readCount)
                    bytesSent += readCount
                End While
            End Using

        Catch ex As Exception
            ' Exceptions whose message contains the client-abort text are expected when the player
            ' stops or seeks and are not logged.
            If Not ex.Message.Contains("Anfrage abgebrochen") Then
                storeException(ex, "writeLocalMedia2Stream")
                storeException(ex, $"From: modGoogleHome.writeLocalMedia2Stream({file})")
            End If
        End Try
    End Sub

#End Region

#Region "Report to Google"

    ''' <summary>
    '''   Wird bei einer Statusänderung auf einer Lampe aufgerufen. Lampe wird in eine Report Queue gestellt und 
    '''   periodisch an Google gemeldet
    ''' </summary>
    ''' <param name="licht"></param>
    Public Sub sendGoogleDeviceState(licht As clLichtParameter)
        ' Non-public lights are never queued, matching their absence from SYNC.
        If Not licht.isPublic Then Exit Sub

        Dim report = New clGoogleReportOnOffState() With {
            .[on] = licht.OnOff
        }

        ' Einreiht oder aktualisierten Wert setzen
        m_googleReportQueue.AddOrUpdate(licht.Name, report, Function(key, oldVal) report)
        ' Restarting the timer delays the flush until 3 seconds after the most recent change.
        resetTimer()
    End Sub

    ''' <summary>
    '''   Wird bei einer Statusänderung auf einem Rollo aufgerufen. Rollo wird in eine Report Queue gestellt und
    '''   periodisch an Google gemeldet
    ''' </summary>
    ''' <param name="fenster"></param>
    Public Sub sendGoogleDeviceState(fenster As clFensterParameter)
        ' Same queueing as for lights, keyed by the window name.
        If Not fenster.isPublic Then Exit Sub

        Dim report = New clGoogleReportWindowState() With {
            .openPercent = 100 - fenster.CurPos,
            .openDirection = fenster.CurAngle
        }

        ' Einreiht oder aktualisierten Wert setzen
        m_googleReportQueue.AddOrUpdate(fenster.Name, report, Function(key, oldVal) report)
        resetTimer()
    End Sub

    ''' <summary>
    '''   Gibt eine HashSet zurück, die alle Devices, Lampen, Rollos und Räume enthält, die von Google Home gesteuert
    '''   werden sollen
    ''' </summary>
    ''' <returns></returns>
    Private Function getGooglePublishedDeviceIds() As HashSet(Of String)
        ' Ordinal comparison makes the match case-sensitive, so queue keys must equal device names
        ' exactly.
        Dim hs As New HashSet(Of String)(StringComparer.Ordinal)

        Try
            For Each licht In LichtPar
                If licht.isPublic Then hs.Add(licht.Name)
            Next

            For Each fenster In FensterPar
                If fenster.isPublic Then hs.Add(fenster.Name)
            Next

            For Each raum In RaumPar
                ' Rooms are added by their plain name, whereas SYNC advertises room sensors under
                ' prefixed ids.
                If raum.isPublic Then hs.Add(raum.Name)
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return hs
    End Function

#End Region

#Region "Send Sync Request"

    ''' <summary>
    ''' Async Sub, so callers fire and forget it; its errors only reach the log.
    ''' </summary>
    <DebuggerStepThrough>
    Public Async Sub sendGoogleRequestSync()
        Try
            ' Asks Google to issue a fresh SYNC, which rebuilds the device list through
            ' buildGoogleSyncResponse.
            Await sendGoogleBodyAsync($"{GoogleHomeGraphUrl}:requestSync",
                                      New With {.agentUserId = GoogleAgentUserID})

        Catch ex As Exception
            storeException(ex, "From: modWebServer.sendGoogleRequestSync()")
        End Try
    End Sub

    <DebuggerStepThrough>
    Private Async Function sendGoogleBodyAsync(url As String, body As Object) As Task
        Try
            ' Access-Token holen
            Dim bearer As String = Await getGoogleToken()
            Dim strBody2Send As String = JsonConvert.SerializeObject(body)

            ' A new HttpClient is created and disposed for each request.
            Using client As New HttpClient()
                client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", bearer)

                ' HTTP-Request senden
                Dim content As New StringContent(strBody2Send, Encoding.UTF8, "application/json")
                Dim apiResponse As HttpResponseMessage = Await client.PostAsync(url, content)

                If Not apiResponse.IsSuccessStatusCode Then
                    Dim errorBody As String = Await apiResponse.Content.ReadAsStringAsync()

                    storeException($"From: modWebServer.sendGoogleBodyAsync(url, body); StatusCode: {apiResponse.StatusCode} - {errorBody}")
                    ' A 404 on a state report triggers a requestSync so Google relearns the device
                    ' list before later reports.
                    If apiResponse.StatusCode = HttpStatusCode.NotFound AndAlso url.EndsWith(":reportStateAndNotification", StringComparison.OrdinalIgnoreCase) Then
                        ' Not awaited, so the re-sync runs concurrently with the logging below.
                        sendGoogleRequestSync()
                    End If
                    public_frmSpeech.BeginInvoke(Sub()
                                                     public_frmSpeech.lst_GoogleHomeOut.Add($"sendGoogleBodyAsync: StatusCode: {apiResponse.StatusCode}")
                                                     public_frmSpeech.lst_GoogleHomeOut.Add(errorBody)
                                                 End Sub)
                End If
            End Using

        Catch ex As Exception
            ' Network and token failures stop here; callers such as sendBatchToGoogle continue as
            ' if the send finished.
            storeException(ex, "From: modWebServer.sendGoogleBodyAsync(url, body)")
            public_frmSpeech.BeginInvoke(Sub()
                                             public_frmSpeech.lst_GoogleHomeOut.Add($"sendGoogleBodyAsync.Exception: Url: {url}")
                                             public_frmSpeech.lst_GoogleHomeOut.Add($"{ex.Message}")
                                         End Sub)
        End Try
    End Function

    <DebuggerStepThrough>
    Private Async Function getGoogleToken() As Task(Of String)
        Dim token As String = ""

        Try
            ' The service-account credential is built once and cached in m_googleCredential for
            ' later calls.
            If m_googleCredential Is Nothing Then
                Dim scopes = {"https://www.googleapis.com/auth/homegraph"}
                ' GoogleAuthFile must point to a service-account key file, and the Home Graph
                ' scope is requested for it.
                Dim cred = CredentialFactory.FromFile(GoogleAuthFile, "service_account")
                m_googleCredential = cred.CreateScoped(scopes)
                If m_googleCredential.IsCreateScopedRequired Then m_googleCredential = cred.CreateScoped(scopes)
            End If

            ' Called on every send; token refresh and reuse are left to the underlying credential.
            token = Await m_googleCredential.UnderlyingCredential.GetAccessTokenForRequestAsync()
        Catch ex As Exception
            storeException(ex, "From: modWebServer.getGoogleToken()")
        End Try

        Return token
    End Function

    ''' <summary>
    '''   Nimmt neue Zustände zurück und sendet Updates an Google
    ''' </summary>
    Private Async Sub _flushTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles m_flushTimer.Elapsed
        Try
            ' Stopping first keeps the auto-resetting timer from firing again while a slow send is
            ' still running.
            m_flushTimer.Stop()

            ' Hole alle aktuellen Statuswerte und lösche sie aus der Warteschlange:
            Dim stateSnapshot = New Dictionary(Of String, Object)()
            ' The key list is copied first so entries added during the flush stay queued for the
            ' next timer run.
            Dim allKeys = m_googleReportQueue.Keys.ToList()

            ' Iteriere über alle Keys, hole sie und entferne sie
            For Each key In allKeys
                Dim value As Object = Nothing
                ' TryRemove hands back the current value, so a report updated after the key
                ' snapshot is still sent in its latest form.
                If m_googleReportQueue.TryRemove(key, value) Then
                    stateSnapshot.Add(key, value)
                End If
            Next

            ' Falls Änderungen vorliegen, sende sie an Google
            If stateSnapshot.Count > 0 Then _
                Await sendBatchToGoogle(stateSnapshot)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub resetTimer()
        ' Stop followed by Start restarts the full 3000 ms interval instead of continuing the
        ' running one.
        SyncLock m_lockObject
            m_flushTimer.Stop()
            m_flushTimer.Start()
        End SyncLock
    End Sub

    Private Async Function sendBatchToGoogle(states As Dictionary(Of String, Object)) As Task
        Try
            ' --- Filter nach publizierten Geräten ---
            Dim googleDeviceIds As HashSet(Of String) = getGooglePublishedDeviceIds()
            Dim filteredStates As New Dictionary(Of String, Object)

            For Each stateItem In states
                If googleDeviceIds.Contains(stateItem.Key) Then filteredStates.Add(stateItem.Key, stateItem.Value)
            Next

            ' When nothing survives the filter, no request is sent and no log is written.
            If filteredStates.Count = 0 Then Exit Function

            ' --- Body bauen ---------------------------------------------------------
            Dim event_ As New clGoogleReportStateRequest With {
                .requestId = Guid.NewGuid.ToString,
                .agentUserId = GoogleAgentUserID
            }
            event_.payload.devices.states = filteredStates

            ' --- Send to Google ---------------------------------------------------------
            Await sendGoogleBodyAsync($"{GoogleHomeGraphUrl}:reportStateAndNotification", event_)

            ' --- Log ---------------------------------------------------------
            public_frmSpeech.BeginInvoke(Sub()
                                             ' The form's device list view is updated from the
                                             ' same filtered states that were sent.
                                             public_frmSpeech.upd_LV_GoogleDevices(filteredStates)
                                             public_frmSpeech.lst_GoogleHomeOut.Add($"[GoogleHome] {filteredStates.Count} Geräte erfolgreich synchronisiert.")
                                             public_frmSpeech.lst_GoogleHomeOut.Add($"{GoogleHomeGraphUrl}:reportStateAndNotification")
                                             public_frmSpeech.lst_GoogleHomeOut.Add(JsonConvert.SerializeObject(event_, Formatting.Indented))
                                         End Sub)

        Catch ex As Exception
            storeException(ex, "From: modWebServer.sendBatchToGoogle(states)")
            public_frmSpeech.BeginInvoke(Sub()
                                             public_frmSpeech.lst_GoogleHomeIn.Add($"From: modWebServer.sendBatchToGoogle(states)")
                                             public_frmSpeech.lst_GoogleHomeIn.Add(ex.Message)
                                         End Sub)
        End Try
    End Function

#End Region

End Module
