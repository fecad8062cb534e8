' Stand-in for the weather service (OpenWeatherMap shapes: /data/2.5/weather and /data/2.5/forecast by
' lat/lon/appid), the reverse-geocoding service (Nominatim shape: /reverse by lat/lon) and the holiday
' service (OpenHolidays shapes: /Subdivisions/, /PublicHolidays/, /SchoolHolidays/) that DalmeRex calls.
' One HttpListener on a loopback address answers all of them from small models of its own.
Imports System.Globalization
Imports System.Net
Imports Newtonsoft.Json.Linq

Public Class WeatherServer
    Public Property IP As String = "127.0.0.1"
    Public Property Port As Integer = 8090
    ''' <summary>
    ''' The only API key taken; empty: every key but "" and "invalid".
    ''' </summary>
    Public Property ApiKey As String = ""
    Public ReadOnly Property Holidays As New HolidayModel
    ''' <summary>
    ''' The last request paths with query, newest last (for tests).
    ''' </summary>
    Public ReadOnly Property Requests As New List(Of String)

    Private m_Listener As HttpListener
    Private Shared ReadOnly cult As CultureInfo = CultureInfo.InvariantCulture

    Public Sub Start()
        m_Listener = Listen(AddressOf handle, $"http://{IP}:{Port}/")
    End Sub

    Public Sub [Stop]()
        StopListening(m_Listener)
    End Sub

    Private Sub handle(ctx As HttpListenerContext)
        Dim path As String = ctx.Request.Url.AbsolutePath.TrimEnd("/"c).ToLowerInvariant
        Dim q = ctx.Request.QueryString
        SyncLock Requests
            Requests.Add(ctx.Request.Url.PathAndQuery)
        End SyncLock
        Console.WriteLine($"{ctx.Request.HttpMethod} {ctx.Request.Url.PathAndQuery}")
        Dim getD = Function(k As String) Double.Parse(If(q(k), "0"), cult)
        Select Case path
            Case "/data/2.5/weather", "/data/2.5/forecast"
                Dim key As String = If(q("appid"), "")
                If key = "" OrElse key = "invalid" OrElse (ApiKey <> "" AndAlso key <> ApiKey) Then
                    answer(ctx, 401, New JObject From {{"cod", 401}, {"message", "Invalid API key. Please see the service's FAQ for more info."}})
                ElseIf q("lat") Is Nothing OrElse q("lon") Is Nothing Then
                    answer(ctx, 400, New JObject From {{"cod", "400"}, {"message", "Nothing to geocode"}})
                ElseIf path.EndsWith("weather") Then
                    ' The units and lang parameters are never read, so temperatures come as
                    ' degrees Celsius and descriptions in German. OpenWeatherMap instead gives
                    ' Kelvin and English unless those parameters ask otherwise.
                    answer(ctx, 200, WeatherModel.Current(getD("lat"), getD("lon"), DateTime.UtcNow))
                Else
                    answer(ctx, 200, WeatherModel.ForeCast(getD("lat"), getD("lon"), DateTime.UtcNow))
                End If
            Case "/reverse"
                answer(ctx, 200, Places.Reverse(getD("lat"), getD("lon")))
            Case "/subdivisions"
                answer(ctx, 200, Holidays.Subdivisions(If(q("countryIsoCode"), "DE")))
            Case "/publicholidays", "/schoolholidays"
                Dim kind As String = If(path = "/publicholidays", "Public", "School")
                Dim fromDate As Date = Date.ParseExact(q("validFrom"), "yyyy-MM-dd", cult)
                Dim toDate As Date = Date.ParseExact(q("validTo"), "yyyy-MM-dd", cult)
                ' countryIsoCode is not passed on, so any country gets the German calendar.
                answer(ctx, 200, Holidays.List(kind, If(q("subdivisionCode"), ""), fromDate, toDate))
            Case Else
                answer(ctx, 404, New JObject From {{"error", "not found"}})
        End Select
    End Sub
End Class

