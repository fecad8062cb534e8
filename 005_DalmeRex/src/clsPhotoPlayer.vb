''' <summary>
''' Shows a playlist of photos on PhotoDevice, moving on at each position timer tick. Errors go to
''' storeException and are never thrown to the caller.
''' </summary>
Public Class clsPhotoPlayer
    Implements IDisposable

#Region "private variables"
    'private object to gain lock
    Private ReadOnly m_lock As Object = New Object()

    'internal list that holds the playlist
    Private Property m_playlist As List(Of clPhotoInfo)

    'current playlist index and photo
    Private Property m_currentIndex As Integer = -1

    'timer objects
    Private Property m_PositionTimer As Timer

    Private Property m_PauseTimer As Timer

    'playlist options
    Private Property m_randomPlay As Boolean = False
    Private Property m_loopPlay As Boolean = False

    'To track played photos when random playback is enabled
    Private Property m_playedIndices As HashSet(Of Integer)

    'To track playback order when random playback is enabled
    Private Property m_rnd As New Random()
#End Region

#Region "public properties"
    ''' <summary>
    ''' export currently used photo device at startup
    ''' </summary>
    Public Property PhotoDevice As PictureBox

#End Region

#Region "Events"
    ''' <summary>
    ''' notifies owner on photo change
    ''' </summary>
    ''' <param name="photo">photoinfo</param>
    Public Event PhotoChanged(photo As clPhotoInfo)

    ''' <summary>
    ''' notifies owner about playback stops and end of playlist reached
    ''' </summary>
    Public Event PlaybackFinished()

#End Region


#Region "Properties"
    ''' <summary>
    ''' Gets or sets if random play is enabled
    ''' </summary>
    ''' <param name="Value">true or false</param>
    ''' <returns>returns true or false</returns>
    Public Property RandomPlayEnabled() As Boolean

        Get
            Return m_randomPlay
        End Get

        Set(ByVal Value As Boolean)
            m_randomPlay = Value
            ' Toggling either way starts a fresh no-repeat cycle. This relies on m_playedIndices,
            ' which only the constructor creates.
            m_playedIndices.Clear()
        End Set

    End Property

    ''' <summary>
    ''' Gets or sets if loop play is enabled
    ''' </summary>
    ''' <param name="Value">true or false</param>
    ''' <returns>returns true or false</returns>
    Public Property LoopPlayEnabled() As Boolean
        Get
            Return m_loopPlay
        End Get
        Set(ByVal Value As Boolean)
            m_loopPlay = Value
        End Set

    End Property

    ''' <summary>
    ''' Gets if play is playing(timer is running)
    ''' </summary>
    ''' <returns>Returns true or false</returns>
    Public ReadOnly Property isPlaying() As Boolean
        Get
            ' Only the position timer counts here, so both Pause and StopPlayback make this False.
            Return m_PositionTimer.Enabled
        End Get
    End Property

#End Region


#Region "New"

    Public Sub New()
        PhotoDevice = Nothing
        Try
            'make sure that we clear any old songs
            m_playlist = New List(Of clPhotoInfo)
            m_playedIndices = New HashSet(Of Integer)

            ' Each photo stays up for 5000 ms, and every tick calls NextPhoto.
            m_PositionTimer = New Timer With {.Interval = 5000}
            AddHandler m_PositionTimer.Tick, AddressOf OnPositionTimer

            ' Once enabled, this fires after 30 seconds and only stops the position timer.
            m_PauseTimer = New Timer With {.Interval = 30000}
            AddHandler m_PauseTimer.Tick, AddressOf OnPauseTimer

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#End Region

#Region "Playlist Managemant"

    ''' <summary>
    ''' Sets playlist, jumps to first photo and starts playback if a photo is available.
    ''' </summary>
    ''' <param name="photos">List of photos</param>
    ''' <remarks>This will stop any running playback first.</remarks>
    Public Sub SetPlaylist(photos As List(Of clPhotoInfo))
        Try
            'clear any old playlist and stop playback
            StopPlayback()

            'make sure that we clear any old songs
            m_playedIndices.Clear()

            If photos IsNot Nothing Then
                ' The caller's list is kept by reference, so later changes to it change what the
                ' index points at.
                m_playlist = photos
            Else
                'make sure we dont get nothing passed into the device
                m_playlist = New List(Of clPhotoInfo)
            End If

            'reset index
            m_currentIndex = 0

            'Start playing if playlist initialized and not empty
            If m_playlist.Count > 0 Then
                'start the position timer
                m_PositionTimer.ReStart(5000)

                m_playedIndices.Add(m_currentIndex)
                Call Play(m_playlist.First)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Start playing the first photo in the current playlist.
    ''' </summary>
    Public Sub Play()
        Try
            'call public Play() function if initialized and a photo is available
            If m_playlist IsNot Nothing AndAlso m_playlist.Count > 0 Then
                'ensure device runs at default timer
                If m_PositionTimer Is Nothing Then
                    m_PositionTimer = New Timer
                End If

                'reset index
                m_currentIndex = 0
                'start the position timer
                m_PositionTimer.ReStart(5000)
                Call Play(m_playlist.First)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

#End Region

