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
        If Not PortGiven(args, "usage: GoogleTokenStub.exe <port> [--ip 127.0.0.1]") Then Return 2
        Dim server As New TokenServer With {.Port = CInt(args(0))}
        If Not ReadOptions(args, Function(name, value)
                                     If name <> "--ip" Then Return False
                                     server.IP = value
                                     Return True
                                 End Function) Then Return 2
        server.Start()
        Console.WriteLine($"ready {server.TokenUri} (certificate, OpenSSL hash {server.CertificateHash}:)")
        Console.Write(server.CertificatePem)

        WaitForQuit()
        server.Stop()
        Return 0
    End Function
End Module
