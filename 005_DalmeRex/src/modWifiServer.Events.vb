Imports System.Threading

Partial Public Module modWifiServer

    ''' <summary>
    ''' The listener loop started by WifiServerStart; it runs until WifiServerStop cancels the token.
    ''' </summary>
    Private Function WifiServerTask() As Task
        Dim token As CancellationToken = If(mainWifiCts Is Nothing, New CancellationToken(True), mainWifiCts.Token)
        Return mainRequestLoopAsync(token)
    End Function

#Region "Action for data changes"

    Private Sub Event_OutPort(smCtrl As clSMController, Port As Integer, OnOff As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(smCtrl, Port, OnOffAktors)
            If Aktor IsNot Nothing Then
                Aktor.setFeedBack(OnOff)
                AktorChanged(Aktor, OnOff)
                EventIncomingData(Aktor)
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_OutPort({smCtrl.Name})")
        End Try
    End Sub

    Private Sub Event_OutPorts(smCtrl As clSMController, Port() As clControllerOutPort)
        Try
            ' Out ports are matched by array position, like the in ports.
            For OutPort As Integer = 0 To Port.Count - 1
                Event_OutPort(smCtrl, OutPort, Port(OutPort).State)
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_OutPorts({smCtrl.Name})")
        End Try
    End Sub

    Private Sub Event_Powers(smCtrl As clSMController, Port() As clControllerPowerPort)
        Try
            For iPort As Integer = 0 To Port.Count - 1
                Event_Power(smCtrl, iPort, Port(iPort).Power)
                Event_Voltage(smCtrl, iPort, Port(iPort).Voltage)
                Event_Current(smCtrl, iPort, Port(iPort).Current)
                Event_Energy(smCtrl, iPort, Port(iPort).Energy)
                Event_EnergyReturn(smCtrl, iPort, Port(iPort).EnergyReturn)
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_Powers({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' The sensor of this port and function takes the value; caller names the Event_ sub in the log.
    ''' </summary>
    Private Sub Event_PowerSensor(smCtrl As clSMController, Port As Integer, func() As eSensorFunktion, Value As Single, caller As String)
        Try
            Dim Sensor As clDalmeRex_Sensor = getSensor(smCtrl, Port, func)
            If Sensor IsNot Nothing Then
                Sensor.setFeedBack(Value)
                SensorChanged(Sensor)
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.{caller}({smCtrl.Name})")
        End Try
    End Sub

    Private Sub Event_Power(smCtrl As clSMController, Port As Integer, Value As Single)
        Event_PowerSensor(smCtrl, Port, {eSensorFunktion.Power, eSensorFunktion.Power3P}, Value, "Event_Power")
    End Sub

    Private Sub Event_Voltage(smCtrl As clSMController, Port As Integer, Value As Single)
        Event_PowerSensor(smCtrl, Port, {eSensorFunktion.Voltage}, Value, "Event_Voltage")
    End Sub

    Private Sub Event_Current(smCtrl As clSMController, Port As Integer, Value As Single)
        Event_PowerSensor(smCtrl, Port, {eSensorFunktion.Current}, Value, "Event_Current")
    End Sub

    Private Sub Event_Energy(smCtrl As clSMController, Port As Integer, Value As Single)
        Event_PowerSensor(smCtrl, Port, {eSensorFunktion.Energy}, Value, "Event_Energy")
    End Sub

    Private Sub Event_EnergyReturn(smCtrl As clSMController, Port As Integer, Value As Single)
        Event_PowerSensor(smCtrl, Port, {eSensorFunktion.EnergyReturn}, Value, "Event_EnergyReturn")
    End Sub

    ''' <summary>
    ''' Drive and angle time go to every out port that drives this motor.
    ''' </summary>
    Private Sub Event_MotorDriveTime(smCtrl As clSMController, Motor As Integer, DriveTime As Integer, AngleTime As Single)
        Try
            For Each Port As clControllerOutPort In smCtrl.OutPort
                If Port.Mode = eOutPortMode.Motor AndAlso Port.MotorID = Motor Then
                    Port.DriveTime = DriveTime
                    Port.AngleTime = AngleTime
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_MotorDriveTime({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' The motor actor of this motor takes over the reported position and angle (0..100).
    ''' </summary>
    Private Sub Event_MotorPos(smCtrl As clSMController, Motor As Integer, SourceCmd As Integer, Position As Integer, Angle As Integer)
        Try
            For Each Port As clControllerOutPort In smCtrl.OutPort
                If Port.Mode = eOutPortMode.Motor AndAlso Port.MotorID = Motor Then
                    Port.Position = Position
                    Port.Angle = Angle
                    Port.SourceCmd = SourceCmd
                End If
            Next

            Dim Aktor As clDalmeRex_Aktor = getAktor(smCtrl, Motor, MotorAktors)
            If Aktor IsNot Nothing Then
                Aktor.MotorPos = Position
                Aktor.MotorAngle = Angle
                Aktor.Value = Position
                Aktor.State = Position > 0
                AktorChanged(Aktor, Aktor.State)
                EventIncomingData(Aktor)
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_MotorPos({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the option form's UI thread; the controller page shows the radar of the selected controller.
    ''' </summary>
    Private Sub Event_Radar(smCtrl As clSMController, Data As clRadarData)
        Try
            public_frmOption?.ctrOptionController?.UpdateRadar(smCtrl, Data)
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.Event_Radar({smCtrl.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Alive state or signal of a controller changed: the house view and the controller page redraw it.
    ''' </summary>
    Friend Sub WifiSignalChanged(smCtrl As clSMController)
        Try
            If public_frmHaus IsNot Nothing AndAlso public_frmHaus.IsHandleCreated Then
                public_frmHaus.BeginInvoke(Sub() public_frmHaus.csHausEditor.ControllerAliveChanged())
            End If
            If public_frmOption IsNot Nothing AndAlso public_frmOption.IsHandleCreated Then
                public_frmOption.BeginInvoke(Sub() public_frmOption.ctrOptionController?.updateControllerState(smCtrl))
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.WifiSignalChanged({smCtrl?.Name})")
        End Try
    End Sub

    ''' <summary>
    ''' A command was not accepted by the controller: noted in the error list of the IO report.
    ''' </summary>
    Friend Sub WifiSendFailMessage(WifiReq As sWifiRequest)
        Try
            Dim txt As String = $"{Format(Now, ProtocolTimeFormat)} {WifiReq.Host}: keine Antwort {WifiReq.Query}"
            If public_frmOption IsNot Nothing AndAlso public_frmOption.IsHandleCreated Then
                public_frmOption.BeginInvoke(Sub() public_frmOption.ctrOptionIOReport.addErrorCmd(txt))
            End If
        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.WifiSendFailMessage({WifiReq.Host})")
        End Try
    End Sub

#End Region

#Region "Radio favorits"

    Private Function isRadioFavorit(url As String) As Boolean
        If String.IsNullOrEmpty(url) Then Return False
        Return RadioFavorits.Exists(Function(f) url.Equals(f.url, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' The favourite after the one with this url, the first again after the last.
    ''' </summary>
    Private Function getNextRadioFavorit(url As String) As String
        If RadioFavorits.Count = 0 Then Return url
        Dim idx As Integer = RadioFavorits.FindIndex(Function(f) url IsNot Nothing AndAlso url.Equals(f.url, StringComparison.OrdinalIgnoreCase))
        Return RadioFavorits((idx + 1) Mod RadioFavorits.Count).url
    End Function

#End Region

End Module
