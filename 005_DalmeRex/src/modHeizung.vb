''' <summary>
''' The periodic decisions of the heating: heat pump (WP1), hot water (WP2), heater rod, circulation
''' pump and room valves. The 1 s tick of modInit calls calc_Display, calc_HeizungOnOff,
''' calc_HeizStabOnOff and calc_BrauchWasserOnOff, the 30 s tick calc_allRaumHeizVentil; frmHeiz calls
''' them when a switch or a time program changes. Actors are switched with setValue; a command that
''' succeeded is passed to AktorChanged, which updates class_Heizung through its state setters.
''' </summary>
Module modHeizung

    ''' <summary>
    ''' Shift of the heating switch point in K, each limited to -3..3 like the bars on the heating
    ''' form: outside temperature below the heating limit (TempAIFaktor), sun (SonneAIFaktor) and the
    ''' forecast temperature of the next hours (VorhersageAIFaktor), each factor in percent per K
    ''' (sun: per 1000 lux).
    ''' </summary>
    Friend Property AnteilAussenTemp As Single
    Friend Property AnteilSonne As Single
    Friend Property AnteilVorhersage As Single
    ''' <summary>
    ''' SchaltPunktMittel plus the three shares, limited to -3..3. The heat pump is requested below
    ''' set point + HeizSchaltPunkt and released at set point + HeizSchaltPunkt - SchaltPunktMittel.
    ''' </summary>
    Friend Property HeizSchaltPunkt As Single

    ''' <summary>
    ''' Run time of heat pump and hot water today, in seconds (counted by calc_Display).
    ''' </summary>
    Friend Property HeizungLaufzeit As Integer
    Friend Property BrauchWasserLaufzeit As Integer

    Private Property LaufzeitTag As Date = Today
    Private Property HeizungEinZeit As Date = Date.MinValue
    Private Property HeizStabSchaltZeit As Date = Date.MinValue
    Private Property VorhersageTemp As Single = Single.NaN
    Private Property VorhersageZeit As Date = Date.MinValue
    ''' <summary>
    ''' Actors with a command on the way; no second command is sent before the first returns.
    ''' </summary>
    Private ReadOnly SchaltAktoren As New List(Of clDalmeRex_Aktor)

    ''' <summary>
    ''' Switches an actor and reports the new state through AktorChanged when the command succeeded.
    ''' </summary>
    Private Async Sub schalteAktor(Aktor As clDalmeRex_Aktor, value As Boolean)
        Try
            If Aktor Is Nothing OrElse SchaltAktoren.Contains(Aktor) Then Exit Sub
            SchaltAktoren.Add(Aktor)
            Try
                If Await Aktor.setValue(value) Then AktorChanged(Aktor, value)
            Finally
                SchaltAktoren.Remove(Aktor)
            End Try
        Catch ex As Exception
            storeException(ex, $"From: modHeizung.schalteAktor({Aktor.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' The state shown by class_Heizung follows the actor (e.g. after a delayed start by a timer of
    ''' the heating form).
    ''' </summary>
    Private Sub syncAktorState(Aktor As clDalmeRex_Aktor, ShownState As Boolean)
        If Aktor Is Nothing OrElse SchaltAktoren.Contains(Aktor) Then Exit Sub
        If Aktor.State <> ShownState Then AktorChanged(Aktor, Aktor.State)
    End Sub

    ''' <summary>
    ''' Number of rooms with heating whose valve is open, and whether any room has heating.
    ''' </summary>
    Friend Function getOffeneVentile(ByRef hatHeizRaum As Boolean) As Integer
        Dim n As Integer = 0
        hatHeizRaum = False
        Try
            For Each rp As clRaumParameter In RaumPar
                If rp.hatHeizung Then
                    hatHeizRaum = True
                    If rp.HeatingIsOn Then n += 1
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return n
    End Function

    ''' <summary>
    ''' Mean forecast temperature of the next six hours, read from the weather panel at most every
    ''' ten minutes; NaN without forecast.
    ''' </summary>
    Private Function getVorhersageTemp() As Single
        Try
            If Now - VorhersageZeit < TimeSpan.FromMinutes(10) Then Return VorhersageTemp
            VorhersageZeit = Now
            VorhersageTemp = Single.NaN
            If public_frmWeather Is Nothing Then Return VorhersageTemp
            Dim wData As clWeatherForeCast = public_frmWeather.csWetter.getWeatherDataForeCast
            Dim tNow As Double = Now.ToOADate
            Dim temps As List(Of Single) = wData.TimeZone.Where(Function(z) z.Time >= tNow AndAlso z.Time <= tNow + 0.25).Select(Function(z) z.Temp.Value).ToList
            If temps.Count > 0 Then VorhersageTemp = temps.Average
        Catch ex As Exception
            storeException(ex)
        End Try
        Return VorhersageTemp
    End Function

    ''' <summary>
    ''' Works out the shares of the switch point from the AI factors and the current readings.
    ''' </summary>
    Friend Sub calc_HeizSchaltPunkt()
        Try
            With cHeizung
                Dim a As Single = (.TempGrenzAussen - .TempIstAussen) * .TempAIFaktor / 100.0F
                setLimit(a, -3.0F, 3.0F)
                AnteilAussenTemp = a

                a = 0
                If cWetter.isSunControllerRead Then a = -(cWetter.SunMaxValue / 1000.0F) * .SonneAIFaktor / 100.0F
                setLimit(a, -3.0F, 3.0F)
                AnteilSonne = a

                a = 0
                If .VorhersageAIFaktor > 0 Then
                    Dim tv As Single = getVorhersageTemp()
                    If Not Single.IsNaN(tv) Then a = (.TempIstAussen - tv) * .VorhersageAIFaktor / 100.0F
                End If
                setLimit(a, -3.0F, 3.0F)
                AnteilVorhersage = a

                a = .SchaltPunktMittel + AnteilAussenTemp + AnteilSonne + AnteilVorhersage
                setLimit(a, -3.0F, 3.0F)
                HeizSchaltPunkt = a
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Heat pump WP1. It is blocked (and switched off at once) when the heating is switched off, the
    ''' outside temperature is above TempGrenzAussen, the flow has reached TempMaxHeizVorlauf or, with
    ''' rooms that have heating, no room valve is open. Otherwise it is requested when the inside
    ''' temperature is below the set point (day or night by the active heating program) plus
    ''' HeizSchaltPunkt; the request starts the delayed start of the heating form. It is released at
    ''' set point + HeizSchaltPunkt - SchaltPunktMittel, but not before the minimum run time HeizTakt
    ''' has passed. Without inside and outside readings nothing is decided.
    ''' </summary>
    Friend Sub calc_HeizungOnOff()
        Try
            If Not SystemReady OrElse public_frmHeizung Is Nothing Then Exit Sub
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.WP1)
            If Aktor Is Nothing Then Exit Sub
            syncAktorState(Aktor, cHeizung.HeizungState)
            If Not cHeizung.isTempControllerRead Then Exit Sub

            calc_HeizSchaltPunkt()
            With cHeizung
                Dim hatHeizRaum As Boolean
                Dim offeneVentile As Integer = getOffeneVentile(hatHeizRaum)
                Dim TempSoll As Single = If(.getDayTimeHeizung, .TempSollTag, .TempSollNacht)
                Dim Sperre As Boolean = Not .HeizungOnOff OrElse .TempIstAussen > .TempGrenzAussen OrElse
                                        .TempIstHeizVorlauf >= .TempMaxHeizVorlauf OrElse (hatHeizRaum AndAlso offeneVentile = 0)
                .HeizungSetOn = Not Sperre AndAlso .TempIstInnen < TempSoll + HeizSchaltPunkt
                .HeizungSetOff = Sperre OrElse .TempIstInnen >= TempSoll + HeizSchaltPunkt - .SchaltPunktMittel

                With public_frmHeizung
                    If cHeizung.HeizungSetOn Then
                        If Not Aktor.State AndAlso Not .m_TimerHeizungSetOn.Enabled Then .m_TimerHeizungSetOn.Start()
                    ElseIf cHeizung.HeizungSetOff Then
                        .m_TimerHeizungSetOn.Stop()
                        If Aktor.State AndAlso (Sperre OrElse Not .m_TimerHeizTaktDelay.Enabled) Then schalteAktor(Aktor, False)
                    End If
                End With
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hot water WP2: the set point is the day value inside the hot-water time program, else the
    ''' night value. Below set point - WasserDelta the delayed start of the heating form runs; at the
    ''' set point, or when hot water is switched off, WP2 goes off. The circulation pump is checked
    ''' with it.
    ''' </summary>
    Friend Sub calc_BrauchWasserOnOff()
        calc_ZirkOnOff()
        Try
            If Not SystemReady OrElse public_frmHeizung Is Nothing Then Exit Sub
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.WP2)
            If Aktor Is Nothing Then Exit Sub
            syncAktorState(Aktor, cHeizung.BrauchWasserState)

            With cHeizung
                Dim TempSoll As Single = If(isDayTime(.BrauchWasserTimeProgs), .TempSollBrauchWasserTag, .TempSollBrauchWasserNacht)
                Dim Ein As Boolean = .BrauchWasserOnOff AndAlso .TempIstBrauchWasser < TempSoll - .WasserDelta
                Dim Aus As Boolean = Not .BrauchWasserOnOff OrElse .TempIstBrauchWasser >= TempSoll

                With public_frmHeizung
                    If Ein Then
                        If Not Aktor.State AndAlso Not .m_TimerWasserSetOn.Enabled Then .m_TimerWasserSetOn.Start()
                    ElseIf Aus Then
                        .m_TimerWasserSetOn.Stop()
                        If Aktor.State Then schalteAktor(Aktor, False)
                    End If
                End With
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Circulation pump: on while circulation is switched on and its time program is active.
    ''' </summary>
    Friend Sub calc_ZirkOnOff()
        Try
            If Not SystemReady Then Exit Sub
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.CirculationPump)
            If Aktor Is Nothing Then Exit Sub
            syncAktorState(Aktor, cHeizung.ZirkPumpe)
            Dim Ein As Boolean = cHeizung.ZirkOnOff AndAlso isDayTime(cHeizung.ZirkTimeProgs)
            If Aktor.State <> Ein Then schalteAktor(Aktor, Ein)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Electric heater rod: on while the heat pump runs and the outside temperature is below
    ''' HeizStabGrenzTemp. It switches at most once per HeizStabTakt minutes, except that it goes off
    ''' at once when the heating or the heat pump is off.
    ''' </summary>
    Friend Sub calc_HeizStabOnOff()
        Try
            If Not SystemReady OrElse public_frmHeizung Is Nothing Then Exit Sub
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.E_Heating)
            If Aktor Is Nothing Then Exit Sub
            syncAktorState(Aktor, cHeizung.HeizStabState)

            With cHeizung
                Dim HeizungLäuft As Boolean = .HeizungOnOff AndAlso .HeizungState
                Dim Ein As Boolean = HeizungLäuft AndAlso .isTempControllerRead AndAlso .TempIstAussen < .HeizStabGrenzTemp
                If Aktor.State = Ein Then Exit Sub
                Dim TaktAbgelaufen As Boolean = Now - HeizStabSchaltZeit >= TimeSpan.FromMinutes(.HeizStabTakt)
                If TaktAbgelaufen OrElse Not HeizungLäuft Then
                    HeizStabSchaltZeit = Now
                    schalteAktor(Aktor, Ein)
                    If Ein Then public_frmHeizung.m_TimerHeizStabSetOn.ReStart() Else public_frmHeizung.m_TimerHeizStabSetOn.Stop()
                End If
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Room valves: a room with heating is heated while the heating is switched on, its own time
    ''' program is switched on and active, none of its windows with a contact is open and its
    ''' temperature sensor (if any) is below the day set point. A normally closed valve (NC) opens with
    ''' power, a normally open one (NO) without.
    ''' </summary>
    Friend Sub calc_allRaumHeizVentil()
        Try
            If Not SystemReady Then Exit Sub
            For Each rp As clRaumParameter In RaumPar.ToArray
                If Not rp.hatHeizung Then Continue For
                Dim Aktor As clDalmeRex_Aktor = getAktor(rp.VentilName)
                If Aktor Is Nothing Then Continue For

                Dim FensterOffen As Boolean = FensterPar.Any(Function(f) f.hasSensor AndAlso Not f.Closed AndAlso String.Equals(f.Raum, rp.Name, StringComparison.OrdinalIgnoreCase))
                Dim Sensor As clDalmeRex_Sensor = getSensor(rp.TempSensor)
                Dim zuKalt As Boolean = Sensor Is Nothing OrElse Sensor.Value < cHeizung.TempSollTag
                Dim Offen As Boolean = cHeizung.HeizungOnOff AndAlso rp.TimeControlOnOff AndAlso isDayTime(rp.TimeProgs) AndAlso Not FensterOffen AndAlso zuKalt
                Dim Power As Boolean = If(String.Equals(rp.VentilTyp, "NC", StringComparison.OrdinalIgnoreCase), Offen, Not Offen)
                If Aktor.State <> Power Then schalteAktor(Aktor, Power)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every second: counts today's run times of heat pump and hot water and shows them, the
    ''' remaining minimum run time, the open valves and the switch point shares on the heating form.
    ''' </summary>
    Friend Sub calc_Display()
        Try
            If LaufzeitTag <> Today Then
                LaufzeitTag = Today
                HeizungLaufzeit = 0
                BrauchWasserLaufzeit = 0
            End If
            If cHeizung.HeizungState Then
                HeizungLaufzeit += 1
                If HeizungEinZeit = Date.MinValue Then HeizungEinZeit = Now
            Else
                HeizungEinZeit = Date.MinValue
            End If
            If cHeizung.BrauchWasserState Then BrauchWasserLaufzeit += 1

            If public_frmHeizung Is Nothing Then Exit Sub
            With public_frmHeizung
                Dim hatHeizRaum As Boolean
                .lab_HeizungLaufzeit.Text = TimeSpan.FromSeconds(HeizungLaufzeit).ToString("hh\:mm\:ss")
                .lab_BrauchWasserLaufzeit.Text = TimeSpan.FromSeconds(BrauchWasserLaufzeit).ToString("hh\:mm\:ss")
                .lab_offeneVentile.Text = getOffeneVentile(hatHeizRaum).ToString
                Dim Rest As TimeSpan = TimeSpan.Zero
                If .m_TimerHeizTaktDelay.Enabled AndAlso HeizungEinZeit <> Date.MinValue Then
                    Rest = TimeSpan.FromMinutes(cHeizung.HeizTakt) - (Now - HeizungEinZeit)
                    If Rest < TimeSpan.Zero Then Rest = TimeSpan.Zero
                End If
                .lab_HeizTimeToLast.Text = Rest.ToString("hh\:mm\:ss")
                .csHeizSchaltPunkt.Value = HeizSchaltPunkt
                .csHeizSchaltPunktTemp.Value = AnteilAussenTemp
                .csHeizSchaltPunktSonne.Value = AnteilSonne
                .csHeizSchaltPunktWetter.Value = AnteilVorhersage
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Daily save of all settings (called just after midnight), the same save as at program end.
    ''' </summary>
    Friend Sub saveSystemSettings()
        Try
            writeReg(False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A new day started: day counters of every room and light go to zero, week, month and year
    ''' counters on Monday, the 1st and 1 January.
    ''' </summary>
    Friend Sub resetPowerCounter()
        Try
            For Each rp As clRaumParameter In RaumPar
                rp.Power.DayChanged()
            Next
            For Each lp As clLichtParameter In LichtPar
                lp.Power.DayChanged()
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Module
