Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DalmeRex

''' <summary>
''' DalmeRex.exe started as a process under Mono with HOME set to a fresh folder
''' (frmStartup → MainInit → frmMain with the info bar), the command line handed to the running
''' program by a second start, and "stop" ending it. The settings for a headless start are
''' written through the program's own modRegistry (in this test process) and the registry folder
''' is copied into the new HOME. No licence file: the program runs in Demo mode.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' CodeBase, not Location: a shadow copy holds the exe without its .config and libraries.
    ''' </summary>
    Private Shared ReadOnly ExePath As String = New Uri(GetType(modRegistry).Assembly.CodeBase).LocalPath

    ''' <summary>
    ''' Writes the keys a headless start needs: no firewall question, no Chromecast
    ''' search, no controller probing, the update/weather/holiday/geocoding/radio hosts on a closed
    ''' loopback port, and one controller with one actor and one sensor (names in lower case,
    ''' as Mono's registry returns key names), and the music folder. Returns the new HOME.
    ''' </summary>
    Private Shared Function MakeHome(music As String) As String
        SystemBoot = False
        SaveSettingsEnabled = True
        writeRegistryValue("", "InstallPath", ExePath)
        writeRegistryValue("System", "showFireWallWarning", "False")
        writeRegistryValue("System", "searchGoogleDevices", "False")
        writeRegistryValue("System", "SkipControllerInit", "True")
        For Each k As String In {"UpdateHost", "WetterHost", "HolidayHost", "GeoCodingHost", "RadioHost"}
            writeRegistryValue("System", k, "http://127.0.0.1:9")
        Next
        AssistantHostsOnLoopback()
        writeRegistryValue("System\Controller\starttestctr", "IP", "127.0.0.2")
        writeRegistryValue("System\Controller\starttestctr", "Port", "80")
        writeRegistryValue("System\Controller\starttestctr\Aktor\lichtstarttest", "Port", "1")
        writeRegistryValue("System\Controller\starttestctr\Sensor\tempstarttest", "Port", "1")
        writeRegistryValue("System\Controller\starttestctr\Sensor\tempstarttest", "Tarif", "none")
        ' A light of the plan on an outside actor (its script leaves a file in the music folder),
        ' chosen for the presence simulator (active all week), switched on at every minute from now
        ' on, in a house where the sun is down now (30° N, the longitude of midnight).
        writeRegistryValue("System\Controller\starttestctr\Aktor\simstarttest", "Funktion", "External")
        writeRegistryValue("System\Controller\starttestctr\Aktor\simstarttest", "Script", "/bin/touch")
        writeRegistryValue("System\Controller\starttestctr\Aktor\simstarttest", "ScriptPar", Path.Combine(music, "simulator-switched"))
        writeRegistryValue("GraphikObjekte\Etage0", "Count", "1")
        writeRegistryValue("GraphikObjekte\Etage0\0", "Name", "Simlicht")
        writeRegistryValue("GraphikObjekte\Etage0\0", "Typ", CInt(eHausObjType.Licht).ToString)
        writeRegistryValue("GraphikObjekte\Etage0\0", "Points", "10;10|30;10|30;30|10;30")
        writeRegistryValue("LichtParameter\Simlicht", "Aktor", "simstarttest")
        writeRegistryValue("LichtParameter\Simlicht\EventLog", "Count", "10")
        For i As Integer = 0 To 9
            writeRegistryValue("LichtParameter\Simlicht\EventLog", i.ToString, $"{Now.AddMinutes(i)};True;0")
        Next
        writeRegistryValue("Simulator", "Devices", "simstarttest")
        writeRegistryValue("Simulator", "TimeDif", "30")
        writeRegistryValue("Simulator", "TimeProgList", "0;1439;0;6|")
        writeRegistryValue("System", "MasterAutomatik", "True")
        writeRegistryValue("System", "MasterSimulator", "True")
        writeRegistryValue("Optionen", "BreitenGrad", "30")
        Dim midnight As Integer = CInt((CInt(Now.ToString("zzzz").Substring(0, 3)) - Now.Hour - Now.Minute / 60) * 15)
        writeRegistryValue("Optionen", "LängenGrad", CStr((midnight + 540) Mod 360 - 180))
        writeRegistryValue("Multimedia", "MusikPath", music)
        writeRegistryValue("Multimedia", "MusikFilter", "*.wav")

        Dim home As String = Path.Combine(Path.GetTempPath(), "dalmerex-start-" & Guid.NewGuid().ToString("N"))
        Dim src As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".mono", "registry", "CurrentUser", "software", "dalmerex")
        CopyDir(src, Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "dalmerex"))
        ' the test controller stays out of the other tests' settings
        deleteRegistryKey("System\Controller\starttestctr")
        deleteRegistryKey("GraphikObjekte\Etage0")
        deleteRegistryKey("LichtParameter\Simlicht")
        deleteRegistryKey("Simulator")
        deleteRegistryValue("Optionen", "BreitenGrad")
        deleteRegistryValue("Optionen", "LängenGrad")
        deleteRegistryValue("Multimedia", "MusikPath")
        deleteRegistryValue("Multimedia", "MusikFilter")
        Return home
    End Function

    Private Shared Sub CopyDir(src As String, dst As String)
        Directory.CreateDirectory(dst)
        For Each f As String In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dst, Path.GetFileName(f)), True)
        Next
        For Each d As String In Directory.GetDirectories(src)
            CopyDir(d, Path.Combine(dst, Path.GetFileName(d)))
        Next
    End Sub

    Private Shared Function StartExe(home As String, args As String) As Process
        Dim psi As New ProcessStartInfo("mono", $"""{ExePath}"" {args}") With {
            .UseShellExecute = False,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .WorkingDirectory = Path.GetDirectoryName(ExePath)}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    Friend Shared Function PortAnswers(url As String) As Boolean
        Try
            Using c As New HttpClient With {.Timeout = TimeSpan.FromSeconds(2)}
                Dim r As HttpResponseMessage = c.GetAsync(url).Result
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    Private Shared Function PortFree(port As Integer) As Boolean
        Try
            Dim l As New TcpListener(IPAddress.Any, port)
            l.Start()
            l.Stop()
            Return True
        Catch
            Return False
        End Try
    End Function

    <Fact>
    Public Sub StartedProgramBootsAnswersTheCommandLineAndStops()
        Dim webPort As Integer = CommonTools.modGlobal.WebPort
        Dim wifiPort As Integer = CommonTools.modGlobal.WifiPort
        Assert.True(PortFree(webPort), $"port {webPort} is taken by another program")
        Assert.True(PortFree(wifiPort), $"port {wifiPort} is taken by another program")

        ' A saved music folder: the start reads its library, which leaves its cache there.
        Dim music As String = Path.Combine(Path.GetTempPath(), "dalmerex-startmusic-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(music)
        Using w As New NAudio.Wave.WaveFileWriter(Path.Combine(music, "01.wav"), New NAudio.Wave.WaveFormat(8000, 16, 1))
            w.Write(New Byte(7999) {}, 0, 8000)
        End Using
        Dim home As String = MakeHome(music)
        Dim output As New StringBuilder
        Dim prog As Process = StartExe(home, "")
        AddHandler prog.OutputDataReceived, Sub(s, e)
                                                SyncLock output
                                                    If e.Data IsNot Nothing Then output.AppendLine(e.Data)
                                                End SyncLock
                                            End Sub
        AddHandler prog.ErrorDataReceived, Sub(s, e)
                                               SyncLock output
                                                   If e.Data IsNot Nothing Then output.AppendLine(e.Data)
                                               End SyncLock
                                           End Sub
        prog.BeginOutputReadLine()
        prog.BeginErrorReadLine()
        Try
            ' The web server is switched on by the third boot stage (modInit.TimerBoot3_Tick),
            ' 15 s after MainInit has started the timers near its end. Asked twice a second, as a
            ' browser would: Mono's listener fails on a connection in the instant it starts.
            Assert.True(WaitFor(Function() prog.HasExited OrElse PortAnswers($"http://127.0.0.1:{webPort}/"), 120000, 500),
                        "the web server did not come up: MainInit or the boot timers did not run")
            Assert.False(prog.HasExited, "the program ended during the start: " & output.ToString)
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(music, ".cache.json")), 30000), "the start did not read the music library")

            ' Without a licence MainInit leaves the device server off (modInternet.checkFireWallPorts
            ' returns False in Demo mode), so /status is not served.
            Assert.False(PortAnswers($"http://127.0.0.1:{wifiPort}/status"), "device server runs in Demo mode")

            ' A second start hands its command line to the running program and ends. The actor
            ' is no light's, so "=Ein" switches nothing (modCmdLine); the program stays up.
            For Each cmd As String In {"Liste:Aktor", "Liste:Sensor", "Sensor:tempstarttest", "Aktor:lichtstarttest=Ein"}
                Using second As Process = StartExe(home, cmd)
                    Assert.True(second.WaitForExit(60000), $"second start with {cmd} did not end")
                End Using
            Next
            Assert.True(WaitFor(Function()
                                    SyncLock output
                                        Dim lines As String() = output.ToString.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                        Return lines.Contains("lichtstarttest") AndAlso lines.Contains("tempstarttest") AndAlso
                                               lines.Any(Function(l) l.StartsWith("tempstarttest="))
                                    End SyncLock
                                End Function, 20000), "the running program did not print the lists and the sensor: " & output.ToString)

            ' The presence simulator lists the lights loaded at the start, so the
            ' chosen one is switched (its script runs) on the simulator's first ticks.
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(music, "simulator-switched")), 90000),
                        "the presence simulator switched no light: its list was empty after the start")

            StopExe(home, prog)
        Finally
            If Not prog.HasExited Then prog.Kill()
            prog.Dispose()
            Try
                Directory.Delete(home, True)
                Directory.Delete(music, True)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>A second start with "stop" hands it to the running program, which ends.</summary>
    Private Shared Sub StopExe(home As String, prog As Process)
        Using second As Process = StartExe(home, "stop")
            Assert.True(second.WaitForExit(60000), "second start with stop did not end")
        End Using
        Assert.True(prog.WaitForExit(60000), "stop did not end the running program")
    End Sub

    ''' <summary>Runs xdotool on the tests' X display and gives its output.</summary>
    Private Shared Function XdoTool(args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim o As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return o
        End Using
    End Function

    ' A first start (no InstallPath) asks whether to load the demo project shipped
    ' beside the program; Yes imports its house (a floor with a room, a window and a light) before
    ' the boot reads the settings.
    <Fact>
    Public Sub First_start_offers_the_demo_project_and_Yes_imports_its_house()
        ' only the settings of a headless start (System): no InstallPath, no house
        Dim seeded As String = MakeHome(Path.GetTempPath())
        Dim home As String = Path.Combine(Path.GetTempPath(), "dalmerex-first-" & Guid.NewGuid().ToString("N"))
        Dim reg As String = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "dalmerex")
        CopyDir(Path.Combine(seeded, ".mono", "registry", "CurrentUser", "software", "dalmerex", "system"), Path.Combine(reg, "system"))
        Directory.Delete(seeded, True)
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(ExePath), "Demo.reg")), "no Demo.reg beside the program")
        ' the windows titled DalmeRex that are not the started program's (this test host's forms)
        Dim others As String() = XdoTool("search --name ^DalmeRex$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim windows = Function() XdoTool("search --name ^DalmeRex$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Except(others).ToArray
        Dim prog As Process = StartExe(home, "")
        Try
            ' the question is the program's second window titled DalmeRex (the start form is the
            ' first); Enter answers Yes, sent until the import has begun
            Assert.True(WaitFor(Function() prog.HasExited OrElse windows().Length >= 2, 60000), "no question for the demo project on a first start")
            Assert.True(WaitFor(Function()
                                    If Directory.Exists(Path.Combine(reg, "lichtparameter")) Then Return True
                                    For Each w As String In windows().Take(1)
                                        XdoTool($"key --window {w} Return")
                                    Next
                                    Return False
                                End Function, 30000), "Yes to the question imported no demo project")
            Assert.True(WaitFor(Function() prog.HasExited OrElse PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WebPort}/"), 120000, 500),
                        "the program did not boot after the question")
            Assert.False(prog.HasExited, "the program ended after the question")
            For Each k As String In {"raumparameter/wohnzimmer", "fensterparameter/fenster", "lichtparameter/deckenlicht", "graphikobjekte/etage0/2"}
                Assert.True(Directory.Exists(Path.Combine(reg, k)), $"the demo project's {k} was not imported")
            Next
            Assert.Contains("InstallPath", File.ReadAllText(Path.Combine(reg, "values.xml")))
            StopExe(home, prog)
        Finally
            If Not prog.HasExited Then prog.Kill()
            prog.Dispose()
            Try
                Directory.Delete(home, True)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Puts the program's forms where their Load handlers put them (public_frm*) without showing
    ''' them, and switches "save settings" on, as writeReg needs.
    ''' </summary>
    Friend Shared Sub UseMainForms()
        public_frmMain = DalmeRex.My.MyProject.Forms.frmMain
        public_frmHaus = mainForms.OfType(Of frmHaus).Single
        public_frmDiagramm = mainForms.OfType(Of frmDiagramm).Single
        public_frmSchaltplan = mainForms.OfType(Of frmSchaltplan).Single
        public_frmWeb = mainForms.OfType(Of frmWeb).Single
        public_frmOption = mainForms.OfType(Of frmOption).Single
        public_frmOption.csOnOff_SaveSettings.Value = True
    End Sub

    ' The exit (SystemStop(False), as the Option screen's exit button and "stop" call it)
    ' saves the settings, switches the heating actors off and stops the web and device servers.
    ' In this process, behind the licence check; the test's forms cancel the closing
    ' Application.Exit asks for, so the test host keeps its windows.
    <Fact>
    Public Sub Exit_saves_switches_the_heating_off_and_stops_the_servers()
        Dim ports As Integer() = {CommonTools.modGlobal.WebPort, CommonTools.modGlobal.WifiPort}
        Dim oldPrefix As String = CommonTools.modGlobal.Prefix
        Dim board As New HttpListener
        Dim boardPort As Integer = CoreTests.freePort()
        board.Prefixes.Add($"http://127.0.0.2:{boardPort}/")
        board.Start()
        SystemBoot = False
        SaveSettingsEnabled = True
        Dim opt = public_frmOption
        Try
            Dim ctrl As New clSMController("ExitCtrl", "127.0.0.2", boardPort, True)
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Waermepumpe", .Port = 5, .Funktion = eAktorFunktion.WP1})
            SMController.Clear()
            CoreTests.storeController(ctrl)
            CommonTools.modGlobal.Prefix = "127.0.0.1"
            CommonTools.modGlobal.WebPort = CoreTests.freePort()
            CommonTools.modGlobal.WifiPort = CoreTests.freePort()
            Assert.Equal("", WebServerStart())
            WifiServerStart()
            Assert.True(PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WebPort}/"))
            Assert.True(PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/status"))
            Dim request = board.GetContextAsync()
            RunUi(Sub()
                      ' the start form has loaded (and read the licence) before, as in the program
                      Dim startForm As frmStartup = DalmeRex.My.MyProject.Forms.frmStartup
                      startForm.Show()
                      Pump(1500)
                      ' MainInit's loadForms makes the task bar form during the boot
                      SystemBoot = True
                      Dim taskBar As frmTaskBar = DalmeRex.My.MyProject.Forms.frmTaskBar
                      SystemBoot = False
                      UseMainForms()
                      ' the timers MainInit has started (modInit.startTimers)
                      modInit.TimerSekundenTakt = New DalmeRex.Timer()
                      modInit.TimerMinuten2Takt = New DalmeRex.Timer()
                      modInit.TimerDayTakt = New DalmeRex.Timer()
                      isProductivSystem = True
                      modSecurity.License.Mode = eLicenseMode.Full
                      writeRegistryValue("", "LastSave", "nie")
                      Using guard As New Form With {.Opacity = 0, .ShowInTaskbar = False}
                          guard.Show()
                          Dim keep As FormClosingEventHandler = Sub(s, e) e.Cancel = (e.CloseReason = CloseReason.ApplicationExitCall)
                          Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
                          For Each f As Form In open : AddHandler f.FormClosing, keep : Next
                          Try
                              SystemStop(False)
                          Finally
                              For Each f As Form In open : RemoveHandler f.FormClosing, keep : Next
                          End Try
                      End Using
                      startForm.Hide()
                  End Sub)
            Assert.NotEqual("nie", readRegistryValue(Of String)("", "LastSave", "nie"))
            Assert.True(request.Wait(10000), "the heat pump got no command")
            Dim ctx = request.Result
            Dim body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
            ctx.Response.Close()
            Assert.Contains("""Aktor"":""WP1""", body)
            Assert.Contains("""State"":false", body)
            Assert.False(PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WebPort}/"), "the web server still runs")
            Assert.False(PortAnswers($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/status"), "the device server still runs")
        Finally
            modSecurity.License.Mode = eLicenseMode.Demo
            isProductivSystem = False
            WebServerStop()
            WifiServerStop()
            CommonTools.modGlobal.WebPort = ports(0)
            CommonTools.modGlobal.WifiPort = ports(1)
            CommonTools.modGlobal.Prefix = oldPrefix
            SMController.Clear()
            deleteRegistryKey("System\Controller")
            board.Close()
            public_frmOption = opt
        End Try
    End Sub

End Class
