' Handles Windows session end events. When a logoff or shutdown is pending, it cancels the request
' and runs SystemStop(True) instead. The session-ended event does nothing.
Imports DalmeRex.Globals.ModMain
Imports DalmeRex.Diagnostics
Imports DalmeRex.DataTypes
Imports DalmeRex.modInit
Imports DalmeRex.modSerial
Imports System.Windows.Forms
Imports DalmeRex.modTools
Imports Accord.Video.FFMPEG
Imports Newtonsoft.Json
Imports IconLib
Imports DalmeRex.MediaHandler
Imports System.ServiceProcess
Imports DalmeRex.modDeploy.ModDeploy
Public Class clsShutDown
    Public Shared Sub OnShuttingdown(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndingEventArgs)
        e.Cancel = True
        SystemStop(True)
    End Sub
    ''' <summary>
    ''' Empty, so nothing runs once the session has actually ended.
    ''' </summary>
    Public Shared Sub OnShutdown(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndedEventArgs)
    End Sub
End Class
