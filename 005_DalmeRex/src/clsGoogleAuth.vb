' Builds a service-account JWT signed with RS256 from a JSON credential file and exchanges it at
' that file's token URI for an OAuth 2.0 access token, caching the result in the shared
' GoogleAccessToken. GenerateJWT reuses the cached token while more than 60 seconds of it remain.
' Otherwise it reads GoogleAuthFile, signs header.payload with a key produced by LoadPrivateKey
' and ConvertPrivateKey, and posts a JWT-bearer grant. ValidateGoogleAuthFile checks a candidate
' file step by step and can optionally run the same signing and token request as a live test. It
' reports a flag with a German message instead of throwing.
Imports System.IO
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Parameters
Imports Org.BouncyCastle.OpenSsl

Public Class clsGoogleAuth

    ''' <summary>
    ''' Lifetime in seconds requested for the JWT exp claim: 3600 is one hour after iat.
    ''' </summary>
    Private Const GoogleTokenLifeTime As Integer = 3600

    ''' <summary>
    ''' Returns the cached token or a freshly fetched one. On any failure it stores the exception
    ''' and returns a new, empty clsGoogleAccessToken, so callers must check the token before use.
    ''' </summary>
    Friend Shared Function GenerateJWT() As modWifiServer.clsGoogleAccessToken
        Try
            Dim now = DateTimeOffset.UtcNow
            Dim iat As Long = now.ToUnixTimeSeconds

            If GoogleAccessToken IsNot Nothing Then
                If Not GoogleAccessToken.token = "" Then
                    ' Remaining validity is recomputed from the absolute expireAt on each call.
                    ' For example, expireAt 1000 and iat 950 give 50, which is not above 60, so a
                    ' new token is fetched.
                    GoogleAccessToken.expires = CInt(GoogleAccessToken.expireAt - iat)
                    If GoogleAccessToken.expires > 60 Then
                        Return GoogleAccessToken
                    End If
                End If
            End If

            Dim json As String = File.ReadAllText(GoogleAuthFile)
            ' A credential file without client_email, token_uri or private_key makes the indexer
            ' throw, and the outer Catch turns that into the empty-token result.
            Dim sa = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(json)

            Dim header = New With {.alg = "RS256", .typ = "JWT"}
            ' exp and iat are both derived from the same instant, so exp is always iat + 3600.
            Dim payload = New With {.iss = sa("client_email"), .scope = "https://www.googleapis.com/auth/cloud-platform", .aud = sa("token_uri"), .exp = now.ToUnixTimeSeconds + GoogleTokenLifeTime, .iat = now.ToUnixTimeSeconds()}

            ' Base64-URL-Codierung
            Dim encodedHeader As String = Base64UrlEncode(JsonConvert.SerializeObject(header))
            Dim encodedPayload As String = Base64UrlEncode(JsonConvert.SerializeObject(payload))
            ' The signature covers exactly this header.payload string, so its encoding must not
            ' change after this point.
            Dim unsignedToken As String = $"{encodedHeader}.{encodedPayload}"

            ' Signieren mit RS256
            Dim privateKeyPem = sa("private_key")
            Dim rsa As RSACryptoServiceProvider = LoadPrivateKey(privateKeyPem)

            ' Signing with the SHA256 OID on RSACryptoServiceProvider produces a PKCS#1 v1.5
            ' signature, which is the form RS256 uses.
            Dim signatureBytes() As Byte = rsa.SignData(Encoding.UTF8.GetBytes(unsignedToken), CryptoConfig.MapNameToOID("SHA256"))
            rsa.Dispose()
            Dim encodedSignature As String = Base64UrlEncode(signatureBytes)

            Dim jwt As String = $"{unsignedToken}.{encodedSignature}"

            ' Hole ein OAuth 2.0 Zugriffstoken
            Dim params As New Dictionary(Of String, String) From {
                {"grant_type", "urn:ietf:params:oauth:grant-type:jwt-bearer"},
                {"assertion", jwt}
            }

            Using client As New HttpClient()
                ' Blocks synchronously on the async call; the calling thread waits for the token
                ' endpoint to answer.
                Dim response = client.PostAsync(sa("token_uri"), New FormUrlEncodedContent(params)).Result
                If response.IsSuccessStatusCode Then
                    Dim _tmp = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(response.Content.ReadAsStringAsync.Result)
                    Dim _expiresin As String = _tmp("expires_in") ' Gültigkeit in Sekunden
                    ' The expiry is anchored to iat, which is taken before the request, so the
                    ' cached expiry errs slightly early. For example, iat 1000 and expires_in 3599
                    ' give expireAt 4599.
                    Dim _expires_at As Double = iat + CDbl(_expiresin)

                    Dim newToken As New clsGoogleAccessToken With {
                        .token = _tmp("access_token"),
                        .type = _tmp("token_type"),
                        .expires = CInt(_expiresin),
                        .expireAt = CLng(_expires_at)
                    }

                    ' The cache is replaced only on success. A failed request leaves any previous
                    ' token in place.
                    GoogleAccessToken = newToken
                    Return GoogleAccessToken
                Else
                    ' Thrown into the surrounding Catch, so the caller receives the empty token
                    ' rather than this exception.
                    Throw New Exception($"Token request failed: {response.StatusCode} - {response.ReasonPhrase}")
                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return New clsGoogleAccessToken
    End Function

    ''' <summary>
    ''' Accepts either a key-pair object or bare RSA CRT private parameters, whichever PemReader
    ''' yields. Any other object, including Nothing for unreadable input, ends in
    ''' InvalidOperationException.
    ''' </summary>
    Private Shared Function LoadPrivateKey(privateKeyPem As String) As Global.System.Security.Cryptography.RSACryptoServiceProvider
        Dim reader As New StringReader(privateKeyPem)
        Dim pemReader As New PemReader(reader)
        Dim keyObject = pemReader.ReadObject()

        ' Konvertieren Sie den BouncyCastle-Schlüssel in RSACryptoServiceProvider
        If TypeOf keyObject Is AsymmetricCipherKeyPair Then
            Dim keyPair = DirectCast(keyObject, AsymmetricCipherKeyPair)
            Dim privateKeyParams = DirectCast(keyPair.Private, RsaPrivateCrtKeyParameters)
            Return ConvertPrivateKey(privateKeyParams)
        ElseIf TypeOf keyObject Is RsaPrivateCrtKeyParameters Then
            Dim privateKeyParams = DirectCast(keyObject, RsaPrivateCrtKeyParameters)
            Return ConvertPrivateKey(privateKeyParams)
        Else
            Throw New InvalidOperationException("Ungültiges Schlüsselmaterial.")
        End If
    End Function

    Private Shared Function ConvertPrivateKey(privateKeyParams As RsaPrivateCrtKeyParameters) As Global.System.Security.Cryptography.RSACryptoServiceProvider
        ' ToByteArrayUnsigned drops the BigInteger sign byte so the arrays are big-endian
        ' magnitudes as RSAParameters expects. Modulus and D are read through an RsaKeyParameters
        ' cast because on CRT parameters Exponent means the private exponent, while PublicExponent
        ' is the public one.
        Dim rsaParams As New Global.System.Security.Cryptography.RSAParameters With {
            .Modulus = DirectCast(privateKeyParams, RsaKeyParameters).Modulus.ToByteArrayUnsigned(),
            .Exponent = privateKeyParams.PublicExponent.ToByteArrayUnsigned(),
            .D = DirectCast(privateKeyParams, RsaKeyParameters).Exponent.ToByteArrayUnsigned(),
            .P = privateKeyParams.P.ToByteArrayUnsigned(),
            .Q = privateKeyParams.Q.ToByteArrayUnsigned(),
            .DP = privateKeyParams.DP.ToByteArrayUnsigned(),
            .DQ = privateKeyParams.DQ.ToByteArrayUnsigned(),
            .InverseQ = privateKeyParams.QInv.ToByteArrayUnsigned()
        }

        Dim rsa As New Global.System.Security.Cryptography.RSACryptoServiceProvider
        rsa.ImportParameters(rsaParams)
        Return rsa
    End Function

    Private Shared Function Base64UrlEncode(input As String) As String
        Return Base64UrlEncode(Encoding.UTF8.GetBytes(input))
    End Function

    Private Shared Function Base64UrlEncode(input As Byte()) As String
        Dim base64 = Convert.ToBase64String(input)
        ' Switches to the URL-safe alphabet and strips padding, as JWT segments require. For
        ' example, "ab+/==" becomes "ab-_".
        Return base64.Replace("+", "-").Replace("/", "_").TrimEnd("="c)
    End Function

    ''' <summary>
    ''' Checks run in order and the first failure returns its message. With testTokenRequest False,
    ''' no network access happens.
    ''' </summary>
    Public Shared Function ValidateGoogleAuthFile(AuthFile As String, Optional testTokenRequest As Boolean = False) As (valid As Boolean, msg As String)
        Try
            If String.IsNullOrWhiteSpace(AuthFile) OrElse Not File.Exists(AuthFile) Then
                Return (False, "Datei nicht gefunden.")
            End If

            ' Datei lesen
            Dim json As String = File.ReadAllText(AuthFile)

            ' JSON parsen
            Dim sa As JObject = JObject.Parse(json)

            ' Pflichtfelder prüfen
            Dim requiredKeys() As String = {"client_email", "private_key", "token_uri"}
            For Each key In requiredKeys
                ' JObject's indexer yields Nothing for a missing key, so absent and
                ' whitespace-only values are both rejected here.
                If sa(key) Is Nothing OrElse String.IsNullOrWhiteSpace(sa(key).ToString()) Then
                    Return (False, $"Fehlender oder leerer Key: {key}")
                End If
            Next

            ' Private Key Format grob prüfen
            Dim privateKeyPem As String = sa("private_key").ToString()
            ' A rough textual check only: both markers must appear somewhere in the string. Real
            ' parsing happens in the next step.
            If Not (privateKeyPem.Contains("BEGIN") And privateKeyPem.Contains("PRIVATE KEY")) Then
                Return (False, "Private Key scheint kein PEM zu sein.")
            End If

            ' Key-Ladeversuch
            Try
                ' Actually parsing the key catches malformed PEM that passed the marker check. The
                ' key is disposed at once because only loadability matters here.
                Dim rsa As System.Security.Cryptography.RSACryptoServiceProvider = LoadPrivateKey(privateKeyPem)
                If rsa Is Nothing Then
                    Return (False, "Private Key konnte nicht geladen werden.")
                End If
                rsa.Dispose()
            Catch ex As Exception
                Return (False, "Fehler beim Parsen des Private Key: " & ex.Message)
            End Try

            ' token_uri prüfen
            Dim tokenUri As String = sa("token_uri").ToString()
            Dim parsedUri As Uri = Nothing
            ' Relative URIs and any scheme other than https are rejected.
            If Not Uri.TryCreate(tokenUri, UriKind.Absolute, parsedUri) OrElse parsedUri.Scheme <> Uri.UriSchemeHttps Then
                Return (False, "token_uri ist keine gültige HTTPS-URL.")
            End If

            ' Optional: Token Request zum Testen
            If testTokenRequest Then
                ' Repeats GenerateJWT's signing and request against the file under test but never
                ' touches the shared GoogleAccessToken cache. Only the HTTP status matters; the
                ' response body is ignored.
                Try
                    Dim now = DateTimeOffset.UtcNow

                    Dim header = New With {.alg = "RS256", .typ = "JWT"}
                    Dim payload = New With {.iss = sa("client_email").ToString(), .scope = "https://www.googleapis.com/auth/cloud-platform",
                                        .aud = tokenUri, .exp = now.ToUnixTimeSeconds + GoogleTokenLifeTime, .iat = now.ToUnixTimeSeconds}

                    ' Base64-URL-Codierung
                    Dim encodedHeader As String = Base64UrlEncode(JsonConvert.SerializeObject(header))
                    Dim encodedPayload As String = Base64UrlEncode(JsonConvert.SerializeObject(payload))
                    Dim unsignedToken As String = $"{encodedHeader}.{encodedPayload}"

                    Dim rsa As System.Security.Cryptography.RSACryptoServiceProvider = LoadPrivateKey(privateKeyPem)

                    Dim signatureBytes() As Byte = rsa.SignData(Encoding.UTF8.GetBytes(unsignedToken), CryptoConfig.MapNameToOID("SHA256"))
                    rsa.Dispose()
                    Dim encodedSignature As String = Base64UrlEncode(signatureBytes)

                    Dim jwt As String = $"{unsignedToken}.{encodedSignature}"

                    ' Hole ein OAuth 2.0 Zugriffstoken
                    Using client As New HttpClient()
                        Dim params As New Dictionary(Of String, String) From {
                            {"grant_type", "urn:ietf:params:oauth:grant-type:jwt-bearer"},
                            {"assertion", jwt}
                        }

                        Dim response = client.PostAsync(tokenUri, New FormUrlEncodedContent(params)).Result
                        If Not response.IsSuccessStatusCode Then
                            Return (False, $"Token-Request failed: {response.StatusCode}")
                        End If
                    End Using
                Catch ex As Exception
                    Return (False, "Token-Request fehlgeschlagen: " & ex.Message)
                End Try
            End If

            Return (True, "Validierung erfolgreich.")

        Catch ex As Exception
            ' Covers failures the earlier checks don't catch, such as unreadable files or invalid
            ' JSON, so the function reports rather than throws.
            Return (False, "Validierung fehlgeschlagen: " & ex.Message)
        End Try
    End Function

End Class
