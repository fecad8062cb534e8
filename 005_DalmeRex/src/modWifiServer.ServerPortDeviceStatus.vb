' Tells smart controllers on the network which host and ports to report to, fetches their status
' records, works out what kind of device sits at an address and resolves host names to IPv4
' addresses. Each request uses its own HttpClient limited by HttpClientTimeOut, and replies are
' read with the shared json_settings. Most failures are passed to storeException and turned into
' an empty or negative result rather than thrown. Shelly-style devices answer on RPC paths, other
' controllers on /status, and the branches below choose between the two by the device name.
Imports System.Reflection

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Imports Sharpcaster.Models
Imports Sharpcaster.Models.ChromeCast
Imports Sharpcaster.Extensions


Imports System.Net.Sockets
Imports System.IO.Ports
Imports System.Threading
Imports CSCore.CoreAudioAPI
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Security.Policy

Imports Google.Protobuf.WellKnownTypes
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Devices
Imports CommonTools
Imports Microsoft.Web.WebView2.WinForms.WebView2


Imports Newtonsoft.Json.Serialization

Imports LumenWorks.Framework.IO.Csv
Imports CommonTools.clsCsvImporter
Imports System.Net.Http
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.CompilerServices
Imports Google.Api
Imports System.Resources
Imports Accord

Imports AForge.Video.Text
Imports System.Threading.Tasks
Imports Accord.Video
Imports IconLib
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.DatePicker
Imports System.Web.UI.WebControls
Imports System.ServiceProcess
Imports System.Security.Cryptography

