Imports System.IO
Imports System.Net
Imports DalmeRex
Imports DalmeRex.modPublic
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Tests that join the device server and the board stand-in (stubs/board) with the program's other
''' parts: the controller page's dialogs, playing on a network speaker and a voice board's
''' transcript answered on its room's speaker.
''' </summary>
<Collection("HouseGlobals")>
Public Class DeviceBoardTests
    Implements IDisposable

    Private ReadOnly m_Boards As New List(Of BoardStub.Board)
    Private ReadOnly m_WifiPort As Integer = CommonTools.modGlobal.WifiPort

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        SMController.Clear()
        RaumPar.Clear() : FensterPar.Clear() : LichtPar.Clear()
        modSecurity.License.Mode = eLicenseMode.Demo
        CommonTools.modGlobal.WifiPort = CoreTests.freePort()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each b In m_Boards
            b.Stop()
        Next
        WifiServerStop()
        SMController.Clear()
        RaumPar.Clear()
        SpeechAssiRules.Clear()
        SpeechUserRules = False
        deleteRegistryKey("System\Controller")
        public_frmOption = Nothing
        public_frmInfo = Nothing
        modSecurity.License.Mode = eLicenseMode.Demo
        CommonTools.modGlobal.WifiPort = m_WifiPort
    End Sub

    Private Function StartBoard(name As String, ip As String, Optional device As String = "smcontroller") As clSMController
        Dim b As New BoardStub.Board With {.Name = name, .IP = ip, .Port = CoreTests.freePort(), .Device = device,
                                            .ServerUrl = $"http://127.0.0.1:{CommonTools.modGlobal.WifiPort}/"}
        b.Setup(8, 8, 0, 0, 0, 0)
        b.Start()
        m_Boards.Add(b)
        Dim c As New clSMController(name, ip, b.Port, True) With {.Device = device, .SMType = If(device = "smaudio", eESPType.SMAudio, eESPType.SMWifi)}
        SMController.Add(c)
        Return c
    End Function

    ''' <summary>GET on the board: /sim/state (its status and settings) or a board URL.</summary>
    Private Shared Function Board(c As clSMController, Optional pathQuery As String = "sim/state") As JObject
        Using wc As New WebClient
            Return JObject.Parse(wc.DownloadString($"http://{c.IP}:{c.Port}/{pathQuery}"))
        End Using
    End Function

    ''' <summary>
    ''' Acts on each modal dialog once as it opens (the dialogs the program shows with ShowDialog);
    ''' after 30 s the dialogs still open are closed, so a test fails instead of hanging.
    ''' </summary>
    Private Shared Function OnDialogs(act As Action(Of Form)) As Timer
        Dim seen As New HashSet(Of Form)
        Dim sw = Stopwatch.StartNew()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each dlg In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso (x.Modal OrElse x.GetType.Name.Contains("MessageBox"))).ToList
                                   If seen.Add(dlg) Then
                                       dlg.BeginInvoke(Sub() act(dlg))
                                   ElseIf sw.ElapsedMilliseconds > 30000 Then
                                       dlg.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Answers a message box with its Yes or OK button.</summary>
    Private Shared Sub Confirm(box As Form)
        Dim btn = AllButtons(box).FirstOrDefault(Function(b) {"Yes", "OK", "Ja"}.Contains(b.Text.Replace("&", "")))
        If btn IsNot Nothing Then btn.PerformClick() Else box.DialogResult = DialogResult.Yes
    End Sub

    Private Shared Function AllButtons(c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) AllButtons(x)))
    End Function

    ' On the Options screen's controller page an actor and a sensor are edited in
    ' their dialogs and stored in the settings; frmOptionComm sends the server setting to every
    ' board and the auto-send button the interval.
    <Fact>
    Public Sub Controller_page_edits_actor_and_sensor_and_sends_server_and_interval_to_the_boards()
        Dim c = StartBoard("Ctrl8", "127.0.0.8")
        For Each q In {"setUsedOutPort=3", "setUsedInPort=2"}
            Board(c, "?" & q)
        Next
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Licht8", .Port = 1, .Funktion = eAktorFunktion.OnOff, .Controller = c})
        c.Sensor.Add(New clDalmeRex_Sensor With {.Name = "Taster8", .Port = 0, .Funktion = eSensorFunktion.Digital, .Controller = c})
        Dim comMode = CtrlComMode
        Try
            TestUi.RunUi(Sub()
                             Using f As New frmOption With {.ShowInTaskbar = False}
                                 f.Show()
                                 Dim page = f.ctrOptionController
                                 page.refresh_LV_Controller()
                                 page.LV_Controller.Items(0).Selected = True
                                 Assert.Same(c, page.CurrentController)
                                 Assert.True(TestUi.WaitFor(Function() c.OutPort.Count = 8 AndAlso c.InPort.Count = 8), "the page did not read the board")
                                 Dim t = OnDialogs(Sub(dlg)
                                                       If TypeOf dlg Is frmOptionEditAktor Then
                                                           Dim d = CType(dlg, frmOptionEditAktor)
                                                           d.txt_AktorName.Text = "Licht9" : d.cbo_AktorPort.Text = "3" : d.btn_AktorOk.PerformClick()
                                                       ElseIf TypeOf dlg Is frmOptionEditSensor Then
                                                           Dim d = CType(dlg, frmOptionEditSensor)
                                                           d.txt_SensorName.Text = "Taster9" : d.cbo_SensorPort.Text = "2" : d.btn_SensorOk.PerformClick()
                                                       ElseIf TypeOf dlg Is frmOptionComm Then
                                                           Dim d = CType(dlg, frmOptionComm)
                                                           d.txt_CtrlComServer.Text = "127.0.0.1" : d.chk_CtrlComSendControllers.Checked = True : d.btn_CtrlComOk.PerformClick()
                                                       Else
                                                           Confirm(dlg)
                                                       End If
                                                   End Sub)
                                 page.LV_Aktor.Items(0).Selected = True
                                 page.btn_AktorEdit.PerformClick()
                                 page.LV_Sensor.Items(0).Selected = True
                                 page.btn_SensorEdit.PerformClick()
                                 page.btn_ControllerComm.PerformClick()
                                 f.cbo_CtrlAutoSendIO.Text = "10 Sekunden"
                                 f.btn_SetAutoSendIO.PerformClick()
                                 Assert.True(TestUi.WaitFor(Function() CInt(Board(c)("Status")("AutoSendIntervall")) = 10), "interval not sent")
                                 t.Dispose()
                             End Using
                         End Sub)
            Assert.Equal({"Licht9", "3"}, {c.Aktor(0).Name, c.Aktor(0).Port.ToString})
            Assert.Equal({"Taster9", "2"}, {c.Sensor(0).Name, c.Sensor(0).Port.ToString})
            writeRegSystem(False)
            Assert.Equal(3, readRegAktor("System\Controller\Ctrl8\Aktor\", "Licht9").Port)
            Assert.Equal(2, readRegSensor("System\Controller\Ctrl8\Sensor\", "Taster9").Port)
            Dim wifi = Board(c)("Status")("Wifi")
            Assert.Equal({"127.0.0.1", "127.0.0.1"}, {CStr(wifi("SMServer")), CStr(wifi("HtmlServer"))})
        Finally
            CtrlComMode = comMode
        End Try
    End Sub

    ''' <summary>Calls a protected On&lt;name&gt; of a control, as Windows would raise it.</summary>
    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        c.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>A private property (WithEvents fields are ones) of the port map or of a port's graphics.</summary>
    Private Shared Function Member(o As Object, name As String) As Object
        Return o.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).GetValue(o)
    End Function

    ' On the controller page a motor relay and an output clicked in the port map stay
    ' selected while their actor is selected in the list, so a drive time and a port mode chosen
    ' for them reach the board; an actor clicked in the list shows its ports in the map.
    ' An in-port without mapping set to Taster is wired to its own output when no input
    ' maps to that (in-port 6), else to the first output no input maps to (in-port 2, whose output
    ' in-port 1 takes), the map draws the wire, and a mapped relay clicked selects its input.
    <Fact>
    Public Sub Port_map_click_on_a_port_with_an_actor_sends_drive_time_and_port_mode()
        Dim c = StartBoard("Ctrl37", "127.0.0.37")
        m_Boards(0).Setup(8, 8, 1, 0, 0, 0)
        Using wc As New WebClient : wc.UploadString($"http://{c.IP}:{c.Port}/InPortMode", "{""port"":1,""Mode"":1,""IOMap"":2,""DelayTime"":0}") : End Using
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Rollo37", .Port = 0, .Funktion = eAktorFunktion.Motor, .Controller = c})
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Licht37", .Port = 3, .Funktion = eAktorFunktion.OnOff, .Controller = c})
        TestUi.RunUi(Sub()
                         Using f As New frmOption With {.ShowInTaskbar = False}
                             f.Show()
                             modSecurity.License.Mode = eLicenseMode.Full ' the screen reads the (missing) licence as it opens
                             Dim page = f.ctrOptionController, map = f.ctrlDalmeRex
                             page.refresh_LV_Controller()
                             page.LV_Controller.Items(0).Selected = True
                             Dim ports = CType(Member(map, "m_GraphikOutPort"), IList)
                             Assert.True(TestUi.WaitFor(Function() c.OutPort.Count = 8 AndAlso ports.Count = 8), "the page did not read the board")
                             Dim click = Sub(path As Drawing2D.GraphicsPath)
                                             Dim r = path.GetBounds
                                             Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(r.X + r.Width / 2), CInt(r.Y + r.Height / 2), 0)
                                             Raise(map.PicBox, "OnMouseMove", e)
                                             Raise(map.PicBox, "OnMouseDown", e)
                                         End Sub
                             Dim clickRelay = Sub(i As Integer) click(CType(Member(ports(i), "Relais"), Drawing2D.GraphicsPath))
                             clickRelay(0)
                             Assert.Equal("Rollo37", page.LV_Aktor.SelectedItems(0).Text)
                             Dim drive = CType(Member(map, "cbo_DriveTime"), ComboBox)
                             drive.SelectedItem = 45
                             Raise(drive, "OnDropDownClosed", EventArgs.Empty)
                             Assert.True(TestUi.WaitFor(Function() CInt(Board(c)("Status")("Motor")("Port")(0)("DriveTime")) = 45), "no /MotorTime")

                             clickRelay(3)
                             Assert.Equal("Licht37", page.LV_Aktor.SelectedItems(0).Text)
                             Dim mode = CType(Member(map, "cbo_OutPortMode"), ComboBox)
                             mode.SelectedIndex = 1
                             Raise(mode, "OnDropDownClosed", EventArgs.Empty)
                             Assert.True(TestUi.WaitFor(Function() CInt(Board(c)("Status")("OutPort")("Port")(3)("Mode")) = eOutPortMode.Schalter), "no /OutPortProperties")

                             page.LV_Aktor.Items.Cast(Of ListViewItem).Single(Function(x) x.Text = "Rollo37").Selected = True
                             Assert.Equal({True, True, False}, {0, 1, 3}.Select(Function(i) CBool(Member(ports(i), "Selected"))))

                             Dim inPorts = CType(Member(map, "m_GraphikInPort"), IList), inMode = CType(Member(map, "cbo_InPortMode"), ComboBox)
                             Dim inPath = Function(i As Integer, part As String) CType(inPorts(i).GetType.GetField(part).GetValue(inPorts(i)), Drawing2D.GraphicsPath) ' fields, not properties
                             For Each i In {6, 2}
                                 click(inPath(i, "Clamp"))
                                 inMode.SelectedIndex = eInPortMode.Taster
                                 Raise(inMode, "OnDropDownClosed", EventArgs.Empty)
                             Next
                             Assert.True(TestUi.WaitFor(Function() Board(c)("Status")("InPort")("Port").Select(Function(p) CInt(p("IOMap"))).SequenceEqual({-1, 2, 0, -1, -1, -1, 6, -1})), "in-ports 6 and 2 not wired to outputs 6 and 0")
                             Using bmp As New Bitmap(map.PicBox.Width, map.PicBox.Height)
                                 map.PicBox.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                                 Dim top = CType(Member(ports(6), "MapPlug"), Drawing2D.GraphicsPath).GetBounds, bottom = inPath(6, "MapPlug").GetBounds
                                 Assert.True({-1, 0, 1}.Any(Function(dx) bmp.GetPixel(CInt((top.Left + top.Right) / 2) + dx, CInt((top.Bottom + bottom.Top) / 2)).ToArgb = Color.Silver.ToArgb), "no wire from output 6 to in-port 6")
                             End Using
                             clickRelay(2)
                             Assert.Equal(1, Member(map, "m_CurInPort"))
                         End Using
                     End Sub)
    End Sub

    ''' <summary>A one-second WAV file.</summary>
    Private Shared Function MakeSong() As String
        Dim file = Path.Combine(Path.GetTempPath, $"devboard-{Guid.NewGuid:N}.wav")
        Using w As New NAudio.Wave.WaveFileWriter(file, New NAudio.Wave.WaveFormat(8000, 16, 1))
            w.Write(New Byte(15999) {}, 0, 16000)
        End Using
        Return file
    End Function

    ' The master blinds' "Verschatten" drives a window whose motor is the cover
    ' of a Shelly Plus 2PM; the Shelly's answer counts as done, so the window shows the position
    ' and its controller stays alive.
    <Fact>
    Public Sub Master_blinds_drive_a_shelly_cover_and_the_window_follows()
        Dim c = StartBoard("shellyplus2pm-33", "127.0.0.13", "plus2pm")
        c.Aktor.Add(New clDalmeRex_Aktor With {.Name = "Rollo33", .Port = 0, .Funktion = eAktorFunktion.Motor, .Controller = c})
        Dim fp As New clFensterParameter With {.Name = "Fenster33", .hasMotor = True, .Motor = "Rollo33"}
        fp.Sun.DownOnOff = True : fp.Sun.PosDown = 30 : fp.Sun.AngleDown = 0
        FensterPar.Add(fp)
        modSecurity.License.Mode = eLicenseMode.Full
        TestUi.RunUi(Sub()
                         Using f As New Form With {.ShowInTaskbar = False}
                             Dim m As New csHausMaster
                             f.Controls.Add(m)
                             f.Show()
                             m.rbManHaus.Checked = True
                             m.btn_ManVerschatten.PerformClick()
                             Assert.True(TestUi.WaitFor(Function() fp.CurPos = 30, 10000), $"window at {fp.CurPos}, Shelly cover at {Board(c)("CoverPos")}")
                         End Using
                     End Sub)
        Assert.Equal(70, CInt(Board(c)("CoverPos")))
        Assert.True(c.Alive, "the Shelly was marked not alive")
    End Sub

    ' The player set to a network speaker sends it the program's stream URL, which
    ' the speaker fetches from the device server.
    <Fact>
    Public Sub Player_plays_on_a_network_speaker()
        Dim spk = StartBoard("Lautsprecher", "127.0.0.9", "smaudio")
        Task.Run(AddressOf WifiServerStart).Wait()
        Dim song = MakeSong()
        Dim player As New clsAudioPlayer
        Try
            Task.Run(Sub()
                         player.setAudioDevice("Lautsprecher")
                         player.Play(song)
                     End Sub).Wait()
            Assert.True(TestUi.WaitFor(Function() Board(spk)("LastStream") IsNot Nothing, 10000), "the speaker got no /stream/play")
            Dim got = Board(spk)("LastStream")
            Assert.Contains($"/stream?file={Uri.EscapeDataString(song)}", CStr(got("Url")))
            Assert.Equal({200, CInt(New FileInfo(song).Length)}, {CInt(got("Status")), CInt(got("Bytes"))})
        Finally
            File.Delete(song)
        End Try
    End Sub

    ' A board posting Voice {State = Transcription, Transcript} gets the
    ' assistant's answer (a user rule) spoken on the speaker of the room its microphone is in.
    <Fact>
    Public Sub Voice_transcript_of_a_board_is_answered_on_its_rooms_speaker()
        Dim mic = StartBoard("Mikrofon", "127.0.0.11")
        Dim spk = StartBoard("Lautsprecher", "127.0.0.12", "smaudio")
        RaumPar.Add(New clRaumParameter("Wohnzimmer") With {.Microphone = mic.Name, .Speaker = spk.Name})
        SpeechUserRules = True
        SpeechAssiRules.Add(New clsSpeechAssiRule With {.Name = "Zeit", .UserQuery = {"Wie spät ist es"}, .SourceName = "alle",
                                                         .isVoiceMessage = True, .VoiceMessage = "Zeit zum Essen"})
        ' initVoiceAudio falls back to the folder "Media" under the working folder (the test's own
        ' output); an earlier frmStartup (setAppSourcePath) moved it next to the test host
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        clsAudioTools.initVoiceAudio()
        Task.Run(AddressOf WifiServerStart).Wait()
        Dim recognition As Boolean
        Dim info As frmInfo = Nothing
        TestUi.RunUi(Sub()
                         public_frmSpeech = mainForms.OfType(Of frmSpeech).Single
                         recognition = public_frmSpeech.csOnOff_SpeechRecognition.Value
                         public_frmSpeech.csOnOff_SpeechRecognition.Value = True
                         info = New frmInfo With {.Opacity = 0, .ShowInTaskbar = False}
                         info.Show()
                     End Sub)
        Try
            Dim voice As New Voice_ With {.State = eVoice_State.Transcription, .Transcript = "Wie spät ist es"}
            m_Boards(0).PushReport(JsonConvert.SerializeObject(New With {.Device = "smcontroller", .Voice = voice}))
            Assert.True(TestUi.WaitFor(Function() Board(spk)("LastStream") IsNot Nothing, 30000), $"the speaker got no /stream/play: {String.Join(" | ", ExceptionList)}")
            Dim got = Board(spk)("LastStream")
            Assert.Contains("/stream?file=", CStr(got("Url")))
            Assert.Equal(200, CInt(got("Status")))
            Assert.True(CInt(got("Bytes")) > 1000, "no spoken answer")
            Assert.Null(Board(mic)("LastStream"))
        Finally
            TestUi.RunUi(Sub()
                             public_frmSpeech.csOnOff_SpeechRecognition.Value = recognition
                             info.Dispose()
                         End Sub)
        End Try
    End Sub

    ' The port map of a board report in which push-button in-port 0 is not mapped (IOMap -1)
    ' still draws the wire from output 1 to in-port 1, which maps to it.
    <Fact>
    Public Sub Port_map_draws_the_wires_after_an_unmapped_push_button()
        TestUi.RunUi(Sub()
                         Using f As New Form With {.ShowInTaskbar = False, .Width = 700, .Height = 500}
                             Dim map As New csDalmeRex With {.SMController = New clSMController("Map1")}
                             f.Controls.Add(map)
                             f.Show()
                             map.redrawController(New clSMControllerDevice With {
                                 .ESP = New ESP_ With {.Name = "Map1"},
                                 .InPort = New ESP_InPorts_ With {.Port = {New clControllerInPort With {.Used = True, .Mode = eInPortMode.Taster},
                                                                           New clControllerInPort With {.Used = True, .Mode = eInPortMode.Taster, .IOMap = 1}}},
                                 .OutPort = New ESP_OutPorts_ With {.Port = {New clControllerOutPort With {.Used = True}, New clControllerOutPort With {.Used = True}}}})
                             Dim outPlug = CType(Member(CType(Member(map, "m_GraphikOutPort"), IList)(1), "MapPlug"), Drawing2D.GraphicsPath).GetBounds
                             Dim inPort = CType(Member(map, "m_GraphikInPort"), IList)(1)
                             Dim inPlug = CType(inPort.GetType.GetField("MapPlug").GetValue(inPort), Drawing2D.GraphicsPath).GetBounds
                             Using bmp As New Bitmap(map.PicBox.Width, map.PicBox.Height)
                                 map.PicBox.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                                 Assert.True({-1, 0, 1}.Any(Function(dx) bmp.GetPixel(CInt((outPlug.Left + outPlug.Right) / 2) + dx, CInt((outPlug.Bottom + inPlug.Top) / 2)).ToArgb = Color.Silver.ToArgb), "no wire from output 1 to in-port 1")
                             End Using
                         End Using
                     End Sub)
    End Sub

End Class
