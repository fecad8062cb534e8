Partial Public Module modPublic

    ''' <summary>
    ''' Settings and state of one room: heating valve, temperature sensor, time program, speech
    ''' devices and power counters.
    ''' </summary>
    Public Class clRaumParameter

        Public Property Name As String = ""
        Public Property Nicknames As New List(Of String)
        Public Property Microphone As String = ""
        Public Property Speaker As String = ""
        Public Property Etage As Integer
        Public Property hatHeizung As Boolean
        Public Property TimeControlOnOff As Boolean
        Public Property TimeProgs As New List(Of clTimeProgItemTimes)
        ''' <summary>
        ''' Name of the valve actor.
        ''' </summary>
        Public Property VentilName As String = ""
        ''' <summary>
        ''' "NO" normally open, "NC" normally closed.
        ''' </summary>
        Public Property VentilTyp As String = "NO"
        ''' <summary>
        ''' Name of the room temperature sensor.
        ''' </summary>
        Public Property TempSensor As String = ""
        Public Property isPublic As Boolean
        Public Property Power As New clPower
        Public Property RaumTemp As Single
        Public Property EventLog As New csList(Of clRaumEventLog)(EventLogMax)

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property RaumName As String
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property MikrofonName As String
            Get
                Return Microphone
            End Get
        End Property

        Public ReadOnly Property SpeakerName As String
            Get
                Return Speaker
            End Get
        End Property

        Public ReadOnly Property EtageName As String
            Get
                Return modGlobals.EtageName(Etage)
            End Get
        End Property

        ''' <summary>
        ''' Temperature sensors that feed RaumTemp.
        ''' </summary>
        Public ReadOnly Property MollierData As List(Of clMollierData)
            Get
                Return New List(Of clMollierData) From {New clMollierData With {.sensorT = TempSensor}}
            End Get
        End Property

        ''' <summary>
        ''' True while the valve actor is switched on.
        ''' </summary>
        Public ReadOnly Property VentilPower As Boolean
            Get
                Dim aktor As clDalmeRex_Aktor = getAktor(VentilName)
                Return aktor IsNot Nothing AndAlso aktor.State
            End Get
        End Property

        ''' <summary>
        ''' The room is heated while its valve is open: a normally open (NO) valve without power,
        ''' a normally closed (NC) valve with power.
        ''' </summary>
        Public ReadOnly Property HeatingIsOn As Boolean
            Get
                If String.Equals(VentilTyp, "NC", StringComparison.OrdinalIgnoreCase) Then Return VentilPower
                Return Not VentilPower
            End Get
        End Property

        Public ReadOnly Property hasTempSensor As Boolean
            Get
                Return getSensor(TempSensor) IsNot Nothing
            End Get
        End Property

        Private ReadOnly Property RaumController As clSMController
            Get
                Dim aktor As clDalmeRex_Aktor = getAktor(VentilName)
                If aktor IsNot Nothing Then Return aktor.Controller
                Return getSensor(TempSensor)?.Controller
            End Get
        End Property

        ''' <summary>
        ''' Alive state of the controller of the valve (else of the sensor); True without one.
        ''' </summary>
        Public ReadOnly Property ControllerAlive As Boolean
            Get
                Dim ctrl As clSMController = RaumController
                Return ctrl Is Nothing OrElse ctrl.Alive
            End Get
        End Property

        Public ReadOnly Property WifiSignal As Integer
            Get
                Dim ctrl As clSMController = RaumController
                Return If(ctrl Is Nothing, 0, ctrl.WifiSignal)
            End Get
        End Property

        Public Function getTimeProgsAsString() As String
            Return TimeProgsListToString(TimeProgs)
        End Function

    End Class

    Public Class clMollierData
        Public Property sensorT As String = ""
    End Class

End Module
