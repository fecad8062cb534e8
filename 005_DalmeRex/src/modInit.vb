' Boots, runs and shuts down the home-control application. MainInit sets paths and the network
' base address, reads the registry, shows the forms and starts the servers, then calls
' startTimers. startTimers chains three one-shot boot steps five seconds apart, starts the sensor
' scripts after thirty seconds, and creates four periodic timers for the per-second control logic,
' room valves and update checks, round-robin controller polling and the daily calendar. SystemStop
' reverses this: it stops the timers, saves settings, stops the sensor scripts and the heating,
' tears down the services and always ends the application. installApplicationPatch hands patch
' files to a batch script that replaces them once the process has exited.
Imports System.Windows.Forms
Imports CommonTools
Imports System.Net.Http
Imports System.Net
Imports System.Drawing
Imports System.IO.Compression


Module modInit
    ''' <summary>
    ''' Makes the first day tick, five seconds after start, skip saving settings and resetting the
    ''' power counters, so those run only on the later ticks just after midnight.
    ''' </summary>
    Private Property isfirstDayTakt As Boolean = True
    Friend WithEvents TimerSekundenTakt As Timer
    Friend WithEvents TimerMinuten2Takt As Timer
    Friend WithEvents TimerDayTakt As Timer
    Friend WithEvents TimerPolling As Timer

    ''' <summary>
    ''' The static flag is set and never cleared, so only the first call creates the timers and boot
    ''' chain; later calls return at once.
    ''' </summary>
    Friend Sub startTimers()
        Static inProzess As Boolean
        If inProzess Then Exit Sub
        inProzess = True

        ' Boot chain: step 1 at 5 s, step 2 five seconds after step 1 ends, step 3 five seconds
        ' after that; each step schedules the next inside its Try, so an exception in one step
        ' ends the chain there.
        TimerOnce(5000, AddressOf TimerBoot1_Tick)
        TimerOnce(30000, AddressOf startSensorScripts)
        TimerSekundenTakt = New Timer() With {.Interval = 1000, .Enabled = True}
        ' This timer first fires after 10 s; its handler then sets the interval to 30 s.
        TimerMinuten2Takt = New Timer() With {.Interval = 10000, .Enabled = True}
        ' The first day tick comes after 5 s; the handler then moves the interval to the next
        ' midnight.
        TimerDayTakt = New Timer() With {.Interval = 5000, .Enabled = True}
        TimerPolling = New Timer() With {.Interval = 30000, .Enabled = True}
    End Sub

    ''' <summary>
    ''' In Demo mode no controller is contacted. Otherwise each controller is asked for its
    ''' feedback, and every Shelly device gets its script started with retries.
    ''' </summary>
    Private Sub TimerBoot1_Tick()
        Try
            If License.Mode <> eLicenseMode.Demo Then
                For Each ctr As clSMController In SMController
                    ctr.getFeedback()
                    If ctr.Device.ToLower = "shelly" Then
                        RetryAsync(Function() clsShelly.ShellyStartScript(ctr.Name, "DalmeRex"))
                    End If
                Next
            End If
            TimerOnce(5000, AddressOf TimerBoot2_Tick)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub TimerBoot2_Tick()
        Try
            ' From here on the system counts as ready, before the sensors are updated and the
            ' heating is switched off once and its time program is restored from the registry
            ' (default 1).
            SystemReady = True
            updTempSensors()
            resetHeizung(False)
            cHeizung.SchaltPunktMittel = -2
            cHeizung.setTimeProgHeiz(readRegistryValue("Heizung\Heizung", "TimeProgHeiz", 1))
            cHeizung.RaumTimeProgChanged()
            TimerSekundenTakt.Start()
            TimerOnce(5000, AddressOf TimerBoot3_Tick)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved ventilation, weather, web server and remote-control settings. Multimedia
    ''' and speech device lists go through BeginInvoke, which queues them on the multimedia form's
    ''' thread instead of running them here.
    ''' </summary>
    Private Sub TimerBoot3_Tick()
        Try
            'Anlauf 3
            cLüftung.setOnOff(public_frmLüftung.csOnOff_Luft.Value)
            public_frmWeather.csWetter.Update()
            public_frmWeb.csOnOff_WebServer.Enabled = True
            public_frmWeb.csOnOff_WebServer.Value = readRegistryValue("WebServer", "OnOff", True)


            With public_frmMultimedia
                .BeginInvoke(Sub()
                                 public_frmMultimedia.ctlMediaSettings.onoff_RemoteControl.Value = readRegistryValue("Optionen", "RemoteControl", True)
                                 public_frmMultimedia.updateAudioDeviceList()
                                 public_frmSpeech.updateKeyBoardAudioDeviceList()
                             End Sub)
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the control calculations once a second in a fixed order: display, heating, heating rod,
    ''' then domestic hot water.
    ''' </summary>
    Private Sub TimerSekundenTakt_Tick(sender As Object, e As EventArgs) Handles TimerSekundenTakt.Tick
        Static inProzess As Boolean
        Try
            ' Skips a tick while an earlier run is still inside the calculations; the flag is
            ' cleared on success and on exception so one failure does not stop later ticks.
            If inProzess Then Exit Sub
            inProzess = True
            calc_Display()
            calc_HeizungOnOff()
            calc_HeizStabOnOff()
            calc_BrauchWasserOnOff()
            inProzess = False
        Catch ex As Exception
            inProzess = False
            storeException(ex)
        End Try
    End Sub

    Private Sub Minuten2Takt_Tick(sender As Object, e As EventArgs) Handles TimerMinuten2Takt.Tick
        Try
            ' Only the first interval is 10 s; every tick resets it to 30 s.
            TimerMinuten2Takt.Interval = 30000
            calc_allRaumHeizVentil()

            'TestVariable updaten und versenden
            Dim geoSunLux As Integer = calc_GeoSunLux(Now, Standort.GeoLon, Standort.GeoLat, Standort.DämmerungsWinkel)
            ' The computed sun value is fed in like a real sensor reading, so SensorChanged
            ' handles it the same way as hardware input.
            SunSensorNordGeo.setFeedBack(geoSunLux)
            SensorChanged(SunSensorNordGeo)

            ' Counts ticks only while auto update is on: with 30 s ticks, every sixth one, about
            ' every 3 minutes, checks the patch folder. The count is kept, not reset, while auto
            ' update is off.
            Static UpdateCounter As Integer = 0
            If AutoUpdateEnabled Then
                UpdateCounter += 1
                If UpdateCounter >= 6 Then
                    UpdateCounter = 0
                    search4ApplicationPatch()
                End If

            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Polls one controller per tick in turn. With 3 controllers, ticks query 0, 1, 2, 0 …, so each
    ''' controller is read every 90 s.
    ''' </summary>
    Private Sub TimerPolling_Tick(sender As Object, e As EventArgs) Handles TimerPolling.Tick
        Try
            Static Id As Integer = 0
            If SMController.Count = 0 Then Exit Sub
            ' Wraps the static index when it reached the end or the list became shorter.
            If Id >= SMController.Count Then Id = 0
            SMController.Item(Id).getFeedback()
            Id += 1
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each form is shown at opacity 0 so its window exists but stays invisible until the later
    ''' fade-in.
    ''' </summary>
    Private Sub loadForms()
        Try
            frmMain.Opacity = 0
            frmMain.Show()
            frmInfo.Opacity = 0
            frmInfo.Show()
            ' Each main form advances the startup progress bar by 2.
            For Each frm As Form In mainForms
                setStartUpLabel("Initialisiere Module...")
                setStartUpList($"Initialisiere {frm.Name}...", 2)
                If Not frm Is Nothing Then
                    frm.Opacity = 0
                    frm.Show()
                End If
            Next
            frmTaskBar.Show()
            frmDummy.Opacity = 0
            frmDummy.Show()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out a three-band screen: frmMain on top, every main form stacked in the same middle
    ''' area, frmInfo below. With TopHeight 100 and MiddleHeight 600, the info form starts at y =
    ''' 700.
    ''' </summary>
    Friend Sub setFormSize()
        Try
            setFormSize(public_frmMain, New Point(0, 0), New Size(AppFormSize.Width, AppFormSize.TopHeight))
            For Each frm As Form In mainForms
                If Not frm Is Nothing Then
                    setFormSize(frm, New Point(0, AppFormSize.TopHeight), New Size(AppFormSize.Width, AppFormSize.MiddleHeight))
                End If
            Next
            setFormSize(public_frmInfo, New Point(0, AppFormSize.TopHeight + AppFormSize.MiddleHeight), New Size(AppFormSize.Width, AppFormSize.BottomHeight))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Location and Size are assigned only when they differ, so an unchanged layout causes no move
    ''' or resize.
    ''' </summary>
    Private Sub setFormSize(frm As Form, pos As Point, size As Size)
        Try
            If Not frm.Location.Equals(pos) Then frm.Location = pos
            If Not frm.Size.Equals(size) Then frm.Size = size
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The main, active and info forms are recolored and repainted at once; the other main forms
    ''' are only recolored and repaint when next shown.
    ''' </summary>
    Public Sub setFormColor()
        Try
            setColor(public_frmMain)
            public_frmMain.Refresh()
            setColor(ActivMainForm)
            ActivMainForm.Refresh()
            setColor(public_frmInfo)
            public_frmInfo.Refresh()
            For Each frm As Form In mainForms
                ' The active form is skipped because it was already colored above.
                If Not frm Is ActivMainForm Then setColor(frm)
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A positive ticks value also adds the text to the startup list and advances the progress bar
    ''' by that amount.
    ''' </summary>
    Friend Sub setStartUpLabel(txt As String, Optional ticks As Integer = 0)
        Try
            frmStartup.LabProzess.Text = txt
            frmStartup.Refresh()
            frmStartup.BringToFront()
            If 0 < ticks Then setStartUpList(txt, ticks)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while the startup form is hidden. With ticks = 0 the line is listed and the
    ''' progress bar stays where it is.
    ''' </summary>
    Friend Sub setStartUpList(txt As String, Optional ticks As Single = 1)
        Try
            If Not frmStartup.Visible Then Exit Sub
            frmStartup.csLstStartUp.Add(txt)
            frmStartup.BringToFront()
            frmStartup.csLstStartUp.Refresh()
            frmStartup.CsProgressBar1.Value += ticks
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs thirty seconds after startTimers and starts the script of every sensor on every
    ''' controller; an exception ends the loop for all remaining sensors.
    ''' </summary>
    Private Sub startSensorScripts()
        Try
            For Each CurrentCtr As clSMController In SMController

                For Each Sensor As clDalmeRex_Sensor In CurrentCtr.Sensor
                    Sensor.startScript()

                Next

            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the sensor scripts in the same controller-then-sensor order they were started in.
    ''' </summary>
    Private Sub stopSensorScripts()
        Try
            For Each CurrentCtr As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In CurrentCtr.Sensor
                    Sensor.stopScript()

                Next

            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows shutdown progress on the startup form. With ShutDown set, it ends right after saving,
    ''' stopping sensor scripts and resetting the heating; otherwise it fades out and stops the tray
    ''' icons, web and Wi-Fi servers, audio, webcams and X10 first.
    ''' </summary>
    Friend Sub SystemStop(ShutDown As Boolean)
        Try
            ' Stops the control timers first, so no tick switches an actor again while the heating
            ' is being reset.
            TimerSekundenTakt.Stop()
            TimerMinuten2Takt.Stop()
            TimerDayTakt.Stop()
            mmRefreshCancel = True
            frmStartup.csLstStartUp.Clear()
            ' The startup form is brought back at full opacity and with the progress bar reset, so
            ' it can show shutdown steps.
            frmStartup.Show()
            frmStartup.Opacity = 1
            frmStartup.BringToFront()
            frmStartup.CsProgressBar1.Value = 0
            setStartUpLabel("Beende Programm...")
            setStartUpList("Beende Programm...", 0)
            writeReg(True, False)
            stopSensorScripts()
            ' The reset's requests go on after its Awaits on this message loop, which
            ' Application.Exit ends, so the loop is run here until the last one is out.
            Dim HeizungReset As Task = resetHeizung(True)
            Do Until HeizungReset.Wait(10)
                Application.DoEvents()
            Loop

            If ShutDown Then
                Application.Exit()
            Else
                Application_FadeOut()
                setStartUpLabel("Entferne TaskbarIcons...")
                setStartUpList("Entferne TaskbarIcons...", 0)
                frmTaskBar.showNotifyIcons(False)
                setStartUpLabel("Beende Webserver...")
                setStartUpList("Beende Webserver...", 0)
                Dim stmp As String = WebServerStop()
                WebServerStop()
                setStartUpLabel(stmp)
                setStartUpList(stmp, 0)
                stmp = WifiServerStop()
                public_frmOption.lst_WifiServerResult.Items.Add(stmp)
                setStartUpLabel("Beende Wifiserver...")
                setStartUpList("Beende Wifiserver...", 0)
                audio_player.StopPlayback(False)
                setStartUpLabel("Beende WebCams...")
                public_frmWeb.stopWebCams()
                ' One list line and one progress tick per webcam before its threads are stopped.
                For i As Integer = 0 To WebCam.Count - 1
                    setStartUpList($"Trenne Webcam {WebCam(i).Name}...", 1)
                    WebCam(i).AbortThreads()
                Next
                setStartUpLabel("Entlade Module...")
                setStartUpList("Entlade Module...")
                public_frmMain.Visible = False
                ActivMainForm.Visible = False
                public_frmInfo.Visible = False
                frmTaskBar.Visible = False
                stopX10Receifer()
                setStartUpList("Fertig...", 0)
                setStartUpLabel("Beende Programm...")
                frmStartup.Hide()
            End If
        Catch ex As Exception
            storeException(ex)
        Finally
            ' Runs on success and after a logged exception alike, so the application always ends.
            Application.Exit()
        End Try
    End Sub

    Private Sub setDefaultWinSettings()
        Try
            ' Both values are set to 0 under HKEY_CURRENT_USER; Registry.SetValue creates a
            ' missing key.
            Dim keyPath As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\UserProfileEngagement"
            Dim valueName As String = "ScoobeSystemSettingEnabled"
            ' Neuen Wert setzen
            My.Computer.Registry.SetValue(keyPath, valueName, 0)

            ' OneDrive-Werbung deaktivieren (inkl. Ablenkungen im Explorer)
            keyPath = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\ContentDeliveryManager"
            valueName = "SubscribedContent-310093Enabled"
            My.Computer.Registry.SetValue(keyPath, valueName, 0)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub: callers do not wait for it, and all its exceptions stay inside and are logged.
    ''' </summary>
    Private Async Sub checkLicense()
        Try
            ' The license is re-read only in Evaluate mode. If it falls back to Demo, the
            ' heating is switched off while the old mode still lets the commands out.
            If License.Mode = eLicenseMode.Evaluate Then
                Dim NewLicense As tLicense = getLicense()
                If NewLicense.Mode = eLicenseMode.Demo Then Await resetHeizung(False)
                License = NewLicense
                If License.Mode = eLicenseMode.Demo Then
                    public_frmOption.showLicenseMode()

                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the patch folder is missing or empty. Otherwise it starts the update
    ''' process and returns True, even when that call threw and the exception was logged.
    ''' </summary>
    Public Function search4ApplicationPatch() As Boolean
        Try
            If Not IO.Directory.Exists(ApplicationPatchPath) OrElse
                IO.Directory.GetFiles(ApplicationPatchPath).Count = 0 Then Return False
            frmShadow.runUpdateProzess()
        Catch ex As Exception
            storeException(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Zips the files in Patches into a timestamped archive under Backup, writes a batch script to
    ''' the temp folder and starts it hidden, then ends the application with SystemStop(False) so
    ''' the script can replace the files.
    ''' </summary>
    Public Sub installApplicationPatch()
        Try
            Dim startup As String = Application.StartupPath
            Dim exe As String = Application.ExecutablePath
            Dim patchFolder As String = System.IO.Path.Combine(startup, "Patches")
            Dim scriptFolder As String = System.IO.Path.Combine(startup, "Script")
            Dim backupFolder As String = System.IO.Path.Combine(startup, "Backup")
            Dim updateScriptPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "DalmeRexUpdateScript.bat")
            Dim patchFiles As String() = System.IO.Directory.GetFiles(patchFolder)

            ' -----------------------------
            ' Backup anlegen
            ' -----------------------------
            If Not System.IO.Directory.Exists(backupFolder) Then
                System.IO.Directory.CreateDirectory(backupFolder)
            End If

            ' The name carries the time to the second, e.g. Backup_yyyy-MM-dd_HHmmss.zip; the
            ' archive holds the patch files from the Patches folder.
            Dim backupZip As String = System.IO.Path.Combine(backupFolder, $"Backup_{Date.Now:yyyy-MM-dd_HHmmss}.zip")

            Using archive As ZipArchive = ZipFile.Open(backupZip, ZipArchiveMode.Create)
                For Each patchFile As String In patchFiles
                    Dim relativePath As String = System.IO.Path.GetFileName(patchFile)
                    archive.CreateEntryFromFile(patchFile, relativePath)
                Next
            End Using

            ' -----------------------------
            ' Batch-Datei dynamisch erstellen
            ' -----------------------------
            Dim exeName As String = System.IO.Path.GetFileName(exe)
            ' The script loops once a second until tasklist no longer lists this executable, so
            ' files are moved only after this process has ended. % is doubled in every embedded
            ' path because batch files expand % signs.
            Dim updateScriptContent As String =
                $":warten{System.Environment.NewLine}" &
                $"timeout /t 1 /nobreak >nul{System.Environment.NewLine}" &
                $"tasklist | find ""{exeName.Replace("%", "%%")}"" >nul && goto warten{System.Environment.NewLine}"

            ' Jede Datei aus Patches dynamisch verschieben
            For Each patchFile As String In patchFiles
                Dim origFile As String
                ' Web files (.js, .css, .html) go to the Script folder; every other file goes next
                ' to the executable, overwriting what is there.
                Select Case System.IO.Path.GetExtension(patchFile).ToLower
                    Case ".js", ".css", ".html"
                        origFile = System.IO.Path.Combine(scriptFolder, System.IO.Path.GetFileName(patchFile))
                    Case Else
                        origFile = System.IO.Path.Combine(startup, System.IO.Path.GetFileName(patchFile))
                End Select


                updateScriptContent &= $"move /Y ""{patchFile.Replace("%", "%%")}"" ""{origFile.Replace("%", "%%")}""{System.Environment.NewLine}"
            Next

            ' Neue Anwendung starten
            updateScriptContent &= $"start """" ""{exe.Replace("%", "%%")}""{System.Environment.NewLine}"

            ' Batch-Datei selbst löschen
            updateScriptContent &= $"del ""%~f0""{System.Environment.NewLine}"

            ' Datei schreiben
            System.IO.File.WriteAllText(updateScriptPath, updateScriptContent)

            ' Batch-Datei starten
            Dim startInfo As New System.Diagnostics.ProcessStartInfo()
            ' The script ends by launching the executable again; start gets an empty title first
            ' because it takes the first quoted argument as window title. Then del "%~f0" removes
            ' the script itself.
            startInfo.FileName = updateScriptPath
            startInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
            startInfo.CreateNoWindow = True
            System.Diagnostics.Process.Start(startInfo)

            ' Anwendung beenden
            SystemStop(False)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Daily job: refreshes the public and school holiday flags and the vacation flag, updates the
    ''' date display, checks for a new version and the license, and after the first run also saves
    ''' settings and resets the power counters.
    ''' </summary>
    Private Async Sub TimerDayTakt_Tick(sender As Object, e As EventArgs) Handles TimerDayTakt.Tick
        Try
            ' The next interval is set before anything else, so the tick is rescheduled for 5 s
            ' after midnight even when a later step throws.
            TimerDayTakt.Interval = getMilliSecondsToMidnight() + 5000
            'Feiertags Kalender updaten
            Feiertag = Await isHoliday(Standort.Province, eHolidayType.PublicHolidays)
            Ferien = Await isHoliday(Standort.Province, eHolidayType.SchoolHolidays)

            ' Vacation is inclusive at both ends: on the start date and on the end date it is
            ' True.
            Urlaub = Now.Date >= UrlaubStart And Now.Date <= UrlaubEnd
            public_frmInfo.update_Date()
            setOptionFormFerienText()
            check4NewVersion()
            checkLicense()
            If isfirstDayTakt Then
                isfirstDayTakt = False
            Else
                saveSystemSettings()
                resetPowerCounter()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the whole system in order; each step relies on the ones before it. Forms must exist
    ''' before settings fill them, controllers before the web server and schematic, and the timers
    ''' start only after everything is loaded.
    ''' </summary>
    Friend Async Function MainInit() As Task
        Try
            SystemBoot = True
            ExceptionFile = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "DalmeRex-Exceptions.log")
            ApplicationScriptPath = IO.Path.Combine(Application.StartupPath, "Script")
            ApplicationPatchPath = IO.Path.Combine(Application.StartupPath, "Patches")
            ' The first gateway address becomes the local base address; without a gateway
            ' LocalBaseIP and LocalIPv4 keep their earlier values.
            Dim gwIPs As List(Of IPAddress) = getGatewayIPs()
            If 0 <> gwIPs.Count Then
                LocalBaseIP = gwIPs.First.GetAddressBytes
                LocalIPv4 = getLocalIPv4(LocalBaseIP)
            End If
            DnsSuffix = getDnsSuffix()
            checkApplicationFirstRun()
            readRegKennlinien()
            ActivMainForm = public_frmHaus
            PrevMainForm = public_frmOption
            ' A missing or empty RaumParameter key marks a new configuration.
            Dim RaumNames As String() = readRegistrySubKeys("RaumParameter")
            If IsNothing(RaumNames) OrElse (RaumNames.Count = 0) Then
                isNewConfig = True
            Else
                isNewConfig = False
            End If
            WetterApiKey = readRegistryValue("System", "WetterApiKey", "")

            InitAssistantModule()
            clsAudioTools.initVoiceAudio()

            readSystemColor()
            setStartUpLabel("Lade Module...")
            loadForms()

            setStartUpLabel("Lade Systemeinstellungen...")
            readRegSystem()
            ' Controllers are awaited here because the following steps and the timers use them.
            Await readRegControllers()

            setStartUpLabel("Lade WebServer-Einstellungen...")
            readRegWebServer()
            setStartUpLabel("Lade Schaltplan...")
            public_frmSchaltplan.csSchaltplanEditor.loadObjectsFromReg()
            setStartUpLabel("Lade Diagramm...")
            ' Diagram data is queued on the diagram form's thread and may load after MainInit goes
            ' on.
            public_frmDiagramm.BeginInvoke(Sub()
                                               public_frmDiagramm.readRegDiagramData()
                                           End Sub
                                           )

            setStartUpLabel("Initialisiere Multimedia...", 1)
            mmInit()
            setStartUpLabel("Initialisiere Internetradio...", 1)
            RadioInit()
            setStartUpLabel("Lade Benutzereinstellungen...", 1)
            readRegMainParameter()
            ' The simulator lists the lights readRegMainParameter has loaded.
            setStartUpLabel("Initialisiere Simulator...", 2)
            public_frmHaus.csHausSimulator.initSimulator()
            ' The media paths are read now: the libraries load in the background.
            readAllMediaLibraries()
            ' The Wi-Fi server starts only if the firewall port check passes; its result is listed
            ' in the options form.
            If checkFireWallPorts() Then
                setStartUpLabel("Starte WebServer...", 2)
                Dim s As String = WifiServerStart()
                public_frmOption.lst_WifiServerResult.Items.Add(s)
            End If
            setStartUpLabel("Lade WebCams...", 2)
            readRegWebCams()
            If public_frmMultimedia.ctlMediaSettings.onoff_RemoteControl.Value Then
                setStartUpLabel("Starte X10...", 2)
                startX10Receifer()
            End If
            setUserSetupEnabled(True)

            'Chromcasts für die Lautsprache suchen
            If readRegistryValue("System", "searchGoogleDevices", True) Then
                ' The Chromecast search is awaited and can delay the rest of startup; it is
                ' skipped when the registry value is False.
                setStartUpLabel("Suche GoogleChromeCastDevices...", 1)
                Dim tmpChromeCast As List(Of Sharpcaster.Models.ChromecastReceiver) = Await clsGoogleChromeCastPlayer.getChromecastReceiversAsync
                ChromeCastReceivers = tmpChromeCast
            Else
                ' An empty list, not Nothing, when the search is off, so later code can enumerate
                ' it.
                ChromeCastReceivers = New List(Of Sharpcaster.Models.ChromecastReceiver)
            End If
            setStartUpLabel("Starte Timer...", 1)
            ' Timers and the boot chain start only now, after all settings and controllers are
            ' loaded.
            startTimers()
            setStartUpLabel("Initialisiere Schaltplan...", 2)
            public_frmSchaltplan.csSchaltplanEditor.initSchematic()
            ' Exceptions collected during boot are moved to the IO report and then cleared, under the
            ' list's lock and from a copy: other threads and addErrorCmd still add to it meanwhile.
            SyncLock ExceptionList
                For Each b As String In ExceptionList.ToArray
                    public_frmOption.ctrOptionIOReport.addErrorCmd(b)
                Next
                ExceptionList.Clear()
            End SyncLock
            setDefaultWinSettings()
            check4NewVersion()


            ' Fades the forms that were shown at opacity 0 in loadForms into view.
            Application_FadeIn()
            frmTaskBar.ShowInTaskbar = True
            setStartUpLabel("Initialisiere Taskbar Icons...", 1)
            frmTaskBar.BeginInvoke(Sub()
                                       frmTaskBar.showNotifyIcons(public_frmMultimedia.ctlMediaSettings.onoff_ShowIconTrayButtons.Value)
                                   End Sub)
            public_frmHaus.BeginInvoke(Sub()
                                           public_frmHaus.csHausEditor_SelectedObjectChanged(eHausObjType.None, -1)
                                       End Sub)
            public_frmOption.showLicenseMode()
            setStartUpLabel("")
            ' Boot ends here, before the window sizes are computed and applied and the controller
            ' actors and sensors are refreshed.
            SystemBoot = False
            public_frmInfo?.updInfoLichtFensterStatus()

            AppFormSize = getAppFormSize()
            setFormSize()
            frmTaskBar.BeginInvoke(Sub()
                                       frmTaskBar.Icon = My.Resources.DalmeRex
                                   End Sub)
            refreshControllerAktorSensors()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Callers get control back at the first Await, while the switch-off requests continue;
    ''' the Task ends after the last one. It does nothing unless isProductivSystem is set.
    ''' </summary>
    Friend Async Function resetHeizung(ShowIt As Boolean) As Task
        Try
            If ShowIt Then setStartUpList("Heizung stop...")
            If isProductivSystem Then
                Dim HeizAktor As clDalmeRex_Aktor
                Dim ret As Boolean
                ' Switches off in a fixed order: heat pumps 1 and 2, the circulation pump,
                ' ventilation, then the valve of each room with heating. Each request is awaited
                ' before the next, actors that are not found are skipped, and an exception ends
                ' the rest of the sequence.
                HeizAktor = getAktor(eAktorFunktion.WP1)
                If HeizAktor IsNot Nothing Then ret = Await HeizAktor.setValue(False)
                HeizAktor = getAktor(eAktorFunktion.WP2)
                If HeizAktor IsNot Nothing Then ret = Await HeizAktor.setValue(False)
                HeizAktor = getAktor(eAktorFunktion.CirculationPump)
                If HeizAktor IsNot Nothing Then ret = Await HeizAktor.setValue(False)
                HeizAktor = getAktor(eAktorFunktion.Ventilation)
                If HeizAktor IsNot Nothing Then ret = Await HeizAktor.setValue(False)
                For i As Integer = 0 To RaumPar.Count - 1
                    If RaumPar(i).hatHeizung Then
                        HeizAktor = getAktor(RaumPar(i).VentilName)
                        If HeizAktor IsNot Nothing Then ret = Await HeizAktor.setValue(False)
                    End If
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Function


    Public Async Sub check4NewVersion()
        Try
            Dim FileVersionAdr As String = readRegistryValue("System", "UpdateHost", "http://updates.example").TrimEnd("/"c) & "/download/Version.txt"
            Using MyHttpClient As New HttpClient()
                Dim NewestVersion As String = Await MyHttpClient.GetStringAsync(FileVersionAdr)
                Dim IsNewer As Boolean

                If NewestVersion IsNot Nothing Then
                    Dim newVer As Version = Nothing
                    Dim curVer As Version = Nothing
                    ' When both strings parse as versions they are compared part by part, so 1.10
                    ' counts as newer than 1.9.
                    If Version.TryParse(NewestVersion.Trim(), newVer) AndAlso Version.TryParse(Application.ProductVersion, curVer) Then
                        IsNewer = newVer > curVer
                    Else
                        ' Otherwise the raw strings are compared as text, where "1.10" sorts below
                        ' "1.9".
                        IsNewer = NewestVersion > Application.ProductVersion
                    End If
                    ' The label text is always set, but it is shown only when the fetched version
                    ' is newer.
                    public_frmOption.Lab_NewVersion.Text = $"Version {NewestVersion} verfügbar!"
                    public_frmOption.Lab_NewVersion.Visible = IsNewer
                    public_frmOption.Lab_NewVersion.Cursor = Cursors.Hand
                End If
            End Using
        Catch ex As Exception
            storeException(ex, "check4NewVersion")
        End Try
    End Sub


End Module
