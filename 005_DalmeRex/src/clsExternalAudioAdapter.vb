' Sends playback commands for local audio files and URL streams to a set of external output
' devices named in a comma-separated string, and wraps a sample source so that each block read
' also feeds a spectrum analyser. Chromecast receivers are cast through a player object created
' per Play, while every other device receives HTTP POST commands with small anonymous-object
' payloads. Play, pause, volume and position values are updated under m_lock before any device is
' contacted, so network calls never run inside the lock. Pause and Resume only act after Play or
' PlayStream has set the playing flag.
Imports CommonTools
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports CSCore.SoundOut
Imports Google.Cloud.TextToSpeech.V1
Imports System.Web

Public Class ExternalAudioAdapter
    Implements IOutputAdapter, IDisposable

    Public Property AudioDeviceName As String = "" Implements IOutputAdapter.AudioDeviceName
    ''' <summary>
    ''' Guards the playing and paused flags, the volume and the position counter. Device commands
    ''' are sent after the lock is released.
    ''' </summary>
    Private ReadOnly Property m_lock As Object = New Object

    ''' <summary>
    ''' Built once in the constructor. Names for which getSMController returns Nothing are dropped,
    ''' so an empty list makes every command loop do nothing.
    ''' </summary>
    Private Property m_OutputDevices As List(Of clSMController)
    ''' <summary>
    ''' Set only while a cast started by Play is being awaited. Stop, Pause, Resume and Volume use
    ''' ?. and do nothing to Chromecast devices while it is Nothing.
    ''' </summary>
    Private Property m_ChromeCastPlayer As clsGoogleChromeCastPlayer

    Private Property m_isPlaying As Boolean
    Private Property m_isPaused As Boolean
    ''' <summary>
    ''' Kept in the range 0 to 100 by the Volume setter. The default of 50 is what the first Play
    ''' sends.
    ''' </summary>
    Private Property m_volume As Integer = 50
    Private Property m_EqualizerGain As Single()
    Private Property m_position As Double = 0
    Private Property m_mediaInfo As MediaInfo_


#Region "Events"

    Public Event PlaybackFinished As EventHandler Implements IOutputAdapter.PlaybackFinished

    Public Event MediaInfoChanged As EventHandler Implements IOutputAdapter.MediaInfoChanged

