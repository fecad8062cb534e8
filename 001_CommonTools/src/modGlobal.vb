''' <summary>
''' Shared ports, protocols and messages of DalmeRex (005), the DebugTool (002) and the SpeechServer (006).
''' </summary>
Public Module modGlobal

    ' DalmeRex device server (controller boards, microphones, X10 receiver)
    Public Property WifiProtocol As String = "http"
    Public Property WifiPort As Integer = 8081
    ' DalmeRex web interface
    Public Property WebProtocol As String = "http"
    Public Property WebPort As Integer = 8080
    ' SpeechServer: microphone audio (UDP) and its sound-file server (HTTP)
    Public Property UDPPort As Integer = 8082
    Public Property HTTPProtocol As String = "http"
    Public Property HTTPPort As Integer = 8083
    ' host part of the HttpListener prefixes
    Public Property Prefix As String = "+"

    Public Const RegPath As String = "Software\DalmeRex"

    Public Enum eMicStatus
        Idle
        StartWakeWord
        StartSTT
        StartChatGPT
        StartSpeaker
        Sleeping
    End Enum

    Public Enum eSpeechRecognizer
        Vosk
        Google
    End Enum

    Public Enum eSpeechServerEvent
        AnalyseText
        WakeWordDetect
        Transcription
        RunTranscription
        StopSpeaker
    End Enum

    ''' <summary>What the SpeechServer posts to the DalmeRex device server.</summary>
    Public Class clsSpeechServerMessage
        Public Property Device As String = "SMMicrophone"
        Public Property Host As String
        Public Property evtName As eSpeechServerEvent
        Public Property evtState As Boolean
        Public Property evtText As String
        Public Property SpeechRecognizer As eSpeechRecognizer
    End Class

    ''' <summary>DalmeRex's answer to AnalyseText.</summary>
    Public Class clsSpeechTextPhrase
        Public Property isLocalCmd As Boolean
        Public Property response As String
    End Class

End Module
