''' <summary>
''' Screen saver settings and the current display mode. A time of 0 switches its step off;
''' Brightness follows the north sun sensor.
''' </summary>
Public Class clScreenSaver
    Public Property ScreenSaverTime As Integer
    Public Property MonitorPowerTime As Integer
    Public Property ScreenTransparencyTime As Integer
    Public Property Mode As eDisplayMode = eDisplayMode.NormalView
    Public Property Brightness As Integer = 100
End Class
