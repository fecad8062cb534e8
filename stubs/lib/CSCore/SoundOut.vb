' Stand-in for CSCore.SoundOut (WASAPI sound output, not served here). The sound card is a device:
' WasapiOut plays nothing audible, it consumes the initialized wave source at real-time speed (so
' position, pause and the end of a track behave as with a sound card) and raises Stopped at the end
' or on Stop.
Imports System.Threading
Imports CSCore.CoreAudioAPI

Namespace CSCore.SoundOut

    Public Enum PlaybackState
        Stopped = 0
        Playing = 1
        Paused = 2
    End Enum

    Public Class PlaybackStoppedEventArgs
        Inherits EventArgs
    End Class

    Public Class WasapiOut
        Implements IDisposable

        Private ReadOnly m_lock As New Object
        Private ReadOnly m_latencyMs As Integer
        Private ReadOnly m_clock As New Diagnostics.Stopwatch
        Private m_source As IWaveSource
        Private m_state As PlaybackState = PlaybackState.Stopped
        Private m_thread As Thread

        Public Property Device As MMDevice
        Public Property Volume As Single = 1.0F

        Public Event Stopped As EventHandler(Of PlaybackStoppedEventArgs)

        Public Sub New(eventSync As Boolean, shareMode As AudioClientShareMode, latency As Integer)
            m_latencyMs = latency
        End Sub

        Public ReadOnly Property PlaybackState As PlaybackState
            Get
                Return m_state
            End Get
        End Property

        Public Sub Initialize(source As IWaveSource)
            If source Is Nothing Then Throw New ArgumentNullException(NameOf(source))
            SyncLock m_lock
                If m_state <> PlaybackState.Stopped Then Throw New InvalidOperationException("WasapiOut: stop before Initialize.")
                m_source = source
            End SyncLock
        End Sub

        Public Sub Play()
            SyncLock m_lock
                If m_source Is Nothing Then Throw New InvalidOperationException("WasapiOut: not initialized.")
                If m_state = PlaybackState.Playing Then Return
                If m_state = PlaybackState.Stopped Then
                    m_clock.Reset()
                    m_thread = New Thread(AddressOf PlaybackLoop) With {.IsBackground = True, .Name = "WasapiOut stand-in"}
                    m_state = PlaybackState.Playing
                    m_thread.Start(m_source)
                Else
                    m_state = PlaybackState.Playing
                End If
                m_clock.Start()
            End SyncLock
        End Sub

        Public Sub Pause()
            SyncLock m_lock
                If m_state <> PlaybackState.Playing Then Return
                m_state = PlaybackState.Paused
                m_clock.Stop()
            End SyncLock
        End Sub

        Public Sub [Stop]()
            If SetStopped() Then RaiseEvent Stopped(Me, New PlaybackStoppedEventArgs())
        End Sub

        ''' <summary>True when this call ended the playback (so Stopped is raised once).</summary>
        Private Function SetStopped(Optional ownerThread As Thread = Nothing) As Boolean
            SyncLock m_lock
                If m_state = PlaybackState.Stopped Then Return False
                If ownerThread IsNot Nothing AndAlso m_thread IsNot ownerThread Then Return False
                m_state = PlaybackState.Stopped
                m_clock.Stop()
                m_thread = Nothing
                Return True
            End SyncLock
        End Function

        ''' <summary>Reads the source as fast as a sound card would play it, plus the latency.</summary>
        Private Sub PlaybackLoop(state As Object)
            Dim source = DirectCast(state, IWaveSource)
            Dim me_thread = Thread.CurrentThread
            Try
                Dim bytesPerSecond = source.WaveFormat.BytesPerSecond
                Dim block = Math.Max(source.WaveFormat.BlockAlign, (bytesPerSecond \ 20) - (bytesPerSecond \ 20) Mod source.WaveFormat.BlockAlign)
                Dim buffer(block - 1) As Byte
                Dim consumed As Long = 0
                Do
                    If m_thread IsNot me_thread Then Return
                    If m_state <> PlaybackState.Playing Then
                        Thread.Sleep(10)
                        Continue Do
                    End If
                    Dim due = (m_clock.Elapsed.TotalMilliseconds + m_latencyMs) * bytesPerSecond / 1000
                    If consumed >= due Then
                        Thread.Sleep(5)
                        Continue Do
                    End If
                    Dim n = source.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    consumed += n
                Loop
                ' End of the source: wait until the last block has "played".
                While m_thread Is me_thread AndAlso m_clock.Elapsed.TotalMilliseconds * bytesPerSecond / 1000 < consumed
                    Thread.Sleep(5)
                End While
            Catch ex As Exception
                ' A source disposed while it is read ends the playback.
            End Try
            If SetStopped(me_thread) Then RaiseEvent Stopped(Me, New PlaybackStoppedEventArgs())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
            m_source = Nothing
        End Sub
    End Class

End Namespace