#End Region

    ''' <summary>
    ''' Splits the names on commas and trims each one, so "Kitchen, Office" looks up "Kitchen" and
    ''' "Office". Any exception, including the one thrown for blank input, goes to storeException
    ''' and does not propagate.
    ''' </summary>
    Public Sub New(deviceName As String)
        Try
            If String.IsNullOrWhiteSpace(deviceName) Then Throw New ArgumentNullException(NameOf(deviceName))
            Me.m_OutputDevices = New List(Of clSMController)

            For Each device In deviceName.Split(","c).Select(Function(s) s.Trim()).ToList()

                Dim oDevice = getSMController(device)
                If oDevice IsNot Nothing Then Me.m_OutputDevices.Add(oDevice)
            Next


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flags and the start offset first. If the file is missing, StopPlayback resets them
    ''' and notifies the devices, and the following throw is caught by this method's own handler.
    ''' </summary>
    Public Sub Play(filePath As String, duration As Double, positionSeconds As Double, fadeIn As Boolean, continueConversation As Boolean, isVoiceBreak As Boolean) Implements IOutputAdapter.Play
        SyncLock Me.m_lock
            Me.m_isPaused = False
            Me.m_isPlaying = True
            ' The counter starts at the requested offset, which reaches non-Chromecast devices
            ' through playCommand.
            Me.m_position = positionSeconds
        End SyncLock

        Try
            If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                Me.StopPlayback(False)
                Throw New Exception("clsAudioPlayer.ExternalAudioAdapter.Play(): Audio ist leer oder wurde nicht gefunden!")
            End If
            ' Stored before the device loop, because the Chromecast branch reads title and artist
            ' through the MediaInfo property.
            Me.m_mediaInfo = clsAudioPlayer.getMediaInfo(filePath)

            Dim fileUrl As String = Uri.EscapeDataString(filePath)
            ' Registers the absolute path with the Wi-Fi server so that a request for this file
            ' can be served.
            modWifiServer.StreamFiles(IO.Path.GetFullPath(filePath)) = True

            ' The path is percent-escaped, so C:\a b.mp3 becomes file=C%3A%5Ca%20b.mp3 in the
            ' query string.
            Dim streamUrl As String = $"{WifiProtocol}://{modPublic.LocalIPv4}:{WifiPort}/stream?file={fileUrl}"

            ' Duration, position, fade and the conversation flags go only to non-Chromecast
            ' devices. The cast path uses the URL, the title, the artist and the volume.
            Dim playCommand = New With {.Url = streamUrl, .Duration = duration, .Volume = Me.m_volume, .Position = positionSeconds, .Fade = fadeIn, .ContinueConversation = continueConversation, .isVoiceBreak = isVoiceBreak}

            ' ChromeCast
            Dim title = Me.m_mediaInfo.Title
            Dim interpret = Me.m_mediaInfo.Interpret

            For Each oDevice In Me.m_OutputDevices
                If oDevice.SMType = eESPType.GoogleChromeCast Then
                    ' Not awaited, so the loop moves to the next device while the cast runs.
                    Me.sendGoogleChromeCastPlayCmdAsync(oDevice.ChromeCastReceiver, streamUrl, Me.MediaInfo)
                Else
                    sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/play", playCommand)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Posts the URL unchanged. It leaves m_mediaInfo and the position counter as they were from
    ''' the last Play.
    ''' </summary>
    Public Sub PlayStream(url As String) Implements IOutputAdapter.PlayStream
        SyncLock Me.m_lock
            Me.m_isPaused = False
            Me.m_isPlaying = True
        End SyncLock

        Try
            Dim playCommand = New With {.Url = url, .Volume = Me.m_volume, .Position = 0, .Fade = False, .isVoiceBreak = False}
            For Each oDevice In Me.m_OutputDevices
                If oDevice.SMType = eESPType.GoogleChromeCast Then
                Else
                    sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/play", playCommand)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the state before notifying devices. For each Chromecast entry, the shared current
    ''' player, if any, is told to stop.
    ''' </summary>
    Public Sub StopPlayback(fadeOut As Boolean) Implements IOutputAdapter.StopPlayback
        SyncLock Me.m_lock
            Me.m_isPlaying = False
            Me.m_isPaused = False
            Me.m_position = 0
        End SyncLock

        For Each oDevice In Me.m_OutputDevices
            If oDevice.SMType = eESPType.GoogleChromeCast Then
                Me.m_ChromeCastPlayer?.StopAudioAsync()
            Else
                Dim fade = New With {.Fade = fadeOut}
                sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/stop", fade)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns early unless playing and not yet paused, so a second Pause sends nothing.
    ''' m_isPlaying stays True, and IsPlaying turns False through the paused flag.
    ''' </summary>
    Public Sub Pause() Implements IOutputAdapter.Pause
        SyncLock Me.m_lock
            If Not Me.m_isPlaying OrElse Me.m_isPaused Then Return
            Me.m_isPaused = True
        End SyncLock

        For Each oDevice In Me.m_OutputDevices
            If oDevice.SMType = eESPType.GoogleChromeCast Then
                Me.m_ChromeCastPlayer?.PauseAudioAsync()
            Else
                ' The payload always carries True here, because the flag was set just above.
                Dim paused = New With {.Paused = Me.m_isPaused}
                sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/pause", paused)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Acts only while paused, so Resume after StopPlayback or after feedBackPlayState(False) sends
    ''' nothing.
    ''' </summary>
    Public Sub [Resume]() Implements IOutputAdapter.Resume
        SyncLock Me.m_lock
            If Not Me.m_isPaused Then Return
            Me.m_isPaused = False
            Me.m_isPlaying = True
        End SyncLock

        For Each oDevice In Me.m_OutputDevices
            If oDevice.SMType = eESPType.GoogleChromeCast Then
                Me.m_ChromeCastPlayer?.ResumeAudioAsync()
            Else
                ' The resume request is posted with Nothing as its payload.
                sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/resume", Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes the play state reported from outside. False also clears the paused flag, so a later
    ''' Resume returns early and a new Play is needed.
    ''' </summary>
    Public Sub feedBackPlayState(state As Boolean) Implements IOutputAdapter.feedBackPlayState
        Me.m_isPlaying = state
        If Not Me.m_isPlaying Then
            Me.m_isPaused = False
        End If
    End Sub

    Public Property Volume As Integer Implements IOutputAdapter.Volume
        Get
            Return Me.m_volume
        End Get
        Set(value As Integer)
            SyncLock Me.m_lock
                ' Clamps the value, so 130 becomes 100 and -5 becomes 0. The value is sent to the
                ' devices even when it has not changed.
                Me.m_volume = Math.Max(0, Math.Min(100, value))
            End SyncLock

            For Each oDevice In Me.m_OutputDevices
                If oDevice.SMType = eESPType.GoogleChromeCast Then
                    Me.m_ChromeCastPlayer?.setVolumeAsync(Me.m_volume)
                Else
                    Dim vol = New With {.Volume = Me.m_volume}
                    sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/volume", vol)
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Stores the array reference as given and posts the whole array to each device that is not a
    ''' Chromecast receiver.
    ''' </summary>
    Public Property EqualizerGain As Single() Implements IOutputAdapter.EqualizerGain
        Get
            Return Me.m_EqualizerGain
        End Get
        Set(value As Single())
            Me.m_EqualizerGain = value
            For Each oDevice In Me.m_OutputDevices
                If oDevice.SMType = eESPType.GoogleChromeCast Then
                Else
                    Dim equalizer = New With {.Equalizer = Me.m_EqualizerGain}
                    sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/equalizer", equalizer)
                End If
            Next
        End Set
    End Property

    Public Property currentPosition As Double Implements IOutputAdapter.currentPosition
        Get
            ' Every read adds 0.5 seconds to the stored value, so the position counts reads
            ' rather than time reported by a device. Four reads after Play from 0 give 2.0. Play
            ' starts it at the requested offset, and StopPlayback resets it to 0.
            Me.m_position += 0.5
            Return Me.m_position
        End Get
        Set(value As Double)
            ' Posts the requested position to each device that is not a Chromecast receiver.
            For Each oDevice In Me.m_OutputDevices
                If oDevice.SMType = eESPType.GoogleChromeCast Then
                Else
                    Dim position = New With {.Position = value}
                    sendPostCmdAsync($"{WifiProtocol}://{oDevice.IP}:{oDevice.Port}", "/stream/position", position)
                End If
            Next
        End Set
    End Property

    Public Function getMediaInfo() As MediaInfo_ Implements IOutputAdapter.getMediaInfo
        Return Me.m_mediaInfo
    End Function

    ''' <summary>
    ''' Returns 0 until Play has stored media info.
    ''' </summary>
    Public Function getTotalDuration() As Double Implements IOutputAdapter.getTotalDuration
        Try
            If Me.m_mediaInfo IsNot Nothing Then
                Return Me.m_mediaInfo.Duration
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    Public Function getCurrentTime() As String Implements IOutputAdapter.getCurrentTime
        ' Reads currentPosition, so each call also advances the counter by 0.5. A value of 3725.5
        ' seconds formats as "1:02:05".
        Return TimeSpan.FromSeconds(Me.currentPosition).ToString("h\:mm\:ss")
    End Function

    Public Function getTotalTime() As String Implements IOutputAdapter.getTotalTime
        ' A duration of 245 seconds formats as "0:04:05".
        Return TimeSpan.FromSeconds(Me.getTotalDuration()).ToString("h\:mm\:ss")
    End Function

    Public ReadOnly Property IsPlaying As Boolean Implements IOutputAdapter.IsPlaying
        Get
            SyncLock Me.m_lock
                ' Returns False while paused, even though m_isPlaying remains True.
                Return Me.m_isPlaying AndAlso Not Me.m_isPaused
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property MediaInfo As MediaInfo_ Implements IOutputAdapter.MediaInfo
        Get
            Return Me.m_mediaInfo
        End Get
    End Property

    ''' <summary>
    ''' Only the local flags are cleared here. No command is sent to the devices.
    ''' </summary>
    Public Sub Dispose() Implements IOutputAdapter.Dispose, IDisposable.Dispose
        Try
            SyncLock Me.m_lock
                Me.m_isPlaying = False
                Me.m_isPaused = False
            End SyncLock

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub connectPlayerHandler(player As clsGoogleChromeCastPlayer)
    End Sub

    Private Sub cleanupPlayerHandler(player As clsGoogleChromeCastPlayer)
    End Sub

    ''' <summary>
    ''' Creates a new player for each call and stores it in the shared field, so Stop, Pause, Resume
    ''' and Volume can reach it while PlayAudioAsync is awaited. The field is cleared once that
    ''' await completes. mediaInfo must not be Nothing, which holds when the caller is Play.
    ''' </summary>
    Private Async Function sendGoogleChromeCastPlayCmdAsync(device As Sharpcaster.Models.ChromecastReceiver, url As String, mediaInfo As MediaInfo_) As Task
        Try
            If device IsNot Nothing Then

                Me.m_ChromeCastPlayer = New clsGoogleChromeCastPlayer(device)
                If Me.m_ChromeCastPlayer IsNot Nothing Then
                    Me.connectPlayerHandler(Me.m_ChromeCastPlayer)

                    Await Me.m_ChromeCastPlayer.PlayAudioAsync(device, url, mediaInfo.Title, mediaInfo.Interpret, Me.m_volume)

                    Me.cleanupPlayerHandler(Me.m_ChromeCastPlayer)
                    Me.m_ChromeCastPlayer = Nothing
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function


