' Stand-in for the AI chat services DalmeRex's assistant (modAssistant: ChatGPTProvider, GeminiProvider,
' ClaudeProvider, OllamaProvider) calls, all on one loopback port. Point the program at it through the
' registry (HKCU\Software\DalmeRex\System\Assistant):
'   OpenAIServer=http://127.0.0.1:<port>  GeminiServer=http://127.0.0.1:<port>  ClaudeServer=http://127.0.0.1:<port>
'   OllamaServer=127.0.0.1   (the program adds Ollama's fixed port 11434 itself: start with --ollama-port 11434)
'
'   AiStub.exe <port> [--ip 127.0.0.1] [--key <api key>] [--ollama-port 11434]
'
' --key: the one API key taken by OpenAI, Gemini and Claude (default: any key that is not empty and
' not "invalid"); Ollama takes none. The program runs until its standard input ends or reads "quit".
Module Program

    Function Main(args As String()) As Integer
        If Not PortGiven(args, "usage: AiStub.exe <port> [--ip 127.0.0.1] [--key <api key>] [--ollama-port 11434]") Then Return 2
        Dim server As New AiServer With {.Port = CInt(args(0))}
        If Not ReadOptions(args, Function(name, value)
                                     Select Case name
                                         Case "--ip"
                                             server.IP = value
                                         Case "--key"
                                             server.ApiKey = value
                                         Case "--ollama-port"
                                             server.OllamaPort = CInt(value)
                                         Case Else
                                             Return False
                                     End Select
                                     Return True
                                 End Function) Then Return 2
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/")

        WaitForQuit()
        server.Stop()
        Return 0
    End Function
End Module
