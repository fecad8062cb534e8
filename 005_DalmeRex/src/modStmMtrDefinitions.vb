' Plain data holders for a controller program: time-program windows, motor port pairs, sensor
' characteristic points grouped in named lists, references from schematic components to their
' sheet, and status records for an AVR board and an ESP board with its WiFi, port,
' temperature-sensor, motor and air-conditioning data. Nearly all members are auto-properties with
' no logic. The exceptions are the schematic reference constructor, which derives a name and usage
' text from a component, and two write-only setters that feed readable properties. Each port
' container pairs a Count default with a Port array that is not allocated here, so callers must
' create the array before indexing it.
Option Explicit On
Imports System.Math
Imports System.Runtime.CompilerServices.RuntimeHelpers
Public Class clTimeProgItemTimes
    Public Property StartTime As Integer
    Public Property EndTime As Integer
    Public Property StartDay As Integer
    Public Property EndDay As Integer
    ''' <summary>
    ''' The parameters share the property names, so Me. is what makes each assignment target the
    ''' property; without it the parameters would just be assigned to themselves.
    ''' </summary>
    Public Sub New(StartTime As Integer, EndTime As Integer, StartDay As Integer, EndDay As Integer)
        Me.StartTime = StartTime
        Me.EndTime = EndTime
        Me.StartDay = StartDay
        Me.EndDay = EndDay
    End Sub
End Class

Public Class clDalmeRex_MotorPort
    Public Property Up As Integer
    Public Property Down As Integer
    Public Sub New()
    End Sub

End Class

Friend Class clSensorKennLinienPunkt
    Friend Property Digit As Integer
    Friend Property Value As Single
    Friend Sub New(Digit As Integer, Value As Single)
        Me.Digit = Digit
        Me.Value = Value
    End Sub
End Class

''' <summary>
''' Items is created in the constructor, so a new list starts empty rather than Nothing and points
''' can be added right away.
''' </summary>
Friend Class clSensorKennLinienListe
    Friend Property Name As String
    Friend Property Items As List(Of clSensorKennLinienPunkt)
    Friend Sub New(Name As String)
        Me.Name = Name
        Items = New List(Of clSensorKennLinienPunkt)
    End Sub
End Class

Public Class clReferenzObject
    Public Property Name As String
    Public Property Source As Object
    Public Property ObjTyp As eReferenzObjTyp
    Public Property Sensor As String
    Public Property Aktor As String
    Public Property Component As clComponentObject
    Public Property Usage As String
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Reference to a schematic component: Source is its sheet, Usage names the sheet.
    ''' </summary>
    Public Sub New(Component As clComponentObject, Sheet As clSheet)
        ' Sensor and Aktor are copied whatever the component type is; only Name depends on the
        ' type.
        Me.Component = Component
        Me.Source = Sheet
        Me.ObjTyp = eReferenzObjTyp.Schaltplan
        Me.Sensor = Component.SensorName
        Me.Aktor = Component.AktorName
        ' Input-like types (Sensor, Kontakt, Signal_In) take the sensor name, output-like types
        ' (Aktor, Motor, Taster, Signal_Out) take the actor name, and Macro takes the macro name;
        ' any other type starts with an empty name.
        Select Case Component.CompType
            Case eCompType.Sensor, eCompType.Kontakt, eCompType.Signal_In
                Me.Name = Component.SensorName
            Case eCompType.Aktor, eCompType.Motor, eCompType.Taster, eCompType.Signal_Out
                Me.Name = Component.AktorName
            Case eCompType.Macro
                Me.Name = Component.MacroName
            Case Else
                Me.Name = ""
        End Select
        ' This covers both the Case Else branch and a chosen name that is empty. For example, a
        ' Motor with an empty AktorName and ID 7 is named "Motor 7", using the enum member name.
        If Me.Name = "" Then Me.Name = Component.CompType.ToString & " " & Component.ID.ToString
        ' For example, a sheet named Main gives the usage "Schaltplan.Main".
        Me.Usage = "Schaltplan." & Sheet.Name
    End Sub
End Class

Public Class AVR_
    Public Property Boot As Integer = 0
    Public Property Hardware As eAVRType = eAVRType.unknown
    Public Property CPU As eAVRCPU = eAVRCPU.unknown
    Public Property Version As Integer = 0
    Public Property EEPromAddr As Integer = 0
    Public Property EEPromData As Integer = 0
End Class

Public Class ESP_
    Public Property Name As String
    ''' <summary>
    ''' WiFi signal in dBm usually negative
    ''' </summary>
    Public Property RSSI As Integer
    ''' <summary>
    ''' Software Version can only show from v4.3 to v9.9 used in ESP funktion cls_Package_SMStatCtrl_4.OptionsServer
    ''' </summary>
    Public Property Version As Integer
    ''' <summary>
    ''' ESP Board used Lolin or MH
    '''  '0= UNDEF '1 MH '2 LOLIN
    ''' </summary>
    Public Property SMType As eESPType
    ''' <summary>
    ''' ESP has boot
    ''' </summary>
    Public Property boot As Boolean
    ''' <summary>
    ''' Compile
    ''' </summary>
    Public Property Compile As String
    Public Property Baud As Integer
    Public Property Software As String
    ''' <summary>
    ''' intern temperature in °C
    ''' </summary>
    Public Property Temperature As Single
