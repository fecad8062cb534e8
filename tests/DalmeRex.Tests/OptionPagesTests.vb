Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The pages of the Option screen not covered by OptionsTests — display, colour
''' schemes, calendar, licence page, diagnostic ZIP and characteristic curves — through
''' frmOption's own handlers.
''' </summary>
Public Class OptionPagesTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this clears ExceptionList before
    ''' every test. The failure messages below join that list, so they show only what the current
    ''' test raised.
    ''' </summary>
    Public Sub New()
        ' the program's globals (and the main forms they hold) are made on the UI thread
        RunUi(Sub() ExceptionList.Clear())
    End Sub

    Private Shared Sub Handler(o As Object, name As String)
        ' The handler is found by name, whether public or not, and called with a Nothing sender
        ' and EventArgs.Empty. It therefore suits only handlers with two parameters that ignore
        ' the sender. A misspelt name makes GetMethod return Nothing and the call fail. An
        ' exception inside the handler arrives wrapped in a TargetInvocationException.
        o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(o, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A timer that answers every modal dialog other than owner: a file dialog gets its preset
    ''' name put into dir and its save button pressed, a message box its first button; the click
    ''' is posted, not given in Tick.
    ''' </summary>
    Private Shared Function DialogCloser(owner As Form, dir As String) As Timer
        ' A modal dialog runs its own message loop, and that loop still delivers this timer's
        ' Tick. That is how the dialog gets answered while the handler that opened it is still
        ' blocked in ShowDialog.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   ' The options form itself and any non-modal windows are passed
                                   ' over, so only the dialog opened by the handler is touched.
                                   If d Is owner OrElse Not d.Modal Then Continue For
                                   Dim ctrls = AllControls(d).Where(Function(c) c.Visible).ToList
                                   ' The file-name box is told apart from the filter box by its
                                   ' text. For example, "Hardware.key" matches, while a filter
                                   ' such as "*.zip" is skipped because of its asterisk.
                                   Dim name = ctrls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text.Contains(".") AndAlso Not c.Text.Contains("*"))
                                   ' A name starting with "/" is already an absolute path and is
                                   ' left as it is. A bare preset name is moved into dir so the
                                   ' test knows where the file lands.
                                   If name IsNot Nothing AndAlso Not name.Text.StartsWith("/") Then name.Text = Path.Combine(dir, name.Text)
                                   ' When no name box was found, as in a message box, the first
                                   ' visible button is taken. In a file dialog only a button whose
                                   ' text contains "Save" is taken.
                                   Dim btn = ctrls.OfType(Of Button).FirstOrDefault(Function(b) name Is Nothing OrElse b.Text.Contains("Save"))
                                   If btn IsNot Nothing Then owner.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
                               Next
                           End Sub
        ' The timer keeps ticking until the caller disposes it. Each test that uses it does so in
        ' a Finally block.
        t.Start()
        Return t
    End Function

    Private Shared Sub WithOptions(body As Action(Of frmOption))
        RunUi(Sub()
                  ' The globals are set before frmOption is created, so its load code and handlers
                  ' see them. SaveSettingsEnabled must be on, because the tests read back from the
                  ' registry what the handlers stored.
                  SystemBoot = False
                  SaveSettingsEnabled = True
                  StartTests.UseMainForms()
                  Using f As New frmOption
                      ' The form is shown and pending messages are pumped, so its Load code has
                      ' run before the test body touches its controls. Using disposes the form
                      ' even when an assertion throws.
                      f.Show()
                      Application.DoEvents()
                      body(f)
                  End Using
              End Sub)
    End Sub

    ' Screen saver, monitor off, transparency and fade are taken and stored; the
    ' screen-cleaning switch locks the screen until its timer ends the lock.
    <Fact>
    Public Sub Display_switches_are_stored_and_screen_cleaning_locks_the_screen()
        ' These five globals are changed by the handlers, and the Finally block restores them so
        ' later tests start from the same values.
        Dim old = (ScreenSaver.ScreenSaverTime, ScreenSaver.MonitorPowerTime, ScreenSaver.ScreenTransparencyTime, FormFade.Steps, FormFade.Speed)
        WithOptions(Sub(f)
                        ' Each value is set and then its handler is run directly. The store is
                        ' therefore tested whether or not setting Value raises the event.
                        f.csUpDown_ScreenSaver.Value = 7 : Handler(f, "csUpDown_ScreenSaver_Changed")
                        f.csUpDown_MonitorPower.Value = 9 : Handler(f, "csUpDown_MonitorPower_Changed")
                        f.csUpDown_ScreenTransparency.Value = 3 : Handler(f, "csUpDown_ScreenTransparency_Changed")
                        f.csUpDown_FormFadeSteps.Value = 4 : Handler(f, "csUpDown_FormFadeSteps_Changed")
                        f.csUpDown_FormFadeSpeed.Value = 6 : Handler(f, "csUpDown_FormFadeSpeed_Changed")
                        ' The default of -1 lies outside the values 7, 9, 3, 4 and 6 used here, so
                        ' a key that was never written fails the check.
                        Assert.Equal(CInt(f.csUpDown_ScreenSaver.Value), readRegistryValue(Of Integer)("Optionen", "Bildschirmschoner", -1))
                        Assert.Equal(CInt(f.csUpDown_MonitorPower.Value), readRegistryValue(Of Integer)("Optionen", "BackLight", -1))
                        Assert.Equal(CInt(f.csUpDown_ScreenTransparency.Value), readRegistryValue(Of Integer)("Optionen", "OpacityHold", -1))
                        Assert.Equal(CInt(f.csUpDown_FormFadeSteps.Value), readRegistryValue(Of Integer)("System", "FormFadeSteps", -1))
                        Assert.Equal(CInt(f.csUpDown_FormFadeSpeed.Value), readRegistryValue(Of Integer)("System", "FormFadeSpeed", -1))
                        ' Besides the registry, the in-memory values the program uses are checked
                        ' as well.
                        Assert.Equal(CInt(f.csUpDown_ScreenSaver.Value), ScreenSaver.ScreenSaverTime)
                        Assert.Equal(CInt(f.csUpDown_FormFadeSpeed.Value), FormFade.Speed)

                        Try
                            f.csOnOff_ScreenWasher.Value = True
                            Handler(f, "csOnOff_ScreenWasher_Click")
                            Assert.Equal(eDisplayMode.ScreenSaverTransparent, ScreenSaver.Mode)
                            Assert.True(public_frmDummy.Visible)
                            Assert.False(public_frmDummy.Enabled)
                            ' The private timer is fetched and its interval shortened to 50 ms, so
                            ' the lock ends well inside the 5000 ms wait below.
                            Dim tmr = CType(f.GetType().GetField("_TimerScreenWasher", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Timer)
                            tmr.Interval = 50
                            Assert.True(WaitFor(Function() public_frmDummy.Enabled, 5000))
                            ' The end of the lock also switches the control back off.
                            Assert.False(f.csOnOff_ScreenWasher.Value)
                        Finally
                            ' Normal view and the saved values are restored even when an assertion
                            ' fails, so the display state does not leak into other tests.
                            setDisplayMode(eDisplayMode.NormalView)
                            ScreenSaver.ScreenSaverTime = old.Item1 : ScreenSaver.MonitorPowerTime = old.Item2
                            ScreenSaver.ScreenTransparencyTime = old.Item3 : FormFade.Steps = old.Item4 : FormFade.Speed = old.Item5
                        End Try
                    End Sub)
    End Sub

    ' A predefined scheme is picked, saved under a name, applied to every main screen and
    ' stored.
    <Fact>
    Public Sub Colour_scheme_is_picked_applied_to_all_screens_and_stored()
        Dim old = (sysColor.BgBody, sysColor.BgFrame, sysColor.BgItem, sysColor.BgItem2, sysColor.FgLabel)
        Dim oldActiv = ActivMainForm
        Dim oldInfo = public_frmInfo
        WithOptions(Sub(f)
                        ' A fresh frmInfo is installed as public_frmInfo, so the scheme has to
                        ' reach it too. The previous form and ActivMainForm are put back in
                        ' Finally.
                        Dim info As New frmInfo
                        Try
                            public_frmInfo = info
                            f.opt_DefCol_Red.Checked = True
                            Handler(f, "opt_DefCol_Red_Click")
                            ' The red scheme's background colour is read from the preview panel
                            ' that the click handler filled.
                            Dim red As Color = f.PanelColBg.BackColor
                            f.txt_ColorSchema.Text = "TestRot"
                            Handler(f, "btn_ColorSchemaSave_Click")
                            ' lst_ColorSchema holds the scheme names, and lst_ColorSchemaColor
                            ' holds their colours at the same index. The colour entry is split on
                            ' "|", and its first field is the background colour.
                            Dim idx = f.lst_ColorSchema.Items.IndexOf("TestRot")
                            Assert.Equal(Color2Str(red), Split(CStr(f.lst_ColorSchemaColor.Items(idx)), "|")(0))
                            f.opt_DefCol_Red.Checked = True

                            ActivMainForm = f
                            Handler(f, "btn_ColorSchemaSet_Click")
                            Assert.Equal(red.ToArgb, sysColor.BgBody.ToArgb)
                            ' Every main form, plus the new info form and public_frmMain, must now
                            ' have the red background. The form's Name is passed as the message,
                            ' so a failure names the form that was missed.
                            For Each frm As Form In mainForms.Concat({info, public_frmMain})
                                Assert.True(red.ToArgb = frm.BackColor.ToArgb, frm.Name)
                            Next
                            Assert.Equal("4", readRegistryValue(Of String)("System\Color", "ColorID", ""))
                            ' After writing the colours, BgBody is overwritten with white and then
                            ' read back. Getting red again shows the colour came from the registry
                            ' and not from memory.
                            writeRegSystem(False)
                            sysColor.BgBody = Color.White
                            readSystemColor()
                            Assert.Equal(red.ToArgb, sysColor.BgBody.ToArgb)

                            ' the named schemes go with the settings and come back
                            Dim colours As String = CStr(f.lst_ColorSchemaColor.Items(idx))
                            ' Full mode is set only for this round trip and is reset to Demo in
                            ' Finally.
                            License.Mode = eLicenseMode.Full
                            writeReg(False, True)
                            Assert.Equal("4", readRegistryValue(Of String)("System\Color", "ColorID", ""))
                            ' Both lists are emptied before readRegMainParameter refills them. The
                            ' index is then looked up again, because the reload need not keep the
                            ' old order.
                            f.lst_ColorSchema.Items.Clear() : f.lst_ColorSchemaColor.Items.Clear()
                            readRegMainParameter()
                            idx = f.lst_ColorSchema.Items.IndexOf("TestRot")
                            Assert.Equal(colours, CStr(f.lst_ColorSchemaColor.Items(idx)))
                        Finally
                            License.Mode = eLicenseMode.Demo
                            info.Dispose()
                            public_frmInfo = oldInfo
                            ActivMainForm = oldActiv
                            sysColor.BgBody = old.BgBody : sysColor.BgFrame = old.BgFrame : sysColor.BgItem = old.BgItem
                            sysColor.BgItem2 = old.BgItem2 : sysColor.FgLabel = old.FgLabel
                        End Try
                    End Sub)
    End Sub

    ' Holiday and school-holiday switches and the holiday weekday are taken and stored.
    <Fact>
    Public Sub Calendar_switches_and_holiday_weekday_are_stored()
        WithOptions(Sub(f)
                        ' Only Value is changed here, with no handler called, so the control's own
                        ' change event has to do the storing. The registry default is the opposite
                        ' value, so a missing key fails the check.
                        f.csOnOff_Ferien.Value = Not f.csOnOff_Ferien.Value
                        Assert.Equal(f.csOnOff_Ferien.Value, FerienOnOff)
                        Assert.Equal(f.csOnOff_Ferien.Value, readRegistryValue(Of Boolean)("Optionen", "SchulFerien", Not f.csOnOff_Ferien.Value))
                        f.csOnOff_Feiertag.Value = Not f.csOnOff_Feiertag.Value
                        Assert.Equal(f.csOnOff_Feiertag.Value, FeiertagOnOff)
                        Assert.Equal(f.csOnOff_Feiertag.Value, readRegistryValue(Of Boolean)("Optionen", "Feiertag", Not f.csOnOff_Feiertag.Value))

                        ' the list starts with Sunday; the program counts from Monday = 0
                        f.cbo_TimeProgHolliday.SelectedIndex = 2
                        ' As a worked example, index 2 in a Sunday-first list is Tuesday. Counting
                        ' from Monday = 0, Tuesday is 1.
                        Assert.Equal(1, TimeProgHoliday)
                        ' The registry holds the weekday's displayed text, not its index.
                        Assert.Equal(f.cbo_TimeProgHolliday.Text, readRegistryValue(Of String)("Optionen", "TimeProgHolliday", ""))
                    End Sub)
    End Sub

    ' The licence page shows Demo, re-reading keeps Demo (the check stays in force), and
    ' "create hardware key" writes Hardware.key from the machine's hardware ID.
    <Fact>
    Public Sub Licence_page_shows_demo_rereads_and_writes_the_hardware_key()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "gapsD-hwkey")
        Directory.CreateDirectory(dir)
        WithOptions(Sub(f)
                        Dim closer = DialogCloser(f, dir)
                        Try
                            ' Any Hardware.key left from an earlier run is removed, so the
                            ' existence check below proves this run wrote it.
                            File.Delete(Path.Combine(dir, "Hardware.key"))
                            Handler(f, "btn_ReReadLicenseKey_Click")
                            Assert.Equal(eLicenseMode.Demo, License.Mode)
                            ' In Demo mode, both settings export and settings saving stay
                            ' disabled.
                            Assert.False(f.btn_ExportSettings.Enabled)
                            Assert.False(f.csOnOff_SaveSettings.Enabled)

                            Handler(f, "btn_CreateHardwareKey_Click")
                            Assert.True(File.Exists(Path.Combine(dir, "Hardware.key")), String.Join(" | ", ExceptionList))
                            Dim id As String = New clsComputerInfo().getHardWareIDstr()
                            Assert.NotEqual("", id)
                            ' The file holds exactly one byte per character of the hardware ID,
                            ' each byte being that character's Asc code, with nothing added before
                            ' or after.
                            Assert.Equal(id.Select(Function(c) CByte(Asc(c))).ToArray, File.ReadAllBytes(Path.Combine(dir, "Hardware.key")))
                        Finally
                            closer.Dispose()
                            License.Mode = eLicenseMode.Demo
                        End Try
                    End Sub)
    End Sub

    ' The diagnostic ZIP holds the exception log, the settings export and the /status of
    ' each board.
    <Fact>
    Public Sub Diagnostic_zip_holds_exception_log_settings_and_board_status()
        Dim port As Integer = CoreTests.freePort()
        Dim board As New HttpListener
        board.Prefixes.Add($"http://127.0.0.2:{port}/")
        board.Start()
        ' This background thread answers requests until board.Close in Finally makes GetContext
        ' throw. The empty Catch then ends the thread, and IsBackground stops it from keeping the
        ' process alive.
        Dim served As New Threading.Thread(Sub()
                                               Try
                                                   Do
                                                       Dim ctx = board.GetContext()
                                                       ' Only /status gets a body, a JSON object holding
                                                       ' the device name. Every other path gets an empty
                                                       ' 404.
                                                       Dim body = Text.Encoding.UTF8.GetBytes(If(ctx.Request.Url.AbsolutePath = "/status", "{""Device"":""DiagBoard"",""Wifi"":{}}", ""))
                                                       ctx.Response.StatusCode = If(body.Length > 0, 200, 404)
                                                       ctx.Response.OutputStream.Write(body, 0, body.Length)
                                                       ctx.Response.Close()
                                                   Loop
                                               Catch
                                               End Try
                                           End Sub) With {.IsBackground = True}
        served.Start()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "gapsD-diag")
        ' The folder is emptied first, so the zip checks and the Single call below see only this
        ' run's file.
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Dim oldExc As String = ExceptionFile
        ' The exception log is redirected into the test folder with known text, and the old path
        ' is restored in Finally.
        ExceptionFile = Path.Combine(dir, "Exceptions.log")
        File.WriteAllText(ExceptionFile, "test exception")
        Dim ctrl As New clSMController("DiagBoard") With {.IP = "127.0.0.2", .Port = port, .Device = "SM-Controller"}
        SMController.Add(ctrl)
        Try
            WithOptions(Sub(f)
                            Dim closer = DialogCloser(f, dir)
                            Try
                                    ExceptionList.Clear()
                                Handler(f, "btn_CreateDiagnosticZip_Click")
                                ' The button is taken to be disabled while the ZIP is built. Its
                                ' return to enabled, within 30 seconds, is taken as the end of the
                                ' work.
                                Assert.True(WaitFor(Function() f.btn_CreateDiagnosticZip.Enabled, 30000))
                                Assert.True(Directory.GetFiles(dir, "*.zip").Any, String.Join(" | ", ExceptionList))
                            Finally
                                closer.Dispose()
                                End Try
                        End Sub)
            ' Single requires exactly one diagnostic ZIP in the folder.
            Dim zipPath As String = Directory.GetFiles(dir, "*-DalmeRex-Diagnostic.zip").Single()
            Using z = ZipFile.OpenRead(zipPath)
                Dim names = z.Entries.Select(Function(e) e.Name).ToList
                Assert.Contains("Exceptions.log", names)
                Assert.Contains(names, Function(n) n.EndsWith("-DalmeRex.reg"))
                ' The board's status entry is named after the controller, "DiagBoard" plus
                ' ".status". It must hold the JSON served above.
                Using r As New StreamReader(z.Entries.Single(Function(e) e.Name = "DiagBoard.status").Open())
                    Assert.Contains("DiagBoard", r.ReadToEnd())
                End Using
            End Using
        Finally
            SMController.Remove(ctrl)
            ExceptionFile = oldExc
            board.Close()
        End Try
    End Sub

    ' Local patch: the update button finds the files in Patches\, backs them up in Backup\
    ' and writes the restart batch that moves them over the program's files. Mono cannot start
    ' the .bat (Process.Start throws), so SystemStop is not reached and the host lives on.
    <Fact>
    Public Sub Local_patch_is_found_backed_up_and_put_into_the_restart_batch()
        Dim startup As String = Application.StartupPath
        ' The test host runs from the SDK's folder, which every test run on this machine shares:
        ' the runs take its Patches and Backup folders one at a time (a lock that a run's end frees).
        Dim lock As New FileStream(Path.Combine(startup, "Patches.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
        ' Lock throws an IOException while another process holds byte 0. The attempt is retried
        ' every 500 ms for up to 180 seconds. lock.Dispose in Finally, or the end of the process,
        ' frees it.
        Assert.True(WaitFor(Function()
                                Try
                                    lock.Lock(0, 1)
                                    Return True
                                Catch ex As IOException
                                    Return False
                                End Try
                            End Function, 180000, 500), "another test run kept the Patches folder")
        Dim oldPatch As String = ApplicationPatchPath
        ' The patch folder is pointed into the startup folder, and the old value is restored in
        ' Finally.
        ApplicationPatchPath = Path.Combine(startup, "Patches")
        Dim bat As String = Path.Combine(Path.GetTempPath(), "DalmeRexUpdateScript.bat")
        ' A leftover batch file is deleted, so its appearance below can only come from this run.
        File.Delete(bat)
        Directory.CreateDirectory(ApplicationPatchPath)
        ' Each patch file holds its own name as text.
        For Each n In {"Patch.dll", "app.js"} : File.WriteAllText(Path.Combine(ApplicationPatchPath, n), n) : Next
        Try
            WithOptions(Sub(f)
                            Dim closer = DialogCloser(f, startup)
                            Try
                                Handler(f, "btn_RunUpdate_Click")
                                ' the update alert's bar runs 100 ticks of 100 ms first, slower on a busy machine
                                Assert.True(WaitFor(Function() File.Exists(bat), 120000), String.Join(" | ", ExceptionList))
                            Finally
                                closer.Dispose()
                            End Try
                        End Sub)
            Using z = ZipFile.OpenRead(Directory.GetFiles(Path.Combine(startup, "Backup"), "Backup_*.zip").Single)
                ' Ordinal order puts "Patch.dll" before "app.js", because 'P' (0x50) sorts before
                ' 'a' (0x61).
                Assert.Equal({"Patch.dll", "app.js"}, z.Entries.Select(Function(e) e.Name).OrderBy(Function(n) n, StringComparer.Ordinal))
            End Using
            Dim text As String = File.ReadAllText(bat)
            ' The batch moves the DLL into the startup folder itself, but the .js file into its
            ' Script subfolder.
            Assert.Contains($"move /Y ""{Path.Combine(ApplicationPatchPath, "Patch.dll")}"" ""{Path.Combine(startup, "Patch.dll")}""", text)
            Assert.Contains($"move /Y ""{Path.Combine(ApplicationPatchPath, "app.js")}"" ""{Path.Combine(startup, "Script", "app.js")}""", text)
            ' The batch's last expected step starts the program's executable again.
            Assert.Contains($"start """" ""{Application.ExecutablePath}""", text)
        Finally
            ApplicationPatchPath = oldPatch
            ' Both the Patches and Backup folders are deleted, so the next run's Single call finds
            ' only its own backup ZIP.
            For Each d In {"Patches", "Backup"}
                If Directory.Exists(Path.Combine(startup, d)) Then Directory.Delete(Path.Combine(startup, d), True)
            Next
            File.Delete(bat)
            lock.Dispose()
        End Try
    End Sub

    ' A curve renamed on its page (new name typed, Enter) is kept under the new name only; a
    ' digit→value table entered for it is saved, and a sensor using it converts its raw reading.
    <Fact>
    Public Sub Characteristic_curve_converts_a_sensor_reading()
        ' The global dictionary may not exist yet in a fresh process, so it is created here. A
        ' TestKL left by an earlier run is removed before the rename.
        If SensorKennLinie Is Nothing Then SensorKennLinie = New Dictionary(Of String, clSensorKennLinienListe)
        SensorKennLinie.Remove("TestKL")
        SensorKennLinie.Add("TestKL0", New clSensorKennLinienListe("TestKL0") With {.Items = New List(Of clSensorKennLinienPunkt)})
        Try
            RunUi(Sub()
                      SystemBoot = False
                      Dim page As New csOptionKennLinie
                      Using f As New Form With {.ShowInTaskbar = False}
                          f.Controls.Add(page)
                          f.Show()
                          Application.DoEvents()
                          page.cbo_Kennlinie.SelectedIndex = page.cbo_Kennlinie.Items.IndexOf("TestKL0")
                          page.cbo_Kennlinie.Text = "TestKL"
                          ' Enter, character 13, is sent to the private KeyPress handler with the
                          ' combo box as the sender. This commits the typed name as the new name
                          ' of the selected curve.
                          page.GetType().GetMethod("cbo_Kennlinie_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(page, {page.cbo_Kennlinie, New KeyPressEventArgs(ChrW(13))})
                          Dim grid = CType(page.csKennLinienViewer.GetType().GetField("_dgv_Points", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(page.csKennLinienViewer), DataGridView)
                          ' The points are entered as strings using a comma as the decimal
                          ' separator.
                          grid.Rows.Add("0", "-10,5")
                          grid.Rows.Add("1000", "89,5")
                          Handler(page, "btn_SaveKennlinie_Click")
                      End Using
                  End Sub)
            Assert.False(SensorKennLinie.ContainsKey("TestKL0"))
            Assert.Contains("TestKL", KennLinien)
            Dim s As New clDalmeRex_Sensor With {.Name = "KL", .KennLinie = "TestKL"}
            s.setFeedBack(500.0F)
            ' 500 lies halfway between the digit points 0 and 1000. A straight line through the
            ' two points gives -10.5 + 0.5 × (89.5 − (−10.5)) = 39.5, checked to two decimals.
            Assert.Equal(39.5F, s.Value, 2)
        Finally
            SensorKennLinie.Remove("TestKL0") : SensorKennLinie.Remove("TestKL")
        End Try
    End Sub

    ' The postcode page's Apply stores the twilight angle picked there.
    <Fact>
    Public Sub Postcode_page_apply_stores_the_picked_twilight_angle()
        RunUi(Sub()
                  SystemBoot = False
                  SaveSettingsEnabled = True
                  ' The stored value is first set to 6, so reading 18 afterwards shows that Apply
                  ' wrote the angle picked at index 2.
                  writeRegistryValue("Optionen", "DämmerungsVerhalten", "6")
                  Dim page As New csOptionPostcode
                  Using f As New Form With {.ShowInTaskbar = False}
                      f.Controls.Add(page)
                      f.Show()
                      Application.DoEvents()
                      page.cbo_GeoDämmerungsVerhalten.SelectedIndex = 2
                      page.btn_NewCityApply.PerformClick()
                      Assert.Equal(18, readRegistryValue(Of Integer)("Optionen", "DämmerungsVerhalten", 0))
                  End Using
              End Sub)
    End Sub

End Class
