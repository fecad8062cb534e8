Partial Public Module modPublic

    ''' <summary>
    ''' Settings and state of one window: cover motor, contact, and the sun, dusk, wind, ice, rain,
    ''' window-open and view-protection automatics (the checks are in modPublic.vb/.2).
    ''' </summary>
    Partial Public Class clFensterParameter

        Public Property Name As String = ""
        ''' <summary>
        ''' ViewProtection in clLichtParameter compares this value with the light's own Raum to find
        ''' the windows that belong to the same room.
        ''' </summary>
        Public Property Raum As String = ""
        Public Property NickNames As New List(Of String)
        Public Property Etage As Integer
        Public Property isPublic As Boolean
        ''' <summary>
        ''' Name of the motor actor.
        ''' </summary>
        Public Property Motor As String = ""
        ''' <summary>
        ''' Name of the contact sensor.
        ''' </summary>
        Public Property Sensor As String = ""
        Public Property hasMotor As Boolean
        Public Property hasSensor As Boolean
        Public Property HeatingAirCtrl As Boolean
        Public Property TimeControlOnOff As Boolean
        Public Property TimeProgs As New List(Of clTimeProgItemTimes)
        ''' <summary>
        ''' Starts as HandStop and is only overwritten by setMotorPos after the motor has accepted a
        ''' move, so it always names the source of the last successful move.
        ''' </summary>
        Public Property Trigger As eTriggerFenster = eTriggerFenster.HandStop
        ''' <summary>
        ''' Holds the command of the last accepted move; a refused or failed move leaves the
        ''' previous value.
        ''' </summary>
        Public Property Cmd As eFensterCmd
        ''' <summary>
        ''' Current cover position and slat angle in percent (0 = up/open).
        ''' </summary>
        Public Property CurPos As Integer
        ''' <summary>
        ''' Updated together with CurPos and only on success, so both describe the same accepted
        ''' move.
        ''' </summary>
        Public Property CurAngle As Integer
        ''' <summary>
        ''' Orientation of the window in the house drawing.
        ''' </summary>
        Public Property WindowSunAngle As Single
        ''' <summary>
        ''' setMotorPos adds one entry for each accepted move, and getEventLogAsString turns the
        ''' entries into text.
        ''' </summary>
        Public Property EventLog As New csList(Of clFensterEventLog)(EventLogMax)

        ''' <summary>
        ''' These automatic settings objects are created with each window, so the checks can read
        ''' them without a Nothing test unless a caller replaces them.
        ''' </summary>
        Public Property Sun As New clSunPar
        Public Property Dusk As New clDuskPar
        Public Property Wind As New clWindPar
        Public Property Ice As New clIcePar
        Public Property Sys As New clSysPar
        Public Property Rain As New clRainPar
        Public Property NightAirCondition As New clNightAirConditionPar
        Public Property InsectProtect As New clInsectProtectPar
        Public Property ViewProtect As New clViewProtectPar
        Public Property WindowOpen As New clWindowOpenPar

        ''' <summary>
        ''' Backs Closed; setMotorPos writes the value it has at that moment as State into every log
        ''' entry.
        ''' </summary>
        Private m_Closed As Boolean
        Private m_UnknownState As Boolean
        Private m_TimerTickInProgress As Boolean
        Private m_Timer As Timer

        ''' <summary>
        ''' The timer ticks every second but only starts when the master automatic is on at
        ''' construction time; TimerEnabled switches it later.
        ''' </summary>
        Public Sub New()
            m_Timer = New Timer With {.Interval = 1000}
            AddHandler m_Timer.Tick, AddressOf m_Timer_Tick
            m_Timer.Enabled = cMasterAutomatik.Master
        End Sub

        Public Property Closed As Boolean
            Get
                Return m_Closed
            End Get
            Set(value As Boolean)
                m_Closed = value
            End Set
        End Property

        Public WriteOnly Property TimerEnabled As Boolean
            Set(value As Boolean)
                m_Timer.Enabled = value
            End Set
        End Property

        Public ReadOnly Property Room As String
            Get
                Return Raum
            End Get
        End Property

        Public ReadOnly Property Beschreibung As String
            Get
                Return Raum
            End Get
        End Property

        Public ReadOnly Property Reed As String
            Get
                Return Sensor
            End Get
        End Property

        Public ReadOnly Property isSensor As Boolean
            Get
                Return hasSensor
            End Get
        End Property

        Public ReadOnly Property isMotor As Boolean
            Get
                Return hasMotor
            End Get
        End Property

        Private ReadOnly Property FensterController As clSMController
            Get
                ' The actor is looked up even when hasMotor is False; that result is only used
                ' when hasMotor is True.
                Dim aktor As clDalmeRex_Aktor = getAktor(Motor)
                If hasMotor AndAlso aktor IsNot Nothing Then Return aktor.Controller
                ' The null-conditional call returns Nothing when no sensor of that name exists, so
                ' a missing sensor has no controller instead of throwing.
                If hasSensor Then Return getSensor(Sensor)?.Controller
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Alive state of the controller of the motor (else of the contact); True without one.
        ''' </summary>
        Public ReadOnly Property ControllerAlive As Boolean
            Get
                Dim ctrl As clSMController = FensterController
                ' Without a controller the window counts as alive, so a window with neither motor
                ' nor contact is never held back by an alive check.
                Return ctrl Is Nothing OrElse ctrl.Alive
            End Get
        End Property

        Public ReadOnly Property WifiSignal As Integer
            Get
                Dim ctrl As clSMController = FensterController
                ' Gives 0 when there is no controller, so the value cannot be told apart from a
                ' real reading of 0.
                Return If(ctrl Is Nothing, 0, ctrl.WifiSignal)
            End Get
        End Property

        Public Function getTimeProgsAsString() As String
            Return TimeProgsListToString(TimeProgs)
        End Function

        Public Function getEventLogAsString() As String
            ' Each entry becomes the time as day.month. hour:minute, the trigger name and the
            ' position with a percent sign, and the entries are joined with "|".
            Return String.Join("|", EventLog.Select(Function(l) $"{Format(l.Time, "dd.MM. HH:mm")} {l.Trigger} {l.Position}%"))
        End Function

        Private Function getDayTime() As Boolean
            Return isDayTime(TimeProgs)
        End Function

        ''' <summary>
        ''' Drives the cover motor to position and angle (0..100). On success the trigger and the
        ''' state of the automatic that gave the command are stored and the move is logged.
        ''' </summary>
        Public Async Function setMotorPos(pos As Integer, angle As Integer, trig As eTriggerFenster, command As eFensterCmd) As Task(Of Boolean)
            ' Starts False so that every early return and every exception before the send reports
            ' failure.
            Dim ret As Boolean = False
            Try
                If Not hasMotor Then Return False
                Dim aktor As clDalmeRex_Aktor = getAktor(Motor)
                If aktor Is Nothing Then Return False

                ' The wind and ice locks are set before the motor is driven, so they hold even
                ' when the move is refused; all other states below change only after success.
                Select Case command
                    Case eFensterCmd.WindLockedActiv
                        Wind.Locked = True
                        Wind.TimerCnt = 0
                    Case eFensterCmd.IceLockedActiv
                        Ice.Locked = True
                End Select

                ' Awaits the actor's answer; only a True result counts as an accepted move.
                ret = Await aktor.setValue(pos, angle)
                If ret Then
                    CurPos = pos
                    CurAngle = angle
                    Trigger = trig
                    Cmd = command
                    ' Each automatic marks its own state here, and the timer counters are reset so
                    ' that their delays start again from the accepted move.
                    Select Case command
                        Case eFensterCmd.SunActiv
                            Sun.Activ = True
                            Sun.TimerCnt = 0
                        Case eFensterCmd.SunDeActiv
                            Sun.Activ = False
                            Sun.TimerCnt = 0
                        Case eFensterCmd.DuskMornigActiv
                            Dusk.MorgenActiv = True
                            Dusk.TimerCnt = 0
                        Case eFensterCmd.DuskEveningActiv
                            Dusk.AbendActiv = True
                        ' Night air conditioning also sets Dusk.AbendActiv, so the evening view
                        ' protection of the room's light skips this window afterwards.
                        Case eFensterCmd.NightAirConditionActiv
                            NightAirCondition.Activ = True
                            Dusk.AbendActiv = True
                    End Select
                    ' Closed is logged as it stands, which is not updated by the move itself.
                    EventLog.Add(New clFensterEventLog With {.Time = Now, .Position = pos, .Angle = angle, .State = Closed, .Trigger = trig})
                End If
            Catch ex As Exception
                ' The window name is added to the stored exception, so the log shows which cover
                ' failed.
                storeException(ex, $"From: clFensterParameter.setMotorPos({Name})")
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Ice lock: while the outside temperature lies between Ice.Aus and Ice.Ein the cover is
        ''' driven up and held there.
        ''' </summary>
        Private Async Function check_Ice() As Task(Of Boolean)
            ' Stays False unless a lock move is sent and accepted in this call, so an already
            ' active lock returns False.
            Dim bRes As Boolean
            Try
                ' With the master ice/wind automatic off, the function reports True and leaves
                ' Ice.Locked as it is.
                If cMasterAutomatik.EisWind = False Then Return True
                ' Switching the ice check off for this window releases any lock at once.
                If Ice.OnOff = False Then
                    Ice.Locked = False
                    Return True
                End If
                Dim temp As Single = cHeizung.TempIstAussen
                ' Danger means Aus < temp <= Ein; e.g. with Ein 2 and Aus -10, 0 °C is danger,
                ' while 3 °C and -12 °C are not.
                Dim danger As Boolean = (temp <= Ice.Ein) AndAlso (temp > Ice.Aus)
                ' setMotorPos sets Ice.Locked before driving, so the move up is sent once per
                ' danger period.
                If danger AndAlso Not Ice.Locked Then
                    bRes = Await setMotorPos(0, 0, eTriggerFenster.IceUp, eFensterCmd.IceLockedActiv)
                ElseIf Not danger AndAlso Ice.Locked Then
                    Ice.Locked = False
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return bRes
        End Function

        ''' <summary>
        ''' Sun shines on this window: sun height at least Sun.Altitude and its direction within
        ''' Sun.Azimut degrees of the window's orientation.
        ''' </summary>
        Private Function isSonnenEinstrahlung() As Boolean
            Try
                Dim sp As tSunPosition = getSunPosition(Now)
                If sp.Height < Sun.Altitude Then Return False
                ' Folds the difference into 0..180; e.g. sun 10 and window 350 give (10 - 350) Mod
                ' 360 = -340, then 20, and sun 350 with window 10 gives 340, then 20.
                Dim diff As Double = (sp.Azimut - WindowSunAngle) Mod 360
                If diff < 0 Then diff += 360
                If diff > 180 Then diff = 360 - diff
                ' Sun.Azimut is the allowed deviation on either side, so 30 accepts directions up
                ' to 30 degrees left or right of the window.
                Return diff <= Sun.Azimut
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            ' After an exception the function returns True, so the sun counts as shining on the
            ' window.
            Return True
        End Function

        ''' <summary>
        ''' Conditions to lower the cover: bright enough on the window's side, outside and inside
        ''' warm enough and sun on the window.
        ''' </summary>
        Private Function isSchwelleTief() As Boolean
            ' The brightness of the side in Sys.MWG is compared with LightnessDown times 1000,
            ' e.g. 30 needs a reading of at least 30000; all four conditions must hold.
            Return cWetter(Sys.MWG) >= Sun.LightnessDown * 1000 AndAlso
                   cHeizung.TempIstAussen >= Sun.TempGrenzAussenTief AndAlso
                   cHeizung.TempIstInnen >= Sun.TempGrenzInnenTief AndAlso
                   isSonnenEinstrahlung()
        End Function

        ''' <summary>
        ''' Conditions to raise the cover again: dark enough, or outside or inside cool enough.
        ''' </summary>
        Private Function isSchwelleHoch() As Boolean
            ' Any single condition is enough. With LightnessUp 20 and LightnessDown 30, a reading
            ' between 20000 and 30000 meets neither brightness condition, so the cover is not
            ' moved back and forth.
            Return cWetter(Sys.MWG) <= Sun.LightnessUp * 1000 OrElse
                   cHeizung.TempIstAussen < Sun.TempGrenzAussenHoch OrElse
                   cHeizung.TempIstInnen < Sun.TempGrenzInnenHoch
        End Function

        Partial Public Class clRainPar
            Public Property MotorDown As Boolean
            Public Property Pos As Integer
            Public Property DelayDown As Integer
            Public Property Activ As Boolean
        End Class

        Public Class clSunPar
            Public Property UpOnOff As Boolean
            Public Property DownOnOff As Boolean
            Public Property Activ As Boolean
            Public Property LightnessUp As Integer
            Public Property LightnessDown As Integer
            Public Property DelayUp As Integer
            Public Property DelayDown As Integer
            Public Property PosUp As Integer
            Public Property PosDown As Integer
            Public Property AngleUp As Integer
            Public Property AngleDown As Integer
            Public Property TempGrenzAussenHoch As Integer
            Public Property TempGrenzAussenTief As Integer
            Public Property TempGrenzInnenHoch As Integer
            Public Property TempGrenzInnenTief As Integer
            Public Property BalanceTime As Integer
            Public Property BalanceStep As Integer
            Public Property Azimut As Integer
            Public Property Altitude As Integer
            ''' <summary>
            ''' Reset to 0 by setMotorPos after every accepted SunActiv or SunDeActiv move.
            ''' </summary>
            Public Property TimerCnt As Integer
            Public Property RemainTime As Integer
        End Class

        Public Class clDuskPar
            Public Property UpOnOff As Boolean
            Public Property DownOnOff As Boolean
            Public Property MorgenActiv As Boolean
            ''' <summary>
            ''' Set by the DuskEveningActiv and NightAirConditionActiv moves; the light's
            ''' ViewProtection only lowers windows where it is still False.
            ''' </summary>
            Public Property AbendActiv As Boolean
            Public Property LightnessUp As Integer
            Public Property LightnessDown As Integer
            Public Property DelayUp As Integer
            Public Property DelayDown As Integer
            Public Property AngleUp As Integer
            Public Property AngleDown As Integer
            Public Property TimerCnt As Integer
            Public Property RemainTime As Integer
        End Class

        Public Class clWindPar
            Public Property OnOff As Boolean
            ''' <summary>
            ''' Set with TimerCnt = 0 before a WindLockedActiv move is sent, so a refused move
            ''' leaves the lock set.
            ''' </summary>
            Public Property Locked As Boolean
            Public Property Value As Integer
            Public Property DelayDown As Integer
            Public Property TimerCnt As Integer
            Public Property RemainTime As Integer
        End Class

        Public Class clIcePar
            Public Property OnOff As Boolean
            Public Property Locked As Boolean
            ''' <summary>
            ''' Ein is the upper and Aus the lower bound of the ice danger range; check_Ice includes
            ''' Ein and excludes Aus.
            ''' </summary>
            Public Property Ein As Integer
            Public Property Aus As Integer
        End Class

        Public Class clSysPar
            ''' <summary>
            ''' Drive time of the cover in seconds.
            ''' </summary>
            Public Property DriveTime As Integer
            ''' <summary>
            ''' Drive time of the slats (0 = no slats).
            ''' </summary>
            Public Property AngleTime As Single
            ''' <summary>
            ''' Side of the house the window faces.
            ''' </summary>
            Public Property MWG As eHimmelsrichtung = eHimmelsrichtung.Nord
        End Class

    End Class

    ''' <summary>
    ''' Settings and state of one light and its automatics (fx); the logic is in
    ''' modPublic.LichtAndEventLogs.vb.
    ''' </summary>
    Partial Public Class clLichtParameter

        Public Property Name As String = ""
        ''' <summary>
        ''' Used by ViewProtection to select the windows of this light's room.
        ''' </summary>
        Public Property Raum As String = ""
        Public Property NickNames As New List(Of String)
        Public Property Etage As Integer
        Public Property isPublic As Boolean
        Public Property isMainLight As Boolean
        ''' <summary>
        ''' Name of the actor that switches the light.
        ''' </summary>
        Public Property Aktor As String = ""
        Public Property LichtTyp As eLichtTyp = eLichtTyp.OnOff
        ''' <summary>
        ''' Read by CopyPortAction to skip sends that would not change the state, and by the timer
        ''' tick to choose between the on and off branch.
        ''' </summary>
        Public Property OnOff As Boolean
        Public Property SimulationActiv As Boolean
        Public Property TimeControlOnOff As Boolean
        Public Property TimeProgs As New List(Of clTimeProgItemTimes)
        ''' <summary>
        ''' Replaced by setLightValue only when a send succeeds.
        ''' </summary>
        Public Property Trigger As eTriggerLicht = eTriggerLicht.Button
        Public Property Power As New clPower
        Public Property fx As New clFxPar
        Public Property EventLog As New csList(Of clLichtEventLog)(EventLogMax)

        ''' <summary>
        ''' Seconds per tick; the tick sets the interval to this times 1000 ms and adds it to
        ''' fx.ZeitCnt, so ZeitCnt counts seconds.
        ''' </summary>
        Private m_TimerUnit As Integer = 1
        ''' <summary>
        ''' Set for the length of one tick, so a tick that is still awaiting a command makes the
        ''' next one return at once.
        ''' </summary>
        Private m_TimerTickInProgress As Boolean
        ''' <summary>
        ''' Starts False, so time control switches the light on at the first tick in day time but
        ''' sends nothing at the first tick in night time.
        ''' </summary>
        Private m_oldDayTime As Boolean
        ''' <summary>
        ''' Set after a failed or throwing send; setLightValue clears it only once the actor's
        ''' controller reports alive again.
        ''' </summary>
        Private m_CommandBlocked As Boolean
        ''' <summary>
        ''' Allows one command at a time; a call made while another is awaited returns False without
        ''' sending.
        ''' </summary>
        Private m_CommandInProgress As Boolean
        Private m_Timer As Timer

        ''' <summary>
        ''' Same start rule as the window: a one-second tick that only runs when the master
        ''' automatic is on at construction.
        ''' </summary>
        Public Sub New()
            m_Timer = New Timer With {.Interval = m_TimerUnit * 1000}
            AddHandler m_Timer.Tick, AddressOf m_Timer_Tick
            m_Timer.Enabled = cMasterAutomatik.Master
        End Sub

        Public WriteOnly Property TimerEnabled As Boolean
            Set(value As Boolean)
                m_Timer.Enabled = value
            End Set
        End Property

        Public ReadOnly Property Room As String
            Get
                Return Raum
            End Get
        End Property

        Public ReadOnly Property Beschreibung As String
            Get
                Return Raum
            End Get
        End Property

        Public ReadOnly Property LightTyp As eLichtTyp
            Get
                Return LichtTyp
            End Get
        End Property

        ''' <summary>
        ''' Alive state of the controller of the light's actor; True without one.
        ''' </summary>
        Public ReadOnly Property ControllerAlive As Boolean
            Get
                ' No actor or no controller counts as alive, but setLightValue still returns False
                ' when it finds no actor.
                Dim ctrl As clSMController = getAktor(Aktor)?.Controller
                Return ctrl Is Nothing OrElse ctrl.Alive
            End Get
        End Property

        Public ReadOnly Property WifiSignal As Integer
            Get
                Dim ctrl As clSMController = getAktor(Aktor)?.Controller
                Return If(ctrl Is Nothing, 0, ctrl.WifiSignal)
            End Get
        End Property

        Public Function getTimeProgsAsString() As String
            Return TimeProgsListToString(TimeProgs)
        End Function

        Public Function getEventLogAsString() As String
            ' Each entry shows the time, "Ein" or "Aus" from State, and the trigger, joined with
            ' "|".
            Return String.Join("|", EventLog.Select(Function(l) $"{Format(l.Time, "dd.MM. HH:mm")} {If(l.State, "Ein", "Aus")} {l.Trigger}"))
        End Function

        Private Function getDayTime() As Boolean
            Return isDayTime(TimeProgs)
        End Function

        Public Class clFxPar
            Public Property MasterOnOff As Boolean
            Public Property ZeitOnOff As Boolean
            ''' <summary>
            ''' Minutes the light stays on.
            ''' </summary>
            Public Property ZeitVal As Integer
            ''' <summary>
            ''' Seconds the light has been on.
            ''' </summary>
            Public Property ZeitCnt As Integer
            ''' <summary>
            ''' Seconds left; recalculated on each tick while ZeitOnOff is set, and at 0 or below
            ''' the tick switches the light off.
            ''' </summary>
            Public Property RemainTime As Integer
            Public Property LuxOnOff As Boolean
            ''' <summary>
            ''' Compared with the north brightness; a higher reading switches the light off when
            ''' LuxOnOff is set.
            ''' </summary>
            Public Property LuxVal As Integer
            Public Property CopyOnOff As Boolean
            ''' <summary>
            ''' "---" is compared as plain text with the name that CopyPortAction receives, so
            ''' nothing is copied until a real name is set.
            ''' </summary>
            Public Property CopyAktor As String = "---"
            Public Property CopySensor As String = "---"
            Public Property CopyMode As Integer
            ''' <summary>
            ''' CopyEin copies switch-on events of the source and CopyAus switch-off events; with
            ''' both False nothing is copied.
            ''' </summary>
            Public Property CopyEin As Boolean
            Public Property CopyAus As Boolean
            Public Property CopyInvers As Boolean
            Public Property CopyLuxOnOff As Boolean
            ''' <summary>
            ''' The copy only passes when CopyLuxOnOff is off or the north brightness is below this
            ''' value.
            ''' </summary>
            Public Property CopyLuxVal As Integer
        End Class

    End Class

    Partial Public Class clAudioMessage
        ''' <summary>
        ''' Backed by m_Settings, which starts as a new clVoiceSettings, so it is not Nothing until
        ''' a caller sets it to Nothing.
        ''' </summary>
        Public Property Settings As clsAudioTools.clVoiceSettings
            Get
                Return m_Settings
            End Get
            Set(value As clsAudioTools.clVoiceSettings)
                m_Settings = value
            End Set
        End Property
        Public Property ContinueConversation As Boolean
        Public Property Voice As clsAudioTools.clVoice
        Public Property Speaker As clsAudioTools.clVoice
        Public Property Volume As Integer
        Public Property OutputFile As String = ""
        Public Property Duration As Double
        Public Property err As Exception
    End Class

End Module

''' <summary>
''' German names of the energy counters, as the web pages read them.
''' </summary>
Partial Public Class clPower
    ''' <summary>
    ''' Each property returns the matching English counter unchanged.
    ''' </summary>
    Public ReadOnly Property ZählerTag As Single
        Get
            Return CounterDay
        End Get
    End Property
    Public ReadOnly Property ZählerWoche As Single
        Get
            Return CounterWeek
        End Get
    End Property
    Public ReadOnly Property ZählerMonat As Single
        Get
            Return CounterMonth
        End Get
    End Property
    Public ReadOnly Property ZählerJahr As Single
        Get
            Return CounterYear
        End Get
    End Property
End Class
