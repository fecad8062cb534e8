''' <summary>
''' Lets the user create a new actuator or edit an existing one on one controller, with three
''' alternative input panels: a port choice, IR code fields or a script path. The caller sets
''' EditMode, CurrentAktor and CurrentController before showing the form, because Load reads them to
''' fill the controls. Picking a function swaps the visible panel and calls upd_cboAktorPort, which
''' rebuilds the port list and greys out ports already taken. OK validates the fields for the chosen
''' function and checks for name and port clashes. It then either updates CurrentAktor in place or
''' adds a new actor to CurrentController.Aktor, and closes with DialogResult OK.
''' </summary>
Public Class frmOptionEditAktor

    ''' <summary>
    ''' Name the actor had when the form opened; OK passes it to modTools.editAktorName so the
    ''' rename can be applied to the stored old name.
    ''' </summary>
    Private Property oldAktorName As String

    Friend Property EditMode As Boolean
    Friend Property CurrentAktor As clDalmeRex_Aktor
    Friend Property CurrentController As clSMController

    ''' <summary>
    ''' init must run first so the function and port lists exist before their Text is set. Setting
    ''' cbo_AktorFunktion.Text fires its TextChanged handler, which rebuilds the port list but keeps
    ''' the port text written just before it. The final upd_cboAktorPort also covers new actors,
    ''' where no fields are filled.
    ''' </summary>
    Private Sub frmOptionEditAktor_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            init()

            If EditMode Then
                oldAktorName = CurrentAktor.Name

                txt_AktorName.Text = CurrentAktor.Name
                cbo_AktorPort.Text = CurrentAktor.Port.ToString
                cbo_AktorFunktion.Text = CurrentAktor.Funktion.ToString

                ' The IR code is shown as uppercase hex without a prefix, the same form that OK
                ' parses back with NumberStyles.HexNumber.
                txt_IRCode.Text = CurrentAktor.IR.Code.ToString("X")
                txt_IRProtocol.Text = CurrentAktor.IR.Protocol
                txt_IRBits.Text = CurrentAktor.IR.Bits.ToString
                txt_IRRepeat.Text = CurrentAktor.IR.Repeat.ToString

                txt_ScriptPath.Text = CurrentAktor.ScriptPath
                txt_ScriptParameter.Text = CurrentAktor.ScriptParameter
            End If

            upd_cboAktorPort()
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub init()
        Try
            ' On a controller of type External, the External function is the only enabled entry
            ' and is locked in. On any other controller, every function except External is
            ' enabled.
            Dim isE2Controller As Boolean = CurrentController.SMType = eESPType.External

            For Each n As eAktorFunktion In [Enum].GetValues(GetType(eAktorFunktion))
                Dim val As Boolean = n = eAktorFunktion.External
                ' The second argument is the item's enabled state, read back through ItemEnabled
                ' in the selection handlers.
                cbo_AktorFunktion.Items_Add(n.ToString, val = isE2Controller)
            Next
            If isE2Controller Then
                cbo_AktorFunktion.Text = eAktorFunktion.External.ToString
                cbo_AktorFunktion.Enabled = False
            End If

            ' The 14 is always overwritten by one of the two branches below.
            Dim ports As Integer = 14
            If CurrentController.isPower Then
                ports = CurrentController.PowerPort.Count
            Else
                ports = CurrentController.OutPort.Count
            End If
            For i = 0 To ports - 1
                cbo_AktorPort.Items.Add(i.ToString)
            Next

            ' The IR and script panels are stacked exactly over the port panel, so hiding and
            ' showing them swaps what sits in one spot.
            tlp_IR.Location = tlp_Port.Location
            tlp_Script.Location = tlp_Port.Location
            tlp_IR.Size = tlp_Port.Size
            tlp_Script.Size = tlp_Port.Size
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs however the form closes, including through Cancel, Escape or a successful OK.
    ''' </summary>
    Private Sub frmOptionEditAktor_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        modTools.ApplicationBringToFront()
    End Sub

    Private Sub btn_AktorCancel_Click(sender As System.Object, e As System.EventArgs) Handles btn_AktorCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Fields are read first, then checked per function, then checked for clashes. The first
    ''' failing check leaves the form open with a message box or the error label. Enum.Parse raises
    ''' an exception when the function text is not an enum member, and the Catch stores it.
    ''' </summary>
    Private Sub btn_AktorOk_Click(sender As System.Object, e As System.EventArgs) Handles btn_AktorOk.Click
        Try
            ' An empty message clears any error left by an earlier attempt.
            showErrorMessage("")
            Dim aktor_name As String = txt_AktorName.Text.Trim
            Dim aktor_port As String = cbo_AktorPort.Text
            Dim aktor_IRCode As String = txt_IRCode.Text
            Dim aktor_IrProtocol As String = txt_IRProtocol.Text.Trim
            Dim aktor_IrBits As String = txt_IRBits.Text
            Dim aktor_IrRepeat As String = txt_IRRepeat.Text
            ' Surrounding quotes are stripped so a pasted quoted path still matches on disk and in
            ' the duplicate check.
            Dim aktor_ScriptPath As String = txt_ScriptPath.Text.Trim(""""c)
            Dim aktor_ScriptParameter As String = txt_ScriptParameter.Text
            Dim aktor_is_Amplifier As Boolean = cbo_AktorFunktion.Text.StartsWith("Amplifier_")
            Dim aktor_function As eAktorFunktion = DirectCast([Enum].Parse(GetType(eAktorFunktion), cbo_AktorFunktion.Text), eAktorFunktion)

            ' The port number stays -1 for IRcmd and External, because only the Case Else branch
            ' parses a port.
            Dim aktor_port_no As Integer = -1
            Dim aktor_ir_code As ULong = 0
            Dim aktor_ir_bits As Integer = 0
            Dim aktor_ir_repeat As Integer = 0

            If CurrentController Is Nothing Then
                MessageBox.Show("Kein Controller selektiert!")
                Exit Sub
            End If

            If Trim(aktor_name) = "" Then
                MessageBox.Show("Bitte einen Aktor-Namen vergeben!")
                Exit Sub
            End If

            Select Case aktor_function
                Case eAktorFunktion.IRcmd
                    If Trim(aktor_IRCode) = "" Then
                        MessageBox.Show("Bitte einen IR-Code vergeben!")
                        Exit Sub
                    End If
                    ' If TryParse fails, aktor_ir_code stays 0 and no message is shown. Example:
                    ' "1A2F" gives 6703.
                    ULong.TryParse(aktor_IRCode, Globalization.NumberStyles.HexNumber, Nothing, aktor_ir_code)
                    If Trim(aktor_IrProtocol) = "" Then
                        MessageBox.Show("Bitte einen IR-Protocol vergeben!")
                        Exit Sub
                    End If
                    If Trim(aktor_IrBits) = "" Then
                        MessageBox.Show("Bitte einen IR-Bits vergeben!")
                        Exit Sub
                    End If
                    ' Integer.Parse raises an exception on non-numeric bits; the Catch stores it
                    ' and the form stays open.
                    aktor_ir_bits = Integer.Parse(aktor_IrBits)

                    If Trim(aktor_IrRepeat) <> "" Then
                        ' Repeat is optional: blank or unparsable input stays 0.
                        Integer.TryParse(aktor_IrRepeat, aktor_ir_repeat)
                    End If
                Case eAktorFunktion.External
                    If Trim(aktor_ScriptPath) = "" Then
                        MessageBox.Show("Bitte ein Script angeben!")
                        Exit Sub
                    End If
                    If Not modTools.isLegalScriptPath(aktor_ScriptPath) Then
                        MessageBox.Show("Script nicht gefunden!")
                        Exit Sub
                    End If
                    If modTools.IsNetworkPath(aktor_ScriptPath) Then
                        MessageBox.Show("Scripte auf Netzwerklaufwerken können nicht ausgeführt werden! Bitte lokalen Pfad benutzen.")
                        Exit Sub
                    End If
                Case Else
                    If Trim(aktor_port) = "" Then
                        MessageBox.Show("Bitte einen Aktor-Port vergeben!")
                        Exit Sub
                    End If
                    aktor_port_no = Integer.Parse(aktor_port)
            End Select

            ' Every error exit below goes through showErrorMessage, which sets the cursor back to
            ' Default.
            Me.Cursor = Cursors.WaitCursor

            If EditMode Then
                ' Checks names on all controllers, not only the current one, and skips
                ' CurrentAktor itself so keeping the same name is allowed.
                Dim usedBy As String = isUsedAktorName(aktor_name)
                If usedBy <> "" Then
                    showErrorMessage("Name wird bereits verwendet! Controller: " & usedBy)
                    Exit Sub
                End If

                For Each a As clDalmeRex_Aktor In CurrentController.Aktor
                    If Not a.Equals(CurrentAktor) Then
                        If Not a.Name.Equals(CurrentAktor.Name, StringComparison.OrdinalIgnoreCase) Then
                            ' The aktor_port_no >= 0 condition means this check only applies to
                            ' port-based functions. For IRcmd and External the port is -1, so
                            ' these never clash here.
                            If aktor_port_no >= 0 AndAlso a.Port = aktor_port_no AndAlso a.Funktion = aktor_function Then
                                showErrorMessage("Port wird bereits verwendet!")
                                Exit Sub
                            End If
                        End If
                    End If
                Next

                ' The actor is updated only when modTools.editAktorName returns True. Otherwise
                ' the dialog still closes with OK but leaves CurrentAktor unchanged.
                If modTools.editAktorName(oldAktorName, aktor_name) Then
                    CurrentAktor.Funktion = aktor_function
                    CurrentAktor.Port = aktor_port_no
                    CurrentAktor.IR.Code = aktor_ir_code
                    CurrentAktor.IR.Protocol = aktor_IrProtocol
                    CurrentAktor.IR.Bits = aktor_ir_bits
                    CurrentAktor.IR.Repeat = aktor_ir_repeat
                    CurrentAktor.Name = aktor_name
                    CurrentAktor.ScriptPath = aktor_ScriptPath
                    CurrentAktor.ScriptParameter = aktor_ScriptParameter
                End If
            Else
                ' Neuer Aktor
                For Each a As clDalmeRex_Aktor In CurrentController.Aktor
                    ' For IRcmd and External, every actor of the same function has port -1, so the
                    ' inner Select decides by IR code plus protocol, or by script path plus
                    ' parameter. Example: two IR actors with the same protocol but codes 6703 and
                    ' 6704 are both accepted.
                    If a.Port = aktor_port_no And a.Funktion = aktor_function Then
                        Select Case aktor_function
                            Case eAktorFunktion.IRcmd
                                If a.IR.Code = aktor_ir_code AndAlso a.IR.Protocol = aktor_IrProtocol Then
                                    showErrorMessage("Port wird bereits verwendet!")
                                    Exit Sub
                                End If
                            Case eAktorFunktion.External
                                If a.ScriptPath = aktor_ScriptPath AndAlso a.ScriptParameter = aktor_ScriptParameter Then
                                    showErrorMessage("Script wird bereits verwendet!")
                                    Exit Sub
                                End If
                            Case Else
                                If a.Port = aktor_port_no Then
                                    showErrorMessage("Port wird bereits verwendet!")
                                    Exit Sub
                                End If
                        End Select
                    End If
                Next

                ' Any controller returned for this name counts as the name being taken.
                Dim ctrl As clSMController = modTools.getSMController4SensorName(aktor_name)
                If Not ctrl Is Nothing Then
                    showErrorMessage("Name wird bereits verwendet! Controller: " & ctrl.Name)
                    Exit Sub
                End If

                ' The new actor gets a back reference to CurrentController, which isUsedAktorName
                ' later reads through a.First.Controller.Name.
                Dim nAktor As New clDalmeRex_Aktor With {.Name = aktor_name, .Funktion = aktor_function, .ScriptPath = aktor_ScriptPath, .ScriptParameter = aktor_ScriptParameter, .Port = aktor_port_no, .IR = New ESP_IR_ With {.Code = aktor_ir_code, .Protocol = aktor_IrProtocol, .Bits = aktor_ir_bits, .Repeat = aktor_ir_repeat}, .Controller = CurrentController}
                CurrentController.Aktor.Add(nAktor)
            End If

            ' The device name is compared in lower case, so "Shelly" and "SHELLY" both match. The
            ' controller name, port number and actor name are passed on.
            If CurrentController.Device.ToLower = "shelly" Then clsShelly.ShellySetOutPortName(CurrentController.Name, aktor_port_no, aktor_name)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            MyBase.Dispose()
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub txt_AktorName_GotFocus(sender As Object, e As System.EventArgs) Handles txt_AktorName.GotFocus
        txt_AktorName.SelectAll()
    End Sub

    Private Sub txt_AktorName_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt_AktorName.KeyPress
        ' KeyPress fires before the character reaches Text, so the check is posted to run after
        ' the key.
        Me.BeginInvoke(Sub() btn_AktorOk.Enabled = (Len(txt_AktorName.Text) <> 0))
    End Sub

    ''' <summary>
    ''' SuppressKeyPress keeps Enter and Escape from also reaching the text box as key presses.
    ''' Enter submits only when the name is non-empty.
    ''' </summary>
    Private Sub txt_AktorName_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_AktorName.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Return
                    e.SuppressKeyPress = True
                    If Len(txt_AktorName.Text) <> 0 Then btn_AktorOk_Click(Nothing, Nothing)
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    btn_AktorCancel_Click(Nothing, Nothing)
            End Select
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

#Region "IR"

    Private Sub txt_IRCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_IRCode.KeyPress
        ' The hex letters are passed as extra allowed characters, so the field accepts hexadecimal
        ' input.
        modTools.onlyNumeric(e, "abcdefABCDEF")
    End Sub

    ''' <summary>
    ''' The label shows the bit width the typed length can hold, not the width of the value itself.
    ''' Each hex digit becomes "F". Example: "1A2" becomes "FFF", which is 4095, whose binary form
    ''' has 12 digits, so the label reads "Code (12 Bits)". An empty field leaves code at 0, whose
    ''' binary "0" gives 1 bit. Input longer than a Long can hold raises an exception that is
    ''' stored, and the label keeps its old text.
    ''' </summary>
    Private Sub txt_IRCode_TextChanged(sender As Object, e As EventArgs) Handles txt_IRCode.TextChanged
        Dim code As Long
        Try
            If txt_IRCode.Text.Length <> 0 Then
                Dim str As String = New String("F"c, txt_IRCode.Text.Length)
                code = Long.Parse(str, System.Globalization.NumberStyles.HexNumber)
            End If

            Dim bits As Integer = System.Convert.ToString(code, 2).Length
            Lab_IRcode.Text = String.Format("Code ({0} Bits)", bits)
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub txt_IRRepeat_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_IRRepeat.KeyPress
        modTools.onlyNumeric(e, "")
    End Sub

