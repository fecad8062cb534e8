Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The window and light automatics as their timers
''' run them, and the presence simulator. Commands go to an in-test board on 127.0.0.2.
''' </summary>
<Collection("HouseGlobals")>
Public Class AutomationTests
    Implements IDisposable

    Private ReadOnly m_Master As class_MasterAutomatik = cMasterAutomatik
    Private ReadOnly m_Heizung As class_Heizung = cHeizung
    Private ReadOnly m_Sun As Integer() = CType(cWetter.SunLights.Clone, Integer())
    Private ReadOnly m_Geo As Double() = {modGlobals.Standort.GeoLat, modGlobals.Standort.GeoLon}
    Private ReadOnly m_Wind As Integer() = {cWetter.WindIstWert, cWetter.WindMaxWert}
    Private ReadOnly m_Rain As Boolean = cWetter.Rain

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        SMController.Clear()
        FensterPar.Clear()
        LichtPar.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        For Each fp In FensterPar : fp.TimerEnabled = False : Next
        For Each lp In LichtPar : lp.TimerEnabled = False : Next
        FensterPar.Clear()
        LichtPar.Clear()
        SMController.Clear()
        cMasterAutomatik = m_Master
        cHeizung = m_Heizung
        m_Sun.CopyTo(cWetter.SunLights, 0)
        modGlobals.Standort.GeoLat = m_Geo(0)
        modGlobals.Standort.GeoLon = m_Geo(1)
        cWetter.WindIstWert = m_Wind(0)
        cWetter.WindMaxWert = m_Wind(1)
        cWetter.Rain = m_Rain
    End Sub

    ''' <summary>
    ''' Licence on, all master switches on, a fresh heating (20 °C inside and out) and a board with
    ''' the motors M0 (port 0) and M1 (port 1), the light L1 (port 3) and the button Taster (port 4).
    ''' </summary>
    Private Shared Sub Setup(board As TestBoard)
        modSecurity.License.Mode = eLicenseMode.Full
        cHeizung = New class_Heizung
        cMasterAutomatik = New class_MasterAutomatik With {.Master = True, .Zeit = True, .SonneTief = True, .SonneHoch = True,
            .DämmerTief = True, .DämmerHoch = True, .EisWind = True, .Fenster = True, .Licht = True}
        Dim c As New clSMController("Haus", "127.0.0.2", board.Port, True) With {.Device = "smcontroller"}
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "M0", .Funktion = eAktorFunktion.Motor, .Port = 0, .Controller = c})
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "M1", .Funktion = eAktorFunktion.Motor, .Port = 1, .Controller = c})
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Controller = c})
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Taster", .Port = 4, .Controller = c})
        SMController.Add(c)
        cWetter.WindIstWert = 0
        cWetter.WindMaxWert = 0
        cWetter.Rain = False
    End Sub

    Private Shared Function Window(name As String, motor As String) As clFensterParameter
        Dim fp As New clFensterParameter With {.Name = name, .Motor = motor, .hasMotor = True, .Closed = True}
        fp.TimerEnabled = False
        FensterPar.Add(fp)
        Return fp
    End Function

    ''' <summary>
    ''' Sun protection of a window on the south side (plan angle 0): down to 60 % from 70 kLx and
    ''' 15 °C inside and out, up again at 40 kLx or below 10 °C, both without delay.
    ''' </summary>
    Private Shared Sub SunRule(fp As clFensterParameter)
        With fp.Sun
            .DownOnOff = True : .UpOnOff = True
            .LightnessDown = 70 : .LightnessUp = 40
            .TempGrenzAussenTief = 15 : .TempGrenzInnenTief = 15
            .TempGrenzAussenHoch = 10 : .TempGrenzInnenHoch = 10
            .PosDown = 60 : .AngleDown = 100
            .Azimut = 75 : .Altitude = 10
        End With
        fp.Sys.MWG = eHimmelsrichtung.Süd
    End Sub

    ''' <summary>
    ''' Places the house at 30° N where the sun now stands due south (in the south and above 36°
    ''' at any date), as modGeografics computes it.
    ''' </summary>
    Private Shared Sub SunInTheSouth()
        modGlobals.Standort.GeoLat = 30
        modGlobals.Standort.GeoLon = (12 - Now.Hour - Now.Minute / 60 + CInt(Now.ToString("zzzz").Substring(0, 3))) * 15
    End Sub

    Private Shared Sub Lux(dir As eHimmelsrichtung, value As Integer)
        cWetter.SunLights(CInt(dir)) = value
    End Sub

    ''' <summary>One tick of the parameter's timer, pumped until it has finished.</summary>
    Private Shared Sub Tick(o As Object, Optional times As Integer = 1)
        Dim t = o.GetType
        For i = 1 To times
            t.GetMethod("m_Timer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {Nothing, EventArgs.Empty})
            Dim f = t.GetField("m_TimerTickInProgress", BindingFlags.NonPublic Or BindingFlags.Instance)
            If f IsNot Nothing Then Assert.True(WaitFor(Function() Not CBool(f.GetValue(o)), 5000))
        Next
    End Sub

    Private Shared Sub Temp(f As eSensorFunktion, value As Single)
        Dim s As New clDalmeRex_Sensor With {.Name = f.ToString, .Funktion = f, .Controller = SMController(0)}
        s.setFeedBack(value)
        SensorChanged(s)
    End Sub

    Private Shared Sub Contact(name As String, f As eSensorFunktion, state As Boolean)
        KontaktChanged(New clDalmeRex_Sensor With {.Name = name, .Funktion = f, .State = state, .Controller = SMController(0)})
    End Sub

    ' check_Sun: with the sun on the south front and bright enough, the south window's
    ' blind goes down after its delay, the north window's stays up; it rises when inside gets too
    ' cool and when it gets dark, and the outside limit keeps it up.
    <Fact>
    Public Sub Sun_lowers_the_sunny_side_after_delay_and_raises_on_cool_or_dark()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      SunInTheSouth()
                      Dim süd = Window("Süd", "M0")
                      Dim nord = Window("Nord", "M1")
                      SunRule(süd)
                      SunRule(nord)
                      nord.WindowSunAngle = 180
                      süd.Sun.DelayDown = 1
                      süd.Sun.TimerCnt = 58
                      Lux(eHimmelsrichtung.Süd, 90000)

                      Tick(süd)
                      Assert.Equal(0, süd.CurPos)
                      Tick(süd)
                      Assert.True(board.Saw("/MotorPos", """port"":0,""Position"":60,""Angle"":100"))
                      Assert.Equal(60, süd.CurPos)
                      Assert.True(süd.Sun.Activ)
                      Tick(nord, 2)
                      Assert.Equal(0, nord.CurPos)

                      Temp(eSensorFunktion.TempInside, 8)
                      Tick(süd)
                      Assert.True(board.Saw("/MotorPos", """port"":0,""Position"":0"))
                      Assert.Equal(0, süd.CurPos)
                      Temp(eSensorFunktion.TempInside, 20)
                      süd.Sun.DelayDown = 0
                      Tick(süd)
                      Assert.Equal(60, süd.CurPos)
                      Lux(eHimmelsrichtung.Süd, 30000)
                      Tick(süd)
                      Assert.Equal(0, süd.CurPos)

                      Lux(eHimmelsrichtung.Süd, 90000)
                      süd.Sun.TempGrenzAussenTief = 25
                      Tick(süd)
                      Assert.Equal(0, süd.CurPos)
                  End Using
              End Sub)
    End Sub

    ' The page's limits are kLx, the sensor gives lux: 28,027 lux stay under a
    ' Tief limit of 100 kLx, 4,980 lux fall under a Hoch limit of 10 kLx.
    <Fact>
    Public Sub Sun_limits_in_kLx_compare_with_the_lux_reading()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      SunInTheSouth()
                      Dim süd = Window("Süd", "M0")
                      SunRule(süd)
                      süd.Sun.LightnessDown = 100 : süd.Sun.LightnessUp = 10
                      Lux(eHimmelsrichtung.Süd, 28027)
                      Tick(süd)
                      Assert.Equal(0, süd.CurPos)
                      Lux(eHimmelsrichtung.Süd, 100000)
                      Tick(süd)
                      Assert.Equal(60, süd.CurPos)
                      Lux(eHimmelsrichtung.Süd, 4980)
                      Tick(süd)
                      Assert.Equal(0, süd.CurPos)
                  End Using
              End Sub)
    End Sub

    ' check_Dusk/check_Rain/check_WindowOpen: dusk raises in the morning and lowers in the
    ' evening; with the window open, rain lowers the blind to its rain position and, once the rain
    ' has stopped, the open window raises it.
    <Fact>
    Public Sub Dusk_moves_by_time_of_day_rain_and_open_window_move_the_blind()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      Dim fp = Window("Bad", "M0")
                      fp.hasSensor = True
                      fp.Sensor = "KontaktBad"
                      If Now.Hour <> 12 Then
                          fp.CurPos = 50
                          fp.Dusk.UpOnOff = True : fp.Dusk.DownOnOff = True
                          fp.Dusk.LightnessUp = 10 : fp.Dusk.LightnessDown = 100
                          Lux(eHimmelsrichtung.Nord, 50)
                          Tick(fp)
                          Dim expected = If(Now.Hour < 12, 0, 100)
                          Assert.True(board.Saw("/MotorPos", $"""Position"":{expected}"))
                          Assert.Equal(expected, fp.CurPos)
                          fp.Dusk.UpOnOff = False : fp.Dusk.DownOnOff = False
                      End If

                      fp.CurPos = 0
                      fp.Rain.MotorDown = True
                      fp.Rain.Pos = 80
                      Contact("Regen", eSensorFunktion.Rain, True)
                      Contact("KontaktBad", eSensorFunktion.Digital, False)
                      Assert.False(fp.Closed)
                      Tick(fp)
                      Assert.True(board.Saw("/MotorPos", """Position"":80,""Angle"":100"))
                      Assert.Equal(80, fp.CurPos)
                      Assert.True(fp.Rain.Activ)

                      Contact("Regen", eSensorFunktion.Rain, False)
                      fp.WindowOpen.MotorUp = True
                      Tick(fp)
                      Assert.True(board.Saw("/MotorPos", """Position"":0"))
                      Assert.Equal(eTriggerFenster.TiltUp, fp.Trigger)
                  End Using
              End Sub)
    End Sub

    ' check_Wind/check_Ice: a storm raises the blind and locks it (the sun may not lower
    ' it) until the wind has stayed below the limit for the delay; frost between the ice limits
    ' raises and locks it, milder weather releases it.
    <Fact>
    Public Sub Wind_and_ice_raise_and_lock_the_blind()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      SunInTheSouth()
                      Dim fp = Window("Süd", "M0")
                      SunRule(fp)
                      fp.CurPos = 50
                      fp.Wind.OnOff = True : fp.Wind.Value = 15 : fp.Wind.DelayDown = 1
                      Lux(eHimmelsrichtung.Süd, 90000)

                      cWetter.WindIstWert = 20
                      Tick(fp)
                      Assert.True(board.Saw("/MotorPos", """port"":0,""Position"":0"))
                      Assert.True(fp.Wind.Locked)
                      Tick(fp)
                      Assert.Equal(0, fp.CurPos)

                      cWetter.WindIstWert = 5
                      cWetter.WindMaxWert = 5
                      Tick(fp, 58)
                      Assert.True(fp.Wind.Locked)
                      Assert.Equal(0, fp.CurPos)
                      Tick(fp)
                      Assert.False(fp.Wind.Locked)
                      Assert.Equal(60, fp.CurPos)

                      fp.Ice.OnOff = True : fp.Ice.Ein = 3 : fp.Ice.Aus = -1
                      Temp(eSensorFunktion.TempOutside, 1)
                      Tick(fp)
                      Assert.True(board.Saw("/MotorPos", """port"":0,""Position"":0"))
                      Assert.True(fp.Ice.Locked)
                      Assert.Equal(eTriggerFenster.IceUp, fp.Trigger)
                      Temp(eSensorFunktion.TempOutside, 5)
                      Tick(fp)
                      Assert.False(fp.Ice.Locked)
                  End Using
              End Sub)
    End Sub

    ' A light switches itself off after its time and above its lux level, and copies
    ' another actor when it is dark enough.
    <Fact>
    Public Sub Light_auto_off_by_time_and_lux_and_copy_of_another_actor()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      Dim lp As New clLichtParameter With {.Name = "Flur", .Aktor = "L1"}
                      lp.TimerEnabled = False
                      LichtPar.Add(lp)
                      Dim l1 = getAktor("L1")
                      lp.fx.MasterOnOff = True
                      lp.fx.ZeitOnOff = True
                      lp.fx.ZeitVal = 1

                      AktorChanged(l1, True)
                      Assert.True(lp.OnOff)
                      lp.fx.ZeitCnt = 58
                      Tick(lp)
                      Assert.True(l1.State)
                      Tick(lp)
                      Assert.True(board.Saw("/OutPortState", """port"":3,""State"":false"))
                      Assert.False(l1.State)

                      lp.fx.ZeitOnOff = False
                      lp.fx.LuxOnOff = True : lp.fx.LuxVal = 100
                      Lux(eHimmelsrichtung.Nord, 50)
                      AktorChanged(l1, True)
                      Tick(lp)
                      Assert.True(l1.State)
                      Lux(eHimmelsrichtung.Nord, 150)
                      Tick(lp)
                      Assert.True(board.Saw("/OutPortState", """port"":3,""State"":false"))
                      AktorChanged(l1, False)

                      lp.fx.LuxOnOff = False
                      lp.fx.CopyOnOff = True : lp.fx.CopyAktor = "Taster" : lp.fx.CopyEin = True
                      lp.fx.CopyLuxOnOff = True : lp.fx.CopyLuxVal = 100
                      AktorChanged(getAktor("Taster"), True)
                      Pump(300)
                      Assert.False(l1.State)
                      AktorChanged(getAktor("Taster"), False)
                      Lux(eHimmelsrichtung.Nord, 50)
                      AktorChanged(getAktor("Taster"), True)
                      Assert.True(board.Saw("/OutPortState", """port"":3,""State"":true"))
                      Assert.True(WaitFor(Function() l1.State, 5000))
                  End Using
              End Sub)
    End Sub

    ' A lit room's window with the privacy screen goes down in the evening (from
    ' 13:00) when the north light is below the window's limit; above it, or before 13:00, it stays.
    <Fact>
    Public Sub Privacy_screen_lowers_the_lit_rooms_window_in_the_evening_below_its_limit()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      ' without the licence the move is recorded at once, with no command (as in
                      ' the demo), so the light's tick has decided when it returns
                      modSecurity.License.Mode = eLicenseMode.Demo
                      Dim fp = Window("Wohnen", "M0")
                      fp.Raum = "Wohnen"
                      fp.ViewProtect.OnOff = True : fp.ViewProtect.Lightness = 500
                      Dim lp As New clLichtParameter With {.Name = "Decke", .Raum = "Wohnen", .Aktor = "L1", .OnOff = True}
                      lp.TimerEnabled = False
                      LichtPar.Add(lp)

                      Lux(eHimmelsrichtung.Nord, 600)
                      Tick(lp)
                      Assert.Equal(0, fp.CurPos)
                      Lux(eHimmelsrichtung.Nord, 0)
                      Tick(lp)
                      Assert.Equal(If(Now.Hour > 12, 100, 0), fp.CurPos)
                  End Using
              End Sub)
    End Sub

    ' The simulator, switched on with a light chosen in its list, replays yesterday's
    ' switching of that light at this time, but only when it is dark enough; the choice is kept
    ' across a restart.
    <Fact>
    Public Sub Simulator_replays_light_events_when_dark_enough()
        RunUi(Sub()
                  Using board As New TestBoard
                      Setup(board)
                      Dim lp As New clLichtParameter With {.Name = "Flur", .Aktor = "L1"}
                      lp.TimerEnabled = False
                      lp.EventLog.Add(New clLichtEventLog With {.Time = Now.AddDays(-1), .State = True})
                      LichtPar.Add(lp)
                      Dim door As New clDalmeRex_Sensor With {.Name = "Tuer", .Funktion = eSensorFunktion.Digital, .Controller = SMController(0)}
                      SMController(0).Sensor.Add(door)
                      Using f As New Form With {.ShowInTaskbar = False}
                          Dim sim As New csHausSimulator
                          f.Controls.Add(sim)
                          f.Show()
                          sim.refreshSimulationDevices()
                          sim.LV_Devices.Items("L1").Checked = True
                          sim.LV_Sensors.Items("Tuer").Checked = True
                          sim.sldTimeDif.Value = 10
                          sim.sldSimLightness.Value = 100
                          sim.csOnOff_Simulator.Value = True

                          Lux(eHimmelsrichtung.Nord, 150)
                          Tick(sim)
                          Assert.False(lp.SimulationActiv)
                          Lux(eHimmelsrichtung.Nord, 50)
                          Tick(sim)
                          Assert.True(lp.SimulationActiv)
                          Assert.True(board.Saw("/OutPortState", """port"":3,""State"":true"))
                          sim.csOnOff_Simulator.Value = False

                          ' after a restart the saved choice of lights is simulated again
                          lp.SimulationActiv = False
                          Dim sim2 As New csHausSimulator
                          f.Controls.Add(sim2)
                          sim2.initSimulator()
                          sim2.csOnOff_Simulator.Value = True
                          Tick(sim2)
                          Assert.True(lp.SimulationActiv)
                          ' and so is the choice of sensors: an event of one pauses the simulator
                          lp.SimulationActiv = False
                          sim2.SensorChanged(door)
                          Tick(sim2)
                          Assert.False(lp.SimulationActiv)
                          sim2.csOnOff_Simulator.Value = False
                      End Using
                  End Using
              End Sub)
    End Sub

    ' The simulator switched on runs its timer only inside its time program: not with a program
    ' on another weekday, then with one covering today.
    <Fact>
    Public Sub Simulator_switched_on_runs_only_inside_its_time_program()
        RunUi(Sub()
                  Using f As New Form With {.ShowInTaskbar = False}
                      Dim sim As New csHausSimulator
                      f.Controls.Add(sim)
                      f.Show()
                      Dim timer = CType(GetType(csHausSimulator).GetProperty("m_Timer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(sim), Windows.Forms.Timer)
                      Dim otherDay As Integer = (getWeekDay() + 3) Mod 7
                      sim.TimeControlSimulator.TimeProgs = New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(0, 1439, otherDay, otherDay)}
                      sim.csOnOff_Simulator.Value = True
                      Assert.False(timer.Enabled)
                      sim.csOnOff_Simulator.Value = False
                      sim.TimeControlSimulator.TimeProgs = New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(0, 1439, 0, 6)}
                      sim.csOnOff_Simulator.Value = True
                      Assert.True(timer.Enabled)
                      sim.csOnOff_Simulator.Value = False
                      Assert.False(timer.Enabled)
                  End Using
              End Sub)
    End Sub

    ' The window master switch of the Haus screen switches the window page's switches off and on
    ' again and leaves the light page's switch alone.
    <Fact>
    Public Sub Window_master_switch_enables_the_window_page_alone()
        RunUi(Sub()
                  Dim oldHaus = public_frmHaus
                  cMasterAutomatik = New class_MasterAutomatik
                  ' the screen loads its master switches on, as a first start has them (a test run
                  ' before may have stored them off)
                  For Each k In {"MasterAutomatik", "MasterFenster", "MasterLicht"} : writeRegistryValue("System", k, "True") : Next
                  Using f As New frmHaus With {.ShowInTaskbar = False}
                      f.Show()
                      Application.DoEvents()
                      f.csHausFenster.setParameter(Window("Wohnen", "M0"), 0)
                      Dim lp As New clLichtParameter With {.Name = "Decke"}
                      lp.TimerEnabled = False
                      LichtPar.Add(lp)
                      f.csHausLicht.setParameter(lp, 0)
                      f.csHausMaster.csOnOff_MasterFenster.Value = False
                      Assert.False(f.csHausFenster.csOnOff_RegenRollTief.Enabled)
                      Assert.True(f.csHausLicht.csOnOff_LichtAutoMaster.Enabled)
                      f.csHausMaster.csOnOff_MasterFenster.Value = True
                      Assert.True(f.csHausFenster.csOnOff_RegenRollTief.Enabled)
                  End Using
                  public_frmHaus = oldHaus
              End Sub)
    End Sub

End Class
