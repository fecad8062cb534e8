' Loads and saves the application's settings in the registry under a fixed key below
' HKEY_CURRENT_USER\Software, and copies that tree to and from .reg files. Single values are read
' through readRegistryValue, which returns the caller's default when the key or value is missing
' or any exception occurs. Most writes go through writeRegistryValue, which stores text and skips
' the write while SystemBoot is set (unless the caller passes writeDuringBoot) or while
' SaveSettingsEnabled is off. The save routines usually delete a whole section with
' deleteRegistryKey and then rebuild it, so anything missing from the in-memory lists also
' disappears from the registry. Lists are stored either as one subkey per entry or as values "0",
' "1", … plus a "Count" value, and each reader follows the layout its writer produces. Most
' methods catch their own exceptions and pass them to storeException, so a failing section leaves
' partial results behind and the caller carries on.
Imports Microsoft.Win32

Public Module modRegistry

    'siehe auch http://www.codeproject.com/Tips/468350/VB-NET-Registry-Helper?msg=4392203#xx4392203xx

    ''' <summary>
    ''' Set when writeRegistryValue fails; a caller that must know whether its writes got through
    ''' clears it before writing.
    ''' </summary>
    Public RegistryWriteFailed As Boolean

    ''' <summary>
    ''' Reads a value from the registry
    ''' </summary>
    Public Function readRegistryValue(Of T)(ByVal RegSection As String, ByVal RegKey As String, ByVal DefaultValue As T) As T
        ' Values live under HKEY_CURRENT_USER\Software\DalmeRex\RegSection. The key is opened
        ' read-only and closed by Using. A missing section gives DefaultValue.
        Try
            ' The path is the fixed application root plus RegSection. Callers such as
            ' readRegSystem pass an empty RegSection to address values stored directly at the
            ' root.
            Using RegSubKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", RegSection))
                If IsNothing(RegSubKey) = True Then
                    Return DefaultValue
                Else
                    ' Stored text has to convert to T below. A conversion that throws lands in the
                    ' Catch, so a malformed value reads exactly like a missing one and returns
                    ' DefaultValue.
                    Dim srt As Object = RegSubKey.GetValue(RegKey)
                    If srt Is Nothing Then Return DefaultValue
                    Return CType(srt, T)
                End If
            End Using
        Catch ex As Exception
            ' Any failure, including a key that cannot be opened, is recorded by storeException
            ' and answered with DefaultValue, so callers see no exception from this read.
            storeException(ex)
            Return DefaultValue
        End Try
    End Function


    ''' <summary>
    ''' liefert alle Value-Namen aus einem Registryverzeichnis zurück
    ''' </summary>
    ''' <param name="RegSection">das Registry-Verzeichnis</param>
    Public Function readRegistryValues(ByVal RegSection As String) As String()
        Try
            ' Returns the value names of the section, which is an empty array when the key holds
            ' no values. It returns Nothing when the key is missing or the read fails, so callers
            ' must tell Nothing apart from an empty array.
            Using RegSubKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", RegSection))
                If IsNothing(RegSubKey) = True Then Return Nothing
                Return RegSubKey.GetValueNames()
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' liefert alle Unter-Verzeichnisse aus einem Registry-Verzeichnis
    ''' </summary>
    ''' <param name="KeyName">Registry-Verzeichnis</param>
    Public Function readRegistrySubKeys(ByVal KeyName As String) As String()
        Try
            ' Nothing means the key is missing or could not be read. An existing key without
            ' subkeys gives an empty array instead, and RegistryKeyExist depends on that
            ' difference.
            Using RegSubKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", KeyName))
                If IsNothing(RegSubKey) = True Then Return Nothing
                Return RegSubKey.GetSubKeyNames
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' A key counts as existing when readRegistrySubKeys returns any array, an empty one included,
    ''' so a leaf key holding only values exists too. A missing key or a failed read gives False.
    ''' deleteRegistryKey uses this as its guard.
    ''' </summary>
    Public Function RegistryKeyExist(ByVal KeyName As String) As Boolean
        Dim A As String() = readRegistrySubKeys(KeyName)
        Return Not (IsNothing(A))
    End Function

    ''' <summary>
    ''' liefert alle Web-User zurück
    ''' </summary>
    Public Function readRegistryUrlAcls() As String()
        Try
            Dim Path As String = "SYSTEM\CurrentControlSet\Services\HTTP\Parameters\UrlAclInfo"
            ' This is a read-only lookup in HKEY_LOCAL_MACHINE, outside the application root. It
            ' returns the value names under the HTTP service's UrlAclInfo key, or Nothing when
            ' that key is missing or cannot be opened.
            Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(Path)
                If Not Key Is Nothing Then
                    Return Key.GetValueNames
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Creates one room parameter object per subkey of RaumParameter and appends it to RaumPar; the
    ''' method never removes existing entries. Missing values fall back to the defaults given in
    ''' each call. With includeLogs the room's EventLog subkey is loaded too. An exception ends the
    ''' loop, and the rooms added before it stay in RaumPar.
    ''' </summary>
    Public Sub readRegRaumPar(Optional ByVal includeLogs As Boolean = False)
        Try
            Dim Sect As String, RP As clRaumParameter, Name As String
            Dim A As String() = readRegistrySubKeys("RaumParameter")
            ' A missing RaumParameter key leaves RaumPar untouched.
            If A Is Nothing Then Exit Sub
            For Each Name In A
                setStartUpList(String.Format("Lade Raumparameter {0}", Name), 0.1)
                Sect = String.Format("RaumParameter\{0}", Name)
                RP = New clRaumParameter(Name)
                ' The object starts out with the key name. Only a numeric key name is replaced by
                ' the stored Name value, which defaults to "Raum_" plus the number: key "3"
                ' without a Name value becomes "Raum_3".
                If IsNumeric(Name) Then RP.Name = readRegistryValue(Of String)(Sect, "Name", String.Format("Raum_{0}", Name))
                ' SpeechName holds the nicknames joined by ";", the way writeRegRaumPar stores
                ' them. VB Split of an empty string returns one empty element, so a room without
                ' nicknames gets a list holding "".
                RP.Nicknames = Split(readRegistryValue(Of String)(Sect, "SpeechName", ""), ";").ToList
                RP.Microphone = readRegistryValue(Of String)(Sect, "Microphone", "")
                RP.Speaker = readRegistryValue(Of String)(Sect, "Speaker", "")
                RP.Etage = readRegistryValue(Of Integer)(Sect, "Etage", 0)
                RP.hatHeizung = readRegistryValue(Of Boolean)(Sect, "hatHeizung", False)
                ' Time control survives only for rooms with heating, because the stored flag is
                ' ANDed with hatHeizung. hatHeizung therefore has to be read on the line before
                ' this one.
                RP.TimeControlOnOff = readRegistryValue(Of Boolean)(Sect, "TimeControlOnOff", False) And RP.hatHeizung
                RP.TimeProgs = readRegTimeProg(Sect)
                RP.VentilName = readRegistryValue(Of String)(Sect, "Ventil", "")
                RP.VentilTyp = readRegistryValue(Of String)(Sect, "VentilTyp", "NO")
                RP.TempSensor = readRegistryValue(Of String)(Sect, "Sensor", "")
                RP.Power.Sensor = readRegistryValue(Of String)(Sect, "LeistungSensor", "")
                RP.isPublic = readRegistryValue(Of Boolean)(Sect, "Public", False)
                RP.Power.CounterDay = readRegistryValue(Of Integer)(Sect, "LeistungZählerTag", 0)
                RP.Power.CounterWeek = readRegistryValue(Of Integer)(Sect, "LeistungZählerWoche", 0)
                RP.Power.CounterMonth = readRegistryValue(Of Integer)(Sect, "LeistungZählerMonat", 0)
                RP.Power.CounterYear = readRegistryValue(Of Integer)(Sect, "LeistungZählerJahr", 0)
                RP.Power.CostDay = readRegistryValue(Of Integer)(Sect, "LeistungKostenTag", 0)
                RP.Power.CostWeek = readRegistryValue(Of Integer)(Sect, "LeistungKostenWoche", 0)
                RP.Power.CostMonth = readRegistryValue(Of Integer)(Sect, "LeistungKostenMonat", 0)
                RP.Power.CostYear = readRegistryValue(Of Integer)(Sect, "LeistungKostenJahr", 0)
                ' Average is called only after all eight counter and cost values have been set on
                ' Power.
                RP.Power.Average()
                If includeLogs Then
                    RP.EventLog = ReadRegRaumEventLog(String.Format("{0}\EventLog", Sect))
                End If
                RaumPar.Add(RP)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one window parameter object per subkey of FensterParameter and appends it to
    ''' FensterPar. boot selects a full load: the name, room, hardware settings and the values taken
    ''' from the house editor are read only then. The automation settings further down are read on
    ''' every call. The stored current states, such as position and lock flags, are loaded when
    ''' WebUpd or boot is set.
    ''' </summary>
    Public Sub readRegFensterPar(ByVal boot As Boolean, Optional ByVal WebUpd As Boolean = False, Optional ByVal includeLogs As Boolean = False)
        Try
            Dim Name As String, Sect As String, FP As clFensterParameter
            Dim A As String() = readRegistrySubKeys("FensterParameter")
            If A Is Nothing Then Exit Sub
            For Each Name In A
                FP = New clFensterParameter
                Sect = String.Format("FensterParameter\{0}", Name)
                ' Without boot, Name, Raum, Motor and Sensor keep the defaults of the new object.
                ' Only the automation values and, with WebUpd, the current states are filled.
                If boot Then
                    setStartUpList(String.Format("Lade Fensterparameter {0}", Name), 0.1)
                    FP.Name = Name
                    FP.Raum = readRegistryValue(Of String)(Sect, "Raum", "")
                    FP.NickNames = Split(readRegistryValue(Of String)(Sect, "SpeechName", ""), ";").ToList
                    FP.Sys.DriveTime = readRegistryValue(Of Integer)(Sect, "SysFahrZeitHo", 30)
                    FP.Sys.AngleTime = readRegistryValue(Of Single)(Sect, "SysWinkelZeit", 1)
                    ' writeRegFensterPar stores SysMWG as the integer of the enum (CInt), so the
                    ' value is read as Integer and cast back to eHimmelsrichtung.
                    FP.Sys.MWG = CType(readRegistryValue(Of Integer)(Sect, "SysMWG", 1), eHimmelsrichtung)
                    FP.hasMotor = readRegistryValue(Of Boolean)(Sect, "SysIsRoll", True)
                    FP.hasSensor = readRegistryValue(Of Boolean)(Sect, "SysIsKontakt", True)
                    FP.HeatingAirCtrl = readRegistryValue(Of Boolean)(Sect, "SysLuftCtrl", True)
                    FP.Sensor = readRegistryValue(Of String)(Sect, "Sensor", "")
                    FP.isPublic = readRegistryValue(Of Boolean)(Sect, "Public", False)
                    ' A window without a contact sensor is marked Closed right away; nothing else
                    ' in this method sets Closed.
                    If Not FP.hasSensor Then FP.Closed = True
                    FP.Motor = readRegistryValue(Of String)(Sect, "Motor", "")
                    ' The event log and the SonneActiv flag are read only for windows assigned to
                    ' a room. When boot is True, the later read of SonneAktiv replaces this flag.
                    If FP.Raum <> "" Then
                        If includeLogs Then FP.EventLog = ReadRegFensterEventLog(String.Format("{0}\EventLog", Sect))
                        FP.Sun.Activ = readRegistryValue(Of Boolean)(Sect, "SonneActiv", False)
                    End If
                    ' Floor and sun angle are looked up in the house editor by window name. The
                    ' house editor must therefore hold its objects before a boot load runs.
                    FP.Etage = public_frmHaus.csHausEditor.getEtage4Objekt(eHausObjType.Fenster, FP.Name)
                    FP.WindowSunAngle = public_frmHaus.csHausEditor.getFensterSonnenWinkel(FP.Name)
                End If
                ' Everything from here to the WebUpd block is read on every call, boot or not.
                FP.TimeControlOnOff = readRegistryValue(Of Boolean)(Sect, "TimeControlOnOff", False)
                FP.TimeProgs = readRegTimeProg(Sect)
                ' writeRegFensterPar stores the trigger as CStr(CInt(...)). HandStop is used when
                ' the value is missing or fails to convert.
                FP.Trigger = readRegistryValue(Of eTriggerFenster)(Sect, "Auslöser", eTriggerFenster.HandStop)
                FP.Sun.UpOnOff = readRegistryValue(Of Boolean)(Sect, "SonneHochOnOff", False)
                FP.Sun.DownOnOff = readRegistryValue(Of Boolean)(Sect, "SonneTiefOnOff", False)
                FP.Sun.LightnessDown = readRegistryValue(Of Integer)(Sect, "SonneTi", 70)
                FP.Sun.LightnessUp = readRegistryValue(Of Integer)(Sect, "SonneHo", 40)
                FP.Sun.DelayDown = readRegistryValue(Of Integer)(Sect, "SonneZT", 10)
                FP.Sun.DelayUp = readRegistryValue(Of Integer)(Sect, "SonneZH", 20)
                FP.Sun.TempGrenzAussenTief = readRegistryValue(Of Integer)(Sect, "SonneTempGrenzAussenTi", 25)
                FP.Sun.TempGrenzAussenHoch = readRegistryValue(Of Integer)(Sect, "SonneTempGrenzAussenHo", 21)
                FP.Sun.TempGrenzInnenTief = readRegistryValue(Of Integer)(Sect, "SonneTempGrenzInnenTi", 20)
                FP.Sun.TempGrenzInnenHoch = readRegistryValue(Of Integer)(Sect, "SonneTempGrenzInnenHo", 19)
                FP.Sun.PosDown = readRegistryValue(Of Integer)(Sect, "SonnePos", 50)
                FP.Sun.PosUp = readRegistryValue(Of Integer)(Sect, "SonnePosHo", 0)
                FP.Sun.Azimut = readRegistryValue(Of Integer)(Sect, "SonneAzimut", 75)
                FP.Sun.Altitude = readRegistryValue(Of Integer)(Sect, "SonneHöhenWinkel", 20)
                FP.Sun.BalanceTime = readRegistryValue(Of Integer)(Sect, "SonneBalanceTime", 0)
                FP.Sun.AngleUp = readRegistryValue(Of Integer)(Sect, "SonneWinkelHo", 0)
                FP.Sun.AngleDown = readRegistryValue(Of Integer)(Sect, "SonneWinkelTi", 0)
                ' With an angle time of 0 the stored sun angles are ignored and set to 0 up and
                ' 100 down. For example, a stored SonneWinkelTi of 40 still loads as 100.
                If FP.Sys.AngleTime = 0 Then
                    FP.Sun.AngleUp = 0
                    FP.Sun.AngleDown = 100
                End If
                ' The separate up and down dusk switches fall back to the single DaemOnOff value
                ' when they are missing, so a section holding only DaemOnOff=True switches both
                ' on.
                FP.Dusk.UpOnOff = readRegistryValue(Of Boolean)(Sect, "DaemHochOnOff", readRegistryValue(Of Boolean)(Sect, "DaemOnOff", False))
                FP.Dusk.DownOnOff = readRegistryValue(Of Boolean)(Sect, "DaemTiefOnOff", readRegistryValue(Of Boolean)(Sect, "DaemOnOff", False))
                FP.Dusk.LightnessUp = readRegistryValue(Of Integer)(Sect, "DaemHo", 5)
                FP.Dusk.LightnessDown = readRegistryValue(Of Integer)(Sect, "DaemTi", 5)
                FP.Dusk.AngleUp = readRegistryValue(Of Integer)(Sect, "DaemWinkelHo", 0)
                FP.Dusk.AngleDown = readRegistryValue(Of Integer)(Sect, "DaemWinkelTi", 0)
                FP.Dusk.DelayUp = readRegistryValue(Of Integer)(Sect, "DaemZH", 1)
                FP.Dusk.DelayDown = readRegistryValue(Of Integer)(Sect, "DaemZT", 1)
                FP.Wind.OnOff = readRegistryValue(Of Boolean)(Sect, "WindOnOff", False)
                FP.Wind.Value = readRegistryValue(Of Integer)(Sect, "Wind", 15)
                FP.Wind.DelayDown = readRegistryValue(Of Integer)(Sect, "WindZT", 60)
                FP.Ice.OnOff = readRegistryValue(Of Boolean)(Sect, "EisOnOff", False)
                FP.Ice.Ein = readRegistryValue(Of Integer)(Sect, "EisEin", 3)
                FP.Ice.Aus = readRegistryValue(Of Integer)(Sect, "EisAus", -1)
                FP.NightAirCondition.OnOff = readRegistryValue(Of Boolean)(Sect, "NachtsLueftenOnOff", False)
                FP.NightAirCondition.Pos = readRegistryValue(Of Integer)(Sect, "NachtsLueftenPos", 30)
                FP.NightAirCondition.TempLimit = readRegistryValue(Of Integer)(Sect, "NachtsLueftenTempGrenz", 22)
                FP.NightAirCondition.Angle = readRegistryValue(Of Integer)(Sect, "NachtsLueftenWinkel", 0)
                FP.InsectProtect.OnOff = readRegistryValue(Of Boolean)(Sect, "InsektenschutzOnOff", False)
                FP.WindowOpen.MotorUp = readRegistryValue(Of Boolean)(Sect, "FensterAuf_RollHoch", False)
                FP.WindowOpen.DelayDown = readRegistryValue(Of Integer)(Sect, "FensterAuf_ZT", 0)
                FP.Rain.MotorDown = readRegistryValue(Of Boolean)(Sect, "Regen_RollTief", False)
                FP.Rain.DelayDown = readRegistryValue(Of Integer)(Sect, "Regen_ZT", 0)
                FP.Rain.Pos = readRegistryValue(Of Integer)(Sect, "Regen_Pos", 0)
                FP.ViewProtect.OnOff = readRegistryValue(Of Boolean)(Sect, "SichtSchutzOnOff", False)
                FP.ViewProtect.Lightness = readRegistryValue(Of Integer)(Sect, "SichtSchutzLux", 50)

                ' Current position, angle, and the activity and lock flags are restored at boot
                ' and on web updates. On any other reload they keep the defaults of the new
                ' object.
                If WebUpd Or boot Then
                    FP.CurPos = readRegistryValue(Of Integer)(Sect, "CurPos", 0)
                    FP.CurAngle = readRegistryValue(Of Integer)(Sect, "CurWin", 0)
                    FP.Sun.Activ = readRegistryValue(Of Boolean)(Sect, "SonneAktiv", False)
                    FP.Dusk.AbendActiv = readRegistryValue(Of Boolean)(Sect, "DaemAbendActiv", False)
                    FP.Dusk.MorgenActiv = readRegistryValue(Of Boolean)(Sect, "DaemMorgenActiv", False)
                    FP.Ice.Locked = readRegistryValue(Of Boolean)(Sect, "EisSperre", False)
                    FP.Wind.Locked = readRegistryValue(Of Boolean)(Sect, "WindSperre", False)
                End If
                FensterPar.Add(FP)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Creates one light parameter object per subkey of LichtParameter and appends it to LichtPar.
    ''' boot reads the name, room, actor, flags, type and floor. WebUpd reads the stored OnOff
    ''' state. Every call reads the time program, trigger, effect settings and power counters.
    ''' </summary>
    Public Sub readRegLichterPar(ByVal boot As Boolean, Optional ByVal WebUpd As Boolean = False, Optional ByVal includeLogs As Boolean = False)
        Try
            Dim Name As String, Sect As String, LP As clLichtParameter
            Dim A As String() = readRegistrySubKeys("LichtParameter")
            If A Is Nothing Then Exit Sub
            For Each Name In A
                LP = New clLichtParameter
                Sect = String.Format("LichtParameter\{0}", Name)
                If boot Then
                    setStartUpList(String.Format("Lade Lichtparameter {0}", Name), 0.1)
                    LP.Name = Name
                    LP.Raum = readRegistryValue(Of String)(Sect, "Raum", "")
                    LP.NickNames = Split(readRegistryValue(Of String)(Sect, "SpeechName", ""), ";").ToList
                    LP.Aktor = readRegistryValue(Of String)(Sect, "Aktor", "")
                    LP.isMainLight = readRegistryValue(Of Boolean)(Sect, "isHauptLicht", False)
                    LP.isPublic = readRegistryValue(Of Boolean)(Sect, "Public", False)
                    LP.LichtTyp = CType(readRegistryValue(Of Integer)(Sect, "LichtTyp", 0), eLichtTyp)
                    ' The actor name "---" forces the light type to None, whatever LichtTyp holds.
                    If LP.Aktor = "---" Then LP.LichtTyp = eLichtTyp.None
                    ' The floor comes from the house editor by light name, so the house editor
                    ' must be loaded before a boot load.
                    LP.Etage = public_frmHaus.csHausEditor.getEtage4Objekt(eHausObjType.Licht, LP.Name)
                End If
                ' Unlike windows, lights read their event log whenever includeLogs is set, even
                ' without boot.
                If includeLogs Then LP.EventLog = ReadRegLichtEventLog(String.Format("{0}\EventLog", Sect))
                ' OnOff is restored only for web updates. The boot load passes WebUpd False, so
                ' the light starts with the object's default state.
                If WebUpd Then LP.OnOff = readRegistryValue(Of Boolean)(Sect, "OnOff", False)
                LP.TimeControlOnOff = readRegistryValue(Of Boolean)(Sect, "TimeControlOnOff", False)
                LP.TimeProgs = readRegTimeProg(Sect)
                LP.Trigger = readRegistryValue(Of eTriggerLicht)(Sect, "Auslöser", eTriggerLicht.Button)

                LP.fx.MasterOnOff = readRegistryValue(Of Boolean)(Sect, "FxMasterOnOff", False)
                LP.fx.ZeitOnOff = readRegistryValue(Of Boolean)(Sect, "FxZeitOnOff", False)
                LP.fx.ZeitVal = readRegistryValue(Of Integer)(Sect, "FxZeitVal", 0)
                LP.fx.LuxOnOff = readRegistryValue(Of Boolean)(Sect, "FxLuxOnOff", False)
                LP.fx.LuxVal = readRegistryValue(Of Integer)(Sect, "FxLuxVal", 0)
                LP.fx.CopyOnOff = readRegistryValue(Of Boolean)(Sect, "FxCopyOnOff", False)
                ' "---" is the default for the copy actor and copy sensor. It is also what
                ' writeRegLichtPar stores while copying is off.
                LP.fx.CopyAktor = readRegistryValue(Of String)(Sect, "FxCopyAktor", "---")
                LP.fx.CopySensor = readRegistryValue(Of String)(Sect, "FxCopySensor", "---")
                LP.fx.CopyMode = readRegistryValue(Of Integer)(Sect, "FxCopyMode", 0)
                LP.fx.CopyEin = readRegistryValue(Of Boolean)(Sect, "FxCopyEin", False)
                LP.fx.CopyAus = readRegistryValue(Of Boolean)(Sect, "FxCopyAus", False)
                LP.fx.CopyInvers = readRegistryValue(Of Boolean)(Sect, "FxCopyInvers", False)
                LP.fx.CopyLuxOnOff = readRegistryValue(Of Boolean)(Sect, "FxCopyLuxOnOff", False)
                LP.fx.CopyLuxVal = readRegistryValue(Of Integer)(Sect, "FxCopyLuxVal", 1)
                LP.Power.Sensor = readRegistryValue(Of String)(Sect, "LeistungSensor", "")
                LP.Power.CounterDay = readRegistryValue(Of Integer)(Sect, "LeistungZählerTag", 0)
                LP.Power.CounterWeek = readRegistryValue(Of Integer)(Sect, "LeistungZählerWoche", 0)
                LP.Power.CounterMonth = readRegistryValue(Of Integer)(Sect, "LeistungZählerMonat", 0)
                LP.Power.CounterYear = readRegistryValue(Of Integer)(Sect, "LeistungZählerJahr", 0)
                LP.Power.CostDay = readRegistryValue(Of Integer)(Sect, "LeistungKostenTag", 0)
                LP.Power.CostWeek = readRegistryValue(Of Integer)(Sect, "LeistungKostenWoche", 0)
                LP.Power.CostMonth = readRegistryValue(Of Integer)(Sect, "LeistungKostenMonat", 0)
                LP.Power.CostYear = readRegistryValue(Of Integer)(Sect, "LeistungKostenJahr", 0)
                LP.Power.Average()
                LichtPar.Add(LP)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds each macro from Macro\&lt;name&gt;, its actors from
    ''' Macro\&lt;name&gt;\Aktor\&lt;actor&gt; and its sensors from
    ''' Macro\&lt;name&gt;\Sensor\&lt;sensor&gt;, which is the layout writeRegMacro writes. Every
    ''' macro is appended to Macro. updMacroCombos runs once after the loop, even when there are no
    ''' macros.
    ''' </summary>
    Public Sub readRegMacros()
        Try
            'Macro
            '  Anlage|MinderLicht|Aktor|Radio_1|RadioUrl = <url>
            '  Anlage|MinderLicht|Aktor|Radio_2|RadioVolume = 20
            '  Anlage|MinderLicht|Sensor=-all-
            Dim Name As String, A As String(), A1 As String(), A2 As String()

            ' If supplies an empty array for a missing Macro key, so the loop runs zero times and
            ' updMacroCombos is still called.
            A = If(readRegistrySubKeys("Macro"), New String() {})
            For Each Name In A
                setStartUpList(String.Format("Lade Macro {0}", Name), 0.1)
                ' Each subkey of Macro is one macro. Its Aktor and Sensor subkeys hold one key per
                ' actor or sensor. Names come from the Name values, which keep their case; the key
                ' name stands in where none is stored.
                Dim newMacro As New clMacro With {.Name = readRegistryValue(Of String)(String.Format("Macro\{0}", Name), "Name", Name)}

                ' A missing Aktor or Sensor subkey gives Nothing and is skipped, so a macro may
                ' have only actors, only sensors, or neither.
                A1 = readRegistrySubKeys(String.Format("Macro\{0}\Aktor", Name))
                If Not A1 Is Nothing Then
                    For Each aktName In A1
                        Dim mAktSect As String = String.Format("Macro\{0}\Aktor\{1}", Name, aktName)
                        ' Missing actor values fall back to the defaults in this initializer, for
                        ' example RadioVolume 20, DelayValue 10 and SunValue 100. writeRegMacro
                        ' stores Type as the enum's integer.
                        Dim mAkt As New clMacro.clMacAktor(readRegistryValue(Of String)(mAktSect, "Name", aktName)) With {.RadioUrl = readRegistryValue(Of String)(mAktSect, "RadioUrl", ""),
                                                                          .RadioDevice = readRegistryValue(Of String)(mAktSect, "RadioDevice", ""),
                                                                          .RadioVolume = readRegistryValue(Of Integer)(mAktSect, "RadioVolume", 20),
                                                                          .DelayOnOff = readRegistryValue(Of Boolean)(mAktSect, "DelayOnOff", False),
                                                                          .DelayValue = readRegistryValue(Of Integer)(mAktSect, "DelayValue", 10),
                                                                          .MotorPos = readRegistryValue(Of Integer)(mAktSect, "MotorPos", 0),
                                                                          .MotorWin = readRegistryValue(Of Integer)(mAktSect, "MotorWin", 0),
                                                                          .SunLessThenValue = readRegistryValue(Of Boolean)(mAktSect, "SunLessThenValue", False),
                                                                          .SunOnOff = readRegistryValue(Of Boolean)(mAktSect, "SunOnOff", False),
                                                                          .SunValue = readRegistryValue(Of Integer)(mAktSect, "SunValue", 100),
                                                                          .TriVal = readRegistryValue(Of Integer)(mAktSect, "TriVal", 0),
                                                                          .Type = readRegistryValue(Of mmIcon)(mAktSect, "Type", mmIcon.Kontakt)}
                        newMacro.macAktor.Add(mAkt)
                    Next
                End If


                A2 = readRegistrySubKeys(String.Format("Macro\{0}\Sensor", Name))
                If Not A2 Is Nothing Then
                    For Each sensName In A2
                        Dim sensSect As String = String.Format("Macro\{0}\Sensor\{1}", Name, sensName)
                        ' A sensor entry carries only the two event flags and the type; both flags
                        ' default to False.
                        Dim sens As New clMacro.clMacSensor(readRegistryValue(Of String)(sensSect, "Name", sensName)) With {.OnEvent = readRegistryValue(Of Boolean)(sensSect, "OnEvent", False),
                                                                            .OffEvent = readRegistryValue(Of Boolean)(sensSect, "OffEvent", False),
                                                                            .Type = readRegistryValue(Of mmIcon)(sensSect, "Type", mmIcon.Kontakt)}
                        newMacro.macSensor.Add(sens)
                    Next
                End If

                Macro.Add(newMacro)
            Next
            updMacroCombos()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a section's time-program string and passes it to TimeProgListFromString. The value
    ''' name defaults to TimeProgList, and webcams pass HistoryTime instead. A section without the
    ''' value gets the fixed default string given here.
    ''' </summary>
    Public Function readRegTimeProg(ByVal RegSection As String, Optional ByVal TimeProgList As String = "TimeProgList") As List(Of clTimeProgItemTimes)
        Return TimeProgListFromString(readRegistryValue(Of String)(RegSection, TimeProgList, "480;1200;0;6|"))
    End Function

    ''' <summary>
    ''' Reads a room event log stored as values "0", "1", … plus Count, one "time;state" line each,
    ''' as written by writeRegRaumEventLog. The list is created with EventLogMax before the Try, so
    ''' a failure part-way returns the entries parsed so far rather than Nothing.
    ''' </summary>
    Private Function ReadRegRaumEventLog(RegSection As String) As csList(Of clRaumEventLog)
        Dim res As New csList(Of clRaumEventLog)(EventLogMax)
        Try
            Dim Line As String, A As String(), L As Integer = readRegistryValue(Of Integer)(RegSection, "Count", 0)
            ' The loop runs from 0 through Count inclusive, so Count 2 reads indexes 0, 1 and 2.
            ' An index without a value reads as "" and the Trim check skips it.
            For idx As Integer = 0 To L
                Line = readRegistryValue(Of String)(RegSection, idx, "")
                If Trim(Line) <> "" Then
                    ' Appending ";" keeps A(1) in range for a line without a separator. State is
                    ' True only when the second field equals "true" ignoring case: "…;True" gives
                    ' True, and a bare time gives False.
                    A = Split(Line & ";", ";")
                    ' DateTime.Parse uses the current culture, as does the time formatting in
                    ' writeRegRaumEventLog. A time that fails to parse throws, which ends the loop
                    ' through the Catch.
                    res.Add(New clRaumEventLog With {.Time = DateTime.Parse(A(0)), .State = (A(1).ToLower = "true")})
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Window event lines have the form "time;state;position;angle;trigger", as written by
    ''' writeRegFensterEventLog. The same inclusive 0..Count loop applies, and a failure keeps the
    ''' entries read so far.
    ''' </summary>
    Private Function ReadRegFensterEventLog(RegSection As String) As csList(Of clFensterEventLog)
        Dim res As New csList(Of clFensterEventLog)(EventLogMax)
        Try
            Dim Line As String, A As String(), L As Integer = readRegistryValue(Of Integer)(RegSection, "Count", 0)
            Dim trg As eTriggerFenster
            For idx As Integer = 0 To L
                Line = readRegistryValue(Of String)(RegSection, idx, "")
                If Trim(Line) <> "" Then
                    ' Four appended separators guarantee at least five fields, so A(2) to A(4)
                    ' exist even for a line holding only the time.
                    A = Split(Line & ";;;;", ";")
                    ' The trigger is written by name; a missing or unknown one falls back to Hand.
                    If [Enum].TryParse(A(4), trg) = False Then
                        trg = eTriggerFenster.Hand
                    End If
                    ' "0" is prepended before Integer.Parse so that an empty field becomes 0. For
                    ' example, an empty position parses "0", and "45" parses "045", which is 45.
                    res.Add(New clFensterEventLog With {.Time = DateTime.Parse(A(0)), .State = (A(1).ToLower = "true"), .Position = Integer.Parse("0" & A(2)), .Angle = Integer.Parse("0" & A(3)), .Trigger = trg})
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Light event lines have the form "time;state;trigger", as written by writeRegLichtEventLog,
    ''' and are read with the same inclusive loop. A line that fails to parse ends the read, keeping
    ''' the entries found before it.
    ''' </summary>
    Private Function ReadRegLichtEventLog(RegSection As String) As csList(Of clLichtEventLog)
        Dim res As New csList(Of clLichtEventLog)(EventLogMax)
        Try
            Dim Line As String, A As String(), L As Integer = readRegistryValue(Of Integer)(RegSection, "Count", 0)
            Dim trg As eTriggerLicht
            For idx As Integer = 0 To L
                Line = readRegistryValue(Of String)(RegSection, idx, "")
                If Trim(Line) <> "" Then
                    ' Two appended ";" keep A(2) in range for a line with only a time.
                    A = Split(Line & ";;", ";")
                    ' The trigger is the third field, written as its name (or a number).
                    If [Enum].TryParse(A(2), trg) = False Then
                        trg = eTriggerLicht.Button
                    End If
                    res.Add(New clLichtEventLog With {.Time = DateTime.Parse(A(0)), .State = (A(1).ToLower = "true"), .Trigger = trg})
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Sets isProductivSystem from the root value ProductivSystem, which is lower-cased first.
    ''' Empty or "true" gives True, and "false" gives False. "name=value" compares the environment
    ''' variable called name, lower-cased, with value. Any other text leaves isProductivSystem
    ''' unchanged. After that, InstallPath is stored if it is missing.
    ''' </summary>
    Public Sub readRegSystem()
        Try
            Dim v As String = readRegistryValue(Of String)("", "ProductivSystem", "").ToLower
            If v = "" OrElse v = "true" Then
                isProductivSystem = True
            ElseIf v = "false" Then
                isProductivSystem = False
            ElseIf InStr(v, "=") Then
                Dim A As String() = Split(v, "=")
                Dim en As String = Environment.GetEnvironmentVariable(A(0))
                If IsNothing(en) Then isProductivSystem = False Else isProductivSystem = (A(1) = en.ToLower)
            End If

            If (readRegistryValue(Of String)("", "InstallPath", "")) = "" Then
                ' writeDuringBoot True lets this write pass the SystemBoot guard in
                ' writeRegistryValue. SaveSettingsEnabled must still be on.
                writeRegistryValue("", "InstallPath", Application.ExecutablePath, True)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the main settings in a fixed order. First the colour schemes go into the option form
    ''' lists. Then come rooms, cHeizung.RaumTimeProgChanged, windows and lights with their logs,
    ''' and the house editor's TidyParameter and room list. Media paths, the macros, the form
    ''' fields, and the controller, actor and sensor lists follow. Each block has its own Try, so a
    ''' failure in one block does not skip the blocks after it.
    ''' </summary>
    Public Sub readRegMainParameter()
        Try
            Dim S As String = ""
            Dim A As String()
            ' Each colour entry is "name=value". The appended "=" keeps A(1) in range when the
            ' separator is missing; the name goes to the scheme list, the value to the colour list.
            For v = 0 To readRegistryValue(Of Integer)("System\Color", "Count", 0) - 1
                S = readRegistryValue(Of String)("System\Color", v.ToString, "")
                A = Split(S & "=", "=")
                ' The two lists stay index-aligned: entry v of lst_ColorSchema belongs to entry v
                ' of lst_ColorSchemaColor. writeRegMainParameter relies on this when it writes
                ' them back as name=value.
                public_frmOption.lst_ColorSchema.Items.Add(A(0))
                public_frmOption.lst_ColorSchemaColor.Items.Add(A(1))
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        ' Windows and lights are loaded with boot True, WebUpd False and includeLogs True. Their
        ' current position and lock states still load, because the boot branch includes them.
        readRegRaumPar(True)
        cHeizung.RaumTimeProgChanged()
        readRegFensterPar(True, False, True)
        readRegLichterPar(True, False, True)
        ' TidyParameter and the room list refresh run only after rooms, windows and lights are in
        ' memory.
        public_frmHaus.csHausEditor.TidyParameter()
        public_frmHaus.csHausEditor.RefreshRaumParListBox()

        Try
            setStartUpList("Initialisiere Musik...", 1)
            ' The user's Music folder is used when MusikPath is missing. Each media type fills its
            ' own mmInitPath slot, and its own Try keeps a failure here from skipping Video and
            ' Photo.
            Dim def As String = My.Computer.FileSystem.SpecialDirectories.MyMusic
            mmInitPath(mmType.Musik).mmType = mmType.Musik
            mmInitPath(mmType.Musik).Path = readRegistryValue(Of String)("Multimedia", "MusikPath", def)
            mmInitPath(mmType.Musik).Filter = readRegistryValue(Of String)("Multimedia", "MusikFilter", "*.mp3")
            ' mmPathInterface is set after each media type, so when all three blocks succeed it
            ' ends up holding mmType.Photo.
            mmPathInterface = mmType.Musik
        Catch ex As Exception
            storeException(ex)
        End Try
        Try
            setStartUpList("Initialisiere Video...", 1)
            Dim def As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            mmInitPath(mmType.Video).mmType = mmType.Video
            mmInitPath(mmType.Video).Path = readRegistryValue(Of String)("Multimedia", "VideoPath", def)
            mmInitPath(mmType.Video).Filter = readRegistryValue(Of String)("Multimedia", "VideoFilter", "*.mpg;*.mpeg;*.avi")
            mmPathInterface = mmType.Video
        Catch ex As Exception
            storeException(ex)
        End Try
        Try
            setStartUpList("Initialisiere Bilder...", 1)
            Dim def As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
            mmInitPath(mmType.Photo).mmType = mmType.Photo
            mmInitPath(mmType.Photo).Path = readRegistryValue(Of String)("Multimedia", "PhotoPath", def)
            mmInitPath(mmType.Photo).Filter = readRegistryValue(Of String)("Multimedia", "PhotoFilter", "*.jpg;*.gif;*.tif;*.bmp")
            mmPathInterface = mmType.Photo
        Catch ex As Exception
            storeException(ex)
        End Try
        Try
            ' The macro master switch is read before the macros themselves and defaults to True
            ' when missing.
            public_frmMultimedia.csOnOff_MasterMacro.Value = readRegistryValue(Of Boolean)("Macro", "MasterOnOff", True)
            readRegMacros()
            public_frmMultimedia.macTreeViewInit()

            ' Copies the API keys and the auth file path, held in module variables, into the text
            ' boxes of the weather and speech forms.
            public_frmWeather.txt_WetterApiKey.Text = WetterApiKey
            public_frmSpeech.txt_GoogleAuthFile.Text = GoogleAuthFile
            public_frmSpeech.txt_chatGPTApiKey.Text = ChatGPTApiKey
            public_frmSpeech.txt_GeminiApiKey.Text = GeminiApiKey
            public_frmSpeech.txt_ClaudeApiKey.Text = ClaudeApiKey

            refreshControllerAktorSensors()
            public_frmSpeech.refreshGoogleDevices()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the web access timeout and the web users stored under WebServer\Users\0..Count-1,
    ''' passing each stored password through Decrypt. Only users with a non-empty name and a
    ''' non-empty decrypted password are added to WebUser and the list box. The list box is cleared
    ''' first, while WebUser is only appended to.
    ''' </summary>
    Public Sub readRegWebServer()
        Try
            WebAccessTimeOut = readRegistryValue(Of Integer)("WebServer", "TimeOutWebAccess", 10)
            public_frmWeb.lst_WebUser.Items.Clear()
            ' Count defaults to -1, so a missing value gives the loop 0 To -2, which runs no
            ' iteration. The user subkeys are numbered the way writeRegWebServer numbers them.
            For v = 0 To readRegistryValue(Of Integer)("WebServer\Users", "Count", -1) - 1
                Dim user As New tWebUser With {.Name = readRegistryValue(Of String)(String.Format("WebServer\Users\{0}", v), "Name", ""),
                                               .PWD = Decrypt(readRegistryValue(Of String)(String.Format("WebServer\Users\{0}", v), "Password", ""))}
                With user
                    setStartUpList(String.Format("Lade Web-User {0}", .Name), 1)
                    ' And evaluates both tests; an empty name or an empty password drops the user.
                    If .Name <> "" And .PWD <> "" Then
                        WebUser.Add(user)
                        public_frmWeb.lst_WebUser.Items.Add(.Name)
                    End If
                End With
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds each camera from System\WebCam\&lt;i&gt;. That covers its settings, the decrypted
    ''' password, the history time program, and the window and light polygons kept under
    ''' Fenster\&lt;n&gt;\Points and Licht\&lt;n&gt;\Points. Every camera gets a PictureBox on the
    ''' web form's preview panel and is appended to WebCam.
    ''' </summary>
    Public Sub readRegWebCams()
        Try
            Dim Sect As String, SectWindows As String
            For selCam = 0 To readRegistryValue(Of Integer)("System\WebCam", "Count", 0) - 1
                Sect = String.Format("System\WebCam\{0}", selCam)
                ' Defaults apply per value: CompareLevel 10, HistoryInterval 60, HistoryCount 100
                ' and the system temp folder as HistoryPath. The time program comes from
                ' HistoryTime, not TimeProgList.
                Dim NewCam As New clsCamera With {.Name = readRegistryValue(Of String)(Sect, "Name", ""),
                                                  .RaumName = readRegistryValue(Of String)(Sect, "RaumName", ""),
                                                  .Url = readRegistryValue(Of String)(Sect, "Address", ""),
                                                  .User = readRegistryValue(Of String)(Sect, "User", ""),
                                                  .Pwd = Decrypt(readRegistryValue(Of String)(Sect, "Pwd", "")),
                                                  .HistoryOnOff = readRegistryValue(Of Boolean)(Sect, "HistoryOnOff", False),
                                                  .CompareOnOff = readRegistryValue(Of Boolean)(Sect, "CompareOnOff", False),
                                                  .CompareLevel = readRegistryValue(Of Single)(Sect, "CompareLevel", 10),
                                                  .HistoryInterval = readRegistryValue(Of Integer)(Sect, "HistoryInterval", 60),
                                                  .HistoryCount = readRegistryValue(Of Integer)(Sect, "HistoryCount", 100),
                                                  .HistoryPath = readRegistryValue(Of String)(Sect, "HistoryPath", System.IO.Path.GetTempPath),
                                                  .TimeProgs = readRegTimeProg(Sect, "HistoryTime")}
                With NewCam
                    .PicBox = New PictureBox With {.Parent = public_frmWeb.PanelCamPreview, .Visible = True}
                    ' Each window region has its own Points subkey with values "0".."n-1" of the
                    ' form "x|y" plus a Count. The default "0|0" of a missing point gives a point
                    ' at the origin.
                    For selFen = 0 To readRegistryValue(Of Integer)(String.Format("{0}\Fenster", Sect), "Count", 0) - 1
                        SectWindows = String.Format("{0}\Fenster\{1}", Sect, selFen)
                        Dim wcF As New clsCamera.clWebCamFenster With {.Path = New System.Drawing.Drawing2D.GraphicsPath, .Name = readRegistryValue(Of String)(SectWindows, "Name", "")}
                        Dim Point As New List(Of PointF)
                        For selPunkt = 0 To readRegistryValue(Of Integer)(String.Format("{0}\Points", SectWindows), "Count", 0) - 1
                            Dim Temp As String() = Split(readRegistryValue(Of String)(String.Format("{0}\Points", SectWindows), selPunkt.ToString, "0|0"), "|")
                            ' Single.Parse uses the current culture, matching the ToString used by
                            ' writeRegWebCam, so a decimal coordinate reads back under the same
                            ' regional settings.
                            Dim pf As New PointF(Single.Parse(Temp(0)), Single.Parse(Temp(1)))
                            Point.Add(pf)
                        Next
                        ' AddPolygon adds the collected points as one closed figure, so the last
                        ' point does not need to repeat the first.
                        wcF.Path.AddPolygon(Point.ToArray)
                        .Fenster.Add(wcF)
                    Next

                    ' Light regions use the same layout as window regions, under Licht\<n>.
                    For selLicht = 0 To readRegistryValue(Of Integer)(String.Format("{0}\Licht", Sect), "Count", 0) - 1
                        SectWindows = String.Format("{0}\Licht\{1}", Sect, selLicht)
                        Dim licht_Name As String = readRegistryValue(Of String)(SectWindows, "Name", "")
                        Dim lichtPar As clLichtParameter = getLichtPar4Name(licht_Name)
                        Dim wcL As New clsCamera.clWebCamLicht With {.Path = New System.Drawing.Drawing2D.GraphicsPath, .Name = licht_Name}
                        Dim Point As New List(Of PointF)
                        For selPunkt = 0 To readRegistryValue(Of Integer)(String.Format("{0}\Points", SectWindows), "Count", 0) - 1
                            Dim Temp As String() = Split(readRegistryValue(Of String)(String.Format("{0}\Points", SectWindows), selPunkt.ToString, "0|0"), "|")
                            Dim pf As New PointF(Single.Parse(Temp(0)), Single.Parse(Temp(1)))
                            Point.Add(pf)
                        Next
                        wcL.Path.AddPolygon(Point.ToArray)
                        .Licht.Add(wcL)
                    Next
                    ' Cameras with a blank name still go into WebCam but get no list-view row and
                    ' no event handlers.
                    If .Name.Trim <> "" Then
                        Dim LvItem As New ListViewItem(.Name)
                        LvItem.SubItems.Add(.HistoryOnOff.ToString)
                        LvItem.SubItems.Add(.HistoryInterval.ToString)
                        LvItem.SubItems.Add(.HistoryCount.ToString)
                        public_frmWeb.LV_WebCam.Items.Add(LvItem)
                        AddHandler .SensorChanged, AddressOf public_frmOption.WebCam_SensorChanged
                        AddHandler .setFensterPos, AddressOf WebCam_setFensterPos
                        AddHandler .selectedFensterChanged, AddressOf public_frmWeb.WebCam_selectedFensterChanged
                        AddHandler .setLichtOnOff, AddressOf WebCam_setLichtOnOff
                        AddHandler .selectedLichtChanged, AddressOf public_frmWeb.WebCam_selectedLichtChanged
                        AddHandler .Click, AddressOf public_frmWeb.WebCam_Click
                    End If
                    WebCam.Add(NewCam)
                End With
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public Function readRegSensor(ByVal Section As String, ByVal Name As String) As clDalmeRex_Sensor
        Try
            ' Sect is built from the raw name before spaces are replaced. Values are therefore
            ' read from the key as stored, while the sensor gets the underscored name: a key "Temp
            ' Keller" loads as sensor "Temp_Keller". The Name value keeps the name's case where the
            ' registry gives key names in lower case.
            Dim Sect As String = Section & Name
            If Name = "" Then Return Nothing
            Name = Replace(readRegistryValue(Of String)(Sect, "Name", Name), " ", "_")
            Dim IrCode As String = readRegistryValue(Of String)(Sect, "IRcode", "")
            Dim Us As ULong = 0
            ' writeRegSensor stores IRcode as hexadecimal (ToString("X")), and TryParse with
            ' HexNumber reads it back: "FF" gives 255. Text that does not parse leaves Us at 0.
            ULong.TryParse(IrCode, Globalization.NumberStyles.HexNumber, Nothing, Us)
            Dim IrTarif As String = readRegistryValue(Of String)(Sect, "Tarif", "")
            Dim powTar As ePowerTarif
            ' Tarif accepts the numbers 1 and 2, with any other number giving none, or an enum
            ' member name. The member name is what writeRegSensor stores through Tarif.ToString.
            If IsNumeric(IrTarif) Then
                Select Case CInt(IrTarif)
                    Case 1 : powTar = ePowerTarif.Tarif1
                    Case 2 : powTar = ePowerTarif.Tarif2
                    Case Else : powTar = ePowerTarif.none
                End Select
            Else
                powTar = CType([Enum].Parse(GetType(ePowerTarif), IrTarif), ePowerTarif)
            End If
            Dim ret As New clDalmeRex_Sensor With {.Name = Name,
                                                  .Port = readRegistryValue(Of Integer)(Sect, "Port", 0),
                                                  .ScriptPath = readRegistryValue(Of String)(Sect, "Script", ""),
                                                  .ScriptParameter = readRegistryValue(Of String)(Sect, "ScriptPar", ""),
                                                  .OneWireID = readRegistryValue(Of String)(Sect, "OneWireID", ""),
                                                  .IR = New ESP_IR_ With {.Code = Us,
                                                                          .Protocol = readRegistryValue(Of String)(Sect, "IRprotocol", ""),
                                                                          .Bits = readRegistryValue(Of Integer)(Sect, "IRbits", 0)},
                                                  .KennLinie = readRegistryValue(Of String)(Sect, "KennLinie", ""),
                                                  .Tarif = powTar,
                                                  .Funktion = getSensorFunktion(readRegistryValue(Of String)(Sect, "Funktion", ""))}
            Return ret
        Catch ex As Exception
            ' On failure a new, empty sensor object is returned instead of Nothing, so
            ' readRegControllers can still set its Controller.
            storeException(ex)
            Return New clDalmeRex_Sensor
        End Try
    End Function

    ''' <summary>
    ''' Builds an actor from Section &amp; Name like readRegSensor, but keeps the stored Name
    ''' unchanged, without replacing spaces. Its IR settings add IRrepeat. An empty name returns
    ''' Nothing before any value is read.
    ''' </summary>
    Public Function readRegAktor(ByVal Section As String, ByVal Name As String) As clDalmeRex_Aktor
        Try
            Dim Sect As String = Section & Name
            If Name = "" Then Return Nothing
            Dim IrCode As String = readRegistryValue(Of String)(Sect, "IRcode", "")
            Dim Us As ULong = 0
            ' Same hexadecimal round trip as for sensors: writeRegAktor writes
            ' IR.Code.ToString("X").
            ULong.TryParse(IrCode, Globalization.NumberStyles.HexNumber, Nothing, Us)
            Dim Ir As New ESP_IR_ With {.Code = Us,
                                        .Protocol = readRegistryValue(Of String)(Sect, "IRprotocol", ""),
                                        .Bits = readRegistryValue(Of Integer)(Sect, "IRbits", 0),
                                        .Repeat = readRegistryValue(Of Integer)(Sect, "IRrepeat", 0)}
            Dim ret As New clDalmeRex_Aktor With {.Name = readRegistryValue(Of String)(Sect, "Name", Name),
                                                 .Funktion = getAktorFunktion(readRegistryValue(Of String)(Sect, "Funktion", "")),
                                                 .Port = readRegistryValue(Of Integer)(Sect, "Port", 0),
                                                 .ScriptPath = readRegistryValue(Of String)(Sect, "Script", ""),
                                                 .ScriptParameter = readRegistryValue(Of String)(Sect, "ScriptPar", ""),
                                                 .IR = Ir}
            Return ret
        Catch ex As Exception
            ' On failure a new, empty actor object is returned instead of Nothing, so the caller
            ' can still set its Controller.
            storeException(ex)
            Return New clDalmeRex_Aktor
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the controller list view and sorts it, then refreshes the actor and sensor data
    ''' sources in that order. Any exception stops the remaining steps.
    ''' </summary>
    Public Sub refreshControllerAktorSensors()
        Try
            setStartUpList("Aktualisiere Controller...", 1)
            public_frmOption.ctrOptionController.refresh_LV_Controller()
            public_frmOption.ctrOptionController.sort_LV_Controller()
            setStartUpList("Aktualisiere Aktoren...", 1)
            refreshAktorDataSource()
            setStartUpList("Aktualisiere Sensoren...", 1)
            refreshSensorDataSource()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads each controller from System\Controller\&lt;name&gt; into SMController, together with
    ''' its sensors and actors. Unless SkipControllerInit is set, a controller without a stored IP
    ''' gets one from getDeviceIPAsync, and each controller is passed to setSMServerAndPortAsync.
    ''' These awaits run one controller after another. Each sensor and actor gets a reference to its
    ''' controller before it is added.
    ''' </summary>
    Public Async Function readRegControllers() As Task
        Try

            Dim SkipControllerInit As Boolean = readRegistryValue(Of Boolean)("System", "SkipControllerInit", False)
            Dim A As String() = readRegistrySubKeys("System\Controller")
            If Not A Is Nothing Then
                For Each ctrName In A
                    Dim CtrSect As String = String.Format("System\Controller\{0}", ctrName)
                    ' A key name may end with DnsSuffix. The suffix is removed ignoring case, so
                    ' Name holds the bare name, and it is added back for the IP lookup below.
                    ' CtrSect still uses the key name as stored.
                    If ctrName.EndsWith(DnsSuffix, StringComparison.OrdinalIgnoreCase) Then
                        ctrName = ctrName.Substring(0, ctrName.Length - DnsSuffix.Length)
                    End If
                    ' Port defaults to 80 and Activ to True when missing.
                    Dim Controller As New clSMController(ctrName, readRegistryValue(Of String)(CtrSect, "IP", ""), readRegistryValue(Of Integer)(CtrSect, "Port", 80), readRegistryValue(Of Boolean)(CtrSect, "Activ", True))
                    If String.IsNullOrEmpty(Controller.IP) AndAlso Not SkipControllerInit Then
                        Controller.IP = Await getDeviceIPAsync(Controller.Name & DnsSuffix)
                    End If
                    If Not SkipControllerInit Then Await setSMServerAndPortAsync(Controller)

                    setStartUpList(String.Format("Lade Controller {0}...", Controller.Name), 0.5)
                    Dim Slist As String() = readRegistrySubKeys(String.Format("{0}\Sensor", CtrSect))
                    If Not IsNothing(Slist) Then
                        For Each sensName In Slist
                            ' The section path passed here ends with "\", because readRegSensor
                            ' appends the sensor name directly.
                            Dim sem = readRegSensor(String.Format("{0}\Sensor\", CtrSect), sensName)
                            sem.Controller = Controller
                            Controller.Sensor.Add(sem)
                        Next
                    End If
                    Dim Alist As String() = readRegistrySubKeys(String.Format("{0}\Aktor", CtrSect))
                    If Not IsNothing(Alist) Then
                        For Each aktName In Alist
                            Dim akt = readRegAktor(String.Format("{0}\Aktor\", CtrSect), aktName)
                            akt.Controller = Controller
                            Controller.Aktor.Add(akt)
                        Next
                    End If
                    ' The controller is added only after its sensors and actors are attached, so
                    ' SMController never holds a half-filled entry from this loop.
                    SMController.Add(Controller)
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds SensorKennLinie from System\KennLinien, one list per subkey, with points stored as
    ''' "digit|value" in values "0".."Count-1". The new dictionary ignores case in names, so a
    ''' sensor's KennLinie text does not have to match the case of the key. When nothing was loaded,
    ''' the built-in curves are added instead.
    ''' </summary>
    Public Sub readRegKennlinien()
        Try
            SensorKennLinie = New Dictionary(Of String, clSensorKennLinienListe)(StringComparer.OrdinalIgnoreCase)
            Dim A As String() = readRegistrySubKeys("System\KennLinien")
            If Not A Is Nothing Then
                For Each KL In A
                    Dim Sect As String = String.Format("System\KennLinien\{0}", KL)
                    Dim SKLL As New clSensorKennLinienListe(KL)
                    For buStNu = 0 To readRegistryValue(Of Integer)(Sect, "Count", 0) - 1
                        ' The appended "|" keeps Temp(1) in range when the separator is missing.
                        ' Entries with an empty digit field are skipped. Val reads the leading
                        ' number of the digit field before CInt.
                        Dim Temp As String() = Split(readRegistryValue(Of String)(Sect, buStNu.ToString, "") & "|", "|")
                        If Temp(0) <> "" Then
                            SKLL.Items.Add(New clSensorKennLinienPunkt(CInt(Val(Temp(0))), Single.Parse(Temp(1))))
                        End If
                    Next
                    ' Points are sorted by Digit, so each list is in ascending order however its
                    ' values were numbered in the registry.
                    SKLL.Items.Sort(Function(x, y) (x.Digit.CompareTo(y.Digit)))
                    SensorKennLinie.Add(KL, SKLL)
                Next
            End If
            ' The defaults are used only when the result is empty, which includes a missing
            ' KennLinien key. A single stored curve is enough to suppress all the built-in ones.
            If SensorKennLinie.Count = 0 Then
                loadDefaultKennlinien()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds built-in curves under fixed names to SensorKennLinie. It is called only when the
    ''' dictionary is empty, so Add meets no existing names. Each list is sorted by Digit, the same
    ''' as the lists read from the registry.
    ''' </summary>
    Private Sub loadDefaultKennlinien()
        Try
            Dim SKLL As New clSensorKennLinienListe("ZAF")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, -40),
                                                                    New clSensorKennLinienPunkt(175, -20),
                                                                    New clSensorKennLinienPunkt(210, -16),
                                                                    New clSensorKennLinienPunkt(250, -12),
                                                                    New clSensorKennLinienPunkt(294, -8),
                                                                    New clSensorKennLinienPunkt(340, -4),
                                                                    New clSensorKennLinienPunkt(388, 0),
                                                                    New clSensorKennLinienPunkt(438, 4),
                                                                    New clSensorKennLinienPunkt(488, 8),
                                                                    New clSensorKennLinienPunkt(537, 12),
                                                                    New clSensorKennLinienPunkt(584, 16),
                                                                    New clSensorKennLinienPunkt(629, 20),
                                                                    New clSensorKennLinienPunkt(671, 24),
                                                                    New clSensorKennLinienPunkt(691, 26),
                                                                    New clSensorKennLinienPunkt(729, 30),
                                                                    New clSensorKennLinienPunkt(771, 35),
                                                                    New clSensorKennLinienPunkt(807, 40),
                                                                    New clSensorKennLinienPunkt(839, 45),
                                                                    New clSensorKennLinienPunkt(866, 50),
                                                                    New clSensorKennLinienPunkt(889, 55),
                                                                    New clSensorKennLinienPunkt(909, 60),
                                                                    New clSensorKennLinienPunkt(926, 65),
                                                                    New clSensorKennLinienPunkt(940, 70),
                                                                    New clSensorKennLinienPunkt(952, 75),
                                                                    New clSensorKennLinienPunkt(962, 80),
                                                                    New clSensorKennLinienPunkt(970, 85),
                                                                    New clSensorKennLinienPunkt(992, 100),
                                                                    New clSensorKennLinienPunkt(1023, 130)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)
            SKLL = New clSensorKennLinienListe("M87")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, -35),
                                                                    New clSensorKennLinienPunkt(121, -20),
                                                                    New clSensorKennLinienPunkt(151, -15),
                                                                    New clSensorKennLinienPunkt(186, -10),
                                                                    New clSensorKennLinienPunkt(225, -5),
                                                                    New clSensorKennLinienPunkt(267, 0),
                                                                    New clSensorKennLinienPunkt(313, 5),
                                                                    New clSensorKennLinienPunkt(361, 10),
                                                                    New clSensorKennLinienPunkt(411, 15),
                                                                    New clSensorKennLinienPunkt(461, 20),
                                                                    New clSensorKennLinienPunkt(511, 25),
                                                                    New clSensorKennLinienPunkt(559, 30),
                                                                    New clSensorKennLinienPunkt(606, 35),
                                                                    New clSensorKennLinienPunkt(650, 40),
                                                                    New clSensorKennLinienPunkt(690, 45),
                                                                    New clSensorKennLinienPunkt(727, 50),
                                                                    New clSensorKennLinienPunkt(760, 55),
                                                                    New clSensorKennLinienPunkt(789, 60),
                                                                    New clSensorKennLinienPunkt(816, 65),
                                                                    New clSensorKennLinienPunkt(839, 70),
                                                                    New clSensorKennLinienPunkt(860, 75),
                                                                    New clSensorKennLinienPunkt(879, 80),
                                                                    New clSensorKennLinienPunkt(895, 85),
                                                                    New clSensorKennLinienPunkt(909, 90),
                                                                    New clSensorKennLinienPunkt(921, 95),
                                                                    New clSensorKennLinienPunkt(932, 100),
                                                                    New clSensorKennLinienPunkt(1023, 140)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)

            SKLL = New clSensorKennLinienListe("M87-2°")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, -37),
                                                                    New clSensorKennLinienPunkt(121, -22),
                                                                    New clSensorKennLinienPunkt(151, -17),
                                                                    New clSensorKennLinienPunkt(186, -12),
                                                                    New clSensorKennLinienPunkt(225, -7),
                                                                    New clSensorKennLinienPunkt(267, -2),
                                                                    New clSensorKennLinienPunkt(313, 3),
                                                                    New clSensorKennLinienPunkt(361, 8),
                                                                    New clSensorKennLinienPunkt(411, 13),
                                                                    New clSensorKennLinienPunkt(461, 18),
                                                                    New clSensorKennLinienPunkt(511, 23),
                                                                    New clSensorKennLinienPunkt(559, 28),
                                                                    New clSensorKennLinienPunkt(606, 33),
                                                                    New clSensorKennLinienPunkt(650, 38),
                                                                    New clSensorKennLinienPunkt(690, 43),
                                                                    New clSensorKennLinienPunkt(727, 48),
                                                                    New clSensorKennLinienPunkt(760, 53),
                                                                    New clSensorKennLinienPunkt(789, 58),
                                                                    New clSensorKennLinienPunkt(816, 63),
                                                                    New clSensorKennLinienPunkt(839, 68),
                                                                    New clSensorKennLinienPunkt(860, 73),
                                                                    New clSensorKennLinienPunkt(879, 78),
                                                                    New clSensorKennLinienPunkt(895, 83),
                                                                    New clSensorKennLinienPunkt(909, 88),
                                                                    New clSensorKennLinienPunkt(921, 93),
                                                                    New clSensorKennLinienPunkt(932, 98),
                                                                    New clSensorKennLinienPunkt(1023, 138)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)

            SKLL = New clSensorKennLinienListe("SonneOSW")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, 0),
                                                                   New clSensorKennLinienPunkt(1024, 100000)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)

            SKLL = New clSensorKennLinienListe("SonneN")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, 0),
                                                                   New clSensorKennLinienPunkt(1024, 1000)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)

            SKLL = New clSensorKennLinienListe("Wind")
            SKLL.Items = New List(Of clSensorKennLinienPunkt) From {New clSensorKennLinienPunkt(0, 0),
                                                                   New clSensorKennLinienPunkt(420, 100)}
            SKLL.Items.Sort(Function(a, b) (a.Digit.CompareTo(b.Digit)))
            SensorKennLinie.Add(SKLL.Name, SKLL)

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Rewrites System\Controller from SMController. The whole tree is deleted first. Each
    ''' controller then gets Activ, IP and Port, plus one subkey per sensor and per actor, named
    ''' after that object. Key names use Controller.Name, from which readRegControllers removed
    ''' DnsSuffix.
    ''' </summary>
    Public Sub writeRegControllers(ByVal showIt As Boolean)
        Try
            Dim CtrSect As String
            deleteRegistryKey("System\Controller")
            For Each controller In SMController
                CtrSect = String.Format("System\Controller\{0}", controller.Name)
                writeRegistryValue(CtrSect, "Activ", controller.Activ.ToString)
                writeRegistryValue(CtrSect, "IP", controller.IP)
                writeRegistryValue(CtrSect, "Port", controller.Port.ToString)
                For Each sp In controller.Sensor
                    writeRegSensor(String.Format("{0}\Sensor\{1}", CtrSect, sp.Name), sp, showIt)
                Next
                For Each aktor In controller.Aktor
                    writeRegAktor(String.Format("{0}\Aktor\{1}", CtrSect, aktor.Name), aktor, showIt)
                Next
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the room, window and light sections. Each root is deleted, then only parameters
    ''' whose name the house editor still knows are written, together with their event logs.
    ''' Parameters without a house object therefore disappear from the registry on save.
    ''' </summary>
    Public Sub writeRegParameter(Optional ByVal ShowIt As Boolean = False)
        Try
            deleteRegistryKey("RaumParameter")
            For Each RP In RaumPar
                If ShowIt Then setStartUpList(String.Format("Sichere Raumparameter {0}", RP.Name), 0.2)
                If public_frmHaus.csHausEditor.ParameterExists(RP.Name) Then writeRegRaumPar(RP, True)
            Next

            deleteRegistryKey("FensterParameter")
            For Each FP In FensterPar
                If ShowIt Then setStartUpList(String.Format("Sichere Fensterparameter {0}", FP.Name), 0.2)
                If public_frmHaus.csHausEditor.ParameterExists(FP.Name) Then writeRegFensterPar(FP, True)
            Next

            deleteRegistryKey("LichtParameter")
            For Each LP In LichtPar
                If ShowIt Then setStartUpList(String.Format("Sichere Lichtparameter {0}", LP.Name), 0.2)
                If public_frmHaus.csHausEditor.ParameterExists(LP.Name) Then writeRegLichtPar(LP, True)
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the room's own section and writes it again from rp, under a key named rp.Name.
    ''' Numbers and flags are stored as text through CStr, and readRegRaumPar converts them back.
    ''' </summary>
    Public Sub writeRegRaumPar(rp As clRaumParameter, Optional ByVal includeLogs As Boolean = False)
        Dim Sect As String
        Try
            Sect = String.Format("RaumParameter\{0}", rp.Name)
            deleteRegistryKey(Sect)
            ' Nicknames are joined with ";" so readRegRaumPar can split them again.
            writeRegistryValue(Sect, "SpeechName", String.Join(";", rp.Nicknames))
            writeRegistryValue(Sect, "Microphone", rp.Microphone)
            writeRegistryValue(Sect, "Speaker", rp.Speaker)
            writeRegistryValue(Sect, "Etage", CStr(rp.Etage))
            writeRegistryValue(Sect, "hatHeizung", CStr(rp.hatHeizung))
            writeRegistryValue(Sect, "Ventil", rp.VentilName)
            writeRegistryValue(Sect, "VentilTyp", rp.VentilTyp)
            writeRegistryValue(Sect, "Sensor", rp.TempSensor)
            writeRegistryValue(Sect, "LeistungSensor", rp.Power.Sensor)
            writeRegistryValue(Sect, "Public", CStr(rp.isPublic))
            writeRegistryValue(Sect, "LeistungZählerTag", CStr(rp.Power.CounterDay))
            writeRegistryValue(Sect, "LeistungZählerWoche", CStr(rp.Power.CounterWeek))
            writeRegistryValue(Sect, "LeistungZählerMonat", CStr(rp.Power.CounterMonth))
            writeRegistryValue(Sect, "LeistungZählerJahr", CStr(rp.Power.CounterYear))
            writeRegistryValue(Sect, "LeistungKostenTag", CStr(rp.Power.CostDay))
            writeRegistryValue(Sect, "LeistungKostenWoche", CStr(rp.Power.CostWeek))
            writeRegistryValue(Sect, "LeistungKostenMonat", CStr(rp.Power.CostMonth))
            writeRegistryValue(Sect, "LeistungKostenJahr", CStr(rp.Power.CostYear))
            writeRegistryValue(Sect, "TimeControlOnOff", CStr(rp.TimeControlOnOff))
            writeRegistryValue(Sect, "TimeProgList", rp.getTimeProgsAsString)
            If includeLogs Then
                writeRegRaumEventLog(String.Format("{0}\EventLog", Sect), rp.EventLog)
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes and rewrites the window section with every setting and the current states, using the
    ''' value names readRegFensterPar expects. Enums such as SysMWG and Auslöser are stored as CInt
    ''' text, and flags as "True" or "False".
    ''' </summary>
    Public Sub writeRegFensterPar(fp As clFensterParameter, Optional ByVal includeLogs As Boolean = False)
        Dim Sect As String
        Try
            Sect = String.Format("FensterParameter\{0}", fp.Name)
            deleteRegistryKey(Sect)
            writeRegistryValue(Sect, "SpeechName", String.Join(";", fp.NickNames))
            writeRegistryValue(Sect, "Raum", fp.Raum)
            writeRegistryValue(Sect, "TimeControlOnOff", CStr(fp.TimeControlOnOff))
            writeRegistryValue(Sect, "TimeProgList", fp.getTimeProgsAsString)
            writeRegistryValue(Sect, "SysFahrZeitHo", CStr(fp.Sys.DriveTime))
            writeRegistryValue(Sect, "SysWinkelZeit", CStr(fp.Sys.AngleTime))
            writeRegistryValue(Sect, "SysMWG", CStr(CInt(fp.Sys.MWG)))
            writeRegistryValue(Sect, "SysIsRoll", CStr(fp.hasMotor))
            writeRegistryValue(Sect, "SysIsKontakt", CStr(fp.hasSensor))
            writeRegistryValue(Sect, "SysLuftCtrl", CStr(fp.HeatingAirCtrl))
            writeRegistryValue(Sect, "Auslöser", CStr(CInt(fp.Trigger)))
            writeRegistryValue(Sect, "Motor", fp.Motor)
            writeRegistryValue(Sect, "Sensor", fp.Sensor)
            writeRegistryValue(Sect, "Public", CStr(fp.isPublic))
            writeRegistryValue(Sect, "SonneHochOnOff", CStr(fp.Sun.UpOnOff))
            writeRegistryValue(Sect, "SonneTiefOnOff", CStr(fp.Sun.DownOnOff))
            writeRegistryValue(Sect, "SonneTi", CStr(fp.Sun.LightnessDown))
            writeRegistryValue(Sect, "SonneHo", CStr(fp.Sun.LightnessUp))
            writeRegistryValue(Sect, "SonneZT", CStr(fp.Sun.DelayDown))
            writeRegistryValue(Sect, "SonneZH", CStr(fp.Sun.DelayUp))
            writeRegistryValue(Sect, "SonneTempGrenzAussenTi", CStr(fp.Sun.TempGrenzAussenTief))
            writeRegistryValue(Sect, "SonneTempGrenzAussenHo", CStr(fp.Sun.TempGrenzAussenHoch))
            writeRegistryValue(Sect, "SonneTempGrenzInnenTi", CStr(fp.Sun.TempGrenzInnenTief))
            writeRegistryValue(Sect, "SonneTempGrenzInnenHo", CStr(fp.Sun.TempGrenzInnenHoch))
            writeRegistryValue(Sect, "SonneWinkelTi", CStr(fp.Sun.AngleDown))
            writeRegistryValue(Sect, "SonnePos", CStr(fp.Sun.PosDown))
            writeRegistryValue(Sect, "SonnePosHo", CStr(fp.Sun.PosUp))
            writeRegistryValue(Sect, "SonneAzimut", CStr(fp.Sun.Azimut))
            writeRegistryValue(Sect, "SonneHöhenWinkel", CStr(fp.Sun.Altitude))
            writeRegistryValue(Sect, "SonneWinkelHo", CStr(fp.Sun.AngleUp))
            writeRegistryValue(Sect, "SonneWinkelTi", CStr(fp.Sun.AngleDown))
            writeRegistryValue(Sect, "SonneActiv", CStr(fp.Sun.Activ))
            writeRegistryValue(Sect, "SonneBalanceTime", CStr(fp.Sun.BalanceTime))
            writeRegistryValue(Sect, "DaemHochOnOff", CStr(fp.Dusk.UpOnOff))
            writeRegistryValue(Sect, "DaemTiefOnOff", CStr(fp.Dusk.DownOnOff))
            writeRegistryValue(Sect, "DaemHo", CStr(fp.Dusk.LightnessUp))
            writeRegistryValue(Sect, "DaemTi", CStr(fp.Dusk.LightnessDown))
            writeRegistryValue(Sect, "DaemZH", CStr(fp.Dusk.DelayUp))
            writeRegistryValue(Sect, "DaemZT", CStr(fp.Dusk.DelayDown))
            writeRegistryValue(Sect, "DaemWinkelHo", CStr(fp.Dusk.AngleUp))
            writeRegistryValue(Sect, "DaemWinkelTi", CStr(fp.Dusk.AngleDown))
            writeRegistryValue(Sect, "WindOnOff", CStr(fp.Wind.OnOff))
            writeRegistryValue(Sect, "Wind", CStr(fp.Wind.Value))
            writeRegistryValue(Sect, "WindZT", CStr(fp.Wind.DelayDown))
            writeRegistryValue(Sect, "EisOnOff", CStr(fp.Ice.OnOff))
            writeRegistryValue(Sect, "EisEin", CStr(fp.Ice.Ein))
            writeRegistryValue(Sect, "EisAus", CStr(fp.Ice.Aus))
            writeRegistryValue(Sect, "NachtsLueftenOnOff", CStr(fp.NightAirCondition.OnOff))
            writeRegistryValue(Sect, "NachtsLueftenPos", CStr(fp.NightAirCondition.Pos))
            writeRegistryValue(Sect, "NachtsLueftenTempGrenz", CStr(fp.NightAirCondition.TempLimit))
            writeRegistryValue(Sect, "NachtsLueftenWinkel", CStr(fp.NightAirCondition.Angle))
            writeRegistryValue(Sect, "InsektenschutzOnOff", CStr(fp.InsectProtect.OnOff))
            writeRegistryValue(Sect, "FensterAuf_RollHoch", CStr(fp.WindowOpen.MotorUp))
            writeRegistryValue(Sect, "FensterAuf_ZT", CStr(fp.WindowOpen.DelayDown))
            writeRegistryValue(Sect, "Regen_RollTief", CStr(fp.Rain.MotorDown))
            writeRegistryValue(Sect, "Regen_Pos", CStr(fp.Rain.Pos))
            writeRegistryValue(Sect, "Regen_ZT", CStr(fp.Rain.DelayDown))
            writeRegistryValue(Sect, "SichtSchutzOnOff", CStr(fp.ViewProtect.OnOff))
            writeRegistryValue(Sect, "SichtSchutzLux", CStr(fp.ViewProtect.Lightness))
            ' Current position, angle, and the activity and lock flags are saved so that a boot or
            ' a web update can restore them through readRegFensterPar.
            writeRegistryValue(Sect, "CurPos", CStr(fp.CurPos))
            writeRegistryValue(Sect, "CurWin", CStr(fp.CurAngle))
            writeRegistryValue(Sect, "Closed", CStr(fp.Closed))
            writeRegistryValue(Sect, "SonneAktiv", CStr(fp.Sun.Activ))
            writeRegistryValue(Sect, "DaemAbendActiv", CStr(fp.Dusk.AbendActiv))
            writeRegistryValue(Sect, "DaemMorgenActiv", CStr(fp.Dusk.MorgenActiv))
            writeRegistryValue(Sect, "EisSperre", CStr(fp.Ice.Locked))
            writeRegistryValue(Sect, "WindSperre", CStr(fp.Wind.Locked))
            If includeLogs Then
                writeRegFensterEventLog(String.Format("{0}\EventLog", Sect), fp.EventLog)
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes and rewrites the light section, including OnOff, which readRegLichterPar reads back
    ''' only when WebUpd is set.
    ''' </summary>
    Public Sub writeRegLichtPar(lp As clLichtParameter, Optional ByVal includeLogs As Boolean = False)
        Dim Sect As String
        Try
            Sect = String.Format("LichtParameter\{0}", lp.Name)
            deleteRegistryKey(Sect)
            writeRegistryValue(Sect, "SpeechName", String.Join(";", lp.NickNames))
            writeRegistryValue(Sect, "Raum", lp.Raum)
            writeRegistryValue(Sect, "Aktor", lp.Aktor)
            writeRegistryValue(Sect, "isHauptLicht", CStr(lp.isMainLight))
            writeRegistryValue(Sect, "LichtTyp", CStr(CInt(lp.LichtTyp)))
            writeRegistryValue(Sect, "TimeControlOnOff", CStr(lp.TimeControlOnOff))
            writeRegistryValue(Sect, "TimeProgList", lp.getTimeProgsAsString)
            writeRegistryValue(Sect, "Auslöser", CStr(CInt(lp.Trigger)))
            writeRegistryValue(Sect, "Public", CStr(lp.isPublic))
            writeRegistryValue(Sect, "FxMasterOnOff", CStr(lp.fx.MasterOnOff))
            writeRegistryValue(Sect, "FxZeitOnOff", CStr(lp.fx.ZeitOnOff))
            writeRegistryValue(Sect, "FxZeitVal", CStr(lp.fx.ZeitVal))
            writeRegistryValue(Sect, "FxLuxOnOff", CStr(lp.fx.LuxOnOff))
            writeRegistryValue(Sect, "FxLuxVal", CStr(lp.fx.LuxVal))
            writeRegistryValue(Sect, "FxCopyOnOff", CStr(lp.fx.CopyOnOff))
            ' While copying is off, the actor and sensor names are stored as "---", the same value
            ' readRegLichterPar uses as its default, instead of the names currently held.
            If lp.fx.CopyOnOff Then
                writeRegistryValue(Sect, "FxCopyAktor", lp.fx.CopyAktor)
                writeRegistryValue(Sect, "FxCopySensor", lp.fx.CopySensor)
            Else
                writeRegistryValue(Sect, "FxCopyAktor", "---")
                writeRegistryValue(Sect, "FxCopySensor", "---")
            End If
            writeRegistryValue(Sect, "FxCopyMode", CStr(lp.fx.CopyMode))
            writeRegistryValue(Sect, "FxCopyEin", CStr(lp.fx.CopyEin))
            writeRegistryValue(Sect, "FxCopyAus", CStr(lp.fx.CopyAus))
            writeRegistryValue(Sect, "FxCopyInvers", CStr(lp.fx.CopyInvers))
            writeRegistryValue(Sect, "FxCopyLuxOnOff", CStr(lp.fx.CopyLuxOnOff))
            writeRegistryValue(Sect, "FxCopyLuxVal", CStr(lp.fx.CopyLuxVal))
            writeRegistryValue(Sect, "OnOff", CStr(lp.OnOff))
            writeRegistryValue(Sect, "LeistungSensor", lp.Power.Sensor)
            writeRegistryValue(Sect, "LeistungZählerTag", CStr(lp.Power.CounterDay))
            writeRegistryValue(Sect, "LeistungZählerWoche", CStr(lp.Power.CounterWeek))
            writeRegistryValue(Sect, "LeistungZählerMonat", CStr(lp.Power.CounterMonth))
            writeRegistryValue(Sect, "LeistungZählerJahr", CStr(lp.Power.CounterYear))
            writeRegistryValue(Sect, "LeistungKostenTag", CStr(lp.Power.CostDay))
            writeRegistryValue(Sect, "LeistungKostenWoche", CStr(lp.Power.CostWeek))
            writeRegistryValue(Sect, "LeistungKostenMonat", CStr(lp.Power.CostMonth))
            writeRegistryValue(Sect, "LeistungKostenJahr", CStr(lp.Power.CostYear))
            If includeLogs Then
                writeRegLichtEventLog(String.Format("{0}\EventLog", Sect), lp.EventLog)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one sensor into Sect and skips a Nothing sensor. IRcode is written as upper-case
    ''' hexadecimal and Tarif as its member name, both forms that readRegSensor parses back.
    ''' </summary>
    Private Sub writeRegSensor(ByVal Sect As String, ByVal sensor As clDalmeRex_Sensor, ByVal ShowIt As Boolean)
        Try
            If IsNothing(sensor) Then Return
            If ShowIt Then setStartUpList(String.Format("Sichere Sensor {0}", sensor.Name), 0.15)
            writeRegistryValue(Sect, "Name", sensor.Name)
            writeRegistryValue(Sect, "Port", sensor.Port.ToString)
            writeRegistryValue(Sect, "Script", sensor.ScriptPath)
            writeRegistryValue(Sect, "ScriptPar", sensor.ScriptParameter)
            writeRegistryValue(Sect, "OneWireID", sensor.OneWireID)
            writeRegistryValue(Sect, "IRcode", sensor.IR.Code.ToString("X"))
            writeRegistryValue(Sect, "IRprotocol", sensor.IR.Protocol)
            writeRegistryValue(Sect, "IRbits", sensor.IR.Bits.ToString)
            writeRegistryValue(Sect, "KennLinie", sensor.KennLinie)
            writeRegistryValue(Sect, "Tarif", sensor.Tarif.ToString)
            writeRegistryValue(Sect, "Funktion", sensor.Funktion.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one actor into Sect and skips a Nothing actor. The value names match readRegAktor,
    ''' including IRrepeat, and the IR code is written as upper-case hexadecimal.
    ''' </summary>
    Private Sub writeRegAktor(ByVal Sect As String, ByVal aktor As clDalmeRex_Aktor, ByVal ShowIt As Boolean)
        Try
            If IsNothing(aktor) Then Return
            If ShowIt Then setStartUpList(String.Format("Sichere Aktor {0}", aktor.Name), 0.15)
            writeRegistryValue(Sect, "Name", aktor.Name)
            writeRegistryValue(Sect, "Funktion", aktor.Funktion.ToString)
            writeRegistryValue(Sect, "Port", aktor.Port.ToString)
            writeRegistryValue(Sect, "Script", aktor.ScriptPath)
            writeRegistryValue(Sect, "ScriptPar", aktor.ScriptParameter)
            writeRegistryValue(Sect, "IRcode", aktor.IR.Code.ToString("X"))
            writeRegistryValue(Sect, "IRprotocol", aktor.IR.Protocol)
            writeRegistryValue(Sect, "IRbits", aktor.IR.Bits.ToString)
            writeRegistryValue(Sect, "IRrepeat", aktor.IR.Repeat.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes System\KennLinien and writes each curve as values "0".."n-1" holding "digit|value",
    ''' with Count written after the points. String.Format uses the current culture, so a fractional
    ''' Value is read back by Single.Parse under the same culture.
    ''' </summary>
    Public Sub writeRegKennlinie(showIt As Boolean)
        Try
            deleteRegistryKey("System\KennLinien")
            For Each kl In SensorKennLinie.Values
                If showIt Then setStartUpList(String.Format("Sichere KennLinie {0}", kl.Name), 0.05)
                Dim Sect As String = String.Format("System\KennLinien\{0}", kl.Name)
                Dim a As Integer = 0
                For Each LN In kl.Items
                    writeRegistryValue(Sect, a.ToString, String.Format("{0}|{1}", LN.Digit, LN.Value))
                    a += 1
                Next
                writeRegistryValue(Sect, "Count", a.ToString)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each entry at its list index t, but only entries that pass IsDate are counted in C,
    ''' and C is stored as Count. The integer index and count become text when passed to
    ''' writeRegistryValue: t = 3 gives the value name "3".
    ''' </summary>
    Private Sub writeRegRaumEventLog(RegSection As String, Log As List(Of clRaumEventLog))
        Try
            Dim C As Integer = 0
            For t = 0 To Log.Count - 1
                If IsDate(Log(t).Time) Then
                    ' String.Format writes the time in the current culture, the same culture
                    ' DateTime.Parse uses when the log is read back.
                    writeRegistryValue(RegSection, t, String.Format("{0};{1}", Log(t).Time, Log(t).State))
                    C += 1
                End If
            Next
            writeRegistryValue(RegSection, "Count", C)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub writeRegFensterEventLog(RegSection As String, Log As List(Of clFensterEventLog))
        Try
            Dim C As Integer = 0
            For t = 0 To Log.Count - 1
                If IsDate(Log(t).Time) Then
                    ' String.Format writes Trigger as the enum member name, and
                    ' ReadRegFensterEventLog parses it with Enum.TryParse.
                    writeRegistryValue(RegSection, t, String.Format("{0};{1};{2};{3};{4}", Log(t).Time, Log(t).State, Log(t).Position, Log(t).Angle, Log(t).Trigger))
                    C += 1
                End If
            Next
            writeRegistryValue(RegSection, "Count", C)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub writeRegLichtEventLog(RegSection As String, Log As List(Of clLichtEventLog))
        Try
            Dim C As Integer = 0
            For t = 0 To Log.Count - 1
                If IsDate(Log(t).Time) Then
                    ' Trigger is written by member name, and ReadRegLichtEventLog falls back to
                    ' Button when the name does not parse.
                    writeRegistryValue(RegSection, t, String.Format("{0};{1};{2}", Log(t).Time, Log(t).State, Log(t).Trigger))
                    C += 1
                End If
            Next
            writeRegistryValue(RegSection, "Count", C)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one string value below the application root, creating the section when needed.
    ''' Nothing is written while SystemBoot is set unless writeDuringBoot is True, and nothing at
    ''' all while SaveSettingsEnabled is False. A Nothing value still creates the section but stores
    ''' no value.
    ''' </summary>
    Public Sub writeRegistryValue(ByVal RegSection As String, ByVal RegKey As String, ByVal RegValue As String, Optional ByVal writeDuringBoot As Boolean = False)
        If SystemBoot And Not writeDuringBoot Then Exit Sub
        If Not SaveSettingsEnabled Then Exit Sub
        Try
            Dim RegSubKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", RegSection), True)

            If IsNothing(RegSubKey) = True Then
                ' CreateSubKey creates every missing key on the path. The key is then opened again
                ' for writing, so the code below always has a writable handle.
                My.Computer.Registry.CurrentUser.CreateSubKey(String.Format("{0}\{1}", "Software\DalmeRex", RegSection))
                RegSubKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", RegSection), True)
            End If
            If Not IsNothing(RegValue) Then RegSubKey.SetValue(RegKey, RegValue)
            RegSubKey.Close()
        Catch ex As Exception
            ' The exception is not rethrown; this flag is the only failure signal a caller gets.
            RegistryWriteFailed = True
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a section, with all its subkeys, below the application root. RegistryKeyExist is
    ''' checked first, so a missing section is simply left alone.
    ''' </summary>
    Public Sub deleteRegistryKey(ByVal KeyName As String)
        'HKEY_CURRENT_USER\Software\DalmeRex\
        Try
            If RegistryKeyExist(KeyName) Then My.Computer.Registry.CurrentUser.DeleteSubKeyTree(String.Format("{0}\{1}", "Software\DalmeRex", KeyName))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the section for writing and removes one value. A missing section or a missing value
    ''' throws, and the exception goes to storeException.
    ''' </summary>
    Public Sub deleteRegistryValue(ByVal KeyName As String, ByVal ValueName As String)
        Try
            Dim key As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(String.Format("{0}\{1}", "Software\DalmeRex", KeyName), True)
            key.DeleteValue(ValueName)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Set while writeReg runs, so a second call during a save returns at once. It is cleared after
    ''' the Try, which also happens when a step throws.
    ''' </summary>
    Private m_WriteRegBusy As Boolean = False
    ''' <summary>
    ''' Saves all settings in a fixed order. Nothing is saved in demo mode, when the save switch is
    ''' off and forceWrite is False, or while another save is running. The order is main parameters
    ''' (house objects, colours, rooms, windows, lights), then system colours with controllers and
    ''' curves, diagram, Schaltplan editor, multimedia, macros, radio, web users, chat history and
    ''' speech rules. LastSave and InstallPath come last.
    ''' </summary>
    Friend Sub writeReg(Optional ByVal ShowIt As Boolean = False, Optional ByVal forceWrite As Boolean = False)
        Try
            If License.Mode = eLicenseMode.Demo Then Exit Sub
            If Not (public_frmOption.csOnOff_SaveSettings.Value Or forceWrite) Then Exit Sub
            ' Tested after the licence and switch checks, so those early exits never change the
            ' flag.
            If m_WriteRegBusy Then Exit Sub
            m_WriteRegBusy = True
            writeRegMainParameter(ShowIt)
            writeRegSystem(ShowIt)

            If ShowIt Then setStartUpLabel("Sichere Diagramm...")
            public_frmDiagramm.csDiagramm.writeRegDiagramData(ShowIt)

            If ShowIt Then setStartUpLabel("Sichere Schaltplan...")
            public_frmSchaltplan.csSchaltplanEditor.saveObjectsToReg(ShowIt)

            writeRegMultimedia(ShowIt)
            writeRegMacro(ShowIt)
            writeRegRadio(ShowIt)
            writeRegWebServer(ShowIt)
            SaveChatHistory()
            SaveSpeechAssiRules()
            writeRegistryValue("", "LastSave", Now, False)
            ' With writeDuringBoot False, both root values are skipped while SystemBoot is set.
            writeRegistryValue("", "InstallPath", Application.ExecutablePath, False)

        Catch ex As Exception
            storeException(ex)
        End Try
        m_WriteRegBusy = False
    End Sub

    ''' <summary>
    ''' Saves the house editor's objects, then the master, heating, ventilation, diagram and option
    ''' settings, then the colour schemes. The room, window and light parameters follow through
    ''' writeRegParameter.
    ''' </summary>
    Private Sub writeRegMainParameter(Optional ByVal ShowIt As Boolean = False)
        Try
            If ShowIt Then setStartUpList("Sichere Benutzer Farben...", 0.1)
            public_frmHaus.csHausEditor.saveObjectsToReg(ShowIt)
            writeRegHaus()
            writeRegHeizung()
            writeRegLueftung()
            writeRegDiagramm()
            writeRegOption()

            ' The colour key is rebuilt from the list on every save; the chosen ColorID is kept.
            Dim ColorID As String = readRegistryValue(Of String)("System\Color", "ColorID", "")
            deleteRegistryKey("System\Color")
            If ColorID <> "" Then writeRegistryValue("System\Color", "ColorID", ColorID)
            ' Each entry is written as "name=value" from the two index-aligned lists, and Count is
            ' written last, in the form readRegMainParameter splits again.
            For v = 0 To public_frmOption.lst_ColorSchema.Items.Count - 1
                writeRegistryValue("System\Color", v.ToString, String.Format("{0}={1}", public_frmOption.lst_ColorSchema.Items(v), public_frmOption.lst_ColorSchemaColor.Items(v)))
            Next
            writeRegistryValue("System\Color", "Count", public_frmOption.lst_ColorSchema.Items.Count.ToString)
            writeRegParameter(ShowIt)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the current colours as five Color2Str values joined by "|", then rewrites the
    ''' controllers and the sensor curves. It returns early when SaveSettingsEnabled is off, which
    ''' also skips the deletes that writeRegControllers and writeRegKennlinie would perform.
    ''' </summary>
    Friend Sub writeRegSystem(ByVal ShowIt As Boolean)
        Try
            If Not SaveSettingsEnabled Then Exit Sub
            Dim Va As String = String.Format("{0}|", Color2Str(sysColor.BgBody)) &
                    String.Format("{0}|", Color2Str(sysColor.BgFrame)) &
                    String.Format("{0}|", Color2Str(sysColor.BgItem)) &
                    String.Format("{0}|", Color2Str(sysColor.BgItem2)) &
                    String.Format("{0}", Color2Str(sysColor.FgLabel))
            ' This runs after writeRegMainParameter has deleted and rebuilt System\Color inside
            ' writeReg, so the Current value written here is kept.
            writeRegistryValue("System\Color", "Current", Va)

            writeRegControllers(ShowIt)
            writeRegKennlinie(ShowIt)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores each switch of cMasterAutomatik under System as text produced by CStr.
    ''' </summary>
    Private Sub writeRegHaus()
        writeRegistryValue("System", "MasterAutomatik", CStr(cMasterAutomatik.Master))
        writeRegistryValue("System", "MasterDämmerHoch", CStr(cMasterAutomatik.DämmerHoch))
        writeRegistryValue("System", "MasterDämmerTief", CStr(cMasterAutomatik.DämmerTief))
        writeRegistryValue("System", "MasterEisWind", CStr(cMasterAutomatik.EisWind))
        writeRegistryValue("System", "MasterFenster", CStr(cMasterAutomatik.Fenster))
        writeRegistryValue("System", "MasterLicht", CStr(cMasterAutomatik.Licht))
        writeRegistryValue("System", "MasterSonneTief", CStr(cMasterAutomatik.SonneTief))
        writeRegistryValue("System", "MasterSonneHoch", CStr(cMasterAutomatik.SonneHoch))
        writeRegistryValue("System", "MasterZeit", CStr(cMasterAutomatik.Zeit))
    End Sub

    ''' <summary>
    ''' Writes the switches and limits under Heizung. Time programs go into subsections:
    ''' TimeProgList0 to TimeProgList2 under Heizung\Heizung, and one program each under
    ''' BrauchWasser and Zirkulation.
    ''' </summary>
    Private Sub writeRegHeizung()
        ' HEIZUNG
        '*******
        writeRegistryValue("Heizung\Heizung", "TimeProgHeiz", CStr(cHeizung.TimeProgHeiz))
        writeRegistryValue("Heizung", "HeizungOnOff", CStr(cHeizung.HeizungOnOff))
        writeRegistryValue("Heizung", "BrauchwasserOnOff", CStr(cHeizung.BrauchWasserOnOff))
        writeRegistryValue("Heizung", "ZirkulationOnOff", CStr(cHeizung.ZirkOnOff))

        For v = 0 To 2
            writeRegistryValue("Heizung\Heizung", String.Format("TimeProgList{0}", v), cHeizung.getHeizTimeProgsAsString(v))
        Next
        writeRegistryValue("Heizung\BrauchWasser", "TimeProgList", cHeizung.getBrauchWasserTimeProgsAsString())
        writeRegistryValue("Heizung\Zirkulation", "TimeProgList", cHeizung.getZirkTimeProgsAsString())
        writeRegistryValue("Heizung", "HeizTakt", CStr(cHeizung.HeizTakt))
        writeRegistryValue("Heizung", "SonneAIFaktor", CStr(cHeizung.SonneAIFaktor))
        writeRegistryValue("Heizung", "TempAIFaktor", CStr(cHeizung.TempAIFaktor))
        writeRegistryValue("Heizung", "TempGrenzAussen", CStr(cHeizung.TempGrenzAussen))
        writeRegistryValue("Heizung", "TempSollNacht", CStr(cHeizung.TempSollNacht))
        writeRegistryValue("Heizung", "TempSollTag", CStr(cHeizung.TempSollTag))
        writeRegistryValue("Heizung", "BrauchwasserNacht", CStr(cHeizung.TempSollBrauchWasserNacht))
        writeRegistryValue("Heizung", "BrauchwasserTag", CStr(cHeizung.TempSollBrauchWasserTag))
        writeRegistryValue("Heizung", "VorhersageAIFaktor", CStr(cHeizung.VorhersageAIFaktor))
        writeRegistryValue("Heizung", "BrauchWasserDelta", CStr(cHeizung.WasserDelta))
        writeRegistryValue("Heizung", "HeizStabGrenz", CStr(cHeizung.HeizStabGrenzTemp))
        writeRegistryValue("Heizung", "HeizStabTakt", CStr(cHeizung.HeizStabTakt))
        writeRegistryValue("Heizung", "HeizVorlauf", CStr(cHeizung.TempMaxHeizVorlauf))
    End Sub

    ''' <summary>
    ''' Writes cLüftung's switch, times, time program and power values under Lüftung as text.
    ''' </summary>
    Private Sub writeRegLueftung()
        'Lüftung
        '*******
        writeRegistryValue("Lüftung", "LüftungOnOff", CStr(cLüftung.OnOff))
        writeRegistryValue("Lüftung", "StossLuft", CStr(cLüftung.StossLuftTime))
        writeRegistryValue("Lüftung", "TimeProgList", cLüftung.getTimeProgsAsString())
        writeRegistryValue("Lüftung", "FensterAus", CStr(cLüftung.FensterAus))
        writeRegistryValue("Lüftung", "LeistungTag", CStr(cLüftung.LeistungTag))
        writeRegistryValue("Lüftung", "LeistungNacht", CStr(cLüftung.LeistungNacht))
        writeRegistryValue("Lüftung", "StossLuft", CStr(cLüftung.StossLuftTime))

    End Sub


    ''' <summary>
    ''' Writes one Diagramm\&lt;GraphName&gt; section per graph, holding colour, visibility, source,
    ''' type as CInt, and record time. GraphPosY holds the Zoom value.
    ''' </summary>
    Friend Sub writeRegDiagramm()
        Try
            With public_frmDiagramm.csDiagramm
                Dim Sect As String
                For gc = 0 To .GraphCount - 1
                    Sect = String.Format("Diagramm\{0}", .GraphName(gc))
                    writeRegistryValue(Sect, "Color", Color2Str(.GraphColor(gc)))
                    writeRegistryValue(Sect, "OnOff", CStr(.GraphVisible(gc)))
                    writeRegistryValue(Sect, "ParName", .GraphSource(gc))
                    writeRegistryValue(Sect, "Typ", CStr(CInt(.GraphTyp(gc))))
                    writeRegistryValue(Sect, "RecordTime", CStr(.RecordTime(gc)))
                Next
                writeRegistryValue("Diagramm", "GraphPosX", CStr(.GraphPosX))
                writeRegistryValue("Diagramm", "GraphPosY", CStr(.Zoom))
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes general options under System and Optionen, including the location fields of Standort.
    ''' Numbers go through CStr, so decimals such as GeoLat use the current culture's separator.
    ''' </summary>
    Friend Sub writeRegOption()
        Try
            writeRegistryValue("System", "SaveSettings", CStr(SaveSettingsEnabled))
            writeRegistryValue("System", "FormFadeSteps", CStr(FormFade.Steps))
            writeRegistryValue("System", "FormFadeSpeed", CStr(FormFade.Speed))
            writeRegistryValue("Optionen", "ArchivSettings", CStr(ArchivSettingsInterval))
            writeRegistryValue("Optionen", "ArchivMaxCount", CStr(ArchivSettingsMaxCount))
            writeRegistryValue("Optionen", "HilfeText", CStr(showHelpInfo))
            writeRegistryValue("Optionen", "Land", Standort.Country)
            writeRegistryValue("Optionen", "Postleitzahl", CStr(Standort.PostCode))
            writeRegistryValue("Optionen", "Standort", Standort.CityName)
            writeRegistryValue("Optionen", "Bundesland", Standort.Province)
            writeRegistryValue("Optionen", "BreitenGrad", CStr(Standort.GeoLat))
            writeRegistryValue("Optionen", "LängenGrad", CStr(Standort.GeoLon))
            writeRegistryValue("Optionen", "DämmerungsVerhalten", CStr(Standort.DämmerungsWinkel))
            writeRegistryValue("Optionen", "Zoom", Standort.Zoom.ToString())
            writeRegistryValue("Optionen", "MapLayer", Standort.MapLayer)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the tray-button switch and the three media paths and filters that
    ''' readRegMainParameter loads back into mmInitPath.
    ''' </summary>
    Friend Sub writeRegMultimedia(Optional ByVal ShowIt As Boolean = False)
        Try
            If ShowIt Then setStartUpList("Sichere Multimedia-Einstellungen...", 1)
            writeRegistryValue("Multimedia", "ShowIconTray", public_frmMultimedia.ctlMediaSettings.onoff_ShowIconTrayButtons.Value.ToString)
            writeRegistryValue("Multimedia", "MusikPath", mmInitPath(mmType.Musik).Path)
            writeRegistryValue("Multimedia", "MusikFilter", mmInitPath(mmType.Musik).Filter)
            writeRegistryValue("Multimedia", "VideoPath", mmInitPath(mmType.Video).Path)
            writeRegistryValue("Multimedia", "VideoFilter", mmInitPath(mmType.Video).Filter)
            writeRegistryValue("Multimedia", "PhotoPath", mmInitPath(mmType.Photo).Path)
            writeRegistryValue("Multimedia", "PhotoFilter", mmInitPath(mmType.Photo).Filter)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting the Macro key also removes its MasterOnOff value, so the switch is written again
    ''' straight after the delete and before any macro. Each macro then gets Macro\&lt;name&gt; with
    ''' a Name value and one subkey per actor and per sensor.
    ''' </summary>
    Friend Sub writeRegMacro(Optional ByVal ShowIt As Boolean = False)
        Try
            deleteRegistryKey("Macro")
            writeRegistryValue("Macro", "MasterOnOff", CStr(public_frmMultimedia.csOnOff_MasterMacro.Value))
            If ShowIt Then setStartUpList("Sichere Macros...", 1)
            For Each m In Macro
                If ShowIt Then setStartUpList(String.Format("Sichere Macro {0}", m.Name), 0.2)
                writeRegistryValue(String.Format("Macro\{0}", m.Name), "Name", m.Name)
                For Each akt In m.macAktor
                    ' Actor and sensor keys are named after the actor and sensor; their Name values
                    ' keep the case. readRegMacros passes these names back to the constructors.
                    Dim sectA As String = String.Format("Macro\{0}\Aktor\{1}", m.Name, akt.Aktor)
                    writeRegistryValue(sectA, "Name", akt.Aktor)
                    writeRegistryValue(sectA, "RadioUrl", akt.RadioUrl)
                    writeRegistryValue(sectA, "RadioDevice", akt.RadioDevice)
                    writeRegistryValue(sectA, "RadioVolume", CStr(akt.RadioVolume))
                    writeRegistryValue(sectA, "DelayOnOff", CStr(akt.DelayOnOff))
                    writeRegistryValue(sectA, "DelayValue", CStr(akt.DelayValue))
                    writeRegistryValue(sectA, "MotorPos", CStr(akt.MotorPos))
                    writeRegistryValue(sectA, "MotorWin", CStr(akt.MotorWin))
                    writeRegistryValue(sectA, "SunLessThenValue", CStr(akt.SunLessThenValue))
                    writeRegistryValue(sectA, "SunOnOff", CStr(akt.SunOnOff))
                    writeRegistryValue(sectA, "SunValue", CStr(akt.SunValue))
                    writeRegistryValue(sectA, "TriVal", CStr(akt.TriVal))
                    ' Type is stored as its integer, and readRegMacros converts it back with
                    ' readRegistryValue(Of mmIcon).
                    writeRegistryValue(sectA, "Type", CStr(CInt(akt.Type)))
                Next
                For Each sens In m.macSensor
                    Dim sectS As String = String.Format("Macro\{0}\Sensor\{1}", m.Name, sens.Sensor)
                    writeRegistryValue(sectS, "Name", sens.Sensor)
                    writeRegistryValue(sectS, "OnEvent", CStr(sens.OnEvent))
                    writeRegistryValue(sectS, "OffEvent", CStr(sens.OffEvent))
                    writeRegistryValue(sectS, "Type", CStr(CInt(sens.Type)))
                Next
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Radio key, writes the header widths of the station list, then the favourites,
    ''' then the selected country text. Each favourite uses the station uuid as value name and the
    ''' URL as data.
    ''' </summary>
    Friend Sub writeRegRadio(Optional ByVal ShowIt As Boolean = False)
        Try
            deleteRegistryKey("Radio")
            If ShowIt Then
                setStartUpLabel("Sichere Radio...")
                setStartUpList("Sichere Radio...", 3)
            End If
            writeLVHeaderWidth(public_frmMultimedia.LV_RadioStation, "Radio", "HeaderWidth")

            deleteRegistryKey("Radio\Favorits")
            ' A uuid that appears twice in RadioFavorits overwrites its earlier value, so each
            ' uuid is stored once.
            For Each fav In RadioFavorits
                writeRegistryValue("Radio\Favorits", fav.stationuuid, fav.url)
            Next
            writeRegistryValue("Radio", "Country", public_frmMultimedia.cbo_RadioCountry.Text)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub writeRegWebServer(Optional ByVal ShowIt As Boolean = False)
        Try
            ' The users key is deleted before the users are rewritten.
            deleteRegistryKey("WebServer\Users")
            If ShowIt Then setStartUpList("Sichere Webuser...", 3)
            ' Users go into numbered subkeys 0..Count-1, with each password passed through Encrypt
            ' so readRegWebServer can pass it through Decrypt. Count is written after the users.
            For v = 0 To WebUser.Count - 1
                writeRegistryValue(String.Format("WebServer\Users\{0}", v), "Name", WebUser(v).Name)
                writeRegistryValue(String.Format("WebServer\Users\{0}", v), "Password", Encrypt(WebUser(v).PWD))
            Next
            writeRegistryValue("WebServer\Users", "Count", WebUser.Count.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites System\WebCam from WebCam: the header widths, then one numbered subkey per camera
    ''' with its settings and encrypted password. Under each camera come the window and light
    ''' regions as point lists with counts, in the layout readRegWebCams reads. writeReg does not
    ''' call this method.
    ''' </summary>
    Friend Sub writeRegWebCam()
        Try
            deleteRegistryKey("System\WebCam")
            ' The header widths are written after the delete, so the delete does not remove them.
            writeLVHeaderWidth(public_frmWeb.LV_WebCam, "System\WebCam", "HeaderWidth")
            Dim Sect As String, SectWindows As String
            For i As Integer = 0 To WebCam.Count - 1
                Sect = "System\WebCam\" & i.ToString
                With WebCam(i)
                    writeRegistryValue(Sect, "Name", .Name)
                    writeRegistryValue(Sect, "RaumName", .RaumName)
                    writeRegistryValue(Sect, "Address", .Url)
                    writeRegistryValue(Sect, "User", .User)
                    writeRegistryValue(Sect, "HistoryOnOff", .HistoryOnOff.ToString)
                    writeRegistryValue(Sect, "CompareOnOff", .CompareOnOff.ToString)
                    writeRegistryValue(Sect, "CompareLevel", .CompareLevel.ToString)
                    writeRegistryValue(Sect, "HistoryInterval", .HistoryInterval.ToString)
                    writeRegistryValue(Sect, "HistoryCount", .HistoryCount.ToString)
                    writeRegistryValue(Sect, "HistoryPath", .HistoryPath)
                    writeRegistryValue(Sect, "HistoryTime", TimeProgsListToString(.TimeProgs))
                    writeRegistryValue(Sect, "Pwd", Encrypt(.Pwd))
                    deleteRegistryKey(Sect & "\Fenster")
                    For selFen = 0 To .Fenster.Count - 1
                        SectWindows = Sect & "\Fenster\" & selFen.ToString
                        writeRegistryValue(SectWindows, "Name", .Fenster(selFen).Name)
                        ' Each path point is written as "X|Y" using ToString, and the point Count
                        ' comes from PointCount. readRegWebCams rebuilds the polygon from these
                        ' points.
                        For selPunkt = 0 To .Fenster(selFen).Path.PathPoints.Count - 1
                            writeRegistryValue(SectWindows & "\Points", selPunkt.ToString, .Fenster(selFen).Path.PathPoints(selPunkt).X.ToString & "|" & .Fenster(selFen).Path.PathPoints(selPunkt).Y.ToString)
                        Next
                        writeRegistryValue(SectWindows & "\Points", "Count", .Fenster(selFen).Path.PointCount.ToString)
                    Next
                    writeRegistryValue(Sect & "\Fenster", "Count", .Fenster.Count.ToString)
                    deleteRegistryKey(Sect & "\Licht")
                    For selLicht = 0 To .Licht.Count - 1
                        SectWindows = Sect & "\Licht\" & selLicht.ToString
                        writeRegistryValue(SectWindows, "Name", .Licht(selLicht).Name)
                        For selPunkt = 0 To .Licht(selLicht).Path.PathPoints.Count - 1
                            writeRegistryValue(SectWindows & "\Points", selPunkt.ToString, .Licht(selLicht).Path.PathPoints(selPunkt).X.ToString & "|" & .Licht(selLicht).Path.PathPoints(selPunkt).Y.ToString)
                        Next
                        writeRegistryValue(SectWindows & "\Points", "Count", .Licht(selLicht).Path.PointCount.ToString)
                    Next
                    writeRegistryValue(Sect & "\Licht", "Count", .Licht.Count.ToString)
                End With

            Next
            ' The camera Count is written last, after all camera subkeys exist.
            writeRegistryValue("System\WebCam", "Count", WebCam.Count.ToString)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#Region "Export / Import"
    ''' <summary>
    ''' Writes HKEY_CURRENT_USER\Software\DalmeRex with all subkeys to a .reg file in the format
    ''' of the Windows registry editor (UTF-16). Strings and DWORDs keep their type, any other
    ''' value is written as a string.
    ''' </summary>
    Public Sub RegEditExport(ByVal FileName As String)
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("Windows Registry Editor Version 5.00")
            Using RegSubKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\DalmeRex")
                ' A missing root key still produces a file that contains only the header line.
                If Not IsNothing(RegSubKey) Then RegEditExportKey(RegSubKey, "HKEY_CURRENT_USER\Software\DalmeRex", sb)
            End Using
            ' Encoding.Unicode writes UTF-16 little-endian with a byte order mark.
            IO.File.WriteAllText(FileName, sb.ToString, System.Text.Encoding.Unicode)
        Catch ex As Exception
            storeException(ex, FileName)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one key block (a blank line, [path], then name=value lines) and recurses into every
    ''' subkey. Each key therefore appears before its children, depth first.
    ''' </summary>
    Private Sub RegEditExportKey(ByVal Key As RegistryKey, ByVal KeyPath As String, ByVal sb As System.Text.StringBuilder)
        sb.AppendLine()
        sb.AppendLine($"[{KeyPath}]")
        For Each ValueName As String In Key.GetValueNames
            ' The unnamed default value is written as @. Other names are quoted, with \ and "
            ' escaped.
            Dim Name As String = If(ValueName = "", "@", $"""{RegEditEscape(ValueName)}""")
            Dim Value As Object = Key.GetValue(ValueName)
            If Key.GetValueKind(ValueName) = RegistryValueKind.DWord Then
                ' A DWORD becomes eight lower-case hex digits: 255 gives dword:000000ff, and -1
                ' gives dword:ffffffff.
                sb.AppendLine($"{Name}=dword:{CInt(Value):x8}")
            Else
                sb.AppendLine($"{Name}=""{RegEditEscape(CStr(Value))}""")
            End If
        Next
        For Each SubKeyName As String In Key.GetSubKeyNames
            Using SubKey As RegistryKey = Key.OpenSubKey(SubKeyName)
                If Not IsNothing(SubKey) Then RegEditExportKey(SubKey, $"{KeyPath}\{SubKeyName}", sb)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Backslashes are doubled before quotes are escaped, so the backslash added for a quote is not
    ''' doubled again. For example, C:\a"b becomes C:\\a\"b.
    ''' </summary>
    Private Function RegEditEscape(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace("""", "\""")
    End Function

    ''' <summary>
    ''' Reads a .reg file (as written by RegEditExport or the Windows registry editor) into
    ''' HKEY_CURRENT_USER. Keys of other hives are skipped; "[-key]" deletes a key, "name"=- a
    ''' value. Like the registry editor it writes whatever SystemBoot and SaveSettingsEnabled say.
    ''' </summary>
    Public Sub RegEditImport(ByVal FileName As String)
        Const Hive As String = "HKEY_CURRENT_USER\"
        Dim Key As RegistryKey = Nothing
        Try
            ' ReadAllLines detects the byte order mark, so the UTF-16 files written by
            ' RegEditExport load as they were written.
            For Each Line As String In IO.File.ReadAllLines(FileName)
                ' Lines are trimmed, so indentation and trailing spaces do not matter. Blank lines
                ' and lines starting with ";" are skipped.
                Line = Line.Trim
                If Line = "" OrElse Line.StartsWith(";") Then Continue For
                If Line.StartsWith("[") AndAlso Line.EndsWith("]") Then
                    ' Each key header closes the previous key and resets Key. Values that follow a
                    ' skipped or deleted key are therefore ignored until the next header.
                    If Not IsNothing(Key) Then Key.Close()
                    Key = Nothing
                    Dim KeyPath As String = Line.Substring(1, Line.Length - 2)
                    Dim Delete As Boolean = KeyPath.StartsWith("-")
                    If Delete Then KeyPath = KeyPath.Substring(1)
                    ' For a header such as HKEY_CURRENT_USER\Software\X, the hive prefix is
                    ' removed and the rest is taken relative to CurrentUser. A "[-...]" header
                    ' deletes that tree, and the False argument means a missing key is not an
                    ' error.
                    If Not KeyPath.StartsWith(Hive, StringComparison.OrdinalIgnoreCase) Then Continue For
                    KeyPath = KeyPath.Substring(Hive.Length)
                    If Delete Then
                        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
                    Else
                        ' CreateSubKey opens the key for writing and creates it, along with any
                        ' missing parents.
                        Key = My.Computer.Registry.CurrentUser.CreateSubKey(KeyPath)
                    End If
                    Continue For
                End If
                If IsNothing(Key) Then Continue For

                ' name: @ (default value) or a quoted string with \\ and \" escapes
                Dim Name As String, Rest As String
                ' @= names the default value, which the registry addresses by an empty name.
                If Line.StartsWith("@=") Then
                    Name = ""
                    Rest = Line.Substring(2)
                ElseIf Line.StartsWith("""") Then
                    ' p starts just after the opening quote, and RegEditUnescape moves it past the
                    ' closing quote. An "=" must follow there, otherwise the line is skipped.
                    Dim p As Integer = 1
                    Name = RegEditUnescape(Line, p)
                    If p >= Line.Length OrElse Line(p) <> "="c Then Continue For
                    Rest = Line.Substring(p + 1)
                Else
                    Continue For
                End If

                ' "-" deletes the value, with no error if it is absent. A quoted string is
                ' unescaped and stored as a string. dword: is parsed as hex into a DWORD. Any
                ' other data, such as hex: lines and their continuation lines, is ignored.
                If Rest = "-" Then
                    Key.DeleteValue(Name, False)
                ElseIf Rest.StartsWith("""") Then
                    Key.SetValue(Name, RegEditUnescape(Rest, 1))
                ElseIf Rest.StartsWith("dword:", StringComparison.OrdinalIgnoreCase) Then
                    ' Convert.ToInt32 with base 16 reads eight hex digits as two's complement, so
                    ' ffffffff gives -1. This matches the formatting RegEditExport produces.
                    Key.SetValue(Name, Convert.ToInt32(Rest.Substring(6), 16), RegistryValueKind.DWord)
                End If
            Next
        Catch ex As Exception
            storeException(ex, FileName)
        Finally
            ' The last open key is closed here, both after the final line and after an exception.
            If Not IsNothing(Key) Then Key.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a quoted string starting after the opening quote at Pos; Pos ends after the closing
    ''' quote.
    ''' </summary>
    Private Function RegEditUnescape(ByVal s As String, ByRef Pos As Integer) As String
        Dim sb As New System.Text.StringBuilder
        Do While Pos < s.Length
            Dim c As Char = s(Pos)
            Pos += 1
            If c = """"c Then Exit Do
            ' A backslash takes the next character literally, so \\ gives \ and \" gives a quote
            ' without ending the string. Tracing "a\\b"=… from Pos 1 returns a\b and leaves Pos on
            ' the "=". A string without a closing quote runs to the end of s.
            If c = "\"c AndAlso Pos < s.Length Then
                c = s(Pos)
                Pos += 1
            End If
            sb.Append(c)
        Loop
        Return sb.ToString
    End Function
#End Region

End Module