#End Region

#Region "Aktor-Funktion"

    ''' <summary>
    ''' Three events share this handler. Choosing a disabled entry resets the selection to -1, which
    ''' fires the handler again and exits at the idx check.
    ''' </summary>
    Private Sub cbo_AktorFunktion_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles cbo_AktorFunktion.DropDownClosed, cbo_AktorFunktion.SelectedIndexChanged, cbo_AktorFunktion.TextChanged
        Try
            If cbo_AktorFunktion.Text = "" Then Exit Sub
            Dim idx As Integer = cbo_AktorFunktion.SelectedIndex
            If idx < 0 Then Exit Sub
            If cbo_AktorFunktion.ItemEnabled.Count > idx AndAlso Not cbo_AktorFunktion.ItemEnabled(idx) Then
                cbo_AktorFunktion.SelectedIndex = -1
                Exit Sub
            End If

            Dim aktorfunktion As String = cbo_AktorFunktion.Text
            If aktorfunktion = "" Then Exit Sub
            btn_AktorOk.Enabled = (aktorfunktion <> "---")
            If aktorfunktion = eAktorFunktion.Motor.ToString Then
                ' Val reads the leading number of the port text (0 when empty). That number goes
                ' through modTools.setLimit with the range 0 to 5 and is written back.
                Dim motor As Integer = CInt(Val(cbo_AktorPort.Text))
                modTools.setLimit(motor, 0, 5)
                cbo_AktorPort.Text = motor.ToString
                Lab_Aktor_Port.Text = "Motor"
            ElseIf aktorfunktion = eAktorFunktion.IRcmd.ToString Then
                Lab_Aktor_Port.Text = "IR-Code"
            Else
                Lab_Aktor_Port.Text = "Port"
            End If

            ' Exactly one panel is visible: IR for IRcmd, script for External, and the port panel
            ' for every other function.
            tlp_IR.Visible = (aktorfunktion = eAktorFunktion.IRcmd.ToString)
            tlp_Script.Visible = (aktorfunktion = eAktorFunktion.External.ToString)
            tlp_Port.Visible = Not tlp_IR.Visible And Not tlp_Script.Visible

            btn_AktorOk.Enabled = True
            ' The port list depends on the function, so it is rebuilt after every valid function
            ' change.
            upd_cboAktorPort()
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub cbo_AktorPort_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles cbo_AktorPort.DropDownClosed, cbo_AktorPort.SelectedIndexChanged, cbo_AktorPort.TextChanged
        Try
            If cbo_AktorPort.Text = "" Then Exit Sub
            Dim idx As Integer = cbo_AktorPort.SelectedIndex
            If idx < 0 Then Exit Sub
            ' Clears a selected port that upd_cboAktorPort marked as disabled, meaning it is
            ' already taken.
            If cbo_AktorPort.ItemEnabled.Count > idx AndAlso Not cbo_AktorPort.ItemEnabled(idx) Then
                cbo_AktorPort.SelectedIndex = -1
            End If
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub btn_ScriptOFD_Click(sender As Object, e As EventArgs) Handles btn_ScriptOFD.Click
        Try
            Using ofd As New OpenFileDialog
                ofd.Multiselect = False
                ' Offers PowerShell, cmd and batch files, starting in the application's script
                ' folder.
                ofd.Filter = "Script|*.ps1|Cmd|*.cmd|Batch|*.bat"
                ofd.InitialDirectory = modGlobals.ApplicationScriptPath

                If ofd.ShowDialog() = DialogResult.OK Then
                    txt_ScriptPath.Text = ofd.FileName
                End If
            End Using
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub btn_EditScript_Click(sender As Object, e As EventArgs) Handles btn_EditScript.Click
        ' Passes the same quote-stripped path that OK stores.
        modTools.EditPowerShellScriptFile(txt_ScriptPath.Text.Trim(""""c))
    End Sub

    Private Sub txt_ScriptPath_TextChanged(sender As Object, e As EventArgs) Handles txt_ScriptPath.TextChanged
        Try
            ' The button reads "Edit" only when the path names an existing file, and "Neu"
            ' otherwise.
            If Not String.IsNullOrWhiteSpace(txt_ScriptPath.Text) AndAlso System.IO.File.Exists(txt_ScriptPath.Text) Then
                btn_EditScript.Text = "Edit"
            Else
                btn_EditScript.Text = "Neu"
            End If
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the port list for the current function and restores the previous port text
    ''' afterwards, because Items_Clear would otherwise leave the choice empty. An empty function
    ''' text counts as None. The function text is parsed ignoring case.
    ''' </summary>
    Private Sub upd_cboAktorPort()
        Try
            If CurrentController Is Nothing Then Exit Sub
            Dim akt As String = cbo_AktorFunktion.Text
            Dim por As String = cbo_AktorPort.Text
            Dim akf As eAktorFunktion = eAktorFunktion.None
            If akt <> "" Then akf = [Enum].Parse(GetType(eAktorFunktion), akt, True)

            cbo_AktorPort.Items_Clear()
            If akf = eAktorFunktion.Motor Then
                ' A motor number from 0 to 5 is enabled only when no other Motor actor uses it and
                ' some out port is configured as that motor (Mode Motor with a matching MotorID).
                For i = 0 To 5
                    Dim isUsed As Boolean = isUsedAktorMotor(CurrentController.Aktor, i)
                    Dim isDefined As Boolean = isDefinedMotor(CurrentController.OutPort, i)
                    cbo_AktorPort.Items_Add(i.ToString, Not isUsed And isDefined)
                Next
            ElseIf akf = eAktorFunktion.IRcmd Then
                ' IR actors have no port, so the restored port text is blanked.
                por = ""
            Else
                Dim ports As Integer = 14
                If CurrentController.isPower Then
                    ports = CurrentController.PowerPort.Count
                Else
                    ports = CurrentController.OutPort.Count
                End If
                For i = 0 To ports - 1
                    ' Only out ports marked Used are listed. They are disabled when set to motor
                    ' mode or already taken by another actor of any function.
                    If CurrentController.OutPort(i).Used Then
                        Dim used As Boolean = CurrentController.OutPort(i).Mode = eOutPortMode.Motor OrElse isUsedAktorPort(CurrentController.Aktor, i)
                        cbo_AktorPort.Items_Add(i.ToString, Not used)
                    End If
                Next
            End If
            cbo_AktorPort.Text = por
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Function isUsedAktorPort(aktors As List(Of clDalmeRex_Aktor), port As Integer) As Boolean
        Try
            ' CurrentAktor is excluded so an edited actor does not block its own port. For a new
            ' actor, CurrentAktor is Nothing and every actor counts. The Catch returns False.
            Return (From a As clDalmeRex_Aktor In aktors Where Not a.Equals(CurrentAktor) And a.Port = port).Count > 0
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
        Return False
    End Function

    Private Function isUsedAktorMotor(aktors As List(Of clDalmeRex_Aktor), motor As Integer) As Boolean
        Try
            ' Same as isUsedAktorPort, but only Motor actors count, with Port holding the motor
            ' number.
            Return (From a As clDalmeRex_Aktor In aktors Where Not a.Equals(CurrentAktor) And a.Funktion = eAktorFunktion.Motor And a.Port = motor).Count > 0
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
        Return False
    End Function

    Private Function isDefinedMotor(outPorts As List(Of clControllerOutPort), motor As Integer) As Boolean
        Try
            ' True when some out port is in Motor mode with this MotorID.
            Return (From m As clControllerOutPort In outPorts Where m.Mode = eOutPortMode.Motor And m.MotorID = motor).Count > 0
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the name of the controller that already has an actor with this name, compared
    ''' ignoring case, or "" if none does. The search covers every controller in
    ''' modGlobals.SMController and skips CurrentAktor.
    ''' </summary>
    Private Function isUsedAktorName(newName As String) As String
        Try
            For Each c As clSMController In modGlobals.SMController
                Dim a = From i As clDalmeRex_Aktor In c.Aktor Where Not i.Equals(CurrentAktor) And i.Name.Equals(newName, StringComparison.OrdinalIgnoreCase)
                If a.Count > 0 Then Return a.First.Controller.Name
            Next
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
        Return ""
    End Function

#Region "Errorhandling"

    Private Sub showErrorMessage(msg As String)
        Try
            ' The label stays visible after an empty message, so clearing it only blanks the text.
            lab_AktorErrorMsg.Text = msg
            lab_AktorErrorMsg.Visible = True

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

#End Region

#Region "IR"

    ''' <summary>
    ''' Public entry point for an incoming IR signal. It copies code, protocol and bits only when
    ''' chk_IRread is checked, and leaves Repeat untouched. IR.Error is always shown, so an empty
    ''' Error clears the label.
    ''' </summary>
    Public Sub setIRSignal(IR As ESP_IR_)
        Try
            If chk_IRread.Checked Then
                txt_IRCode.Text = IR.Code.ToString("X")
                txt_IRProtocol.Text = IR.Protocol
                txt_IRBits.Text = IR.Bits.ToString
            End If

            showErrorMessage(IR.Error)
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens an external IR code reference page through modTools.link2WebSite.
    ''' </summary>
    Private Sub IR_Link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles IR_Link.LinkClicked
        modTools.link2WebSite("https://ircodes.example/codes")
    End Sub
End Class
