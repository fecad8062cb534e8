Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The screen buttons of the main bar, the X10 key macros and the network scanner of the camera
''' dialog.
''' </summary>
Public Class ScreensTests

    Private Shared Sub Invoke(target As Object, name As String)
        target.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, EventArgs.Empty})
    End Sub

    ' Each screen button of the main bar fades its screen in front and hides the
    ' one before; minimise minimises the task bar form. (Help is left out: it opens a fixed
    ' internet host, and a failing start waits in a message box.)
    <Fact>
    Public Sub Main_bar_buttons_bring_up_their_screens_and_minimise()
        RunUi(Sub()
                  SystemBoot = False
                  ' the program's start has made the screens (modGlobals) before the main bar
                  Dim screens = mainForms
                  Dim fade = (FormFade.Steps, FormFade.Speed)
                  FormFade.Steps = 15 ' as the start form reads them
                  FormFade.Speed = 15
                  ' with the Option screen shown, storeException writes to its IO report instead of ExceptionList
                  Dim opt = public_frmOption
                  StartTests.UseMainForms()
                  Dim main As frmMain = public_frmMain
                  SystemBoot = True
                  DalmeRex.My.MyProject.Forms.frmTaskBar.Dispose() ' a fresh one: a window this display can't minimise stays Normal
                  Dim taskBar As frmTaskBar = DalmeRex.My.MyProject.Forms.frmTaskBar
                  SystemBoot = False
                  Dim start = ActivMainForm
                  Try
                      For Each pair In {("rbHeizung", GetType(frmHeiz)), ("rbLüftung", GetType(frmLuft)),
                                        ("rbDiagram", GetType(frmDiagramm)), ("rbMultiMedia", GetType(frmMultimedia)), ("rbSchaltplan", GetType(frmSchaltplan)),
                                        ("rbWeb", GetType(frmWeb)), ("rbWetter", GetType(frmWetter)), ("rbSpeech", GetType(frmSpeech)), ("rbOption", GetType(frmOption)), ("rbHaus", GetType(frmHaus))}
                          Dim prev = ActivMainForm
                          Invoke(main, pair.Item1 & "_Click")
                          Assert.IsType(pair.Item2, ActivMainForm)
                          Dim frm = ActivMainForm
                          Assert.True(WaitFor(Function() frm.Visible AndAlso frm.Opacity = 1 AndAlso (prev Is Nothing OrElse Not prev.Visible), 5000),
                                      $"{pair.Item1}: {String.Join(" | ", ExceptionList)}")
                      Next
                      public_frmHaus = DirectCast(ActivMainForm, frmHaus) ' as its Load registers it
                      Invoke(main, "btn_minimieren_Click")
                      Assert.Equal(FormWindowState.Minimized, taskBar.WindowState)
                  Finally
                      taskBar.WindowState = FormWindowState.Normal
                      For Each f In mainForms : f.Visible = False : f.Opacity = 1 : Next
                      ActivMainForm = start
                      PrevMainForm = Nothing
                      FormFade.Steps = fade.Item1
                      FormFade.Speed = fade.Item2
                      public_frmOption = opt
                  End Try
              End Sub)
    End Sub

    ' Without the remote-control screen an X10 key runs the macro bound to it
    ' (and no other).
    <Fact>
    Public Sub X10_key_runs_the_macro_bound_to_it()
        OptionsTests.WithX10Screens(Sub(mm, info, sch)
                                        Dim macros = Macro.ToList
                                        Try
                                            mm.ctlMediaSettings.onoff_RemoteControl.Value = True
                                            mm.csOnOff_MasterMacro.Value = True
                                            Macro.Clear()
                                            For Each key In {"TV", "VCR"}
                                                Dim m As New clMacro With {.Name = "Makro" & key}
                                                m.macSensor.Add(New clMacro.clMacSensor(key) With {.Type = mmIcon.Remote})
                                                m.macAktor.Add(New clMacro.clMacAktor("---") With {.Type = mmIcon.Licht})
                                                Macro.Add(m)
                                            Next
                                            X10_Event("MTTV", X10KeyState.X10KEY_ON, 1)
                                            Dim log = mm.ctlMacroSettings.csLstMacAction
                                            Assert.Contains("Starte Macro MakroTV", log.Text)
                                            Assert.DoesNotContain("MakroVCR", log.Text)
                                        Finally
                                            Macro.Clear()
                                            Macro.AddRange(macros)
                                        End Try
                                    End Sub)
    End Sub

    ' A board's report (stubs/board through the device server) of a contact
    ' runs the macro that has it as its "on" trigger, once: the next report still shows it on.
    <Fact>
    Public Sub Board_report_of_a_contact_runs_the_macro_triggered_by_it()
        InfoBarTests.WithBoardReports(Sub(b, c)
                                          c.Sensor.Add(New clDalmeRex_Sensor With {.Name = "Haustür", .Port = 2, .Controller = c})
                                          OptionsTests.WithX10Screens(Sub(mm, info, sch)
                                                                          Dim macros = Macro.ToList
                                                                          Try
                                                                              mm.csOnOff_MasterMacro.Value = True
                                                                              Macro.Clear()
                                                                              Dim m As New clMacro With {.Name = "MakroTür"}
                                                                              m.macSensor.Add(New clMacro.clMacSensor("Haustür") With {.Type = mmIcon.Kontakt, .OnEvent = True})
                                                                              m.macAktor.Add(New clMacro.clMacAktor("---") With {.Type = mmIcon.Licht})
                                                                              Macro.Add(m)
                                                                              Dim log = mm.ctlMacroSettings.csLstMacAction
                                                                              Dim runs = Function() Split(log.Text, "Starte Macro MakroTür").Length - 1
                                                                              Dim report = Task.Run(Sub() DeviceServerTests.Sim(b, "input?port=2&state=1"))
                                                                              Assert.True(WaitFor(Function() runs() = 1, 10000), "the macro did not run: " & log.Text)
                                                                              report = Task.Run(Sub() DeviceServerTests.Sim(b, "input?port=3&state=1"))
                                                                              Assert.True(WaitFor(Function() report.IsCompleted, 10000))
                                                                              Pump(500)
                                                                              Assert.Equal(1, runs())
                                                                          Finally
                                                                              Macro.Clear()
                                                                              Macro.AddRange(macros)
                                                                          End Try
                                                                      End Sub)
                                      End Sub)
    End Sub

    ' The scanner button of the camera dialog opens the network scanner (on the
    ' loopback range; cancelled when a second scan, pressed with Refresh, has ended, which gives
    ' Refresh back on the scanner's own thread: the last ping's thread ends the scan).
    <Fact>
    Public Sub Camera_dialog_scan_button_opens_the_network_scanner()
        Dim base = LocalBaseIP
        LocalBaseIP = {127, 0, 0, 1}
        Try
            RunUi(Sub()
                      public_frmNetScanner = Nothing
                      Dim seen = False, offThread = False, watched As frmNetScanner = Nothing
                      Using dlg As New frmEditCamProperties With {.ShowInTaskbar = False}, t As New System.Windows.Forms.Timer With {.Interval = 100}
                          AddHandler t.Tick, Sub()
                                                 Dim f = public_frmNetScanner
                                                 If f Is Nothing OrElse f.IsDisposed OrElse Not f.Visible OrElse Not f.btn_Refresh.Enabled Then Return
                                                 If watched Is Nothing Then
                                                     watched = f
                                                     AddHandler f.btn_Refresh.EnabledChanged, Sub() offThread = offThread OrElse f.InvokeRequired
                                                     f.btn_Refresh.PerformClick()
                                                     Return
                                                 End If
                                                 t.Stop()
                                                 seen = f.LinkLabelIP.Text = "127.0.0.1-254"
                                                 f.btn_Cancel.PerformClick()
                                             End Sub
                          dlg.Cam = New clsCamera With {.Name = "Kamera 1"}
                          dlg.Show()
                          t.Start()
                          dlg.btn_ScanNetwork.PerformClick()
                          Assert.True(seen, "the scanner did not show the loopback range")
                          Assert.False(offThread, "the scan's end changed the scanner off its thread")
                          Assert.True(public_frmNetScanner.IsDisposed)
                          Assert.Equal("", dlg.txt_WebCamHost.Text)
                          dlg.Cam = Nothing
                      End Using
                  End Sub)
        Finally
            LocalBaseIP = base
            WebCam.Clear()
        End Try
    End Sub

End Class