End Class

''' <summary>
''' Passes every IAudioSource member straight through to the wrapped source. The only added
''' behaviour is that data returned by Read is also handed to the spectrum analyser.
''' </summary>
Public Class SampleAggregator
    Implements ISampleSource

    Private ReadOnly m_source As ISampleSource
    Private ReadOnly m_spectrum As csSpectrumAnalyser

    Public Sub New(source As ISampleSource, spectrum As csSpectrumAnalyser)
        Me.m_source = source
        Me.m_spectrum = spectrum
    End Sub

    Public ReadOnly Property WaveFormat As WaveFormat Implements IAudioSource.WaveFormat
        Get
            Return Me.m_source.WaveFormat
        End Get
    End Property

    Public ReadOnly Property CanSeek As Boolean Implements IAudioSource.CanSeek
        Get
            Return Me.m_source.CanSeek
        End Get
    End Property

    Public Property Position As Long Implements IAudioSource.Position
        Get
            Return Me.m_source.Position
        End Get
        Set(value As Long)
            Me.m_source.Position = value
        End Set
    End Property

    Public ReadOnly Property Length As Long Implements IAudioSource.Length
        Get
            Return Me.m_source.Length
        End Get
    End Property

    ''' <summary>
    ''' Only the readCount samples actually filled are passed to the analyser, so a short read at
    ''' the end of a stream analyses just that part, and a read of 0 skips the analyser.
    ''' </summary>
    Public Function Read(buffer() As Single, offset As Integer, count As Integer) As Integer Implements ISampleSource.Read
        Dim readCount = Me.m_source.Read(buffer, offset, count)
        If readCount > 0 Then Me.m_spectrum.Process(buffer, offset, readCount)
        Return readCount
    End Function

    ''' <summary>
    ''' Disposes the wrapped source, which this object owns. The spectrum analyser is left to
    ''' whoever supplied it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.m_source.Dispose()
    End Sub
End Class
