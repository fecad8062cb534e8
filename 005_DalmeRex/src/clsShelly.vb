' Builds a JavaScript program for Shelly devices from a few generated constant lines and fragment
' files, uploads it over the device's HTTP RPC interface, starts it, and turns the device's status
' JSON into port lists. ShellyUploadScript drives the upload: it resolves the script folder,
' removes any script of the same name, creates a new one, sends the code in chunks, enables and
' starts it, and returns the id from Shelly.GetDeviceInfo. RPC calls go through ShellyGetAsync or
' ShellyPutAsync, which resolve the address with ShellyHost and return Nothing after logging a
' failure. m_ScriptPath is module state that initScriptPath must set before any fragment is read.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports System.Security
Imports CommonTools

Public Module clsShelly

    ''' <summary>
    ''' Set by initScriptPath at the start of each ShellyUploadScript call and read by
    ''' readShellyScript. While it is still empty, Path.Combine returns the bare file name, which
    ''' then resolves relative to the current working directory.
    ''' </summary>
    Private m_ScriptPath As String = ""

    ''' <summary>
    ''' Tries the Script folder next to the StartupPath sibling DalmeRex first, then
    ''' ApplicationScriptPath. m_ScriptPath is left at whichever was tried last. Returns False and
    ''' logs when neither folder exists.
    ''' </summary>
    Private Function initScriptPath() As Boolean
        Try
            ' The relative part climbs one folder from the executable's folder into
            ' DalmeRex\Script, so a program started from a sibling folder of DalmeRex finds the
            ' same scripts.
            m_ScriptPath = IO.Path.Combine(Application.StartupPath, "..\DalmeRex\Script")

            If Not IO.Directory.Exists(m_ScriptPath) Then
                m_ScriptPath = ApplicationScriptPath
                If Not IO.Directory.Exists(m_ScriptPath) Then
                    ' Throwing sends the missing-folder case through the same storeException
                    ' logging as an I/O error, and the caller sees only False.
                    Throw New Exception($"Script-Pfad nicht gefunden: {m_ScriptPath}")
                End If
            End If

            Return True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Reads one fragment file from m_ScriptPath as a single string. A missing file or a read error
    ''' is logged and yields an empty string, so the assembled script lacks that fragment and the
    ''' build does not fail.
    ''' </summary>
    Private Function readShellyScript(fileName As String) As String

        Try
            Dim fullFileName As String = IO.Path.Combine(m_ScriptPath, fileName)
            If Not IO.File.Exists(fullFileName) Then
                Throw New Exception($"Shelly-Script nicht gefunden: {fullFileName}")
            End If

            Dim script As String = ""
            Using reader As New IO.StreamReader(fullFileName)
                script = reader.ReadToEnd
            End Using
            Return script

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""
    End Function

    Private Function buildShellyScript1(url As String) As String
        Try
            Dim script As New System.Text.StringBuilder

            ' {1} inside the interpolated string is the integer literal 1, so the line written is
            ' "Const powerThreshold = 1;".
            script.AppendLine($"Const powerThreshold = {1};")
            script.AppendLine($"Const voltageThreshold = {1};")
            script.AppendLine($"Const currentThreshold = 0.1;")
            script.AppendLine($"let SMServer = '{url}';")
            script.AppendLine(readShellyScript("ShellyHeader.js"))
            script.AppendLine(readShellyScript("ShellyHttpRequest.js"))
            script.AppendLine(readShellyScript("ShellyBody1.js"))
            script.AppendLine(readShellyScript("ShellyLoadInfo.js"))

            script.AppendLine(readShellyScript("ShellyTrailer.js"))

            Return script.ToString

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Same layout as buildShellyScript1, except that the body fragment is ShellyBody2.js.
    ''' ShellyUploadScript uses it for the three-phase meter type. A change to the constants or to
    ''' the fragment order has to be made in both builders.
    ''' </summary>
    Private Function buildShellyScript2(url As String) As String
        Try
            Dim script As New System.Text.StringBuilder

            script.AppendLine($"Const powerThreshold = {1};")
            script.AppendLine($"Const voltageThreshold = {1};")
            script.AppendLine($"Const currentThreshold = 0.1;")
            script.AppendLine($"let SMServer = '{url}';")
            script.AppendLine(readShellyScript("ShellyHeader.js"))
            script.AppendLine(readShellyScript("ShellyHttpRequest.js"))
            script.AppendLine(readShellyScript("ShellyBody2.js"))
            script.AppendLine(readShellyScript("ShellyLoadInfo.js"))

            script.AppendLine(readShellyScript("ShellyTrailer.js"))

            Return script.ToString

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Target type for Json.NET when it deserializes a device status response. The private
    ''' write-only properties bound to numbered keys add to the public lists in the order Json.NET
    ''' meets those keys, so a list position follows the key order in the JSON and not the numeric
    ''' suffix. Keys with an index above 3 have no setter and are dropped.
    ''' </summary>
    Public Class clShellyStatus

        Public Property Wifi As clShellyWifi
        <JsonIgnore()> Public Property EnergyTotal As clEnergyTotal
        <JsonIgnore()> Public Property InPort As New List(Of clControllerInPort)
        ''' <summary>
        ''' Json.NET binds private members that carry JsonProperty, so these setters run during
        ''' deserialization even though callers cannot see them.
        ''' </summary>
        <JsonProperty(PropertyName:="input:0")> Private WriteOnly Property input0 As clControllerInPort
            Set(value As clControllerInPort)
                InPort.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="input:1")> Private WriteOnly Property input1 As clControllerInPort
            Set(value As clControllerInPort)
                InPort.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="input:2")> Private WriteOnly Property input2 As clControllerInPort
            Set(value As clControllerInPort)
                InPort.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="input:3")> Private WriteOnly Property input3 As clControllerInPort
            Set(value As clControllerInPort)
                InPort.Add(value)
            End Set
        End Property

        <JsonIgnore()> Public Property OutPort As New List(Of clControllerOutPort)
        <JsonIgnore()> Public Property PowerPort As New List(Of clControllerPowerPort)
        ''' <summary>
        ''' Each switch key adds one OutPort entry and one PowerPort entry, and the last constructor
        ''' argument is the port index fixed for that key. The switch object needs an aenergy
        ''' member: when it is absent, value.Energy is Nothing and reading Total throws, which stops
        ''' the whole deserialization.
        ''' </summary>
        <JsonProperty(PropertyName:="switch:0")> Private WriteOnly Property switch0 As clShellySwitch
            Set(value As clShellySwitch)
                OutPort.Add(New clControllerOutPort(value.ID, value.Name, value.State))
                PowerPort.Add(New clControllerPowerPort(value.Voltage, value.Current, value.Power, value.Energy.Total, 0))
            End Set
        End Property
        <JsonProperty(PropertyName:="switch:1")> Private WriteOnly Property switch1 As clShellySwitch
            Set(value As clShellySwitch)
                OutPort.Add(New clControllerOutPort(value.ID, value.Name, value.State))
                PowerPort.Add(New clControllerPowerPort(value.Voltage, value.Current, value.Power, value.Energy.Total, 1))
            End Set
        End Property
        <JsonProperty(PropertyName:="switch:2")> Private WriteOnly Property switch2 As clShellySwitch
            Set(value As clShellySwitch)
                OutPort.Add(New clControllerOutPort(value.ID, value.Name, value.State))
                PowerPort.Add(New clControllerPowerPort(value.Voltage, value.Current, value.Power, value.Energy.Total, 2))
            End Set
        End Property
        <JsonProperty(PropertyName:="switch:3")> Private WriteOnly Property switch3 As clShellySwitch
            Set(value As clShellySwitch)
                OutPort.Add(New clControllerOutPort(value.ID, value.Name, value.State))
                PowerPort.Add(New clControllerPowerPort(value.Voltage, value.Current, value.Power, value.Energy.Total, 3))
            End Set
        End Property

        Public Property Script As New List(Of clShellyScript)

        ''' <summary>
        ''' The script keys fill the public Script list in the same way the input keys fill InPort.
        ''' </summary>
        <JsonProperty(PropertyName:="script:0")> Private WriteOnly Property script0 As clShellyScript
            Set(value As clShellyScript)
                Script.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="script:1")> Private WriteOnly Property script1 As clShellyScript
            Set(value As clShellyScript)
                Script.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="script:2")> Private WriteOnly Property script2 As clShellyScript
            Set(value As clShellyScript)
                Script.Add(value)
            End Set
        End Property
        <JsonProperty(PropertyName:="script:3")> Private WriteOnly Property script3 As clShellyScript
            Set(value As clShellyScript)
                Script.Add(value)
            End Set
        End Property

        ''' <summary>
        ''' These two objects are kept private and are read only in OnDeserialized.
        ''' </summary>
        <JsonProperty(PropertyName:="em:0")> Private Property EnergyMeter3Ph As clEnergyMeter3Ph
        <JsonProperty(PropertyName:="emdata:0")> Private Property EnergyData3Ph As clEnergyData3Ph

        ''' <summary>
        ''' Runs after Json.NET has set every property, so both meter objects are complete by then.
        ''' When both are present, it sets EnergyTotal from the totals and appends three per-phase
        ''' PowerPort entries with indexes 0 to 2. When either object is missing, EnergyTotal stays
        ''' Nothing and PowerPort holds only the entries from the switch keys.
        ''' </summary>
        <System.Runtime.Serialization.OnDeserialized>
        Private Sub OnDeserialized(context As System.Runtime.Serialization.StreamingContext)
            If EnergyMeter3Ph IsNot Nothing And EnergyData3Ph IsNot Nothing Then
                ' Energymeter wird nur in der 3phasigen Variante verwendet!!!
                EnergyTotal = New clEnergyTotal With {.Power = EnergyMeter3Ph.TotalPower, .Current = EnergyMeter3Ph.TotalCurrent, .Energy = EnergyData3Ph.TotalEnergy, .EnergyReturn = EnergyData3Ph.TotalEnergyReturn}

                Dim meterArray = EnergyMeter3Ph.GetDataArray
                Dim energyArray = EnergyData3Ph.GetDataArray

                ' Each GetDataArray returns exactly three entries in the order of phases a, b and
                ' c. Entry n therefore pairs voltage, current and power from em:0 with the active
                ' and returned energy of the same phase from emdata:0.
                Me.PowerPort.AddRange(
                New clControllerPowerPort() _
                {New clControllerPowerPort(meterArray(0).Voltage, meterArray(0).Current, meterArray(0).Power, energyArray(0).TotalEnergy, energyArray(0).TotalEnergyReturn, 0),
                 New clControllerPowerPort(meterArray(1).Voltage, meterArray(1).Current, meterArray(1).Power, energyArray(1).TotalEnergy, energyArray(1).TotalEnergyReturn, 1),
                 New clControllerPowerPort(meterArray(2).Voltage, meterArray(2).Current, meterArray(2).Power, energyArray(2).TotalEnergy, energyArray(2).TotalEnergyReturn, 2)}
                )

            End If

        End Sub

    End Class

    ''' <summary>
    ''' ShellyUploadScript reads only id from this type and returns it as its result.
    ''' </summary>
    Public Class clShellyDeviceInfo
        Public Property id As String
        Public Property ver As String
        Public Property app As String
        Public Name As String

    End Class

    ''' <summary>
    ''' The JSON keys apower and aenergy map to Power and Energy. Json.NET matches the other
    ''' properties to keys by name without regard to case.
    ''' </summary>
    Public Class clShellyMotorStatus
        Public Property ID As Integer
        Public Property Source As String
        Public Property State As String
        <JsonProperty(PropertyName:="apower")> Public Property Power As Double
        Public Property Voltage As Double
        Public Property Current As Double
        <JsonProperty(PropertyName:="aenergy")> Public Property Energy As clShellyEnergy
        Public Property pos_control As Boolean
        Public Property last_direction As String
        Public Property current_pos As Integer

    End Class

    Public Class clShellyMotorConfig

        Public Property id As Integer
        Public Property name As String
        Public Property maxtime_open As Integer
        Public Property maxtime_close As Integer
        Public Property initial_state As String
        Public Property invert_directions As Boolean
        Public Property in_mode As String
        Public Property swap_inputs As Boolean
        Public Property power_limit As Integer
        Public Property voltage_limit As Integer

        Public Property undervoltage_limit As Integer
        Public Property current_limit As Integer

    End Class

    ''' <summary>
    ''' Shape of the Script.List response. getShellyScriptByName searches its scripts array.
    ''' </summary>
    Public Class clShellyScriptList
        Public Property scripts As clShellyScript()
    End Class

    ''' <summary>
    ''' The device key output maps to State. The clShellyStatus setters pass on ID, Name, State,
    ''' Voltage, Current, Power and Energy.Total, but not EnergyReturn.
    ''' </summary>
    Public Class clShellySwitch
        Public Property ID As Integer
        ''' <summary>
        ''' This property has no As clause, so its type is Object, and it reaches
        ''' clControllerOutPort unchanged.
        ''' </summary>
        Public Property Name
        <JsonProperty(PropertyName:="output")> Public Property State As Boolean
        <JsonProperty(PropertyName:="apower")> Public Property Power As Double
        Public Property Voltage As Double
        Public Property Current As Double
        <JsonProperty(PropertyName:="aenergy")> Public Property Energy As clShellyEnergy
        <JsonProperty(PropertyName:="ret_aenergy")> Public Property EnergyReturn As clShellyEnergy

    End Class

    ''' <summary>
    ''' Used both for the Script.Create response, where only ID is read, and for Script.List
    ''' entries, where ID, Name and Running are read.
    ''' </summary>
    Public Class clShellyScript
        Public Property ID As Integer
        Public Property Name As String
        Public Property Enable As Boolean
        Public Property Running As Boolean

    End Class

    ''' <summary>
    ''' In this module only Total is read, as the energy value passed to clControllerPowerPort.
    ''' </summary>
    Public Class clShellyEnergy
        Public Property Total As Double
        Public Property by_minute As Double()
        Public Property minute_ts As Integer

    End Class

    Public Class clShellyWifi
        Public Property Sta_IP As String
        Public Property Status As String
        Public Property SSID As String
        Public Property RSSI As Integer
        Public Property ResponseTime As Long

    End Class

    ''' <summary>
    ''' Maps the em:0 object. The per-phase values with the a_, b_ and c_ prefixes are private and
    ''' are reachable only through GetDataArray.
    ''' </summary>
    Private Class clEnergyMeter3Ph
        <JsonProperty(PropertyName:="total_current")> Public Property TotalCurrent As Double
        <JsonProperty(PropertyName:="total_act_power")> Public Property TotalPower As Double
        <JsonProperty(PropertyName:="a_voltage")> Private Property Voltage0 As Double
        <JsonProperty(PropertyName:="b_voltage")> Private Property Voltage1 As Double
        <JsonProperty(PropertyName:="c_voltage")> Private Property Voltage2 As Double
        <JsonProperty(PropertyName:="a_current")> Private Property Current0 As Double
        <JsonProperty(PropertyName:="b_current")> Private Property Current1 As Double
        <JsonProperty(PropertyName:="c_current")> Private Property Current2 As Double
        <JsonProperty(PropertyName:="a_act_power")> Private Property Power0 As Double
        <JsonProperty(PropertyName:="b_act_power")> Private Property Power1 As Double
        <JsonProperty(PropertyName:="c_act_power")> Private Property Power2 As Double

        ''' <summary>
        ''' Uses the three-argument clControllerPowerPort constructor. OnDeserialized reads Voltage,
        ''' Current and Power back from these entries.
        ''' </summary>
        Public Function GetDataArray() As clControllerPowerPort()
            Return New clControllerPowerPort() _
            {New clControllerPowerPort(Voltage0, Current0, Power0),
             New clControllerPowerPort(Voltage1, Current1, Power1),
             New clControllerPowerPort(Voltage2, Current2, Power2)}
        End Function

    End Class

    ''' <summary>
    ''' Maps the emdata:0 object. EnergyData is ignored by Json.NET and is not set in this class, so
    ''' per-phase energy comes from GetDataArray.
    ''' </summary>
    Private Class clEnergyData3Ph
        <JsonIgnore()> Public Property EnergyData As clEnergyData()
        <JsonProperty(PropertyName:="total_act")> Public Property TotalEnergy As Double
        <JsonProperty(PropertyName:="total_act_ret")> Public Property TotalEnergyReturn As Double


        <JsonProperty(PropertyName:="a_total_act_energy")> Private Property total_act_energy0 As Double
        <JsonProperty(PropertyName:="a_total_act_ret_energy")> Private Property total_act_ret_energy0 As Double
        <JsonProperty(PropertyName:="b_total_act_energy")> Private Property total_act_energy1 As Double
        <JsonProperty(PropertyName:="b_total_act_ret_energy")> Private Property total_act_ret_energy1 As Double
        <JsonProperty(PropertyName:="c_total_act_energy")> Private Property total_act_energy2 As Double
        <JsonProperty(PropertyName:="c_total_act_ret_energy")> Private Property total_act_ret_energy2 As Double

        ''' <summary>
        ''' Returns active and returned energy per phase, in the order a, b, c, matching the order
        ''' of clEnergyMeter3Ph.GetDataArray.
        ''' </summary>
        Public Function GetDataArray() As clEnergyData()
            Return New clEnergyData() _
            {New clEnergyData(Me.total_act_energy0, Me.total_act_ret_energy0),
             New clEnergyData(Me.total_act_energy1, Me.total_act_ret_energy1),
             New clEnergyData(Me.total_act_energy2, Me.total_act_ret_energy2)}
        End Function
    End Class

    Private Class clEnergyData
        Public Property TotalEnergy As Double
        Public Property TotalEnergyReturn As Double

        Public Sub New(total_act_energy As Double, total_act_ret_energy As Double)
            TotalEnergy = total_act_energy
            TotalEnergyReturn = total_act_ret_energy
        End Sub
    End Class

    ''' <summary>
    ''' Created only in clShellyStatus.OnDeserialized from the three-phase totals.
    ''' </summary>
    Public Class clEnergyTotal
        Public Property Power As Double
        Public Property Current As Double
        Public Property Energy As Double
        Public Property EnergyReturn As Double

    End Class

    ''' <summary>
    ''' Returns the device id on success. It returns an empty string when an argument is blank, the
    ''' script folder is missing, Script.Create gives no response, or a step throws. The delete
    ''' comes before Script.Create, and the code upload comes before enable and start. Failures
    ''' inside the helpers are logged there and do not stop the later steps. If Shelly.GetDeviceInfo
    ''' returns Nothing, deserializing it throws, and the catch block turns that into an empty
    ''' string.
    ''' </summary>
    Public Async Function ShellyUploadScript(ByVal smCtrl As clSMController, ByVal ServerHost As String) As Task(Of String)
        If smCtrl Is Nothing OrElse String.IsNullOrWhiteSpace(smCtrl.Name) OrElse String.IsNullOrWhiteSpace(ServerHost) Then
            Return ""
        End If

        Try
            If Not initScriptPath() Then
                Return ""
            End If


            ' Delete existing script with same name
            Await ShellyDeleteScript(smCtrl.Name, "DalmeRex")

            ' Create new script
            Dim returnJson As String = Await ShellyGetAsync(smCtrl.Name, $"Script.Create?name=""DalmeRex""")
            Dim scriptStatus As clShellyScript

            If returnJson IsNot Nothing Then

                scriptStatus = JsonConvert.DeserializeObject(Of clShellyScript)(returnJson)

                Dim url As String = $"{WifiProtocol}://{ServerHost}:{WifiPort}"

                ' Script in Funktion von Ctrl-Typ erstellen
                Dim shellyScript As String = ""
                ' For a type not listed here, shellyScript stays empty. ShellyPutCodeAsync then
                ' sends nothing because its loop never runs, yet the script is still enabled and
                ' started.
                Select Case smCtrl.SMType
                    Case eESPType.Shelly_1, eESPType.Shelly_1L, eESPType.Shelly_1PMini
                        shellyScript = buildShellyScript1(url)

                    Case eESPType.Shelly_Pro3EM
                        shellyScript = buildShellyScript2(url)
                End Select


                ' Put script to device
                Await ShellyPutCodeAsync(smCtrl.IP, scriptStatus.ID, shellyScript)

                ' Enable script
                Await ShellyGetAsync(smCtrl.IP, $"Script.SetConfig?id={scriptStatus.ID}&config={{""id"":{scriptStatus.ID}, ""name"":""DalmeRex"", ""enable"":true}}")

                ' Start script
                Await ShellyGetAsync(smCtrl.IP, $"Script.Start?id={scriptStatus.ID}")

                ' Shelly Device Info
                returnJson = Await ShellyGetAsync(smCtrl.IP, $"Shelly.GetDeviceInfo")
                Dim DeviceInfo As clShellyDeviceInfo
                DeviceInfo = JsonConvert.DeserializeObject(Of clShellyDeviceInfo)(returnJson)

                Return DeviceInfo.id

            End If

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyUploadScript: Host: {smCtrl.Name}")
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Sends the code in slices of at most 512 UTF-16 characters. The first request has append
    ''' False and every later request has append True. For example, 1300 characters go out as 512,
    ''' 512 and 276 characters at offsets 0, 512 and 1024. Empty code sends no request. A failed
    ''' slice is logged inside ShellyPutAsync and the loop carries on.
    ''' </summary>
    Private Async Function ShellyPutCodeAsync(ByVal IP As String, ByVal scriptId As Integer, ByVal code As String) As Task
        Try
            Const chunkSize As Integer = 512
            Dim i As Integer = 0
            Dim append As Boolean = False

            While i < code.Length

                Dim length = Math.Min(chunkSize, code.Length - i)

                Dim chunk = code.Substring(i, length)

                Await ShellyPutAsync(IP, "Script.PutCode", New With {.id = scriptId, .code = chunk, .append = append})

                i += length
                append = True
            End While
        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyPutCodeAsync: IP: {IP}")
        End Try
    End Function

    ''' <summary>
    ''' Address of a Shelly's RPC server: the host itself (port 80), unless the registry
    ''' (System\ShellyHost, value named after the host) points it elsewhere, e.g. "127.0.0.5:8080".
    ''' </summary>
    Private Function ShellyHost(ByVal host As String) As String
        Return modRegistry.readRegistryValue(Of String)("System\ShellyHost", host, host)
    End Function

    ''' <summary>
    ''' Sends a GET to /rpc/ followed by the method text, at the address from ShellyHost, and uses a
    ''' new HttpClient for each call. The method text, including any query string, is used exactly
    ''' as the caller built it. GetStringAsync throws on a non-success status, so that case ends up,
    ''' like a network error, logged and returned as Nothing.
    ''' </summary>
    Private Async Function ShellyGetAsync(ByVal IP As String, ByVal method As String) As Task(Of String)
        Try
            Using client As New HttpClient
                Return Await client.GetStringAsync($"http://{ShellyHost(IP)}/rpc/{method}")
            End Using

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyGetAsync: IP: {IP}")
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' POSTs parameters serialized to JSON. Anonymous-type members keep their written names, so
    ''' .id, .code and .append become "id", "code" and "append". PostAsync does not throw on an
    ''' error status, so the body is returned whatever the status was. When an exception occurs,
    ''' returnJson is never assigned and Nothing is returned.
    ''' </summary>
    Private Async Function ShellyPutAsync(IP As String, method As String, parameters As Object) As Task(Of String)

        Dim returnJson As String
        Try
            Using client As New HttpClient

                Dim httpContent As New System.Net.Http.StringContent(JsonConvert.SerializeObject(parameters), System.Text.Encoding.UTF8, "application/json")
                Dim URL As String = $"http://{ShellyHost(IP)}/rpc/{method}"

                Dim httpResponseMessage As HttpResponseMessage = Await client.PostAsync(URL, httpContent)

                returnJson = Await httpResponseMessage.Content.ReadAsStringAsync()

            End Using
        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyPutAsync: IP: {IP}")
        End Try

        Return returnJson

    End Function

    ''' <summary>
    ''' Returns the first listed script whose name matches scriptName, compared after ToLower on
    ''' both sides. It returns Nothing when an argument is blank, when Script.List gives no
    ''' response, when no script matches, or when an error is logged.
    ''' </summary>
    Private Async Function getShellyScriptByName(ByVal host As String, ByVal scriptName As String) As Task(Of clShellyScript)

        Try
            ' Get existing script with given name
            If String.IsNullOrWhiteSpace(host) OrElse String.IsNullOrWhiteSpace(scriptName) Then
                Return Nothing
            End If

            Dim scriptList As String = Await ShellyGetAsync(host, $"Script.List")
            Dim scripts As clShellyScriptList

            If scriptList IsNot Nothing Then
                scripts = JsonConvert.DeserializeObject(Of clShellyScriptList)(scriptList)

                ' The Return inside the loop ends the search at the first match, so further
                ' scripts with the same name are ignored.
                For Each s In scripts.scripts.Where(Function(i) i.Name.ToLower = scriptName.ToLower)
                    Return s
                Next

            End If
        Catch ex As Exception
            storeException(ex, $"Shelly.getShellyScriptByName: Host: {host}")
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Does nothing when either argument is blank or no script of that name exists. A running
    ''' script gets Script.Stop first. The code waits 100 ms after the stop and again after the
    ''' delete before returning.
    ''' </summary>
    Private Async Function ShellyDeleteScript(ByVal host As String, ByVal ScriptName As String) As Task
        Try
            If Not (String.IsNullOrWhiteSpace(host) OrElse String.IsNullOrWhiteSpace(ScriptName)) Then
                Dim script = Await getShellyScriptByName(host, ScriptName)
                Dim result As String

                If script IsNot Nothing Then
                    If script.Running Then
                        result = Await ShellyGetAsync(host, $"Script.Stop?id={script.ID}")
                        Await Task.Delay(100)
                    End If
                    Await ShellyGetAsync(host, $"Script.Delete?id={script.ID}")
                    Await Task.Delay(100)

                End If
            End If

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyDeleteScript: Host: {host}")
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the script is already running or when Script.Start returns any response
    ''' body. It returns False for a blank argument, a script that is not found, or a failed
    ''' request. In Visual Basic, Nothing compared with "" is equal, so a Nothing host or name also
    ''' returns False.
    ''' </summary>
    Public Async Function ShellyStartScript(ByVal host As String, ByVal ScriptName As String) As Task(Of Boolean)
        Dim script As clShellyScript = Nothing
        Dim result As Boolean = False

        Try
            If host = "" Or ScriptName = "" Then
                Return False
            End If

            script = Await getShellyScriptByName(host, ScriptName)

            If script IsNot Nothing Then
                If Not script.Running Then
                    result = (Await ShellyGetAsync(host, $"Script.Start?id={script.ID}")) IsNot Nothing
                Else
                    result = True
                End If
            End If

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellyStartScript: Host: {host}")
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Declared as Async Sub, so callers cannot await it or see whether the rename worked. The
    ''' response is discarded and failures are only logged.
    ''' </summary>
    Public Async Sub ShellySetInPortName(ByVal host As String, ByVal Port As Integer, ByVal Name As String)
        Try
            ' %22 is a URL-encoded double quote. For Port 1 and Name Door, the request is
            ' Input.SetConfig?id=1&config={%22name%22:%22Door%22}. Name is JSON-escaped and then
            ' URL-encoded.
            Dim result As String = Await ShellyGetAsync(host, $"Input.SetConfig?id={Port}&config={{%22name%22:{Uri.EscapeDataString(JsonConvert.ToString(If(Name, "")))}}}")

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellySetInPortName: Host: {host}")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same request as ShellySetInPortName but sends it to Switch.SetConfig. A Nothing
    ''' Name is sent as the empty JSON string "".
    ''' </summary>
    Public Async Sub ShellySetOutPortName(ByVal host As String, ByVal Port As Integer, ByVal Name As String)
        Try
            Dim result As String = Await ShellyGetAsync(host, $"Switch.SetConfig?id={Port}&config={{%22name%22:{Uri.EscapeDataString(JsonConvert.ToString(If(Name, "")))}}}")

        Catch ex As Exception
            storeException(ex, $"Shelly.ShellySetOutPortName: Host: {host}")

        End Try

    End Sub

End Module
