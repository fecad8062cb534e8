' WinForms timer that begins stopped and can restart its countdown, optionally with a new
' millisecond interval.
Option Explicit On

Public Class Timer
    Inherits System.Windows.Forms.Timer

    Public Sub New()
        Me.Stop()
    End Sub

    Public Sub ReStart(ByVal time As Integer)
        Me.Stop()
        Me.Interval = time
        Start()
    End Sub

    Public Sub ReStart()
        Me.Stop()
        Me.Start()
    End Sub
End Class
