Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The settings export/import of the Option screen, its other/network page
''' (csOptionNetwork as ctrOptionOther) and the X10 remote: the receiver stand-in X10Receifer.exe
''' started and stopped by modX10, and its key posts reaching modX10.X10_Event through the device
''' server.
''' </summary>
Public Class OptionsTests

    Private Shared ReadOnly Property ReceiverExe As String
        Get
            Return Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "X10Receifer.exe")
        End Get
    End Property

    ''' <summary>
    ''' modX10 starts the receiver from the folder of the running exe (here the test host's): the
    ''' stand-in, built beside the tests, is put there for the test and taken away after it.
    ''' </summary>
    Private Shared Function PlaceReceiver() As List(Of String)
        Dim placed As New List(Of String)
        Dim src As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dst As String = Path.GetDirectoryName(ReceiverExe)
        For Each f In {"X10Receifer.exe", "Interop.X10Lib.dll", "CommonTools.dll"}
            Dim target As String = Path.Combine(dst, f)
            If Not File.Exists(target) Then
                File.Copy(Path.Combine(src, f), target)
                placed.Add(target)
            End If
        Next
        Return placed
    End Function

    Private Shared Sub RemoveReceiver(placed As List(Of String))
        For Each f In placed
            Try : File.Delete(f) : Catch : End Try
        Next
    End Sub

    ' The program's settings go to a .reg file and come back from it.
    <Fact>
    Public Sub Settings_export_to_reg_file_and_import_back()
        SystemBoot = False
        SaveSettingsEnabled = True
        deleteRegistryKey("System\Controller\RegTest")
        writeRegistryValue("System\Controller\RegTest", "IP", "127.0.0.9")
        writeRegistryValue("System\Controller\RegTest", "Port", "8099")
        writeRegistryValue("System\Controller\RegTest\Aktor\LichtFlur", "Port", "3")
        writeRegistryValue("Optionen", "KiloWattStundenPreis0", "0,31")
        writeRegistryValue("Optionen", "RegTestPfad", "C:\Daten\Haus")

        Dim regFile As String = Path.Combine(Path.GetTempPath(), "OptionsTests-DalmeRex.reg")
        If File.Exists(regFile) Then File.Delete(regFile)
        RegEditExport(regFile)
        Dim text As String = File.ReadAllText(regFile)
        Assert.StartsWith("Windows Registry Editor Version 5.00", text)
        Assert.Contains("""C:\\Daten\\Haus""", text)

        deleteRegistryKey("System\Controller\RegTest")
        writeRegistryValue("Optionen", "KiloWattStundenPreis0", "0,99")
        writeRegistryValue("Optionen", "RegTestPfad", "")
        Assert.Equal("", readRegistryValue(Of String)("System\Controller\RegTest", "IP", ""))

        RegEditImport(regFile)
        Assert.Equal("127.0.0.9", readRegistryValue(Of String)("System\Controller\RegTest", "IP", ""))
        Assert.Equal(8099, readRegistryValue(Of Integer)("System\Controller\RegTest", "Port", 0))
        Assert.Equal(3, readRegistryValue(Of Integer)("System\Controller\RegTest\Aktor\LichtFlur", "Port", 0))
        Assert.Equal("0,31", readRegistryValue(Of String)("Optionen", "KiloWattStundenPreis0", ""))
        Assert.Equal("C:\Daten\Haus", readRegistryValue(Of String)("Optionen", "RegTestPfad", ""))

        deleteRegistryKey("System\Controller\RegTest")
        File.Delete(regFile)
    End Sub

    ' The other/network page stores the kWh prices and the exception file switch.
    <Fact>
    Public Sub Other_page_stores_kWh_price_and_exception_file_switch()
        RunUi(Sub()
                  SystemBoot = False
                  SaveSettingsEnabled = True
                  Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                  writeRegistryValue("Optionen", "KiloWattStundenPreis0", "0,3")
                  writeRegistryValue("System", "WriteException2File", "False")
                  Dim page As New csOptionNetwork
                  Using f As New Form With {.ShowInTaskbar = False}
                      f.Controls.Add(page)
                      f.Show()
                      Application.DoEvents()
                      Assert.Equal("0,3", page.txt_KiloWattStundenPreis0.Text)

                      page.txt_KiloWattStundenPreis0.Text = "0.27"
                      Assert.Equal(0.27F, KiloWattStundenPreis(0))
                      Assert.Equal(0.27F, readRegistryValue(Of Single)("Optionen", "KiloWattStundenPreis0", 0))

                      page.chk_writeExceptions2File.Checked = True
                      Assert.True(bWriteException2File)
                      Assert.True(readRegistryValue(Of Boolean)("System", "WriteException2File", False))
                      page.chk_writeExceptions2File.Checked = False
                      Assert.False(bWriteException2File)
                  End Using
              End Sub)
    End Sub

    ' The Option screen opens with its pages; the other/network page is csOptionNetwork.
    ' The version check reads Version.txt from the host the setting System\UpdateHost names.
    ' The page shows a plain version (the build gave "1.0.0+<commit>", which Version.TryParse
    ' refused, so the check compared strings and offered "1.0.0.0"); only a newer version is offered.
    <Fact>
    Public Sub Option_screen_opens_its_pages_and_shows_a_newer_version()
        Dim port As Integer = CoreTests.freePort()
        Dim server As New HttpListener
        server.Prefixes.Add($"http://127.0.0.1:{port}/")
        server.Start()
        Dim newest As String = ""
        Dim served As New Thread(Sub()
                                     Try
                                         Do
                                             Dim ctx = server.GetContext()
                                             Dim body = Text.Encoding.UTF8.GetBytes(newest)
                                             ctx.Response.ContentLength64 = body.Length
                                             ctx.Response.OutputStream.Write(body, 0, body.Length)
                                             ctx.Response.Close()
                                         Loop
                                     Catch
                                     End Try
                                 End Sub) With {.IsBackground = True}
        served.Start()
        Try
            RunUi(Sub()
                      SystemBoot = False
                      SaveSettingsEnabled = True
                      writeRegistryValue("System", "UpdateHost", $"http://127.0.0.1:{port}")
                      Using f As New frmOption
                          f.Show()
                          Application.DoEvents()
                          Assert.Same(f, public_frmOption)
                          Assert.IsType(Of csOptionNetwork)(f.ctrOptionOther)
                          f.Width += 10
                          Application.DoEvents()
                          Assert.Same(f.OptionPanelSystem, f.ctrOptionOther.Parent)
                          Assert.Same(f.OptionPanelSystem, f.ctrOptionIOReport.Parent)
                          f.rbOther_Click(Nothing, EventArgs.Empty)
                          Assert.Equal(0, f.OptionPanelSystem.Controls.GetChildIndex(f.ctrOptionOther))

                          Dim shown As Version = Nothing
                          Assert.True(Version.TryParse(f.Lab_Version.Text, shown), "the Options page shows " & f.Lab_Version.Text)
                          For Each v As String In {"1.0.0.0", "999.0.0.0"}
                              newest = v
                              check4NewVersion()
                              Assert.True(WaitFor(Function() f.Lab_NewVersion.Text.Contains(v), 15000), $"the update check did not read {v}: {String.Join(" | ", ExceptionList)}")
                              Assert.Equal(v = "999.0.0.0", f.Lab_NewVersion.Visible)
                          Next
                      End Using
                  End Sub)
        Finally
            server.Close()
            writeRegistryValue("System", "UpdateHost", "http://127.0.0.1:9")
        End Try
    End Sub

    ' The debug button of the other/network page opens frmDebug, 002's DebugForm.
    <Fact>
    Public Sub Other_page_debug_button_opens_the_debug_form()
        Dim wifiPort As Integer = CommonTools.modGlobal.WifiPort
        CommonTools.modGlobal.WifiPort = CoreTests.freePort()
        Try
            RunUi(Sub()
                      SystemBoot = False
                      modSecurity.License.File = ""
                      Dim page As New csOptionNetwork
                      Using f As New Form With {.ShowInTaskbar = False}
                          f.Controls.Add(page)
                          f.Show()
                          ' The button sits on the admin panel, which the designer keeps hidden: the
                          ' click is raised as the button itself raises it.
                          GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page.btn_ShowDebugForm, {EventArgs.Empty})
                          Application.DoEvents()
                          Dim dbg As DebugForm = DalmeRex.My.MyProject.Forms.DebugForm
                          Assert.True(dbg.Visible)
                          Assert.StartsWith("Lizenz: Demo", dbg.Text)
                          dbg.Close()
                      End Using
                  End Sub)
        Finally
            WifiServerStop()
            CommonTools.modGlobal.WifiPort = wifiPort
        End Try
    End Sub

    ' modX10 starts the receiver from the exe folder and stops it again.
    <Fact>
    Public Sub Remote_receiver_is_started_and_stopped()
        Dim placed = PlaceReceiver()
        Try
            modX10.X10ReceiferProc = Nothing
            modX10.startX10Receifer()
            Dim proc As Process = modX10.X10ReceiferProc
            Assert.NotNull(proc)
            Thread.Sleep(1500)
            Assert.False(proc.HasExited, "the receiver ended on its own")

            modX10.stopX10Receifer()
            Assert.True(proc.WaitForExit(10000), "the receiver still runs after stopX10Receifer")
        Finally
            RemoveReceiver(placed)
        End Try
    End Sub

    ' Without the remote-control screen a key drives the schematic's remote input
    ' (a contact named after the key) and shows the remote indicator of the info bar.
    <Fact>
    Public Sub Receiver_key_without_the_remote_control_screen_drives_the_schematic_remote_input()
        WithX10Screens(Sub(mm, info, sch)
                           Assert.Same(mm, public_frmMultimedia)
                           Assert.Same(info, public_frmInfo)
                           Assert.Same(sch, public_frmSchaltplan)
                           ' the key table the macro page loads: "TV" is the key the receiver reports as MTTV
                           Assert.Contains(X10Key, Function(k) k.Name = "TV" AndAlso k.Command = "MTTV")
                           mm.ctlMediaSettings.onoff_RemoteControl.Value = True
                           modX10.stopX10Receifer()

                           Dim comp As New clComponentObject(eCompType.Kontakt, New PointF(100, 100), False) With {.ID = 901, .SensorName = "TV"}
                           sch.csSchaltplanEditor.Sheets(0).Component.Add(comp)
                           Dim outValue = Function() sch.csSchaltplanEditor.Sheets(0).Component.Single(Function(c) c.ID = 901).Outport.Value

                           ' the remote icon shows for half a second: seen as it is shown
                           Dim iconShown = False
                           AddHandler info.Img_Activity2.VisibleChanged, Sub() iconShown = iconShown OrElse info.Img_Activity2.Visible
                           X10_Event("MTTV", X10KeyState.X10KEY_ON, 1)
                           Assert.True(WaitFor(Function() outValue() = 1, 5000), $"contact not switched on: {String.Join(" | ", ExceptionList)}")
                           Assert.True(iconShown)
                           X10_Event("MTTV", X10KeyState.X10KEY_OFF, 1)
                           Assert.True(WaitFor(Function() outValue() = 0, 5000), "contact not switched off")
                       End Sub)
    End Sub

    ''' <summary>
    ''' Runs body with the screens an X10 key reaches while the remote-control screen is closed
    ''' (Multimedia, info bar, schematic) shown, and closes them afterwards.
    ''' </summary>
    Friend Shared Sub WithX10Screens(body As Action(Of frmMultimedia, frmInfo, frmSchaltplan))
        RunUi(Sub()
                  SystemBoot = False
                  public_RemoteControl = Nothing
                  mmInit()
                  Dim mm As New frmMultimedia
                  Dim info As New frmInfo With {.Opacity = 0}
                  Dim sch As New frmSchaltplan With {.ShowInTaskbar = False}
                  Try
                      mm.Show()
                      info.Show()
                      sch.Show()
                      Application.DoEvents()
                      body(mm, info, sch)
                  Finally
                      sch.Dispose()
                      info.Dispose()
                      mm.Dispose()
                  End Try
              End Sub)
    End Sub

    ' The remote-control screen shows the key it is given (the macro trigger
    ' picker presets it) and keeps its view in the settings; OK hands the key back.
    <Fact>
    Public Sub Remote_control_screen_keeps_the_preset_key_and_stores_its_view()
        RunUi(Sub()
                  SystemBoot = False
                  SaveSettingsEnabled = True
                  writeRegistryValue("Multimedia", "RemoteControlView", "0")
                  Dim frm As New frmRemoteControl
                  frm.KeyCommand = "MTVCR"
                  frm.Show()
                  Application.DoEvents()
                  Assert.Same(frm, public_RemoteControl)
                  Assert.Equal("MTVCR", frm.KeyCommand)

                  frm.btnView.PerformClick()
                  Assert.Equal(1, readRegistryValue(Of Integer)("Multimedia", "RemoteControlView", 0))

                  frm.btnOk.PerformClick()
                  Assert.Equal(DialogResult.OK, frm.DialogResult)
                  Assert.True(frm.IsDisposed)
                  Assert.Null(public_RemoteControl)
                  writeRegistryValue("Multimedia", "RemoteControlView", "0")
              End Sub)
    End Sub

    ' A key the receiver posts to the device server reaches X10_Event; with the
    ' remote-control screen open it selects that key there.
    <Fact>
    Public Sub Receiver_key_post_selects_the_key_in_the_open_remote_control()
        Dim placed = PlaceReceiver()
        Dim wifiPort As Integer = CommonTools.modGlobal.WifiPort
        Dim port As Integer = CoreTests.freePort()
        CommonTools.modGlobal.WifiPort = port
        WifiServerStart()
        Try
            RunUi(Sub()
                      Using frm As New frmRemoteControl
                          frm.Show()
                          Assert.True(WaitFor(Function() public_RemoteControl Is frm, 5000))
                          Assert.NotEqual("MTTV", frm.KeyCommand)

                          Dim psi As New ProcessStartInfo(ReceiverExe, $"--port={port} --exit MTTV:X10KEY_ON:5") With {
                              .UseShellExecute = False, .RedirectStandardInput = True}
                          Using rcv As Process = Process.Start(psi)
                              rcv.StandardInput.Close()
                              Assert.True(rcv.WaitForExit(20000), "the receiver did not end")
                          End Using
                          Assert.True(WaitFor(Function() frm.KeyCommand = "MTTV", 10000), $"key not selected: '{frm.KeyCommand}'")
                      End Using
                      Assert.Null(public_RemoteControl)
                  End Sub)
        Finally
            WifiServerStop()
            CommonTools.modGlobal.WifiPort = wifiPort
            RemoveReceiver(placed)
        End Try
    End Sub

    ' A 0 typed into the third octet of the base address (as in 192.168.0.x) is taken.
    <Fact>
    Public Sub Other_page_takes_0_in_the_third_octet_of_the_base_address()
        Dim old As Byte() = LocalBaseIP
        RunUi(Sub()
                  Dim page As New csOptionNetwork
                  Using f As New Form With {.ShowInTaskbar = False}
                      f.Controls.Add(page)
                      f.Show()
                      Application.DoEvents()
                      LocalBaseIP = New Byte() {192, 168, 178, 1}
                      page.txt_LocalIP2.Text = "0"
                      GetType(TextBox).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page.txt_LocalIP2, {New KeyEventArgs(Keys.D0)})
                      Assert.Equal(0, LocalBaseIP(2))
                  End Using
              End Sub)
        LocalBaseIP = old
    End Sub

End Class
