''' <summary>
''' An actor (relay, motor, valve, pump, ventilation, IR command or external script) at one port of
''' a controller. setValue sends the command to the controller; setFeedBack takes the state the
''' controller reports.
''' </summary>
Public Class clDalmeRex_Aktor

    Public Property Name As String = ""
    Public Property Funktion As eAktorFunktion = eAktorFunktion.OnOff
    ''' <summary>
    ''' Out port, or the motor number for a motor actor.
    ''' </summary>
    Public Property Port As Integer
    Public Property IR As New ESP_IR_
    Public Property ScriptPath As String = ""
    Public Property ScriptParameter As String = ""
    Public Property Controller As modPublic.clSMController
    ''' <summary>
    ''' Last switch state (sent or reported).
    ''' </summary>
    Public Property State As Boolean
    ''' <summary>
    ''' Power of a ventilation actor, position of a motor actor.
    ''' </summary>
    Public Property Value As Integer
    Public Property MotorPos As Integer
    Public Property MotorAngle As Integer

    Public ReadOnly Property Ein As Boolean
        Get
            Return State
        End Get
    End Property

    ''' <summary>
    ''' Alive state of the controller the actor belongs to; an actor without controller is never
    ''' alive.
    ''' </summary>
    Public Property ControllerAlive As Boolean
        Get
            If Controller Is Nothing Then Return False
            Return Controller.Alive
        End Get
        Set(value As Boolean)
            If Controller IsNot Nothing Then Controller.Alive = value
        End Set
    End Property

    Private ReadOnly Property isExternal As Boolean
        Get
            Return Funktion = eAktorFunktion.External OrElse
                   (Controller IsNot Nothing AndAlso Controller.isLocalDevice)
        End Get
    End Property

    ''' <summary>
    ''' Switches the actor. A motor actor drives fully down (True) or up (False).
    ''' </summary>
    Public Async Function setValue(value As Boolean) As Task(Of Boolean)
        Dim ret As Boolean = False
        Try
            If isExternal Then
                ret = startAktorScript(value)
            ElseIf Controller Is Nothing Then
                Return False
            Else
                Select Case Funktion
                    Case eAktorFunktion.Motor
                        Return Await setValue(If(value, 100, 0), If(value, 100, 0))
                    Case eAktorFunktion.Ventilation
                        Return Await setValue(value, Me.Value)
                    Case eAktorFunktion.IRcmd
                        ret = Await sendIRcmdAsync(Controller, IR)
                    Case Else
                        If HeatingAktors.Contains(Funktion) Then
                            ret = Await setHeizungsPortAsync(Controller, Funktion, value)
                        Else
                            ret = Await setOutPortStateAsync(Controller, Port, value)
                        End If
                End Select
            End If
            If ret Then State = value
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Aktor.setValue({Name})")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Drives a motor actor to a position and slat angle (0..100).
    ''' </summary>
    Public Async Function setValue(position As Integer, angle As Integer) As Task(Of Boolean)
        Dim ret As Boolean = False
        Try
            If isExternal Then
                ret = startAktorScript(position > 0)
            ElseIf Controller Is Nothing Then
                Return False
            Else
                ret = Await setMotorPosAsync(Controller, Port, position, angle)
            End If
            If ret Then
                MotorPos = position
                MotorAngle = angle
                Me.Value = position
                State = position > 0
            End If
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Aktor.setValue({Name})")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Switches a ventilation actor with its power (0..100).
    ''' </summary>
    Public Async Function setValue(onOff As Boolean, power As Integer) As Task(Of Boolean)
        Dim ret As Boolean = False
        Try
            If isExternal Then
                ret = startAktorScript(onOff)
            ElseIf Controller Is Nothing Then
                Return False
            Else
                ret = Await setLüftungsPortAsync(Controller, onOff, power)
            End If
            If ret Then
                State = onOff
                Me.Value = power
            End If
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Aktor.setValue({Name})")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Switches without waiting for the answer.
    ''' </summary>
    Public Sub EinAus(state As Boolean)
        Call setValue(state)
    End Sub

    ''' <summary>
    ''' State reported by the controller. Power is taken when given (ventilation).
    ''' </summary>
    Public Sub setFeedBack(OnOff As Boolean, Optional Power As Integer = -1)
        State = OnOff
        If Power >= 0 Then Value = Power
    End Sub

    ''' <summary>
    ''' Asks the controller for its current state.
    ''' </summary>
    Public Sub getFeedBack()
        Try
            Controller?.getFeedback()
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Aktor.getFeedBack({Name})")
        End Try
    End Sub

    ''' <summary>
    ''' An external actor runs its script once per command.
    ''' </summary>
    Private Function startAktorScript(value As Boolean) As Boolean
        Try
            Dim p As Process = clDalmeRex_Sensor.startScriptProcess(ScriptPath, ScriptParameter)
            Return p IsNot Nothing
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Aktor.startAktorScript({Name})")
        End Try
        Return False
    End Function

End Class
