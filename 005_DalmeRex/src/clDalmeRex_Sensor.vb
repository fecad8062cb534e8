''' <summary>
''' A sensor (contact, analog, temperature, power, IR code, external script) at one port of a
''' controller. The controller's reports set its value through setFeedBack.
''' </summary>
Public Class clDalmeRex_Sensor

    Public Property Name As String = ""
    Public Property Funktion As eSensorFunktion = eSensorFunktion.Digital
    Public Property Port As Integer
    Public Property IR As New ESP_IR_
    Public Property OneWireID As String = ""
    Public Property ScriptPath As String = ""
    Public Property ScriptParameter As String = ""
    ''' <summary>
    ''' Name of the characteristic curve (SensorKennLinie) that turns the raw reading into the value.
    ''' </summary>
    Public Property KennLinie As String = ""
    Public Property Tarif As ePowerTarif = ePowerTarif.none
    Public Property Controller As modPublic.clSMController
    Public Property Value As Single
    Public Property State As Boolean
    ''' <summary>
    ''' Set with every new value; the reader clears it.
    ''' </summary>
    Public Property changed As Boolean

    Private m_ScriptProcess As Process

    ''' <summary>
    ''' Reading reported by a controller port or an external source. A raw reading is converted
    ''' through the sensor's characteristic curve when one is set.
    ''' </summary>
    Public Sub setFeedBack(value As Single)
        Try
            If Not String.IsNullOrEmpty(KennLinie) AndAlso SensorKennLinie IsNot Nothing AndAlso SensorKennLinie.ContainsKey(KennLinie) Then
                value = getValuefromKennLinie(KennLinie, CInt(value))
            End If
            setWifiFeedBack(value)
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Sensor.setFeedBack({Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Contact state.
    ''' </summary>
    Public Sub setFeedBack(value As Boolean)
        Me.Value = If(value, 1, 0)
        State = value
        changed = True
    End Sub

    ''' <summary>
    ''' Value that the controller already delivers in its unit (e.g. OneWire temperature).
    ''' </summary>
    Public Sub setWifiFeedBack(value As Single)
        Me.Value = value
        State = (value <> 0)
        changed = True
    End Sub

    ''' <summary>
    ''' Asks the controller for its current readings.
    ''' </summary>
    Public Sub getFeedBack()
        Try
            Controller?.getFeedback()
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Sensor.getFeedBack({Name})")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the sensor's script (it reports to /api) unless it already runs.
    ''' </summary>
    Public Sub startScript()
        Try
            If String.IsNullOrWhiteSpace(ScriptPath) Then Exit Sub
            If m_ScriptProcess IsNot Nothing AndAlso Not m_ScriptProcess.HasExited Then Exit Sub
            m_ScriptProcess = startScriptProcess(ScriptPath, ScriptParameter)
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Sensor.startScript({Name})")
        End Try
    End Sub

    Public Sub stopScript()
        Try
            If m_ScriptProcess IsNot Nothing AndAlso Not m_ScriptProcess.HasExited Then
                m_ScriptProcess.Kill()
            End If
        Catch ex As Exception
            storeException(ex, $"From: clDalmeRex_Sensor.stopScript({Name})")
        Finally
            m_ScriptProcess = Nothing
        End Try
    End Sub

    Public Sub reStartScript()
        stopScript()
        startScript()
    End Sub

    ''' <summary>
    ''' Runs a script of an external sensor or actor hidden: .ps1 through PowerShell, .cmd/.bat
    ''' through cmd, any other file directly.
    ''' </summary>
    Friend Shared Function startScriptProcess(scriptFile As String, parameter As String) As Process
        If String.IsNullOrWhiteSpace(scriptFile) Then Return Nothing
        scriptFile = scriptFile.Trim.Trim(""""c)
        If Not IO.File.Exists(scriptFile) Then
            storeException($"Script nicht gefunden: {scriptFile}")
            Return Nothing
        End If
        Dim psi As ProcessStartInfo
        Select Case IO.Path.GetExtension(scriptFile).ToLower
            Case ".ps1"
                psi = New ProcessStartInfo("powershell.exe", $"-NoProfile -ExecutionPolicy Bypass -WindowStyle Hidden -File ""{scriptFile}"" {parameter}")
            Case ".cmd", ".bat"
                psi = New ProcessStartInfo("cmd.exe", $"/c ""{scriptFile}"" {parameter}")
            Case Else
                psi = New ProcessStartInfo(scriptFile, parameter)
        End Select
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.WorkingDirectory = IO.Path.GetDirectoryName(scriptFile)
        Return Process.Start(psi)
    End Function

End Class
