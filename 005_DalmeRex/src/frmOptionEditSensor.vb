' Edit dialog for one sensor on a single controller, used both to create a new sensor and to
' change an existing one. The caller sets CurrentController, and sets EditMode and CurrentSensor
' when editing, before the form loads. Load fills the combo boxes, copies the sensor's values into
' the fields and rebuilds the port list. The list marks ports already taken as not selectable.
' Changes to the function combo reshape the form: they switch the port, IR or script panel and
' rebuild the port list. OK validates the input, checks name and port clashes across sensors and
' controllers, then writes to CurrentSensor or appends a new sensor and restarts its script.
Imports System.Globalization
Imports System.IO

Public Class frmOptionEditSensor

    ''' <summary>
    ''' Name the sensor had when the form opened; OK passes it to editSensorName together with the
    ''' new name.
    ''' </summary>
    Private Property oldSensorName As String

    Friend Property EditMode As Boolean

    Friend Property CurrentSensor As clDalmeRex_Sensor

    Friend Property CurrentController As clSMController

    ''' <summary>
    ''' init must run first so the combo items exist before their Text is set from the sensor.
    ''' </summary>
    Private Sub frmOptionEditSensor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Call init()

            If EditMode Then

                Me.oldSensorName = CurrentSensor.Name
                Me.txt_SensorName.Text = CurrentSensor.Name
                Me.cbo_SensorPort.Text = CurrentSensor.Port.ToString
                ' Setting this Text fires TextChanged, which both function handlers listen to, so
                ' the panels and port list are already adjusted while the rest of the fields are
                ' loaded.
                Me.cbo_SensorFunktion.Text = CurrentSensor.Funktion.ToString
                ' Shown as hexadecimal because OK parses txt_IRCode with NumberStyles.HexNumber;
                ' any other format would not survive a save.
                Me.txt_IRCode.Text = CurrentSensor.IR.Code.ToString("X")
                Me.txt_IRProtocol.Text = CurrentSensor.IR.Protocol
                Me.txt_IRBits.Text = CurrentSensor.IR.Bits.ToString
                Me.txt_ScriptPath.Text = CurrentSensor.ScriptPath
                Me.txt_ScriptParameter.Text = CurrentSensor.ScriptParameter

                Select Case CurrentSensor.Funktion
                    Case eSensorFunktion.Rain, eSensorFunktion.Digital
                        Me.cbo_SensorKennLinie.Enabled = False
                        Me.cbo_SensorKennLinie.Text = ""
                    Case eSensorFunktion.Power, eSensorFunktion.Power3P
                        Me.cbo_SensorTarif.Enabled = True
                        Me.cbo_SensorTarif.Text = CurrentSensor.Tarif.ToString
                    Case Else
                        Me.cbo_SensorKennLinie.Enabled = True
                        Me.cbo_SensorKennLinie.Text = CurrentSensor.KennLinie
                        Me.cbo_SensorTarif.Enabled = False
                        Me.cbo_SensorTarif.Text = ""
                End Select

                ' Ports above 200 mark a 1-Wire sensor: OK stores port 255 for any port entry of
                ' three or more characters and keeps the device address in OneWireID. Such a
                ' sensor shows its address in the port box and gets no characteristic curve.
                If CurrentSensor.Port > 200 Then
                    Me.cbo_SensorPort.Text = CurrentSensor.OneWireID
                    Me.cbo_SensorKennLinie.Enabled = False
                    Me.cbo_SensorKennLinie.Text = ""
                Else
                    Me.cbo_SensorPort.Text = CurrentSensor.Port.ToString
                End If

            End If

            ' Rebuilds the port list now that the function is known, keeping the port text set
            ' above.
            Call upd_cboSensorPort()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub init()

        Try

            ' A controller of type External can only carry External sensors, so the function list
            ' is locked to that one entry.
            Dim externalOnly As Boolean = Me.CurrentController.SMType = eESPType.External

            For Each func As eSensorFunktion In [Enum].GetValues(GetType(eSensorFunktion))

                ' The second Items_Add argument marks an item as selectable (compare its use in
                ' upd_cboSensorPort). With externalOnly, only External is selectable; otherwise
                ' every function except External is.
                Dim bolInact As Boolean = (func = eSensorFunktion.External)
                Me.cbo_SensorFunktion.Items_Add(func.ToString, bolInact = externalOnly)

            Next

            If externalOnly Then

                Me.cbo_SensorFunktion.Text = eSensorFunktion.External.ToString
                Me.cbo_SensorFunktion.Enabled = False

            End If

            ' This first port list is replaced by upd_cboSensorPort, which clears the items and
            ' refills them per function.
            For i As Integer = 0 To Me.CurrentController.InPort.Count - 1

                Me.cbo_SensorPort.Items.Add(i.ToString)

            Next

            For Each line As String In modPublic.KennLinien

                Me.cbo_SensorKennLinie.Items.Add(line)

            Next

            Me.cbo_SensorTarif.Items.AddRange([Enum].GetNames(GetType(ePowerTarif)))

            ' The IR, script and port panels share one position and size, so only their Visible
            ' flags decide which one the user sees.
            Me.tlp_IR.Location = Me.tlp_Port.Location
            Me.tlp_Script.Location = Me.tlp_Port.Location
            Me.tlp_IR.Size = Me.tlp_Port.Size
            Me.tlp_Script.Size = Me.tlp_Port.Size

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cancel and OK both close the form through Dispose, so this handler runs on either path.
    ''' </summary>
    Private Sub frmOptionEditSensor_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed

        Call modTools.ApplicationBringToFront()

    End Sub

    Private Sub btn_SensorCancel_Click(sender As Object, e As EventArgs) Handles btn_SensorCancel.Click

        Me.DialogResult = DialogResult.Cancel
        MyBase.Dispose()

    End Sub

    Private Sub btn_SensorOk_Click(sender As Object, e As EventArgs) Handles btn_SensorOk.Click

        Try

            Call showErrorMessage("")

            Dim SensorName As String = Me.txt_SensorName.Text.Trim
            Dim Port As String = Me.cbo_SensorPort.Text.Trim
            Dim strIRCode As String = Me.txt_IRCode.Text.Trim
            Dim strIRProtocol As String = Me.txt_IRProtocol.Text.Trim
            Dim strIRBits As String = Me.txt_IRBits.Text.Trim
            ' Only surrounding double quotes are stripped, so a path pasted with quotes still
            ' resolves; spaces inside the path are kept.
            Dim strScriptPath As String = Me.txt_ScriptPath.Text.Trim(CChar(""""))
            Dim strScriptParameter As String = Me.txt_ScriptParameter.Text
            ' The function text must be an exact enum name here. Parsing fails on an empty box,
            ' and the outer Catch then ends the click without saving.
            Dim SensorFunk As eSensorFunktion = [Enum].Parse(GetType(eSensorFunktion), Me.cbo_SensorFunktion.Text)
            Dim SensorKennlinie As String = Me.cbo_SensorKennLinie.Text
            Dim IRCode As ULong = 0
            Dim IRBits As Integer = 0

            If Me.CurrentController Is Nothing Then
                MessageBox.Show("Kein Controller selektiert!")
                Exit Sub
            End If

            If Trim(SensorName) = "" Then
                MessageBox.Show("Bitte einen Sensor-Namen vergeben!")
                Exit Sub
            End If

            ' Each function needs different fields: IR commands need code and protocol, External
            ' needs an existing local script, and every other function needs a port.
            Select Case SensorFunk
                Case eSensorFunktion.IRcmd

                    If Trim(strIRCode) = "" Then
                        MessageBox.Show("Bitte einen IR-Code vergeben!")
                        Exit Sub
                    End If

                    If Trim(strIRProtocol) = "" Then
                        MessageBox.Show("Bitte einen IR-Protocol vergeben!")
                        Exit Sub
                    End If

                Case eSensorFunktion.External

                    If Trim(strScriptPath) = "" Then
                        MessageBox.Show("Bitte ein Script angeben!")
                        Exit Sub
                    End If

                    If isLegalScriptPath(strScriptPath) = False Then
                        MessageBox.Show("Script nicht gefunden!")
                        Exit Sub
                    End If

                    If modTools.IsNetworkPath(strScriptPath) Then

                        MessageBox.Show("Scripte auf Netzwerklaufwerken können nicht ausgeführt werden! Bitte lokalen Pfad benutzen.")
                        Exit Sub

                    End If

                Case Else

                    If Trim(Port) = "" Then
                        MessageBox.Show("Bitte einen Sensor-Port vergeben!")
                        Exit Sub
                    End If

            End Select

            Dim SensorPowerTarif As ePowerTarif

            ' Any text that is not a tariff name, including the empty text of a disabled box,
            ' falls back to Tarif1.
            Try
                SensorPowerTarif = [Enum].Parse(GetType(ePowerTarif), Me.cbo_SensorTarif.Text)
            Catch ex As Exception
                SensorPowerTarif = ePowerTarif.Tarif1
            End Try


            Dim sensorOneWireID As String = ""
            Dim sensorPort As Integer = 255
            Dim sensorOneWireDevice As Boolean = False

            ' The length of the port text decides its meaning: "" gives port 0, "7" or "12" are
            ' parsed as a byte port number, and "28FF0A" (three or more characters) is taken as a
            ' 1-Wire address with port left at 255. A 1-Wire device set to Digital is stored as
            ' Analog.
            Select Case Port.Length
                Case 0
                    sensorPort = 0
                Case Is < 3
                    sensorPort = Byte.Parse(Port)
                Case Else
                    sensorOneWireID = Port
                    sensorOneWireDevice = True
                    If SensorFunk = eSensorFunktion.Digital Then SensorFunk = eSensorFunktion.Analog
            End Select

            ' The parse is hexadecimal to match the "X" formatting used on load and in
            ' setIRSignal. A code that does not parse leaves IRCode at 0.
            If strIRCode <> "" Then UInt64.TryParse(strIRCode, Globalization.NumberStyles.HexNumber, Nothing, IRCode)

            ' A non-numeric bit count throws here and the outer Catch ends the click with nothing
            ' saved.
            If strIRBits <> "" Then IRBits = Integer.Parse(strIRBits)

            ' Every rejection below goes through showErrorMessage, which resets this wait cursor
            ' before the early exit.
            Me.Cursor = Cursors.WaitCursor

            If Me.EditMode Then

                ' The name must be unique across all controllers, case-insensitively, ignoring the
                ' sensor being edited. The message names the controller that already uses it.
                Dim sName As String = isUsedSensorName(SensorName)

                If sName <> "" Then
                    showErrorMessage("Name wird bereits verwendet! Controller: " & sName)
                    Exit Sub
                End If

                For Each sens As clDalmeRex_Sensor In Me.CurrentController.Sensor

                    If sens.Equals(Me.CurrentSensor) Then Continue For

                    ' In edit mode only sensors other than External and IR command sensors are
                    ' checked for clashes, and only when the new port is not a 1-Wire address. A
                    ' clash needs the same port number and the same function.
                    If sens.Funktion <> eSensorFunktion.External AndAlso sens.Funktion <> eSensorFunktion.IRcmd AndAlso Not sensorOneWireDevice Then

                        If sens.Port = sensorPort And sens.Funktion = SensorFunk Then

                            showErrorMessage("Port wird bereits verwendet!")
                            Exit Sub

                        End If

                    End If

                Next

                ' Fields are copied only when editSensorName returns True. Name is written last,
                ' after every other field.
                If editSensorName(Me.oldSensorName, SensorName) Then

                    Me.CurrentSensor.Funktion = SensorFunk
                    Me.CurrentSensor.KennLinie = SensorKennlinie
                    Me.CurrentSensor.Tarif = SensorPowerTarif
                    Me.CurrentSensor.Port = sensorPort
                    Me.CurrentSensor.ScriptPath = strScriptPath
                    Me.CurrentSensor.ScriptParameter = strScriptParameter
                    Me.CurrentSensor.OneWireID = sensorOneWireID
                    Me.CurrentSensor.IR.Code = IRCode
                    Me.CurrentSensor.IR.Protocol = strIRProtocol
                    Me.CurrentSensor.IR.Bits = IRBits
                    Me.CurrentSensor.Name = SensorName

                End If

                ' The script is restarted even when editSensorName returned False.
                Me.CurrentSensor.reStartScript()


            Else

                ' For a new sensor the clash rule depends on the kind of sensor. A 1-Wire entry
                ' clashes on the same address. An existing IR sensor clashes on the same code and
                ' protocol, and existing External sensors never clash. All others clash on the
                ' same port number with the same function.
                For Each sens As clDalmeRex_Sensor In Me.CurrentController.Sensor

                    Dim sensorCheck As Boolean = False

                    If sensorOneWireDevice Then

                        sensorCheck = sens.OneWireID = sensorOneWireID

                    ElseIf sens.Funktion = eSensorFunktion.IRcmd Then

                        sensorCheck = sens.IR.Code = IRCode And sens.IR.Protocol = strIRProtocol

                    ElseIf sens.Funktion = eSensorFunktion.External Then

                        sensorCheck = False

                    Else

                        sensorCheck = sens.Port = sensorPort And sens.Funktion = SensorFunk

                    End If

                    If sensorCheck Then

                        showErrorMessage("Port wird bereits verwendet!")
                        Exit Sub

                    End If

                Next

                ' Name uniqueness for a new sensor is checked through
                ' modTools.getSMController4SensorName across controllers, rather than
                ' isUsedSensorName.
                Dim smCtrl As clSMController = modTools.getSMController4SensorName(SensorName)

                If smCtrl IsNot Nothing Then
                    showErrorMessage("Name wird bereits verwendet! Controller: " & smCtrl.Name)
                    Exit Sub
                End If


                Dim newSensor As New clDalmeRex_Sensor With {.Name = SensorName, .Funktion = SensorFunk, .KennLinie = SensorKennlinie,
                            .Port = sensorPort,
                            .ScriptPath = strScriptPath, .ScriptParameter = strScriptParameter,
                            .OneWireID = sensorOneWireID,
                            .IR = New ESP_IR_ With {.Code = IRCode, .Protocol = strIRProtocol, .Bits = IRBits}, .Controller = Me.CurrentController}

                ' The new sensor is linked back through .Controller and appended to the
                ' controller's list before its script starts.
                Me.CurrentController.Sensor.Add(newSensor)
                newSensor.reStartScript()

            End If

            ' For Shelly controllers (device name compared case-insensitively) the sensor name is
            ' also pushed to the input port. A 1-Wire sensor sends port 255 here.
            If Me.CurrentController.Device.ToLower = "shelly" Then clsShelly.ShellySetInPortName(Me.CurrentController.Name, sensorPort, SensorName)

            Me.DialogResult = DialogResult.OK
            MyBase.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub txt_SensorName_GotFocus(sender As Object, e As EventArgs) Handles txt_SensorName.GotFocus

        Me.txt_SensorName.SelectAll()

    End Sub

    ''' <summary>
    ''' KeyPress fires before the typed character reaches Text, so the check is posted to run
    ''' after the keystroke.
    ''' </summary>
    Private Sub txt_SensorName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_SensorName.KeyPress

        ' Empty text disables OK, so Enter and the button cannot submit a nameless sensor.
        Me.BeginInvoke(Sub() Me.btn_SensorOk.Enabled = (Len(Me.txt_SensorName.Text) <> 0))

    End Sub

    Private Sub txt_SensorName_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_SensorName.KeyDown

        Try

            Select Case e.KeyCode

                Case Keys.Enter

                    ' Suppressing the key press keeps Enter and Escape from reaching the text box
                    ' as characters. The button handlers are called directly with Nothing, since
                    ' they read neither argument.
                    e.SuppressKeyPress = True
                    If Len(Me.txt_SensorName.Text) <> 0 Then Call btn_SensorOk_Click(Nothing, Nothing)

                Case Keys.Escape

                    e.SuppressKeyPress = True
                    Call btn_SensorCancel_Click(Nothing, Nothing)

            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on both selection and typed text changes. cbo_SensorPort_DropDownClosed is wired to the
    ''' same two events, so each function change runs both handlers.
    ''' </summary>
    Private Sub cbo_SensorFunktion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_SensorFunktion.SelectedIndexChanged, cbo_SensorFunktion.TextChanged

        Try

            Dim strFunc As String = Me.cbo_SensorFunktion.Text

            If strFunc = "" Then Exit Sub

            ' Parsing ignores case here, unlike OK, so typed text in any casing still switches the
            ' panels.
            Dim Func As eSensorFunktion = [Enum].Parse(GetType(eSensorFunktion), strFunc, True)

            ' The characteristic curve and tariff boxes are enabled only for functions in the
            ' analog or power groups of modGlobals. Their EnabledChanged handlers keep the labels
            ' in step.
            Me.cbo_SensorKennLinie.Enabled = modGlobals.AnalogSensors.Contains(Func)
            Me.cbo_SensorTarif.Enabled = modGlobals.PowerSensors.Contains(Func)

            Me.tlp_IR.Visible = (Func = eSensorFunktion.IRcmd)
            ' This handler only weighs the IR panel; the other handler for the same events also
            ' hides the port panel for External scripts.
            Me.tlp_Port.Visible = Not Me.tlp_IR.Visible

            Me.btn_SensorOk.Enabled = True

            Call upd_cboSensorPort()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub cbo_SensorPort_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_SensorPort.DropDownClosed, cbo_SensorFunktion.SelectedIndexChanged, cbo_SensorFunktion.TextChanged

        Try

            If Me.cbo_SensorFunktion.Text = "" Then Exit Sub

            ' A disabled port can still be picked from the drop-down, so its selection is cleared
            ' here when ItemEnabled marks it false. The Count check guards an index beyond the
            ' flag list.
            Dim portIndex As Integer = Me.cbo_SensorPort.SelectedIndex

            If portIndex < 0 Then Exit Sub

            If Me.cbo_SensorPort.ItemEnabled.Count > portIndex Then

                If Me.cbo_SensorPort.ItemEnabled(portIndex) = False Then
                    Me.cbo_SensorPort.SelectedIndex = -1
                End If

            End If

            Dim sFunk As String = Me.cbo_SensorFunktion.Text

            If sFunk = "" Then Exit Sub

            Me.btn_SensorOk.Enabled = (sFunk <> "---")

            ' The panels are chosen by comparing the text with enum names, so exact casing is
            ' needed here.
            Me.tlp_IR.Visible = (sFunk = eSensorFunktion.IRcmd.ToString)
            Me.tlp_Script.Visible = (sFunk = eSensorFunktion.External.ToString)
            Me.tlp_Port.Visible = Not Me.tlp_IR.Visible And Not Me.tlp_Script.Visible

            Me.btn_SensorOk.Enabled = True

            Call upd_cboSensorPort()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub btn_ScriptOFD_Click(sender As Object, e As EventArgs) Handles btn_ScriptOFD.Click

        Try

            Using ofd As New OpenFileDialog

                ofd.Multiselect = False
                ofd.Filter = "Script|*.ps1|Cmd|*.cmd|Batch|*.bat"
                ofd.InitialDirectory = modGlobals.ApplicationScriptPath

                Dim result As DialogResult = ofd.ShowDialog()

                If result = DialogResult.OK Then
                    Me.txt_ScriptPath.Text = ofd.FileName
                End If

            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub btn_EditScript_Click(sender As Object, e As EventArgs) Handles btn_EditScript.Click

        Call modTools.EditPowerShellScriptFile(Me.txt_ScriptPath.Text.Trim(CChar("""")))

    End Sub

    Private Sub txt_ScriptPath_TextChanged(sender As Object, e As EventArgs) Handles txt_ScriptPath.TextChanged

        Try

            If Not String.IsNullOrWhiteSpace(Me.txt_ScriptPath.Text) AndAlso IO.File.Exists(Me.txt_ScriptPath.Text) Then
                Me.btn_EditScript.Text = "Edit"
            Else
                Me.btn_EditScript.Text = "Neu"
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the port drop-down for the current function and keeps the text the user had. Each
    ''' port is offered as selectable only when no other sensor in a matching function group already
    ''' holds it. With an empty function box the Digital branch rules apply.
    ''' </summary>
    Private Sub upd_cboSensorPort()

        Try

            If Me.CurrentController Is Nothing Then Exit Sub

            Dim strFunc As String = Me.cbo_SensorFunktion.Text
            Dim strPort As String = Me.cbo_SensorPort.Text
            Dim Func As eSensorFunktion = eSensorFunktion.Digital

            If (strFunc <> "") Then
                Func = [Enum].Parse(GetType(eSensorFunktion), strFunc, True)
            End If

            Me.cbo_SensorPort.Items_Clear()

            ' Analog functions offer ADC port numbers followed by the controller's 1-Wire device
            ' addresses. Addresses are checked against OneWireID, and ports only against sensors
            ' of analog functions.
            If modGlobals.AnalogSensors.Contains(Func) Then

                For i As Integer = 0 To Me.CurrentController.ADCPort.Count - 1

                    ' This overload, like the address overload below, skips CurrentSensor, so in
                    ' edit mode the sensor's own port stays selectable.
                    Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, i, modGlobals.AnalogSensors)
                    Me.cbo_SensorPort.Items_Add(i.ToString, usedPort = False)

                Next

                For Each strAddress As String In Me.CurrentController.OneWireDevice

                    Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, strAddress)
                    Me.cbo_SensorPort.Items_Add(strAddress, usedPort = False)

                Next

            ElseIf modGlobals.PowerSensors.Contains(Func) Then

                For i As Integer = 0 To Me.CurrentController.PowerPort.Count - 1

                    ' Power ports count as taken only by Power or Power3P sensors, so another
                    ' function on the same number does not block them.
                    Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, i, {eSensorFunktion.Power, eSensorFunktion.Power3P})
                    Me.cbo_SensorPort.Items_Add(i.ToString, usedPort = False)

                Next

            ElseIf modGlobals.DigitalSensors.Contains(Func) Then

                ' Only input ports flagged Used are listed. A digital port is blocked when taken
                ' by a Digital, Rain or IRcmd sensor, or when the port is in counter mode.
                ' Example: with ports 0 and 2 used and port 2 in counter mode, the list holds "0"
                ' and a disabled "2".
                For i As Integer = 0 To Me.CurrentController.InPort.Count - 1

                    If Me.CurrentController.InPort(i).Used Then

                        Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, i, {eSensorFunktion.Digital, eSensorFunktion.Rain, eSensorFunktion.IRcmd})
                        Dim isCounter As Boolean = (Me.CurrentController.InPort(i).Mode = eInPortMode.Zähler)
                        Me.cbo_SensorPort.Items_Add(i.ToString, usedPort = False And isCounter = False)

                    End If

                Next

            ElseIf Func = eSensorFunktion.Counter Then

                ' Counter sensors see only used ports in counter mode, and the check passes no
                ' function list, so a sensor of any function on that port blocks it.
                For i As Integer = 0 To Me.CurrentController.InPort.Count - 1

                    If Me.CurrentController.InPort(i).Used Then

                        If Me.CurrentController.InPort(i).Mode = eInPortMode.Zähler Then

                            Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, i)
                            Me.cbo_SensorPort.Items_Add(i.ToString, usedPort = False)

                        End If

                    End If

                Next

            Else

                For i As Integer = 0 To Me.CurrentController.InPort.Count - 1

                    If Me.CurrentController.InPort(i).Used Then

                        Dim usedPort As Boolean = isUsedSensorPort(Me.CurrentController.Sensor, i)
                        Me.cbo_SensorPort.Items_Add(i.ToString, usedPort = False)

                    End If

                Next

            End If

            ' A trailing empty item is always selectable, so the port can be cleared. Restoring
            ' the saved text keeps the earlier choice even when that port is now disabled; the
            ' DropDownClosed handler is what clears disabled choices.
            Me.cbo_SensorPort.Items_Add("", True)
            Me.cbo_SensorPort.Text = strPort

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The sensor being edited is excluded, so its own port stays free in edit mode. An empty func
    ''' array matches sensors of every function. Any exception reports the port as free.
    ''' </summary>
    Private Function isUsedSensorPort(ByVal sensors As List(Of clDalmeRex_Sensor), ByVal port As Integer, ByVal ParamArray func() As eSensorFunktion) As Boolean

        Try

            Return (From s In sensors Where s.Equals(Me.CurrentSensor) = False And s.Port = port And (func.Count = 0 OrElse func.Contains(s.Funktion))).Count > 0

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False

    End Function

    Private Function isUsedSensorPort(ByVal sensors As List(Of clDalmeRex_Sensor), ByVal Address As String) As Boolean

        Try

            ' Compares the 1-Wire address with each other sensor's OneWireID exactly, with case
            ' significant.
            Return (From s In sensors Where s.Equals(Me.CurrentSensor) = False And s.OneWireID = Address).Count > 0

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Searches every controller in SMController, not only CurrentController, and returns the
    ''' controller name of the first clash, or "" when the name is free or the search fails.
    ''' </summary>
    Private Function isUsedSensorName(newName As String) As String

        Try

            For Each smCtrl As clSMController In SMController

                Dim sens = From s In smCtrl.Sensor Where s.Equals(Me.CurrentSensor) = False And s.Name.Equals(newName, StringComparison.OrdinalIgnoreCase) Select s

                If sens.Count > 0 Then Return sens.First.Controller.Name

            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Also resets the cursor, because OK sets a wait cursor and exits through this method. Calling
    ''' it with "" clears the message but leaves the label visible.
    ''' </summary>
    Private Sub showErrorMessage(msg As String)

        Try

            Me.lab_SensorErrorMsg.Text = msg
            Me.lab_SensorErrorMsg.Visible = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for a received IR signal. The fields are overwritten only while chk_IRread is
    ''' ticked, but the signal's Error text is always shown, which clears an earlier message when it
    ''' is empty.
    ''' </summary>
    Public Sub setIRSignal(IR As ESP_IR_)

        Try

            If Me.chk_IRread.Checked Then

                ' Shown as hexadecimal so that OK's HexNumber parse reads the same value back.
                Me.txt_IRCode.Text = IR.Code.ToString("X")
                Me.txt_IRProtocol.Text = IR.Protocol
                Me.txt_IRBits.Text = IR.Bits.ToString

            End If

            Call showErrorMessage(IR.Error)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub IR_Link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles IR_Link.LinkClicked

        modTools.link2WebSite("https://tasmota.github.io/docs/Codes-for-IR-Remotes/")

    End Sub

    Private Sub cbo_SensorKennLinie_EnabledChanged(sender As Object, e As EventArgs) Handles cbo_SensorKennLinie.EnabledChanged

        Me.Lab_Kennlinie.Enabled = Me.cbo_SensorKennLinie.Enabled

    End Sub

    Private Sub cbo_SensorTarif_EnabledChanged(sender As Object, e As EventArgs) Handles cbo_SensorTarif.EnabledChanged

        Me.Lab_Tarif.Enabled = Me.cbo_SensorTarif.Enabled

    End Sub

End Class
