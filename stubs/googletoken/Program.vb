' Stand-in for Google's OAuth 2.0 token server (https://oauth2.googleapis.com/token), the token_uri of a
' service-account file, which DalmeRex's clsGoogleAuth (ValidateGoogleAuthFile with a token request,
' GenerateJWT behind the device server's GET /getgoogleaccesstoken) posts its signed JWT to. It serves
' https on loopback with a self-signed certificate it makes at start; the caller must trust it (Mono's
' HttpClient checks only the trust store: put the PEM printed at start into
' ~/.config/.mono/new-certs/Trust/<hash>.0).
' Write the service-account file's token_uri as https://127.0.0.1:<port>/token.
'
'   GoogleTokenStub.exe <port> [--ip 127.0.0.1]
' The program runs until its standard input ends or reads "quit".
Module Program

    Function Main(args As String()) As Integer
        If args.Length = 0 OrElse Not IsNumeric(args(0)) Then
            Console.Error.WriteLine("usage: GoogleTokenStub.exe <port> [--ip 127.0.0.1]")
            Return 2
        End If
        Dim server As New TokenServer With {.Port = CInt(args(0))}
        Dim i As Integer = 1
        While i < args.Length - 1
            Dim value As String = args(i + 1)
            Select Case args(i).ToLower
                Case "--ip"
                    server.IP = value
                Case Else
                    Console.Error.WriteLine($"unknown argument {args(i)}")
                    Return 2
            End Select
            i += 2
        End While
        server.Start()
        Console.WriteLine($"ready {server.TokenUri} (certificate, OpenSSL hash {server.CertificateHash}:)")
        Console.Write(server.CertificatePem)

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
