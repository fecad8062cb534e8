Imports System.IO
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' Heating (frmHeiz, class_Heizung, modHeizung), ventilation (frmLuft, class_Lüftung),
''' diagrams (frmDiagramm, csDiagramm) and the power counters, through the program's own classes.
''' Commands go to an in-test board on 127.0.0.2.
''' </summary>
Public Class HeatingTests
    Implements IDisposable

    Private ReadOnly m_Ready As Boolean = SystemReady
    Private ReadOnly m_Productiv As Boolean = isProductivSystem
    Private ReadOnly m_Forms As Object() = {public_frmHeizung, public_frmLüftung, public_frmDiagramm}
    Private ReadOnly m_Heizung As class_Heizung = cHeizung
    Private ReadOnly m_Lüftung As class_Lüftung = cLüftung

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        SMController.Clear()
        RaumPar.Clear()
        FensterPar.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
        For Each key In {"Heizung", "Lüftung", "Diagramm"}
            deleteRegistryKey(key)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        SystemReady = m_Ready
        isProductivSystem = m_Productiv
        public_frmHeizung = m_Forms(0)
        public_frmLüftung = m_Forms(1)
        public_frmDiagramm = m_Forms(2)
        cHeizung = m_Heizung
        cLüftung = m_Lüftung
        SMController.Clear()
        RaumPar.Clear()
    End Sub

    ''' <summary>The heating board with every heating actor, the ventilation and the valve of the bath on port 4.</summary>
    Private Shared Function AddController(board As TestBoard) As clSMController
        Dim c As New clSMController("Heizraum", "127.0.0.2", board.Port, True) With {.Device = "smcontroller"}
        For Each f In {eAktorFunktion.WP1, eAktorFunktion.WP2, eAktorFunktion.E_Heating, eAktorFunktion.CirculationPump, eAktorFunktion.HeatingPump, eAktorFunktion.Ventilation}
            c.Aktor.Add(New clDalmeRex_Aktor With {.Name = f.ToString, .Funktion = f, .Controller = c})
        Next
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "VentilBad", .Port = 4, .Controller = c})
        SMController.Add(c)
        RaumPar.Add(New clRaumParameter("Bad") With {.hatHeizung = True, .VentilName = "VentilBad", .VentilTyp = "NC", .TimeControlOnOff = True, .TimeProgs = Always()})
        Return c
    End Function

    ''' <summary>A reading of the sensor of this function, as the device server passes it on.</summary>
    Private Shared Sub Temp(f As eSensorFunktion, value As Single)
        Dim s = getSensor(f)
        If s Is Nothing Then
            s = New clDalmeRex_Sensor With {.Name = f.ToString, .Funktion = f, .Controller = SMController(0)}
            SMController(0).Sensor.Add(s)
        End If
        s.setFeedBack(value)
        SensorChanged(s)
    End Sub

    Private Shared Function Always() As List(Of clTimeProgItemTimes)
        Return New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(0, 1440, 0, 6)}
    End Function

    Private Shared Function Buttons(c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Buttons(x)))
    End Function

    Private Shared Sub Raise(ctrl As Control, name As String, arg As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, New Object() {arg})
    End Sub

    ''' <summary>
    ''' A fresh class_Heizung and the heating form loaded from the settings, with the rule inputs
    ''' of a winter day: day program always on, set point 21, outside limit 15, max flow 40,
    ''' heater rod below 10 without cycle, no AI shares, the boot's switch point -2.
    ''' </summary>
    Private Shared Function OpenHeiz() As frmHeiz
        cHeizung = New class_Heizung
        Dim f = LoadAtBoot(Of frmHeiz)()
        cHeizung.SchaltPunktMittel = -2
        cHeizung.setHeizTimeProgs(0, Always())
        cHeizung.setTimeProgHeiz(0)
        cHeizung.setBrauchWasserTimeProgs(Always())
        cHeizung.setZirkTimeProgs(Always())
        cHeizung.setTempSollTag(21)
        cHeizung.setTempGrenzAussen(15)
        cHeizung.setTempMaxHeizVorlauf(40)
        cHeizung.HeizStabGrenzTemp = 10
        cHeizung.HeizStabTakt = 0
        cHeizung.TempAIFaktor = 0
        cHeizung.SonneAIFaktor = 0
        cHeizung.VorhersageAIFaktor = 0
        f.m_TimerHeizungSetOn.Interval = 50
        f.m_TimerWasserSetOn.Interval = 50
        Return f
    End Function

    ''' <summary>Forms are made and loaded at boot, before SystemReady (loadForms).</summary>
    Private Shared Function LoadAtBoot(Of T As {Form, New})() As T
        Dim ready = SystemReady
        SystemReady = False
        Dim f As New T With {.ShowInTaskbar = False}
        f.Show()
        Application.DoEvents()
        SystemReady = ready
        Return f
    End Function

    Private Shared Sub CloseForm(f As Form)
        If TypeOf f Is frmHeiz Then
            With CType(f, frmHeiz)
                .m_TimerHeizungSetOn.Stop() : .m_TimerWasserSetOn.Stop() : .m_TimerHeizStabSetOn.Stop() : .m_TimerHeizTaktDelay.Stop()
            End With
        End If
        f.Dispose()
    End Sub

    ''' <summary>On the UI thread: a board with the heating controller (AddController) and the heating form (OpenHeiz), closed after body.</summary>
    Private Shared Sub WithHeiz(body As Action(Of TestBoard, frmHeiz))
        RunUi(Sub()
                  Using board As New TestBoard
                      AddController(board)
                      Dim f = OpenHeiz()
                      Try
                          body(board, f)
                      Finally
                          CloseForm(f)
                      End Try
                  End Using
              End Sub)
    End Sub

    ' 3 K under the day set point, outside under the limit and the flow under its maximum:
    ' the room valve opens, the heat pump starts after the delayed start, the heater rod follows
    ' below its outside limit, hot water starts below set point - delta and circulation runs in its
    ' program. The board gets each command; the display counts the run time and the open valves.
    <Fact>
    Public Sub Decisions_switch_valve_heatpump_rod_hotwater_and_circulation()
        WithHeiz(Sub(board, f)
                     modSecurity.License.Mode = eLicenseMode.Full
                     isProductivSystem = True
                     SystemReady = True
                     Temp(eSensorFunktion.TempInside, 18)
                     Temp(eSensorFunktion.TempOutside, 5)
                     Temp(eSensorFunktion.TempVorlauf, 30)
                     Temp(eSensorFunktion.TempBrauchwasser, 40)

                     calc_allRaumHeizVentil()
                     Assert.True(board.Saw("/OutPortState", """port"":4", """State"":true"))
                     Assert.True(WaitFor(Function() RaumPar(0).HeatingIsOn))

                     calc_HeizungOnOff()
                     Assert.True(cHeizung.HeizungSetOn)
                     Assert.True(board.Saw("/HeatingState", """Aktor"":""WP1"",""State"":true"))
                     Assert.True(WaitFor(Function() getAktor(eAktorFunktion.WP1).State))
                     calc_HeizungOnOff()
                     Assert.True(cHeizung.HeizungState)
                     Dim laufzeit = HeizungLaufzeit
                     calc_Display()
                     Assert.Equal(laufzeit + 1, HeizungLaufzeit)
                     Assert.Equal("1", f.lab_offeneVentile.Text)

                     calc_HeizStabOnOff()
                     Assert.True(board.Saw("/HeatingState", """Aktor"":""E_Heating"",""State"":true"))

                     calc_BrauchWasserOnOff()
                     Assert.True(board.Saw("/HeatingState", """Aktor"":""WP2"",""State"":true"))
                     Assert.True(WaitFor(Function() cHeizung.ZirkPumpe))
                 End Sub)
    End Sub

    ' Switches, set points and time programs changed on the form are stored and read back
    ' by the form of the next start.
    <Fact>
    Public Sub Settings_and_time_programs_are_stored_and_read_back()
        RunUi(Sub()
                  SystemReady = True
                  Dim f = OpenHeiz()
                  Try
                      f.csOnOff_BrauchWasser.Value = False
                      f.csUpDown_TempSollNacht.Value = 16.5F
                      f.csUpDown_HeizTakt.Value = 45
                      f.csTimeProgHeiz.TimeProgs = New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(360, 1320, 0, 4)}
                      GetType(csTimeControl).GetMethod("onSettingsChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.csTimeProgHeiz, Nothing)
                  Finally
                      CloseForm(f)
                  End Try

                  cHeizung = New class_Heizung
                  f = LoadAtBoot(Of frmHeiz)()
                  Try
                      Assert.False(cHeizung.BrauchWasserOnOff)
                      Assert.Equal(16.5F, cHeizung.TempSollNacht)
                      Assert.Equal(45, cHeizung.HeizTakt)
                      Assert.Equal("360;1320;0;4|", cHeizung.getHeizTimeProgsAsString(0))
                  Finally
                      CloseForm(f)
                  End Try
              End Sub)
    End Sub

    ' Two heating periods of a day that no room program covers are both marked on the time control.
    <Fact>
    Public Sub Uncovered_heating_periods_are_each_marked()
        RunUi(Sub()
                  Dim f = OpenHeiz()
                  Try
                      cHeizung.setHeizTimeProgs(0, New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(360, 480, 0, 0), New clTimeProgItemTimes(600, 720, 0, 0)})
                      Application.DoEvents()
                      Assert.Equal({"360-480", "600-720"}, f.csTimeProgHeiz.ErrorTimeProg.Select(Function(i) $"{i.StartTime}-{i.EndTime}"))
                  Finally
                      CloseForm(f)
                  End Try
              End Sub)
    End Sub

    ' Help text switched off after it was on: the heating image's tip goes, and the ToolTip that
    ' showed it is released.
    <Fact>
    Public Sub Help_text_off_removes_the_tips()
        WithHeiz(Sub(board, f)
                     f.setToolTips(True)
                     Dim shown = CType(GetType(frmHeiz).GetField("ttp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolTip)
                     Dim released As Boolean = False
                     AddHandler shown.Disposed, Sub() released = True
                     Assert.Equal("Heizung", shown.GetToolTip(f.Img_Heizung))
                     f.setToolTips(False)
                     Assert.Equal("", shown.GetToolTip(f.Img_Heizung))
                     Assert.True(released)
                 End Sub)
    End Sub

    ' A click on the pump image asks the board for its state; the heating pump shows on.
    <Fact>
    Public Sub Click_on_pump_image_refreshes_its_state()
        WithHeiz(Sub(board, f)
                     board.Status = "{""Heating"":{""HeatingPump"":true}}"
                     Raise(f.Img_HeizPumpe, "OnClick", EventArgs.Empty)
                     Assert.True(WaitFor(Function() cHeizung.HeizPumpe))
                     Assert.True(f.Img_HeizPumpe.Enabled)
                 End Sub)
    End Sub

    ' The safety reset switches heat pump, hot water, circulation, ventilation and the
    ' room valve off on the board: on licence loss (the day tick's check falls back from Evaluate
    ' to Demo, no licence file here) before the fallback takes effect, and at a Windows shutdown
    ' (clsShutDown, SystemStop(True)) before the program exits.
    <Fact>
    Public Sub ResetHeizung_switches_the_heating_actors_off_on_licence_loss_and_at_shutdown()
        RunUi(Sub()
                  ' the start form has loaded (and read the licence) at the program's start
                  Dim startForm As frmStartup = DalmeRex.My.MyProject.Forms.frmStartup
                  startForm.Show()
                  Assert.True(WaitFor(Function() startForm.LabVersion.Text.StartsWith("Version:")), "the start form did not load")
                  Using board As New TestBoard
                      AddController(board)
                      isProductivSystem = True
                      Dim offs = {"""WP1"",""State"":false", """WP2"",""State"":false", """CirculationPump"",""State"":false", "/AirCondition {""State"":false", """port"":4,""State"":false"}
                      Dim allOff = Function()
                                       SyncLock board.Requests
                                           Return offs.All(Function(p) board.Requests.Any(Function(r) r.Contains(p)))
                                       End SyncLock
                                   End Function

                      modSecurity.License.Mode = eLicenseMode.Evaluate
                      GetType(modInit).GetMethod("checkLicense", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
                      Assert.True(WaitFor(Function() modSecurity.License.Mode = eLicenseMode.Demo), "the licence did not fall back to Demo")
                      Assert.True(allOff(), "the licence fell back before every actor was off")

                      SyncLock board.Requests
                          board.Requests.Clear()
                      End SyncLock
                      ' the timers MainInit has started
                      modInit.TimerSekundenTakt = New DalmeRex.Timer()
                      modInit.TimerMinuten2Takt = New DalmeRex.Timer()
                      modInit.TimerDayTakt = New DalmeRex.Timer()
                      modSecurity.License.Mode = eLicenseMode.Full
                      ' the test's forms cancel the closing Application.Exit asks for, and look at the board then
                      Dim atExit As New List(Of Boolean)
                      Dim keep As FormClosingEventHandler = Sub(s, e)
                                                                If e.CloseReason <> CloseReason.ApplicationExitCall Then Return
                                                                e.Cancel = True
                                                                atExit.Add(allOff())
                                                            End Sub
                      Dim open = Application.OpenForms.Cast(Of Form).ToList
                      For Each f In open : AddHandler f.FormClosing, keep : Next
                      Try
                          clsShutDown.OnShuttingdown(Nothing, New Microsoft.Win32.SessionEndingEventArgs(Microsoft.Win32.SessionEndReasons.SystemShutdown))
                      Finally
                          For Each f In open : RemoveHandler f.FormClosing, keep : Next
                          startForm.Hide()
                      End Try
                      Assert.True(atExit.First, "the program exited before every actor was off")
                  End Using
              End Sub)
    End Sub

    ' Ventilation on at the day power of its time program, off, cut off at the number of
    ' open windows, boost at full power until its boost time has run.
    <Fact>
    Public Sub Ventilation_onoff_windows_and_boost_go_to_the_board()
        RunUi(Sub()
                  Using board As New TestBoard
                      AddController(board)
                      modSecurity.License.Mode = eLicenseMode.Full
                      isProductivSystem = True
                      cLüftung = New class_Lüftung
                      Dim f = LoadAtBoot(Of frmLuft)()
                      SystemReady = True
                      Try
                          f.csUpDown_LuftFensterAus.Value = 2
                          f.csTimeProgLuft.TimeProgs = Always()
                          Assert.True(board.Saw("/AirCondition", """State"":true,""value"":60"))

                          f.csOnOff_Luft.Value = False
                          Assert.True(board.Saw("/AirCondition", """State"":false"))
                          f.csOnOff_Luft.Value = True

                          cLüftung.offeneFenster = 2
                          Assert.True(board.Saw("/AirCondition", """State"":true,""value"":0"))
                          cLüftung.offeneFenster = 0
                          Assert.True(board.Saw("/AirCondition", """State"":true,""value"":60"))

                          f.csUpDown_StossLuftTime.Value = 1
                          f.csOnOff_StossLuft.Value = True
                          Assert.True(board.Saw("/AirCondition", """State"":true,""value"":100"))
                          Dim boostTimer = CType(GetType(class_Lüftung).GetProperty("m_Timer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cLüftung), Timer)
                          boostTimer.Interval = 50
                          Assert.True(board.Saw("/AirCondition", """State"":true,""value"":60"))
                          Assert.False(cLüftung.StossLuftOnOff)
                      Finally
                          cLüftung.setStossLuftOnOff(False)
                          f.Dispose()
                      End Try
                  End Using
              End Sub)
    End Sub

    ' A graph for a sensor is added through the properties dialog, hidden and shown by
    ' all off/on, records the values as they change, its data are saved to the settings and loaded by the next diagram form, and
    ' the diagram is saved as JPEG.
    <Fact>
    Public Sub Diagram_records_saves_loads_and_exports_a_sensor_graph()
        RunUi(Sub()
                  Using board As New TestBoard
                      AddController(board)
                      Dim s As New clDalmeRex_Sensor With {.Name = "TempWohnen", .Funktion = eSensorFunktion.TempInside, .Controller = SMController(0)}
                      SMController(0).Sensor.Add(s)
                      refreshSensorDataSource()
                      Dim f As New frmDiagramm With {.ShowInTaskbar = False}
                      Try
                          f.Show()
                          f.readRegDiagramData()
                          Dim dialogSeen As Boolean = False
                          Dim driver As New Timer With {.Interval = 200}
                          AddHandler driver.Tick, Sub()
                                                      For Each d In Application.OpenForms.OfType(Of frmEditDiagrammProperties).ToList
                                                          driver.Stop()
                                                          dialogSeen = True
                                                          d.rb_Sensor.Checked = True
                                                          d.cbo_SensorList.SelectedItem = "TempWohnen"
                                                          d.txt_GraphName.Text = "Wohnen"
                                                          d.btn_Ok.PerformClick()
                                                      Next
                                                  End Sub
                          driver.Start()
                          f.btn_GraphAdd.PerformClick()
                          driver.Stop()
                          Assert.True(dialogSeen)
                          Assert.Equal(1, f.csDiagramm.GraphCount)
                          Assert.Equal("TempWohnen", f.csDiagramm.GraphSource(0))
                          Assert.Equal("Wohnen", f.LV_Graph.Items(0).Text)
                          f.btn_AllOff.PerformClick()
                          Assert.False(f.csDiagramm.GraphVisible(0))
                          Assert.False(readRegistryValue(Of Boolean)("Diagramm\Wohnen", "OnOff", True))
                          f.btn_AllOn.PerformClick()

                          For Each v In {20.5F, 20.5F, 21.0F}
                              s.setFeedBack(v)
                              SensorChanged(s)
                              Threading.Thread.Sleep(20)
                          Next
                          Dim g = f.csDiagramm.getGraphDataByName("Wohnen", 0, 0, Color.Empty)
                          Assert.Equal({20.5F, 21.0F}, g.Select(Function(p) p.Value).ToArray)

                          f.csDiagramm.writeRegDiagramData(False)

                          Dim pictures = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                          Directory.CreateDirectory(pictures)
                          For Each old In Directory.GetFiles(pictures, "Diagramm_*.jpg")
                              File.Delete(old)
                          Next
                          Dim saver As New Timer With {.Interval = 300}
                          AddHandler saver.Tick, Sub()
                                                     For Each dlg In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                                         Dim save = Buttons(dlg).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                                                         If save IsNot Nothing Then saver.Stop() : save.PerformClick()
                                                     Next
                                                 End Sub
                          saver.Start()
                          f.btn_SaveGrafik2File.PerformClick()
                          saver.Stop()
                          Dim jpg = Directory.GetFiles(pictures, "Diagramm_*.jpg").Single
                          Using img = Image.FromFile(jpg)
                              Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                          End Using
                          File.Delete(jpg)
                      Finally
                          f.Dispose()
                      End Try

                      Dim f2 As New frmDiagramm With {.ShowInTaskbar = False}
                      Try
                          f2.Show()
                          f2.readRegDiagramData()
                          Assert.Equal("Wohnen", f2.csDiagramm.GraphName(0))
                          Assert.Equal(eSourceTyp.Sensor, f2.csDiagramm.GraphTyp(0))
                          Dim g = f2.csDiagramm.getGraphDataByName("Wohnen", 0, 0, Color.Empty)
                          Assert.Equal({20.5F, 21.0F}, g.Select(Function(p) p.Value).ToArray)
                          ' "No" to the delete question keeps the graph's settings
                          f2.LV_Graph.Items(0).Selected = True
                          Dim no As New Timer With {.Interval = 200}
                          AddHandler no.Tick, Sub() Answer("No")
                          no.Start()
                          f2.btn_GraphDel.PerformClick()
                          no.Stop()
                          Assert.Equal("TempWohnen", readRegistryValue(Of String)("Diagramm\Wohnen", "ParName", ""))
                      Finally
                          f2.Dispose()
                      End Try
                  End Using
              End Sub)
    End Sub

    ' A room's power sensor on tarif 2 counts kWh and cost at that tarif's price; the
    ' midnight reset clears the day and, on their first day, week, month and year.
    <Fact>
    Public Sub Power_counters_count_per_tarif_and_reset_at_day_change()
        Dim prices = KiloWattStundenPreis
        Try
            KiloWattStundenPreis = {0.3F, 0.15F}
            Dim c As New clSMController("Zähler", "127.0.0.3", 80, True)
            Dim s As New clDalmeRex_Sensor With {.Name = "Strom", .Funktion = eSensorFunktion.Power, .Tarif = ePowerTarif.Tarif2, .Controller = c}
            c.Sensor.Add(s)
            SMController.Add(c)
            Dim rp As New clRaumParameter("Küche")
            rp.Power.Sensor = "Strom"
            RaumPar.Add(rp)

            s.setFeedBack(2000)
            SensorChanged(s)
            GetType(clPower).GetProperty("m_LastReadTime", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(rp.Power, Now.AddHours(-1))
            s.setFeedBack(0)
            SensorChanged(s)
            Assert.InRange(rp.Power.CounterDay, 1.99F, 2.01F)
            Assert.InRange(rp.Power.CostDay, 0.298F, 0.302F)
            Assert.Equal(rp.Power.CounterDay, rp.Power.CounterYear)

            resetPowerCounter()
            Assert.Equal(0F, rp.Power.CounterDay)
            Assert.Equal(0F, rp.Power.CostDay)
            Assert.Equal(Today.DayOfWeek = DayOfWeek.Monday, rp.Power.CounterWeek = 0)
            Assert.Equal(Today.Day = 1, rp.Power.CounterMonth = 0)
            Assert.Equal(Today.DayOfYear = 1, rp.Power.CostYear = 0)
        Finally
            KiloWattStundenPreis = prices
        End Try
    End Sub

    ' The heat pump rules: above the outside limit, at the max flow and with no room valve open
    ' it is blocked; it starts only after the delayed start and, reaching the set point, stays on
    ' until its cycle time has run.
    <Fact>
    Public Sub HeatPump_blocked_by_outside_limit_max_flow_closed_valves_and_held_for_cycle()
        WithHeiz(Sub(board, f)
                     SystemReady = True
                     Dim wp1 = getAktor(eAktorFunktion.WP1)
                     Temp(eSensorFunktion.TempInside, 18)
                     Temp(eSensorFunktion.TempOutside, 16)
                     Temp(eSensorFunktion.TempVorlauf, 30)
                     getAktor("VentilBad").State = True

                     calc_HeizungOnOff()
                     Assert.False(cHeizung.HeizungSetOn)
                     Assert.True(cHeizung.HeizungSetOff)
                     Temp(eSensorFunktion.TempOutside, 5)
                     Temp(eSensorFunktion.TempVorlauf, 40)
                     calc_HeizungOnOff()
                     Assert.False(cHeizung.HeizungSetOn)
                     Temp(eSensorFunktion.TempVorlauf, 30)
                     getAktor("VentilBad").State = False
                     calc_HeizungOnOff()
                     Assert.False(cHeizung.HeizungSetOn)
                     Assert.False(f.m_TimerHeizungSetOn.Enabled)

                     getAktor("VentilBad").State = True
                     f.m_TimerHeizungSetOn.Interval = 400
                     calc_HeizungOnOff()
                     Assert.True(cHeizung.HeizungSetOn)
                     Assert.False(wp1.State)
                     Assert.True(WaitFor(Function() wp1.State))
                     Assert.True(f.m_TimerHeizTaktDelay.Enabled)

                     Temp(eSensorFunktion.TempInside, 21)
                     calc_HeizungOnOff()
                     Assert.True(cHeizung.HeizungSetOff)
                     Pump(200)
                     Assert.True(wp1.State)
                     f.m_TimerHeizTaktDelay.Stop()
                     calc_HeizungOnOff()
                     Assert.True(WaitFor(Function() Not wp1.State))
                 End Sub)
    End Sub

    ' Heater rod and hot water rules: the rod runs with the heat pump below its outside limit, is
    ' held for its cycle time and goes off at once with the heating; hot water starts only below
    ' set point - delta and stops at the set point.
    <Fact>
    Public Sub HeaterRod_cycle_and_HotWater_hysteresis()
        WithHeiz(Sub(board, f)
                     SystemReady = True
                     Dim rod = getAktor(eAktorFunktion.E_Heating)
                     Dim wp2 = getAktor(eAktorFunktion.WP2)
                     Temp(eSensorFunktion.TempInside, 18)
                     Temp(eSensorFunktion.TempOutside, 5)
                     AktorChanged(getAktor(eAktorFunktion.WP1), True)

                     calc_HeizStabOnOff()
                     Assert.True(WaitFor(Function() rod.State))
                     cHeizung.HeizStabTakt = 30
                     Temp(eSensorFunktion.TempOutside, 12)
                     calc_HeizStabOnOff()
                     Pump(200)
                     Assert.True(rod.State)
                     cHeizung.setHeizungOnOff(False)
                     calc_HeizStabOnOff()
                     Assert.True(WaitFor(Function() Not rod.State))

                     Temp(eSensorFunktion.TempBrauchwasser, 54)
                     calc_BrauchWasserOnOff()
                     Assert.False(f.m_TimerWasserSetOn.Enabled)
                     Temp(eSensorFunktion.TempBrauchwasser, 50)
                     calc_BrauchWasserOnOff()
                     Assert.True(WaitFor(Function() wp2.State))
                     Temp(eSensorFunktion.TempBrauchwasser, 57)
                     calc_BrauchWasserOnOff()
                     Assert.True(WaitFor(Function() Not wp2.State))
                 End Sub)
    End Sub

End Class
