Imports System.Globalization
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Weather panel of the Wetter screen. Update reads the current weather and the 3-hourly forecast
''' of the weather service (OpenWeatherMap shapes) for Geo_Lat/Geo_Lon with the stored API key
''' (WetterApiKey) into clWeatherCurrent and clWeatherForeCast, and repeats every UpdateInterval
''' minutes. The panel draws the current values on the left and the forecast beside them, one
''' column per 3-hour zone; the forecast is paged by dragging, the mouse wheel or the arrow keys.
''' Without data it shows why, and a click on that text raises noDataClick.
''' </summary>
Public Class csWetter
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised from OnClick only while hasData is false, that is, while the panel shows
    ''' m_NoDataText, such as the missing-key hint.
    ''' </summary>
    Public Event noDataClick(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Pixel layout: 270 for the current-weather block, 40 for the temperature scale, then 90 per
    ''' forecast zone. VisibleZones and drawForeCast place every column from these values.
    ''' </summary>
    Private Const CurrentWidth As Integer = 270
    Private Const UnitWidth As Integer = 40
    Private Const ColumnWidth As Integer = 90
    ''' <summary>
    ''' Precipitation in mm per 3 hours that fills the whole graph height.
    ''' </summary>
    Private Const PrecipitationMax As Single = 10

    ''' <summary>
    ''' Started and stopped only by the UpdateInterval setter; each tick calls Update.
    ''' </summary>
    Private WithEvents m_Timer As New Windows.Forms.Timer
    Private m_UpdateInterval As Integer
    ''' <summary>
    ''' An empty City marks "no current weather" for hasData and drawCurrent, so the initial
    ''' instance counts as no data.
    ''' </summary>
    Private m_Current As New clWeatherCurrent With {.City = ""}
    Private m_ForeCast As New clWeatherForeCast
    ''' <summary>
    ''' Overwritten with the reason of the latest failure and not reset after a success. It is only
    ''' drawn while hasData is false.
    ''' </summary>
    Private m_NoDataText As String = "Keine Wetterdaten vorhanden."
    ''' <summary>
    ''' Update is an Async Sub, so the timer or a caller can enter it again during its awaits; this
    ''' flag keeps reads from overlapping.
    ''' </summary>
    Private m_isUpdating As Boolean
    ' Update was called again while reading (e.g. a new place): it runs once more afterwards.
    Private m_UpdateAgain As Boolean
    ''' <summary>
    ''' Index of the first forecast zone drawn (the page position).
    ''' </summary>
    Private m_FirstZone As Integer
    ''' <summary>
    ''' -1 means no drag is in progress, and OnMouseMove pages only when it is 0 or more.
    ''' </summary>
    Private m_MouseDownX As Integer = -1
    Private m_MouseDownZone As Integer
    ''' <summary>
    ''' The invariant culture gives a decimal point in the query and in the script data, e.g. 52.5
    ''' and never 52,5.
    ''' </summary>
    Private ReadOnly cult As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>
    ''' ResizeRedraw repaints the whole panel when its width changes, since the number of zones
    ''' depends on it. Selectable lets it take focus for the arrow keys.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Read only by the next Update; setting the coordinates starts no read by itself.
    ''' </summary>
    Public Property Geo_Lat As Double
    Public Property Geo_Lon As Double

    ''' <summary>
    ''' Minutes between two automatic updates; 0 switches the automatic update off.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property UpdateInterval As Integer
        Get
            Return m_UpdateInterval
        End Get
        Set(value As Integer)
            Try
                ' The timer is stopped first so a new value restarts the count. Zero or negative
                ' leaves it stopped.
                m_UpdateInterval = value
                m_Timer.Stop()
                If m_UpdateInterval > 0 Then
                    ' Minutes to milliseconds, e.g. 30 -> 1,800,000. From 35792 minutes the
                    ' Integer product overflows; the exception is stored and the timer stays
                    ' stopped.
                    m_Timer.Interval = m_UpdateInterval * 60000
                    m_Timer.Start()
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Base address of the weather service; registry System\WetterHost.
    ''' </summary>
    Private ReadOnly Property WetterHost As String
        Get
            ' Read from the registry on each access, so a change takes effect at the next Update.
            ' The trailing slash is trimmed so joining with "/data/..." gives no double slash.
            Return readRegistryValue("System", "WetterHost", "https://api.openweathermap.org").TrimEnd("/"c)
        End Get
    End Property
#End Region

#Region "Daten lesen"
    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        Update()
    End Sub

    ''' <summary>
    ''' Reads current weather and forecast anew and redraws the panel. A missing or refused key
    ''' and a failed request are stored as exception and shown on the panel.
    ''' </summary>
    Public Shadows Async Sub Update()
        ' A call during a running read returns at once and only flags a rerun. So at most one pair
        ' of requests is in flight.
        If m_isUpdating Then
            m_UpdateAgain = True
            Exit Sub
        End If
        m_isUpdating = True
        Try
            ' Without a key no request is sent and the data read earlier stays; the hint appears
            ' only while there is no data.
            If String.IsNullOrEmpty(WetterApiKey) Then
                m_NoDataText = "Kein Wetter Api-Key eingetragen. Hier klicken, um ihn einzugeben."
                storeException("Wetter: kein Api-Key eingetragen")
            Else
                ' The coordinates are formatted with the invariant culture and the key is
                ' URL-escaped. units=metric gives °C and m/s, and lang=de asks for German
                ' descriptions.
                Dim query As String = String.Format(cult, "?lat={0}&lon={1}&appid={2}&units=metric&lang=de", Geo_Lat, Geo_Lon, Uri.EscapeDataString(WetterApiKey))
                ' The two requests run one after the other. A failed one returns Nothing and keeps
                ' the previous data of its kind, so current weather and forecast can come from
                ' different reads.
                Dim jsonCurrent As JObject = Await getWeatherJson(WetterHost & "/data/2.5/weather" & query)
                Dim jsonForeCast As JObject = Await getWeatherJson(WetterHost & "/data/2.5/forecast" & query)
                If jsonCurrent IsNot Nothing Then m_Current = readCurrent(jsonCurrent)
                If jsonForeCast IsNot Nothing Then m_ForeCast = readForeCast(jsonForeCast)
            End If
        Catch ex As Exception
            storeException(ex, "Wetter")
        Finally
            ' Reset in Finally even when reading throws; otherwise every later Update would only
            ' set m_UpdateAgain.
            m_isUpdating = False
        End Try
        ' After the awaits the code may resume off the UI thread, so the redraw is marshalled when
        ' a handle exists. Otherwise Invalidate is called directly.
        If IsHandleCreated AndAlso InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        Else
            Invalidate()
        End If
        ' Runs after the flag reset, so the repeat starts a fresh read instead of flagging itself
        ' again.
        If m_UpdateAgain Then
            m_UpdateAgain = False
            Update()
        End If
    End Sub

    ''' <summary>
    ''' Nothing when the service refuses the request; its message is stored and shown.
    ''' </summary>
    Private Async Function getWeatherJson(url As String) As Task(Of JObject)
        ' A new HttpClient per request with a 30 s timeout; a timeout or network failure lands in
        ' the Catch below.
        Try
            Using client As New HttpClient()
                client.Timeout = TimeSpan.FromSeconds(30)
                Using response As HttpResponseMessage = Await client.GetAsync(url)
                    Dim body As String = Await response.Content.ReadAsStringAsync()
                    ' The body is read before the status check so an error response's JSON
                    ' "message" can be shown.
                    If response.IsSuccessStatusCode Then Return JObject.Parse(body)
                    Dim message As String = response.ReasonPhrase
                    Try
                        ' The service's message is preferred over the reason phrase. If the body
                        ' is not JSON, the parse error is swallowed and the reason phrase stays.
                        message = If(CStr(JObject.Parse(body)("message")), message)
                    Catch
                    End Try
                    ' 401 gets the clickable hint to change the key. Other statuses show code and
                    ' message, e.g. "Wetterdienst: 500 Internal Server Error".
                    If response.StatusCode = Net.HttpStatusCode.Unauthorized Then
                        m_NoDataText = $"Der Wetter Api-Key wurde abgelehnt ({message}). Hier klicken, um ihn zu ändern."
                    Else
                        m_NoDataText = $"Wetterdienst: {CInt(response.StatusCode)} {message}"
                    End If
                    storeException($"Wetter: {CInt(response.StatusCode)} {message}")
                End Using
            End Using
        Catch ex As Exception
            m_NoDataText = $"Wetterdienst nicht erreichbar ({ex.Message})."
            storeException(ex, "Wetter")
        End Try
        ' Reached after every non-success status and after every exception.
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts Unix seconds to local time as an OLE Automation date, the number the weather
    ''' classes store. A missing token gives 0, that format's base date.
    ''' </summary>
    Private Function unix2OADate(token As JToken) As Double
        If token Is Nothing Then Return 0
        Return DateTimeOffset.FromUnixTimeSeconds(token.Value(Of Long)).LocalDateTime.ToOADate
    End Function

    ''' <summary>
    ''' A missing path and a JSON null both return Nothing, which is 0 for Single and Integer.
    ''' Strings come back as Nothing, and the callers replace that with "".
    ''' </summary>
    Private Function getValue(Of T)(json As JToken, path As String) As T
        Dim token As JToken = json.SelectToken(path)
        If token Is Nothing OrElse token.Type = JTokenType.Null Then Return Nothing
        Return token.ToObject(Of T)()
    End Function

    ''' <summary>
    ''' Only the first entry of the weather array is used. The cloud description falls back to the
    ''' main name when it is absent.
    ''' </summary>
    Private Sub readSymbol(json As JToken, Symbol As clWeatherSymbol, Clouds As clWeatherClouds)
        Symbol.Name = If(getValue(Of String)(json, "weather[0].main"), "")
        Symbol.Icon = If(getValue(Of String)(json, "weather[0].icon"), "")
        Symbol.Image = getSymbolImage(Symbol.Icon)
        Clouds.Value = getValue(Of Integer)(json, "clouds.all")
        Clouds.All = Clouds.Value
        Clouds.Name = If(getValue(Of String)(json, "weather[0].description"), Symbol.Name)
    End Sub

    ''' <summary>
    ''' A fresh object is filled on every read, so fields missing in the JSON come out 0 or ""
    ''' instead of keeping earlier values.
    ''' </summary>
    Private Function readCurrent(json As JObject) As clWeatherCurrent
        Dim w As New clWeatherCurrent
        w.City = If(getValue(Of String)(json, "name"), "")
        w.Country = If(getValue(Of String)(json, "sys.country"), "")
        w.Time = unix2OADate(json.SelectToken("dt"))
        w.Visibility = getValue(Of Integer)(json, "visibility")
        w.SunRise = unix2OADate(json.SelectToken("sys.sunrise"))
        w.SunSet = unix2OADate(json.SelectToken("sys.sunset"))
        readSymbol(json, w.Symbol, w.Clouds)
        w.Wind.Speed = getValue(Of Single)(json, "wind.speed")
        w.Wind.Deg = getValue(Of Integer)(json, "wind.deg")
        w.Temp.Value = getValue(Of Single)(json, "main.temp")
        w.Pressure.Value = getValue(Of Single)(json, "main.pressure")
        w.Humidity.Value = getValue(Of Integer)(json, "main.humidity")
        w.GeoLat = getValue(Of Single)(json, "coord.lat")
        w.GeoLon = getValue(Of Single)(json, "coord.lon")
        Return w
    End Function

    Private Function readForeCast(json As JObject) As clWeatherForeCast
        Dim f As New clWeatherForeCast
        f.City = If(getValue(Of String)(json, "city.name"), "")
        f.Country = If(getValue(Of String)(json, "city.country"), "")
        f.SunRise = unix2OADate(json.SelectToken("city.sunrise"))
        f.SunSet = unix2OADate(json.SelectToken("city.sunset"))
        ' Without a "list" array the forecast keeps its city data but has no zones; hasData then
        ' rests on the current weather.
        Dim list As JArray = TryCast(json("list"), JArray)
        If list Is Nothing Then Return f
        For Each item As JToken In list
            Dim z As New clWeatherTimeZone
            z.Time = unix2OADate(item("dt"))
            readSymbol(item, z.Symbol, z.Clouds)
            ' Rain and snow of the 3 hours together.
            z.Precipitation.Value = getValue(Of Single)(item, "rain['3h']") + getValue(Of Single)(item, "snow['3h']")
            z.Wind.Speed = getValue(Of Single)(item, "wind.speed")
            z.Wind.Deg = getValue(Of Integer)(item, "wind.deg")
            z.Temp.Value = getValue(Of Single)(item, "main.temp")
            z.Pressure.Value = getValue(Of Single)(item, "main.pressure")
            z.Humidity.Value = getValue(Of Integer)(item, "main.humidity")
            f.TimeZone.Add(z)
        Next
        Return f
    End Function

    ''' <summary>
    ''' The program's own picture for a weather icon code such as "10d" (2 digits, d/n).
    ''' </summary>
    Private Function getSymbolImage(Icon As String) As Image
        ' Only the first two characters choose the picture, and a trailing "n" matters only for
        ' "01" (moon or sun). Unknown codes and codes shorter than two characters give unbekannt;
        ' Nothing is returned only when a resource access throws.
        Try
            If String.IsNullOrEmpty(Icon) OrElse Icon.Length < 2 Then Return My.Resources.Resources.unbekannt
            Select Case Icon.Substring(0, 2)
                Case "01"
                    Return If(Icon.EndsWith("n"), My.Resources.Resources.Mond, My.Resources.Resources.Sonne)
                Case "02"
                    Return My.Resources.Resources.Wolke1
                Case "03"
                    Return My.Resources.Resources.Wolke2
                Case "04", "50"
                    Return My.Resources.Resources.Bedeckt
                Case "09", "10", "11"
                    Return My.Resources.Resources.Regen1
                Case "13"
                    Return My.Resources.Resources.Schnee1
            End Select
            Return My.Resources.Resources.unbekannt
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Daten abgeben"
    ''' <summary>
    ''' Returns the stored instance itself; Update replaces it with a new object rather than
    ''' changing it.
    ''' </summary>
    Public Function getWeatherDataCurrent() As clWeatherCurrent
        Return m_Current
    End Function

    Public Function getWeatherDataForeCast() As clWeatherForeCast
        Return m_ForeCast
    End Function

    ''' <summary>
    ''' The weather data as plain text for the assistant's prompt (decimal point, no units lost).
    ''' </summary>
    Public Function getWeatherData4Assistant() As String
        ' The current line is written only when City is set, followed by one line per forecast
        ' zone, and a fixed text when nothing was written. With the invariant culture, {0:ddd}
        ' gives English day abbreviations.
        Dim sb As New Text.StringBuilder
        Try
            With m_Current
                If .City <> "" Then
                    sb.AppendLine(String.Format(cult, "Ort: {0} ({1}), Zeit: {2:dd.MM.yyyy HH:mm}", .City, .Country, DateTime.FromOADate(.Time)))
                    sb.AppendLine(String.Format(cult, "Aktuell: {0}, Temperatur {1:0.0} °C, Luftdruck {2:0} hPa, Luftfeuchtigkeit {3} %, Bewölkung {4} %, Wind {5:0.0} m/s aus {6}, Sonnenaufgang {7}, Sonnenuntergang {8}",
                                            .Clouds.Name, .Temp.Value, .Pressure.Value, .Humidity.Value, .Clouds.Value, .Wind.Speed, .Wind.Direction, .SunRiseString, .SunSetString))
                End If
            End With
            If m_ForeCast.TimeZone.Count > 0 Then sb.AppendLine("Vorhersage (3-Stunden):")
            For Each z In m_ForeCast.TimeZone
                sb.AppendLine(String.Format(cult, "{0:ddd dd.MM. HH:mm}: {1}, {2:0.0} °C, Niederschlag {3:0.0} mm, Wind {4:0.0} m/s aus {5}, Luftfeuchtigkeit {6} %",
                                            DateTime.FromOADate(z.Time), z.Clouds.Name, z.Temp.Value, z.Precipitation.Value, z.Wind.Speed, z.Wind.Direction, z.Humidity.Value))
            Next
            If sb.Length = 0 Then sb.Append("keine Wetterdaten vorhanden")
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The data block of the weather web page script (ScriptWetter.js): Current, WeatherZone[] and
    ''' the temperature range TempMin/TempMax rounded to tens.
    ''' </summary>
    Friend Function getHTMLData() As String
        ' Strings go through JsonConvert.SerializeObject to become quoted, escaped JavaScript
        ' literals. Times are written as OLE Automation numbers. WeatherZone is assigned by index
        ' and is not declared in this text.
        Dim sb As New Text.StringBuilder
        Try
            With m_Current
                sb.AppendLine(String.Format(cult, "var Current={{CityName:{0},Symbol:{1},Temp:{2},CloudsName:{3},CloudsValue:{4},Time:{5},Wind:{6},Press:{7},Humid:{8},SunRise:{9},SunSet:{10}}};",
                    JsonConvert.SerializeObject(.City), JsonConvert.SerializeObject(.Symbol.Icon), .Temp.Value, JsonConvert.SerializeObject(.Clouds.Name), .Clouds.Value,
                    .Time, .Wind.Speed, .Pressure.Value, .Humidity.Value, .SunRise, .SunSet))
            End With
            Dim i As Integer = 0
            For Each z In m_ForeCast.TimeZone
                sb.AppendLine(String.Format(cult, "WeatherZone[{0}]={{Time:{1},Symbol:{2},Temp:{3},Wind:{4},Press:{5},Precip:{6}}};",
                    i, z.Time, JsonConvert.SerializeObject(z.Symbol.Icon), z.Temp.Value, z.Wind.Speed, z.Pressure.Value, z.Precipitation.Value))
                i += 1
            Next
            Dim tMin, tMax As Single
            getTempRange(tMin, tMax)
            sb.AppendLine(String.Format(cult, "var TempMin={0};", tMin))
            sb.AppendLine(String.Format(cult, "var TempMax={0};", tMax))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Lowest and highest forecast temperature, widened to whole tens (at least one ten apart).
    ''' </summary>
    Private Sub getTempRange(ByRef tMin As Single, ByRef tMax As Single)
        ' Without zones the range is 0..10. Example: lowest -3.4, highest 17.2 -> -10..20. All
        ' zones at 10 gives 10..10, widened to 10..20, so drawForeCast never divides by zero.
        tMin = 0 : tMax = 10
        If m_ForeCast.TimeZone.Count = 0 Then Exit Sub
        tMin = CSng(Math.Floor(m_ForeCast.TimeZone.Min(Function(z) z.Temp.Value) / 10) * 10)
        tMax = CSng(Math.Ceiling(m_ForeCast.TimeZone.Max(Function(z) z.Temp.Value) / 10) * 10)
        If tMax <= tMin Then tMax = tMin + 10
    End Sub
#End Region

#Region "Zeichnen"
    Private ReadOnly Property hasData As Boolean
        Get
            ' Data counts as present when either the current weather or the forecast has any.
            Return m_Current.City <> "" OrElse m_ForeCast.TimeZone.Count > 0
        End Get
    End Property

    Private ReadOnly Property VisibleZones As Integer
        Get
            ' The number of 90-px columns that fit beside the current block and the scale, at
            ' least one. Example: Width 800 -> (800-270-40-10)\90 = 5.
            Return Math.Max(1, (Width - CurrentWidth - UnitWidth - 10) \ ColumnWidth)
        End Get
    End Property

    Private Sub setFirstZone(value As Integer)
        ' Clamps the start so the last page is full, e.g. 40 zones and 5 visible allow 0..35. The
        ' panel is redrawn only when the value really changes.
        setLimit(value, 0, Math.Max(0, m_ForeCast.TimeZone.Count - VisibleZones))
        If value <> m_FirstZone Then
            m_FirstZone = value
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Using fore As New SolidBrush(ForeColor), fontBig As New Font(Font.FontFamily, 28, FontStyle.Bold), fontBold As New Font(Font.FontFamily, 14, FontStyle.Bold)
                ' The no-data text is centred over the whole panel and underlined, since a click
                ' on it raises noDataClick.
                If Not hasData Then
                    Using fontLink As New Font(Font, FontStyle.Underline)
                        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString(m_NoDataText, fontLink, fore, ClientRectangle, sf)
                    End Using
                    Exit Sub
                End If
                drawCurrent(g, fore, fontBig, fontBold)
                drawForeCast(g, fore, fontBold)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Laid out top-down with fixed offsets: labels at x 10, values at x 140, one text line apart.
    ''' Format uses the current culture here, unlike the script and assistant texts.
    ''' </summary>
    Private Sub drawCurrent(g As Graphics, fore As Brush, fontBig As Font, fontBold As Font)
        With m_Current
            If .City = "" Then Exit Sub
            Dim x1 As Integer = 10, x2 As Integer = 140, y As Integer = 10, th As Integer = Font.Height + 6
            g.DrawString(.City, fontBold, fore, x1, y) : y += 35
            If .Symbol.Image IsNot Nothing Then g.DrawImage(.Symbol.Image, x1, y, 60, 60)
            g.DrawString(Format(.Temp.Value, "0.0") & " °C", fontBig, fore, x1 + 70, y + 10) : y += 70
            g.DrawString(.Clouds.Name, Font, fore, x1, y) : y += th
            g.DrawString(Format(DateTime.FromOADate(.Time), "ddd dd.MM.yyyy HH:mm"), Font, fore, x1, y) : y += th + 10
            For Each item In {({"Wind:", Format(.Wind.Speed, "0.0") & " m/s " & .Wind.Direction}),
                              ({"Bewölkung:", .Clouds.Value & " %"}),
                              ({"Luftdruck:", Format(.Pressure.Value, "0") & " hPa"}),
                              ({"Luftfeuchte:", .Humidity.Value & " %"}),
                              ({"Sonnenaufgang:", .SunRiseString}),
                              ({"Sonnenuntergang:", .SunSetString})}
                g.DrawString(item(0), Font, fore, x1, y)
                g.DrawString(item(1), Font, fore, x2, y)
                y += th
            Next
        End With
    End Sub

    Private Sub drawForeCast(g As Graphics, fore As Brush, fontBold As Font)
        Dim zones As List(Of clWeatherTimeZone) = m_ForeCast.TimeZone
        If zones.Count = 0 Then Exit Sub
        ' Clamped again because the width or the zone count may have changed since the last
        ' paging.
        setLimit(m_FirstZone, 0, Math.Max(0, zones.Count - VisibleZones))
        Dim tMin, tMax As Single
        getTempRange(tMin, tMax)
        Dim left As Integer = CurrentWidth + UnitWidth
        Dim th As Integer = Font.Height + 4
        ' The top leaves room for the day line, the time line and the 40-px icon. The bottom
        ' leaves three value lines below the graph but keeps the graph at least 50 px high.
        Dim graphTop As Integer = 20 + 2 * th + 50
        Dim graphBottom As Integer = Math.Max(graphTop + 50, Height - 3 * th - 20)
        ' Pixels per degree, e.g. a range of -10..20 over 300 px gives 10 px/°, so 0 °C lies 100
        ' px above graphBottom.
        Dim zoomTemp As Single = (graphBottom - graphTop) / (tMax - tMin)
        Dim yTemp = Function(t As Single) CSng(graphBottom - (t - tMin) * zoomTemp)

        Using pen As New Pen(ForeColor, 1), penTemp As New Pen(Color.OrangeRed, 3), brushRain As New SolidBrush(Color.FromArgb(160, Color.DeepSkyBlue))
            ' temperature scale
            Dim t As Single = tMin
            ' One scale line every 10 degrees, both ends included, since tMin and tMax are whole
            ' tens.
            While t <= tMax
                g.DrawString(t.ToString("0"), Font, Brushes.OrangeRed, CurrentWidth, yTemp(t) - Font.Height / 2.0F)
                g.DrawLine(Pens.DimGray, left, yTemp(t), Width - 5, yTemp(t))
                t += 10
            End While
            g.DrawRectangle(pen, left, graphTop, Width - 5 - left, graphBottom - graphTop)

            ' The last visible index, cut at the end of the list when the final page is short.
            Dim last As Integer = Math.Min(zones.Count - 1, m_FirstZone + VisibleZones - 1)
            Dim lastPoint As PointF = PointF.Empty
            For i As Integer = m_FirstZone To last
                Dim z = zones(i)
                Dim x As Integer = left + (i - m_FirstZone) * ColumnWidth
                Dim xm As Single = x + ColumnWidth / 2.0F
                Dim zTime As Date = DateTime.FromOADate(z.Time)
                ' a new day starts with this zone: separator and day name
                If i = m_FirstZone OrElse zTime.Date <> DateTime.FromOADate(zones(i - 1).Time).Date Then
                    If i > m_FirstZone Then g.DrawLine(pen, x, 5, x, graphBottom)
                    g.DrawString(Format(zTime, "ddd dd.MM."), fontBold, fore, x + 3, 5)
                End If
                g.DrawString(Format(zTime, "HH:mm"), Font, fore, x + 3, 5 + th + 6)
                If z.Symbol.Image IsNot Nothing Then g.DrawImage(z.Symbol.Image, CInt(xm - 20), 15 + 2 * th, 40, 40)
                ' precipitation bar
                Dim h As Single = Math.Min(1, z.Precipitation.Value / PrecipitationMax) * (graphBottom - graphTop)
                If h > 0 Then g.FillRectangle(brushRain, x + 10, graphBottom - h, ColumnWidth - 20, h)
                ' temperature curve
                Dim p As New PointF(xm, yTemp(z.Temp.Value))
                ' The curve joins the centres of neighbouring visible columns, starting at the
                ' first one.
                If Not lastPoint.IsEmpty Then g.DrawLine(penTemp, lastPoint, p)
                lastPoint = p
                g.DrawString(Format(z.Temp.Value, "0.0") & "°", Font, fore, xm - 15, p.Y - th)
                ' values below the graph
                Dim y As Integer = graphBottom + 5
                g.DrawString(Format(z.Precipitation.Value, "0.0") & " mm", Font, fore, x + 3, y) : y += th
                g.DrawString(Format(z.Wind.Speed, "0.0") & " m/s " & z.Wind.Direction, Font, fore, x + 3, y) : y += th
                g.DrawString(Format(z.Pressure.Value, "0") & " hPa", Font, fore, x + 3, y)
            Next
        End Using
    End Sub
#End Region

#Region "Bedienung"
    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        ' A click anywhere on the panel counts while it shows the no-data text.
        If Not hasData Then RaiseEvent noDataClick(Me, e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Focus lets the arrow keys reach OnKeyDown; the press position and page are the base for
        ' dragging.
        Focus()
        m_MouseDownX = e.X
        m_MouseDownZone = m_FirstZone
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' The hand cursor marks the no-data text as clickable.
        Cursor = If(hasData, Cursors.Default, Cursors.Hand)
        ' dragging to the left shows later zones
        If m_MouseDownX >= 0 AndAlso e.Button = MouseButtons.Left Then setFirstZone(m_MouseDownZone + (m_MouseDownX - e.X) \ ColumnWidth)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Ends the drag, so further moves without a press page nothing.
        m_MouseDownX = -1
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Pages by a whole screen per wheel event whatever the delta's size; turning forward
        ' (positive delta) goes back to earlier zones.
        setFirstZone(m_FirstZone - Math.Sign(e.Delta) * VisibleZones)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        ' A double click returns to the first forecast zone.
        setFirstZone(0)
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Left and Right would otherwise move focus as dialog keys; declaring them input keys lets
        ' OnKeyDown page with them.
        Return keyData = Keys.Left OrElse keyData = Keys.Right OrElse MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Each key pages by a whole screen or jumps to the start; setFirstZone clamps the result
        ' at both ends.
        Select Case e.KeyCode
            Case Keys.Right, Keys.PageDown
                setFirstZone(m_FirstZone + VisibleZones)
            Case Keys.Left, Keys.PageUp
                setFirstZone(m_FirstZone - VisibleZones)
            Case Keys.Home
                setFirstZone(0)
        End Select
    End Sub
#End Region
End Class
