' Runs the window-automation checks of clFensterParameter: dusk and timed ventilation, rain,
' open-window and wind. Each check reads the master automation switches, weather values and its
' own settings object (Dusk, Rain, Wind, NightAirCondition). It counts a delay in that object's
' TimerCnt once per call and drives the motor through setMotorPos when the delay has run out. The
' checks share state: the wind check clears the Dusk, Sun and NightAirCondition flags and counters
' when its lock expires, and the dusk check clears Sun.Activ after an evening move. Each returns
' True when a guard skips it, otherwise the setMotorPos result, or False when nothing moved or an
' exception was stored.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Data.Common
Imports Newtonsoft.Json

Imports Newtonsoft.Json.Linq
Imports Sharpcaster
Imports Sharpcaster.Models

Partial Public Module modPublic


    Partial Public Class clFensterParameter

        ''' <summary>
        ''' Splits the clock into morning (hour below 12) and evening (hour above 12). During hour
        ''' 12 neither flag is set, so only the night-air close near the end can act. DayTime
        ''' selects between light-driven and timer-driven evening moves.
        ''' </summary>
        Private Async Function check_Dusk(DayTime As Boolean) As Task(Of Boolean)
            Dim bRes As Boolean
            Try
                ' Do ... Loop Until True runs once; it only gives Exit Do a block to leave.
                Do

                    Dim nMorgen = If(Now.Hour < 12, True, False)
                    Dim nAbend = If(Now.Hour > 12, True, False)

                    ' The master switches are checked per half of the day, so turning off the
                    ' morning switch still lets evening moves run.
                    If (nMorgen = True And cMasterAutomatik.DämmerHoch = False) Then
                        Return True
                    End If

                    If (nAbend = True And cMasterAutomatik.DämmerTief = False) Then
                        Return True
                    End If

                    If Dusk.UpOnOff = True Or Dusk.DownOnOff = True Then

                        ' One brightness value, from the north sensor, serves both the morning and
                        ' the evening decision.
                        Dim Lightness = cWetter(eHimmelsrichtung.Nord)

                        If Dusk.UpOnOff = True Then

                            If Dusk.MorgenActiv = False And
                                DayTime = True And nMorgen = True Then

                                If Lightness >= Dusk.LightnessUp Then
                                    Increase(Dusk.TimerCnt, 1)
                                    ' DelayUp is multiplied by 60, so with DelayUp 2 the move
                                    ' happens once TimerCnt reaches 120 increments. The counter is
                                    ' shared with the evening branch and is not reset here.
                                    Dusk.RemainTime = (Dusk.DelayUp * 60) - Dusk.TimerCnt
                                    If Dusk.RemainTime <= 0 Then
                                        bRes = Await setMotorPos(0, 0, eTriggerFenster.DuskUp, eFensterCmd.DuskMornigActiv)
                                    End If
                                End If

                            End If
                        End If

                        If Dusk.DownOnOff = True Then

                            If Dusk.AbendActiv = False And nAbend = True Then
                                ' Once DayTime is False the light level is ignored, and the check
                                ' below skips the delay too, so the evening move happens on the
                                ' first evening call after dark.
                                If Lightness <= Dusk.LightnessDown Or DayTime = False Then

                                    Increase(Dusk.TimerCnt, 1)
                                    Dusk.RemainTime = (Dusk.DelayDown * 60) - Dusk.TimerCnt
                                    If Dusk.RemainTime <= 0 Or DayTime = False Then
                                        ' nachtlüftung
                                        Dim trigger = If(DayTime = True, eTriggerFenster.DuskDown, eTriggerFenster.TimerDown)
                                        ' Night air: when it is enabled, the window is not closed
                                        ' and the outside temperature is at or above TempLimit,
                                        ' the window goes to the configured vent position instead
                                        ' of 100/100.
                                        If NightAirCondition.OnOff = True And m_Closed = False And cHeizung.TempIstAussen >= NightAirCondition.TempLimit Then
                                            bRes = Await setMotorPos(NightAirCondition.Pos, NightAirCondition.Angle, trigger, eFensterCmd.NightAirConditionActiv)
                                        Else
                                            bRes = Await setMotorPos(100, 100, trigger, eFensterCmd.DuskEveningActiv)
                                        End If
                                        ' begrenzung aufheben, sonst klemmt es
                                        Sun.Activ = False
                                        Cmd = eFensterCmd.DuskEveningActiv
                                        ' Pulling the counter back 5 makes RemainTime positive
                                        ' again. With DelayDown 1 and TimerCnt 60 it drops to 55,
                                        ' and the next qualifying call gives RemainTime 4.
                                        Dusk.TimerCnt -= 5

                                    End If
                                End If
                            End If
                        End If

                        ' This leaves 3 degrees of hysteresis. With TempLimit 18 the vent position
                        ' is taken at 18 or above and given up only below 15.
                        If NightAirCondition.Activ = True And m_Closed = False And cHeizung.TempIstAussen < NightAirCondition.TempLimit - 3 Then
                            bRes = Await setMotorPos(100, 100, eTriggerFenster.DuskDown, eFensterCmd.DuskEveningActiv)
                        End If
                    Else
                        'kein Dusk im Sinne von Dämmerung sondern Zeitgesteuerte Lüftung

                        If TimeControlOnOff = True Then

                            ' Morgen Regelung
                            If (Dusk.MorgenActiv = False And DayTime = True And nMorgen = True And cMasterAutomatik.DämmerHoch = True) Then

                                bRes = Await setMotorPos(0, 0, eTriggerFenster.TimerUp, eFensterCmd.DuskMornigActiv)

                            End If

                            ' In timer mode the evening move needs DayTime False, unlike light
                            ' mode, where the delay alone can trigger it in daylight.
                            If (Dusk.AbendActiv = False And DayTime = False And nAbend = True And cMasterAutomatik.DämmerTief = True) Then

                                If NightAirCondition.OnOff = True And m_Closed = False And cHeizung.TempIstAussen >= NightAirCondition.TempLimit Then
                                    bRes = Await setMotorPos(NightAirCondition.Pos, NightAirCondition.Angle, eTriggerFenster.TimerDown, eFensterCmd.NightAirConditionActiv)
                                Else
                                    bRes = Await setMotorPos(100, 100, eTriggerFenster.TimerDown, eFensterCmd.DuskEveningActiv)
                                End If
                                ' begrenzung aufheben, sonst klemmt es
                                Cmd = eFensterCmd.DuskEveningActiv
                                Dusk.TimerCnt -= 5

                            End If

                        End If

                    End If


                    Exit Do

                Loop Until True

            Catch ex As Exception
                ' Errors are logged and bRes is returned, which stays False unless a move had
                ' already finished.
                storeException(ex, Nothing)
            End Try
            Return bRes

        End Function

        ''' <summary>
        ''' Moves the window to Rain.Pos after rain has lasted Rain.DelayDown*60 counted calls while
        ''' CurPos is below 50. Rain.Activ then stays set for 300 counted calls after that condition
        ''' no longer holds, and while it is set no new rain move is started.
        ''' </summary>
        Private Async Function check_Rain() As Task(Of Boolean)
            Dim bRes As Boolean
            Try
                Do

                    If cMasterAutomatik.Fenster = False Then
                        Return True
                    End If
                    If Me.m_Closed = True Then
                        Return True
                    End If

                    If Rain.MotorDown = False Then
                        Return True
                    End If

                    If CurPos < 50 And cWetter.Rain = True Then

                        If Rain.Activ = False Then

                            Increase(Rain.TimerCnt, 1)
                            Rain.RemainTime = (Rain.DelayDown * 60) - Rain.TimerCnt
                            If Rain.RemainTime <= 0 Then
                                bRes = Await setMotorPos(Rain.Pos, 100, eTriggerFenster.RainDown, eFensterCmd.RainActiv)

                                ' Resetting TimerCnt here lets the same counter time the release
                                ' below from zero.
                                Rain.TimerCnt = 0
                                Rain.Activ = True
                            End If

                        End If

                    Else
                        If Rain.Activ = True Then
                            Increase(Rain.TimerCnt, 1)
                            ' The release time is fixed at 300 counts rather than taken from the
                            ' Rain settings.
                            Rain.RemainTime = 300 - Rain.TimerCnt
                            If Rain.RemainTime <= 0 Then
                                Rain.TimerCnt = 0
                                Rain.Activ = False
                            End If
                        End If
                    End If


                Loop Until True
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return bRes
        End Function

        ''' <summary>
        ''' Moves the window to position 0 whenever automation is on, Closed is False and
        ''' WindowOpen.MotorUp is enabled. No delay counter is used, so it acts on the first call.
        ''' </summary>
        Private Async Function check_WindowOpen() As Task(Of Boolean)
            Dim bRes As Boolean
            Try
                Do

                    If (cMasterAutomatik.Fenster = False Or Closed = True Or WindowOpen.MotorUp = False) Then
                        Return True
                    End If

                    If CurPos > 0 Then

                        bRes = Await setMotorPos(0, 0, eTriggerFenster.TiltUp, eFensterCmd.WindowOpen)

                    End If


                Loop Until True
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return bRes
        End Function

        Private Async Function check_Wind() As Task(Of Boolean)
            Dim bRes As Boolean
            Try
                Do

                    If cMasterAutomatik.EisWind = False Then
                        Return True
                    End If


                    ' prüfe ob überhaupt ein Fenster Windsensor pauschal eingeschaltet ist
                    If Wind.OnOff = False Then
                        Return True
                    End If

                    ' When unlocked, the peak wind value is compared, so a single gust at or above
                    ' Wind.Value moves the window to 0.
                    If Wind.Locked = False Then
                        ' Sturmprüfung

                        ' motor schließen 
                        If cWetter.WindMaxWert >= Wind.Value Then
                            bRes = Await setMotorPos(0, 0, eTriggerFenster.WindUp, eFensterCmd.WindLockedActiv)
                        End If
                    Else
                        ' ist das Fenster gesperrt
                        If cWetter.WindIstWert >= Wind.Value Then
                            ' When locked, the current wind value is compared, and any reading at
                            ' or above Wind.Value restarts the count. With DelayDown 10 the lock
                            ' lifts after 600 counted calls, the restarting call included.
                            Wind.TimerCnt = 0
                        End If
                        Increase(Wind.TimerCnt, 1)
                        Wind.RemainTime = (Wind.DelayDown * 60) - Wind.TimerCnt

                        ' Timer abgelaufen ?
                        If Wind.RemainTime <= 0 Then
                            ' Sperre aufheben und Automatik zurücksetzen
                            Dusk.MorgenActiv = False
                            ' Clearing these flags and counters makes the dusk, sun and night-air
                            ' logic start again from zero once the wind lock is lifted.
                            Dusk.AbendActiv = False
                            Dusk.TimerCnt = 0
                            Sun.Activ = False
                            Sun.TimerCnt = 0
                            Wind.Locked = False
                            Wind.TimerCnt = 0
                            NightAirCondition.Activ = False
                        End If
                    End If


                Loop Until True

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return bRes

        End Function

    End Class

End Module
