''' <summary>
''' Forms timer whose ReStart stops then starts it, resetting the countdown, optionally after
''' setting a new millisecond interval.
''' </summary>
Public Class Timer
    Inherits System.Windows.Forms.Timer

    Public Sub New()
        Me.Stop()
    End Sub

    Public Sub ReStart(ByVal time As Integer)
        Me.Stop()
        Me.Interval = time
        Me.Start()
    End Sub

    Public Sub ReStart()
        Me.Stop()
        Me.Start()
    End Sub
End Class
