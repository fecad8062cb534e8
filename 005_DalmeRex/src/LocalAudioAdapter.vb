' Plays local audio files and internet radio streams through WASAPI using CSCore, with volume, a
' 10-band equalizer, an optional spectrum analyser and ICY stream metadata. Play, PlayStream and
' StopPlayback each swap in a new cancellation token and queue a thread-pool task. Under m_lock,
' that task tears down the previous output chain with CleanupInternal and builds the next one. For
' streams, a separate metadata task reads ICY headers and inline StreamTitle blocks into
' m_mediaInfo under its own lock and raises MediaInfoChanged. Volume and equalizer gains live in
' fields, so they survive teardown and are reapplied to each new chain.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading
Imports CSCore

Public Class LocalAudioAdapter
    Implements IOutputAdapter, IDisposable
    Public Property AudioDeviceName As String = "" Implements IOutputAdapter.AudioDeviceName
    ''' <summary>
    ''' When set before Play, the decoded samples pass through a SampleAggregator that feeds this
    ''' analyser; PlayStream does not use it.
    ''' </summary>
    Public Property SpectrumAnalyser As csSpectrumAnalyser = Nothing


    ' --- Neue Member CSCore ---
    Private Property m_soundOut As CSCore.SoundOut.WasapiOut
    Private Property m_waveSource As CSCore.IWaveSource
    Private Property m_audioDevice As CSCore.CoreAudioAPI.MMDevice

    ''' <summary>
    ''' Serializes the playback tasks and Dispose, so only one of them builds or tears down
    ''' m_soundOut, m_waveSource and m_equalizer at a time.
    ''' </summary>
    Private Property m_lock As Object = New Object()
    ''' <summary>
    ''' Guards only the media info updates made by the metadata task, which never takes m_lock.
    ''' </summary>
    Private ReadOnly m_metadataLock As Object = New Object()
    ''' <summary>
    ''' Cancels the ICY reader task; each StartMetadataReader replaces it and StopMetadataReader
    ''' clears it.
    ''' </summary>
    Private m_metadataCts As CancellationTokenSource

    ''' <summary>
    ''' Percentage from 0 to 100, kept here so it survives teardown and is applied to every new
    ''' WasapiOut.
    ''' </summary>
    Private Property m_volume As Integer = 50
    Private Property m_mediaInfo As MediaInfo_
    ''' <summary>
    ''' Ten gains in dB, one per band, kept while no equalizer exists and pushed into each new one
    ''' by Play.
    ''' </summary>
    Private Property m_EqualizerGain As Single()
    Private Property m_equalizer As CSCore.Streams.Effects.Equalizer
    ''' <summary>
    ''' Swapped atomically by Play, PlayStream and StopPlayback; each queued task checks only the
    ''' token it captured.
    ''' </summary>
    Private Property m_playbackCts As New CancellationTokenSource


#Region "public properties"
    Public Property currentPosition As Double Implements IOutputAdapter.currentPosition
        Get
            Try
                If m_waveSource Is Nothing Then Return 0
                Return m_waveSource.GetPosition().TotalSeconds
            Catch ex As Exception
                storeException(ex, Nothing)
                Return 0
            End Try
        End Get
        Set(value As Double)
            Try
                If m_waveSource Is Nothing Then Return
                ' Seconds become a byte offset: with BytesPerSecond 176400, 10.5 s gives 1852200,
                ' then clamping to 0..Length puts out-of-range values at the start or end.
                Dim bytePos As Long = CLng(value * m_waveSource.WaveFormat.BytesPerSecond)
                bytePos = Math.Max(0, Math.Min(bytePos, m_waveSource.Length))
                m_waveSource.Position = bytePos
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property


    Public ReadOnly Property IsPlaying As Boolean Implements IOutputAdapter.IsPlaying
        Get
            ' Stays False while a Play task is still queued, because m_soundOut is only created
            ' inside that task.
            Return m_soundOut IsNot Nothing AndAlso
           m_soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing
        End Get
    End Property


    Public Property Volume As Integer Implements IOutputAdapter.Volume
        Get
            Return m_volume
        End Get
        Set(value As Integer)
            ' Clamped first, then scaled to the 0..1 range of WasapiOut; "/" is floating division
            ' in VB, so 37 becomes 0.37 and 150 becomes 1.0.
            m_volume = Math.Max(0, Math.Min(100, value))
            If m_soundOut IsNot Nothing Then m_soundOut.Volume = CSng(m_volume / 100)
        End Set
    End Property

    Public ReadOnly Property MediaInfo As MediaInfo_ Implements IOutputAdapter.MediaInfo
        Get
            Return m_mediaInfo
        End Get
    End Property


    Public Event PlaybackFinished As EventHandler Implements IOutputAdapter.PlaybackFinished
    Public Event MediaInfoChanged As EventHandler Implements IOutputAdapter.MediaInfoChanged

    Public Property EqualizerGain() As Single() Implements IOutputAdapter.EqualizerGain
        Get
            ' Reads the live filter gains when an equalizer exists, otherwise returns the stored
            ' values.
            m_EqualizerGain = getEqualizerBandGain() ' Aktuelle Werte zurückgeben
            Return m_EqualizerGain
        End Get
        Set(value As Single())
            Try

                ' Needs at least ten entries; a shorter or Nothing array throws, goes to
                ' storeException and leaves the old gains in place. Each band is clamped to ±20
                ' dB, so 25 becomes 20.
                Dim safeBands(9) As Single
                For i = 0 To 9
                    safeBands(i) = Math.Max(-20, Math.Min(20, value(i)))
                Next
                m_EqualizerGain = safeBands

                ' Without a running equalizer this only stores the gains; Play applies them when
                ' it builds the next chain.
                setEqualizerBandGain()
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

#End Region
#Region "public Methods"
    Public Sub New(audioDevice As CSCore.CoreAudioAPI.MMDevice)
        m_audioDevice = audioDevice
        ' Ten zeros give a flat equalizer until EqualizerGain is set.
        m_EqualizerGain = New Single(9) {}
    End Sub

    Private Sub setEqualizerBandGain()
        Try
            If m_equalizer IsNot Nothing Then
                For i As Integer = 0 To 9
                    m_equalizer.SampleFilters(i).AverageGainDB = m_EqualizerGain(i)
                Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Function getEqualizerBandGain() As Single()
        Try
            If m_equalizer IsNot Nothing Then
                ' Refreshes the stored gains from the filters, so a later Play reapplies what is
                ' actually in effect.
                m_EqualizerGain = Enumerable.Range(0, 10).Select(Function(i) CSng(m_equalizer.SampleFilters(i).AverageGainDB)).ToArray()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return m_EqualizerGain
    End Function

    Public Sub Play(ByVal filePath As String,
                     duration As Double,
                     positionSeconds As Double,
                     fadeIn As Boolean,
                     continueConversation As Boolean,
                     isVoiceBreak As Boolean) Implements IOutputAdapter.Play

        ' The tasks of Play, PlayStream and StopPlayback take m_lock in any order: each call
        ' cancels the token of the one before, whose task then does nothing.
        Dim localCts As CancellationTokenSource = Interlocked.Exchange(m_playbackCts, New CancellationTokenSource())
        localCts?.Cancel()
        Dim token = m_playbackCts.Token

        ' Work runs on the thread pool, so Play returns before anything is decoded; the new state
        ' appears only after the task takes m_lock.
        Task.Run(Sub()
                     Try
                         SyncLock m_lock
                             If token.IsCancellationRequested Then Return
                             ' Cleanup runs before the path checks, so an empty or missing path
                             ' still stops the current track and leaves nothing playing.
                             CleanupInternal()

                             If String.IsNullOrWhiteSpace(filePath) Then Return
                             If Not File.Exists(filePath) Then Return

                             m_mediaInfo = clsAudioPlayer.getMediaInfo(filePath)
                             ' ToSampleSource yields the sample source that Create10BandEqualizer
                             ' takes as input.
                             Dim source = CSCore.Codecs.CodecFactory.Instance.GetCodec(filePath).ToSampleSource()

                             Try
                                 ' If equalizer or analyser setup throws, the catch below plays
                                 ' the plain source, so that track loses EQ and spectrum but still
                                 ' plays.
                                 m_equalizer = CSCore.Streams.Effects.Equalizer.Create10BandEqualizer(source)

                                 ' Apply current EQ settings (filters exist already)
                                 setEqualizerBandGain()

                                 If Me.SpectrumAnalyser IsNot Nothing Then
                                     ' Sicherstellen, dass der neue Player unseren Analyzer kennt
                                     Me.SpectrumAnalyser.AttachSource(m_equalizer)
                                     Dim aggregator = New SampleAggregator(m_equalizer, Me.SpectrumAnalyser)
                                     m_waveSource = aggregator.ToWaveSource()
                                 Else
                                     m_waveSource = m_equalizer.ToWaveSource()
                                 End If

                             Catch
                                 ' Fallback ohne Equalizer
                                 m_waveSource = source.ToWaveSource()
                             End Try

                             ' Shared mode with event sync off and 100 ms latency; every track
                             ' gets a fresh instance.
                             m_soundOut = New CSCore.SoundOut.WasapiOut(
                                 False,
                                 CSCore.CoreAudioAPI.AudioClientShareMode.Shared,
                                 100)

                             Try
                                 If m_audioDevice IsNot Nothing Then
                                     m_soundOut.Device = m_audioDevice
                                 End If
                             Catch ex As Exception
                                 ' A device that can't be assigned is released and looked up again
                                 ' by AudioDeviceName; the new one is stored in m_audioDevice for
                                 ' the next Play and is not assigned to this WasapiOut.
                                 m_audioDevice.Dispose()
                                 m_audioDevice = clsAudioPlayer.getAudioDevice(Me.AudioDeviceName)
                             End Try

                             m_soundOut.Initialize(m_waveSource)

                             ' A failed seek is ignored, so the track then starts from the
                             ' beginning.
                             If positionSeconds > 0 Then
                                 Try
                                     m_waveSource.SetPosition(TimeSpan.FromSeconds(positionSeconds))
                                 Catch : End Try
                             End If

                             ' CleanupInternal unhooks this handler before stopping, so a
                             ' deliberate stop does not report PlaybackFinished.
                             AddHandler m_soundOut.Stopped, AddressOf OnPlaybackStopped
                             m_soundOut.Volume = If(fadeIn, 0, CSng(m_volume / 100))
                             m_soundOut.Play()

                             ' Fade-In mit Lock!
                             If fadeIn AndAlso m_volume > 0 Then
                                 Dim target = CSng(m_volume / 100)
                                 Dim step1 = CSng(m_volume / 100) / 10
                                 ' With volume 50 the target is 0.5 and the step 0.05, about
                                 ' eleven steps of 50 ms each. The m_volume > 0 check keeps the
                                 ' step from being zero, which would loop forever. The sleeps
                                 ' happen inside m_lock, so a following Stop or Play waits for the
                                 ' fade.
                                 For vol As Single = 0 To target Step step1
                                     m_soundOut.Volume = vol
                                     Thread.Sleep(50)
                                 Next
                             End If
                             ' Float steps may stop short of the target, so the exact volume is
                             ' set after the loop; without fade-in this repeats the volume set
                             ' before Play.
                             m_soundOut.Volume = CSng(m_volume / 100)
                         End SyncLock
                     Catch ex As Exception
                         storeException(ex, "LocalAudioAdapter.Play Fehler")
                     End Try
                 End Sub)
    End Sub

    Public Sub PlayStream(ByVal url As String) Implements IOutputAdapter.PlayStream
        Dim localCts As CancellationTokenSource = Interlocked.Exchange(m_playbackCts, New CancellationTokenSource())
        localCts?.Cancel()

        Dim token = m_playbackCts.Token

        Task.Run(Sub()
                     Try
                         SyncLock m_lock
                             If token.IsCancellationRequested Then Return
                             CleanupInternal()

                             ' A malformed URL throws here and the empty catch absorbs it, leaving
                             ' nothing playing after the cleanup above.
                             Dim uri = New Uri(url)
                             ' Stream audio skips the equalizer and spectrum chain that Play
                             ' builds.
                             m_waveSource = CSCore.Codecs.CodecFactory.Instance.GetCodec(uri).ToSampleSource().ToWaveSource()
                             m_soundOut = New CSCore.SoundOut.WasapiOut(False, CSCore.CoreAudioAPI.AudioClientShareMode.Shared, 100)
                             m_soundOut.Initialize(m_waveSource)
                             m_soundOut.Volume = CSng(m_volume / 100)
                             AddHandler m_soundOut.Stopped, AddressOf OnPlaybackStopped
                             m_soundOut.Play()

                             ' Starts empty; the metadata task fills it in later.
                             m_mediaInfo = New MediaInfo_()
                             StartMetadataReader(url)
                         End SyncLock
                     Catch ex As Exception
                     End Try
                 End Sub)
    End Sub


    Private Sub StartMetadataReader(streamUrl As String)
        ' Stops any previous reader, so only one task writes station data at a time.
        StopMetadataReader()

        m_metadataCts = New CancellationTokenSource()
        Dim token = m_metadataCts.Token

        Task.Run(Sub()
                     Try


                         ' A second HTTP connection to the same URL, separate from the one CSCore
                         ' decodes; its audio bytes are read only to reach the metadata blocks.
                         Dim req As HttpWebRequest = DirectCast(WebRequest.Create(streamUrl), HttpWebRequest)
                         req.UserAgent = "MyRadioPlayer/1.0"
                         ' Asks the server to interleave a metadata block after every icy-metaint
                         ' bytes of audio.
                         req.Headers.Add("Icy-MetaData", "1")
                         req.Timeout = 15000
                         req.ReadWriteTimeout = 15000

                         Using resp As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                             UpdateMediaInfo(Sub(info)
                                                 info.Station = resp.Headers("icy-name")
                                                 info.Genre = resp.Headers("icy-genre")
                                                 info.Url = resp.Headers("icy-url")
                                                 info.Description = resp.Headers("icy-description")
                                                 Dim br As Integer
                                                 If Integer.TryParse(resp.Headers("icy-br"), br) Then info.Bitrate = br
                                             End Sub)

                             Dim metaIntStr = resp.Headers("icy-metaint")
                             ' Without icy-metaint there is no inline metadata, so only the header
                             ' fields above are kept.
                             If String.IsNullOrWhiteSpace(metaIntStr) Then Return

                             Dim metaInt As Integer = Integer.Parse(metaIntStr)
                             Dim stream As Stream = resp.GetResponseStream()
                             Dim buffer(8191) As Byte
                             Dim bytesUntilMeta As Integer = metaInt
                             ' The token is checked only between reads; a blocked Read ends when
                             ' data arrives or when ReadWriteTimeout expires.
                             While Not token.IsCancellationRequested
                                 ' Reads never cross a metadata boundary: with metaInt 16000 it
                                 ' reads 8192 then 7808 bytes, then parses the block.
                                 Dim toRead As Integer = Math.Min(buffer.Length, bytesUntilMeta)
                                 Dim r = stream.Read(buffer, 0, toRead)
                                 If r <= 0 Then Exit While

                                 bytesUntilMeta -= r
                                 If bytesUntilMeta = 0 Then

                                     Dim title = ReadInlineStreamTitle(stream)
                                     If Not String.IsNullOrWhiteSpace(title) Then
                                         UpdateMediaInfo(Sub(info) info.Title = title)
                                     End If
                                     bytesUntilMeta = metaInt
                                 End If
                             End While
                         End Using
                     Catch ex As Exception
                     End Try
                 End Sub, token)
    End Sub


    Private Sub StopMetadataReader()
        If m_metadataCts IsNot Nothing Then
            m_metadataCts.Cancel()
            m_metadataCts.Dispose()
            m_metadataCts = Nothing
        End If
    End Sub


    ''' <summary>
    ''' The block starts with one length byte counted in 16-byte units, so 3 means 48 bytes follow.
    ''' A 0 (no metadata this time) or -1 (end of stream) returns Nothing; the caller treats
    ''' Nothing, "" and blanks alike.
    ''' </summary>
    Private Function ReadInlineStreamTitle(stream As Stream) As String
        Try

            Dim lenByte = stream.ReadByte()
            If lenByte <= 0 Then Return Nothing

            Dim metaLen = lenByte * 16
            Dim buf(metaLen - 1) As Byte
            Dim got = 0
            While got < metaLen
                Dim r = stream.Read(buf, got, metaLen - got)
                ' After a short read, only the bytes received are decoded.
                If r <= 0 Then Exit While
                got += r
            End While


            Dim meta = System.Text.Encoding.UTF8.GetString(buf, 0, got)
            ' Server liefern StreamTitle='...';StreamUrl='...';
            Dim match = Regex.Match(meta, "StreamTitle='(?<title>(?:[^']|'')*)'", RegexOptions.IgnoreCase)
            If Not match.Success Then Return Nothing
            Return match.Groups("title").Value.Replace("''", "'").Trim()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' Reached only after an exception; the caller treats "" like Nothing.
        Return ""
    End Function

    Private Sub UpdateMediaInfo(update As Action(Of MediaInfo_))
        ' The update and MediaInfoChanged both run on the metadata thread, inside this lock.
        SyncLock m_metadataLock
            update(m_mediaInfo)
            RaiseEvent MediaInfoChanged(Me, EventArgs.Empty)
        End SyncLock
    End Sub


    Public Sub StopPlayback(fadeOut As Boolean) Implements IOutputAdapter.StopPlayback
        Dim localCts As CancellationTokenSource = Interlocked.Exchange(m_playbackCts, New CancellationTokenSource())
        localCts?.Cancel()
        Dim token = m_playbackCts.Token

        Task.Run(Sub()
                     Try
                         SyncLock m_lock
                             If token.IsCancellationRequested Then Return


                             ' With no output there is nothing to fade or tear down, so cleanup is
                             ' skipped.
                             If m_soundOut Is Nothing Then Return

                             ' Fades only while playing and audible; the Volume > 0 check keeps
                             ' the negative step nonzero. From 0.5 it steps down by 0.05 every 50
                             ' ms, holding m_lock throughout.
                             If fadeOut AndAlso m_soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing AndAlso m_soundOut.Volume > 0 Then
                                 Dim start = m_soundOut.Volume
                                 For v As Single = start To 0 Step -start / 10
                                     m_soundOut.Volume = v
                                     Thread.Sleep(50)
                                 Next
                             End If

                             CleanupInternal()
                         End SyncLock
                     Catch ex As Exception
                     End Try
                 End Sub)
    End Sub


    Public Sub Pause() Implements IOutputAdapter.Pause
        ' Pause and Resume don't take m_lock and act on whatever output exists at the moment;
        ' during a queued Play that may be the old output or none.
        If m_soundOut IsNot Nothing AndAlso m_soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing Then
            m_soundOut.Pause()
        End If
    End Sub


    Public Sub [Resume]() Implements IOutputAdapter.[Resume]
        If m_soundOut IsNot Nothing AndAlso m_soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Paused Then
            m_soundOut.Play()
        End If
    End Sub

    Public Sub feedBackPlayState(ByVal state As Boolean) Implements IOutputAdapter.feedBackPlayState
    End Sub

    ''' <summary>
    ''' Handles the Stopped event of the current WasapiOut only, since teardown removes the handler
    ''' first.
    ''' </summary>
    Private Sub OnPlaybackStopped(sender As Object, e As CSCore.SoundOut.PlaybackStoppedEventArgs)
        ' The ended song's info goes out before PlaybackFinished starts the next song, not after its title.
        RaiseEvent MediaInfoChanged(Me, EventArgs.Empty)
        RaiseEvent PlaybackFinished(Me, EventArgs.Empty)
    End Sub


    Public Function getMediaInfo() As MediaInfo_ Implements IOutputAdapter.getMediaInfo
        Return m_mediaInfo
    End Function


    Public Function getTotalDuration() As Double Implements IOutputAdapter.getTotalDuration
        Try
            ' CleanupInternal always leaves a MediaInfo_ behind, so after the first teardown the
            ' duration comes from it; the wave source length is used only while m_mediaInfo is
            ' Nothing.
            If m_mediaInfo IsNot Nothing Then Return m_mediaInfo.Duration
            If m_waveSource IsNot Nothing Then Return m_waveSource.GetLength().TotalSeconds
            Return 0
        Catch ex As Exception
            storeException(ex, Nothing)
            Return 0
        End Try
    End Function


    Public Function getCurrentTime() As String Implements IOutputAdapter.getCurrentTime
        If m_waveSource Is Nothing Then Return "0:00:00"
        ' The h\:mm\:ss format shows 3725 seconds as 1:02:05.
        Return TimeSpan.FromSeconds(currentPosition).ToString("h\:mm\:ss")
    End Function


    Public Function getTotalTime() As String Implements IOutputAdapter.getTotalTime
        Return TimeSpan.FromSeconds(getTotalDuration()).ToString("h\:mm\:ss")
    End Function
