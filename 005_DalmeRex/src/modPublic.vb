' Holds program-wide state: boot and readiness flags, network addresses, communication modes, and
' lists of room, window, light and graphic parameters. The window parameter class nests settings
' for rain, night air conditioning, insect and view protection, and window-open handling. It also
' runs a once-per-second tick for motorised covers. After boot, and once the cover position is
' known, each tick resets daily sun balancing and the morning dusk flag at midnight and the
' evening dusk flag at noon, then checks wind and ice and stops if either locks. Otherwise it runs
' either the sun and dusk checks or the rain and window-open checks, which, like setCoverPos, move
' the cover through setMotorPos.
Partial Public Module modPublic

    ''' <summary>
    ''' True from the start until MainInit has finished; settings are not written meanwhile.
    ''' </summary>
    Public SystemBoot As Boolean = True
    ''' <summary>
    ''' Set by the second boot stage; from then on the schematic and the controls raise events.
    ''' </summary>
    Public SystemReady As Boolean
    Public DebugMode As Boolean
    Public SaveSettingsEnabled As Boolean
    ''' <summary>
    ''' Only a productive system switches the heating actuators (see readRegSystem).
    ''' </summary>
    Public isProductivSystem As Boolean

    ''' <summary>
    ''' This machine's address and the gateway's (whose first three bytes give the scanner's
    ''' subnet); MainInit takes them from the network, without a gateway they stay on loopback.
    ''' </summary>
    Public LocalIPv4 As String = "127.0.0.1"
    Public LocalBaseIP As Byte() = {127, 0, 0, 1}
    Public CtrlComMode As eCtrlComMode
    Public ServerComMode As eCtrlComMode
    Public WifiStreamReadMode As eWifiStreamReadMode
    Public ChromeCastReceivers As New List(Of Sharpcaster.Models.ChromecastReceiver)

    Public RaumPar As New List(Of clRaumParameter)
    Public FensterPar As New List(Of clFensterParameter)
    Public LichtPar As New List(Of clLichtParameter)
    Public GrafikPar As New List(Of clGrafikParameter)
    Public KennLinien As New List(Of String)

    Public WebCam As New List(Of clsCamera)
    Public WebCamShowName As Boolean
    Public WebUser As New List(Of tWebUser)

    Friend mmPathInterface As mmType = mmType.Musik

    Partial Public Class clFensterParameter

        Partial Public Class clRainPar

            Public Property TimerCnt As Integer
            Public Property RemainTime As Integer

        End Class

        Public Class clNightAirConditionPar

            Public Property OnOff As Boolean
            Public Property TempLimit As Integer
            Public Property Pos As Integer
            Public Property Angle As Integer
            Public Property Activ As Boolean

        End Class


        Public Class clInsectProtectPar

            Public Property OnOff As Boolean
            Public Property Activ As Boolean

        End Class

        Public Class clViewProtectPar

            Public Property OnOff As Boolean
            Public Property Lightness As Integer

        End Class


        Public Class clWindowOpenPar

            Public Property MotorUp As Boolean
            Public Property DelayDown As Integer

        End Class


        ''' <summary>
        ''' Tick of the cover timer. The interval is forced to 1000 ms, so the TimerCnt values below
        ''' count seconds against delays given in minutes. Exceptions are stored, and Finally always
        ''' clears the in-progress flag.
        ''' </summary>
        Private Async Sub m_Timer_Tick(sender As Object, e As EventArgs)

            ' The handler awaits motor calls, so a tick can fire before the previous one finishes;
            ' overlapping ticks are skipped, not queued.
            If m_TimerTickInProgress = True Then Exit Sub
            m_TimerTickInProgress = True

            Try

                ' These exits sit inside Try, so Finally still clears the guard flag.
                If SystemBoot = True Then Exit Sub
                If hasMotor = False Then Exit Sub
                If m_UnknownState = True Then Exit Sub

                m_Timer.Interval = 1000

                ' Both flags stay true for a whole minute, so with one-second ticks the resets
                ' below repeat about sixty times; they only write constant values.
                Dim NewDayOfMonth As Boolean = (Now.Hour = 0 And Now.Minute = 0)
                Dim MidDayOfMonth As Boolean = (Now.Hour = 12 And Now.Minute = 0)

                ' Counts as daytime when either the master time automation or this window's time
                ' control is off, so sun and dusk then run around the clock; only with both on
                ' does getDayTime decide.
                Dim m_DayTime As Boolean = ((cMasterAutomatik.Zeit = False) OrElse (TimeControlOnOff = False) OrElse (getDayTime = True))

                If NewDayOfMonth = True Then
                    With Sun
                        .BalanceStep = 0
                        Dusk.MorgenActiv = False
                    End With
                End If

                If MidDayOfMonth = True Then
                    Dusk.AbendActiv = False
                End If

                Dim ret As Boolean

                ret = Await check_Wind()
                ret = Await check_Ice()

                ' Wind and ice are evaluated on every tick before any other automation; a lock
                ' from either suppresses the sun, dusk, rain and window-open handling.
                If (Ice.Locked = True) Or (Wind.Locked = True) Then Exit Sub

                ' Sun and dusk run when the window is closed, or when neither the window-open
                ' motor-up setting nor rain-driven closing (rain motor-down while rain is
                ' reported) applies; otherwise the rain and window-open checks take over.
                If (m_Closed = True) Or (WindowOpen.MotorUp = False And Not (Rain.MotorDown = True And cWetter.Rain = True)) Then

                    ret = Await check_Sun(m_DayTime)
                    ret = Await check_Dusk(m_DayTime)

                Else

                    ret = Await check_Rain()
                    ret = Await check_WindowOpen()

                End If

            Catch ex As Exception
                storeException(ex, Nothing)
            Finally
                m_TimerTickInProgress = False
            End Try

        End Sub

    ''' <summary>
    ''' Open and Close use the Hand trigger, while Shade moves to the same down position as Close
    ''' but as a sun trigger with SunActiv. Without a motor, or when an exception is stored, the
    ''' function yields False.
    ''' </summary>
    Public Async Function setCoverPos(cmd As eCoverPosition) As Task(Of Boolean)

        Try

            Dim ret As Boolean

            If hasMotor = True Then

                Select Case cmd

                    Case eCoverPosition.Open

                        ret = Await setMotorPos(Sun.PosUp, Sun.AngleUp, eTriggerFenster.Hand, eFensterCmd.HandActiv)

                    Case eCoverPosition.Close

                        ret = Await setMotorPos(Sun.PosDown, Sun.AngleDown, eTriggerFenster.Hand, eFensterCmd.HandActiv)

                    Case eCoverPosition.Shade

                        ret = Await setMotorPos(Sun.PosDown, Sun.AngleDown, eTriggerFenster.SunDown, eFensterCmd.SunActiv)

                End Select

            End If

            Return ret

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Function

        ''' <summary>
        ''' Counts the seconds the sun threshold holds and moves the cover once the delay elapses.
        ''' Returns True outside daytime, otherwise the motor result, or False if no move happened.
        ''' </summary>
        Private Async Function check_Sun(DayTime As Boolean) As Task(Of Boolean)

            Dim getResult As Boolean

            Try

                Dim i As Integer

                ' Outside daytime the sun state is cleared, so the next day starts in the down
                ' branch.
                If DayTime = False Then
                    Sun.Activ = False
                    Return True
                End If

                If cMasterAutomatik.SonneTief = True And (Sun.DownOnOff = True) And Sun.Activ = False Then

                    If isSchwelleTief() Then
                        i = Sun.TimerCnt
                        Increase(i, 1)
                        Sun.TimerCnt = i
                        ' The delay in seconds grows with the balance steps: DelayDown 5,
                        ' BalanceStep 2 and BalanceTime 3 give (5 + 2*3)*60 = 660, so with
                        ' TimerCnt at 600, RemainTime is 60.
                        Sun.RemainTime = ((Sun.DelayDown + (Sun.BalanceStep * Sun.BalanceTime)) * 60) - Sun.TimerCnt
                        If Sun.RemainTime <= 0 Then
                            getResult = Await setMotorPos(Sun.PosDown, Sun.AngleDown, eTriggerFenster.SunDown, eFensterCmd.SunActiv)
                        End If
                    Else
                        ' Increase is called with -1 here rather than zeroing TimerCnt.
                        i = Sun.TimerCnt
                        Increase(i, -1)
                        Sun.TimerCnt = i
                        Sun.RemainTime = ((Sun.DelayDown + (Sun.BalanceStep * Sun.BalanceTime)) * 60) - Sun.TimerCnt
                    End If

                End If

                If cMasterAutomatik.SonneHoch = True And Sun.UpOnOff = True And Sun.Activ = True Then

                    If isSchwelleHoch() = True Then
                        i = Sun.TimerCnt
                        Increase(i, 1)
                        Sun.TimerCnt = i
                        Sun.RemainTime = ((Sun.DelayUp + (Sun.BalanceStep * Sun.BalanceTime)) * 60) - Sun.TimerCnt
                        ' Without sun irradiation, the up-move is not delayed at all.
                        If Not isSonnenEinstrahlung() Then Sun.RemainTime = 0
                        If Sun.RemainTime <= 0 Then
                            getResult = Await setMotorPos(Sun.PosUp, Sun.AngleUp, eTriggerFenster.SunUp, eFensterCmd.SunDeActiv)
                            ' Each successful sun up-move raises BalanceStep, which lengthens both
                            ' delays for the rest of the day; the midnight reset in the tick
                            ' returns it to 0.
                            If getResult = True Then Sun.BalanceStep += 1
                        End If
                    Else
                        i = Sun.TimerCnt
                        Increase(i, -1)
                        Sun.TimerCnt = i
                        Sun.RemainTime = ((Sun.DelayUp + (Sun.BalanceStep * Sun.BalanceTime)) * 60) - Sun.TimerCnt
                    End If

                End If

            Catch ex As Exception
                storeException(ex, Nothing)

            End Try

            ' An exception leaves getResult False.
            Return getResult

        End Function

    End Class

End Module
