''' <summary>
''' Holds top, middle and bottom heights plus a width, with defaults.
''' </summary>
Public Class clAppFormSize
    Public Property TopHeight As Integer = 70
    Public Property MiddleHeight As Integer = 700
    Public Property BottomHeight As Integer = 300
    Public Property Width As Integer = 1920
End Class
