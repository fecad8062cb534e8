''' <summary>
''' One curve of the web diagram as the Diagramm page script lists it (writeScriptDiag): name,
''' axis range and grid count, visibility, sensor type, tariff and colour as #hex.
''' </summary>
Public Class clJSGraph
    Public Property Name As String
    Public Property Ymax As Single
    Public Property Ymin As Single
    Public Property Ycnt As Integer
    Public Property Visible As Boolean
    Public Property SensorTyp As eSensorFunktion
    Public Property Tarif As Integer
    Public Property color As String
End Class
