Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Reflection
Imports System.Text
Imports DalmeRex
Imports DalmeRex.modPublic
Imports Newtonsoft.Json.Linq

''' <summary>
''' The device server (modWifiServer), the board protocol, the controller page, the
''' network scanner, the OTA update and the IO report, against the board stand-in (stubs/board)
''' run in this process on loopback addresses 127.0.0.x, and the uploader stand-in (stubs/espota).
''' </summary>
Public Class DeviceServerTests
    Implements IDisposable

    Private ReadOnly m_Boards As New List(Of BoardStub.Board)
    Private ReadOnly m_WifiPort As Integer = CommonTools.modGlobal.WifiPort

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        SMController.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
        CommonTools.modGlobal.WifiPort = CoreTests.freePort()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each b In m_Boards
            b.Stop()
        Next
        WifiServerStop()
        SMController.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
        isProductivSystem = False
        CommonTools.modGlobal.WifiPort = m_WifiPort
    End Sub

    Private Function StartBoard(name As String, ip As String, Optional device As String = "smcontroller", Optional motors As Integer = 0, Optional port As Integer = 0) As BoardStub.Board
        Dim b As New BoardStub.Board With {.Name = name, .IP = ip, .Port = If(port = 0, CoreTests.freePort(), port), .Device = device,
                                            .ServerUrl = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"}
        b.Setup(8, 8, motors, 0, 0, 1)
        b.Start()
        m_Boards.Add(b)
        Return b
    End Function

    Private Shared Function Ctrl(b As BoardStub.Board) As clSMController
        Return New clSMController(b.Name, b.IP, b.Port, True) With {.Device = b.Device}
    End Function

    ''' <summary>Test control of the stand-in: GET /sim/...; "state" gives its status and settings.</summary>
    Friend Shared Function Sim(b As BoardStub.Board, cmd As String) As JObject
        Using wc As New WebClient
            Return JObject.Parse(wc.DownloadString($"http://{b.IP}:{b.Port}/sim/{cmd}"))
        End Using
    End Function

    ''' <summary>
    ''' Runs a call of the program on the UI thread, as the program's pages call it, and pumps
    ''' until its task ends.
    ''' </summary>
    Private Shared Function Finish(Of T)(call_ As Func(Of Task(Of T))) As T
        Dim tk As Task(Of T) = Nothing
        TestUi.RunUi(Sub()
                         tk = call_()
                         WaitFor(Function() tk.IsCompleted, 20000)
                     End Sub)
        Assert.True(tk.IsCompleted, "call did not end")
        Return tk.Result
    End Function

    Private Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' The server starts and stops; GET /status answers; a board's report changes input,
    ' output and temperature; POST /api sets an external sensor.
    <Fact>
    Public Sub Server_answers_status_and_takes_board_reports_and_api_posts()
        Dim b = StartBoard("Ctrl1", "127.0.0.2")
        Dim c = Ctrl(b)
        Dim taster As New clDalmeRex_Sensor With {.Name = "Taster", .Port = 0, .Funktion = eSensorFunktion.Digital, .Controller = c}
        Dim temp As New clDalmeRex_Sensor With {.Name = "Temp", .Port = 0, .OneWireID = "28-12700200", .Funktion = eSensorFunktion.TempInside, .Controller = c}
        Dim licht As New clDalmeRex_Aktor With {.Name = "Licht", .Port = 1, .Funktion = eAktorFunktion.OnOff, .Controller = c}
        Dim aussen As New clDalmeRex_Sensor With {.Name = "Aussen", .Port = -1, .Funktion = eSensorFunktion.Analog, .Controller = c}
        c.Sensor.AddRange({taster, temp, aussen})
        c.Aktor.Add(licht)
        SMController.Add(c)

        WifiServerStart()
        Dim url = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"
        Using cli As New HttpClient
            Dim status As String = Nothing
            Assert.True(WaitFor(Function()
                                 Try
                                     status = cli.GetStringAsync(url & "status").Result
                                     Return True
                                 Catch
                                     Return False
                                 End Try
                             End Function), "no answer on /status")
            Assert.Equal("Ok", CStr(JObject.Parse(status)("Status")))

            Sim(b, "input?port=0&state=1")
            Assert.True(WaitFor(Function() taster.State), "input report not applied")
            Sim(b, "temp?port=0&value=21.5")
            Assert.True(WaitFor(Function() temp.Value = 21.5F), "temperature report not applied")
            cli.PostAsync($"http://{b.IP}:{b.Port}/OutPortState", New StringContent("{""port"":1,""State"":true}")).Wait()
            Sim(b, "push")
            Assert.True(WaitFor(Function() licht.State), "output report not applied")

            Dim api = cli.PostAsync(url & "api", New StringContent("{""Device"":""External"",""ObjectType"":""analog"",""ObjectName"":""Aussen"",""State"":7.5}", Encoding.UTF8, "application/json")).Result
            Assert.True(api.IsSuccessStatusCode)
            Assert.True(WaitFor(Function() aussen.Value = 7.5F), "api post not applied")

            ' A board's radio favourite (uuid;url, the url percent-encoded) is kept with the url
            ' decoded; the answer is the favourite list.
            Dim favs = JArray.Parse(cli.GetStringAsync(url & "radio?toggleFavorit=devtest-1;http%3A%2F%2F127.0.0.1%2Fjazz%3Fq%3Da%2Bb%2550").Result)
            RadioFavoritToggle("devtest-1", "")
            Assert.Equal("http://127.0.0.1/jazz?q=a+b%50", CStr(favs.Single(Function(f) CStr(f("stationuuid")) = "devtest-1")("url")))

            WifiServerStop()
            Assert.ThrowsAny(Of Exception)(Sub() cli.GetStringAsync(url & "status").Wait())
        End Using
    End Sub

    ' Reading a controller registers this server with the board and fills its ports from /status.
    <Fact>
    Public Sub Read_controller_registers_server_and_fills_ports()
        isProductivSystem = True
        Dim b = StartBoard("Ctrl2", "127.0.0.2")
        Dim c = Ctrl(b)
        c.Device = ""
        Assert.True(Finish(Function() readSMControllerAsync(c, True)))
        Assert.Equal("smcontroller", c.Device)
        Assert.Equal(8, c.InPort.Count)
        Assert.Equal(8, c.OutPort.Count)
        Assert.Equal($"http://{LocalIPv4}:{CommonTools.modGlobal.WifiPort}/", CStr(Sim(b, "state")("ServerUrl")))
        Assert.True(c.Alive)
        ' A board that stops answering is offline after the next status read.
        b.Stop()
        Assert.False(Finish(Function() readSMControllerAsync(c, False)))
        Assert.False(c.Alive, "the stopped board still counts as alive")
    End Sub

    ' Switching an output and a motor on a board, a Shelly switch and cover; Demo sends nothing.
    <Fact>
    Public Sub Outputs_and_motors_are_switched_only_behind_the_licence()
        Dim b = StartBoard("Ctrl3", "127.0.0.2", motors:=1)
        Dim sw = StartBoard("shellyplus1pm-1", "127.0.0.3", "plus1pm")
        Dim cv = StartBoard("shellyplus2pm-1", "127.0.0.4", "plus2pm")
        Dim c = Ctrl(b)

        Assert.True(Finish(Function() setOutPortStateAsync(c, 2, True)))
        Assert.False(CBool(Sim(b, "state")("Status")("OutPort")("Port")(2)("State")), "Demo sent a command")

        modSecurity.License.Mode = eLicenseMode.Full
        Assert.True(Finish(Function() setOutPortStateAsync(c, 2, True)), "OutPortState")
        Assert.True(CBool(Sim(b, "state")("Status")("OutPort")("Port")(2)("State")), "board out 2")
        Assert.True(Finish(Function() setMotorPosAsync(c, 0, 30, 10)), "MotorPos")
        Assert.Equal(30, CInt(Sim(b, "state")("Status")("Motor")("Port")(0)("Position")))

        Assert.True(Finish(Function() setOutPortStateAsync(Ctrl(sw), 0, True)), "Switch.Set")
        Assert.True(CBool(Sim(sw, "state")("Status")("OutPort")("Port")(0)("State")), "shelly switch")
        ' A port name with "&" reaches the Shelly whole.
        writeRegistryValue("System\ShellyHost", sw.Name, $"{sw.IP}:{sw.Port}")
        clsShelly.ShellySetOutPortName(sw.Name, 0, "Flur & Bad")
        Assert.True(WaitFor(Function() CStr(Sim(sw, "state")("SwitchNames")("0")) = "Flur & Bad", 10000, 200), "shelly switch name")
        Finish(Function() setMotorPosAsync(Ctrl(cv), 0, 30, 0))
        Assert.Equal(70, CInt(Sim(cv, "state")("CoverPos")))

        ' A port of this computer's "External" controller runs its actor and takes the state asked for.
        Dim ext As New clSMController("Extern", "127.0.0.1", 0, True) With {.Device = "External"}
        Dim skript As New clDalmeRex_Aktor With {.Name = "Skript", .Port = 0, .Funktion = eAktorFunktion.External, .ScriptPath = "/bin/true", .Controller = ext}
        ext.Aktor.Add(skript)
        Assert.True(Finish(Function() setOutPortStateAsync(ext, 0, True)), "external on")
        Assert.True(skript.State)
        Assert.True(Finish(Function() setOutPortStateAsync(ext, 0, False)), "external off")
        Assert.False(skript.State, "the external port was switched on instead of off")
    End Sub

    ''' <summary>
    ''' Acts on the scanner dialog the page opens modally: once the scan has probed the board, its
    ''' row is picked and OK pressed. A scan that has ended without a row for the board (of 254 pings
    ''' and name lookups at once some go unanswered, more so on a busy machine) is started again: once
    ''' its Refresh button is back and the scanner's own 10 s have passed (an earlier scan that ends
    ''' late gives the button back too).
    ''' </summary>
    Private Shared Function PickInScanner(b As BoardStub.Board) As Timer
        Dim t As New Timer With {.Interval = 200}
        Dim sw = Stopwatch.StartNew()
        Dim scanStart As Long = 0
        AddHandler t.Tick, Sub()
                               Dim f = public_frmNetScanner
                               If f Is Nothing OrElse f.IsDisposed OrElse Not f.Visible Then Return
                               If sw.ElapsedMilliseconds > 80000 Then t.Stop() : f.btn_Cancel.PerformClick() : Return ' not found: the page gets no controller
                               For Each itm As ListViewItem In f.LV_Network.Items
                                   If itm.SubItems(1).Text = b.IP AndAlso itm.SubItems(2).Text = b.Name Then
                                       t.Stop()
                                       itm.Selected = True
                                       Click(f.LV_Network)
                                       f.btn_Ok.PerformClick()
                                       Return
                                   End If
                               Next
                               If f.btn_Refresh.Enabled AndAlso sw.ElapsedMilliseconds - scanStart > 10000 AndAlso Not f.LV_Network.Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(1).Text = b.IP) Then
                                   scanStart = sw.ElapsedMilliseconds
                                   f.btn_Refresh.PerformClick()
                               End If
                           End Sub
        t.Start()
        Return t
    End Function

    ' The controller page adds a controller the network scanner found on the
    ' loopback range, and edits it to another board.
    <Fact>
    Public Sub Controller_page_adds_and_edits_a_scanned_controller()
        Dim port = CoreTests.freePort()
        writeRegistryValue("System", "ControllerPort", CStr(port))
        Dim base = LocalBaseIP
        LocalBaseIP = {127, 0, 0, 1}
        Dim b1 = StartBoard("Ctrl5", "127.0.0.5", port:=port)
        Dim b2 = StartBoard("Ctrl6", "127.0.0.6", port:=port)
        Try
            TestUi.RunUi(Sub()
                             Using f As New Form With {.ShowInTaskbar = False}
                                 Dim page As New csOptionController
                                 f.Controls.Add(page)
                                 f.Show()
                                 Dim t = PickInScanner(b1)
                                 page.btn_ControllerAdd.PerformClick()
                                 t.Dispose()
                                 Dim c = SMController.Single
                                 Assert.Equal({"Ctrl5", "127.0.0.5", port.ToString}, {c.Name, c.IP, c.Port.ToString})
                                 Assert.Same(c, page.CurrentController)

                                 t = PickInScanner(b2)
                                 page.btn_ControllerEdit.PerformClick()
                                 t.Dispose()
                                 Assert.Same(c, SMController.Single)
                                 Assert.Equal({"Ctrl6", "127.0.0.6"}, {c.Name, c.IP})
                                 Assert.Equal("Ctrl6", page.LV_Controller.Items(0).SubItems(1).Text)
                             End Using
                         End Sub)
        Finally
            LocalBaseIP = base
            writeRegistryValue("System", "ControllerPort", "80")
        End Try
    End Sub

    ' The OTA update starts OTA on the board, runs the uploader and shows its progress.
    <Fact>
    Public Sub Ota_update_runs_the_uploader_and_reports_progress()
        Dim b = StartBoard("Ctrl7", "127.0.0.2")
        Dim bin = Path.Combine(Path.GetTempPath, "devtest_firmware.bin")
        File.WriteAllBytes(bin, New Byte(1023) {})
        Dim oldPath = ESPUpdatePath
        ESPUpdatePath = AppDomain.CurrentDomain.BaseDirectory
        modSecurity.License.Mode = eLicenseMode.Full
        Try
            TestUi.RunUi(Sub()
                             Using f As New frmOptionESPupdate
                                 f.setBinaryFileItems(New List(Of ListViewItem) From {New ListViewItem("devtest_firmware.bin") With {.Tag = New FileInfo(bin)}})
                                 f.setController(Ctrl(b))
                                 f.Show()
                                 f.LV_BinaryFiles.Items(0).Selected = True
                                 Assert.True(f.btn_Start.Enabled)
                                 Dim maxProgress As Integer = 0
                                 f.btn_Start.PerformClick()
                                 Assert.True(WaitFor(Function()
                                                      maxProgress = Math.Max(maxProgress, f.ProgBar1.Value)
                                                      Return f.btn_Exit.Enabled
                                                  End Function, 30000), "update did not end")
                                 Assert.True(f.UpdateSuccess, f.tb_Message.Text)
                                 Assert.InRange(maxProgress, 1, 100)
                                 Assert.Contains("erfolgreich", f.tb_Message.Text)
                             End Using
                         End Sub)
        Finally
            ESPUpdatePath = oldPath
            File.Delete(bin)
        End Try
    End Sub

    ' The IO report filters the send and receive logs by host; the error log shows all.
    <Fact>
    Public Sub Io_report_filters_send_and_receive_by_host()
        TestUi.RunUi(Sub()
                         Using f As New Form With {.ShowInTaskbar = False}
                             Dim page As New csOptionIOReport
                             f.Controls.Add(page)
                             f.Show()
                             page.updHostList(New List(Of String) From {"Ctrl1", "Ctrl2"})
                             page.cbo_HostFilter.Text = "Ctrl1"
                             For Each h In {"Ctrl1", "Ctrl2"}
                                 page.addSendCmd($"Mo 10:00:00 {h}: OutPortState(1): True")
                                 page.addReceiveCmd($"Mo 10:00:00 {h}: Aktor : Licht = Ein")
                                 page.addErrorCmd($"Mo 10:00:00 {h} antwortet nicht!")
                             Next
                             Assert.Equal({"Mo 10:00:00 Ctrl1: OutPortState(1): True"}, page.lst_SMSend.Lines)
                             Assert.Equal({"Mo 10:00:00 Ctrl1: Aktor : Licht = Ein"}, page.lst_SMReceive.Lines)
                             Assert.Equal(2, page.lst_SMError.Lines.Length)
                         End Using
                     End Sub)
    End Sub

End Class
