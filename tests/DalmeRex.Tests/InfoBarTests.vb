Imports System.IO
Imports System.Net
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The info bar under the screens (frmInfo: clock, date, lights and open
''' windows per floor, all lights off), the message window (frmInfoMessage) and the day tick's
''' housekeeping (modInit.TimerDayTakt_Tick).
''' </summary>
Public Class InfoBarTests
    Implements IDisposable

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        deleteRegistryKey("System\Controller")
        SMController.Clear()
        LichtPar.Clear() : FensterPar.Clear() : RaumPar.Clear()
        InfoMessage.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        deleteRegistryKey("System\Controller")
        SMController.Clear()
        LichtPar.Clear() : FensterPar.Clear() : RaumPar.Clear()
        InfoMessage.Clear()
        public_frmInfo = Nothing
    End Sub

    ' The bar shows the time (its clock timer runs) and the date, and counts the lit lights
    ' and open windows (those with a sensor) of each floor by their room's floor; any lit light
    ' enables "all lights off".
    <Fact>
    Public Sub Info_bar_shows_clock_date_and_lights_and_open_windows_per_floor()
        RaumPar.Add(New clRaumParameter("Küche") With {.Etage = 1})
        RaumPar.Add(New clRaumParameter("Keller") With {.Etage = 2})
        LichtPar.Add(New clLichtParameter With {.Name = "Deckenlicht", .Raum = "Küche", .OnOff = True})
        LichtPar.Add(New clLichtParameter With {.Name = "Kellerlicht", .Raum = "Keller", .OnOff = False})
        FensterPar.Add(New clFensterParameter With {.Name = "Kellerfenster", .Raum = "Keller", .hasSensor = True, .Closed = False})
        FensterPar.Add(New clFensterParameter With {.Name = "Küchenfenster", .Raum = "Küche", .hasSensor = False, .Closed = False})
        RunUi(Sub()
                  public_frmHaus = mainForms.OfType(Of frmHaus).Single
                  Using f As New frmInfo With {.Opacity = 0}
                      f.Show()
                      Assert.Same(f, public_frmInfo)
                      Assert.Contains(Format(Now, "dd.MM.yyyy"), f.Lab_Date.Text)
                      f.Lab_Time.Text = ""
                      Assert.True(WaitFor(Function() f.Lab_Time.Text <> "", 5000), "the clock does not run")

                      f.updInfoLichtFensterStatus()
                      Assert.Equal({"0", "1", "0"}, f.lab_eingeschalteteLichter.Select(Function(l) l.Text).ToArray)
                      Assert.Equal({"0", "0", "1"}, f.lab_offeneFenster.Select(Function(l) l.Text).ToArray)
                      Assert.Equal(Color.Red, f.lab_eingeschalteteLichter(1).BackColor)
                      Assert.Equal(Color.Lime, f.lab_offeneFenster(1).BackColor)
                      Assert.Equal(1, LightOnCount)
                      Assert.Equal(1, OpenWindowCount)
                      Assert.True(f.btn_LichtAllesAus.Enabled)
                  End Using
              End Sub)
    End Sub

    ' A bright day reading slides the sun in and the moon out of the sun viewer; turning the
    ' house (Rotation) keeps them there.
    <Fact>
    Public Sub Sun_viewer_keeps_the_sun_shown_when_the_house_turns()
        RunUi(Sub()
                  Using f As New frmInfo With {.Opacity = 0}
                      f.Show()
                      Dim objs = CType(GetType(csSunViewer).GetField("m_GraphicObject", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.SunViewer), Array)
                      Dim pos = Function(i As Integer) CInt(objs(i).GetType.GetProperty("AnimationPos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objs(i)))
                      f.SunViewer(eHimmelsrichtung.Nord) = 30000
                      Assert.True(WaitFor(Function() pos(0) = 500 AndAlso pos(1) = 0, 5000), $"moon {pos(0)}, sun {pos(1)}")
                      f.SunViewer.Rotation = 90
                      Assert.Equal({500, 0}, {pos(0), pos(1)})
                  End Using
              End Sub)
    End Sub

    ' A board's reports (stubs/board through the device server) of a window
    ' contact opening and of a light switched on change the counts of their floors, no click.
    <Fact>
    Public Sub Board_reports_of_a_window_and_a_light_change_the_floor_counts()
        RaumPar.Add(New clRaumParameter("Küche") With {.Etage = 1})
        RaumPar.Add(New clRaumParameter("Keller") With {.Etage = 2})
        LichtPar.Add(New clLichtParameter With {.Name = "Deckenlicht", .Raum = "Küche", .Aktor = "KüchenLicht"})
        FensterPar.Add(New clFensterParameter With {.Name = "Kellerfenster", .Raum = "Keller", .hasSensor = True, .Sensor = "KellerKontakt", .Closed = True})
        WithBoardReports(Sub(b, c)
                             c.Sensor.Add(New clDalmeRex_Sensor With {.Name = "KellerKontakt", .Port = 0, .Controller = c})
                             c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "KüchenLicht", .Port = 1, .Funktion = eAktorFunktion.OnOff, .Controller = c})
                             RunUi(Sub()
                                       public_frmHaus = mainForms.OfType(Of frmHaus).Single
                                       Using f As New frmInfo With {.Opacity = 0}
                                           f.Show()
                                           Dim counts = Function() String.Join(" ", f.lab_eingeschalteteLichter.Concat(f.lab_offeneFenster).Select(Function(l) l.Text))
                                           Dim report = Task.Run(Sub() DeviceServerTests.Sim(b, "input?port=0&state=0"))
                                           Assert.True(WaitFor(Function() counts() = "0 0 0 0 0 1", 10000), "window: " & counts())
                                           report = Task.Run(Sub()
                                                                 Using cli As New Http.HttpClient
                                                                     cli.PostAsync($"http://{b.IP}:{b.Port}/OutPortState", New Http.StringContent("{""port"":1,""State"":true}")).Wait()
                                                                 End Using
                                                                 DeviceServerTests.Sim(b, "push")
                                                             End Sub)
                                           Assert.True(WaitFor(Function() counts() = "0 1 0 0 0 1", 10000), "light: " & counts())
                                           Assert.True(f.btn_LichtAllesAus.Enabled)
                                       End Using
                                   End Sub)
                         End Sub)
    End Sub

    ''' <summary>
    ''' Runs body with a board (stubs/board) on 127.0.0.2 that reports to this process's device
    ''' server as the controller c; a main form passes the handlers to the UI thread, as in the program.
    ''' </summary>
    Friend Shared Sub WithBoardReports(body As Action(Of BoardStub.Board, clSMController))
        Dim wifiPort = CommonTools.modGlobal.WifiPort
        Dim main = public_frmMain
        CommonTools.modGlobal.WifiPort = CoreTests.freePort()
        Dim b As New BoardStub.Board With {.Name = "Haus25", .IP = "127.0.0.2", .Port = CoreTests.freePort(), .ServerUrl = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"}
        b.Setup(8, 8, 0, 0, 0, 1)
        b.Start()
        Dim c As New clSMController(b.Name, b.IP, b.Port, True) With {.Device = b.Device}
        SMController.Clear()
        SMController.Add(c)
        Dim ui As frmMain = Nothing
        Try
            ' a main form of its own: a handle on the program's one would send other tests' calls to the UI thread
            RunUi(Sub()
                      ui = New frmMain
                      public_frmMain = ui
                      Dim handle = ui.Handle
                  End Sub)
            Task.Run(AddressOf WifiServerStart).Wait()
            body(b, c)
        Finally
            b.Stop()
            WifiServerStop()
            SMController.Clear()
            RunUi(Sub() ui?.Dispose())
            public_frmMain = main
            CommonTools.modGlobal.WifiPort = wifiPort
        End Try
    End Sub

    ' "all lights off" sends the off command to the actor of every lit light (behind the
    ' licence check; the board is an HttpListener on 127.0.0.2).
    <Fact>
    Public Sub All_lights_off_switches_the_actor_of_every_lit_light()
        Dim port As Integer = CoreTests.freePort()
        Dim board As New HttpListener
        board.Prefixes.Add($"http://127.0.0.2:{port}/")
        board.Start()
        Try
            Dim ctrl As New clSMController("InfoCtrl", "127.0.0.2", port, True)
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LichtBad", .Port = 4, .Funktion = eAktorFunktion.OnOff})
            CoreTests.storeController(ctrl)
            LichtPar.Add(New clLichtParameter With {.Name = "Bad", .Aktor = getAktor("LichtBad").Name, .OnOff = True})
            modSecurity.License.Mode = eLicenseMode.Full
            Dim request = board.GetContextAsync()
            RunUi(Sub()
                      Using f As New frmInfo
                          f.btn_LichtAllesAus_Click(f.btn_LichtAllesAus, EventArgs.Empty)
                      End Using
                  End Sub)
            Assert.True(request.Wait(10000), "the board got no command")
            Dim ctx = request.Result
            Dim body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
            Assert.Equal("/OutPortState", ctx.Request.Url.AbsolutePath)
            Assert.Contains("""port"":4", body)
            Assert.Contains("""State"":false", body)
            ctx.Response.Close()
        Finally
            board.Stop()
        End Try
    End Sub

    ' A schematic message (frmSchaltplan's ExecuteMessage handler) opens the message window;
    ' a second message of the same source replaces the first; the window's buttons clear the
    ' selected message and then all, and the empty window hides.
    <Fact>
    Public Sub Messages_are_shown_and_cleared_one_by_one_or_all()
        RunUi(Sub()
                  ScreenSaver.Mode = eDisplayMode.NormalView
                  Dim sp As frmSchaltplan = mainForms.OfType(Of frmSchaltplan).Single
                  Dim execute = GetType(frmSchaltplan).GetMethod("csSchaltplanEditor_ExecuteMessage", BindingFlags.NonPublic Or BindingFlags.Instance)
                  execute.Invoke(sp, {"Tür offen", 1})
                  execute.Invoke(sp, {"Wasser im Keller", 2})
                  execute.Invoke(sp, {"Tür noch offen", 1})
                  execute.Invoke(sp, {"Briefkasten", 3})
                  Dim m As frmInfoMessage = public_frmInfoMessage
                  Try
                      Assert.True(m.Visible)
                      Assert.Equal({"Tür noch offen", "Wasser im Keller", "Briefkasten"}, m.LV_InfoMessage.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)

                      m.LV_InfoMessage.Items(1).Selected = True
                      m.btn_ClearItem.PerformClick()
                      Assert.Equal({"Tür noch offen", "Briefkasten"}, InfoMessage.Select(Function(i) i.Text).ToArray)
                      Assert.Equal(2, m.LV_InfoMessage.Items.Count)

                      m.btn_ClearAll.PerformClick()
                      Assert.Empty(InfoMessage)
                      Assert.False(m.Visible)
                  Finally
                      m.Close()
                      public_frmInfoMessage = Nothing
                  End Try
              End Sub)
    End Sub

    ' The day tick schedules itself for just after midnight, shows the new date, asks the
    ' version host (a closed loopback port here) and, after the first tick, resets the day counters
    ' and saves the settings; an Evaluate licence is re-read (no licence file: Demo).
    <Fact>
    Public Sub Day_tick_runs_the_midnight_housekeeping()
        Dim modInitType = GetType(frmInfo).Assembly.GetType("DalmeRex.modInit")
        Dim tick = modInitType.GetMethod("TimerDayTakt_Tick", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim firstTick = modInitType.GetProperty("isfirstDayTakt", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim oldHoliday As String = readRegistryValue(Of String)("System", "HolidayHost", "https://openholidaysapi.org")
        writeRegistryValue("System", "UpdateHost", "http://127.0.0.1:9")
        writeRegistryValue("System", "HolidayHost", "http://127.0.0.1:9")
        Dim light As New clLichtParameter With {.Name = "Flur"}
        light.Power.CounterDay = 5
        LichtPar.Add(light)
        ' UseMainForms puts the main Option screen in place; given back, as other tests read ExceptionList
        Dim opt = public_frmOption
        Try
            RunUi(Sub()
                      Using f As New frmInfo
                          public_frmInfo = f
                          modInit.TimerDayTakt = New DalmeRex.Timer()
                          firstTick.SetValue(Nothing, False)
                          SyncLock ExceptionList : ExceptionList.Clear() : End SyncLock
                          StartTests.UseMainForms()
                          writeRegistryValue("", "LastSave", "nie")
                          modSecurity.License.Mode = eLicenseMode.Full
                          tick.Invoke(Nothing, New Object() {Nothing, EventArgs.Empty})
                          Assert.True(WaitFor(Function() light.Power.CounterDay = 0, 20000), "the day counter was not reset")
                          Assert.NotEqual("nie", readRegistryValue(Of String)("", "LastSave", "nie"))
                          Assert.InRange(modInit.TimerDayTakt.Interval, 5000, 24 * 3600 * 1000 + 5000)
                          Assert.Contains(Format(Now, "dd.MM.yyyy"), f.Lab_Date.Text)
                          Assert.True(WaitFor(Function()
                                                  ' storeException writes to the IO report once an earlier test has shown it
                                                  If public_frmOption.ctrOptionIOReport.lst_SMError.Lines.Any(Function(l) l.Contains("check4NewVersion")) Then Return True
                                                  SyncLock ExceptionList
                                                      Return ExceptionList.Any(Function(l) l.Contains("check4NewVersion"))
                                                  End SyncLock
                                              End Function, 10000), "the version check did not run")

                          modSecurity.License.Mode = eLicenseMode.Evaluate
                          tick.Invoke(Nothing, New Object() {Nothing, EventArgs.Empty})
                          Assert.True(WaitFor(Function() modSecurity.License.Mode = eLicenseMode.Demo, 20000), "the licence was not re-read")
                      End Using
                  End Sub)
        Finally
            writeRegistryValue("System", "UpdateHost", "http://127.0.0.1:9")
            writeRegistryValue("System", "HolidayHost", oldHoliday)
            modInit.TimerDayTakt.Stop()
            public_frmOption = opt
        End Try
    End Sub

End Class
