' Plain holders for weather values: symbol, precipitation, wind, temperature, pressure and
' humidity. Only the wind class computes anything. Setting Deg stores the angle and writes a
' compass label built from the letters N, O, S and W into Direction.
Imports System
Public Class clWeatherSymbol
    Public Property Name As String
    Friend Property Image As Drawing.Image

    Public Property Icon As String
End Class
Public Class clWeatherPrecipitation
    Public Property Value As Single
End Class
Public Class clWeatherWind
    Public Property Speed As Single
    ''' <summary>
    ''' Overwritten each time Deg is set; setting it directly does not change Deg.
    ''' </summary>
    Public Property Direction As String
    Private Property m_degree As Integer

    ''' <summary>
    ''' Die Werte in °
    ''' </summary>
    Public Property Deg As Integer
        Get
            Return Me.m_degree
        End Get
        Set(ByVal value As Integer)
            Me.m_degree = value

            ' Select Case takes the first matching Case, so 34 gives N-NO, 56 gives NO and 281
            ' gives W. Any value outside 0 to 360, such as -5 or 400, falls to Case Else and gives
            ' N. Example: 200 matches 192 To 212 and gives S-SW.
            Select Case Me.m_degree
                Case 0 To 11, 350 To 360
                    Me.Direction = "N"
                Case 12 To 34
                    Me.Direction = "N-NO"
                Case 34 To 56
                    Me.Direction = "NO"
                Case 56 To 77
                    Me.Direction = "O-NO"
                Case 78 To 100
                    Me.Direction = "O"
                Case 101 To 123
                    Me.Direction = "O-SO"
                Case 124 To 145
                    Me.Direction = "SO"
                Case 146 To 168
                    Me.Direction = "S-SO"
                Case 169 To 191
                    Me.Direction = "S"
                Case 192 To 212
                    Me.Direction = "S-SW"
                Case 213 To 235
                    Me.Direction = "SW"
                Case 236 To 258
                    Me.Direction = "W-SW"
                Case 259 To 281
                    Me.Direction = "W"
                Case 281 To 303
                    Me.Direction = "W-NW"
                Case 304 To 326
                    Me.Direction = "NW"
                Case 327 To 349
                    Me.Direction = "N-NW"
                Case Else
                    Me.Direction = "N"
            End Select
        End Set
    End Property
End Class
Public Class clWeatherTemp
    Public Property Value As Single
End Class
Public Class clWeatherPressure
    Public Property Value As Single
End Class
Public Class clWeatherHumidity
    Public Property Value As Integer
End Class
