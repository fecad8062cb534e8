' Runs the local HTTP server and turns incoming device data into sensor and actor feedback for the
' rest of the program. WifiServerStart and WifiServerStop share mainWifiTask, mainWifiCts and
' WifiListener. The listener loop itself runs in WifiServerTask on a pool thread, and
' getWifiStatus reads the same three fields to report whether it is alive. Posted bodies are read
' as UTF-8 text. External API commands, Shelly status objects and controller responses are then
' mapped onto the Event_* helpers, which look up the matching sensor or actor, set its feedback
' and raise the change handlers.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Math
Imports System.Threading
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Threading.Thread
Imports TagLib.FileTypes


Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json.Linq

Imports Microsoft.Extensions
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports DalmeRex.modTools
Imports System.Runtime.InteropServices
Imports System.Reflection.Emit
Imports CommonTools

Partial Public Module modWifiServer

    Public Property HttpClientTimeOut As Integer = 5
    Private Property HttpRetryCountMax As Integer = 3
    Private Property HttpRetryCountDelay As Integer = 10000

    ''' <summary>
    ''' Shared deserializer settings: each member that fails to convert is logged as three entries
    ''' (path, member, message) instead of aborting the whole object.
    ''' </summary>
    Dim json_settings As JsonSerializerSettings = New JsonSerializerSettings With {
        .Error = Sub(sender As Object, args As Newtonsoft.Json.Serialization.ErrorEventArgs)
                     modTools.storeException($"JSON Error at: {args.ErrorContext.Path}")
                     modTools.storeException($"Member: {args.ErrorContext.Member}")
                     modTools.storeException($"Error: {args.ErrorContext.Error.Message}")
                     ' Marking the error handled makes Newtonsoft skip the faulty member and carry
                     ' on, so callers get a partially filled object rather than an exception.
                     args.ErrorContext.Handled = True
                 End Sub}

    Public Property GoogleAccessToken As New clsGoogleAccessToken

    ''' <summary>
    ''' Created and owned by the listener loop; WifiServerStop closes it and resets it to Nothing,
    ''' and getWifiStatus reads IsListening from it.
    ''' </summary>
    Private Property WifiListener As HttpListener

    ' --- Neu: gesteuerter Task/CTS für die Listener-Schleife
    Private mainWifiTask As Task
    ''' <summary>
    ''' Replaced on every start and disposed on stop; Nothing means no loop has been started since
    ''' the last stop.
    ''' </summary>
    Private mainWifiCts As CancellationTokenSource = Nothing

    ''' <summary>
    ''' Starts a new listener task only when none exists or the previous one has finished. A second
    ''' call while the loop runs changes nothing and returns just the timestamp with an empty
    ''' message.
    ''' </summary>
    Public Function WifiServerStart() As String
        Dim retVal As String = ""
        Try
            If (mainWifiTask Is Nothing) OrElse mainWifiTask.IsCompleted Then
                Try
                    ' The old token source belongs to a finished task, so it is disposed before
                    ' being replaced; any error while disposing it is ignored.
                    mainWifiCts?.Dispose()
                Catch
                End Try
                mainWifiCts = New CancellationTokenSource()

                ' A token given to Task.Run only prevents the delegate from starting if it is
                ' already cancelled; it does not interrupt a delegate that is already running.
                mainWifiTask = Task.Run(AddressOf WifiServerTask, mainWifiCts.Token)
                retVal = $"Wifiserver (Port {WifiPort}) gestartet..."
            End If
        Catch ex As Exception
            storeException(ex, "From: modWifiServer.WifiServerStart()")
            retVal = ex.Message
        End Try
        ' Prefixes the message with the abbreviated weekday and the time, for example "Mon
        ' 14:03:22 Wifiserver (Port 8080) gestartet...".
        Return $"{Format(Now, "ddd HH:mm:ss")} {retVal}"
    End Function

    ''' <summary>
    ''' Shuts the loop down in two stages. It signals cancellation and waits briefly for the task,
    ''' then stops and closes the listener. Each step is wrapped separately, so one failure does not
    ''' block the rest.
    ''' </summary>
    Public Function WifiServerStop() As String
        Dim retVal As String
        Try
            ' Erst Cancel signalisieren
            If mainWifiCts IsNot Nothing Then
                Try : mainWifiCts.Cancel() : Catch : End Try
                If mainWifiTask IsNot Nothing Then
                    ' Wait(2000) returns False after two seconds instead of throwing. Exceptions
                    ' from a faulted or cancelled task are swallowed, so stopping takes at most
                    ' about two seconds even if the loop has not ended.
                    Try : mainWifiTask.Wait(2000) : Catch ex As AggregateException : Catch : End Try
                End If
                Try : mainWifiCts.Dispose() : Catch : End Try
                ' Clearing both fields lets the next WifiServerStart see no task and create a
                ' fresh one.
                mainWifiCts = Nothing
                mainWifiTask = Nothing
            End If

            ' Dann Listener stoppen/schließen
            If WifiListener IsNot Nothing Then
                Try : WifiListener.Stop() : Catch : End Try
                Try : WifiListener.Close() : Catch : End Try
                ' Once this is Nothing, getWifiStatus reports "Not running" even if a task were
                ' still alive.
                WifiListener = Nothing
            End If

            retVal = "Wifiserver gestoppt..."
        Catch ex As Exception
            storeException(ex, "From: modWifiServer.WifiServerStop()")
            retVal = ex.Message
        End Try
        Return $"{Format(Now, "ddd HH:mm:ss")} {retVal}"
    End Function

    ''' <summary>
    ''' Closes the output stream and then the response, each in its own Try, so a failing stream
    ''' close still lets the response close. If response is Nothing, the first access throws and is
    ''' swallowed, and the null-conditional Close does nothing.
    ''' </summary>
    Private Sub closeResponse(response As Net.HttpListenerResponse)
        ' Falls der Stream schon offen ist, zuerst Stream flushen und schließen
        Try : response.OutputStream?.Close() : Catch ex As Exception : End Try
        ' Danach Response schließen
        Try : response?.Close() : Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Handles a JSON command posted by an external device. The body is parsed twice: first only
    ''' for Device, then, for "external" senders on an active controller, fully into clAPICommand.
    ''' The named sensor gets the posted State, and ObjectType "digital" or "analog" (any letter
    ''' case) picks which change handler runs. Other types update the feedback without raising an
    ''' event.
    ''' </summary>
    Public Sub handleApiRequestAsync(smCtrl As clSMController, postData As String)
        Try
            If smCtrl Is Nothing Then Exit Sub

            ' The anonymous template pulls out only Device and ignores every other field, which is
            ' enough to decide whether the full parse is needed.
            Dim reqData = JsonConvert.DeserializeAnonymousType(postData, New With {.Device = ""})
            If (reqData IsNot Nothing) Then
                If reqData.Device IsNot Nothing AndAlso reqData.Device.ToLower = "external" Then
                    If Not smCtrl.Activ Then Exit Sub

                    Dim sensorCmd As clAPICommand = JsonConvert.DeserializeObject(Of clAPICommand)(postData, json_settings)
                    If sensorCmd IsNot Nothing Then
                        Dim Sensor As clDalmeRex_Sensor = getSensor(sensorCmd.ObjectName)
                        If Sensor IsNot Nothing Then
                            Sensor.setFeedBack(sensorCmd.State)
                            ' If ObjectType is missing, ToLower throws after the feedback has
                            ' already been set, and the exception ends up in the log below.
                            Select Case sensorCmd.ObjectType.ToLower
                                Case "digital" : KontaktChanged(Sensor)
                                Case "analog" : SensorChanged(Sensor)
                            End Select
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.handlePostRequest({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole request body and returns it as text. Success is False on any exception, and
    ''' Data is then not set here. The host argument is used only in the log message.
    ''' </summary>
    Private Function getPostDataInputStream(request As HttpListenerRequest, host As String) As clsPostResponse
        Dim postResponse As New clsPostResponse
        ' Chunk size for reading; a 1200-byte body is read as 500, 500 and 200 bytes, and the
        ' fourth read returns 0 and ends the loop.
        Dim sizebuffersize As Integer = 500
        Dim b(sizebuffersize - 1) As Byte
        Dim m As New List(Of Byte)

        Try
            ' Stream im using-Block sauber behandeln
            Using inputStream As Stream = request.InputStream
                If inputStream Is Nothing OrElse Not inputStream.CanRead Then
                    Throw New IOException("InputStream ist nicht lesbar.")
                End If

                Dim bytesRead As Integer
                Do
                    bytesRead = inputStream.Read(b, 0, sizebuffersize)
                    If bytesRead = 0 Then Exit Do
                    ' Bytes are collected first and decoded once at the end, so a multi-byte UTF-8
                    ' character split across two chunks still decodes correctly.
                    m.AddRange(b.Take(bytesRead))
                Loop While bytesRead > 0
            End Using

            ' Success
            postResponse.Data = Encoding.UTF8.GetString(m.ToArray())
            postResponse.Success = True
        Catch ioEx As IOException
            storeException(ioEx, $"From: modWifiServer.getPostDataInputStream.FixedSize-IOError({host})")
            postResponse.Success = False
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.getPostDataInputStream.FixedSize({request.RemoteEndPoint.Address})")
            postResponse.Success = False
        End Try
        Return postResponse
    End Function

    ''' <summary>
    ''' Builds the JSON status answer for this server: product data, protocol, port, machine name,
    ''' local IPv4 address and the bounds of all attached screens. Status is "Ok" only when the
    ''' listener task has not completed and the listener is accepting requests. If serialization
    ''' fails, an empty string is returned.
    ''' </summary>
    Private Function getWifiStatus() As String
        Dim retVal As String = ""

        Dim Status As String = ""
        Dim ListenerRunning As Boolean = False
        Dim TaskRunning As Boolean = False

        If mainWifiTask IsNot Nothing Then TaskRunning = Not mainWifiTask.IsCompleted
        If WifiListener IsNot Nothing Then ListenerRunning = WifiListener.IsListening

        If TaskRunning And ListenerRunning Then
            Status = "Ok"
        Else
            Status = "Not running"
        End If

        Dim screeninfos As New List(Of clScreenInfo)
        ' Each screen reports its full bounds, its working area without taskbars, and whether it
        ' is the primary one.
        For Each currentScreen As Screen In Screen.AllScreens
            Dim Info As New clScreenInfo With {
                .Bounds = currentScreen.Bounds,
                .WorkingArea = currentScreen.WorkingArea,
                .Primary = currentScreen.Primary
            }
            screeninfos.Add(Info)
        Next

        Try
            Dim smInfo As New clSMServer With {
                .Device = "SM-Server",
                .ProductName = Application.ProductName,
                .ProductVersion = Application.ProductVersion,
                .CompanyName = Application.CompanyName,
                .Protocol = WifiProtocol,
                .Port = WifiPort,
                .Server = My.Computer.Name,
                .Status = Status,
                .DnsSuffix = DnsSuffix,
                .Wifi = New clServerWifi_ With {.IP = modPublic.LocalIPv4, .ResponseTime = 0, .SMPort = WifiPort},
                .Screen = screeninfos.ToArray
            }

            retVal = JsonConvert.SerializeObject(smInfo)

        Catch ex As Exception
            storeException(ex, "From: modWifiServer.getWifiStatus()")
        End Try

        Return retVal
    End Function

#Region "Wifi client"

    ''' <summary>
    ''' Sends the same POST to every URL in the list by starting one task per URL with the
    ''' single-URL overload. It does not wait for them, so results are discarded and Nothing is
    ''' returned right away.
    ''' </summary>
    Friend Function sendPostCmdAsync(urlList As List(Of String), path As String, data As Object) As Task(Of clSMControllerDevice)
        Try
            For Each Url As String In urlList
                ' Copied into a local so each lambda captures its own URL.
                Dim requestUrl As String = Url
                System.Threading.Tasks.Task.Run(Function() sendPostCmdAsync(requestUrl, path, data))
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Action for data changes"

    ''' <summary>
    ''' Applies a controller's reply section by section; every section that is Nothing is skipped.
    ''' Input and output ports first raise per-port events and are then stored on the controller.
    ''' Power ports only raise events. The ESP section updates signal strength, device type and
    ''' software and raises a signal change, and the device view is redrawn last.
    ''' </summary>
    Public Sub ShellyPostResponse(smCtrl As clSMController, Data As clSMControllerDevice)
        Try
            If Data Is Nothing Then Exit Sub
            If Data.InPort IsNot Nothing Then
                For Each IN_Port As clControllerInPort In Data.InPort.Port
                    Event_InPort(smCtrl, IN_Port.Id, IN_Port.State)
                Next
                smCtrl.setInPort(Data.InPort)
            End If
            If Data.OutPort IsNot Nothing Then
                For Each OUT_port As clControllerOutPort In Data.OutPort.Port
                    Event_OutPort(smCtrl, OUT_port.Id, OUT_port.State)
                Next
                smCtrl.setOutPort(Data.OutPort)
            End If
            If Data.PowerPort IsNot Nothing Then
                For Each Pow_Port As clControllerPowerPort In Data.PowerPort.Port
                    Event_Current(smCtrl, Pow_Port.Id, Pow_Port.Current)
                    Event_Power(smCtrl, Pow_Port.Id, Pow_Port.Power)
                    Event_Voltage(smCtrl, Pow_Port.Id, Pow_Port.Voltage)
                    Event_Energy(smCtrl, Pow_Port.Id, Pow_Port.Energy)
                Next
            End If
            If Data.Motor IsNot Nothing Then
                ' Motors are addressed by their position in the Port array, not by an Id, so motor
                ' 0 is the first element.
                For i As Integer = 0 To Data.Motor.Count - 1
                    Event_MotorDriveTime(smCtrl, i, Data.Motor.Port(i).DriveTime, Data.Motor.Port(i).AngleTime)
                    Event_MotorPos(smCtrl, i, Data.Motor.Port(i).SourceCmd, Data.Motor.Port(i).Position, Data.Motor.Port(i).Angle)
                Next
            End If
            If Data.ESP IsNot Nothing Then
                ' The device type is derived from the Device string rather than taken from the
                ' payload, so an unrecognised name becomes eESPType.unknown.
                Data.ESP.SMType = getSMDeviceType(Data.Device)
                smCtrl.WifiSignal = Data.ESP.RSSI
                smCtrl.SMType = Data.ESP.SMType
                smCtrl.Software = Data.ESP.Software
                WifiSignalChanged(smCtrl)
            End If
            redrawSMController(Data)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.ShellyPostResponse({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Ignores the status payload and only hands the motor-function actor to EventIncomingData.
    ''' </summary>
    Private Sub ShellyMotorStatus(smCtrl As clSMController, Data As clsShelly.clShellyMotorStatus)
        Try
            Dim smAktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.Motor)
            EventIncomingData(smAktor)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.ShellyMotorStatus({smCtrl.Name})")
        End Try
    End Sub

    Private Sub ShellyMotorConfig(smCtrl As clSMController, Data As clsShelly.clShellyMotorConfig)
        Try
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.ShellyMotorConfig({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Converts a Shelly status into the controller's own clSMControllerDevice shape. Along the way
    ''' it raises input, output and power events, then records the signal strength and redraws.
    ''' </summary>
    Private Sub ShellyStatus(smCtrl As clSMController, Data As clsShelly.clShellyStatus)
        Try
            ' Sized Count - 1 because VB array bounds are inclusive; Count 0 gives Dim x(-1), an
            ' empty array, so the loop and the resulting port section stay empty.
            Dim IN_Ports(Data.InPort.Count - 1) As clControllerInPort
            For i As Integer = 0 To Data.InPort.Count - 1
                IN_Ports(i) = New clControllerInPort With {.State = Data.InPort(i).State, .Pin = Data.InPort(i).Id, .Used = True}
                Event_InPort(smCtrl, IN_Ports(i).Pin, IN_Ports(i).State)
            Next

            Dim OUT_Ports(Data.OutPort.Count - 1) As clControllerOutPort
            For i As Integer = 0 To Data.OutPort.Count - 1
                Dim Port As clControllerOutPort = Data.OutPort(i)
                ' The Shelly output Id is stored in InPort and also used as the event port number,
                ' so outputs are matched by Id.
                OUT_Ports(i) = New clControllerOutPort With {.State = Port.State, .Used = True, .InPort = Port.Id}
                Event_OutPort(smCtrl, Port.Id, Port.State)
            Next

            Dim PowPorts(Data.PowerPort.Count - 1) As clControllerPowerPort
            For i As Integer = 0 To Data.PowerPort.Count - 1
                Dim PowPort As clControllerPowerPort = Data.PowerPort(i)
                PowPorts(i) = Data.PowerPort(i)
                ' Power events use the array index rather than an Id, so the third power port is
                ' always reported as port 2.
                Event_Power(smCtrl, i, PowPort.Power)
                Event_Voltage(smCtrl, i, PowPort.Voltage)
                Event_Current(smCtrl, i, PowPort.Current)
                Event_Energy(smCtrl, i, PowPort.Energy)
                Event_EnergyReturn(smCtrl, i, PowPort.EnergyReturn)
            Next

            If smCtrl.Activ Then
                Dim myScripts As clsShelly.clShellyScript() = New clsShelly.clShellyScript(Data.Script.Count) {}
                Dim SMScriptDefined As Boolean = False
                Dim SMScriptRunning As Boolean = False
                For Each script As clsShelly.clShellyScript In Data.Script
                    If script.Name = "DalmeRex" Then
                        SMScriptDefined = True
                        SMScriptRunning = script.Running
                        Exit For
                    End If
                Next
            End If

            ' The ESP name is the controller name with DnsSuffix removed, for example
            ' "shelly1.home" with suffix ".home" becomes "shelly1".
            Dim SMData As New clSMControllerDevice With {
                .Device = smCtrl.Device,
                .ESP = New ESP_ With {.Name = Replace(smCtrl.Name, DnsSuffix, ""), .RSSI = Data.Wifi.RSSI, .SMType = getSMDeviceType(smCtrl.Device)},
                .Wifi = New Wifi_ With {.IP = Data.Wifi.Sta_IP, .SSID = Data.Wifi.SSID},
                .InPort = New ESP_InPorts_ With {.Count = Data.InPort.Count, .Port = IN_Ports},
                .OutPort = New ESP_OutPorts_ With {.Count = Data.OutPort.Count, .Port = OUT_Ports},
                .PowerPort = New ESP_PowerPorts_ With {.Count = Data.PowerPort.Count, .Port = PowPorts}
            }
            smCtrl.WifiSignal = Data.Wifi.RSSI
            redrawSMController(SMData)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.ShellyStatus({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Maps a device string to eESPType in three steps: an exact enum name, then the same name
    ''' prefixed with "Shelly_", then a fixed table. For example, "Pro3EM" is not an enum name
    ''' itself and resolves to Shelly_Pro3EM. Enum name matching is case-sensitive. A Nothing device
    ''' throws inside IsDefined, is logged, and yields unknown like any unmatched string.
    ''' </summary>
    Friend Function getSMDeviceType(Device As String) As eESPType
        Try
            If System.Enum.IsDefined(GetType(eESPType), Device) Then
                Return [Enum].Parse(GetType(eESPType), Device)
            ElseIf System.Enum.IsDefined(GetType(eESPType), $"Shelly_{Device}") Then
                Return [Enum].Parse(GetType(eESPType), $"Shelly_{Device}")
            Else
                Select Case Device
                    Case "External" : Return eESPType.External
                    Case "Plus1PM" : Return eESPType.Shelly_Plus1PM
                    Case "Plus2PM" : Return eESPType.Shelly_Plus2PM
                    Case "PlusI4" : Return eESPType.Shelly_PlusI4
                    Case "Pro3EM" : Return eESPType.Shelly_Pro3EM
                End Select
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.getSMDeviceType({Device})")
        End Try
        Return eESPType.unknown
    End Function

    ''' <summary>
    ''' Every reported one-wire address is registered on the controller. Only readings above -125
    ''' are forwarded to the sensor bound to that address.
    ''' </summary>
    Private Sub Event_Temps(smCtrl As clSMController, Port() As ESP_TempSensor_)
        Try
            For Each TempSensor As ESP_TempSensor_ In Port
                smCtrl.addOneWireDevice(TempSensor.Address)
                If TempSensor.Value > -125.0F Then
                    Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, TempSensor.Address)
                    If Sensor IsNot Nothing Then
                        Sensor.setWifiFeedBack(TempSensor.Value)
                        SensorChanged(Sensor)
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_Temps({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Analog inputs are matched to sensors by array index, so element 0 feeds the analog sensor
    ''' configured for port 0 of this controller.
    ''' </summary>
    Private Sub Event_ADCs(smCtrl As clSMController, Port() As clControllerADCPort)
        Try
            For iPort As Integer = 0 To Port.Count - 1
                Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, iPort, AnalogSensors)
                If Sensor IsNot Nothing Then
                    Sensor.setFeedBack(Port(iPort).Value)
                    SensorChanged(Sensor)
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_ADCs({smCtrl.Name})")
        End Try
    End Sub

    Private Sub Event_Heating(smCtrl As clSMController, Data As ESP_Heating_)
        Try
            ' Each reported output goes to the heating actor of that function on this controller.
            For Each Funktion As eAktorFunktion In HeatingAktors
                ' Actors of another controller or without a configured actor are skipped; a
                ' function in HeatingAktors that is not listed in the Select sends False.
                Dim Aktor As clDalmeRex_Aktor = getAktor(Funktion)
                If Aktor Is Nothing OrElse Not smCtrl.Equals(Aktor.Controller) Then Continue For
                Dim State As Boolean
                Select Case Funktion
                    Case eAktorFunktion.WP1 : State = Data.WP1
                    Case eAktorFunktion.WP2 : State = Data.WP2
                    Case eAktorFunktion.LoadPump : State = Data.LoadPump
                    Case eAktorFunktion.SolePump : State = Data.SolePump
                    Case eAktorFunktion.HeatingPump : State = Data.HeatingPump
                    Case eAktorFunktion.E_Heating : State = Data.E_Heating
                    Case eAktorFunktion.CirculationPump : State = Data.CirculationPump
                End Select
                AktorChanged(Aktor, State)
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_Heating({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Passes on/off and power feedback to the ventilation actor, but only when that actor is
    ''' assigned to the reporting controller.
    ''' </summary>
    Private Sub Event_Luft(smCtrl As clSMController, OnOff As Boolean, Power As Integer)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.Ventilation)
            If Aktor IsNot Nothing Then
                If Aktor.Controller.Equals(smCtrl) Then Aktor.setFeedBack(OnOff, Power)
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_Luft({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Routes one input pin to a digital, rain or IR-command sensor on this controller and raises a
    ''' contact change.
    ''' </summary>
    Private Sub Event_InPort(smCtrl As clSMController, Port As Integer, OnOff As Boolean)
        Try
            Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, Port, {eSensorFunktion.Digital, eSensorFunktion.Rain, eSensorFunktion.IRcmd})
            If Sensor IsNot Nothing Then
                Sensor.setFeedBack(OnOff)
                KontaktChanged(Sensor)
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_InPort({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Input ports are addressed by array index. In counter mode the counter value, converted to
    ''' Single, goes to a counter sensor as an analog change; every other mode sends the on/off
    ''' state as a contact change.
    ''' </summary>
    Private Sub Event_InPorts(smCtrl As clSMController, Port() As clControllerInPort)
        Try
            For InPort As Integer = 0 To Port.Count - 1
                If Port(InPort).Mode = eInPortMode.Zähler Then
                    Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, InPort, {eSensorFunktion.Counter})
                    If Sensor IsNot Nothing Then
                        Sensor.setFeedBack(CSng(Port(InPort).Counter))
                        SensorChanged(Sensor)
                    End If
                Else
                    Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, InPort, {eSensorFunktion.Digital, eSensorFunktion.Rain, eSensorFunktion.IRcmd})
                    If Sensor IsNot Nothing Then
                        Sensor.setFeedBack(Port(InPort).State)
                        KontaktChanged(Sensor)
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_InPorts({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Long press on a push button. In EinAus mode it toggles the on/off actor on that port; in
    ''' Motor mode it drives the window assigned to the motor actor to its sun-down position and
    ''' angle as a manual command.
    ''' </summary>
    Private Sub Event_TasterLong(smCtrl As clSMController, port As Integer, Optional typ As eOutPortMode = eOutPortMode.EinAus)
        Try
            Select Case typ
                Case eOutPortMode.EinAus
                    Dim aktor As clDalmeRex_Aktor = getAktor(smCtrl, port, OnOffAktors)
                    If aktor IsNot Nothing AndAlso aktor.Name IsNot Nothing Then
                        ' BeginInvoke queues the toggle onto the thread of public_frmSchaltplan
                        ' without waiting. Aktor.Ein is read when the queued call runs, not when
                        ' it is queued.
                        public_frmSchaltplan.BeginInvoke(New MethodInvoker(Sub() aktor.EinAus(Not aktor.Ein)))
                    End If
                Case eOutPortMode.Motor
                    Dim aktor As clDalmeRex_Aktor = getAktor(smCtrl, port, MotorAktors)
                    If aktor IsNot Nothing Then
                        Dim Fenster As clFensterParameter = getFensterPar4Aktor(aktor.Name)
                        If Fenster IsNot Nothing Then
                            If Fenster.hasMotor Then
                                Fenster.setMotorPos(Fenster.Sun.PosDown, Fenster.Sun.AngleDown, eTriggerFenster.SunDown, eFensterCmd.HandActiv)
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_TasterLong({smCtrl.Name})")
        End Try
    End Sub

#End Region

End Module
