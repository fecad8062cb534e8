' Stand-in for the internet radio directory (radio-browser JSON shapes: /json/servers, /json/countries,
' /json/stations/bycountry/<country>?limit&offset, /json/stations/byuuid/<uuid>,
' /json/stations/search?name=&codec=) and for the radio stations' streams (/stream/<uuid>.mp3).
' One HttpListener on a loopback address answers them from its own small station list.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Public Class RadioServer
    Public Property IP As String = "127.0.0.1"
    Public Property Port As Integer = 8095
    ''' <summary>
    ''' Numbered stations added in Germany (for the paging of the station list).
    ''' </summary>
    Public Property ExtraStations As Integer
    ''' <summary>
    ''' The bytes every station's stream sends (audio/mpeg).
    ''' </summary>
    Public Property StreamBytes As Byte() = {}
    ''' <summary>
    ''' The last request paths with query, newest last (for tests).
    ''' </summary>
    Public ReadOnly Property Requests As New List(Of String)

    Private m_Listener As HttpListener
    Private m_Stations As List(Of Station)

    Public Class Station
        Public Property stationuuid As String
        Public Property serveruuid As String = ""
        Public Property name As String
        Public Property url As String
        Public Property url_resolved As String
        Public Property homepage As String
        Public Property favicon As String = ""
        Public Property country As String
        Public Property countrycode As String
        Public Property state As String
        Public Property codec As String = "MP3"
        Public Property bitrate As Integer
    End Class

    Private ReadOnly Property BaseUrl As String
        Get
            Return $"http://{IP}:{Port}/"
        End Get
    End Property

    Private Function makeStation(n As Integer, name As String, country As String, code As String, state As String, bitrate As Integer) As Station
        Dim uuid As String = $"00000000-0000-4000-8000-{n:000000000000}"
        Dim url As String = $"{BaseUrl}stream/{uuid}.mp3"
        Return New Station With {.stationuuid = uuid, .name = name, .url = url, .url_resolved = url,
                                 .homepage = $"{BaseUrl}home/{n}", .country = country, .countrycode = code,
                                 .state = state, .bitrate = bitrate}
    End Function

    Private Sub buildStations()
        m_Stations = New List(Of Station) From {
            makeStation(1, "Testradio Eins", "Germany", "DE", "Bayern", 128),
            makeStation(2, "Testradio Zwei", "Germany", "DE", "Berlin", 192),
            makeStation(3, "Radio Bob Rock", "Germany", "DE", "Hessen", 128),
            makeStation(4, "Jazz Welle", "Germany", "DE", "Hamburg", 64),
            makeStation(5, "Ö Test", "Austria", "AT", "Wien", 128),
            makeStation(6, "Alpen Radio", "Austria", "AT", "Tirol", 96),
            makeStation(7, "Radio Suisse Test", "Switzerland", "CH", "Bern", 128)}
        ' The same station with a lower bitrate, as the directory lists it for several streams.
        m_Stations.Add(makeStation(8, "Testradio Eins", "Germany", "DE", "Bayern", 64))
        m_Stations(7).url = m_Stations(0).url
        For k As Integer = 1 To ExtraStations
            m_Stations.Add(makeStation(100 + k, $"Teststation {k:000}", "Germany", "DE", "", 128))
        Next
    End Sub

    Public Sub Start()
        buildStations()
        m_Listener = Listen(AddressOf handle, BaseUrl)
    End Sub

    Public Sub [Stop]()
        StopListening(m_Listener)
    End Sub

    Private Sub handle(ctx As HttpListenerContext)
        Dim res As HttpListenerResponse = ctx.Response
        Try
            Dim path As String = ctx.Request.Url.AbsolutePath.Trim("/"c)
            Dim query = ctx.Request.QueryString
            SyncLock Requests
                Requests.Add(ctx.Request.Url.PathAndQuery)
            End SyncLock
            Dim parts As String() = path.Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)).ToArray
            Select Case True
                Case path = ""
                    sendText(res, "radio directory stand-in", "text/plain")
                Case path = "json/servers"
                    sendJson(res, {New With {.ip = IP, .name = $"{IP}:{Port}"}})
                Case path = "json/countries"
                    sendJson(res, m_Stations.GroupBy(Function(s) s.country).OrderBy(Function(g) g.Key).
                                 Select(Function(g) New With {.name = g.Key, .iso_3166_1 = g.First.countrycode, .stationcount = g.Count}))
                Case parts.Length = 4 AndAlso parts(0) = "json" AndAlso parts(1) = "stations" AndAlso parts(2) = "bycountry"
                    ' The whole country name must match, ignoring case, so part of a name finds
                    ' nothing; radio-browser's bycountry matches part of the name, and
                    ' bycountryexact the whole.
                    Dim list = m_Stations.Where(Function(s) s.country.Equals(parts(3), StringComparison.OrdinalIgnoreCase))
                    sendJson(res, page(order(list, query("order")), query))
                Case parts.Length = 4 AndAlso parts(0) = "json" AndAlso parts(1) = "stations" AndAlso parts(2) = "byuuid"
                    sendJson(res, m_Stations.Where(Function(s) s.stationuuid.Equals(parts(3).Trim, StringComparison.OrdinalIgnoreCase)))
                Case path = "json/stations/search"
                    Dim name As String = If(query("name"), "")
                    Dim codec As String = If(query("codec"), "")
                    Dim list = m_Stations.Where(Function(s) s.name.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
                                                    (codec = "" OrElse s.codec.Equals(codec, StringComparison.OrdinalIgnoreCase)))
                    sendJson(res, page(order(list, query("order")), query))
                ' Any name under stream/ gets the same fixed StreamBytes with a Content-Length,
                ' and the response is then closed, so a player reaches the end, unlike a live
                ' station stream.
                Case parts.Length = 2 AndAlso parts(0) = "stream"
                    res.ContentType = "audio/mpeg"
                    res.ContentLength64 = StreamBytes.Length
                    res.OutputStream.Write(StreamBytes, 0, StreamBytes.Length)
                    res.Close()
                Case parts.Length = 2 AndAlso parts(0) = "home"
                    sendText(res, $"<html><body>Homepage of station {parts(1)}</body></html>", "text/html")
                Case Else
                    res.StatusCode = 404
                    res.Close()
            End Select
        Catch ex As Exception
            Try
                res.StatusCode = 500
                res.Close()
            Catch
            End Try
        End Try
    End Sub

    Private Function order(list As IEnumerable(Of Station), key As String) As IEnumerable(Of Station)
        ' Only order=name sorts. Any other key, and a missing order, leave the list in its built
        ' order, whereas radio-browser sorts by name by default.
        If key = "name" Then Return list.OrderBy(Function(s) s.name, StringComparer.OrdinalIgnoreCase)
        Return list
    End Function

    Private Function page(list As IEnumerable(Of Station), query As Specialized.NameValueCollection) As IEnumerable(Of Station)
        Dim offset, limit As Integer
        If Integer.TryParse(query("offset"), offset) Then list = list.Skip(offset)
        If Integer.TryParse(query("limit"), limit) Then list = list.Take(limit)
        Return list
    End Function

    Private Sub sendJson(res As HttpListenerResponse, data As Object)
        sendText(res, JsonConvert.SerializeObject(data), "application/json")
    End Sub

    Private Sub sendText(res As HttpListenerResponse, text As String, contentType As String)
        Dim b As Byte() = Encoding.UTF8.GetBytes(text)
        res.ContentType = contentType & "; charset=utf-8"
        res.ContentLength64 = b.Length
        res.OutputStream.Write(b, 0, b.Length)
        res.Close()
    End Sub

    ''' <summary>
    ''' A sine tone of the given seconds as MP3, encoded by the lame program from a WAV written here.
    ''' Without lame the WAV bytes are returned.
    ''' </summary>
    Public Shared Function MakeToneMp3(seconds As Integer) As Byte()
        Dim rate As Integer = 44100
        Dim samples As Integer = rate * seconds
        Dim wav As String = IO.Path.Combine(IO.Path.GetTempPath, $"radiostub_{Process.GetCurrentProcess.Id}.wav")
        Dim mp3 As String = IO.Path.ChangeExtension(wav, ".mp3")
        Using fs As New IO.FileStream(wav, IO.FileMode.Create), w As New IO.BinaryWriter(fs)
            w.Write(Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + samples * 2) : w.Write(Encoding.ASCII.GetBytes("WAVE"))
            w.Write(Encoding.ASCII.GetBytes("fmt ")) : w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1))
            w.Write(rate) : w.Write(rate * 2) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write(Encoding.ASCII.GetBytes("data")) : w.Write(samples * 2)
            For n As Integer = 0 To samples - 1
                w.Write(CShort(Math.Sin(2 * Math.PI * 440 * n / rate) * 8000))
            Next
        End Using
        Try
            Using p As Process = Process.Start(New ProcessStartInfo("lame", $"--quiet ""{wav}"" ""{mp3}""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
            If IO.File.Exists(mp3) Then
                Dim b As Byte() = IO.File.ReadAllBytes(mp3)
                IO.File.Delete(mp3)
                IO.File.Delete(wav)
                Return b
            End If
        Catch ex As Exception
            Console.Error.WriteLine($"lame: {ex.Message}")
        End Try
        Dim bytes As Byte() = IO.File.ReadAllBytes(wav)
        IO.File.Delete(wav)
        Return bytes
    End Function
End Class
