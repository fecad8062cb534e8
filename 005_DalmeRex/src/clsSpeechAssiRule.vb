''' <summary>
''' A user rule of the assistant (frmEditAssiRule, rule tree of frmSpeech). When one of the phrases
''' in UserQuery is heard from SourceName ("alle" = every device), the rule switches its actor, runs
''' its macro and answers with VoiceMessage. The list modSpeechAnalyser.SpeechAssiRules is stored as
''' JSON in SpeechAssiRules.json (modAssistant.SaveSpeechAssiRules).
''' </summary>
Public Class clsSpeechAssiRule
    Public Property Name As String
    ''' <summary>
    ''' The phrases, one per line of the edit dialog. Starts empty so the dialog can join it.
    ''' </summary>
    Public Property UserQuery As String() = {}
    Public Property SourceName As String

    Public Property isAktor As Boolean
    Public Property AktorName As String
    Public Property AktorState As Boolean

    Public Property isMacro As Boolean
    Public Property MacroName As String

    Public Property isVoiceMessage As Boolean
    ''' <summary>
    ''' Spoken answer; may hold the special strings of clsAudioTools (%Time%, %Aktor(name)% …).
    ''' </summary>
    Public Property VoiceMessage As String
End Class