End Class

Public Class Wifi_
    Public Property IP As String
    ''' <summary>
    ''' SSID Name from Wifi Network
    ''' </summary>
    Public Property SSID As String
    Public Property Channel As Integer
    Public Property HtmlServer As String
    Public Property SMServer As String
    Public Property SMPort As Integer
    Public Property OTAActiv As Boolean
    Public Property Baud As Integer
    Public Property RepeatDelay As Integer
    ''' <summary>
    ''' -1 forever
    ''' </summary>
    Public Property RepeatCount As Integer
    Public Property ResponseString As String
    Public Property ResponseCode As Integer
    Public Property ResponseTime As Long


End Class


Public Class ESP_InPorts_
    ''' <summary>
    ''' Count is not tied to the Port array's length; Port stays Nothing until a caller creates it.
    ''' </summary>
    Public Property Count As Integer = 10
    Public Port() As clControllerInPort
    ''' <summary>
    ''' These three start at -1 instead of 0, so an assigned 0 can be told apart from the initial
    ''' value.
    ''' </summary>
    Public Property CounterPort As Integer = -1
    Public Property InPortLong As Integer = -1
    Public Property InPortLongId As Integer = -1
    Public Property InPortLongTyp As eOutPortMode = eOutPortMode.EinAus
    Public Property InPortLongTime As Integer = 100
End Class

Public Class ESP_OutPorts_
    Public Property Count As Integer = 10
    Public Port() As clControllerOutPort
End Class

Public Class ESP_PowerPorts_
    Public Property Count As Integer = 6
    Public Port() As clControllerPowerPort
End Class

Public Class ESP_ADCPorts_
    Public Property Count As Integer = 2
    Public Port() As clControllerADCPort
End Class

Public Class ESP_TempSensor_
    Public WriteOnly Property Temp As Single
        Set(value As Single)
            ' Temp is stored divided by ten, so writing 235 yields Value 23.5; the written value
            ' can only be read back through Value.
            Me.Value = value / 10
        End Set
    End Property
    Public Property Value As System.Single
    Public Property Address As String
End Class

Public Class ESP_TempSensors_
    Public Property Count As Integer = 1
    Public Port() As ESP_TempSensor_
    ''' <summary>
    '''  Tempsensor Messung alle x ms
    ''' </summary>
    Public WriteOnly Property Interval As Integer
        Set(value As Integer)
            ' Interval only forwards to Delay, which stays -1 until either one is set.
            Me.Delay = value
        End Set
    End Property
    ''' <summary>
    ''' Delay is the readable side of the write-only Interval.
    ''' </summary>
    Public Property Delay As Integer = -1
End Class

Public Class ESP_Motor_
    '''<summary>
    ''' Fahrzeit Relay
    '''</summary>
    Public Property DriveTime As Integer
    '''<summary>
    '''Fahrzeit/Grad
    '''</summary>
    Public Property AngleTime As Single
    Public Property Position As Integer
    '''<summary>
    ''' Fahrtwinkel in Grad
    '''</summary>
    Public Property Angle As Integer

    ''' <summary>
    ''' Source Client Cmd
    ''' </summary>
    Public Property SourceCmd As Integer
End Class

Public Class ESP_Motors_
    Public Property Count As Integer = 1
    Public Port() As ESP_Motor_
End Class


Public Class ESP_AirCondition_
    ''' <summary>
    ''' True  Kühlung receive
    ''' </summary>
    Public Property State As Boolean
    Public Property Value As Integer
End Class
