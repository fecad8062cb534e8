Imports System.Reflection
Imports System.Threading
Imports DalmeRex

''' <summary>
''' Weather screen, sun position and computed lux, location and holiday calendar, run
''' through the program's own classes against the stand-in for the internet services
''' (stubs/weather, started in the test on a free loopback port; the registry points
''' System\WetterHost, GeoCodingHost and HolidayHost at it).
''' </summary>
Public Class WeatherTests
    Implements IDisposable

    Private ReadOnly m_Server As WeatherStub.WeatherServer

    Public Sub New()
        Dim port As Integer = CoreTests.freePort()
        m_Server = New WeatherStub.WeatherServer With {.IP = "127.0.0.1", .Port = port, .ApiKey = "testkey"}
        m_Server.Start()
        ' writeRegistryValue writes only after boot and with saving switched on
        SystemBoot = False
        SaveSettingsEnabled = True
        Dim host As String = $"http://127.0.0.1:{port}"
        writeRegistryValue("System", "WetterHost", host)
        writeRegistryValue("System", "GeoCodingHost", host)
        writeRegistryValue("System", "HolidayHost", host)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.Stop()
    End Sub

    Private Shared Function Host(ctrl As Control, w As Integer, h As Integer) As Form
        Dim f As New Form With {.Width = w, .Height = h, .ShowInTaskbar = False}
        f.Controls.Add(ctrl)
        ctrl.Dock = DockStyle.Fill
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Function Requested(pathStart As String) As List(Of String)
        SyncLock m_Server.Requests
            Return m_Server.Requests.Where(Function(r) r.StartsWith(pathStart)).ToList
        End SyncLock
    End Function

    ' Sun position and computed lux for a given place and time (Marktheidenfeld).
    <Fact>
    Public Sub SunPositionAndLux_ForPlaceAndTime()
        Standort.GeoLat = 49.845
        Standort.GeoLon = 9.604
        Dim at = Function(mo As Integer, d As Integer, h As Integer, mi As Integer) New DateTimeOffset(2026, mo, d, h, mi, 0, TimeSpan.Zero).LocalDateTime

        ' solar noon (11:22 UTC at 9.6° east): height 90 - latitude ± declination, azimuth south (0)
        Dim summer As tSunPosition = getSunPosition(at(6, 21, 11, 22))
        Assert.InRange(summer.Height, 62.5F, 64.5F)
        Assert.InRange(summer.Azimut, -3.0F, 3.0F)
        Dim winter As tSunPosition = getSunPosition(at(12, 21, 11, 22))
        Assert.InRange(winter.Height, 15.5F, 18.0F)
        ' equinox morning: sun in the east (-90° from south), evening in the west
        Assert.InRange(getSunPosition(at(3, 20, 6, 0)).Azimut, -95.0F, -75.0F)
        Assert.InRange(getSunPosition(at(3, 20, 17, 0)).Azimut, 75.0F, 95.0F)
        Assert.True(getSunPosition(at(6, 21, 23, 22)).Height < -10)

        ' lux: full above the dusk angle, none below it, 1000 at the horizon
        Assert.Equal(10000, calc_GeoSunLux(at(6, 21, 11, 22), Standort.GeoLon, Standort.GeoLat, 6))
        Assert.InRange(calc_GeoSunLux(at(12, 21, 11, 22), Standort.GeoLon, Standort.GeoLat, 6), 3650, 3950)
        Assert.Equal(0, calc_GeoSunLux(at(6, 21, 23, 22), Standort.GeoLon, Standort.GeoLat, 6))
        Assert.InRange(calc_GeoSunLux(at(3, 20, 5, 30), Standort.GeoLon, Standort.GeoLat, 6), 900, 1050)
    End Sub

    ' The program's own sun, wind and rain sensors feed the weather values the info bar and
    ' the shading read; below 500 lux of the (computed) north value every direction follows it.
    <Fact>
    Public Sub OwnSensors_SunWindRain()
        RunUi(Sub()
                  Dim w As New class_Wetter
                  Dim sun As New List(Of String), wind As New List(Of String), rain As New List(Of Boolean)
                  AddHandler w.SunChanged, Sub(d, v) sun.Add($"{d}={v}")
                  AddHandler w.WindChanged, Sub(v, m) wind.Add($"{v}:{m}")
                  AddHandler w.RainChanged, Sub(r) rain.Add(r)
                  Dim feed = Sub(f As eSensorFunktion, v As Single) w.setSensorFeedBack(New clDalmeRex_Sensor With {.Name = f.ToString, .Funktion = f, .Value = v})

                  SunSensorNordIsPresent = False
                  SunSensorNordGeo.Value = 800
                  feed(eSensorFunktion.SonneOst, 20000)
                  feed(eSensorFunktion.SonneSüd, 50000)
                  Assert.False(w.isSunControllerRead)
                  feed(eSensorFunktion.SonneWest, 100)
                  feed(eSensorFunktion.SonneNord, 5000)
                  Assert.True(w.isSunControllerRead)
                  Assert.Equal(20000, w(eHimmelsrichtung.Ost))
                  Assert.Equal(50000, w(eHimmelsrichtung.Süd))
                  Assert.Equal(800, w(eHimmelsrichtung.West))   ' not below the north value
                  Assert.Equal(1000, w(eHimmelsrichtung.Nord))  ' north at most 1000
                  Assert.Equal(50000, w.SunMaxValue)
                  Assert.Equal(4, sun.Count)

                  ' dusk: the computed north value stands for every direction
                  SunSensorNordGeo.Value = 300
                  feed(eSensorFunktion.SonneOst, 20000)
                  For Each d As eHimmelsrichtung In {eHimmelsrichtung.Nord, eHimmelsrichtung.Ost, eHimmelsrichtung.Süd, eHimmelsrichtung.West}
                      Assert.Equal(300, w(d))
                  Next

                  ' wind: the maximum holds until the 5-minute tick
                  feed(eSensorFunktion.Counter, 7)
                  feed(eSensorFunktion.Counter, 3)
                  Assert.Equal(3, w.WindIstWert)
                  Assert.Equal(7, w.WindMaxWert)
                  Assert.Equal(New String() {"7:True", "3:False"}, wind.ToArray)
                  GetType(class_Wetter).GetMethod("m_TimerMaxWind_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, New Object() {Nothing, EventArgs.Empty})
                  Assert.Equal(3, w.WindMaxWert)

                  w.Rain = True
                  w.Rain = True
                  Assert.Equal(New Boolean() {True}, rain.ToArray)
                  SunSensorNordGeo.Value = 0
              End Sub)
    End Sub

    ' The weather panel reads current values and the 3-hourly forecast for its place with
    ' the stored key and hands them to the speech, heating and web-page code.
    <Fact>
    Public Sub Weather_CurrentAndForecastForLocation()
        RunUi(Sub()
                  WetterApiKey = "testkey"
                  Dim w As New csWetter With {.Geo_Lat = 49.845, .Geo_Lon = 9.604}
                  Using f = Host(w, 1200, 600)
                      w.Update()
                      Assert.True(WaitFor(Function() w.getWeatherDataCurrent.City <> "" AndAlso w.getWeatherDataForeCast.TimeZone.Count > 0))

                      Assert.Contains(Requested("/data/2.5/weather?"), Function(r) r.Contains("lat=49.845") AndAlso r.Contains("lon=9.604") AndAlso r.Contains("appid=testkey"))
                      Assert.Contains(Requested("/data/2.5/forecast?"), Function(r) r.Contains("appid=testkey"))

                      Dim cur As clWeatherCurrent = w.getWeatherDataCurrent
                      Assert.Equal("Marktheidenfeld", cur.City)
                      Assert.Equal("DE", cur.Country)
                      Assert.InRange(cur.Time, Now.AddMinutes(-5).ToOADate, Now.AddMinutes(5).ToOADate)
                      Assert.True(cur.SunRise < cur.SunSet)
                      Assert.InRange(cur.Pressure.Value, 1000.0F, 1030.0F)
                      Assert.InRange(cur.Humidity.Value, 20, 100)
                      Assert.False(String.IsNullOrEmpty(cur.Clouds.Name))
                      Dim expect = WeatherStub.WeatherModel.At(49.845, 9.604, DateTime.FromOADate(cur.Time).ToUniversalTime)
                      Assert.InRange(cur.Temp.Value, CSng(expect.Temp - 0.1), CSng(expect.Temp + 0.1))
                      Assert.Equal(expect.Icon, cur.Symbol.Icon)
                      Assert.NotNull(cur.Symbol.Image)

                      Dim fc As clWeatherForeCast = w.getWeatherDataForeCast
                      Assert.Equal(40, fc.TimeZone.Count)
                      Assert.Equal(0.125, fc.TimeZone(1).Time - fc.TimeZone(0).Time, 3) ' 3 hours
                      Dim z As clWeatherTimeZone = fc.TimeZone(5)
                      Dim expectZ = WeatherStub.WeatherModel.At(49.845, 9.604, DateTime.FromOADate(z.Time).ToUniversalTime)
                      Assert.InRange(z.Temp.Value, CSng(expectZ.Temp - 0.1), CSng(expectZ.Temp + 0.1))
                      Assert.InRange(z.Precipitation.Value, CSng(expectZ.Rain - 0.01), CSng(expectZ.Rain + 0.01))
                      Assert.Equal(expectZ.WindDeg, z.Wind.Deg)

                      Dim html As String = w.getHTMLData
                      Assert.Contains("var Current={CityName:""Marktheidenfeld""", html)
                      Assert.Contains("WeatherZone[39]={Time:", html)
                      Assert.Contains("var TempMin=", html)
                      Assert.Contains("Marktheidenfeld", w.getWeatherData4Assistant)

                      ' the panel draws without error on its forecast pages
                      Using bmp As New Bitmap(w.Width, w.Height), g As Graphics = Graphics.FromImage(bmp)
                          Dim paint = GetType(Control).GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance)
                          paint.Invoke(w, New Object() {New PaintEventArgs(g, w.ClientRectangle)})
                          GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, New Object() {New KeyEventArgs(Keys.Right)})
                          paint.Invoke(w, New Object() {New PaintEventArgs(g, w.ClientRectangle)})
                      End Using
                  End Using
              End Sub)
    End Sub

    ' Without a key no request is sent, a refused key gets no data; both are reported
    ' (storeException) and the panel's click leads to the key page (noDataClick).
    <Fact>
    Public Sub Weather_MissingOrRefusedKeyIsReported()
        RunUi(Sub()
                  Dim w As New csWetter With {.Geo_Lat = 49.845, .Geo_Lon = 9.604}
                  Using f = Host(w, 1000, 400)
                      Dim clicks As Integer = 0
                      AddHandler w.noDataClick, Sub(s, e) clicks += 1
                      SyncLock ExceptionList
                          ExceptionList.Clear()
                      End SyncLock

                      WetterApiKey = ""
                      w.Update()
                      WaitFor(Function() ExceptionList.Any(Function(x) x.Contains("Api-Key")), 3000)
                      Assert.Empty(Requested("/data/2.5/"))
                      Assert.Contains(ExceptionList, Function(x) x.Contains("kein Api-Key"))

                      WetterApiKey = "wrongkey"
                      w.Update()
                      Assert.True(WaitFor(Function() ExceptionList.Any(Function(x) x.Contains("401"))))
                      Assert.Equal("", w.getWeatherDataCurrent.City)
                      Assert.Empty(w.getWeatherDataForeCast.TimeZone)

                      GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, New Object() {EventArgs.Empty})
                      Assert.Equal(1, clicks)
                  End Using
              End Sub)
    End Sub

    ' Through the screen: the key and the refresh interval are saved from frmWetter.
    <Fact>
    Public Sub WeatherScreen_SavesKeyAndInterval()
        RunUi(Sub()
                  Using f As New frmWetter
                      f.Show()
                      Application.DoEvents()
                      f.txt_WetterApiKey.Text = "testkey"
                      f.btn_SaveAuthKeys.PerformClick()
                      Assert.Equal("testkey", WetterApiKey)
                      Assert.Equal("testkey", readRegistryValue("System", "WetterApiKey", ""))

                      f.cboWetterRefreshInterval.SelectedItem = 30
                      Assert.Equal(30, f.csWetter.UpdateInterval)
                      Assert.Equal(30, readRegistryValue(Of Integer)("System", "WetterUpdateInterval", 0))
                      f.Close()
                  End Using
              End Sub)
    End Sub

    ' A place picked on the map is looked up (reverse geocoding), applied on the location
    ' page of the Options screen, and the weather follows the new place.
    <Fact>
    Public Sub Location_ApplyPickedPlace_WeatherFollows()
        RunUi(Sub()
                  WetterApiKey = "testkey"
                  ' stored place before: Marktheidenfeld
                  writeRegistryValue("Optionen", "BreitenGrad", CStr(49.845))
                  writeRegistryValue("Optionen", "LängenGrad", CStr(9.604))
                  Dim opt As New frmOption
                  Dim prop = GetType(frmOption).GetProperty("ctrOptionLocation", BindingFlags.NonPublic Or BindingFlags.Instance)
                  Dim loc As csOptionLocation = CType(prop.GetValue(opt), csOptionLocation)
                  Using f = Host(loc, 1000, 600)
                      ' loading the page applies the stored place; the weather reads it
                      Dim wetter As csWetter = DalmeRex.My.MyProject.Forms.frmWetter.csWetter
                      Assert.True(WaitFor(Function() wetter.getWeatherDataCurrent.City = "Marktheidenfeld"))
                      ' the map's click message calls this
                      GetType(csOptionLocation).GetMethod("getGeoLocation", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loc, New Object() {48.14, 11.58})
                      Assert.True(WaitFor(Function() loc.Lab_NewCity.Text <> ""))
                      Assert.Contains(Requested("/reverse?"), Function(r) r.Contains("lat=48.14") AndAlso r.Contains("lon=11.58"))
                      Assert.Equal("München", loc.Lab_NewCity.Text)
                      Assert.Equal("80331", loc.Lab_NewPostCode.Text)
                      Assert.Equal("Bayern", loc.Lab_NewProvince.Text)

                      loc.cbo_GeoDämmerungsVerhalten.SelectedIndex = 1
                      loc.btn_NewCityApply.PerformClick()
                      Assert.Equal("München", Standort.CityName)
                      Assert.Equal(80331, Standort.PostCode)
                      Assert.Equal("Bayern", Standort.Province)
                      Assert.Equal(48.14, Standort.GeoLat, 3)
                      Assert.Equal(11.58, Standort.GeoLon, 3)
                      Assert.Equal(12, Standort.DämmerungsWinkel)
                      Assert.Equal("München", loc.Lab_CurrentCity.Text)

                      ' frmOption's handler points the weather screen at the new place and updates it
                      Assert.Equal(48.14, wetter.Geo_Lat, 3)
                      Assert.True(WaitFor(Function() wetter.getWeatherDataCurrent.City = "München"))
                      Assert.Contains(Requested("/data/2.5/weather?"), Function(r) r.Contains("lat=48.14") AndAlso r.Contains("lon=11.58"))
                  End Using
                  opt.Dispose()
              End Sub)
    End Sub

    ' Late in the day no forecast entry falls on today any more: the spoken forecast names no
    ' high (the entries are moved on to start tomorrow).
    <Fact>
    Public Sub Forecast_text_without_an_entry_for_today_names_no_high()
        RunUi(Sub()
                  WetterApiKey = "testkey"
                  Dim savedForm = public_frmWeather, savedAssistant = useAssistant4WeatherText
                  Using f As New frmWetter
                      Try
                          public_frmWeather = f
                          useAssistant4WeatherText = False
                          f.csWetter.Geo_Lat = 49.845 : f.csWetter.Geo_Lon = 9.604
                          f.csWetter.Update()
                          Assert.True(WaitFor(Function() f.csWetter.getWeatherDataForeCast.TimeZone.Count > 0))
                          Dim zones = f.csWetter.getWeatherDataForeCast.TimeZone
                          Dim shift = Math.Floor(Now.ToOADate) + 1 - Math.Floor(zones(0).Time)
                          For Each z In zones : z.Time += shift : Next

                          Dim text = clsAudioTools.getForeCastWeatherText(True).Result
                          Assert.Contains("Das Wetter in Marktheidenfeld", text)
                          Assert.DoesNotContain("-100", text)
                      Finally
                          public_frmWeather = savedForm
                          useAssistant4WeatherText = savedAssistant
                      End Try
                  End Using
              End Sub)
    End Sub

    ' The day tick asks the holiday service for public and school holidays of the stored
    ' province and sets Feiertag, Ferien and Urlaub, which the time programs read (getWeekDay).
    <Fact>
    Public Sub Holidays_DayTickSetsCalendarFlags()
        m_Server.Holidays.Extra.Add(New WeatherStub.HolidayModel.Entry(Today, Today, "Public", "Testfeiertag", "DE-BY"))
        m_Server.Holidays.Extra.Add(New WeatherStub.HolidayModel.Entry(Today.AddDays(-1), Today.AddDays(1), "School", "Testferien", "DE-BY"))
        RunUi(Sub()
                  Standort.Province = "Bayern"
                  UrlaubStart = Today.AddDays(-2)
                  UrlaubEnd = Today.AddDays(2)
                  Feiertag = False : Ferien = False : Urlaub = False
                  modInit.TimerDayTakt = New DalmeRex.Timer()
                  Dim tick = GetType(DalmeRex.Timer).Assembly.GetType("DalmeRex.modInit").GetMethod("TimerDayTakt_Tick", BindingFlags.NonPublic Or BindingFlags.Static)
                  tick.Invoke(Nothing, New Object() {Nothing, EventArgs.Empty})
                  Assert.True(WaitFor(Function() Feiertag AndAlso Ferien AndAlso Urlaub))
                  Assert.Contains(Requested("/Subdivisions/"), Function(r) r.Contains("countryIsoCode=DE"))
                  Assert.Contains(Requested("/PublicHolidays/"), Function(r) r.Contains("subdivisionCode=DE-BY") AndAlso r.Contains($"validFrom={Today.Year}-01-01"))
                  Assert.Contains(Requested("/SchoolHolidays/"), Function(r) r.Contains("subdivisionCode=DE-BY"))

                  FeiertagOnOff = True
                  Assert.True(modInternet.isHoliday())
                  Assert.Equal(TimeProgHoliday, getWeekDay())
                  FeiertagOnOff = False : FerienOnOff = False : UrlaubOnOff = False
                  Assert.False(modInternet.isHoliday())
              End Sub)
    End Sub

    ' A province with no holiday today (by the stand-in's own calendar) gives no flag.
    <Fact>
    Public Async Function Holidays_OtherProvinceFollowsServiceCalendar() As Task
        m_Server.Holidays.Extra.Add(New WeatherStub.HolidayModel.Entry(Today, Today, "Public", "Testfeiertag", "DE-BY"))
        Dim expected As Boolean = WeatherStub.HolidayModel.PublicHolidays(Today.Year).Any(Function(h) h.StartDate <= Today AndAlso h.EndDate >= Today AndAlso (h.Codes.Length = 0 OrElse h.Codes.Contains("DE-BE")))
        Assert.Equal(expected, Await isHoliday("Berlin", eHolidayType.PublicHolidays))
        Assert.True(Await isHoliday("Bayern", eHolidayType.PublicHolidays))
    End Function

    ' The vacation dialog takes the dates and sets Urlaub for today.
    <Fact>
    Public Sub Vacation_DialogSetsDatesAndFlag()
        RunUi(Sub()
                  Urlaub = False
                  Dim dlg As New frmOptionUrlaub With {.UrlaubStart = Today, .UrlaubEnd = Today}
                  dlg.Show()
                  Application.DoEvents()
                  dlg.dtp_UrlaubEnd.Value = Today.AddDays(3)
                  dlg.dtp_UrlaubStart.Value = Today.AddDays(-1)
                  dlg.btn_UrlaubOK.PerformClick()
                  Assert.Equal(Today.AddDays(-1), dlg.UrlaubStart)
                  Assert.Equal(Today.AddDays(3), dlg.UrlaubEnd.Date)
                  Assert.True(Urlaub)
              End Sub)
    End Sub

    ' Confirming the dialog on a stored end date keeps its day.
    <Fact>
    Public Sub Vacation_DialogKeepsStoredEndDay()
        RunUi(Sub()
                  Dim dlg As New frmOptionUrlaub With {.UrlaubStart = Today, .UrlaubEnd = Date.FromOADate(Today.AddDays(3).ToOADate + 0.999999)}
                  dlg.Show()
                  Application.DoEvents()
                  dlg.btn_UrlaubOK.PerformClick()
                  Assert.Equal(Today.AddDays(3), dlg.UrlaubEnd.Date)
              End Sub)
    End Sub
End Class
