''' <summary>
''' Holds on/off flags for a heating installation: WP1, WP2, load, sole, heating and circulation
''' pumps, electric heating and sole pressure.
''' </summary>
Public Class ESP_Heating_
    Public Property WP1 As Boolean
    Public Property WP2 As Boolean
    Public Property LoadPump As Boolean
    Public Property SolePump As Boolean
    Public Property HeatingPump As Boolean
    Public Property E_Heating As Boolean
    Public Property CirculationPump As Boolean
    Public Property SolePressureState As Boolean
End Class