#End Region

    ''' <summary>
    ''' Called under m_lock by every playback task and by Dispose; it stops the metadata reader
    ''' first, so the reader stops writing to the info being replaced.
    ''' </summary>
    Private Sub CleanupInternal()
        StopMetadataReader()
        Try
            If m_soundOut IsNot Nothing Then
                ' Unhooking before Stop keeps this teardown from raising PlaybackFinished.
                RemoveHandler m_soundOut.Stopped, AddressOf OnPlaybackStopped
                m_soundOut?.Stop()
                m_soundOut?.Dispose()
                m_equalizer?.Dispose()
            End If
        Catch
        Finally
            ' The fields are cleared in Finally even when Stop or Dispose throws, so the next
            ' track always starts from empty fields.
            m_soundOut = Nothing
            m_equalizer = Nothing
        End Try

        Try
            If m_waveSource IsNot Nothing Then m_waveSource.Dispose()
        Catch
        Finally
            m_waveSource = Nothing
        End Try

        ' An empty info rather than Nothing keeps MediaInfo and getMediaInfo non-null after any
        ' cleanup.
        m_mediaInfo = New MediaInfo_()
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose, IOutputAdapter.Dispose
        ' Takes m_lock, so teardown cannot interleave with a playback task that is running.
        SyncLock m_lock
            CleanupInternal()
        End SyncLock
    End Sub
End Class
