' Groups the background and label foreground colors as settable properties.
Imports System.Drawing
Public Class clColor
    Public Property BgBody As Color
    Public Property BgFrame As Color
    Public Property BgItem As Color
    Public Property BgItem2 As Color
    Public Property FgLabel As Color
End Class
