' Stand-in for Sharpcaster (Google Chromecast client library, not served here). A Chromecast is a
' device: this plain stand-in lets the code run. ChromecastLocator finds the receivers that the
' setting HKCU\Software\DalmeRex\System\ChromecastReceivers names ("Name=127.0.0.x;..."); a
' ChromecastClient connected to a receiver answers as an idle receiver would (volume 1.0, not
' muted, no running application) and accepts launch, load, play, pause, stop and volume commands
' without sending anything; MediaChannel.Received lists the loads and stops it was given.
Imports Sharpcaster.Channels
Imports Sharpcaster.Models
Imports Sharpcaster.Models.ChromecastStatus
Imports Sharpcaster.Models.Media

Namespace Sharpcaster

    Public Class ChromecastLocator
        Public Sub New(Optional networkInterface As Object = Nothing)
        End Sub

        ''' <summary>
        ''' All three times and the network interface are ignored, and the list comes back at once
        ''' from the registry setting, not from an mDNS search of the network as in Sharpcaster.
        ''' </summary>
        Public Function FindReceiversAsync(scanTime As TimeSpan, timeout As TimeSpan, maxTime As TimeSpan) As Task(Of IEnumerable(Of ChromecastReceiver))
            Dim found As New List(Of ChromecastReceiver)
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\DalmeRex\System")
                For Each entry As String In CStr(key?.GetValue("ChromecastReceivers", "")).Split(";"c)
                    Dim nameIp As String() = entry.Split("="c)
                    If nameIp.Length <> 2 Then Continue For
                    found.Add(New ChromecastReceiver With {.Name = nameIp(0).Trim, .Id = nameIp(0).Trim, .Address = nameIp(1).Trim, .Model = "Chromecast (Stand-in)",
                              .DeviceUri = New Uri($"https://{nameIp(1).Trim}:8009"), .ExtraInformation = New Dictionary(Of String, String) From {{"fn", nameIp(0).Trim}, {"st", "0"}, {"ve", "05"}}})
                Next
            End Using
            Return Task.FromResult(Of IEnumerable(Of ChromecastReceiver))(found)
        End Function
    End Class

    Public Class ChromecastClient
        Public ReadOnly Property ReceiverChannel As New ReceiverChannel
        Public ReadOnly Property MediaChannel As New MediaChannel
        Public Event Disconnected As EventHandler

        Public Function ConnectChromecast(receiver As ChromecastReceiver) As Task(Of ChromecastStatus)
            If receiver Is Nothing Then Throw New ArgumentNullException(NameOf(receiver))
            Return ReceiverChannel.GetChromecastStatusAsync()
        End Function

        Public Function LaunchApplicationAsync(applicationId As String) As Task(Of ChromecastStatus)
            Return ReceiverChannel.Launch(applicationId)
        End Function

        Public Function DisconnectAsync() As Task
            ' Disconnected is raised synchronously by this call itself, not by a dropped
            ' connection.
            RaiseEvent Disconnected(Me, EventArgs.Empty)
            Return Task.CompletedTask
        End Function
    End Class

End Namespace

Namespace Sharpcaster.Channels

    Public Class ReceiverChannel
        Private ReadOnly m_status As New ChromecastStatus

        Public Event ReceiverStatusChanged As EventHandler(Of ChromecastStatus)

        Public Function GetChromecastStatusAsync() As Task(Of ChromecastStatus)
            Return Task.FromResult(m_status)
        End Function

        Friend Function Launch(applicationId As String) As Task(Of ChromecastStatus)
            m_status.Applications = New List(Of ChromecastApplication) From {New ChromecastApplication With {.AppId = applicationId}}
            Return Changed()
        End Function

        Public Function StopApplication() As Task(Of ChromecastStatus)
            m_status.Applications = Nothing
            Return Changed()
        End Function

        Public Function SetVolume(level As Double) As Task(Of ChromecastStatus)
            m_status.Volume.Level = level
            Return Changed()
        End Function

        Public Function SetMute(muted As Boolean) As Task(Of ChromecastStatus)
            m_status.Volume.Muted = muted
            Return Changed()
        End Function

        ''' <summary>
        ''' Commands here change only the local status and raise the event before returning, on the
        ''' caller's thread; no device answer is awaited.
        ''' </summary>
        Private Function Changed() As Task(Of ChromecastStatus)
            RaiseEvent ReceiverStatusChanged(Me, m_status)
            Return Task.FromResult(m_status)
        End Function
    End Class

    Public Class MediaChannel
        Private ReadOnly m_status As New MediaStatus

        ''' <summary>What every receiver of the stand-in was sent: "LOAD url" and "STOP".</summary>
        Public Shared ReadOnly Property Received As New List(Of String)

        Public Event StatusChanged As EventHandler(Of MediaStatus)

        ''' <summary>The stand-in knows no duration of the loaded media: it reports the one given, else 0.</summary>
        Public Function LoadAsync(media As Media) As Task(Of MediaStatus)
            If media.Duration Is Nothing Then media.Duration = 0
            m_status.Media = media
            SyncLock Received : Received.Add("LOAD " & media.ContentUrl) : End SyncLock
            Return Changed()
        End Function

        Public Function PlayAsync() As Task(Of MediaStatus)
            ' Play and pause leave the status unchanged and only raise StatusChanged again.
            Return Changed()
        End Function

        Public Function PauseAsync() As Task(Of MediaStatus)
            Return Changed()
        End Function

        Public Function StopAsync() As Task(Of MediaStatus)
            m_status.Media = Nothing
            SyncLock Received : Received.Add("STOP") : End SyncLock
            Return Changed()
        End Function

        Private Function Changed() As Task(Of MediaStatus)
            RaiseEvent StatusChanged(Me, m_status)
            Return Task.FromResult(m_status)
        End Function
    End Class

End Namespace

Namespace Sharpcaster.Models

    Public Class ChromecastReceiver
        Public Property DeviceUri As Uri
        Public Property Name As String
        Public Property Model As String
        Public Property Version As String
        Public Property Id As String
        Public Property Address As String
        Public Property ExtraInformation As IDictionary(Of String, String) = New Dictionary(Of String, String)
    End Class

End Namespace

Namespace Sharpcaster.Models.ChromecastStatus

    Public Class ChromecastStatus
        Public Property Applications As List(Of ChromecastApplication)
        Public Property Volume As New Volume With {.Level = 1.0, .Muted = False}
    End Class

    Public Class ChromecastApplication
        Public Property AppId As String
    End Class

    Public Class Volume
        Public Property Level As Double?
        Public Property Muted As Boolean?
    End Class

End Namespace

Namespace Sharpcaster.Models.Media

    Public Enum MetadataType
        [Default] = 0
        Movie = 1
        TvShow = 2
        Music = 3
        Photo = 4
    End Enum

    Public Class MediaMetadata
        Public Property MetadataType As MetadataType
        Public Property Title As String
    End Class

    Public Class MusicTrackMetadata
        Inherits MediaMetadata
        Public Property Artist As String
    End Class

    Public Class Media
        Public Property ContentUrl As String
        Public Property ContentType As String
        Public Property Metadata As MediaMetadata
        Public Property Duration As Double?
    End Class

    Public Class MediaStatus
        Public Property Media As Media
    End Class

End Namespace
