''' <summary>
''' Input port of a controller board (JSON InPort.Port[], Shelly "input:n").
''' </summary>
Public Class clControllerInPort
    Public Property Id As Integer
    Public Property Pin As Integer
    Public Property Name As String = ""
    Public Property State As Boolean
    Public Property Used As Boolean
    Public Property Mode As eInPortMode = eInPortMode.Kontakt
    ''' <summary>
    ''' Output port switched by this input (-1 none).
    ''' </summary>
    Public Property IOMap As Integer = -1
    Public Property DelayTime As Integer
    Public Property Counter As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Short label drawn in the port clamp.
    ''' </summary>
    Public ReadOnly Property getPortModeStr As String
        Get
            Select Case Mode
                Case eInPortMode.Kontakt : Return "K"
                Case eInPortMode.Taster : Return "T"
                Case eInPortMode.Zähler : Return "Z"
                Case eInPortMode.Bewegungsmelder : Return "B"
            End Select
            Return ""
        End Get
    End Property
End Class

''' <summary>
''' Output port (relay) of a controller board.
''' </summary>
Public Class clControllerOutPort
    Public Property Id As Integer
    Public Property Name As String = ""
    Public Property State As Boolean
    Public Property Used As Boolean
    Public Property InPort As Integer = -1
    Public Property Mode As eOutPortMode = eOutPortMode.EinAus
    Public Property MotorID As Integer
    Public Property MotorDir As eMotorDir = eMotorDir.Up
    Public Property DelayOn As Integer
    Public Property DelayOff As Integer
    ''' <summary>
    ''' Drive time of the motor in seconds.
    ''' </summary>
    Public Property DriveTime As Integer
    ''' <summary>
    ''' Drive time per degree of the slats.
    ''' </summary>
    Public Property AngleTime As Single
    Public Property Position As Integer
    Public Property Angle As Integer
    Public Property SourceCmd As Integer
    Public Property LED As clLED

    Public Sub New()
    End Sub

    Public Sub New(id As Integer, name As String, state As Boolean)
        Me.Id = id
        Me.Name = If(name Is Nothing, "", name)
        Me.State = state
        Me.Used = True
    End Sub

    ''' <summary>
    ''' Short label drawn in the relay box.
    ''' </summary>
    Public ReadOnly Property getPortModeStr As String
        Get
            Select Case Mode
                Case eOutPortMode.EinAus : Return "E/A"
                Case eOutPortMode.Schalter : Return "S"
                Case eOutPortMode.Motor : Return "M" & MotorID.ToString & If(MotorDir = eMotorDir.Up, "H", "T")
            End Select
            Return ""
        End Get
    End Property
End Class

''' <summary>
''' Power meter port (voltage, current, power, energy).
''' </summary>
Public Class clControllerPowerPort
    Public Property Id As Integer
    Public Property Used As Boolean
    Public Property Voltage As Single
    Public Property Current As Single
    Public Property Power As Single
    Public Property Energy As Single
    Public Property EnergyReturn As Single
    Public Property Adjust As Integer
    Public Property Delay As Integer
    Public Property Threshold As Integer

    Public Sub New()
    End Sub

    Public Sub New(voltage As Single, current As Single, power As Single)
        Me.Voltage = voltage
        Me.Current = current
        Me.Power = power
        Me.Used = True
    End Sub

    Public Sub New(voltage As Single, current As Single, power As Single, energy As Single, id As Integer)
        Me.New(voltage, current, power)
        Me.Energy = energy
        Me.Id = id
    End Sub

    Public Sub New(voltage As Single, current As Single, power As Single, energy As Single, energyReturn As Single, id As Integer)
        Me.New(voltage, current, power, energy, id)
        Me.EnergyReturn = energyReturn
    End Sub
End Class

''' <summary>
''' Analog input port.
''' </summary>
Public Class clControllerADCPort
    Public Property Value As Single
    Public Property Delay As Integer
    Public Property Threshold As Integer
End Class

''' <summary>
''' LED animation of a NeoPixel out port.
''' </summary>
Public Class clLED
    Public Property Animation As Integer
    Public Property Duration As Integer
    Public Property Color As Color
End Class
