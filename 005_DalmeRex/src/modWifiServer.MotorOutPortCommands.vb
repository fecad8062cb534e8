' Turns motor, output-port and infrared requests into device commands, choosing the route from the
' lower-cased Device string of the clSMController. Shelly-type devices get RPC query URLs through
' sendShellyCmdAsync, "external" output ports are set directly on the controller's Aktor list, and
' other devices get an anonymous object sent to a named endpoint through sendControllerCmdAsync.
' The setters bound their inputs, record the request through EventOutgoingData, and route any
' exception to storeException, returning False in that case. Event_IRAsync handles an incoming IR
' code by forwarding it to open property views and briefly pulsing feedback on a matching sensor
' and aktor.
Partial Public Module modWifiServer

#Region "Ändern von Daten"


    ''' <summary>
    ''' Any IR.Error text is stored first, but processing still goes on. The sensor pulse and the
    ''' aktor pulse run one after the other, so a code that matches both takes about one second.
    ''' </summary>
    Private Async Function Event_IRAsync(ByVal smCtrl As clSMController, ByVal IR As ESP_IR_) As Task(Of Boolean)
        Dim retVal As Boolean = False
        Try

            With smCtrl

                If Not String.IsNullOrEmpty(IR.Error) Then
                    modTools.storeException($"{smCtrl.Name}: {IR.Error}")
                End If

                ' Code 0 returns True before anything is forwarded or pulsed.
                If IR.Code = 0 Then Return True

                'Find Sensor
                If Not public_SensorProp Is Nothing Then public_SensorProp.BeginInvoke(Sub() public_SensorProp.setIRSignal(IR))
                ' BeginInvoke queues setIRSignal on each form's UI thread and is not awaited, so
                ' the forms update while the feedback pulses below run.
                If Not public_AktorProp Is Nothing Then public_AktorProp.BeginInvoke(Sub() public_AktorProp.setIRSignal(IR))

                Dim sensor = modTools.getSensor(smCtrl, IR)
                If sensor IsNot Nothing Then
                    sensor.setFeedBack(True)
                    SensorChanged(sensor)

                    ' Feedback stays on for 500 ms so the change is visible, with one
                    ' SensorChanged notification for each state.
                    Await Task.Delay(500)

                    sensor.setFeedBack(False)
                    SensorChanged(sensor)
                End If

                'toggle Aktor
                Dim aktor = modTools.getAktor(smCtrl, IR)
                If aktor IsNot Nothing Then
                    aktor.setFeedBack(True)
                    AktorChanged(aktor, True)

                    Await Task.Delay(500)

                    aktor.setFeedBack(False)
                    AktorChanged(aktor, False)
                End If

            End With

        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.Event_IRcmd({smCtrl.Name})")
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' A motor index outside 0 to 5 returns True without sending anything. Position and angle are
    ''' passed to setLimit with the range 0 to 100.
    ''' </summary>
    Public Async Function setMotorPosAsync(ByVal smCtrl As clSMController, ByVal motor As Integer, ByVal position As Integer, ByVal angle As Integer) As Task(Of Boolean)
        Dim retVal As Boolean = False
        Try

            With smCtrl

                If Not isinLimit(motor, 0, 5) Then Return True
                Call setLimit(position, 0, 100)
                Call setLimit(angle, 0, 100)

                Select Case .Device.ToLower

                    Case "shelly", "plus1pm", "plus2pm", "plusi4"

                        'reverse, because of inverted position
                        Dim _pos = 100 - position

                        retVal = Await sendShellyCmdAsync(smCtrl, $"/rpc/Cover.GoToPosition?id={motor}&pos={_pos}")

                    Case Else

                        retVal = Await sendControllerCmdAsync(smCtrl, "/MotorPos", New With {.port = motor, .Position = position, .Angle = angle})

                End Select
                ' The log shows the requested position, not the reversed one sent to a Shelly.
                Call modWifiServer.EventOutgoingData(smCtrl.Name, $"MotorPos({motor}): {position}")

            End With

        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.setMotorPos({smCtrl.Name})")
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' "plusi4" is missing from the Shelly list here, so it takes the Case Else controller route.
    ''' AngleTime reaches only non-Shelly controllers.
    ''' </summary>
    Public Async Function setMotorTimeAsync(ByVal smCtrl As clSMController, ByVal motor As Integer, ByVal driveTime As Integer, ByVal angleTime As Single) As Task(Of Boolean)
        Dim retVal As Boolean = False
        Try

            With smCtrl

                If Not isinLimit(motor, 0, 5) Then Return True
                Call setLimit(driveTime, 1, 230)

                Select Case .Device.ToLower
                    Case "shelly", "plus1pm", "plus2pm"
                        ' The doubled braces give literal braces, so a driveTime of 60 sends
                        ' config={maxtime_open: 60,maxtime_close: 60}, the same limit in both
                        ' directions.
                        retVal = Await sendShellyCmdAsync(smCtrl, $"/rpc/Cover.SetConfig?id={motor}&config={{maxtime_open: {driveTime},maxtime_close: {driveTime}}}")
                    Case Else
                        retVal = Await sendControllerCmdAsync(smCtrl, "/MotorTime", New With {.port = motor, .DriveTime = driveTime, .AngleTime = angleTime})
                End Select
                Call modWifiServer.EventOutgoingData(smCtrl.Name, $"MotorTime({motor}): {driveTime}")

            End With

        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.setMotorTime({smCtrl.Name})")
        End Try

        Return retVal

    End Function

    Public Async Function setOutPortStateAsync(ByVal smCtrl As clSMController, ByVal port As Integer, ByVal state As Boolean) As Task(Of Boolean)

        Dim retVal As Boolean = False
        Try

            With smCtrl

                Select Case .Device.ToLower

                    Case "shelly", "plus1pm", "plus2pm"
                        ' state.ToString.ToLower yields "true" or "false" for the on parameter.
                        retVal = Await sendShellyCmdAsync(smCtrl, $"/rpc/Switch.Set?id={port}&on={state.ToString.ToLower}")

                    Case "external"

                        ' A port outside the Aktor list sends nothing and leaves retVal False, yet
                        ' the request is still logged below.
                        If isinLimit(port, 0, .Aktor.Count - 1) Then
                            Dim aktor = .Aktor(port)
                            retVal = Await aktor?.setValue(state)
                        End If

                    Case Else
                        retVal = Await sendControllerCmdAsync(smCtrl, "/OutPortState", New With {.port = port, .State = state})
                End Select
                Call modWifiServer.EventOutgoingData(smCtrl.Name, $"OutPortState({port}): {state}")

            End With

        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.setOutPortState({smCtrl.Name})")
        End Try

        Return retVal

    End Function

    Public Async Function setOutPortPropertiesAsync(ByVal smCtrl As clSMController, ByVal PortID As Integer, ByVal Port As clControllerOutPort) As Task(Of Boolean)
        Dim retVal As Boolean = False
        Try

            'set the Port off
            retVal = Await modWifiServer.setOutPortStateAsync(smCtrl, PortID, False)

            ' The result is True if either the switch-off or the properties command succeeded.
            ' Name is always sent empty.
            retVal = retVal Or Await modWifiServer.sendControllerCmdAsync(smCtrl, "/OutPortProperties", New With {.port = PortID, .Mode = Port.Mode, .MotorID = Port.MotorID, .MotorDir = Port.MotorDir, .Name = "", .DelayOn = Port.DelayOn, .DelayOff = Port.DelayOff})
            Call modWifiServer.EventOutgoingData(smCtrl.Name, $"OutPortMode({PortID}): {Port.Mode.ToString}")
            Call modWifiServer.EventOutgoingData(smCtrl.Name, $"OutPortDelay({PortID}): {Port.DelayOn}, {Port.DelayOff}")

        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.setOutPortProperties({smCtrl.Name})")
        End Try

        Return retVal

    End Function

#End Region


End Module
