' Stand-in for the ESP controller boards and Shelly Gen2 relays DalmeRex talks to: the JSON shapes
' of the board's /status document (what DalmeRex reads as clSMControllerDevice) and its sections.
Imports Newtonsoft.Json

Public Class DeviceDoc
    Public Device As String
    Public ESP As EspInfo
    Public Wifi As WifiInfo
    Public InPort As InPorts
    Public OutPort As OutPorts
    Public Motor As Motors
    Public PowerPort As PowerPorts
    Public ADCPort As AdcPorts
    Public TempSensor As TempSensors
    Public AirCondition As AirConditionInfo
    Public Heating As HeatingInfo
    Public IR As IrInfo
    Public neoPixel As NeoPixelInfo
    Public AutoSendIntervall As Integer
    Public Enabled As Boolean = True
End Class

Public Class EspInfo
    Public Name As String
    ''' <summary>
    ''' Signal strength starts at a fixed -55 and nothing in this class changes it, whereas a real
    ''' ESP board reports the RSSI it measures on its Wi-Fi link.
    ''' </summary>
    Public RSSI As Integer = -55
    Public Version As Integer = 1
    Public SMType As Integer
    Public boot As Boolean
    Public Software As String = "BoardStub 1.0"
End Class

Public Class WifiInfo
    Public IP As String
    Public SSID As String = "SimNet"
    Public Channel As Integer = 6
    Public HtmlServer As String = ""
    Public SMServer As String = ""
    Public SMPort As Integer
    Public OTAActiv As Boolean
End Class

Public Class InPortInfo
    Public Id As Integer
    Public Pin As Integer
    Public Name As String = ""
    Public State As Boolean
    Public Used As Boolean = True
    Public Mode As Integer
    Public IOMap As Integer = -1
    Public DelayTime As Integer
    Public Counter As Integer
End Class

Public Class InPorts
    Public Count As Integer
    Public Port As InPortInfo()
    Public CounterPort As Integer = -1
    Public InPortLong As Integer = -1
    Public InPortLongId As Integer = -1
    Public InPortLongTyp As Integer
End Class

Public Class OutPortInfo
    Public Id As Integer
    Public Name As String = ""
    Public State As Boolean
    Public Used As Boolean = True
    Public InPort As Integer = -1
    Public Mode As Integer
    Public MotorID As Integer
    Public MotorDir As Integer
    Public DelayOn As Integer
    Public DelayOff As Integer
End Class

Public Class OutPorts
    Public Count As Integer
    Public Port As OutPortInfo()
End Class

Public Class MotorInfo
    Public DriveTime As Integer = 60
    Public AngleTime As Single = 1.5
    Public Position As Integer
    Public Angle As Integer
    Public SourceCmd As Integer
End Class

Public Class Motors
    Public Count As Integer
    Public Port As MotorInfo()
End Class

Public Class PowerPortInfo
    Public Id As Integer
    Public Used As Boolean = True
    Public Voltage As Single = 230
    Public Current As Single
    Public Power As Single
    Public Energy As Single
    Public EnergyReturn As Single
    Public Adjust As Integer
    Public Delay As Integer
    Public Threshold As Integer
End Class

Public Class PowerPorts
    Public Count As Integer
    Public Port As PowerPortInfo()
End Class

Public Class AdcPortInfo
    Public Value As Single
    Public Delay As Integer
    Public Threshold As Integer
End Class

Public Class AdcPorts
    Public Count As Integer
    Public Port As AdcPortInfo()
End Class

Public Class TempSensorInfo
    ''' <summary>
    ''' Each sensor reading starts at a fixed 21.5 and nothing in this class changes it, where a
    ''' real board reports what its attached temperature sensor measures.
    ''' </summary>
    Public Value As Single = 21.5
    Public Address As String
End Class

Public Class TempSensors
    Public Count As Integer
    Public Port As TempSensorInfo()
    Public Delay As Integer = 10
End Class

Public Class AirConditionInfo
    Public State As Boolean
    Public Value As Integer
End Class

Public Class HeatingInfo
    Public WP1 As Boolean
    Public WP2 As Boolean
    Public LoadPump As Boolean
    Public SolePump As Boolean
    Public HeatingPump As Boolean
    Public E_Heating As Boolean
    Public CirculationPump As Boolean
    Public SolePressureState As Boolean
End Class

Public Class IrInfo
    Public Protocol As String = ""
    Public Code As ULong
    Public Bits As Integer
    Public Repeat As Integer
    <JsonProperty("Error")> Public ErrorText As String = ""
End Class

Public Class NeoPixelInfo
    Public Brightness As Integer
    Public Count As Integer
End Class

''' <summary>
''' One request the board received, for tests to read back on GET /sim/log.
''' </summary>
Public Class LogEntry
    Public Time As String
    Public Method As String
    Public Path As String
    Public Body As String
End Class
