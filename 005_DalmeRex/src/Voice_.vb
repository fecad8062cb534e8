''' <summary>
''' Holds voice settings and state (address, transcript, history, timeouts, noise threshold and
''' flags); Transcript and History start as Nothing, while Url starts empty.
''' </summary>
Public Class Voice_
    Public Property Url As String = ""
    Public Property Transcript As String
    Public Property History As String()
    Public Property State As eVoice_State
    Public Property Timeout As Integer
    Public Property TimeoutSilence As Integer
    Public Property NoiseThreshold As Integer
    Public Property ContinueConversation As Boolean
    Public Property AudioDevice As Boolean
    Public Property ShownVoiceAnimation As Boolean = True
End Class
