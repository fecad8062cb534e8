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
        If args.Length = 0 OrElse Not IsNumeric(args(0)) Then
            Console.Error.WriteLine("usage: AiStub.exe <port> [--ip 127.0.0.1] [--key <api key>] [--ollama-port 11434]")
            Return 2
        End If
        Dim server As New AiServer With {.Port = CInt(args(0))}
        Dim i As Integer = 1
        While i < args.Length - 1
            Dim value As String = args(i + 1)
            Select Case args(i).ToLower
                Case "--ip"
                    server.IP = value
                Case "--key"
                    server.ApiKey = value
                Case "--ollama-port"
                    server.OllamaPort = CInt(value)
                Case Else
                    Console.Error.WriteLine($"unknown argument {args(i)}")
                    Return 2
            End Select
            i += 2
        End While
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/")

        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                ' No console (started detached): keep running until killed.
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End If
            If line.Trim.ToLower = "quit" Then Exit Do
        Loop
        server.Stop()
        Return 0
    End Function
End Module
