' Runs a presence simulation that replays the lights' logged switching times while a time program
' is active, pausing after selected sensors report. The page lists light actors and digital
' sensors; their check marks feed m_Devices and m_Sensors and are saved under the registry section
' Simulator. initSimulator must run first: it fills both lists via refreshSimulationDevices, loads
' the settings and applies the on/off switch. After that, the time program's DayTimeChanged event
' starts and stops the 30-second timer, and the timer tick switches actors. SensorChanged and
' AktorChanged are the external entry points that feed sensor pauses and actor states into this
' page.
Imports System.Threading

Public Class csHausSimulator

    ''' <summary>
    ''' The member order gives the column indices 0 to 3, and Status is used directly as a sub-item
    ''' index in setLVItemStatus.
    ''' </summary>
    Private Enum eLVSimulation
        Activ
        Name
        Status
        History
    End Enum

    ' ListViewItemSorter to sort ListView
    Private Property LV_Sorter As New ListViewColumnSorter

    ''' <summary>
    ''' Light parameters of the checked actors, rebuilt on every check change in LV_Devices and
    ''' walked by the timer tick and the day-end pass.
    ''' </summary>
    Private Property m_Devices As New List(Of clLichtParameter)
    Private Property m_Sensors As New List(Of String)   ' List of Sensors which are monitored while simulation is activated
    ''' <summary>
    ''' True while refreshSimulationDevices rebuilds the lists, so the check events it triggers do
    ''' not write the registry.
    ''' </summary>
    Private Property m_LVRefresh As Boolean = False

    Private Property m_LastSensorEvent As DateTime  ' last time activity was pending
    Private Property m_SimulatorPaused As Boolean

    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread every 30 s; it is enabled only from
    ''' TimeControlSimulator_DayTimeChanged.
    ''' </summary>
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Enabled = False, .Interval = 30000}


    ' Initialize ------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------------       
    Private Sub csHausSimulator_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Imagelist für Zeitprogramm-Tabelle
            With SimulationDeviceImageList.Images
                .Clear()
                .Add("Licht", My.Resources.Resources.Licht)
                .Add("Kontakt", My.Resources.Resources.DalmeRexKontakt)
            End With

            With LV_Devices

                .ListViewItemSorter = LV_Sorter
                .SmallImageList = SimulationDeviceImageList
                .FullRowSelect = True
                .CheckBoxes = True

                .OwnerDraw = True
                ' Column 3 is named as the time-program column; its sub-item text stays empty and
                ' the item's Tag carries the log entries.
                .TimeProgColumnIndex = 3

                .Columns.Add(eLVSimulation.Activ.ToString, 60)
                .Columns.Add(eLVSimulation.Name.ToString, 180)
                .Columns.Add(eLVSimulation.Status.ToString, 80)
                ' A width of -2 makes the last column take the remaining width.
                .Columns.Add(eLVSimulation.History.ToString, -2)

            End With

            With LV_Sensors
                .ListViewItemSorter = LV_Sorter
                .SmallImageList = SimulationDeviceImageList
                .FullRowSelect = True
                .CheckBoxes = True

                .OwnerDraw = True
                .TimeProgColumnIndex = 3

                .Columns.Add(eLVSimulation.Activ.ToString, 60)
                .Columns.Add(eLVSimulation.Name.ToString, 180)
                .Columns.Add(eLVSimulation.Status.ToString, 80)
                .Columns.Add(eLVSimulation.History.ToString, -2)

            End With

            csRB_Devices.Image = My.Resources.Resources.Licht
            csRB_Sensors.Image = My.Resources.Resources.DalmeRexKontakt
            csRB_TimeProg.Image = My.Resources.Resources.Timer
            csRB_Options.Image = My.Resources.Resources.Settings

            csRB_Devices.Value = True
            sldTimeDif.Image = My.Resources.Resources.Timer
            sldSimDelay.Image = My.Resources.Resources.Timer
            sldSimLightness.Image = My.Resources.Resources.Sonne

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csHausSimulator_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            ' User Controls einander angleichen
            PanelSensors.Location = PanelDevices.Location
            PanelTimeProg.Location = PanelDevices.Location
            PanelOptions.Location = PanelDevices.Location

            PanelSensors.Bounds = PanelDevices.Bounds
            PanelTimeProg.Bounds = PanelDevices.Bounds
            PanelOptions.Bounds = PanelDevices.Bounds

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' One handler serves all four buttons and shows only the panel whose button is set.
    ''' </summary>
    Private Sub csRB_Devices_Change(sender As Object, e As EventArgs) Handles csRB_Devices.Change, csRB_Sensors.Change, csRB_TimeProg.Change, csRB_Options.Change
        Try
            ' On Change Radiobutton "setze" den Tabpage-Panel
            PanelDevices.Visible = csRB_Devices.Value
            PanelSensors.Visible = csRB_Sensors.Value
            PanelTimeProg.Visible = csRB_TimeProg.Value
            PanelOptions.Visible = csRB_Options.Value


            ' Select Case True takes the first button whose Value is True, so the text follows the
            ' button order if more than one is set.
            Select Case True
                Case csRB_Devices.Value
                    txt_Info.Text = "Aktivieren Sie die Aktoren, die mit der Anwesenheits-Simulation gesteuert werden sollen."
                Case csRB_Sensors.Value
                    txt_Info.Text = "Aktivieren Sie die Sensoren, die den Simulator für die eingestellte Zeit pausieren."

                Case csRB_TimeProg.Value
                    txt_Info.Text = "Legen Sie den Zeitraum fest, in dem der Simulator aktiv ist."

                Case csRB_Options.Value
                    txt_Info.Text = "Legen Sie hier weitere Optionen fest."
            End Select

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ' Change Events ---------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub csOnOff_Simulator_Change(sender As Object, e As EventArgs) Handles csOnOff_Simulator.Change
        Try
            ' The switch value and the time program's current state are passed as DayTime.
            ' Turning the simulator off runs the day-end pass, which switches off simulated lights
            ' and stops the timer. Turning it on enables the timer only inside the time program.
            cMasterAutomatik.Simulator = csOnOff_Simulator.Value

            TimeControlSimulator_DayTimeChanged(Nothing, csOnOff_Simulator.Value AndAlso TimeControlSimulator.getDayTime())

            ' Stores the value just taken from the switch.
            writeRegistryValue("System", "MasterSimulator", cMasterAutomatik.Simulator)
            ' When the simulator is off, the page buttons, both lists, the time control and the
            ' options panel are disabled.
            setRBEnableState(csOnOff_Simulator.Value)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csOnOff_SimHoliday_Click(sender As Object, e As EventArgs) Handles csOnOff_SimUrlaub.Click
        writeRegistryValue("Simulator", "UrlaubMode", csOnOff_SimUrlaub.Value)
    End Sub


    Private Sub TimeControlSimulator_DayTimeChanged(sender As Object, DayTime As Boolean) Handles TimeControlSimulator.DayTimeChanged
        Try

            ' True when holiday mode is off, or when both Urlaub and UrlaubOnOff are True. VB
            ' Or/And evaluate both sides. Example: the switch is on, holiday mode is on and Urlaub
            ' is False, so the value is False and the timer stays off.
            Dim tmpUrlaub As Boolean = Not csOnOff_SimUrlaub.Value Or (Urlaub And UrlaubOnOff)

            ' Stop / Start timer if needed
            m_Timer.Enabled = csOnOff_Simulator.Value And DayTime And tmpUrlaub

            ' Das Simulator User Control deaktiviert bei Tagwechsel die Devices - wenn gewünscht
            '------------------------------------------------------------------------------------------------------------------------------------
            If Not DayTime Then

                ' Bei Tageswechsel Zufallsvariable neu setzen
                Dim tmpTimeOff As Single = Rnd() * sldTimeDif.Value

                ' Every simulated light loses its flag, even when its actor is not found or it is
                ' not on.
                For Each tmpLicht As clLichtParameter In m_Devices
                    If tmpLicht.SimulationActiv Then

                        tmpLicht.SimulationActiv = False

                        ' The actor is switched off only if it exists and the light's OnOff is
                        ' set.
                        Dim tmpAktor As clDalmeRex_Aktor = getAktor(tmpLicht.Aktor)
                        If tmpAktor IsNot Nothing AndAlso tmpLicht.OnOff Then

                            ' All lights switched off in this pass share one random delay drawn in
                            ' [0, TimeDif) minutes. Example: TimeDif 10 and Rnd 0.35 give 3.5 min,
                            ' which is 210000 ms. The sleep runs on a pool thread, so the form
                            ' stays responsive and setValue is called from that thread.
                            Task.Run(Sub()
                                         ' Timespan summiert/differenziert Fließkommawerte nicht richtig ... daher direkt in Millisekunden
                                         Thread.Sleep(CInt(tmpTimeOff * 60000))
                                         tmpAktor.setValue(False)
                                     End Sub)

                            ' Listview anpassen                        
                            setLVItemStatus(tmpLicht.Aktor, False, tmpLicht.EventLog)

                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub TimeControlSimulator_SettingsChanged(sender As Object) Handles TimeControlSimulator.SettingsChanged
        Try
            writeRegistryValue("Simulator", "TimeProgList", TimeControlSimulator.getTimeProgsAsString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LV_Devices_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LV_Devices.ItemChecked
        Try
            ' Names are joined with ";", so an actor name containing ";" would split when read
            ' back. The items' own marks count: CheckedItems stays empty until the page's Load has
            ' switched the check boxes on, and the start marks the saved choice before that.
            Dim tmpDevices As List(Of String) = LV_Devices.Items.Cast(Of ListViewItem).Where(Function(x) x.Checked).Select(Function(x) x.Name).ToList

            ' The Lichtparameter list below is still rebuilt during a refresh, so m_Devices
            ' matches the restored checks.
            If Not m_LVRefresh Then writeRegistryValue("Simulator", "Devices", String.Join(";", tmpDevices))

            ' Lichtparameter-Liste updaten
            m_Devices.Clear()

            For Each tmpName As String In tmpDevices
                Dim tmpLicht As clLichtParameter = getLichtPar4Aktor(tmpName)
                ' Checked names without a light parameter are dropped from m_Devices.
                If tmpLicht IsNot Nothing Then
                    m_Devices.Add(tmpLicht)
                End If
            Next


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LV_Devices_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Devices.ColumnClick
        LV_ColumnClick(LV_Devices, LV_Sorter, e)
    End Sub


    Private Sub LV_Sensors_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LV_Sensors.ItemChecked
        Try
            ' During a refresh m_Sensors is set once at the end of refreshSimulationDevices
            ' instead of on each check.
            If m_LVRefresh Then Exit Sub

            m_Sensors = LV_Sensors.CheckedItems.Cast(Of ListViewItem).Select(Function(x) x.Name).ToList
            writeRegistryValue("Simulator", "Sensors", String.Join(";", m_Sensors))

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LV_Sensors_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Sensors.ColumnClick
        LV_ColumnClick(LV_Sensors, LV_Sorter, e)
    End Sub

    Private Sub sldTimeDif_Click(sender As Object, e As MouseEventArgs) Handles sldTimeDif.Click
        Try
            ' The slider value is saved only when the slider is clicked.
            writeRegistryValue("Simulator", "TimeDif", sldTimeDif.Value.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub sldSimDelay_Click(sender As Object, e As MouseEventArgs) Handles sldSimDelay.Click
        Try
            writeRegistryValue("Simulator", "SimDelay", sldSimDelay.Value.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub sldSimLightness_Click(sender As Object, e As MouseEventArgs) Handles sldSimLightness.Click
        Try
            writeRegistryValue("Simulator", "SimLightness", sldSimLightness.Value.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub setRBEnableState(state As Boolean)
        Try
            csRB_Devices.Enabled = state
            csRB_Sensors.Enabled = state
            csRB_TimeProg.Enabled = state
            csRB_Options.Enabled = state

            LV_Devices.Enabled = state
            LV_Sensors.Enabled = state
            TimeControlSimulator.Enabled = state
            PanelOptions.Enabled = state

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ' Simulationfunktionen --------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        Try
            ' Prüfen ob Simulationsdelay noch aktiv
            If m_SimulatorPaused Then
                Dim tmpDelay As New TimeSpan(CInt(sldSimDelay.Value), 0, 0)
                m_SimulatorPaused = (m_LastSensorEvent + tmpDelay > Now)
                Exit Sub
            End If


            ' Simulation
            '-----------------------------------------------------------------------------------------------------------------------------------------------------
            Dim tmpNow As Integer = Now.Hour * 60 + Now.Minute

            ' Zufallsvariable setzen:
            Dim tmpRandom As Single = Rnd() * sldTimeDif.Value

            ' Lux Sonne Nord muss kleiner/gleich fest eingestellten Grenzwert sein (soll nicht mit Sonne scheinen)
            Dim tmpSonneNord As Boolean = cWetter(eHimmelsrichtung.Nord) <= sldSimLightness.Value

            For Each tmpLicht As clLichtParameter In m_Devices

                ' Every log entry is compared only by its time of day, whatever its date.
                For Each tmpLog As clLichtEventLog In tmpLicht.EventLog

                    ' Entries are skipped while SimulationActiv is True, so a light switched on
                    ' here stays on until the day-end pass clears it.
                    If Not tmpLicht.SimulationActiv AndAlso tmpLicht.OnOff <> tmpLog.State Then
                        ' Example: an entry at 18:40 (1120), now 1125, gives a distance of 5; with
                        ' TimeDif 10 and Rnd 0.6 the tolerance is 6, so the entry fires. The
                        ' distance does not wrap at midnight: 23:58 and 00:02 are 1436 apart.
                        If tmpSonneNord AndAlso Math.Abs(tmpLog.getDayMinutes - tmpNow) < tmpRandom Then

                            ' The light takes the logged state, and the actor is set to match it.
                            tmpLicht.SimulationActiv = tmpLog.State
                            setLVItemStatus(tmpLicht.Aktor, tmpLicht.SimulationActiv, tmpLicht.EventLog)

                            Dim tmpAktor As clDalmeRex_Aktor = getAktor(tmpLicht.Aktor)
                            If tmpAktor IsNot Nothing Then
                                tmpAktor.setValue(tmpLicht.SimulationActiv)
                            End If

                        End If
                    End If

                Next ' tmpLog
            Next ' tmpLicht

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Stops at the first item whose Name equals the actor name. It replaces the Tag with the full
    ''' history, whereas refreshSimulationDevices stores only one day's entries there.
    ''' </summary>
    Private Sub setLVItemStatus(name As String, state As Boolean, history As csList(Of clLichtEventLog))
        Try
            For Each tmpLV As ListViewItem In LV_Devices.Items
                If tmpLV.Name = name Then
                    tmpLV.SubItems.Item(eLVSimulation.Status).Text = state.ToString
                    tmpLV.Tag = history
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub initSimulator()
        Try
            ' Runs first, so the check marks, m_Devices and m_Sensors exist before the switch
            ' state is applied below.
            refreshSimulationDevices()
            ' TimeProgliste einlesen, alle untergeordneten Zeiteinstellungen
            TimeControlSimulator.TimeProgs = readRegTimeProg("Simulator", "TimeProgList")

            ' Urlaubs-Simulations-Option
            csOnOff_SimUrlaub.Value = readRegistryValue(Of Boolean)("Simulator", "UrlaubMode", False)

            ' Uhrzeit-Abweichungswert (+/- Min x) --> in Minuten
            sldTimeDif.Value = readRegistryValue(Of Integer)("Simulator", "TimeDif", 10)

            ' Pause nach Sensor-Event --> in Stunden
            sldSimDelay.Value = readRegistryValue(Of Integer)("Simulator", "SimDelay", 24)

            ' Licht-Grenzwert für Sonne-Nord in Lux
            sldSimLightness.Value = readRegistryValue(Of Integer)("Simulator", "SimLightness", 500)

            ' Simulator Activieren/Deactivieren
            csOnOff_Simulator_Change(Nothing, Nothing)


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub refreshSimulationDevices()
        Try
            ' Set before the lists are refilled. Restoring the check marks below raises
            ' ItemChecked, which must not rewrite the saved choice.
            m_LVRefresh = True

            Dim tmpLVList As New List(Of ListViewItem)

            ' Liste Devices -----------------------------------------------------------------------------------------
            '-------------------------------------------------------------------------------------------------------
            For Each tmpLicht As clLichtParameter In LichtPar.Where(Function(l) l.LichtTyp <> eLichtTyp.None).OrderBy(Function(l) l.Aktor)

                ' Sub-item 0 has no text and carries the check box. The added sub-items give Name
                ' at 1, Status at 2 and an empty column 3.
                Dim tmpItem = New ListViewItem With {
                    .Checked = False,
                    .ImageIndex = 0,
                    .Name = tmpLicht.Aktor,
                    .Tag = getYesterdayLogs(tmpLicht.EventLog)
                }

                With tmpItem
                    .SubItems.Add(tmpLicht.Aktor)
                    .SubItems.Add(tmpLicht.SimulationActiv.ToString)
                    .SubItems.Add("")
                End With

                tmpLVList.Add(tmpItem)
            Next

            With LV_Devices
                .SuspendLayout()
                .Items.Clear()
                .Items.AddRange(tmpLVList.ToArray)
                .ResumeLayout()
            End With

            tmpLVList.Clear()


            ' Liste Sensoren ---------------------------------------------------------------------------------------
            '-------------------------------------------------------------------------------------------------------
            Dim tmpSensorList As List(Of String) = getSensorList({eSensorFunktion.Digital})

            ' Sensors are sorted with a culture-aware, case-insensitive order; their items get no
            ' column-3 sub-item.
            For Each tmpKont As String In tmpSensorList.OrderBy(Function(s) s, StringComparer.CurrentCultureIgnoreCase)
                Dim tmpItem = New ListViewItem With {
                     .Checked = False,
                     .ImageIndex = 1,
                     .Name = tmpKont
                 }

                tmpItem.SubItems.Add(tmpKont)
                tmpItem.SubItems.Add("")
                tmpLVList.Add(tmpItem)
            Next

            With LV_Sensors
                .SuspendLayout()
                .Items.Clear()
                .Items.AddRange(tmpLVList.ToArray)
                .ResumeLayout()
            End With


            ' Check devices for simulation
            Dim tmpSimulateList() As String = Split(readRegistryValue(Of String)("Simulator", "Devices", "none"), ";")
            For Each tmpItem As ListViewItem In LV_Devices.Items
                tmpItem.Checked = tmpSimulateList.Contains(tmpItem.Name)
            Next

            Dim tmpSensors() As String = Split(readRegistryValue(Of String)("Simulator", "Sensors", "none"), ";")
            For Each tmpItem As ListViewItem In LV_Sensors.Items
                tmpItem.Checked = tmpSensors.Contains(tmpItem.Name)
            Next

            ' Cleared only after the checks are restored, so later user checks are saved again.
            m_LVRefresh = False

            ' Built from the items' own check marks, as the ItemChecked handler was skipped during
            ' the refresh.
            m_Sensors = LV_Sensors.Items.Cast(Of ListViewItem).Where(Function(x) x.Checked).Select(Function(x) x.Name).ToList

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function getYesterdayLogs(eventlogs As csList(Of clLichtEventLog)) As csList(Of clLichtEventLog)
        ' On an exception the list gathered so far is returned, possibly empty.
        Dim tmp As New csList(Of clLichtEventLog)(EventLogMax)

        Try
            ' The window is the day before yesterday: if today is day D, it covers D-2 from 00:00
            ' up to, but not including, D-1 00:00.
            Dim tmpStart As DateTime = Date.Today.AddDays(-2)    'Heute war bisher schwer zu vergleichen            
            Dim tmpEnd As DateTime = tmpStart.AddDays(1)

            For Each tmpEvent As clLichtEventLog In eventlogs
                If tmpEvent.Time >= tmpStart AndAlso tmpEvent.Time < tmpEnd Then
                    tmp.Add(tmpEvent)
                End If
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return tmp
    End Function


    Public Sub SensorChanged(sensor As clDalmeRex_Sensor)
        Try
            ' Only checked sensors count. Each event restarts the delay, and the next timer tick
            ' sees the pause.
            If m_Sensors.Contains(sensor.Name) Then
                m_LastSensorEvent = Now
                m_SimulatorPaused = True
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub AktorChanged(aktor As clDalmeRex_Aktor)
        Try
            For Each tmpLVItem As ListViewItem In LV_Devices.Items
                ' The match here ignores case, unlike the exact match in setLVItemStatus. Every
                ' matching item is updated, not just the first.
                If tmpLVItem.Name.Equals(aktor.Name, StringComparison.OrdinalIgnoreCase) Then
                    ' Index 2 is the Status column, the same one setLVItemStatus writes.
                    tmpLVItem.SubItems.Item(2).Text = aktor.State.ToString
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class
