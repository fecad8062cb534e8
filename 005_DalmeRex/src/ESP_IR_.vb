' Plain data holders: one for an infrared code with protocol, value, bit count, repeat count,
' error text and read/send switches, one for counter port settings.
Imports System
Public Class ESP_IR_
    Public Property Protocol As String = ""
    Public Property Code As ULong = 0
    Public Property Bits As Integer = 0
    Public Property Repeat As Integer = 0
    Public Property [Error] As String = ""
    Public Property ReadEnabled As Boolean
    Public Property SendEnabled As Boolean
End Class
Public Class ESP_CounterPort_
    Public Property Port As Integer
    Public Property Value As Integer
    Public Property Delay As Integer
    Public Property Threshold As Integer
End Class