Partial Public Module modWifiServer

    ''' <summary>
    ''' Returns True only if every guard passes and the controller answers with a device record that
    ''' has an ESP part. In every other case, including an exception, it returns False. The server
    ''' sent to the controller is always this machine's LocalIPv4.
    ''' </summary>
    Public Async Function setSMServerAndPortAsync(ByVal smCtrl As modPublic.clSMController) As Task(Of Boolean)
        Dim _response As String = ""

        Try
            If Not isProductivSystem Then
                Return False
            End If

            If smCtrl Is Nothing Then
                Return False
            End If

            If smCtrl.IP Is Nothing Then
                Return False
            End If

            If Not smCtrl.Activ Then
                Return False
            End If

            ' The match ignores case, so a controller whose Device is "Plus1PM" is skipped. These
            ' devices are never sent the server settings.
            Dim lDevices() As String = {"shelly", "plus1pm", "plus2pm", "plusi4", "pro3em", "external"}
            If lDevices.Contains(smCtrl.Device, StringComparer.OrdinalIgnoreCase) Then
                Return False
            End If

            Dim SMServer As String = LocalIPv4
            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                ' The same host goes out as both HtmlServer and SMServer, and only the ports
                ' differ (WebPort and WifiPort). The controller takes the settings from the query
                ' string of a plain GET.
                _response = Await client.GetStringAsync($"http://{smCtrl.IP}:{smCtrl.Port}?" +
                                                         $"HtmlServer={SMServer}&" +
                                                         $"HtmlPort={WebPort}&" +
                                                         $"SMServer={SMServer}&" +
                                                         $"SMPort={WifiPort}&")
                ' A reply that parses but has no ESP object still counts as failure and falls
                ' through to False.
                Dim ESPResponse As clSMControllerDevice = JsonConvert.DeserializeObject(Of clSMControllerDevice)(_response, json_settings)
                If ESPResponse IsNot Nothing Then
                    If ESPResponse.ESP IsNot Nothing Then
                        Return True
                    End If
                End If
            End Using

        Catch ex As Exception
            storeException(ex, $"From: {NameOf(modWifiServer)}.setSMServerAndPort({smCtrl.Name}\n{_response})")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tells an active controller the server given by name or IP. Returns the name the controller
    ''' answers with, or "" when it does not answer with a device record.
    ''' </summary>
    Public Async Function setSMServerAndPort(ByVal smCtrl As modPublic.clSMController, ByVal SMServer As String) As Task(Of String)
        Dim _response As String = ""

        Try
            ' Unlike setSMServerAndPortAsync, this overload has no productive-system check and no
            ' device-type filter, and the server value comes from the caller.
            If smCtrl Is Nothing OrElse smCtrl.IP Is Nothing OrElse Not smCtrl.Activ Then
                Return ""
            End If

            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                _response = Await client.GetStringAsync($"http://{smCtrl.IP}:{smCtrl.Port}?" +
                                                         $"HtmlServer={SMServer}&" +
                                                         $"HtmlPort={WebPort}&" +
                                                         $"SMServer={SMServer}&" +
                                                         $"SMPort={WifiPort}&")
                Dim ESPResponse As clSMControllerDevice = JsonConvert.DeserializeObject(Of clSMControllerDevice)(_response, json_settings)
                ' The null-conditional check also covers an empty or unparsable reply, which
                ' deserializes to Nothing and gives "".
                If ESPResponse?.ESP IsNot Nothing Then
                    ' Outgoing data is logged only when the controller confirms, so failed
                    ' attempts leave no entry.
                    EventOutgoingData(smCtrl.Name, $"setSMServerAndPort({SMServer})")
                    Return ESPResponse.ESP.Name
                End If
            End Using

        Catch ex As Exception
            storeException(ex, $"From: {NameOf(modWifiServer)}.setSMServerAndPort({smCtrl?.Name}\n{_response})")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Picks the status path from the device type and reads the reply into the matching record
    ''' type. It then stamps Wifi.ResponseTime with the milliseconds elapsed and returns the record
    ''' as indented JSON. Any failure, such as a timeout or a reply without a Wifi part, leaves the
    ''' result as "".
    ''' </summary>
    Public Async Function getDeviceStatusReportAsync(ByVal smCtrl As modPublic.clSMController) As Task(Of String)
        Dim _resultString As String = ""

        Try
            Dim _ResponseTime As New Stopwatch
            Dim _rsp As String = ""

            Dim _SMControllerStatus As modPublic.clSMControllerDevice
            Dim _ShellyStatus As clsShelly.clShellyStatus
            Dim _SMServerStatus As modPublic.clSMServer
            ' These indented settings are used only to write the result. Incoming JSON is read
            ' with the shared json_settings.
            Dim _json_settings As New JsonSerializerSettings With {.Formatting = Formatting.Indented}

            ' The timer starts before the request, so ResponseTime covers the GET and the parsing.
            ' For example, a reply parsed 120 ms after this point is recorded as about 120.
            _ResponseTime.Start()

            Dim _address As String = $"{WifiProtocol}://{smCtrl.IP}:{smCtrl.Port}"

            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)

                ' Lower-casing lets "Shelly" or "PRO3EM" reach the Shelly branch.
                Dim _DeviceType As String = smCtrl.Device.ToLower

                Select Case _DeviceType
                    Case "shelly", "plus1pm", "plus2pm", "plusi4", "pro3em"
                        _rsp = Await client.GetStringAsync($"{_address}/rpc/Shelly.GetStatus")
                        _ShellyStatus = JsonConvert.DeserializeObject(Of clsShelly.clShellyStatus)(_rsp, json_settings)
                        _ShellyStatus.Wifi.ResponseTime = _ResponseTime.ElapsedMilliseconds
                        _resultString = JsonConvert.SerializeObject(_ShellyStatus, _json_settings)

                    Case "sm-server"
                        _rsp = Await client.GetStringAsync($"{_address}/status")
                        _SMServerStatus = JsonConvert.DeserializeObject(Of clSMServer)(_rsp, json_settings)
                        _SMServerStatus.Wifi.ResponseTime = _ResponseTime.ElapsedMilliseconds
                        _resultString = JsonConvert.SerializeObject(_SMServerStatus, _json_settings)

                    ' Every other type, including "external", is treated as a controller that
                    ' answers on /status.
                    Case Else
                        _rsp = Await client.GetStringAsync($"{_address}/status")
                        _SMControllerStatus = JsonConvert.DeserializeObject(Of clSMControllerDevice)(_rsp, json_settings)
                        _SMControllerStatus.Wifi.ResponseTime = _ResponseTime.ElapsedMilliseconds
                        _resultString = JsonConvert.SerializeObject(_SMControllerStatus, _json_settings)

                End Select
            End Using

            _ResponseTime.Stop()

        Catch ex As Exception
            storeException(ex, $"From: {NameOf(modWifiServer)}.getDeviceStatusReport({smCtrl.Name})")
        End Try

        Return _resultString

    End Function


    Private Async Function getDeviceTypAsync(ByVal smCtrl As modPublic.clSMController) As Task(Of String)

        Dim _Device As String = ""
        ' The paths are tried in this order, and the first reply that parses into a device record
        ' decides the type.
        Dim _StateStrings() As String = {"/status", "/rpc/Shelly.GetDeviceInfo", "/rpc/Shelly.GetStatus"}

        ' A Chromecast found by trimmed IP match is reported without any HTTP request.
        Dim _ChromeCast As ChromecastReceiver = ChromeCastReceivers.Find(Function(s) s.Address.Trim = smCtrl.IP.Trim)
        If _ChromeCast IsNot Nothing Then
            _Device = "GoogleChromeCast" ' For now we donot need any text data for Google ChromeCast
        Else
            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)

                For Each i As String In _StateStrings
                    Try
                        Dim _rsp As String = Await client.GetStringAsync($"{WifiProtocol}://{smCtrl.IP}:{smCtrl.Port}{i}")
                        ' A page starting with DOCTYPE is HTML rather than JSON, so probing stops
                        ' at once with "". The remaining paths are not tried.
                        If _rsp.StartsWith("<!DOCTYPE html>") Then
                            Return ""
                        End If

                        Dim dt As clDeviceTyp = JsonConvert.DeserializeObject(Of clDeviceTyp)(_rsp, json_settings)
                        If dt IsNot Nothing Then
                            ' When a reply has both fields, app is assigned last and wins over
                            ' Device. If both are empty, the result stays "" and the loop still
                            ' ends.
                            If dt.Device <> "" Then _Device = dt.Device
                            If dt.app <> "" Then _Device = dt.app
                            Exit For
                        End If
                    Catch ex As Exception
                        ' An error on one path, such as a 404 or a timeout, is caught here so that
                        ' the loop moves on to the next path.
                        Dim _ExceptionStr As String = ex.Message
                    End Try
                Next
            End Using
        End If

        Return _Device

    End Function

    ''' <summary>
    ''' Returns the first IPv4 address in resolver order, or Nothing if there is none. Only
    ''' SocketException is caught, so other errors reach the caller.
    ''' </summary>
    Public Async Function getDeviceIPAsync(ByVal Hostname As String) As Task(Of String)

        Try
            Dim ipAddresses() As IPAddress = Await Dns.GetHostAddressesAsync(Hostname)
            Dim addresses() As System.Net.IPAddress = Dns.GetHostAddresses(Hostname)
            For Each address As IPAddress In ipAddresses
                If address.AddressFamily = AddressFamily.InterNetwork Then
                    ' Return the first IPv4 address found (this may not always be the desired one)
                    Return address.ToString()
                End If
            Next

        Catch ex As SocketException
            storeException(ex, Nothing)
        End Try

        Return Nothing
    End Function

End Module
