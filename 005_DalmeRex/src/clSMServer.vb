Partial Public Module modPublic

    ''' <summary>
    ''' Status of this server as answered on GET /status.
    ''' </summary>
    Public Class clSMServer
        Public Property Device As String = ""
        Public Property ProductName As String = ""
        Public Property ProductVersion As String = ""
        Public Property CompanyName As String = ""
        Public Property Protocol As String = ""
        Public Property Port As Integer
        Public Property Server As String = ""
        Public Property Status As String = ""
        Public Property DnsSuffix As String = ""
        Public Property Wifi As clServerWifi_
        Public Property Screen As clScreenInfo()
    End Class

    ''' <summary>
    ''' Presence radar report (9 distance gates).
    ''' </summary>
    Public Class clRadarData
        Public Property MovingGate As Byte()
        Public Property StaticGate As Byte()
        Public Property Presence As Boolean
        Public Property Moving As Boolean
        Public Property [Static] As Boolean
        Public Property MovingDistance As Integer
        Public Property StaticDistance As Integer
        Public Property MovingDirection As Integer
    End Class

End Module

Public Class clServerWifi_
    Public Property IP As String = ""
    Public Property ResponseTime As Long
    Public Property SMPort As Integer
End Class

Public Class clScreenInfo
    Public Property Bounds As Rectangle
    Public Property WorkingArea As Rectangle
    Public Property Primary As Boolean
End Class

''' <summary>
''' Answer of a device to the type query.
''' </summary>
Public Class clDeviceTyp
    Public Property Device As String = ""
    Public Property app As String = ""
End Class

''' <summary>
''' POST /api from an external script: {Device:"External", ObjectType:"Digital|Analog", ObjectName, State}.
''' </summary>
Public Class clAPICommand
    Public Property Device As String = ""
    Public Property ObjectType As String = ""
    Public Property ObjectName As String = ""
    Public Property State As Single
End Class

''' <summary>
''' Key message of the X10 receiver program: {Device:"X10Receifer", KeyName, KeyState, Sequenz}.
''' </summary>
Public Class clsX10Receifer
    Public Property Device As String = ""
    Public Property KeyName As String = ""
    Public Property KeyState As X10KeyState
    Public Property Sequenz As Integer
End Class
