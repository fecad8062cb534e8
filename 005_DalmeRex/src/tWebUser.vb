''' <summary>
''' A user of the web interface: login name and password, the menu page last shown, and whether
''' the browser is in the local network or on a mobile device.
''' </summary>
Public Class tWebUser
    Public Property Name As String = ""
    Public Property PWD As String = ""
    Public Property MenuId As Integer
    Public Property isLocalNet As Boolean
    Public Property isMobil As Boolean
End Class
