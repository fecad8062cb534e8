' Plays one audio URL on a Chromecast receiver through the Sharpcaster client and reports progress
' through events. PlayAudioAsync drives the whole sequence: it connects, stops and relaunches the
' receiver application, adjusts volume and mute, loads the track, waits for its duration, restores
' volume and mute, then disconnects. The client in m_client exists only between ConnectAsync and
' DisconnectAsync. So the volume, mute, status, stop, pause and resume members work on a live
' connection only while a PlayAudioAsync call is running. Failures are reported through ErrorMsg
' instead of being thrown, except in the shared receiver search, which returns Nothing.
Imports Sharpcaster

Public Class clsGoogleChromeCastPlayer
    ''' <summary>
    ''' Created by ConnectAsync and set back to Nothing by DisconnectAsync; the public control
    ''' members either check it or depend on it being set.
    ''' </summary>
    Private Property m_client As ChromecastClient
    ''' <summary>
    ''' Set by the constructor, but each ConnectAsync call overwrites it with the receiver passed to
    ''' PlayAudioAsync.
    ''' </summary>
    Private Property m_device As Models.ChromecastReceiver
    ''' <summary>
    ''' Ereignis bei Statusänderung des Chromecast-Receivers
    ''' </summary>
    ''' <param name="sender">Das ursprünglich aufrufende Objekt</param>
    ''' <param name="status">Der übergebene Statuscode</param>
    Public Event ReceiverStatusChanged(sender As Object, status As Models.ChromecastStatus.ChromecastStatus)
    ''' <summary>
    ''' Ereignis bei Statusänderung in der Mediaempfangssession
    ''' </summary>
    Public Event MediaStatusChanged(sender As Object, status As Models.Media.MediaStatus)
    ''' <summary>
    ''' Ereignis bei Verlust der Verbindung
    ''' </summary>
    Public Event Disconnected(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Ereignis bei Auftreten eines Fehlers
    ''' </summary>
    ''' <param name="sender">Das ursprünglich aufrufende Objekt</param>
    ''' <param name="ex">Exception mit Fehlercode und Meldung</param>
    Public Event ErrorMsg(sender As Object, ex As Exception)
    Public Sub New(Receiver As Models.ChromecastReceiver)
        m_device = Receiver
    End Sub
    ''' <summary>
    ''' The three On handlers forward the client's events unchanged, so subscribers get the client's
    ''' own sender object, while ErrorMsg and the MediaStatusChanged raised in PlayAudioAsync pass
    ''' this player as sender.
    ''' </summary>
    Private Sub OnMediaStatusChanged(sender As Object, status As Models.Media.MediaStatus)
        RaiseEvent MediaStatusChanged(sender, status)
    End Sub

    Private Sub OnReceiverStatusChanged(sender As Object, status As Models.ChromecastStatus.ChromecastStatus)
        RaiseEvent ReceiverStatusChanged(sender, status)
    End Sub

    Private Sub OnDisconnected(sender As Object, e As EventArgs)
        RaiseEvent Disconnected(sender, e)
    End Sub
    ''' <summary>
    ''' Asynchrone Verbindung herstellen und Handler für verschiedene Ereignisse einschreiben
    ''' </summary>
    ''' <returns>Task(Of Boolean)</returns>
    Private Async Function ConnectAsync(receiver As Models.ChromecastReceiver) As Task(Of Boolean)
        Try
            ' A Nothing receiver returns False before any client is created, and PlayAudioAsync
            ' turns that into its connection error.
            Me.m_device = receiver
            If m_device Is Nothing Then Return False
            Me.m_client = New ChromecastClient
            Await Me.m_client.ConnectChromecast(Me.m_device)

            ' Handlers are attached only after ConnectChromecast succeeds; DisconnectAsync must
            ' remove these same three handlers, otherwise the discarded client would still call
            ' into this player.
            AddHandler Me.m_client.ReceiverChannel.ReceiverStatusChanged, AddressOf OnReceiverStatusChanged
            AddHandler Me.m_client.MediaChannel.StatusChanged, AddressOf OnMediaStatusChanged
            AddHandler Me.m_client.Disconnected, AddressOf OnDisconnected

            Return True
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
        Return False
    End Function
    Private Async Function DisconnectAsync() As Task(Of Boolean)
        Try
            ' When no connection was made, this returns False without calling the client.
            If m_device Is Nothing Then Return False
            If m_client Is Nothing Then Return False
            RemoveHandler m_client.ReceiverChannel.ReceiverStatusChanged, AddressOf OnReceiverStatusChanged
            RemoveHandler m_client.MediaChannel.StatusChanged, AddressOf OnMediaStatusChanged
            RemoveHandler m_client.Disconnected, AddressOf OnDisconnected
            Await m_client.DisconnectAsync
            ' Clearing the client makes the stop, pause and resume members return early until the
            ' next ConnectAsync.
            m_client = Nothing
            Return True
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' spielt Audio auf einem Google Chromecast Empfänger ab
    ''' </summary>
    Public Async Function PlayAudioAsync(receiver As Models.ChromecastReceiver, url As String, title As String, artist As String, Optional newVolume As Integer = -1) As Task
        Try

            'Audio Media Loader App
            If Await ConnectAsync(receiver) = False Then Throw New InvalidOperationException("Verbindungsfehler!")
            Dim Status As Models.ChromecastStatus.ChromecastStatus

            Status = Await Me.m_client.ReceiverChannel.GetChromecastStatusAsync
            'Bestehende Anwendungen anhalten
            Dim hasApp As Boolean? = Status.Applications?.Any(Function(a) a.AppId = "CC1AD845")
            If hasApp Then
                Await Me.m_client.ReceiverChannel.StopApplication
            End If

            ' The application is launched after any running instance was stopped; the 1500 ms
            ' pause then gives it time before the volume changes and the load request.
            Await m_client.LaunchApplicationAsync("CC1AD845")
            Await Task.Delay(1500)

            Dim ChangeVol As Boolean = False
            Dim curVol As Integer
            ' Only a positive newVolume changes the volume; the default -1 and 0 leave it alone.
            ' curVol keeps the old level for the restore after playback: 30 before and 60
            ' requested sets 60 now and 30 later.
            If newVolume > 0 Then
                curVol = Await Me.getVolumeAsync()
                ChangeVol = (curVol <> newVolume)
                If ChangeVol = True Then
                    Await Me.setVolumeAsync(newVolume)
                End If
            End If
            Dim isMute As Boolean
            isMute = Await Me.getMuteStateAsync
            ' A muted receiver is unmuted for playback, and isMute remembers to mute it again
            ' afterwards.
            If isMute = True Then
                Await Me.setMuteStateAsync(False)
            End If

            Dim media As Channels.MediaChannel = Me.m_client.MediaChannel
            Dim song As New Models.Media.Media With {
            .ContentUrl = url,
            .ContentType = "audio/mpeg",
            .Metadata = New Models.Media.MusicTrackMetadata With {
                .Title = title,
                .Artist = artist,
                .MetadataType = Models.Media.MetadataType.Music
            }
        }

            Dim mediaStatus As Models.Media.MediaStatus
            mediaStatus = Await media.LoadAsync(song)
            ' The status returned by the load is raised directly with this player as sender, in
            ' addition to the statuses forwarded from the media channel.
            RaiseEvent MediaStatusChanged(Me, mediaStatus)

            Dim dblDuration As Double? = mediaStatus.Media.Duration
            Dim dblAudioMaxTime As Double? = dblDuration * 1000
            ' The wait is the reported duration in seconds times 1000 plus 2000 ms of margin. For
            ' example, 12.5 s gives 14500 ms. Volume and mute are restored only after this wait.
            ' Without a reported duration there is no wait.
            If dblAudioMaxTime.HasValue Then Await Task.Delay(CInt(dblAudioMaxTime.Value + 2000))

            'Wieder einschalten
            If ChangeVol = True Then
                Await Me.setVolumeAsync(curVol)
            End If
            If isMute = True Then
                Await Me.setMuteStateAsync(True)
            End If
            Await Me.DisconnectAsync
        Catch ex As Exception
            ' The disconnect is started without being awaited, and ErrorMsg is raised right after
            ' it.
            Dim TaskDisconnect As Task = Me.DisconnectAsync
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function
    Public Async Function StopAudioAsync() As Task
        Try
            ' Without a live connection these three members return silently instead of raising
            ' ErrorMsg, unlike the volume, mute and status members.
            If m_client Is Nothing OrElse m_client.MediaChannel Is Nothing Then Return
            Await m_client.MediaChannel.StopAsync
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function
    Public Async Function PauseAudioAsync() As Task
        Try
            If m_client Is Nothing OrElse m_client.MediaChannel Is Nothing Then Return
            Await m_client.MediaChannel.PauseAsync
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function
    Public Async Function ResumeAudioAsync() As Task
        Try
            If m_client Is Nothing OrElse m_client.MediaChannel Is Nothing Then Return
            Await m_client.MediaChannel.PlayAsync
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function
    ''' <summary>
    ''' Gerätestatus einholen
    ''' </summary>
    ''' <returns>Task(Of ChromecastStatus)</returns>
    Public Async Function getDeviceStatusAsync() As Task(Of Models.ChromecastStatus.ChromecastStatus)
        Try
            ' m_client is not checked, so outside a connection the call fails inside the Try,
            ' raises ErrorMsg and returns Nothing.
            Return Await Me.m_client.ReceiverChannel.GetChromecastStatusAsync
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' GetVolume
    ''' </summary>
    ''' <returns>Task(Of Integer)</returns>
    Public Async Function getVolumeAsync() As Task(Of Integer)
        Try
            Dim Status As Models.ChromecastStatus.ChromecastStatus
            Status = Await Me.m_client.ReceiverChannel.GetChromecastStatusAsync
            Dim dblVol As Double?
            dblVol = Status.Volume.Level
            ' Level is a fraction of full volume scaled to percent: 0.45 becomes 45. Any failure
            ' returns -1, which lies outside the 0..100 range.
            Return CInt(dblVol * 100)
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' setVolume
    ''' </summary>
    ''' <param name="value">0..100</param>
    ''' <returns>Task</returns>
    Public Async Function setVolumeAsync(value As Integer) As Task
        Try
            Call modTools.setLimit(value, 0, 100)
            ' Percent is turned back into the fraction the receiver uses: 40 becomes 0.4. The 500
            ' ms pause after SetVolume delays the next call to the receiver.
            Dim chromeValue As Double = value / 100
            Await Me.m_client.ReceiverChannel.SetVolume(chromeValue)
            Await Task.Delay(500)
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function
    ''' <summary>
    ''' gets the value for mute (true/false)
    ''' </summary>
    ''' <returns>Boolean(True/False)</returns>
    Public Async Function getMuteStateAsync() As Task(Of Boolean)
        Try
            Dim Status As Models.ChromecastStatus.ChromecastStatus
            Status = Await Me.m_client.ReceiverChannel.GetChromecastStatusAsync
            ' Muted is nullable, and .Value throws when it holds no value, so that case lands in
            ' the catch and returns False like any other failure.
            Return Status.Volume.Muted.Value
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' sets Mutestate
    ''' </summary>
    ''' <param name="value">True/False</param>
    Public Async Function setMuteStateAsync(value As Boolean) As Task
        Try
            Await Me.m_client.ReceiverChannel.SetMute(value)
            ' The 500 ms pause after SetMute delays the next call to the receiver, as in
            ' setVolumeAsync.
            Await Task.Delay(500)
        Catch ex As Exception
            RaiseEvent ErrorMsg(Me, ex)
        End Try
    End Function

    Public Shared Async Function getChromecastReceiversAsync() As Task(Of List(Of Models.ChromecastReceiver))
        Try
            ' Because this function is Shared, it cannot raise the instance ErrorMsg event; any
            ' exception is swallowed and Nothing is returned instead of a list.
            Dim locator As ChromecastLocator = New ChromecastLocator(Nothing)
            ' Alle Geräte im Netzwerk suchen
            Return Await locator.FindReceiversAsync(TimeSpan.FromSeconds(2), TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(10))
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
End Class
