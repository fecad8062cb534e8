' Stand-in for Google's OAuth 2.0 token server (service-account flow): POST /token with
' grant_type=urn:ietf:params:oauth:grant-type:jwt-bearer&assertion=<JWT> over https. The JWT must have
' three parts and aud = this token URL. The answer is {access_token, expires_in, token_type}, the token made from the assertion;
' a refused request gets 400 {error, error_description} as Google sends it.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Org.BouncyCastle.Asn1
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Math
Imports Org.BouncyCastle.OpenSsl
Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509

Public Class TokenServer
    Public Property IP As String = "127.0.0.1"
    Public Property Port As Integer = 8443
    ''' <summary>The self-signed server certificate made by Start.</summary>
    Public ReadOnly Property Certificate As X509Certificate2
    ''' <summary>The certificate in PEM.</summary>
    Public ReadOnly Property CertificatePem As String
    ''' <summary>
    ''' OpenSSL's subject hash of the certificate ("openssl x509 -hash"): a trust directory in OpenSSL's
    ''' layout (Mono's is ~/.config/.mono/new-certs/Trust) holds it as "&lt;hash&gt;.0".
    ''' </summary>
    Public ReadOnly Property CertificateHash As String
    ''' <summary>The access tokens handed out, newest last.</summary>
    Public ReadOnly Property Tokens As New List(Of String)

    Public ReadOnly Property TokenUri As String
        Get
            Return $"https://{IP}:{Port}/token"
        End Get
    End Property

    Private m_Listener As TcpListener

    Public Sub Start()
        _Certificate = makeCertificate()
        m_Listener = New TcpListener(IPAddress.Parse(IP), Port)
        m_Listener.Start()
        m_Listener.BeginAcceptTcpClient(AddressOf onAccept, Nothing)
    End Sub

    Public Sub [Stop]()
        Try
            m_Listener.Stop()
        Catch
        End Try
    End Sub

    Private Function makeCertificate() As X509Certificate2
        Dim random As New SecureRandom
        Dim gen As New RsaKeyPairGenerator
        gen.Init(New KeyGenerationParameters(random, 2048))
        Dim keys = gen.GenerateKeyPair()
        Dim name As New X509Name($"CN={IP}")
        Dim cg As New X509V3CertificateGenerator
        cg.SetSerialNumber(BigInteger.ValueOf(Date.UtcNow.Ticks))
        cg.SetIssuerDN(name)
        cg.SetSubjectDN(name)
        cg.SetNotBefore(Date.UtcNow.AddDays(-1))
        cg.SetNotAfter(Date.UtcNow.AddDays(30))
        cg.SetPublicKey(keys.Public)
        cg.AddExtension(X509Extensions.SubjectAlternativeName, False, New GeneralNames(New GeneralName(GeneralName.IPAddress, IP)))
        Dim cert = cg.Generate(New Asn1SignatureFactory("SHA256WITHRSA", keys.Private, random))
        Dim pem As New StringWriter
        Dim w As New PemWriter(pem)
        w.WriteObject(cert)
        w.Writer.Flush()
        _CertificatePem = pem.ToString
        ' OpenSSL hashes the canonical subject: its RDN sets, values as lower-case UTF8String
        Dim canon = New DerSet(New DerSequence(X509Name.CN, New DerUtf8String(IP.ToLowerInvariant))).GetEncoded()
        _CertificateHash = BitConverter.ToUInt32(SHA1.Create().ComputeHash(canon), 0).ToString("x8")

        Dim store = New Pkcs12StoreBuilder().Build()
        store.SetKeyEntry("token", New AsymmetricKeyEntry(keys.Private), {New X509CertificateEntry(cert)})
        Using ms As New MemoryStream
            store.Save(ms, "token".ToCharArray, random)
            Return New X509Certificate2(ms.ToArray, "token", X509KeyStorageFlags.Exportable)
        End Using
    End Function

    Private Sub onAccept(ar As IAsyncResult)
        Dim client As TcpClient
        Try
            client = m_Listener.EndAcceptTcpClient(ar)
        Catch
            Exit Sub ' stopped
        End Try
        Try
            m_Listener.BeginAcceptTcpClient(AddressOf onAccept, Nothing)
        Catch
        End Try
        Task.Run(Sub() serve(client))
    End Sub

    Private Sub serve(client As TcpClient)
        Try
            Using client
                Using ssl As New SslStream(client.GetStream(), False)
                    ' Only TLS 1.2 is offered, whereas Google's token endpoint also negotiates TLS
                    ' 1.3.
                    ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12, False)
                    ' request line and headers
                    Dim head As New StringBuilder
                    Do Until head.ToString.EndsWith(vbCrLf & vbCrLf)
                        Dim b = ssl.ReadByte()
                        If b < 0 Then Exit Sub
                        head.Append(ChrW(b))
                    Loop
                    Dim lines = head.ToString.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim headers = lines.Skip(1).Where(Function(l) l.Contains(":")).ToDictionary(Function(l) l.Substring(0, l.IndexOf(":"c)).Trim.ToLower, Function(l) l.Substring(l.IndexOf(":"c) + 1).Trim)
                    If headers.ContainsKey("expect") Then send(ssl, "100 Continue", Nothing)
                    ' The body is read only by its Content-Length. A chunked body therefore reads
                    ' as empty and is refused for a missing grant_type, whereas Google's server
                    ' accepts chunked HTTP/1.1 request bodies.
                    Dim body(If(headers.ContainsKey("content-length"), CInt(headers("content-length")), 0) - 1) As Byte
                    Dim got As Integer = 0
                    While got < body.Length
                        Dim n = ssl.Read(body, got, body.Length - got)
                        If n <= 0 Then Exit While
                        got += n
                    End While

                    Dim request = lines(0).Split(" "c)
                    If request(0) <> "POST" OrElse request(1).Split("?"c)(0) <> "/token" Then
                        send(ssl, "404 Not Found", New JObject From {{"error", "not_found"}})
                    Else
                        Dim form = Encoding.UTF8.GetString(body).Split("&"c).Where(Function(p) p.Contains("=")).ToDictionary(Function(p) WebUtility.UrlDecode(p.Split("="c)(0)), Function(p) WebUtility.UrlDecode(p.Substring(p.IndexOf("="c) + 1)))
                        Dim refused As String = check(form)
                        If refused <> "" Then
                            send(ssl, "400 Bad Request", New JObject From {{"error", "invalid_grant"}, {"error_description", refused}})
                        Else
                            Dim token = "ya29." & base64Url(SHA256.Create().ComputeHash(Encoding.ASCII.GetBytes(form("assertion"))))
                            SyncLock Tokens
                                Tokens.Add(token)
                            End SyncLock
                            send(ssl, "200 OK", New JObject From {{"access_token", token}, {"expires_in", 3599}, {"token_type", "Bearer"}})
                        End If
                    End If
                End Using
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("token stand-in: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Returns why the request is refused, "" when it is taken.</summary>
    Private Function check(form As Dictionary(Of String, String)) As String
        ' Only grant_type, the three JWT parts and aud are checked here. The signature, iss,
        ' scope, exp and iat are not. Google refuses a JWT that is not signed with the service
        ' account's key, or whose iat and exp are not a short window around its own clock.
        If Not form.ContainsKey("grant_type") OrElse form("grant_type") <> "urn:ietf:params:oauth:grant-type:jwt-bearer" Then Return "Invalid grant_type."
        If Not form.ContainsKey("assertion") Then Return "Missing assertion."
        Dim parts = form("assertion").Split("."c)
        If parts.Length <> 3 Then Return "Invalid JWT: not three parts."
        Dim payload As JObject
        Try
            payload = JObject.Parse(Encoding.UTF8.GetString(fromBase64Url(parts(1))))
        Catch ex As Exception
            Return "Invalid JWT: " & ex.Message
        End Try
        If CStr(payload("aud")) <> TokenUri Then Return "Invalid JWT: aud is not the token URL."
        Return ""
    End Function

    Private Shared Sub send(s As Stream, status As String, json As JObject)
        Dim data As Byte() = If(json Is Nothing, {}, Encoding.UTF8.GetBytes(json.ToString(Formatting.None)))
        Dim head = $"HTTP/1.1 {status}" & vbCrLf
        ' Each connection carries one request and is closed after the answer, whereas Google's
        ' server keeps HTTP/1.1 connections open for further requests.
        If json IsNot Nothing Then head &= $"Content-Type: application/json; charset=utf-8{vbCrLf}Content-Length: {data.Length}{vbCrLf}Connection: close{vbCrLf}"
        Dim headBytes = Encoding.ASCII.GetBytes(head & vbCrLf)
        s.Write(headBytes, 0, headBytes.Length)
        s.Write(data, 0, data.Length)
        s.Flush()
    End Sub

    Private Shared Function base64Url(data As Byte()) As String
        Return Convert.ToBase64String(data).Replace("+", "-").Replace("/", "_").TrimEnd("="c)
    End Function

    Private Shared Function fromBase64Url(s As String) As Byte()
        s = s.Replace("-", "+").Replace("_", "/")
        Return Convert.FromBase64String(s.PadRight(s.Length + (4 - s.Length Mod 4) Mod 4, "="c))
    End Function
End Class