''' <summary>
''' Weather computed from place and time: a seasonal and daily temperature wave, slow waves for
''' clouds, pressure, humidity and wind, rain where the clouds are thick, sunrise and sunset from the
''' sun's declination.
''' </summary>
Public Class WeatherModel
    Private Shared ReadOnly Epoch As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)

    Private Shared Function unix(t As DateTime) As Long
        Return CLng((t - Epoch).TotalSeconds)
    End Function

    Public Structure Values
        Dim Temp, Pressure, Humidity, Clouds, Rain, WindSpeed As Double
        Dim WindDeg As Integer
        Dim Icon, Main, Description As String
    End Structure

    Public Shared Sub SunTimes(lat As Double, lon As Double, day As DateTime, ByRef rise As DateTime, ByRef [set] As DateTime)
        Dim doy As Integer = day.DayOfYear
        Dim decl As Double = 23.44 * Math.PI / 180 * Math.Sin(2 * Math.PI * (284 + doy) / 365.0)
        Dim phi As Double = lat * Math.PI / 180
        Dim c As Double = -Math.Tan(phi) * Math.Tan(decl)
        c = Math.Max(-1, Math.Min(1, c))
        Dim halfDay As Double = Math.Acos(c) * 180 / Math.PI / 15 ' hours
        Dim noon As Double = 12 - lon / 15 ' UTC hours
        rise = day.Date.AddHours(noon - halfDay)
        [set] = day.Date.AddHours(noon + halfDay)
    End Sub

    Public Shared Function At(lat As Double, lon As Double, t As DateTime) As Values
        Dim v As New Values
        Dim days As Double = (t - Epoch).TotalDays
        Dim localHour As Double = (t.TimeOfDay.TotalHours + lon / 15 + 24) Mod 24
        Dim season As Double = Math.Cos(2 * Math.PI * (t.DayOfYear - 200) / 365.0) * Math.Sign(lat + 0.0001)
        v.Temp = Math.Round(28 - 0.45 * Math.Abs(lat) + 10 * season + 5 * Math.Cos(2 * Math.PI * (localHour - 15) / 24) + 2 * Math.Sin(days / 2.3 + lon), 2)
        v.Clouds = Math.Round(Math.Max(0, Math.Min(100, 50 + 55 * Math.Sin(days / 1.7 + lat))))
        v.Rain = If(v.Clouds > 80, Math.Round((v.Clouds - 80) / 4, 2), 0)
        v.Pressure = Math.Round(1013 + 9 * Math.Sin(days / 3.1 + lon))
        v.Humidity = Math.Round(Math.Max(20, Math.Min(100, 65 + 0.3 * v.Clouds - 10 * Math.Cos(2 * Math.PI * (localHour - 15) / 24))))
        v.WindSpeed = Math.Round(3.5 + 2.5 * Math.Sin(days / 0.9 + lat + lon), 2)
        v.WindDeg = CInt(((days * 37 + lon * 7) Mod 360 + 360) Mod 360)
        Dim rise, sunset As DateTime
        SunTimes(lat, lon, t, rise, sunset)
        Dim dn As String = If(t >= rise AndAlso t < sunset, "d", "n")
        If v.Rain > 0 AndAlso v.Temp < 1 Then
            v.Icon = "13" : v.Main = "Snow" : v.Description = "Schnee"
        ElseIf v.Rain > 3 Then
            v.Icon = "09" : v.Main = "Rain" : v.Description = "Starker Regen"
        ElseIf v.Rain > 0 Then
            v.Icon = "10" : v.Main = "Rain" : v.Description = "Leichter Regen"
        ElseIf v.Clouds < 15 Then
            v.Icon = "01" : v.Main = "Clear" : v.Description = "Klarer Himmel"
        ElseIf v.Clouds < 40 Then
            v.Icon = "02" : v.Main = "Clouds" : v.Description = "Ein paar Wolken"
        ElseIf v.Clouds < 65 Then
            v.Icon = "03" : v.Main = "Clouds" : v.Description = "Mäßig bewölkt"
        Else
            v.Icon = "04" : v.Main = "Clouds" : v.Description = "Bedeckt"
        End If
        v.Icon &= dn
        Return v
    End Function

    Private Shared Function weatherArray(v As Values) As JArray
        ' id is 800 for every condition in this stub, whereas the service sends the condition code
        ' that matches main and description, with 800 standing only for a clear sky.
        Return New JArray(New JObject From {{"id", 800}, {"main", v.Main}, {"description", v.Description}, {"icon", v.Icon}})
    End Function

    Public Shared Function Current(lat As Double, lon As Double, now As DateTime) As JObject
        Dim v = At(lat, lon, now)
        Dim rise, sunset As DateTime
        SunTimes(lat, lon, now, rise, sunset)
        Dim place = Places.Nearest(lat, lon)
        ' timezone is fixed at 3600 seconds here, whereas the service gives the place's own offset
        ' from UTC, summer time included.
        Dim j As New JObject From {
            {"coord", New JObject From {{"lon", lon}, {"lat", lat}}},
            {"weather", weatherArray(v)},
            {"base", "stations"},
            {"main", New JObject From {{"temp", v.Temp}, {"feels_like", v.Temp - v.WindSpeed / 2}, {"temp_min", v.Temp - 1}, {"temp_max", v.Temp + 1}, {"pressure", v.Pressure}, {"humidity", v.Humidity}}},
            {"visibility", If(v.Rain > 0, 4000, 10000)},
            {"wind", New JObject From {{"speed", v.WindSpeed}, {"deg", v.WindDeg}}},
            {"clouds", New JObject From {{"all", v.Clouds}}},
            {"dt", unix(now)},
            {"sys", New JObject From {{"country", place.CountryCode.ToUpper}, {"sunrise", unix(rise)}, {"sunset", unix(sunset)}}},
            {"timezone", 3600},
            {"id", place.Id},
            {"name", place.City},
            {"cod", 200}}
        If v.Rain > 0 Then j("rain") = New JObject From {{"1h", Math.Round(v.Rain / 3, 2)}}
        Return j
    End Function

    ''' <summary>
    ''' 40 zones of 3 hours from the next full 3-hour mark (UTC).
    ''' </summary>
    Public Shared Function ForeCast(lat As Double, lon As Double, now As DateTime) As JObject
        Dim first As DateTime = now.Date.AddHours((now.Hour \ 3 + 1) * 3)
        Dim list As New JArray
        ' There are always 40 entries here, because a cnt parameter, which limits the count at the
        ' service, is ignored.
        For i As Integer = 0 To 39
            Dim t As DateTime = first.AddHours(3 * i)
            Dim v = At(lat, lon, t)
            Dim item As New JObject From {
                {"dt", unix(t)},
                {"main", New JObject From {{"temp", v.Temp}, {"feels_like", v.Temp - v.WindSpeed / 2}, {"temp_min", v.Temp}, {"temp_max", v.Temp}, {"pressure", v.Pressure}, {"sea_level", v.Pressure}, {"grnd_level", v.Pressure - 10}, {"humidity", v.Humidity}}},
                {"weather", weatherArray(v)},
                {"clouds", New JObject From {{"all", v.Clouds}}},
                {"wind", New JObject From {{"speed", v.WindSpeed}, {"deg", v.WindDeg}, {"gust", v.WindSpeed * 1.5}}},
                {"visibility", If(v.Rain > 0, 4000, 10000)},
                {"pop", If(v.Rain > 0, 0.8, 0.1)},
                {"sys", New JObject From {{"pod", v.Icon.Substring(2)}}},
                {"dt_txt", t.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)}}
            If v.Rain > 0 Then item(If(v.Icon.StartsWith("13"), "snow", "rain")) = New JObject From {{"3h", v.Rain}}
            list.Add(item)
        Next
        Dim rise, sunset As DateTime
        SunTimes(lat, lon, now, rise, sunset)
        Dim place = Places.Nearest(lat, lon)
        Return New JObject From {
            {"cod", "200"}, {"message", 0}, {"cnt", 40}, {"list", list},
            {"city", New JObject From {{"id", place.Id}, {"name", place.City}, {"coord", New JObject From {{"lat", lat}, {"lon", lon}}}, {"country", place.CountryCode.ToUpper},
                                       {"population", 10000}, {"timezone", 3600}, {"sunrise", unix(rise)}, {"sunset", unix(sunset)}}}}
    End Function