#Region "Playback Management "

    ''' <summary>
    ''' Public Play: Shows one photo on the photo device.
    ''' </summary>
    ''' <param name="photo">The clPhotoInfo of the photo to show.</param>
    Public Sub Play(photo As clPhotoInfo)
        ' Serialises photo loading between timer ticks and direct calls.
        SyncLock m_lock
            Try
                'not a valid file or url
                If String.IsNullOrWhiteSpace(photo.FilePath) Then
                    Return
                End If

                ' Without a device or a hosting form, nothing is shown and no event is raised.
                If PhotoDevice Is Nothing Then Return

                Dim form As Form = PhotoDevice.FindForm()

                If form Is Nothing Then Return

                ' The image loads on the calling thread, and GDI+ keeps the file open for as long
                ' as the image lives.
                Dim img As Image = Image.FromFile(photo.FilePath)

                ' BeginInvoke only queues the assignment, so PhotoChanged handlers may run before
                ' the new image is visible. It throws if the form has no handle yet.
                form.BeginInvoke(Sub()
                                     Dim oldImg As Image = PhotoDevice.BackgroundImage
                                     PhotoDevice.BackgroundImage = img
                                     If oldImg IsNot Nothing AndAlso oldImg IsNot img Then oldImg.Dispose()
                                 End Sub)

                'raise event
                RaiseEvent PhotoChanged(photo)

            Catch ex As Exception
                storeException(ex, Nothing)

            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Public Pause: Pauses playback using timer stop
    ''' </summary>
    Public Sub Pause()

        SyncLock m_lock

            Try

                If m_PositionTimer IsNot Nothing Then
                    ' Only the timer stops; the index and the shown photo stay, and Resume then
                    ' waits a full interval before the next photo.
                    m_PositionTimer.Stop()
                End If

            Catch ex As Exception
                storeException(ex, Nothing)

            End Try

        End SyncLock
    End Sub

    ''' <summary>
    ''' Public Resume: resumes playback using timer start
    ''' </summary>
    Public Sub [Resume]()
        Try

            If m_PositionTimer IsNot Nothing Then
                m_PositionTimer.Start()
            End If

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Public Next: Plays the next photo in the list. Stops playback if nothing is left to play.
    ''' </summary>
    Public Sub NextPhoto()
        Try
            If m_playlist Is Nothing OrElse m_playlist.Count = 0 Then
                ' Handle playlist empty state
                RaiseEvent PlaybackFinished()
                Return
            End If

            If m_randomPlay Then
                ' Generate random index if random play is enabled
                ' Populate list of unplayed indices
                Dim unplayedIndices As List(Of Integer) = Enumerable.Range(0, m_playlist.Count).
                Where(Function(i) Not m_playedIndices.Contains(i)).ToList()

                ' If all indices have been played, start over when looping, otherwise stop
                If unplayedIndices.Count = 0 Then
                    m_playedIndices.Clear()
                    If Not m_loopPlay Then
                        StopPlayback()
                        RaiseEvent PlaybackFinished()
                        Return
                    End If
                    unplayedIndices = Enumerable.Range(0, m_playlist.Count).ToList()
                End If

                'Get a random index from the unplayed indices
                m_currentIndex = unplayedIndices(m_rnd.Next(unplayedIndices.Count))
                m_playedIndices.Add(m_currentIndex)

            Else
                ' Increment index if random play is disabled
                m_currentIndex += 1

                ' Check if end of playlist is reached
                If m_currentIndex >= m_playlist.Count Then
                    ' Reset index if loop play is enabled
                    If m_loopPlay Then
                        m_currentIndex = 0
                    Else
                        ' Stop playback if end of playlist is reached
                        StopPlayback()
                        RaiseEvent PlaybackFinished()
                        Return
                    End If
                End If
            End If

            ' Play the next photo
            Play(m_playlist(m_currentIndex))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Public Previous: Plays the previous photo in the list. Unlike NextPhoto, playback will not stop.
    ''' </summary>
    Public Sub PreviousPhoto()
        Try
            ' m_playlist is never Nothing once the constructor has run, since SetPlaylist replaces
            ' Nothing with an empty list.
            If m_playlist.Count = 0 Then
                Return ' Exit if playlist is empty
            End If

            ' Adjust the index based on loopPlay setting
            If m_loopPlay AndAlso m_currentIndex = 0 Then
                ' If at the beginning and looping, go to the end
                m_currentIndex = m_playlist.Count - 1
            Else
                ' Decrement index, ensuring it doesn't go below 0
                m_currentIndex = Math.Max(0, m_currentIndex - 1)
            End If

            ' Play the previous photo
            Play(m_playlist(m_currentIndex))
        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The playlist and index are kept, so Resume continues from the same photo.
    ''' </summary>
    Public Sub StopPlayback(Optional fadeOut As Boolean = False)
        Try

            If m_PositionTimer IsNot Nothing Then
                m_PositionTimer.Stop()
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Photo playeing timers "
    Private Sub OnPositionTimer(sender As Object, e As EventArgs)
        NextPhoto()
    End Sub

    Private Sub OnPauseTimer(sender As Object, e As EventArgs)
        StopPlayback()
    End Sub
#End Region

#Region "Dispose call to avoid timers to be further executed"
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Stopping both timers first keeps a late tick from calling NextPhoto during disposal.
            m_PositionTimer.Stop()
            m_PauseTimer.Stop()
            m_PositionTimer.Dispose()
            m_PauseTimer.Dispose()
        Finally
        End Try

    End Sub

#End Region

End Class
