' Looks up sensors across every controller in SMController, builds the name lists used for
' selection, renames a sensor everywhere it is referenced, and reads power values from power
' controllers. It also dispatches sensor, contact and actor changes to heating, ventilation,
' weather, lights, windows, macros and the open forms. The three change handlers first move
' themselves onto the UI thread with BeginInvoke, then update the model, then the displays. Macro
' triggering goes through Input2Macro, which keeps the last state per name in m_MacroInputState so
' repeated reports of the same state start no macro.
Imports Newtonsoft.Json


Imports System.IO.Ports


Imports Accord.Video.FFMPEG

Imports System.Web
Imports System.Reflection
Imports System.Security.Cryptography

Imports System.Globalization.CultureInfo

Partial Public Module modTools

    ''' <summary>
    ''' The name is lowered and wrapped in asterisks for a Like match, so "temp" becomes "*temp*"
    ''' and matches "Raum_Temp_1" in any case. Wildcard characters in the filter such as ? or # keep
    ''' their Like meaning. If an exception occurs, the sensors collected so far are returned.
    ''' </summary>
    Public Function getMatchedSensors(ByVal filter As String) As List(Of clDalmeRex_Sensor)
        Dim lst As New List(Of clDalmeRex_Sensor)
        filter = $"*{filter.ToLower}*"
        Try
            For Each ctrl As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    If Sensor.Name.ToLower Like filter Then
                        lst.Add(Sensor)
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        getMatchedSensors = lst
    End Function

    ''' <summary>
    ''' Only sensors with a nonzero Funktion are listed. The same name from two controllers appears
    ''' twice, because only the "Sonne_Nord" entry is guarded by Contains. The list is sorted after
    ''' that entry is added, so it takes its alphabetical place.
    ''' </summary>
    Public Function getSensorList() As List(Of String)
        Dim SensorList As New List(Of String)
        Try
            For Each ctrl As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    If Sensor.Funktion <> 0 Then
                        SensorList.Add(Sensor.Name)
                    End If
                Next
            Next
            If Not SensorList.Contains("Sonne_Nord") Then SensorList.Add("Sonne_Nord")

            SensorList.Sort()
        Catch ex As Exception
            storeException(ex)
        End Try

        getSensorList = SensorList
    End Function

    ''' <summary>
    ''' An empty filter array selects every sensor, and otherwise only the functions listed. For
    ''' example, {TempInside, TempOutside} yields the sorted names of the inside and outside
    ''' temperature sensors. If filters is Nothing, the exception is stored and an empty list is
    ''' returned.
    ''' </summary>
    Public Function getSensorList(ByVal filters() As eSensorFunktion) As List(Of String)
        Dim lst As New List(Of String)
        Try
            For Each ctrl As clSMController In SMController

                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    If filters.Count = 0 OrElse filters.Contains(Sensor.Funktion) Then
                        lst.Add(Sensor.Name)
                    End If
                Next
            Next
            lst.Sort()
        Catch ex As Exception
            storeException(ex)
        End Try
        getSensorList = lst
    End Function

    ''' <summary>
    ''' Membership in DigitalSensors decides what counts as a contact. An exception returns the
    ''' names gathered up to that point.
    ''' </summary>
    Function getKontaktList() As List(Of String)
        Dim KontaktList As New List(Of String)
        Try
            For Each ctrl As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    If DigitalSensors.Contains(Sensor.Funktion) Then
                        KontaktList.Add(Sensor.Name)
                    End If
                Next
            Next
            KontaktList.Sort()
        Catch ex As Exception
            storeException(ex)
        End Try

        getKontaktList = KontaktList
    End Function

    ''' <summary>
    ''' Both lists start with "---" as the no-selection entry, and neither is sorted. The digital
    ''' list takes Digital, Rain and IRcmd sensors. SunSensorNordIsPresent is reset first so a value
    ''' from an earlier run cannot carry over. The data sources are assigned only at the end, so on
    ''' an exception they keep their previous lists.
    ''' </summary>
    Sub refreshSensorDataSource()
        Dim lstSensorAll As List(Of String), lstSensorDigital As List(Of String)
        Try
            SunSensorNordIsPresent = False
            lstSensorAll = New List(Of String)
            lstSensorDigital = New List(Of String)
            lstSensorAll.Add("---")
            lstSensorDigital.Add("---")
            For Each ctrl As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    lstSensorAll.Add(Sensor.Name)
                    Select Case Sensor.Funktion
                        Case eSensorFunktion.Digital : lstSensorDigital.Add(Sensor.Name)
                        Case eSensorFunktion.Rain : lstSensorDigital.Add(Sensor.Name)
                        Case eSensorFunktion.IRcmd : lstSensorDigital.Add(Sensor.Name)
                    End Select
                    If Sensor.Funktion = eSensorFunktion.SonneNord Then SunSensorNordIsPresent = True
                Next
            Next
            ' With no SonneNord-function sensor present, a "SonneNord" entry is appended after all
            ' real sensors.
            If Not SunSensorNordIsPresent Then lstSensorAll.Add("SonneNord")
            dataSourceSensorDigital.DataSource = lstSensorDigital
            dataSourceSensorAll.DataSource = lstSensorAll
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each place that uses oldName gets its own queryChangeDialog prompt: room temperature, room
    ''' power, window contact, light copy sensor, actor power, macros and the schematic. Yes renames
    ''' that place, Cancel stops and returns False, and any other answer leaves it unchanged.
    ''' Renames confirmed before a Cancel stay in effect. Equal names return True at once without
    ''' asking.
    ''' </summary>
    Public Function editSensorName(ByVal oldName As String, ByVal newName As String) As Boolean

        Dim dialogHandler As DialogResult = System.Windows.Forms.DialogResult.None, changeProtocoll As Boolean = False

        Try
            If oldName = newName Then
                Return True
            End If
            ' The matches are materialised with ToArray before the loop, so the set of rooms asked
            ' about is fixed while TempSensor values are being changed.
            For Each par As clRaumParameter In RaumPar.Where(Function(p) p.TempSensor = oldName).ToArray
                queryChangeDialog(dialogHandler, "Raum-Temperatur: " & par.Name)
                If dialogHandler = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    par.TempSensor = newName
                    changeProtocoll = True
                End If
            Next
            ' Rooms without a Power object are skipped before Sensor is read.
            For Each par As clRaumParameter In RaumPar.Where(Function(p) p.Power IsNot Nothing AndAlso p.Power.Sensor = oldName).ToArray
                queryChangeDialog(dialogHandler, "Raum-Leistung: " & par.Name)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    par.Power.Sensor = newName
                    changeProtocoll = True
                End If
            Next
            For Each par As clFensterParameter In FensterPar.Where(Function(p) p.Sensor = oldName).ToArray
                queryChangeDialog(dialogHandler, "Fenster-Kontakt: " & par.Raum)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    par.Sensor = newName
                    changeProtocoll = True
                End If
            Next
            ' Lights are matched on fx.CopySensor, so a light whose fx is Nothing would throw and
            ' end the method with False.
            For Each par As clLichtParameter In LichtPar.Where(Function(p) p.fx.CopySensor = oldName).ToArray
                queryChangeDialog(dialogHandler, "Licht-Automatik: " & par.Name)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    par.fx.CopySensor = newName
                    changeProtocoll = True
                End If
            Next

            For Each par As clLichtParameter In LichtPar.Where(Function(p) p.Power IsNot Nothing AndAlso p.Power.Sensor = oldName).ToArray
                queryChangeDialog(dialogHandler, "Aktor-Leistung: " & par.Name)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    par.Power.Sensor = newName
                    changeProtocoll = True
                End If
            Next

            ' changeProtocoll is set only by room, window and light renames. The house simulator
            ' devices are rebuilt synchronously on public_frmHaus's thread before macros and the
            ' schematic are asked.
            If changeProtocoll Then Call public_frmHaus.Invoke(Sub() public_frmHaus.csHausSimulator.refreshSimulationDevices())

            ' Only macros that use the sensor are queried. Only the macSensor
            ' entries that match oldName are renamed.
            For Each mac As clMacro In Macro.Where(Function(m) m.macSensor.Any(Function(s) s.Sensor = oldName))
                queryChangeDialog(dialogHandler, "Macro: " & mac.Name)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    ' Only the macSensor entries equal to oldName are renamed. The macro tree view
                    ' is rebuilt after each confirmed macro.
                    For Each ms As clMacro.clMacSensor In mac.macSensor.Where(Function(s) s.Sensor = oldName)
                        ms.Sensor = newName
                    Next
                    public_frmMultimedia.macTreeViewInit()
                End If
            Next
            ' isUsedSensor returns a pair: Item1 says whether the schematic uses the sensor, and
            ' Item2 is shown in the single prompt that covers the whole schematic.
            Dim UsedSensor = public_frmSchaltplan.csSchaltplanEditor.isUsedSensor(oldName)
            If UsedSensor.Item1 Then
                queryChangeDialog(dialogHandler, "Schaltplan:" & UsedSensor.Item2)
                If dialogHandler = DialogResult.Cancel Then
                    Return False
                ElseIf dialogHandler = DialogResult.Yes Then
                    public_frmSchaltplan.csSchaltplanEditor.renameSensor(oldName, newName)
                End If
            End If

        Catch ex As Exception
            ' An exception ends in False, so the caller can tell a failure from a finished
            ' rename.
            storeException(ex)
            Return False
        End Try

        ' True is also returned when every prompt was answered with something other than Yes or
        ' Cancel.
        Return True
    End Function

    ''' <summary>
    ''' The same name and value go to both the rooms and the lights, so one power sensor can feed
    ''' both.
    ''' </summary>
    Public Sub updateRaumLichtPower(ByVal Name As String, ByVal Value As Single)
        updateRaumPower(Name, Value)
        updateLichtPower(Name, Value)
    End Sub


    ''' <summary>
    ''' Each updSensor call catches its own exceptions, so a failing function does not stop the
    ''' later ones.
    ''' </summary>
    Sub updTempSensors()
        Try
            updSensor(eSensorFunktion.TempInside)
            updSensor(eSensorFunktion.TempOutside)
            updSensor(eSensorFunktion.TempVorlauf)
            updSensor(eSensorFunktion.TempRücklauf)
            updSensor(eSensorFunktion.TempBrauchwasser)
            updSensor(eSensorFunktion.Counter)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the sensor that getSensor returns for this function to report again, and does nothing
    ''' when none is returned.
    ''' </summary>
    Public Sub updSensor(ByVal Funktion As eSensorFunktion)
        Try
            Dim sensor As clDalmeRex_Sensor
            sensor = getSensor(Funktion)
            If sensor IsNot Nothing Then sensor.getFeedBack()
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Numeric text is converted straight to the enum, so "3" gives value 3 even if no member has
    ''' that value, and "3.7" rounds to 4. Member names are matched by IsDefined, which is
    ''' case-sensitive, so "TempInside" parses but "tempinside" gives 0. Unknown text also gives 0.
    ''' </summary>
    Public Function getSensorFunktion(ByVal str As String) As eSensorFunktion
        Try
            If IsNumeric(str) Then
                Return CType(str, Integer)
            ElseIf [Enum].IsDefined(GetType(eSensorFunktion), str) Then
                Return CType([Enum].Parse(GetType(eSensorFunktion), str), eSensorFunktion)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sums the Value of every sensor with exactly this name on controllers flagged isPower. For
    ''' example, "Herd" on two controllers reading 1.2 and 0.8 returns (2.0, True). No match returns
    ''' (0, False), so the flag tells a missing sensor from a zero reading.
    ''' </summary>
    Function getSensorPower(ByVal Name As String) As (Single, Boolean)
        Dim ret As Single = 0.0F
        Dim found As Boolean = False
        Try
            Dim sensors = SMController _
        .Where(Function(ctrl) ctrl.isPower) _
        .SelectMany(Function(ctrl) ctrl.Sensor) _
        .Where(Function(s) s.Name = Name) _
        .ToList()

            found = sensors.Any()
            ret = If(found, sensors.Sum(Function(s) s.Value), 0.0F)
        Catch ex As Exception
            storeException(ex)
        End Try
        Return (ret, found)
    End Function


    ''' <summary>
    ''' Lists the power-controller sensors that no room or light references as its Power sensor.
    ''' Blank names and the "---" placeholder are removed from the used set. On an exception the
    ''' result is Nothing, unlike the list functions above.
    ''' </summary>
    Public Function getUnUsedPowerSensors() As List(Of clDalmeRex_Sensor)
        Try
            Dim names = SMController _
            .Where(Function(ctrl) ctrl.isPower) _
            .SelectMany(Function(ctrl) ctrl.Sensor) _
            .ToList()

            ' usedNames stays a deferred query, so it is evaluated again for each sensor tested in
            ' Contains.
            Dim usedNames = RaumPar _
                .Where(Function(p) p.Power IsNot Nothing) _
                .Select(Function(p) p.Power.Sensor) _
                .Union(LichtPar.
                 Where(Function(p) p.Power IsNot Nothing).
                 Select(Function(p) p.Power.Sensor)).
            Where(Function(sensor) Not String.IsNullOrWhiteSpace(sensor) AndAlso sensor <> "---")

            Return names.
                Where(Function(c) Not usedNames.Contains(c.Name)).
                ToList()

        Catch ex As Exception
            storeException(ex)

        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' The energy sensor is looked up under the name plus "_TotalEnergy", so "Herd" searches power
    ''' controllers for "Herd_TotalEnergy". The flag reports whether such a sensor exists.
    ''' </summary>
    Function getPowerDayConsum(ByVal Name As String) As (Single, Boolean)
        Dim ret As Single = 0.0F
        Dim found As Boolean = False
        Try
            Dim sensors = SMController _
        .Where(Function(ctrl) ctrl.isPower) _
        .SelectMany(Function(ctrl) ctrl.Sensor) _
        .Where(Function(s) s.Name = Name + "_TotalEnergy") _
        .ToList()

            found = sensors.Any()
        Catch ex As Exception
            storeException(ex)
        End Try
        Return (ret, found)
    End Function

    ''' <summary>
    ''' This is a case-insensitive substring match via Like, so "bad" finds "Badezimmer" and
    ''' "Gästebad". It returns room names, not parameter objects, and returns Nothing after an
    ''' exception.
    ''' </summary>
    Friend Function getRaumParLikeName(ByVal Name As String) As List(Of String)
        Dim query As List(Of String)
        Try
            query = (From par In RaumPar.FindAll(Function(p) p.Name.ToLower Like "*" & Name.ToLower & "*") Select parName = par.Name).ToList
            Return query
        Catch ex As Exception
            storeException(ex)
            Return Nothing
        End Try
    End Function

    Friend Function getRaumPar4Name(ByVal Name As String) As clRaumParameter
        Dim query As clRaumParameter
        Try
            ' Case-insensitive, as a name read back from a registry key name may differ in case.
            ' The first room with that name is returned.
            query = RaumPar.Find(Function(p) String.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase))
            If query IsNot Nothing Then
                Return query
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the list index of the first room with this name, or -1 when none matches. Unlike
    ''' getRaumPar4Name, it compares with the = operator.
    ''' </summary>
    Friend Function getRaumID4Name(ByVal Name As String) As Integer
        Try
            For i As Integer = 0 To RaumPar.Count - 1
                If RaumPar(i).Name = Name Then Return i
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

#Region "Zustandsänderungen"
    ''' <summary>
    ''' A sensor reported a new value (set by setFeedBack before the call). Heating, ventilation
    ''' and weather take the sensors of their functions, power sensors update the rooms and lights
    ''' that use them, then schematic, house plan and diagram follow. Calls from the device server's
    ''' threads are passed to the UI thread.
    ''' </summary>
    Friend Sub SensorChanged(ByVal Sensor As clDalmeRex_Sensor)
        Try
            If Sensor Is Nothing Then Exit Sub
            ' A call from another thread re-queues this same method on public_frmMain's thread and
            ' returns at once without waiting. The handling then reads the sensor's values as they
            ' are when the queued call runs.
            If public_frmMain IsNot Nothing AndAlso public_frmMain.InvokeRequired Then
                public_frmMain.BeginInvoke(Sub() SensorChanged(Sensor))
                Exit Sub
            End If
            cHeizung.setSensorFeedBack(Sensor)
            cLüftung.setSensorFeedBack(Sensor)
            cWetter.setSensorFeedBack(Sensor)
            ' Only functions in PowerSensors update room and light power, using the sensor's
            ' current Value.
            If PowerSensors.Contains(Sensor.Funktion) Then updateRaumLichtPower(Sensor.Name, Sensor.Value)
            ' IR commands go through Input2Macro, so the same State reported twice triggers only
            ' once.
            If Sensor.Funktion = eSensorFunktion.IRcmd Then Input2Macro(Sensor.Name, Sensor.State)
            If public_frmSchaltplan IsNot Nothing Then public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Sensor.Name, Sensor.Value)
            If public_frmHaus IsNot Nothing Then public_frmHaus.csHausEditor.SensorChanged(Sensor.Name, Sensor.Value)
            If public_frmDiagramm IsNot Nothing Then public_frmDiagramm.csDiagramm.GraphDataAddNow(Sensor)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A digital input changed (State set before the call). A window contact reads True as closed,
    ''' a rain sensor sets the weather's rain; info bar counts, light automatics, macros, schematic,
    ''' house plan and diagram follow.
    ''' </summary>
    Friend Sub KontaktChanged(ByVal Sensor As clDalmeRex_Sensor)
        Try
            If Sensor Is Nothing Then Exit Sub
            If public_frmMain IsNot Nothing AndAlso public_frmMain.InvokeRequired Then
                public_frmMain.BeginInvoke(Sub() KontaktChanged(Sensor))
                Exit Sub
            End If
            Dim isWindow As Boolean = False
            ' Every window whose contact name matches is updated, ignoring case, so several
            ' windows may share one contact. The info bar is refreshed once after the loop, and
            ' never during SystemBoot.
            For Each fp As clFensterParameter In FensterPar
                If fp.hasSensor AndAlso String.Equals(fp.Sensor, Sensor.Name, StringComparison.OrdinalIgnoreCase) Then fp.Closed = Sensor.State : isWindow = True
            Next
            If isWindow AndAlso Not SystemBoot AndAlso public_frmInfo IsNot Nothing Then public_frmInfo.updInfoLichtFensterStatus()
            If Sensor.Funktion = eSensorFunktion.Rain Then cWetter.Rain = Sensor.State
            ' Every contact is offered to the light automatics as an input port, whatever its
            ' function.
            LichtAutomatic(Sensor.Name, ePortTyp.PortIn, Sensor.State)
            Input2Macro(Sensor.Name, Sensor.State)
            If public_frmSchaltplan IsNot Nothing Then public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Sensor.Name, Sensor.State)
            If public_frmHaus IsNot Nothing Then public_frmHaus.csHausEditor.SensorChanged(Sensor)
            If public_frmDiagramm IsNot Nothing Then public_frmDiagramm.csDiagramm.GraphDataAddNow(Sensor)
            ' The house plan is redrawn last, after all models and editors have taken the new
            ' state.
            If public_frmHaus IsNot Nothing Then public_frmHaus.csHausEditor.Refresh()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An actor changed its state. Heating actors go through class_Heizung's state setters (which
    ''' update their displays, diagram and schematic); for the others schematic and diagram are
    ''' updated here. Lights switched by the actor take the state and log it, and the info bar
    ''' counts follow; then light automatics and macros.
    ''' </summary>
    Friend Sub AktorChanged(ByVal Aktor As clDalmeRex_Aktor, ByVal State As Boolean)
        Try
            If Aktor Is Nothing Then Exit Sub
            ' The same UI-thread hand-off as in SensorChanged; State is captured with the actor so
            ' the queued call uses the reported value.
            If public_frmMain IsNot Nothing AndAlso public_frmMain.InvokeRequired Then
                public_frmMain.BeginInvoke(Sub() AktorChanged(Aktor, State))
                Exit Sub
            End If
            ' The actor stores the new state first, so the heating setters and editors that follow
            ' can read it from the actor.
            Aktor.setFeedBack(State)
            Select Case Aktor.Funktion
                Case eAktorFunktion.WP1 : cHeizung.setHeizungState(State)
                Case eAktorFunktion.WP2 : cHeizung.setBrauchWasserState(State)
                Case eAktorFunktion.E_Heating : cHeizung.setHeizStabState(State)
                Case eAktorFunktion.HeatingPump : cHeizung.setHeizPumpe(State)
                Case eAktorFunktion.SolePump : cHeizung.setSolePumpe(State)
                Case eAktorFunktion.LoadPump : cHeizung.setLadePumpe(State)
                Case eAktorFunktion.CirculationPump : cHeizung.setZirkPumpe(State)
                Case Else
                    If public_frmSchaltplan IsNot Nothing Then
                        public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, State)
                        public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, State)
                    End If
                    If public_frmDiagramm IsNot Nothing Then public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
            End Select
            Dim isLight As Boolean = False
            For Each lp As clLichtParameter In LichtPar
                ' Only lights whose OnOff differs are changed and logged, so a repeated report
                ' adds no event log entry. The log records the light's current Trigger.
                If String.Equals(lp.Aktor, Aktor.Name, StringComparison.OrdinalIgnoreCase) AndAlso lp.OnOff <> State Then
                    lp.OnOff = State
                    lp.EventLog.Add(New clLichtEventLog With {.Time = Now, .State = State, .Trigger = lp.Trigger})
                    isLight = True
                End If
            Next
            If isLight AndAlso Not SystemBoot AndAlso public_frmInfo IsNot Nothing Then public_frmInfo.updInfoLichtFensterStatus()
            ' Actors reach the light automatics as output ports, while contacts arrive as input
            ' ports.
            LichtAutomatic(Aktor.Name, ePortTyp.PortOut, State)
            Input2Macro(Aktor.Name, State)
            If public_frmHaus IsNot Nothing Then public_frmHaus.csHausEditor.Refresh()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Last state of each contact and actor passed to the macros (a name not seen yet is off).
    ''' </summary>
    Private ReadOnly m_MacroInputState As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Boards report all their ports with every report, so a macro runs only when the state
    ''' differs from the last one passed on, and, as for X10 keys, while all macros are on.
    ''' </summary>
    Private Sub Input2Macro(Name As String, State As Boolean)
        ' The lock guards the shared dictionary around the compare-and-store. Example: the first
        ' report of "Taster1" as True differs from the default False, so it is stored and passed
        ' on, and a second True returns here. A first report of False matches the default and is
        ' ignored.
        SyncLock m_MacroInputState
            Dim last As Boolean = False
            m_MacroInputState.TryGetValue(Name, last)
            If last = State Then Exit Sub
            m_MacroInputState(Name) = State
        End SyncLock
        ' The state is recorded even when the master macro switch is off, so switching it on later
        ' does not replay earlier changes. Event2Macro runs outside the lock.
        If public_frmMultimedia IsNot Nothing AndAlso public_frmMultimedia.csOnOff_MasterMacro.Value Then Event2Macro(Name, State)
    End Sub
#End Region

End Module
