Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic
Imports DalmeRex.modRegistry
Imports Newtonsoft.Json.Linq

''' <summary>
''' DebugTool's one window, DebugForm (compiled in 005), through its own handlers,
''' against the board stand-in (stubs/board) on 127.0.0.9:80.
''' </summary>
Public Class DebugFormTests
    Implements IDisposable

    Private ReadOnly m_Board As BoardStub.Board
    Private ReadOnly m_WifiPort As Integer = CommonTools.modGlobal.WifiPort

    Public Sub New()
        ' the program's modules (and the forms they make) are made on the test UI thread
        RunUi(Sub()
                  SystemBoot = False
                  SaveSettingsEnabled = True
              End Sub)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        CommonTools.modGlobal.WifiPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        m_Board = New BoardStub.Board With {.Name = "DbgCtrl", .IP = "127.0.0.9", .Port = 80}
        m_Board.Setup(8, 8, 1, 0, 0, 0)
        m_Board.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Board.Stop()
        WifiServerStop()
        modSecurity.License.Mode = eLicenseMode.Demo
        isProductivSystem = False
        DebugMode = False
        ' each form starts, as DebugTool.exe does, with the device server's list empty
        modGlobals.SMController.Clear()
        CommonTools.modGlobal.WifiPort = m_WifiPort
    End Sub

    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Shared Sub Click(c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Sub EnterHost(f As DebugForm, host As String)
        f.txt_Host.Text = host
        Raise(f.txt_Host, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Function BoardLog() As List(Of String)
        Using wc As New WebClient
            Return JArray.Parse(wc.DownloadString("http://127.0.0.9/sim/log")).Select(Function(j) CStr(j("Path"))).ToList
        End Using
    End Function

    Private Shared Function ServerAnswers() As Boolean
        Try
            Using wc As New WebClient
                Return wc.DownloadString($"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/status").Contains("SM-Server")
            End Using
        Catch
            Return False
        End Try
    End Function

    ' The start shows the licence (Demo: command groups off), starts the device server and
    ' lists the controllers of the settings; closing stops the server.
    <Fact>
    Public Sub Start_shows_licence_starts_server_and_lists_controllers()
        writeRegistryValue("System\Controller\dbgctrl", "IP", "127.0.0.9")
        Try
            TestUi.RunUi(Sub()
                             Dim f As New DebugForm
                             f.Show()
                             Assert.StartsWith("Lizenz: Demo", f.Text)
                             Assert.False(f.cmdRollPos.Enabled)
                             Assert.Contains("dbgctrl", f.SMController.Select(Function(c) c.Name.ToLower))
                             Assert.True(TestUi.WaitFor(AddressOf ServerAnswers, 10000), "device server not started")
                             f.Close()
                             Assert.True(TestUi.WaitFor(Function() Not ServerAnswers(), 10000), "device server still runs")
                         End Sub)
        Finally
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\DalmeRex\System\Controller\dbgctrl", False)
        End Try
    End Sub

    ' The host entry registers this PC with the board (the start reads the system settings
    ' it rests on) and is shown again at the next start.
    <Fact>
    Public Sub Host_entry_registers_server_and_is_stored()
        writeRegistryValue("Debug", "Host", "")
        TestUi.RunUi(Sub()
                         Using f As New DebugForm
                             f.Show()
                             f.chk_SetSMServerPort.Checked = True
                             EnterHost(f, "127.0.0.9")
                             Assert.True(TestUi.WaitFor(Function() BoardLog().Any(Function(p) p.Contains("SMServer=")), 10000), "board not registered")
                         End Using
                     End Sub)
        Using wc As New WebClient
            Dim state = JObject.Parse(wc.DownloadString("http://127.0.0.9/sim/state"))
            Assert.Equal($"http://{Environment.MachineName}:{CommonTools.modGlobal.WifiPort}/", CStr(state("ServerUrl")))
        End Using
        Assert.Equal("127.0.0.9", readRegistryValue(Of String)("Debug", "Host", ""))
        TestUi.RunUi(Sub()
                         Using f As New DebugForm
                             f.Show()
                             Assert.Equal("127.0.0.9", f.txt_Host.Text)
                         End Using
                     End Sub)
    End Sub

    ' Each command button sends its command as GET /?ID=1&CMD1&CMD2&VALUE (each character
    ' as 3-digit ASCII); the EEPROM address is kept in 0-511; the bin-to-dec panel builds the mask
    ' the used-port button sends.
    <Fact>
    Public Sub Command_buttons_send_the_board_commands()
        TestUi.RunUi(Sub()
                         Using f As New DebugForm
                             f.Show()
                             modSecurity.License.Mode = eLicenseMode.Full
                             EnterHost(f, "127.0.0.9")
                             f.txt_Motor.Text = "0" : f.txt_RollPos.Text = "50" : f.txt_Winkel.Text = "50"
                             f.txt_OutPort.Text = "2" : f.txt_DimVal.Text = "100"
                             f.txt_ReadEEPromAddress.Text = "600"
                             f.txt_WriteEEPromAddress.Text = "300" : f.txt_WriteEEPromData.Text = "7"
                             For Each b As Control In {f.cmdRollPos, f.cmdRollReset, f.chkOutPort, f.cmdDimmen, f.cmdDimmerRead, f.cmdIRSend, f.cmdReadEEProm, f.cmdWriteEEProm, f.btn_ResetAVR, f.btn_ResetIO}
                                 Click(b)
                             Next

                             f.txt_UsedInPort.Text = "5"
                             Click(f.btn_Bin2Dec_InPort)
                             Dim boxes = f.Panel_Bin2Dec.Controls.OfType(Of CheckBox).ToList
                             Assert.Equal({True, False, True, False}, boxes.Take(4).Select(Function(c) c.Checked))
                             Click(boxes(3))
                             Assert.Equal("13", f.txt_UsedInPort.Text)
                             Click(f.btnUsedInPort)
                             ' text that is no whole number leaves the boxes as they are
                             f.txt_UsedInPort.Text = "1x"
                             Raise(f.txt_UsedInPort, "OnKeyUp", New KeyEventArgs(Keys.X))
                             Assert.True(boxes(3).Checked)

                             Dim expected = {"C&CMD2=?&VALUE=048082082048", "A&CMD2=1&VALUE=048048048048", "F&CMD2=?&VALUE=048050048049",
                                             "J&CMD2=?&VALUE=050049048048", "J&CMD2=0&VALUE=050048048048", "T&CMD2=?&VALUE=048048048048",
                                             "M&CMD2=0&VALUE=053049049048048048", "M&CMD2=1&VALUE=051048048048048055", "A&CMD2=9&VALUE=048048048048",
                                             "R&CMD2=9&VALUE=049049048048"}.Select(Function(s) "/?ID=1&CMD1=" & s).Concat({"/?setUsedInPort=13"})
                             Dim log As List(Of String) = Nothing
                             TestUi.WaitFor(Function()
                                                log = BoardLog()
                                                Return expected.All(Function(s) log.Contains(s))
                                            End Function, 10000)
                             Assert.Empty(expected.Except(log))
                             ' the board acts on them: output 2 on, motor 0 at 50/50
                             Dim state = JObject.Parse(New WebClient().DownloadString("http://127.0.0.9/sim/state"))("Status")
                             Assert.True(CBool(state("OutPort")("Port")(2)("State")))
                             Assert.Equal({50, 50}, {CInt(state("Motor")("Port")(0)("Position")), CInt(state("Motor")("Port")(0)("Angle"))})
                         End Using
                     End Sub)
    End Sub

    ' A command button's send lands in the send log, the board's answers (the first with its boot)
    ' and its own report of an input change in the board log; a host that does not answer gives
    ' a line there too.
    <Fact>
    Public Sub Command_send_and_board_answer_land_in_the_logs()
        writeRegistryValue("System\Controller\dbgctrl", "IP", "127.0.0.9")
        Try
            TestUi.RunUi(Sub()
                             Using f As New DebugForm
                                 f.Show()
                                 modSecurity.License.Mode = eLicenseMode.Full
                                 m_Board.ServerUrl = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"
                                 EnterHost(f, "127.0.0.9")
                                 f.txt_Motor.Text = "0"
                                 Click(f.cmdRollReset)
                                 Assert.Contains("127.0.0.9  A  1  0000", f.CsListBox2.Text)
                                 Click(f.cmdRollReset)
                                 ' The board reports its boot once: of two answers only the first says so.
                                 Dim lines = Function(part As String) f.CsListBox3.Lines.Count(Function(l) l.Contains("Host=127.0.0.9  " & part))
                                 Assert.True(TestUi.WaitFor(Function() lines("In=") = 2, 10000), "two answers not logged: " & f.CsListBox3.Text)
                                 Assert.Equal(1, lines("Booting..."))
                                 Call New WebClient().DownloadString("http://127.0.0.9/sim/input?port=1&state=1")
                                 Assert.True(TestUi.WaitFor(Function() f.CsListBox3.Text.Contains("Host=127.0.0.9  In=01000000"), 10000), "board report not logged: " & f.CsListBox3.Text)
                                 EnterHost(f, "127.0.0.8")
                                 Click(f.cmdRollReset)
                                 Assert.True(TestUi.WaitFor(Function() f.CsListBox3.Text.Contains("Host=127.0.0.8  keine Antwort"), 10000), "failed send not logged")
                             End Using
                         End Sub)
        Finally
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\DalmeRex\System\Controller\dbgctrl", False)
        End Try
    End Sub

End Class
