' Puts a playlist, sequential, random and loop advancing, pausing and once-a-second position
' reporting in front of one replaceable output adapter, which plays either on a local render
' device or on an external target. Play hands each track to the adapter. When the adapter reports
' the end of a track, OnAdapterPlaybackFinished calls NextTrack, which calls Play again. The
' exception is when StopPlayback has set m_manualStop, and then that one finish is swallowed
' instead. setOutputAdapter is where adapters are swapped and their events rewired, and
' setAudioDevice uses it to move a running track to another device at the same position. m_lock
' covers the adapter swap, Play, Pause and the adapter callbacks.
Option Strict On
Option Explicit On
Option Infer Off

Imports CSCore.CoreAudioAPI
Imports NAudio.Dsp
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Timers

Public Class clsAudioPlayer
    Implements IDisposable

    ''' <summary>
    ''' Monitor-based SyncLock is re-entrant on the same thread, so Play can take this lock again
    ''' when called from setAudioDevice or from NextTrack inside OnAdapterPlaybackFinished.
    ''' </summary>
    Private ReadOnly m_lock As New Object

    ''' <summary>
    ''' Set by StopPlayback so that the PlaybackFinished raised by the stopped adapter does not
    ''' advance the playlist, and OnAdapterPlaybackFinished clears it again. setFeedBackState reads
    ''' it too but never clears it.
    ''' </summary>
    Private Property m_manualStop As Boolean
    ''' <summary>
    ''' Holds only file paths or stream URLs, and SetPlaylist builds it by projecting each
    ''' clSongInfo to its FilePath.
    ''' </summary>
    Private Property m_playlist As List(Of String)
    Private Property m_currentFile As String = ""
    ''' <summary>
    ''' Stays -1 until SetPlaylist or Play() sets it to 0, and because NextTrack increments first, a
    ''' NextTrack from -1 plays index 0.
    ''' </summary>
    Private Property m_currentIndex As Integer = -1
    ''' <summary>
    ''' Cached so the value survives adapter replacement and can be reapplied in setAudioDevice
    ''' before resuming.
    ''' </summary>
    Private Property m_Volume As Integer = 25
    Private Property m_EqualizerGain As Single()
    Private Property m_PositionTimer As System.Timers.Timer
    Private Property m_PauseTimer As System.Timers.Timer
    Private Property m_isPaused As Boolean
    Private Property m_randomPlay As Boolean = False
    Private Property m_loopPlay As Boolean = False
    ''' <summary>
    ''' Indices already picked in random mode. It is cleared when random mode is toggled, when a new
    ''' playlist is set, or once every index has been played.
    ''' </summary>
    Private Property m_playedIndices As HashSet(Of Integer)
    Private Property m_rnd As New Random()

    Private Property m_AudioDevice As MMDevice
    Private Property m_AudioDeviceName As String = ""
    ''' <summary>
    ''' Can be Nothing after Dispose, and Play then creates a new local adapter before playing.
    ''' </summary>
    Private Property m_outputAdapter As IOutputAdapter


    Public Event TrackChanged(SongInfo As clSongInfo)
    Public Event PositionChanged(currentPosition As Double, totalDuration As Double, CurrentTime As String, TotalTime As String)
    Public Event PlaybackFinished()
    Public Event MediaInfoChanged(info As MediaInfo_)

    Public Property currentPosition As Double
        Get
            ' Without an adapter the position reads as 0, and a value assigned to the setter is
            ' dropped.
            If m_outputAdapter IsNot Nothing Then
                Return m_outputAdapter.currentPosition
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If m_outputAdapter IsNot Nothing Then
                m_outputAdapter.currentPosition = value
            End If
        End Set
    End Property

    Public Property RandomPlayEnabled As Boolean
        Get
            Return m_randomPlay
        End Get
        Set(value As Boolean)
            m_randomPlay = value
            ' Clearing the history means each toggle starts a fresh random cycle over the whole
            ' playlist.
            m_playedIndices.Clear()
        End Set
    End Property

    Public Property LoopPlayEnabled As Boolean
        Get
            Return m_loopPlay
        End Get
        Set(value As Boolean)
            m_loopPlay = value
        End Set
    End Property


    ''' <summary>The file or stream the player was last started with; empty once it is stopped.</summary>
    ReadOnly Property CurrentFile As String
        Get
            Return m_currentFile
        End Get
    End Property

    ReadOnly Property isPlaying As Boolean
        Get
            If m_outputAdapter IsNot Nothing Then
                Return m_outputAdapter.IsPlaying
            End If
            Return False
        End Get
    End Property

    ReadOnly Property getTotalDuration As Double
        Get
            If m_outputAdapter IsNot Nothing Then
                Return m_outputAdapter.getTotalDuration
            End If
            Return 0
        End Get
    End Property

    Function getCurrentTime() As String
        If m_outputAdapter IsNot Nothing Then
            Return m_outputAdapter.getCurrentTime
        End If
        Return "0:00:00"
    End Function

    Function getTotalTime() As String
        If m_outputAdapter IsNot Nothing Then
            Return m_outputAdapter.getTotalTime
        End If
        Return "0:00:00"
    End Function


    ''' <summary>
    ''' The getter refreshes the cache from the adapter, so a volume changed inside the adapter is
    ''' what gets reapplied later. The setter caches the value even when there is no adapter.
    ''' </summary>
    Public Property Volume As Integer
        Get
            If m_outputAdapter IsNot Nothing Then
                m_Volume = m_outputAdapter.Volume
            End If
            Return m_Volume
        End Get
        Set(value As Integer)
            m_Volume = value
            If m_outputAdapter IsNot Nothing Then
                m_outputAdapter.Volume = m_Volume
            End If
        End Set
    End Property


    Public Property AudioDeviceName As String
        Get
            Return m_AudioDeviceName
        End Get
        Set(value As String)
            ' The name is stored only while an adapter exists, so with no adapter the assignment
            ' has no effect and the old name stays.
            If m_outputAdapter IsNot Nothing Then
                m_AudioDeviceName = value
                m_outputAdapter.AudioDeviceName = m_AudioDeviceName
            End If
        End Set
    End Property

    Public Property EqualizerGain As Single()
        Get
            ' Same caching pattern as Volume: the array reference is passed straight through to
            ' and from the adapter.
            If m_outputAdapter IsNot Nothing Then
                m_EqualizerGain = m_outputAdapter.EqualizerGain
            End If
            Return m_EqualizerGain
        End Get
        Set(ByVal gains As Single())
            m_EqualizerGain = gains
            If m_outputAdapter IsNot Nothing Then
                m_outputAdapter.EqualizerGain = m_EqualizerGain
            End If
        End Set
    End Property

    Sub New()
        Try
            ' m_AudioDevice is still Nothing at this point, so the initial adapter gets no
            ' explicit device.
            setOutputAdapter(New LocalAudioAdapter(m_AudioDevice), m_Volume)   ' Setzt standardmäßig den lokalen Adapter

            m_playlist = New List(Of String)()
            m_playedIndices = New HashSet(Of Integer)()
            ' Both timers are created with their handlers but left stopped, and Play starts the
            ' position timer. The pause timer runs at 300000 ms, which is five minutes.
            m_PositionTimer = New System.Timers.Timer(1000)
            AddHandler m_PositionTimer.Elapsed, AddressOf OnPositionTimer
            m_PositionTimer.AutoReset = True
            m_PauseTimer = New System.Timers.Timer(300000)
            AddHandler m_PauseTimer.Elapsed, AddressOf OnPauseTimer
            m_PauseTimer.AutoReset = True
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Sub New(AudioDevice As String)
        ' Konstruktor mit AudioDevice-Parameter
        Me.New()
        ' m_AudioDeviceName starts as "", so any non-blank name passes the same-name check in
        ' setAudioDevice.
        setAudioDevice(AudioDevice)
    End Sub

    Private Sub setOutputAdapter(ByVal adapter As IOutputAdapter, ByVal volume As Integer)
        ' Zentrale Methode zum Wechseln eines OutputAdapters

        SyncLock m_lock
            Try
                ' Handlers are detached before Dispose so that events from the outgoing adapter no
                ' longer reach this player. Passing Nothing leaves the player without an adapter.
                If m_outputAdapter IsNot Nothing Then
                    ' Alten Adapter sauber entsorgen
                    RemoveHandler m_outputAdapter.PlaybackFinished, AddressOf OnAdapterPlaybackFinished
                    RemoveHandler m_outputAdapter.MediaInfoChanged, AddressOf OnAdapterMediaInfoChanged


                    m_outputAdapter.Dispose()
                End If

                m_outputAdapter = adapter

                ' Event-Handler verdrahten
                If m_outputAdapter IsNot Nothing Then
                    AddHandler m_outputAdapter.PlaybackFinished, AddressOf OnAdapterPlaybackFinished
                    AddHandler m_outputAdapter.MediaInfoChanged, AddressOf OnAdapterMediaInfoChanged
                End If

            Catch ex As Exception
                storeException(ex)
            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Moves playback to another device. It records the file and position, stops the old adapter,
    ''' builds a local or external adapter, and restarts the same file at the saved position if it
    ''' had been playing.
    ''' </summary>
    Sub setAudioDevice(ByVal audioDevice As String, Optional fade As Boolean = False)
        If String.IsNullOrWhiteSpace(audioDevice) Then Return
        ' The comparison ignores case, so switching from "Speakers" to "speakers" does nothing.
        If AudioDeviceName.Equals(audioDevice, StringComparison.OrdinalIgnoreCase) Then Return

        ' Neues Gerät setzen
        AudioDeviceName = audioDevice

        SyncLock m_lock
            Try
                ' The file and position are captured before the old adapter is stopped and
                ' disposed, because they can no longer be read from it afterwards.
                Dim pausedReplayFilename As String = m_currentFile
                Dim pausedPosition As Double = 0
                Dim wasPlaying As Boolean = m_outputAdapter IsNot Nothing AndAlso m_outputAdapter.IsPlaying
                ' Falls gerade gespielt wird: sauber stoppen und Position merken
                If wasPlaying Then
                    pausedPosition = m_outputAdapter.currentPosition
                    ' The adapter is stopped directly rather than through StopPlayback, so
                    ' m_manualStop and m_currentFile are left untouched for the resume below.
                    m_outputAdapter.StopPlayback(fade)
                End If

                ' Adapter auswählen
                If isLocalAudioDevice(AudioDeviceName) Then
                    m_AudioDevice = getAudioDevice(AudioDeviceName)
                    ' If no device resolves, the method returns with the old adapter still in
                    ' place but stopped, and nothing is resumed.
                    If m_AudioDevice Is Nothing Then
                        ' Kein lokales Gerät verfügbar
                        Return
                    End If

                    ' Lokalen Adapter setzen
                    setOutputAdapter(New LocalAudioAdapter(m_AudioDevice), m_Volume)

                Else
                    ' Extern berechnen und keiner gefunden, CastAdapter auf LocalHost verwenden und als externes Device verarbeiten
                    setOutputAdapter(New ExternalAudioAdapter(AudioDeviceName), m_Volume)
                End If


                ' Song fortsetzen (wenn vorher gespielt)

                If m_outputAdapter IsNot Nothing AndAlso wasPlaying AndAlso Not String.IsNullOrEmpty(pausedReplayFilename) Then
                    m_outputAdapter.Volume = m_Volume
                    ' Duration -1 and the saved position restart the same file where it left off.
                    ' Example: a track stopped at 83.5 s on the old device resumes at 83.5 s on
                    ' the new one.
                    Play(pausedReplayFilename, -1, pausedPosition, fade)
                End If


            Catch ex As Exception
                storeException(ex)
            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Maps stream and voice state reports onto the adapter's play state and the player's events.
    ''' Only StreamDown can advance the playlist, while VoiceDown just reports that playback has
    ''' finished.
    ''' </summary>
    Sub setFeedBackState(stream As Stream_)

        Try
            Select Case stream.State
                Case eStreamState.StreamUp
                    m_outputAdapter.feedBackPlayState(True)
                Case eStreamState.StreamDown
                    ' After a manual stop the UI is told playback ended and the position is
                    ' zeroed. Otherwise the next track starts before the adapter is told the
                    ' stream is down.
                    If m_manualStop Then
                        RaiseEvent PlaybackFinished()
                        RaiseEvent PositionChanged(0, 0, "0:00", "0:00")
                    Else
                        NextTrack()
                    End If

                    m_outputAdapter.feedBackPlayState(False)
                Case eStreamState.VoiceUp
                    m_outputAdapter.feedBackPlayState(True)
                Case eStreamState.VoiceDown
                    m_outputAdapter.feedBackPlayState(False)
                    RaiseEvent PlaybackFinished()
            End Select

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Sub SetPlaylist(songs As List(Of clSongInfo))
        Try
            ' The stop sets m_manualStop, and the flag is cleared right after so that the natural
            ' end of the new list's first track advances normally.
            StopPlayback()
            m_manualStop = False
            m_playedIndices.Clear()
            ' A Nothing list becomes an empty playlist, and then nothing is played.
            If songs IsNot Nothing Then
                ' Muss auf die List(Of String) aktualisiert werden, die wir aktuell noch für die Playliste verwenden
                m_playlist = songs.Select(Function(tag) tag.FilePath).ToList()
            Else
                m_playlist = New List(Of String)()
            End If
            m_currentIndex = 0
            If m_playlist.Count > 0 Then
                Play(m_playlist.First())
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Always restarts from the first entry, whatever the current index is.
    ''' </summary>
    Sub Play()
        Try
            If m_playlist IsNot Nothing AndAlso m_playlist.Count > 0 Then
                m_currentIndex = 0
                Play(m_playlist.First())
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Public Sub Play(filePath As String, Optional duration As Double = -1, Optional position As Double = 0, Optional fadeIn As Boolean = False, Optional continueConversation As Boolean = False, Optional isVoiceBreak As Boolean = False)
        SyncLock m_lock
            Try
                ' Blank paths are ignored without changing m_currentFile.
                If String.IsNullOrWhiteSpace(filePath) Then Return

                ' Neue Datei starten
                m_currentFile = filePath

                If m_outputAdapter Is Nothing Then setOutputAdapter(New LocalAudioAdapter(m_AudioDevice), m_Volume)

                If IsStreamUrl(filePath) Then
                    m_outputAdapter.PlayStream(filePath)
                Else
                    m_outputAdapter.Play(filePath, duration, position, fadeIn, continueConversation, isVoiceBreak)
                End If

                ' Position-Timer starten
                If m_PositionTimer IsNot Nothing Then
                    m_PositionTimer.Start()
                End If

                ' TrackChanged auslösen
                Try
                    ' Any failure while reading tags skips TrackChanged for this start, but
                    ' playback itself carries on. The title falls back to the file name without
                    ' its extension, and the duration is taken from the adapter rather than from
                    ' the tags.
                    Dim file As TagLib.File = TagLib.File.Create(filePath)

                    RaiseEvent TrackChanged(New clSongInfo() With {
                        .Title = If(String.IsNullOrWhiteSpace(file.Tag.Title),
                        IO.Path.GetFileNameWithoutExtension(filePath), file.Tag.Title),
                        .Genre = file.Tag.FirstGenre,
                        .Interpret = file.Tag.FirstAlbumArtist,
                        .Year = CInt(file.Tag.Year),
                        .Album = file.Tag.Album,
                        .FilePath = filePath,
                        .Duration = TimeSpan.FromSeconds(m_outputAdapter.getTotalDuration)})

                Catch
                    ' Metadaten sind optional
                End Try

            Catch ex As Exception
                storeException(ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' The paused state is kept by the player, not asked of the adapter, so Toggle flips
    ''' m_isPaused. Example: after Pause, a Toggle sets it to False and resumes.
    ''' </summary>
    Public Sub Pause(mode As ePauseMode)
        SyncLock m_lock
            Try
                If m_outputAdapter Is Nothing Then Return

                Select Case mode
                    Case ePauseMode.Pause

                        m_isPaused = True
                        m_outputAdapter.Pause()


                    Case ePauseMode.Resume
                        m_isPaused = False
                        m_outputAdapter.Resume()

                    Case ePauseMode.Toggle
                        m_isPaused = Not m_isPaused
                        If m_isPaused Then
                            m_outputAdapter.Pause()
                        Else
                            m_outputAdapter.Resume()
                        End If
                    Case Else
                End Select

                ' Timer starten
                If m_PositionTimer IsNot Nothing Then
                    ' This also runs for an unknown mode, leaving the position timer running
                    ' exactly while the player considers itself not paused.
                    m_PositionTimer.Enabled = Not m_isPaused
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End SyncLock

    End Sub

    Public Sub NextTrack()

        Try
            ' An empty playlist reports the end at once and zeroes the position display.
            If m_playlist Is Nothing OrElse m_playlist.Count = 0 Then
                RaiseEvent PlaybackFinished()
                RaiseEvent PositionChanged(0, 0, "0:00", "0:00")
                Return
            End If

            ' Random mode never consults m_loopPlay and keeps cycling. Example: with 3 entries and
            ' {0,2} played, only 1 is available, and after it plays the next call clears the
            ' history and picks from 0 to 2 again.
            If m_randomPlay Then
                ' Wählt einen zufälligen, noch unbespielten Titel
                Dim availableIndices As List(Of Integer) = Enumerable.Range(0, m_playlist.Count) _
                .Where(Function(i) Not m_playedIndices.Contains(i)).ToList()

                ' Falls alle gespielt wurden, setze die Historie zurück
                If availableIndices.Count = 0 Then
                    m_playedIndices.Clear()
                    availableIndices = Enumerable.Range(0, m_playlist.Count).ToList()
                End If

                m_currentIndex = availableIndices(m_rnd.Next(availableIndices.Count))
                m_playedIndices.Add(m_currentIndex)
            Else
                ' Normale sequenzielle Weitergabe
                m_currentIndex += 1
                ' Example: with 3 entries, index 2 becomes 3, which wraps to 0 with looping on,
                ' and otherwise stops and raises the finished events.
                If m_currentIndex >= m_playlist.Count Then
                    If m_loopPlay Then
                        m_currentIndex = 0
                    Else
                        StopPlayback()
                        RaiseEvent PlaybackFinished()
                        RaiseEvent PositionChanged(0, 0, "0:00", "0:00")

                        Return
                    End If
                End If
            End If

            Play(m_playlist(m_currentIndex))

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public Sub PreviousTrack()

        Try
            ' With looping, index 0 wraps to the last entry. Without it, Math.Max keeps the index
            ' at 0, so the first track simply restarts, and from -1 this also gives 0. The random
            ' history is not used here.
            If m_playlist.Count = 0 Then Return
            If m_loopPlay AndAlso m_currentIndex = 0 Then
                m_currentIndex = m_playlist.Count - 1
            Else
                m_currentIndex = Math.Max(0, m_currentIndex - 1)
            End If
            Play(m_playlist(m_currentIndex))
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public Sub StopPlayback(Optional ByVal fadeOut As Boolean = False)
        Try
            ' Set before the adapter is stopped so that the PlaybackFinished it raises is consumed
            ' by OnAdapterPlaybackFinished and does not start the next track.
            m_manualStop = True

            Dim currentTime As String = "0:00:00"
            Dim totalDuration As Double = 60


            If m_outputAdapter IsNot Nothing Then
                ' Ausgabe stoppen
                m_outputAdapter.StopPlayback(fadeOut)
            End If

            ' *** TrackChanged bewusst NICHT auslösen ***
            m_currentFile = Nothing

            ' Timer stoppen (kein garantiertes PlaybackFinished mehr nötig)
            If m_PositionTimer IsNot Nothing Then
                m_PositionTimer.Stop()
            End If

            ' Letzter Positions-Event (optional, aber hilfreich für UI-Reset)
            RaiseEvent PositionChanged(0, totalDuration, "0:00:00", currentTime)

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub OnAdapterPlaybackFinished(sender As Object, e As EventArgs)

        SyncLock m_lock
            ' Each manual stop absorbs exactly one finish notification, and every other finish
            ' advances the playlist.
            If m_manualStop Then
                m_manualStop = False
                Return
            Else
                NextTrack()
            End If
        End SyncLock

    End Sub

    Private Sub OnAdapterMediaInfoChanged(sender As Object, e As EventArgs)
        SyncLock m_lock
            ' The info comes from the adapter, not from the shared getMediaInfo further down.
            Dim info As MediaInfo_ = m_outputAdapter.getMediaInfo
            RaiseEvent MediaInfoChanged(info)
        End SyncLock
    End Sub

    Private Sub OnPositionTimer(sender As Object, e As ElapsedEventArgs)
        ' System.Timers.Timer raises Elapsed on a thread-pool thread when no SynchronizingObject
        ' is set, so handlers that touch a UI must marshal back to it. This handler does not take
        ' m_lock.
        RaiseEvent PositionChanged(currentPosition, getTotalDuration, getCurrentTime, getTotalTime)
    End Sub

    Private Sub OnPauseTimer(sender As Object, e As ElapsedEventArgs)
        ' Because AutoReset is True, this stops playback again on every interval for as long as
        ' the timer is enabled.
        StopPlayback()
    End Sub

    Private Function IsStreamUrl(path As String) As Boolean
        Return path.StartsWith("http://") OrElse path.StartsWith("https://")
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The flag is raised for the duration of the teardown and cleared in Finally, so it
            ' never stays pending. Play after Dispose creates a new local adapter, and the
            ' playlist is kept.
            m_manualStop = True

            If m_outputAdapter IsNot Nothing Then
                RemoveHandler m_outputAdapter.PlaybackFinished, AddressOf OnAdapterPlaybackFinished
                RemoveHandler m_outputAdapter.MediaInfoChanged, AddressOf OnAdapterMediaInfoChanged
                m_outputAdapter.Dispose()
                m_outputAdapter = Nothing

            End If

        Finally
            m_manualStop = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first active render device whose friendly name contains the given text,
    ''' case-sensitive. Example: "Speakers" matches "Speakers (USB)".
    ''' </summary>
    Public Shared Function getAudioDevice(DeviceName As String) As MMDevice

        Dim Devices As MMDeviceCollection
        Try
            ' Variante 1: Gerät anhand des Namens suchen
            Devices = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active)
            Dim device As MMDevice = Devices.FirstOrDefault(Function(d) d.FriendlyName.Contains(DeviceName))
            If device IsNot Nothing Then
                Return device
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

        'Variante 2 DefaultDevice suchen und falls nicht vorhanden, Abbruch
        Return MMDeviceEnumerator.TryGetDefaultAudioEndpoint(DataFlow.Render, Role.Multimedia)


    End Function

    Private Shared Function getAudioDeviceList() As List(Of String)
        'Soll alle aktiven Geräte nach Namen zurückgeben

        Try
            ' ToList runs inside the Using blocks so that every name is read before its device and
            ' the collection are disposed. Returns Nothing if enumeration fails.
            Using devices As MMDeviceCollection = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active)
                Return devices.Select(Function(d)
                                          Using d
                                              Return d.FriendlyName
                                          End Using
                                      End Function).ToList
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Can return Nothing when there is no default render endpoint.
    ''' </summary>
    Public Shared Function getDefaultAudioDevice() As MMDevice
        ' Soll defaultMM zurückgeben

        Return MMDeviceEnumerator.TryGetDefaultAudioEndpoint(DataFlow.Render, Role.Multimedia)

    End Function

    Public Shared Function isLocalAudioDevice(DeviceName As String) As Boolean
        ' Soll anhand DeviceName zurückgeben ob es ein lokales Gerät ist

        With DeviceName
            If String.IsNullOrEmpty(DeviceName) Then Return False

            ' The match is exact and case-sensitive against the trimmed name. Example: "Speakers"
            ' is local only if a device is named exactly that, and otherwise setAudioDevice treats
            ' it as an external target.
            If getAudioDeviceList().Contains(DeviceName.Trim) Then
                Return True
            End If

            Return False

        End With

    End Function


    ''' <summary>
    ''' Reads tags straight from the file, with the duration taken from the tag properties in
    ''' seconds. Returns Nothing if TagLib cannot open or parse the file.
    ''' </summary>
    Public Shared Function getMediaInfo([file] As String) As MediaInfo_

        Dim MediaIfoX As MediaInfo_


        Try
            Dim tagFile As TagLib.File = TagLib.File.Create([file])

            MediaIfoX = New MediaInfo_() With {
            .Title = If(String.IsNullOrWhiteSpace(tagFile.Tag.Title),
                        IO.Path.GetFileNameWithoutExtension([file]),
                        tagFile.Tag.Title),
            .Genre = tagFile.Tag.FirstGenre,
            .Filename = IO.Path.GetFileNameWithoutExtension([file]),
            .Interpret = tagFile.Tag.FirstAlbumArtist,
            .Duration = tagFile.Properties.Duration.TotalSeconds
        }

        Catch ex As Exception
            storeException(ex)
            Return Nothing
        End Try
        Return MediaIfoX

    End Function

End Class
