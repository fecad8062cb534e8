''' <summary>
''' Cancels a pending session end and runs SystemStop(True) instead; the session-ended handler does
''' nothing.
''' </summary>
Public Class ShutDown
    Public Shared Sub OnShuttingdown(sender As Object, e As Microsoft.Win32.SessionEndingEventArgs)
        e.Cancel = True
        SystemStop(True)
    End Sub
    Public Shared Sub OnShutdown(sender As Object, e As Microsoft.Win32.SessionEndedEventArgs)
    End Sub
End Class
