''' <summary>
''' Extends the Windows Forms timer so a running countdown can be reset to zero, optionally with a
''' new interval.
''' </summary>
Public Module modTimer
    Public Class Timer
        Inherits Windows.Forms.Timer
        Public Sub ReStart(time As Integer)
            Me.Stop()
            Interval = time
            Start()
        End Sub

        Public Sub ReStart()
            Me.Stop()
            Start()
        End Sub
    End Class
End Module
