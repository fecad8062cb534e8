Imports System.Net.Http
Imports System.Text
Imports DalmeRex
Imports Newtonsoft.Json

''' <summary>
''' The DalmeRex side of the SpeechServer: the SpeechServer posts its messages to the device server; a
''' question (AnalyseText) is answered with the assistant's phrase.
''' </summary>
Public Class MicrophoneTests
    Implements IDisposable

    Private ReadOnly m_OldPort As Integer = CommonTools.modGlobal.WifiPort
    Private ReadOnly m_OldPrefix As String = CommonTools.modGlobal.Prefix

    Public Sub New()
        CommonTools.modGlobal.WifiPort = CoreTests.freePort()
        CommonTools.modGlobal.Prefix = "127.0.0.1"
        WifiServerStart()
        ' the server's task opens the port a moment later (asked twice a second, as StartTests does)
        WaitFor(Function() StartTests.PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/status"), 10000, 500)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        WifiServerStop()
        SpeechAssiRules.Clear()
        SpeechUserRules = False
        CommonTools.modGlobal.WifiPort = m_OldPort
        CommonTools.modGlobal.Prefix = m_OldPrefix
    End Sub

    <Fact>
    Public Sub Question_from_the_speech_server_gets_the_assistants_answer()
        SpeechUserRules = True
        SpeechAssiRules.Add(New clsSpeechAssiRule With {.Name = "Gruss", .UserQuery = {"Guten Morgen"}, .SourceName = "alle",
                                                         .isVoiceMessage = True, .VoiceMessage = "Hallo zurück"})
        Dim msg As New CommonTools.modGlobal.clsSpeechServerMessage With {.Host = "127.0.0.1", .evtName = CommonTools.modGlobal.eSpeechServerEvent.AnalyseText, .evtText = "Guten Morgen"}
        Using client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(30)}
            Dim url = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"
            Dim json As String = Task.Run(Function() client.PostAsync(url, New StringContent(JsonConvert.SerializeObject(msg), Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result).Result
            Dim phrase = JsonConvert.DeserializeObject(Of CommonTools.modGlobal.clsSpeechTextPhrase)(json)
            Assert.True(phrase.isLocalCmd)
            Assert.Contains("Hallo zurück", phrase.response)
        End Using
    End Sub

End Class
