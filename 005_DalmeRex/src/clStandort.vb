''' <summary>
''' Location settings: country, city, province, post code, DämmerungsWinkel, coordinates, map Zoom
''' defaulting to 6 and MapLayer; the strings default to empty.
''' </summary>
Public Class clStandort
    Public Property Country As String = ""
    Public Property CityName As String = ""
    Public Property Province As String = ""
    Public Property PostCode As Integer
    Public Property DämmerungsWinkel As Integer
    Public Property GeoLat As Double
    Public Property GeoLon As Double
    Public Property Zoom As Integer = 6
    Public Property MapLayer As String = ""
End Class
