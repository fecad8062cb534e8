Imports Newtonsoft.Json

Partial Public Module modPublic

    ''' <summary>
    ''' One controller board (ESP, Shelly, ChromeCast or the local "External" device) with its
    ''' actors, sensors and the port state it last reported.
    ''' </summary>
    Public Class clSMController

        Public Property Name As String = ""
        Public Property IP As String = ""
        Public Property Port As Integer = 80
        Public Property Activ As Boolean = True
        ''' <summary>
        ''' Device name as reported by the board, e.g. "smcontroller", "shelly", "External".
        ''' </summary>
        Public Property Device As String = ""
        Public Property Id As String = ""
        Public Property SMType As eESPType = eESPType.unknown
        Public Property Software As String = ""
        Public Property Version As Integer
        Public Property AvrVersion As Integer
        ''' <summary>
        ''' WiFi signal in dBm.
        ''' </summary>
        Public Property WifiSignal As Integer
        ''' <summary>
        ''' Starts True, so a controller counts as reachable until a request fails.
        ''' </summary>
        Public Property Alive As Boolean = True
        Public Property CounterPort As Integer = -1
        Public Property TempInterval As Integer
        Public Property AktorName As String = ""
        Public Property SensorName As String = ""
        <JsonIgnore> Public Property ChromeCastReceiver As Sharpcaster.Models.ChromecastReceiver
        Public Property neoPixel As ESP_NeoPixel_

        ''' <summary>
        ''' Actors and sensors point back to their controller, so these lists are left out when an
        ''' actor is stored as JSON (scheduler queue).
        ''' </summary>
        <JsonIgnore> Public Property Aktor As New List(Of clDalmeRex_Aktor)
        <JsonIgnore> Public Property Sensor As New List(Of clDalmeRex_Sensor)

        Public Property InPort As New List(Of clControllerInPort)
        Public Property OutPort As New List(Of clControllerOutPort)
        Public Property PowerPort As New List(Of clControllerPowerPort)
        Public Property ADCPort As New List(Of clControllerADCPort)
        Public Property TempPort As New List(Of Single)
        Public Property OneWireDevice As New List(Of String)

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Sub New(name As String, ip As String, port As Integer, activ As Boolean)
            Me.Name = name
            Me.IP = ip
            Me.Port = port
            Me.Activ = activ
        End Sub

        ''' <summary>
        ''' Host part of the controller's URL: the IP, with the port when it is not 80.
        ''' </summary>
        Public ReadOnly Property Host As String
            Get
                If Port = 80 OrElse Port <= 0 Then Return IP
                Return $"{IP}:{Port}"
            End Get
        End Property

        ''' <summary>
        ''' Boards that measure power show power ports in place of out ports.
        ''' </summary>
        Public ReadOnly Property isPower As Boolean
            Get
                Return PowerPort.Count > 0
            End Get
        End Property

        Public ReadOnly Property isCurrent As Boolean
            Get
                Return isPower
            End Get
        End Property

        ''' <summary>
        ''' Only the Shelly meters report the voltage.
        ''' </summary>
        Public ReadOnly Property isVoltage As Boolean
            Get
                Return isPower AndAlso SMType.ToString.StartsWith("Shelly")
            End Get
        End Property

        ''' <summary>
        ''' The controller that stands for this computer (the "External" device running the scripts).
        ''' </summary>
        Public ReadOnly Property isLocalDevice As Boolean
            Get
                Return String.Equals(Name, My.Computer.Name, StringComparison.OrdinalIgnoreCase) OrElse
                       String.Equals(Device, "external", StringComparison.OrdinalIgnoreCase) OrElse
                       SMType = eESPType.External
            End Get
        End Property

        ''' <summary>
        ''' Asks the controller for its status; the answer updates ports, actors and sensors.
        ''' </summary>
        Public Sub getFeedback()
            Try
                If Not Activ Then Exit Sub
                Call getSMControllerStatusAsync(Me)
            Catch ex As Exception
                storeException(ex, $"From: clSMController.getFeedback({Name})")
            End Try
        End Sub

        Public Sub setInPort(p As ESP_InPorts_)
            If p Is Nothing OrElse p.Port Is Nothing Then Exit Sub
            InPort = p.Port.ToList
            CounterPort = p.CounterPort
        End Sub

        Public Sub setOutPort(p As ESP_OutPorts_)
            If p Is Nothing OrElse p.Port Is Nothing Then Exit Sub
            OutPort = p.Port.ToList
        End Sub

        Public Sub setPowerPort(p As ESP_PowerPorts_)
            If p Is Nothing OrElse p.Port Is Nothing Then Exit Sub
            PowerPort = p.Port.ToList
        End Sub

        Public Sub setADCPort(p As ESP_ADCPorts_)
            If p Is Nothing OrElse p.Port Is Nothing Then Exit Sub
            ADCPort = p.Port.ToList
        End Sub

        Public Sub setTempPort(p As ESP_TempSensors_)
            If p Is Nothing OrElse p.Port Is Nothing Then Exit Sub
            TempPort = p.Port.Select(Function(t) t.Value).ToList
            If p.Delay > 0 Then TempInterval = p.Delay
        End Sub

        Public Sub addOneWireDevice(address As String)
            If String.IsNullOrEmpty(address) Then Exit Sub
            If Not OneWireDevice.Contains(address) Then OneWireDevice.Add(address)
        End Sub

    End Class

    ''' <summary>
    ''' The JSON document a controller board answers on /status and pushes to the server.
    ''' </summary>
    Public Class clSMControllerDevice
        Public Property Device As String = ""
        Public Property ESP As ESP_
        Public Property Wifi As Wifi_
        Public Property InPort As ESP_InPorts_
        Public Property OutPort As ESP_OutPorts_
        Public Property Motor As ESP_Motors_
        Public Property PowerPort As ESP_PowerPorts_
        Public Property ADCPort As ESP_ADCPorts_
        Public Property TempSensor As ESP_TempSensors_
        Public Property AirCondition As ESP_AirCondition_
        Public Property Heating As ESP_Heating_
        Public Property IR As ESP_IR_
        Public Property Stream As Stream_
        Public Property Voice As Voice_
        Public Property AVR As AVR_
        Public Property neoPixel As ESP_NeoPixel_
        Public Property Radio As ESP_Radio_
        Public Property Radar As clRadarData
        Public Property AutoSendIntervall As Integer
        ''' <summary>
        ''' A board that does not send the flag counts as enabled.
        ''' </summary>
        Public Property Enabled As Boolean = True

        Public Function getInPortByName(name As String) As clControllerInPort
            If InPort Is Nothing OrElse InPort.Port Is Nothing Then Return Nothing
            Return InPort.Port.FirstOrDefault(Function(p) p IsNot Nothing AndAlso String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Module

Public Class ESP_NeoPixel_
    Public Property Brightness As Integer
End Class

Public Class ESP_Radio_
    Public Property Cmd As String = ""
    Public Property Uuid As String = ""
End Class
