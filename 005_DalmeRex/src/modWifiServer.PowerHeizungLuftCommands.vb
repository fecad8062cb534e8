' Builds controller commands for power ports, heating actuators, ventilation, infrared sending and
' the OneWire bus, each as an endpoint path plus an anonymous payload handed to
' sendControllerCmdAsync. Every method starts from a False result and overwrites it with the send
' result. Any exception goes to storeException, so callers only ever see a Boolean. Most senders
' then report a readable line through EventOutgoingData under the controller's name. The heating
' and ventilation senders skip both sending and reporting on a non-productive system and return
' True.
Option Strict On
Option Explicit On
Option Infer Off

Imports DalmeRex.modPublic
Imports System.Net.Http
Imports System.Web
Imports Newtonsoft.Json.Linq

Partial Public Module modWifiServer

    ''' <summary>
    ''' Returns False without sending when smCtrl is Nothing.
    ''' </summary>
    Public Async Function setPowerPortPropertiesAsync(smCtrl As clSMController, PortID As Integer, Port As clControllerPowerPort) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            If smCtrl IsNot Nothing Then
                ' The threshold value goes into the payload twice, under both the Treshold and
                ' Threshold keys.
                ret = Await sendControllerCmdAsync(smCtrl, "/PowerPortProperties", New With {.port = PortID, .Adjust = Port.Adjust, .Delay = Port.Delay, .Treshold = Port.Threshold, .Threshold = Port.Threshold})

                ' These log lines run whatever the send returned. If one of them throws, ret still
                ' holds the send's result.
                EventOutgoingData(smCtrl.Name, $"PowerPortDelay({PortID}): {Port.Delay}")
                EventOutgoingData(smCtrl.Name, $"PowerPortThreshold({PortID}): {Port.Threshold}")
                EventOutgoingData(smCtrl.Name, $"PowerPortAdjust({PortID}): {Port.Adjust}")
            End If

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.setPowerPortProperties({smCtrl.Name})")
        End Try

        Return ret
    End Function

    Public Async Function setHeizungsPortAsync(smCtrl As clSMController, Port As eAktorFunktion, State As Boolean) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            ' Outside the productive system nothing is sent or logged, and the call reports
            ' success.
            If isProductivSystem Then
                ' Each Aktor string equals the enum member's name. An enum value not listed here
                ' sends nothing and leaves ret False, but is still logged below.
                Select Case Port
                    Case eAktorFunktion.WP1
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "WP1", .State = State})
                    Case eAktorFunktion.WP2
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "WP2", .State = State})
                    Case eAktorFunktion.LoadPump
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "LoadPump", .State = State})
                    Case eAktorFunktion.SolePump
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "SolePump", .State = State})
                    Case eAktorFunktion.HeatingPump
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "HeatingPump", .State = State})
                    Case eAktorFunktion.E_Heating
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "E_Heating", .State = State})
                    Case eAktorFunktion.CirculationPump
                        ret = Await sendControllerCmdAsync(smCtrl, "/HeatingState", New With {.Aktor = "CirculationPump", .State = State})
                End Select
            Else
                Return True
            End If
            EventOutgoingData(smCtrl.Name, $"Heizung({Port}): {State}")

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.setHeizungsPort({smCtrl.Name})")
        End Try

        Return ret
    End Function

    Public Async Function setLüftungsPortAsync(smCtrl As clSMController, State As Boolean, Value As Integer) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            If isProductivSystem Then
                ' The Value argument travels under the lowercase key value.
                ret = Await sendControllerCmdAsync(smCtrl, "/AirCondition", New With {.State = State, .value = Value})
            Else
                Return True
            End If
            EventOutgoingData(smCtrl.Name, $"Lüftung: {State}, {Value}")

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.setLüftungsPort({smCtrl.Name})")
        End Try

        Return ret
    End Function

    Public Async Function sendIRcmdAsync(smCtrl As clSMController, IR As ESP_IR_) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            ret = Await sendControllerCmdAsync(smCtrl, "/IRsend", New With {.Protocol = IR.Protocol, .Code = IR.Code, .Bits = IR.Bits, .Repeat = IR.Repeat})

            ' Code is logged as uppercase hexadecimal, so a code of 255 appears as RemoteCmd(FF).
            EventOutgoingData(smCtrl.Name, $"RemoteCmd({IR.Code.ToString("X")})")

        Catch ex As Exception
            storeException(ex, $"From: modWifiServer.sendIRcmd({smCtrl.Name})")
        End Try

        Return ret
    End Function

    Public Async Function OneWire_InitAsync(smCtrl As clSMController) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            ' Both OneWire methods use the same /OneWire endpoint. Here restart is True with delay
            ' 0, while OneWire_DelayAsync sends restart False with the caller's delay.
            ret = Await sendControllerCmdAsync(smCtrl, "/OneWire", New With {.restart = True, .delay = 0})

        Catch ex As Exception
            ' Unlike the other senders, OneWire failures are stored without a source text, and
            ' nothing is reported to EventOutgoingData.
            storeException(ex)
        End Try

        Return ret
    End Function

    Public Async Function OneWire_DelayAsync(smCtrl As clSMController, delay As Integer) As Task(Of Boolean)
        Dim ret As Boolean = False

        Try
            ret = Await sendControllerCmdAsync(smCtrl, "/OneWire", New With {.restart = False, .delay = delay})

        Catch ex As Exception
            storeException(ex)
        End Try

        Return ret
    End Function


End Module
