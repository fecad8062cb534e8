' Handles HTTP requests coming from the Wi-Fi controllers and logs what passes through them. A
' WifiRequestWorker wraps one HttpListenerContext, finds the sending controller by its remote
' address and sets no-cache and CORS headers. It then routes by method and path: POST bodies are
' acknowledged first and processed afterwards, while GET requests go to the stream, radio or path
' handlers. Each handled request becomes a timestamped line posted to the option form through
' BeginInvoke, and the response is closed in a Finally block. Helpers parse query strings,
' describe an external controller as a device, and upload files to a controller.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net.Sockets
Imports System.Text
Imports System.Web
Imports Google.Protobuf.WellKnownTypes
Imports MetadataExtractor
Imports Newtonsoft.Json

Imports CommonTools.modGlobal
Imports DalmeRex.modPublic


Partial Public Module modWifiServer

    ''' <summary>
    ''' Holds a POST body and whether reading it succeeded; response turns the flag into the JSON
    ''' acknowledgement sent back to the controller.
    ''' </summary>
    Private Class clsPostResponse
        Public Property Data As String = ""
        Public Property Success As Boolean = True

        Public ReadOnly Property response As String
            Get
                ' Kleine Web Service müssen nach einem PUT/POST eine Antwort senden
                ' Wenn das nicht erfolgt warten diese unendlich lange auf Antwort
                If Success Then Return "{""response"":""ok""}"
                Return "{""response"":""fail""}"
            End Get
        End Property
    End Class

    Public Class clsGoogleAccessToken

        Public token As String
        Public type As String
        Public expires As Integer
        Public expireAt As Long

    End Class

    ''' <summary>
    ''' Builds the text for an actuator change by its function. IR commands show Value, heating,
    ''' on/off and External actuators show "Ein"/"Aus", motors show MotorPos, and anything else
    ''' shows the Boolean State. For example, a motor "Blind" at 40 on controller "Kitchen" gives
    ''' "Mon 14:03:22 Kitchen: Aktor : Blind = 40".
    ''' </summary>
    Private Sub EventIncomingData(Aktor As clDalmeRex_Aktor)

        Try

            Dim Value As String = ""

            If Aktor.Funktion = eAktorFunktion.IRcmd Then

                Value = Aktor.Value.ToString

            ElseIf HeatingAktors.Contains(Aktor.Funktion) OrElse OnOffAktors.Contains(Aktor.Funktion) Then

                Value = If(Aktor.State, "Ein", "Aus")

            ElseIf Aktor.Funktion = eAktorFunktion.External Then

                Value = If(Aktor.State, "Ein", "Aus")

            ElseIf Aktor.Funktion = eAktorFunktion.Motor Then

                Value = Aktor.MotorPos.ToString

            Else

                Value = Aktor.State.ToString

            End If

            Dim smCtrl = Aktor.Controller.Name
            Dim rxEvent = String.Format("{0} {1}: Aktor : {2} = {3}", Format(Now, "ddd HH:mm:ss"), smCtrl, Aktor.Name, Value)

            ' BeginInvoke queues the add onto the form's UI thread without blocking the request
            ' worker; when public_frmOption is Nothing the line is dropped.
            public_frmOption?.BeginInvoke(Sub()
                                              frmOption.EventOrder.Add(rxEvent)
                                          End Sub)

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.EventIncomingData({Aktor.Name})")
        End Try

    End Sub

    ''' <summary>
    ''' Logs the radio URL a controller sent, in the same timestamped format as the actuator events.
    ''' </summary>
    Private Sub EventIncomingData(smCtrl As clSMController, Data As Stream_)

        Try

            Dim rxEvent = String.Format("{0} {1}: RadioUrl: {2}", Format(Now, "ddd HH:mm:ss"), smCtrl.Name, Data.Url)

            public_frmOption?.BeginInvoke(Sub()
                                              frmOption.EventOrder.Add(rxEvent)
                                          End Sub)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.EventIncomingData({smCtrl.Name})")
        End Try

    End Sub

    ''' <summary>
    ''' Logs a voice state change reported by a controller.
    ''' </summary>
    Private Sub EventIncomingData(smCtrl As clSMController, Data As Voice_)

        Try

            Dim rxEvent = String.Format("{0} {1}: VoiceState: {2}", Format(Now, "ddd HH:mm:ss"), smCtrl.Name, Data.State.ToString)

            public_frmOption?.BeginInvoke(Sub()
                                              frmOption.EventOrder.Add(rxEvent)
                                          End Sub)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.EventIncomingData({smCtrl.Name})")
        End Try

    End Sub

    ''' <summary>
    ''' Used by the GET routes to log the requested path; smCtrl can be Nothing for an unknown
    ''' sender, so the name is read null-conditionally and then appears empty.
    ''' </summary>
    Private Sub EventIncomingData(smCtrl As clSMController, Data As String)

        Try

            Dim rxEvent = String.Format("{0} {1}: GetAudio: {2}", Format(Now, "ddd HH:mm:ss"), smCtrl?.Name, Data)

            public_frmOption?.BeginInvoke(Sub()
                                              frmOption.EventOrder.Add(rxEvent)
                                          End Sub)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.EventIncomingData({smCtrl?.Name})")
        End Try

    End Sub

    ''' <summary>
    ''' Forwards an outgoing command to the option form on its UI thread, with a colon appended to
    ''' the host label.
    ''' </summary>
    Public Sub EventOutgoingData(Host As String, Cmd As String)

        Try

            public_frmOption?.BeginInvoke(Sub()
                                              public_frmOption.DalmeRex_EventOutgoingData($"{Host}:", Cmd)
                                          End Sub)

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.EventOutgoingData({Host})")
        End Try

    End Sub

    ''' <summary>
    ''' Hands the device description to the control so it redraws that controller on its own UI
    ''' thread.
    ''' </summary>
    Private Sub redrawSMController(Data As clSMControllerDevice)

        Try

            public_DalmeRexControl?.BeginInvoke(Sub()
                                                        public_DalmeRexControl.redrawController(Data)
                                                    End Sub)

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.redrawSMController({Data.ESP.Name})")
        End Try

    End Sub

    ''' <summary>
    ''' Splits a query string into name/value pairs, unescaping both. "?a=1&amp;b=%20x" gives a="1"
    ''' and b=" x". A repeated name keeps its last value, and a pair without "=" gets an empty
    ''' value. In "a=b=c" only "b" is kept. An empty query yields one entry with an empty name. If
    ''' an exception occurs, the pairs parsed so far are returned.
    ''' </summary>
    Private Function getQueryParts(query As String) As Dictionary(Of String, String)

        Dim queryParameters As New Dictionary(Of String, String)()

        Try

            Dim requestParamSplits As String() = query.TrimStart("?"c).Split("&"c)

            For Each paramPair As String In requestParamSplits
                Dim paramPairSplit As String() = paramPair.Split("="c)

                Dim paramName As String = Uri.UnescapeDataString(paramPairSplit(0))

                Dim paramValue As String = If(paramPairSplit.Length > 1, Uri.UnescapeDataString(paramPairSplit(1)), String.Empty)

                queryParameters(paramName) = paramValue
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return queryParameters

    End Function

    ''' <summary>
    ''' Describes an external controller as a device with one on/off port per actuator. Ids run from
    ''' 0 in actuator order and every port starts off. RSSI is -1 and Software is this application's
    ''' version. On failure, Nothing is returned.
    ''' </summary>
    Private Function createExternalDevice(smCtrl As clSMController) As clSMControllerDevice

        Try

            Dim i As Integer = 0
            Dim Ports As New List(Of clControllerOutPort)

            For Each Aktor As clDalmeRex_Aktor In smCtrl.Aktor
                Ports.Add(New clControllerOutPort With {.Name = Aktor.Name, .Id = i, .State = False, .Mode = eOutPortMode.EinAus})
                i += 1
            Next

            Return New clSMControllerDevice With {
                .ESP = New ESP_ With {.Name = smCtrl.Name, .RSSI = -1, .SMType = eESPType.External, .Software = Application.ProductVersion},
                .Device = "External",
                .OutPort = New ESP_OutPorts_ With {.Count = Ports.Count, .Port = Ports.ToArray}
            }

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' One instance serves exactly one listener context; the context is kept so the async handler
    ''' can read the request and write the response.
    ''' </summary>
    Private Class WifiRequestWorker

        Private context As HttpListenerContext
        Public Sub New(ByVal context As HttpListenerContext)
            Me.context = context
        End Sub

        ''' <summary>
        ''' Entry of the worker task started by the listener loop for one request.
        ''' </summary>
        Public Function referenceState() As Task
            Return handleWifiRequestAsync()
        End Function

        ''' <summary>
        ''' Processes the request from start to finish and always closes the response, including
        ''' after an exception.
        ''' </summary>
        Public Async Function handleWifiRequestAsync() As Task

            Dim request = context.Request
            Dim response = context.Response
            Dim ip = request.RemoteEndPoint.Address.ToString

            Try

                ' Verbindung des ESP zuordnen
                Dim smCtrl = getSMController(request.RemoteEndPoint.Address)

                ' Header
                response.Headers.Add("Cache-Control", "no-cache, no-store, must-revalidate")
                response.Headers.Add("Pragma", "no-cache")
                response.Headers.Add("Expires", "0")
                response.Headers.Add("Access-Control-Allow-Origin", "*")
                response.Headers.Add("Access-Control-Allow-Methods", "GET,POST")
                ' The status starts at 200 before any routing, so requests that no route handles
                ' still end with an empty 200 response.
                response.StatusCode = HttpStatusCode.OK
                response.ContentEncoding = Encoding.UTF8

                ' Only POST and GET are routed; any other method, such as a CORS preflight, gets
                ' just the headers set above.
                Select Case request.HttpMethod

                    Case "POST"

                        ' AbsolutePath excludes the query string, so routing depends on the path
                        ' alone.
                        Dim postUri = request.Url.AbsolutePath

                        ' Antwort damit ESP32 Webserver nicht unendlich lange auf Bestätigung wartet
                        ' Auch wenn fehlerhaft.
                        Dim postRsp = getPostDataInputStream(request, smCtrl?.Name)

                        ' When the body could not be read, nothing is written here and the Finally
                        ' block closes the response as it is.
                        If postRsp.Success Then

                            ' A microphone's question is answered with the assistant's phrase.
                            Dim reply As Byte() = If(postUri = "/", Await getMicrophoneReplyAsync(postRsp.Data), Nothing)

                            ' Empfangsbestätigung
                            Await sendResponseAsync(response, If(reply, Encoding.UTF8.GetBytes(postRsp.response)), "application/json", $"{ip} POST Response accepted")

                            ' Anfrage bearbeiten
                            Select Case postUri.ToLower
                                ' Processing runs after the acknowledgement has been sent, so the
                                ' controller gets its answer before the possibly slow handling
                                ' starts.
                                Case "/"
                                    Await handlePostRequestAsync(smCtrl, postRsp.Data)

                                ' Bodies posted to /api go to the API handler; POSTs to any other
                                ' path are acknowledged but not processed.
                                Case "/api"
                                    handleApiRequestAsync(smCtrl, postRsp.Data)

                            End Select

                        End If

                    Case "GET"

                        Dim getUri = request.Url.AbsolutePath

                        Select Case getUri.ToLower

                            ' Each GET route logs the requested path only after its handler has
                            ' finished writing the response.
                            Case "/stream"

                                Await handleStreamRequestAsync(request, response)
                                EventIncomingData(smCtrl, $"GET: {getUri}")

                            Case "/radio"

                                Await handleGetRequestAudioAsync(smCtrl, request, response)
                                EventIncomingData(smCtrl, $"GET: {getUri}")

                            Case Else

                                ' A bare "/" GET is neither served nor logged and ends as an empty
                                ' 200 response.
                                If getUri.Length > 1 Then

                                    Await handlePathRequestAsync(request, response, getUri, ip)

                                    EventIncomingData(smCtrl, $"GET: {getUri}")

                                End If

                        End Select

                End Select

            Catch ex As Exception
                ' The exception is recorded together with the sender's address, and the Finally
                ' block still closes the response.
                storeException(ex, $"From: modWifiServer.handleWifiRequest({request.RemoteEndPoint.Address})")

            Finally
                ' Closing in Finally ends the exchange for every route and failure, so the client
                ' never waits on an unclosed response.
                closeResponse(response)
            End Try

        End Function

    End Class

    ''' <summary>
    ''' Uploads a file to a controller as multipart form data. Nothing is sent under a demo license
    ''' or to an inactive controller. The whole file is read into memory and sent in the field
    ''' "file", with "type" and "event" as text fields. The outcome is written to the console, and
    ''' the outgoing event is logged whatever the status code. Exceptions, such as a missing file or
    ''' a refused connection, are stored rather than thrown.
    ''' </summary>
    Public Async Function UploadFileAsync(smCtrl As clSMController, filePath As String, fileType As String, eventName As String) As Task

        Try

            If modSecurity.License.Mode = eLicenseMode.Demo Then Return
            If Not smCtrl.Activ Then Return

            Using client As New HttpClient()

                Using form As New MultipartFormDataContent()

                    Dim fileBytes As Byte() = File.ReadAllBytes(filePath)
                    Dim fileContent As New ByteArrayContent(fileBytes)
                    fileContent.Headers.ContentType = New MediaTypeHeaderValue("application/octet-stream")

                    form.Add(fileContent, "file", Path.GetFileName(filePath))
                    form.Add(New StringContent(fileType), "type")
                    form.Add(New StringContent(eventName), "event")

                    Dim url = $"{WifiProtocol}://{smCtrl.IP}:{smCtrl.Port}/upload"

                    Dim uploadResponse = Await client.PostAsync(url, form)

                    If uploadResponse.IsSuccessStatusCode Then
                        Dim responseText = Await uploadResponse.Content.ReadAsStringAsync()
                        Console.WriteLine("Upload erfolgreich: " & responseText)
                    Else
                        Console.WriteLine("Fehler: " & uploadResponse.StatusCode.ToString)
                    End If

                End Using

            End Using

            EventOutgoingData(smCtrl.Name, $"UploadFile({filePath})")

        Catch ex As Exception
            storeException(ex)
        End Try

    End Function

End Module
