Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' Settings under HKCU\Software\DalmeRex, the licence decision and the command line,
''' through the program's own modules.
''' </summary>
Public Class CoreTests
    Implements IDisposable

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        deleteRegistryKey("System\Controller")
        SMController.Clear()
        LichtPar.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        SMController.Clear()
        LichtPar.Clear()
    End Sub

    ''' <summary>A board on 127.0.0.2 with one light actor and one temperature sensor, stored by writeRegControllers and read back by readRegControllers.</summary>
    Private Shared Function setupController(port As Integer) As clSMController
        Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", port, True)
        ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LichtFlur", .Port = 3, .Funktion = eAktorFunktion.OnOff})
        ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "TempInnen", .Port = 1, .Funktion = eSensorFunktion.TempInside})
        storeController(ctrl)
        Return SMController.Single()
    End Function

    ''' <summary>Stores the controller (with its port) by writeRegControllers and reads the controllers back by readRegControllers, as at a start.</summary>
    Friend Shared Sub storeController(ctrl As clSMController)
        SMController.Add(ctrl)
        writeRegControllers(False)
        writeRegistryValue("System", "SkipControllerInit", "True")
        SMController.Clear()
        ' it reports each controller on the start form, a form of the thread that reads
        RunUi(Sub() readRegControllers().Wait())
    End Sub

    <Fact>
    Public Sub Settings_are_kept_and_controllers_read_back()
        writeRegistryValue("Optionen", "Farbe", "Blau")
        Assert.Equal("Blau", readRegistryValue(Of String)("Optionen", "Farbe", ""))
        Assert.Equal(7, readRegistryValue(Of Integer)("Optionen", "fehlt", 7))

        Dim ctrl = setupController(8090)
        Assert.Equal("127.0.0.2", ctrl.IP)
        Assert.Equal(8090, ctrl.Port)
        Assert.Equal("lichtflur", ctrl.Aktor.Single().Name.ToLower)
        Assert.Equal(3, ctrl.Aktor.Single().Port)
        Assert.Same(ctrl, getAktor("LichtFlur").Controller)
        Assert.Equal(eSensorFunktion.TempInside, getSensor("TempInnen").Funktion)

        ' During the boot nothing is written unless the caller says so.
        SystemBoot = True
        writeRegistryValue("Optionen", "Farbe", "Rot")
        SystemBoot = False
        Assert.Equal("Blau", readRegistryValue(Of String)("Optionen", "Farbe", ""))
    End Sub

    <Fact>
    Public Sub Licence_is_Demo_without_a_file_and_with_one_that_does_not_decrypt()
        Dim dir As String = Windows.Forms.Application.StartupPath
        For Each f In Directory.GetFiles(dir, "license*") : File.Delete(f) : Next
        modSecurity.License.File = ""
        Assert.Equal(eLicenseMode.Demo, getLicense().Mode)

        Dim lic As String = Path.Combine(dir, "license.txt")
        File.WriteAllText(lic, "keine Lizenz" & vbCrLf)
        Try
            modSecurity.License.File = ""
            Assert.Equal(eLicenseMode.Demo, getLicense().Mode)
        Finally
            File.Delete(lic)
            modSecurity.License.File = ""
        End Try
    End Sub

    <Fact>
    Public Sub Command_line_lists_reports_and_switches()
        Dim board As New HttpListener
        Dim port As Integer = freePort()
        board.Prefixes.Add($"http://127.0.0.2:{port}/")
        board.Start()
        Try
            setupController(port)
            LichtPar.Add(New clLichtParameter With {.Name = "Flur", .Aktor = getAktor("LichtFlur").Name})

            Dim out As New StringWriter
            Dim oldOut = Console.Out
            Console.SetOut(out)
            Try
                CommandLineEvent("Liste:Aktor")
                CommandLineEvent("Liste:Sensor")
                CommandLineEvent("Aktor:" & getAktor("LichtFlur").Name)
            Finally
                Console.SetOut(oldOut)
            End Try
            Dim lines = out.ToString.ToLower
            Assert.Contains("lichtflur", lines)
            Assert.Contains("tempinnen", lines)
            Assert.Contains("flur=false", lines)

            ' Behind the licence check the actor's board gets the switch command.
            modSecurity.License.Mode = eLicenseMode.Full
            Dim request = board.GetContextAsync()
            CommandLineEvent("Aktor:" & getAktor("LichtFlur").Name & "=Ein")
            Assert.True(request.Wait(10000))
            Dim ctx = request.Result
            Assert.Equal("/OutPortState", ctx.Request.Url.AbsolutePath)
            Dim body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
            Assert.Contains("""port"":3", body)
            Assert.Contains("""State"":true", body)
            ctx.Response.StatusCode = 500
            ctx.Response.Close()

            ' An unknown command shows the help box: on the UI thread, whose timer answers it (the
            ' box's modal loop runs that thread's timers).
            Dim helpShown As Boolean = False
            RunUi(Sub()
                      Dim ok As New Windows.Forms.Timer With {.Interval = 200}
                      AddHandler ok.Tick, Sub()
                                              helpShown = helpShown OrElse Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Any(Function(f) f.Visible AndAlso f.Text = "Schnittstellen-Info")
                                              Answer("OK")
                                          End Sub
                      ok.Start()
                      CommandLineEvent("hilfe")
                      ok.Dispose()
                  End Sub)
            Assert.True(helpShown)
        Finally
            board.Stop()
        End Try
    End Sub

    Friend Shared Function freePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ' A light's event log is stored and read back with the trigger of each entry.
    <Fact>
    Public Sub Light_event_log_is_read_back_with_its_trigger()
        Dim t As New Date(2024, 5, 1, 20, 15, 0)
        Dim lp As New clLichtParameter With {.Name = "LogLicht"}
        lp.EventLog.Add(New clLichtEventLog With {.Time = t, .State = True, .Trigger = eTriggerLicht.AutomaticTime})
        writeRegLichtPar(lp, True)
        readRegLichterPar(False, False, True)
        deleteRegistryKey("LichtParameter\LogLicht")
        Assert.Equal(eTriggerLicht.AutomaticTime, LichtPar.SelectMany(Function(l) l.EventLog).Single(Function(e) e.Time = t).Trigger)
    End Sub

    ' A window's event log is stored and read back with the trigger of each entry.
    <Fact>
    Public Sub Window_event_log_is_read_back_with_its_trigger()
        Dim t As New Date(2024, 5, 1, 20, 15, 0)
        Dim fp As New clFensterParameter With {.Name = "logfenster", .Raum = "Flur"}
        fp.EventLog.Add(New clFensterEventLog With {.Time = t, .Trigger = eTriggerFenster.SunDown})
        writeRegFensterPar(fp, True)
        RunUi(Sub()
                  StartTests.UseMainForms()
                  FensterPar.Clear()
                  readRegFensterPar(True, False, True)
              End Sub)
        deleteRegistryKey("FensterParameter\logfenster")
        Assert.Equal(eTriggerFenster.SunDown, FensterPar.Single(Function(f) f.Name = "logfenster").EventLog.Single().Trigger)
    End Sub

End Class