End Class

''' <summary>
''' A few places for the reverse geocoding: the nearest within 150 km answers.
''' </summary>
Public Class Places
    Public Class Place
        Public Id As Integer, City, County, State, StateCode, PostCode, Country, CountryCode As String, Lat, Lon As Double
    End Class

    Public Shared ReadOnly List As New List(Of Place) From {
        New Place With {.Id = 2873776, .City = "Marktheidenfeld", .County = "Landkreis Main-Spessart", .State = "Bayern", .StateCode = "DE-BY", .PostCode = "97828", .Lat = 49.845, .Lon = 9.604},
        New Place With {.Id = 2805615, .City = "Würzburg", .County = "Unterfranken", .State = "Bayern", .StateCode = "DE-BY", .PostCode = "97070", .Lat = 49.794, .Lon = 9.929},
        New Place With {.Id = 2867714, .City = "München", .County = "Oberbayern", .State = "Bayern", .StateCode = "DE-BY", .PostCode = "80331", .Lat = 48.137, .Lon = 11.575},
        New Place With {.Id = 2950159, .City = "Berlin", .County = "Berlin", .State = "Berlin", .StateCode = "DE-BE", .PostCode = "10117", .Lat = 52.52, .Lon = 13.405},
        New Place With {.Id = 2911298, .City = "Hamburg", .County = "Hamburg", .State = "Hamburg", .StateCode = "DE-HH", .PostCode = "20095", .Lat = 53.551, .Lon = 9.993},
        New Place With {.Id = 2886242, .City = "Köln", .County = "Regierungsbezirk Köln", .State = "Nordrhein-Westfalen", .StateCode = "DE-NW", .PostCode = "50667", .Lat = 50.938, .Lon = 6.96},
        New Place With {.Id = 2925533, .City = "Frankfurt am Main", .County = "Regierungsbezirk Darmstadt", .State = "Hessen", .StateCode = "DE-HE", .PostCode = "60311", .Lat = 50.11, .Lon = 8.682},
        New Place With {.Id = 2825297, .City = "Stuttgart", .County = "Regierungsbezirk Stuttgart", .State = "Baden-Württemberg", .StateCode = "DE-BW", .PostCode = "70173", .Lat = 48.776, .Lon = 9.183},
        New Place With {.Id = 2935022, .City = "Dresden", .County = "Dresden", .State = "Sachsen", .StateCode = "DE-SN", .PostCode = "01067", .Lat = 51.05, .Lon = 13.738},
        New Place With {.Id = 2910831, .City = "Hannover", .County = "Region Hannover", .State = "Niedersachsen", .StateCode = "DE-NI", .PostCode = "30159", .Lat = 52.375, .Lon = 9.732},
        New Place With {.Id = 2929670, .City = "Erfurt", .County = "Erfurt", .State = "Thüringen", .StateCode = "DE-TH", .PostCode = "99084", .Lat = 50.978, .Lon = 11.029}}

    Shared Sub New()
        For Each p In List
            p.Country = "Deutschland" : p.CountryCode = "de"
        Next
    End Sub

    Public Shared Function DistanceKm(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
        Dim r = Math.PI / 180
        Dim a = Math.Sin((lat2 - lat1) * r / 2) ^ 2 + Math.Cos(lat1 * r) * Math.Cos(lat2 * r) * Math.Sin((lon2 - lon1) * r / 2) ^ 2
        Return 6371 * 2 * Math.Asin(Math.Sqrt(a))
    End Function

    Public Shared Function Nearest(lat As Double, lon As Double) As Place
        Return List.OrderBy(Function(p) DistanceKm(lat, lon, p.Lat, p.Lon)).First
    End Function

    Public Shared Function Reverse(lat As Double, lon As Double) As JObject
        Dim p = Nearest(lat, lon)
        ' Only points within 150 km of the eleven places in List resolve here, whereas Nominatim
        ' resolves any point its map data covers.
        If DistanceKm(lat, lon, p.Lat, p.Lon) > 150 Then Return New JObject From {{"error", "Unable to geocode"}}
        Dim c = CultureInfo.InvariantCulture
        Return New JObject From {
            {"place_id", p.Id}, {"licence", "Data from the stand-in"}, {"osm_type", "relation"}, {"osm_id", p.Id},
            {"lat", p.Lat.ToString(c)}, {"lon", p.Lon.ToString(c)}, {"category", "boundary"}, {"type", "administrative"},
            {"place_rank", 16}, {"importance", 0.5}, {"addresstype", "town"}, {"name", p.City},
            {"display_name", String.Join(", ", p.City, p.County, p.State, p.PostCode, p.Country)},
            {"address", New JObject From {{"town", p.City}, {"city", p.City}, {"county", p.County}, {"state", p.State}, {"ISO3166-2-lvl4", p.StateCode},
                                          {"postcode", p.PostCode}, {"country", p.Country}, {"country_code", p.CountryCode}}},
            {"boundingbox", New JArray((p.Lat - 0.05).ToString(c), (p.Lat + 0.05).ToString(c), (p.Lon - 0.05).ToString(c), (p.Lon + 0.05).ToString(c))}}
    End Function
End Class
