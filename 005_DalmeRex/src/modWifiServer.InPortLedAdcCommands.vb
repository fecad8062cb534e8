' Sends port, LED and ADC settings to a controller over the WiFi link, either as a GET query
' through sendGetCmdAsync or as an anonymous payload object through sendControllerCmdAsync. After
' each send the method logs a line through EventOutgoingData. Exceptions go to storeException and
' are not rethrown, so a failure shows up to callers only as a False result or, for the Async
' Subs, not at all. The LED commands send only when Device equals "smcontroller", ignoring case.
Imports Newtonsoft.Json
Imports Sharpcaster.Channels

Partial Public Module modWifiServer

    ''' <summary>
    ''' As an Async Sub it cannot be awaited, so callers get no result or ordering guarantee. The
    ''' log entry is written only if the GET completes without throwing.
    ''' </summary>
    Public Async Sub setOutPortUsedAsync(smCtrl As clSMController, Port As Integer)
        Try
            Await sendGetCmdAsync(smCtrl, $"/?setUsedOutPort={Port}")
            EventOutgoingData(smCtrl.Name, $"OutPortUsed({Port})")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setOutPortUsed({smCtrl.Name})")

        End Try
    End Sub

    Public Async Function setNeoPixelPropertiesAsync(ByVal smCtrl As clSMController, Brightness As Integer, PixelCount As Integer) As Task(Of Boolean)
        Dim result As Boolean = False

        Try
            ' Other device types skip the send but still reach the log line below, and the method
            ' returns False.
            If smCtrl.Device.ToLower = "smcontroller" Then
                result = Await sendControllerCmdAsync(smCtrl, "/neoPixelProperties", New With {.neoPixelBrightness = Brightness, .neoPixelCount = PixelCount})
            End If

            EventOutgoingData(smCtrl.Name, $"setNeoPixelPropertiesAsync: Count: {PixelCount}, Brightness: {Brightness}")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setNeoPixelProperties({smCtrl.Name})")

        End Try

        Return result
    End Function

    Public Async Function setOutPortAnimationAsync(ByVal smCtrl As clSMController, Port As Integer, led As clLED) As Task(Of Boolean)
        Dim result As Boolean = False

        Try
            If smCtrl.Device.ToLower = "smcontroller" Then
                ' The LED colour is split into separate red, green and blue fields, with the
                ' animation and duration taken from the same clLED.
                result = Await sendControllerCmdAsync(smCtrl, "/OutPortAnimation", New With {.port = Port, .red = led.Color.R, .green = led.Color.G, .blue = led.Color.B, .animation = led.Animation, .duration = led.Duration})
            End If

            ' This is logged even when the device check skipped the send.
            EventOutgoingData(smCtrl.Name, $"setOutPortAnimationAsync: {smCtrl.Name}")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setOutPortAnimationAsync({smCtrl.Name})")

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns True only after the GET to an smcontroller finishes. Any other device is only logged
    ''' and gets False. Unlike setNeoPixelPropertiesAsync, the brightness goes in the query string
    ''' and no pixel count is sent.
    ''' </summary>
    Public Async Function setAnimationBrightnessAsync(smCtrl As clSMController, Brightness As Integer) As Task(Of Boolean)
        Try
            If smCtrl.Device.ToLower = "smcontroller" Then
                Await sendGetCmdAsync(smCtrl, $"/?NeoPixelBrightness={Brightness}")
                Return True

            Else
                EventOutgoingData(smCtrl.Name, $"NeoPixelBrightness: {smCtrl.Name}")

            End If

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.NeoPixelBrightness({smCtrl.Name})")

        End Try

        Return False
    End Function

    Public Async Function setInPortModeAsync(smCtrl As clSMController, Port As Integer, Mode As eInPortMode, IOMap As Integer, DelayTime As Integer) As Task(Of Boolean)
        Dim result As Boolean = False

        Try
            ' No device-type check here, so the command goes to any controller.
            result = Await sendControllerCmdAsync(smCtrl, "/InPortMode", New With {.port = Port, .Mode = Mode, .IOMap = IOMap, .DelayTime = DelayTime})

            EventOutgoingData(smCtrl.Name, $"InPortMode({Port}): {Mode.ToString}")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setInPortMode({smCtrl.Name})")

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Same fire-and-forget pattern as setOutPortUsedAsync, using the setUsedInPort query key.
    ''' </summary>
    Public Async Sub setInPortUsedAsync(smCtrl As clSMController, Port As Integer)
        Try
            Await sendGetCmdAsync(smCtrl, $"/?setUsedInPort={Port}")
            EventOutgoingData(smCtrl.Name, $"setInPortUsed({Port})")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setInPortUsed({smCtrl.Name})")

        End Try
    End Sub

    Public Async Function setADCPortPropertiesAsync(ByVal smCtrl As clSMController, PortID As Integer, Port As clControllerADCPort) As Task(Of Boolean)
        Dim result As Boolean = False

        Try
            ' setLimit runs before the payload is built, so any change it makes to Threshold is
            ' the value that gets sent.
            Dim changed As Boolean = setLimit(Port.Threshold, 0, 999)
            ' The same threshold value goes under both the Treshold and Threshold keys.
            result = Await sendControllerCmdAsync(smCtrl, "/ADCPortProperties", New With {.port = PortID, .Delay = Port.Delay, .Treshold = Port.Threshold, .Threshold = Port.Threshold})
            ' Delay and threshold are logged as two separate entries. Both are written only after
            ' the send returns.
            EventOutgoingData(smCtrl.Name, $"ADCPortDelay({PortID}): {Port.Delay}")
            EventOutgoingData(smCtrl.Name, $"ADCPortThreshold({PortID}): {Port.Threshold}")

        Catch ex As Exception
            Call storeException(ex, $"From: modWifiServer.setADCPortProperties({smCtrl.Name})")

        End Try

        Return result
    End Function

End Module
