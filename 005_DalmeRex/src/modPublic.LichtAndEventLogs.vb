' Switches one light through its actuator port and runs that light's timed automation. A timer
' tick applies time-of-day switching, closes the room's privacy-screen windows in the evening, and
' switches the light off after an on-time or above a brightness level, while CopyPortAction
' mirrors another sensor or actuator onto the light. Every automatic switch goes through
' setLightValue, whose m_CommandInProgress and m_CommandBlocked flags allow one command at a time
' and skip a failed controller until it reports alive again. Small record classes hold timestamped
' room, window and light events, floor-plan entries and audio message fields.
Imports Google.Cloud.TextToSpeech.V1
Imports NAudio.Dsp
Imports NAudio.Wave
Imports DalmeRex.clsAudioTools
Imports DalmeRex.modPublic.clLichtParameter

Partial Public Module modPublic

    Partial Public Class clLichtParameter

        ''' <summary>
        ''' Handlers receive the light parameter object whose status changed.
        ''' </summary>
        Public Delegate Sub StatusChangedEventHandler(lp As clLichtParameter)

        ''' <summary>
        ''' Returns True only when the actuator accepted the value, and records the trigger only
        ''' then; a False result or an exception blocks further commands and marks the controller
        ''' dead, so later calls return False until ControllerAlive is True again, which clears the
        ''' block.
        ''' </summary>
        Private Async Function setLightValue(value As Boolean, triggerLicht As eTriggerLicht) As Task(Of Boolean)
            Dim result As Boolean
            ' A call arriving while another command is awaited is refused, not queued.
            If m_CommandInProgress Then Return False
            Try
                Dim port As clDalmeRex_Aktor = getAktor(Aktor)

                If port Is Nothing Then Return False
                If m_CommandBlocked Then
                    If port.ControllerAlive = False Then Return False
                    m_CommandBlocked = False
                End If
                If port.ControllerAlive = False Then Return False

                m_CommandInProgress = True

                result = Await port.setValue(value)
                If result Then
                    Trigger = triggerLicht
                Else
                    m_CommandBlocked = True
                    port.ControllerAlive = False
                End If
            Catch ex As Exception
                m_CommandBlocked = True
                Dim port1 As clDalmeRex_Aktor = getAktor(Aktor)
                If port1 IsNot Nothing Then
                    port1.ControllerAlive = False
                End If

                Call modTools.storeException(ex, Nothing)
            Finally
                ' Also runs on the early returns inside Try, where the flag was never set, so it
                ' is cleared in every path.
                m_CommandInProgress = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Copies a change of the named copy sensor (PortIn) or copy actuator (PortOut) onto this
        ''' light; returns True only when a switch was sent and succeeded.
        ''' </summary>
        Public Async Function CopyPortAction(Name As String, PortTyp As ePortTyp, OnOff As Boolean) As Task(Of Boolean)
            Dim result As Boolean
            Try
                If Me.fx.MasterOnOff And Me.fx.CopyOnOff Then
                    If (PortTyp = ePortTyp.PortIn And Me.fx.CopySensor = Name) Or
                    (PortTyp = ePortTyp.PortOut And Me.fx.CopyAktor = Name) Then

                        ' CopyInvers flips the copied state, e.g. CopyInvers True and a source
                        ' turning on gives False.
                        Dim correctedOnOff As Boolean = Me.fx.CopyInvers Xor OnOff
                        ' CopyEin passes on-edges and CopyAus off-edges; the brightness gate
                        ' passes when CopyLuxOnOff is off or the north light value is below
                        ' CopyLuxVal.
                        Dim triggerEin As Boolean = Me.fx.CopyEin And OnOff
                        Dim triggerAus As Boolean = Me.fx.CopyAus And Not OnOff
                        Dim triggerLux As Boolean = Not Me.fx.CopyLuxOnOff
                        Dim triggerLuxVal As Boolean = Me.fx.CopyLuxVal > cWetter(eHimmelsrichtung.Nord)

                        ' Sends only when the light differs from the target, e.g. light on and
                        ' correctedOnOff False gives True.
                        Dim setit As Boolean = Me.OnOff Xor correctedOnOff

                        If (triggerEin Or triggerAus) And (triggerLux Or triggerLuxVal) And setit Then
                            result = Await Me.setLightValue(correctedOnOff, eTriggerLicht.AutomaticCopy)
                        End If
                    End If
                End If
            Catch ex As Exception
                Call modTools.storeException(ex, Nothing)
            End Try
            Return result
        End Function

        Private Async Function ViewProtection() As Task
            Try
                ' Night means from 13:00 on (Hour > 12); AbendActiv is set only after a successful
                ' move, so a failed move is retried on the next tick and a done one is not
                ' repeated.
                If Not SystemBoot And cMasterAutomatik.Fenster Then
                    Dim night As Boolean = Now.Hour > 12

                    For Each fp As clFensterParameter In modPublic.FensterPar
                        If fp.Raum = Raum AndAlso fp.ViewProtect.OnOff AndAlso cWetter(eHimmelsrichtung.Nord) < fp.ViewProtect.Lightness _
                        AndAlso (night AndAlso Not fp.Dusk.AbendActiv) Then

                            If Await fp.setMotorPos(100, 100, eTriggerFenster.DuskDown, eFensterCmd.DuskEveningActiv) Then
                                fp.Dusk.AbendActiv = True
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Call modTools.storeException(ex, Nothing)
            End Try
        End Function

        Private Async Sub m_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Stops overlapping ticks while awaits are pending; Finally resets the flag even after
            ' the early Exit Sub lines.
            If m_TimerTickInProgress Then Exit Sub
            Try
                m_TimerTickInProgress = True

                If SystemBoot Then Exit Sub
                If Not cMasterAutomatik.Licht Then Exit Sub

                ' Interval is in milliseconds, so m_TimerUnit is the tick length in seconds,
                ' re-read on every tick.
                m_Timer.Interval = m_TimerUnit * 1000

                If TimeControlOnOff Then
                    Dim daytime As Boolean = getDayTime

                    If daytime <> m_oldDayTime Then
                        ' m_oldDayTime changes only after a successful switch, so a failed one is
                        ' retried next tick.
                        If Await setLightValue(daytime, eTriggerLicht.AutomaticTime) Then m_oldDayTime = daytime
                    End If
                End If

                If OnOff Then
                    ' Licht on: in the evening the room's windows with the privacy screen go down (awaited,
                    ' so a slow move is not sent again by the next tick),
                    Await ViewProtection()
                    ' check if OnTime specified
                    If fx.MasterOnOff Then
                        Dim muted As Boolean
                        Dim timeMuted As Boolean
                        Dim luxMuted As Boolean

                        If fx.ZeitOnOff Then
                            Call Increase(fx.ZeitCnt, m_TimerUnit)

                            ' ZeitVal is scaled by 60 against ZeitCnt, e.g. ZeitVal 5 and ZeitCnt
                            ' 240 gives RemainTime 60.
                            fx.RemainTime = ((fx.ZeitVal * 60) - fx.ZeitCnt)
                        End If

                        ' The on-time check is tested before brightness; either one switches the
                        ' light off.
                        If fx.ZeitOnOff And fx.RemainTime <= 0 Then
                            muted = True
                        ElseIf fx.LuxOnOff And cWetter(eHimmelsrichtung.Nord) > fx.LuxVal Then
                            muted = True
                        ElseIf fx.CopyMode = 1 Or Not (fx.ZeitOnOff And fx.LuxOnOff) Then
                            muted = timeMuted Or luxMuted
                        End If

                        If muted Then
                            ' ZeitCnt is reset only when the switch-off succeeded; otherwise
                            ' RemainTime stays at or below zero and the next tick tries again.
                            If Await setLightValue(False, eTriggerLicht.AutomaticTime) Then fx.ZeitCnt = 0
                        End If
                    End If
                Else
                    ' Resetting while off makes the on-time count from the next switch-on.
                    fx.ZeitCnt = 0
                End If

            Catch ex As Exception
                Call modTools.storeException(ex, Nothing)
            Finally
                m_TimerTickInProgress = False
            End Try
        End Sub

    End Class

    Public Class clGrafikParameter

        Public Property Name As String = ""
        Public Property Etage As Integer
        Public Property Sensor As String = ""
        Public Property Aktor As String = ""
        Public ReadOnly Property getUsageLocation As String
            Get
                ' The location text is the EtageName entry for the floor number.
                Return EtageName(Etage)
            End Get
        End Property

    End Class

    Public Class clRaumEventLog

        Public Property Time As Date
        Public Property State As Boolean

        Public ReadOnly Property getDayMinutes() As Integer
            Get
                ' Date is ignored, e.g. 14:35 gives 14*60+35 = 875.
                Return Time.Hour * 60 + Time.Minute
            End Get
        End Property
        Public ReadOnly Property getDayFraction() As Double
            Get
                ' Elapsed fraction of the day, e.g. 18:00 gives 0.75.
                Return Time.TimeOfDay.TotalDays
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same time helpers as the room log, plus the window angle, position and the trigger of the
    ''' change.
    ''' </summary>
    Public Class clFensterEventLog

        Public Property Time As Date
        Public Property Angle As Integer
        Public Property Position As Integer
        Public Property State As Boolean
        Public Property Trigger As eTriggerFenster

        Public ReadOnly Property getDayMinutes() As Integer
            Get
                Return Time.Hour * 60 + Time.Minute
            End Get
        End Property
        Public ReadOnly Property getDayFraction() As Double
            Get
                Return Time.TimeOfDay.TotalDays
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Light switch entry with the trigger that caused it, using the same time helpers.
    ''' </summary>
    Public Class clLichtEventLog

        Public Property Time As Date
        Public Property State As Boolean
        Public Property Trigger As eTriggerLicht

        Public ReadOnly Property getDayMinutes() As Integer
            Get
                Return Time.Hour * 60 + Time.Minute
            End Get
        End Property
        Public ReadOnly Property getDayFraction() As Double
            Get
                Return Time.TimeOfDay.TotalDays
            End Get
        End Property
    End Class

    Partial Public Class clAudioMessage
        Public Property RingTone As String = ""

        Public Property Message As String = ""

        Public Property isSsml As Boolean

        Public Property SourceID As Integer

        Public Property AudioDevice As String = ""

        ''' <summary>
        ''' Each message gets its own voice settings instance.
        ''' </summary>
        Private m_Settings As New clsAudioTools.clVoiceSettings

    End Class

End Module
