' Polls networked devices over HTTP, updates their stored state and reports it, and posts JSON
' commands to a controller. getSMControllerStatusAsync first turns a local device into an
' "External" one and resolves an unknown device type. It then picks a query by type: Shelly RPC
' calls, a Chromecast receiver lookup, or the controller's /status endpoint. Each branch leaves a
' status string whose leading "{" sets Alive, while any exception marks the device offline.
' sendPostCmdAsync serializes an object to JSON, posts it and returns the parsed controller reply,
' or Nothing on failure.
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.IO
Imports Newtonsoft.Json
Imports System.Net.Http
Imports Sharpcaster
Imports System.Net.NetworkInformation
Imports CommonTools

Partial Public Module modWifiServer

    Friend Async Function sendPostCmdAsync(ByVal Url As String, ByVal path As String, ByVal data As Object) As Task(Of clSMControllerDevice)
        Dim resp_str As String
        Dim resp As HttpResponseMessage
        Dim smDev As clSMControllerDevice

        Try
            Dim json_data As String = JsonConvert.SerializeObject(data)
            Dim content As StringContent = New StringContent(json_data, Encoding.UTF8, "application/json")

            Using cli = New HttpClient
                ' A request that runs past HttpClientTimeOut seconds throws, and the Catch below
                ' turns that into a Nothing result.
                cli.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                resp = Await cli.PostAsync(String.Format("{0}{1}", Url, path), content)
                If resp.IsSuccessStatusCode Then
                    EventOutgoingData(Url, String.Format("sendPostCmdAsync: {0}", path))
                    resp_str = Await resp.Content.ReadAsStringAsync
                    smDev = JsonConvert.DeserializeObject(Of clSMControllerDevice)(resp_str, json_settings)
                    Return smDev
                Else
                    ' A non-success status is only logged, and execution falls through to return
                    ' Nothing.
                    EventOutgoingData(Url, String.Format("sendPostCmdAsync: StatusCode ({0})", resp.StatusCode))
                End If
            End Using
        Catch ex As Exception
            ' Exceptions are stored, not rethrown, so callers can only detect failure by the
            ' Nothing result.
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The Boolean result is printJSON, which is True when the last response looked like JSON, or
    ''' for a local device routed to the "external" branch.
    ''' </summary>
    Friend Async Function getSMControllerStatusAsync(ByVal smCtrl As clSMController) As Task(Of Boolean)

        Dim localDevice As clSMController = smCtrl
        Dim printJSON As Boolean = False
        Dim smDevice As clSMControllerDevice
        Dim url As String
        Dim devStr As String
        Dim status_json As String

        Try
            If localDevice.isLocalDevice Then
                smDevice = createExternalDevice(localDevice)
                ' Setting Device to "External" sends the Select below into the "external" branch,
                ' so a local device is never queried over HTTP.
                localDevice.Device = "External"
                Await DalmeRexPostResponse(localDevice, smDevice)
                printJSON = True
            End If

            ' Type detection runs only while Device is empty, and an empty detection result leaves
            ' it empty, so the device lands in Case Else and is marked not alive.
            If localDevice.Device = "" Then
                devStr = Await getDeviceTypAsync(localDevice)
                If Not devStr = "" Then localDevice.Device = devStr
            End If

            url = String.Format("{0}://{1}:{2}", WifiProtocol, localDevice.IP, localDevice.Port)

            'device status
            Using httpCli = New HttpClient
                httpCli.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)

                ' ToLower makes the match case-insensitive, which lets the "External" value set
                ' above match "external".
                Select Case localDevice.Device.ToLower
                    Case "shelly", "plus1pm", "plus2pm", "plusi4", "pro3em"

                        Dim sh_json As clsShelly.clShellyStatus
                        status_json = Await httpCli.GetStringAsync(String.Format("{0}/rpc/Shelly.GetStatus", url))
                        sh_json = JsonConvert.DeserializeObject(Of clsShelly.clShellyStatus)(status_json, json_settings)

                        'Send status update to Monitor
                        ShellyStatus(localDevice, sh_json)

                        'Shelly device info
                        Dim shellyDevice_json As clsShelly.clShellyDeviceInfo
                        status_json = Await httpCli.GetStringAsync(String.Format("{0}/rpc/Shelly.GetDeviceInfo", url))
                        shellyDevice_json = JsonConvert.DeserializeObject(Of clsShelly.clShellyDeviceInfo)(status_json, json_settings)
                        localDevice.Software = shellyDevice_json.ver
                        ' The firmware version comes from ver and the device type is derived from
                        ' the app field, which decides whether the cover queries below run.
                        localDevice.SMType = getSMDeviceType(shellyDevice_json.app)

                        'Motor status
                        If localDevice.SMType = [eESPType].Shelly_Plus2PM Then

                            ' Only cover id 0 is queried.
                            Dim motorID As Integer = 0

                            'Motor status
                            Dim ShellyMotorStatus_json As clsShelly.clShellyMotorStatus
                            status_json = Await httpCli.GetStringAsync(String.Format("{0}/rpc/Cover.GetStatus?id={1}", url, motorID))
                            ShellyMotorStatus_json = JsonConvert.DeserializeObject(Of clsShelly.clShellyMotorStatus)(status_json, json_settings)

                            'Send Motor status to Monitor
                            ShellyMotorStatus(localDevice, ShellyMotorStatus_json)

                            'Motor config
                            Dim ShellyMotorConfig_json As clsShelly.clShellyMotorConfig
                            status_json = Await httpCli.GetStringAsync(String.Format("{0}/rpc/Cover.GetConfig?id={1}", url, motorID))
                            ShellyMotorConfig_json = JsonConvert.DeserializeObject(Of clsShelly.clShellyMotorConfig)(status_json, json_settings)

                            'Send Motor config to Monitor
                            ShellyMotorConfig(localDevice, ShellyMotorConfig_json)

                        End If

                        ' status_json holds the last response fetched here: the device info, or
                        ' the cover config on a Plus2PM. printJSON and Alive therefore rest on
                        ' that response.
                        printJSON = status_json.StartsWith("{")

                    Case "googlechromecast"

                        ' The first poll only loads the receiver list and leaves status_json
                        ' empty, so the device counts as not alive until a later poll finds its
                        ' receiver. If Find returns Nothing, the next poll repeats discovery.
                        If localDevice.ChromeCastReceiver Is Nothing Then
                            ChromeCastReceivers = Await clsGoogleChromeCastPlayer.getChromecastReceiversAsync()
                            localDevice.ChromeCastReceiver = ChromeCastReceivers.Find(Function(m) m.Id = localDevice.Id)
                            status_json = ""
                        Else
                            localDevice.Software = localDevice.ChromeCastReceiver.Model
                            Dim cc_status_json As IDictionary(Of String, String) = localDevice.ChromeCastReceiver.ExtraInformation
                            Dim cc_fv As KeyValuePair(Of String, String) = cc_status_json.FirstOrDefault(Function(x) x.Key = "ve")
                            Dim cc_state As KeyValuePair(Of String, String) = cc_status_json.FirstOrDefault(Function(x) x.Key = "st")

                            If cc_state.Value = "0" Then
                                status_json = "{}"
                            End If

                            Dim val As Integer
                            ' If "ve" is missing or not numeric, TryParse leaves val at 0, so
                            ' Version becomes 0.
                            Dim result = Integer.TryParse(cc_fv.Value, val)
                            localDevice.Version = val

                            localDevice.SMType = eESPType.GoogleChromeCast

                            status_json = "{}"

                            Dim ping As Long = Await getPingTimeAsync(localDevice.IP, 1000)
                            ' The ping time is scaled by -15, so a round trip of 4 stores -60 as
                            ' WifiSignal.
                            localDevice.WifiSignal = -15 * CInt(ping)

                        End If

                    Case "external"

                        'not a Wifi device!
                        status_json = "{}"

                    Case "smcontroller", "smlucy"

                        'SMController Device is online

                        status_json = Await httpCli.GetStringAsync(String.Format("{0}/status", url))

                        'Post Current Status to Monitoring Server
                        smDevice = JsonConvert.DeserializeObject(Of clSMControllerDevice)(status_json, json_settings)
                        ' The controller's own status is forwarded with DalmeRexPostResponse, the
                        ' same call used for local devices above.
                        Await DalmeRexPostResponse(localDevice, smDevice)
                        printJSON = status_json.StartsWith("{")

                    Case Else
                        'not a Wifi device!
                        status_json = ""

                End Select

                ' Alive is True only when the chosen branch left a string starting with "{"; an
                ' empty string from the Chromecast discovery pass or Case Else gives False.
                localDevice.Alive = status_json.StartsWith("{")
                WifiSignalChanged(localDevice)

            End Using
        Catch ex As Exception
            ' Any failed request, non-success status, timeout or parse error ends up here. The
            ' device is then marked offline and the change is reported.
            storeException(ex, String.Format("{0} antwortet nicht!", localDevice.Name))
            localDevice.Alive = False
            WifiSignalChanged(localDevice)
        End Try
        ' On an exception, printJSON keeps the value it had before the failure, for example True
        ' when the device is a local one.
        Return printJSON
    End Function

End Module
