' Contract for an audio output back end: playing files or stream URLs, stopping with optional
' fade-out, pausing and resuming, volume, equalizer gain, device name, and position and duration
' queries, with events raised when playback finishes or media information changes.
Option Explicit On
Option Strict On
Option Infer On

Public Interface IOutputAdapter
    Event PlaybackFinished As EventHandler
    Event MediaInfoChanged As EventHandler

    Property Volume As Integer
    Property EqualizerGain As Single()
    Property currentPosition As Double
    ReadOnly Property IsPlaying As Boolean
    ReadOnly Property MediaInfo As MediaInfo_
    Property AudioDeviceName As String

    Sub Play(filePath As String, duration As Double, positionSeconds As Double, fadeIn As Boolean, continueConversation As Boolean, isVoiceBreak As Boolean)
    Sub PlayStream(url As String)
    Sub StopPlayback(fadeOut As Boolean)
    Sub Pause()
    Sub [Resume]()
    Sub feedBackPlayState(state As Boolean)

    Function getTotalDuration() As Double
    Function getCurrentTime() As String
    Function getTotalTime() As String
    Function getMediaInfo() As MediaInfo_

    ''' <summary>
    ''' Declared as a plain method, not inherited from IDisposable, so a variable of this interface
    ''' type cannot be used directly in a Using block.
    ''' </summary>
    Sub Dispose()
End Interface
