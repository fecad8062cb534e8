' A Windows Forms debug console that sends single commands to one board through WifiControl and
' logs both what goes out and what comes back. Load reads the license and uses its mode to enable
' or disable the command group boxes. It then builds a 14-bit checkbox panel, starts the wifi
' server, hooks the device server's report event, and loads the last host and the registered
' controllers from the registry. Each button builds a value string from text boxes and sends it
' with two command letters to the host held in m_smCtrl. Sent requests go to CsListBox2; answers,
' reports and failures go to CsListBox3, and closing the form stops the server and unhooks the
' report handler.
Imports DalmeRex
Imports DalmeRex.modPublic
Imports DalmeRex.modTools
Imports DalmeRex.modRegistry
Imports DalmeRex.modSecurity
Imports CommonTools.modGlobal

Public Class DebugForm
	''' <summary>
	''' Read once in Load; its mode decides which message the title shows and whether the command
	''' group boxes can be used.
	''' </summary>
	Private License As tLicense
	
	''' <summary>
	''' Field initializers run in order, so this list exists before WifiControl is built, and
	''' WifiControl is given this same list instance.
	''' </summary>
	Friend SMController As New List(Of clSMController)

	''' <summary>
	''' The one board every button talks to. Its IP comes from the registry at load and from
	''' txt_Host when Enter is pressed.
	''' </summary>
	Private m_smCtrl As New clSMController
	' the board protocol of this form (GET /?ID=1&CMD1=…&CMD2=…&VALUE=…, server and port)
	Friend WithEvents WifiControl As New csWifiControl With {.SMController = SMController}

    Private Sub DebugForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any error shows a message and skips the remaining steps, including starting the
        ' server.
        On Error GoTo Err

        License = getLicense()
        setEditMode(License.Mode)

        Dim sLizenz As String
        Select Case License.Mode
            Case eLicenseMode.Demo
                sLizenz = "Demo (Verbindung zu Controllern nicht möglich) " & License.ErrMsg
            Case eLicenseMode.Evaluate
                sLizenz = "Evaluate (noch " & License.EvaluationsDays.ToString & " Tage)"
            Case eLicenseMode.Hardware
                sLizenz = "auf diesen Computer beschränkt"
            Case eLicenseMode.Full
                sLizenz = "uneingeschränkt"
        End Select
        Text = "Lizenz: " & sLizenz

        ' The combo lists the enum names in GetValues order. cmdIRSend sends SelectedIndex, which
        ' is the position in this list, not the enum's value.
        For Each cmd As eAmpCommand In System.Enum.GetValues(GetType(eAmpCommand))
            cbo_InfraredCmd.Items.Add(cmd.ToString)
        Next
        cbo_InfraredCmd.Text = cbo_InfraredCmd.Items.Item(0)

        Dim iPosX As Integer
        ' Builds 14 bit columns with bit 0 on the right: iPosX = 15 + (13 - i) * 20 puts bit 13 at
        ' 15 and bit 0 at 275, and the panel width is 13 * 20 + 80 = 340.
        For i = 0 To UBound(Lab_Bin2Dec)
            iPosX = 15 + (UBound(Lab_Bin2Dec) - i) * 20
            Lab_Bin2Dec(i) = New System.Windows.Forms.Label
            Lab_Bin2Dec(i).Parent = Panel_Bin2Dec
            Lab_Bin2Dec(i).AutoSize = True
            Lab_Bin2Dec(i).Text = i.ToString
            Lab_Bin2Dec(i).Top = 8
            Lab_Bin2Dec(i).Left = iPosX - Lab_Bin2Dec(i).Width / 2

            chk_Bin2Dec(i) = New CheckBox()
            chk_Bin2Dec(i).Parent = Panel_Bin2Dec
            chk_Bin2Dec(i).AutoSize = True
            chk_Bin2Dec(i).Text = ""
            chk_Bin2Dec(i).Top = 25
            chk_Bin2Dec(i).Left = iPosX - chk_Bin2Dec(i).Width / 2
            AddHandler chk_Bin2Dec(i).Click, AddressOf Me.chk_Bin2Dec_Click
        Next i
        Panel_Bin2Dec.Width = UBound(Lab_Bin2Dec) * 20 + 80


        SystemBoot = False
        DebugMode = True
        ' the system settings the host registration rests on (isProductivSystem), as 005's boot
        readRegSystem()
        WifiServerStart()
        AddHandler ControllerReport, AddressOf DeviceServer_ControllerReport
        ' the host entered at the last start
        m_smCtrl.IP = readRegistryValue(Of String)("Debug", "Host", "")
        If m_smCtrl.IP <> "" Then txt_Host.Text = m_smCtrl.IP

        ' A missing key gives Nothing, which is replaced by an empty array so that AddRange simply
        ' adds nothing.
        Dim List As String() = If(readRegistrySubKeys("System\Controller"), {})
        SMController.AddRange(List.Select(Function(ctrName) New clSMController(ctrName) With {.IP = readRegistryValue(Of String)("System\Controller\" & ctrName, "IP", "")}))
        ' the device server finds a reporting board in the program's list, which only 005 fills
        If modGlobals.SMController.Count = 0 Then modGlobals.SMController.AddRange(SMController)

        ' Jumps over the error handler on success, so the message box appears only after a
        ' failure.
        GoTo ende
Err:
        MessageBox.Show(Err.Description, "Fehler")
ende:
    End Sub

    Private Sub DebugForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        WifiServerStop()
        RemoveHandler ControllerReport, AddressOf DeviceServer_ControllerReport
    End Sub

    Private Sub cmdRollPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRollPos.Click
        On Error Resume Next
        ' Builds the value as the motor number, then position and angle each as one character
        ' offset by 32, then "0". For example, motor 2, position 10 and angle 45 give "2" &
        ' Chr(42) & Chr(77) & "0" = "2*M0". Resume Next means any conversion error silently skips
        ' the send.
        WifiControl.sendSMCmd(m_smCtrl.Host, "C", "?", Int(Val(txt_Motor.Text)).ToString & Chr(Val(txt_RollPos.Text) + 32) & Chr(Val(txt_Winkel.Text) + 32) & "0")
    End Sub

    Private Sub cmdRollReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRollReset.Click
        On Error Resume Next
        ' Sends the motor number followed by "000".
        WifiControl.sendSMCmd(m_smCtrl.Host, "A", "1", Int(Val(txt_Motor.Text)).ToString & "000")
    End Sub

    Private Sub chkOutPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutPort.Click
        On Error Resume Next
        ' Sends the port as two digits followed by the checkbox state as two digits.
        WifiControl.sendSMCmd(m_smCtrl.Host, "F", "?", Format(Val(txt_OutPort.Text), "00") & Format(Math.Abs(Val(chkOutPort.Checked)), "00"))
    End Sub

    Private Sub cmdDimmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDimmen.Click
        On Error Resume Next
        ' The port is sent as a single character counted up from "0" (48), so port 3 with dim
        ' value 128 gives "3128", and port 10 gives ":".
        WifiControl.sendSMCmd(m_smCtrl.Host, "J", "?", Chr(48 + Val(txt_OutPort.Text)) & Format(Val(txt_DimVal.Text), "000"))
    End Sub


    Private Sub cmdDimmerRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDimmerRead.Click
        On Error Resume Next
        ' Uses the same port character as cmdDimmen, but with CMD2 "0" and a value of "000".
        WifiControl.sendSMCmd(m_smCtrl.Host, "J", "0", Chr(48 + Val(txt_OutPort.Text)) & "000")
    End Sub

    Private Sub cmd_ClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClearList.Click
        CsListBox2.Clear()
        CsListBox3.Clear()
    End Sub

    Private Sub ListBox2_DoubleClick(sender As Object, e As EventArgs) Handles CsListBox2.DoubleClick
        CsListBox2.Clear()
    End Sub
    Private Sub ListBox3_DoubleClick(sender As Object, e As EventArgs) Handles CsListBox3.DoubleClick
        CsListBox3.Clear()
    End Sub

    ''' <summary>
    ''' True colors the shape red and False colors it lime. Device names other than "Amplifier" and
    ''' "TV" change nothing.
    ''' </summary>
    Private Sub CsDalmeRex1_EventMultimedia(ByRef smCtrl As clSMController, ByVal Device As String, ByVal OnOff As Boolean)
        On Error GoTo Err
        Select Case Device
            Case "Amplifier"
                Shape1.BackColor = IIf(OnOff, Color.Red, Color.Lime)
                GoTo ende
            Case "TV"
                Shape2.BackColor = IIf(OnOff, Color.Red, Color.Lime)
                GoTo ende
        End Select
Err:
ende:
    End Sub


    ''' <summary>
    ''' Logs every request WifiControl reports as sent, stamped with the time to the second.
    ''' </summary>
    Private Sub CsDalmeRex1_InfoSendCmd(ByVal Host As String, ByVal Cmd1 As String, ByVal Cmd2 As String, ByVal Value As String) Handles WifiControl.EventDataSend
        On Error GoTo Err

        CsListBox2.Add(Format(Now, "HH:mm:ss") & ": " & Host & "  " & Cmd1 & "  " & Cmd2 & "  " & Value)
        GoTo ende
Err:
ende:
    End Sub


    Private Sub WifiControl_DalmeRexPostResponse(smCtrl As clSMController, Data As clSMControllerDevice) Handles WifiControl.DalmeRexPostResponse
        ' The board's answer or own report: its boot, its in and out states from port 0 on, its
        ' motors as position/angle and, with an AVR part, its EEPROM cell.
        DalmeRex_InfoController(smCtrl, If(Data.ESP?.boot, False))
        ' Each missing section becomes an empty sequence, so an empty answer still logs a line
        ' with blank In, Out and Motor fields.
        CsListBox3.Add(Format(Now, "HH:mm:ss") & " Host=" & smCtrl.Host & "  In=" & String.Concat(If(Data.InPort?.Port, {}).Select(Function(p) If(p.State, "1", "0"))) &
                       "  Out=" & String.Concat(If(Data.OutPort?.Port, {}).Select(Function(p) If(p.State, "1", "0"))) &
                       "  Motor=" & String.Join(" ", If(Data.Motor?.Port, {}).Select(Function(m) m.Position & "/" & m.Angle)))
        If Data.AVR IsNot Nothing Then CsDalmeRex1_InfoEEProm(smCtrl, Data.AVR.EEPromAddr, Data.AVR.EEPromData)
    End Sub

    ''' <summary>
    ''' BeginInvoke needs a window handle, so reports that arrive before the handle exists are
    ''' dropped instead of raising an error.
    ''' </summary>
    Private Sub DeviceServer_ControllerReport(smCtrl As clSMController, Data As clSMControllerDevice)
        ' a board's own report reaches the device server on its thread
        If IsHandleCreated Then BeginInvoke(Sub() WifiControl_DalmeRexPostResponse(smCtrl, Data))
    End Sub

    ''' <summary>
    ''' Logged in the same list as answers, so a request that got no reply can be seen next to the
    ''' ones that did.
    ''' </summary>
    Private Sub WifiControl_SendFailMessage(WifiReq As sWifiRequest) Handles WifiControl.SendFailMessage
        CsListBox3.Add(Format(Now, "HH:mm:ss") & " Host=" & WifiReq.Host & "  keine Antwort")
    End Sub

    Private Sub DalmeRex_InfoController(ByRef smCtrl As clSMController, ByVal ControllerBoot As Boolean)
        On Error GoTo Err
        If ControllerBoot Then
            ' Only boot reports get this line, and its time has no seconds, unlike the send log.
            CsListBox3.Add(Format(Now, "HH:mm") & " Host=" & smCtrl.Host & "  Booting...")
        End If

        GoTo ende

Err:
ende:

    End Sub

    ''' <summary>
    ''' Acts only when address 0 holds 255; every other address or value is ignored.
    ''' </summary>
    Private Sub CsDalmeRex1_InfoEEProm(ByRef smCtrl As DalmeRex.modPublic.clSMController, ByVal Addr As Integer, ByVal Data As Integer)
        Select Case Addr
            Case 0
                If Data = 255 Then
                    MessageBox.Show("Controller-EEProm ist noch nicht initialisiert worden! Setze Default Einstellungen...", "Achtung!")
                    Exit Sub
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Applies the license mode to every direct child control of the four command group boxes.
    ''' </summary>
    Private Sub setEditMode(ByVal OnOff As Boolean)
        On Error GoTo Err

        setCtrlEnabled(gbMotor, OnOff)
        setCtrlEnabled(gbSystem, OnOff)
        setCtrlEnabled(gbOutport, OnOff)
        setCtrlEnabled(gbInfrared, OnOff)

        GoTo ende

Err:
ende:
    End Sub
    ''' <summary>
    ''' Only the box's direct children are switched; controls nested inside containers keep their
    ''' own Enabled value, although a disabled parent still blocks them.
    ''' </summary>
    Private Sub setCtrlEnabled(ByRef ParentCtrl As GroupBox, ByVal OnOff As Boolean)
        On Error GoTo Err
        Dim ctrl As Control
        For Each ctrl In ParentCtrl.Controls
            ctrl.Enabled = OnOff
        Next

        GoTo ende
Err:
ende:
    End Sub

    Private Sub cmdIRSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIRSend.Click
        On Error GoTo Err
        ' The combo index is sent as four digits, so index 5 gives "0005".
        WifiControl.sendSMCmd(m_smCtrl.Host, "T", "?", Format(cbo_InfraredCmd.SelectedIndex, "0000"))
        GoTo ende
Err:
ende:
    End Sub

    Private Sub txtMotor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Motor.KeyPress
        onlyNumeric(e, "")
    End Sub

    Private Sub cmdIDBroadCast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIDBroadCast.Click
    End Sub

    Private Sub cmdReadEEProm_Click(sender As Object, e As EventArgs) Handles cmdReadEEProm.Click
        ' A read sends the address with data 0, so the value part ends in "000".
        EEProm(m_smCtrl.Host, False, Val(txt_ReadEEPromAddress.Text), 0)

    End Sub
    Private Sub cmdWriteEEProm_Click(sender As Object, e As EventArgs) Handles cmdWriteEEProm.Click
        EEProm(m_smCtrl.Host, True, Val(txt_WriteEEPromAddress.Text), Val(txt_WriteEEPromData.Text))
    End Sub
    Private Sub EEProm(ByVal Host As String, ByVal rw As Boolean, ByVal Addr As Integer, ByVal Data As Integer)
        Try
            ' setLimit is given the address range 0–511 and the data range 0–255.
            setLimit(Addr, 0, 511)
            setLimit(Data, 0, 255)

            ' Three digits each, so Addr 300 and Data 7 give "300007".
            WifiControl.sendSMCmd(Host, "M", IIf(rw, "1", "0"), Format(Addr, "000") & Format(Data, "000"))

        Catch ex As Exception
            storeException(ex, "")
        End Try

    End Sub

    Private Sub btnUsedInPort_Click(sender As Object, e As EventArgs) Handles btnUsedInPort.Click
        ' The typed text is a decimal port mask, and the bit panel can build that number.
        setInPortUsedAsync(m_smCtrl, Val(txt_UsedInPort.Text))
    End Sub
    Private Sub btnUsedOutPort_Click(sender As Object, e As EventArgs) Handles btnUsedOutPort.Click
        setOutPortUsedAsync(m_smCtrl, Val(txt_UsedOutPort.Text))
    End Sub

    ''' <summary>
    ''' Pressing Enter sets the target host, can also push server and port to the board, and saves
    ''' the host so that Load restores it next time.
    ''' </summary>
    Private Sub txt_Host_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Host.KeyDown
        Try
            If e.KeyCode = System.Windows.Forms.Keys.Enter Then
                Dim Host As String = txt_Host.Text
                If Host <> "" Then
                    m_smCtrl.IP = Host
                    If chk_SetSMServerPort.Checked Then
                        WifiControl.setSMServerAndPort(m_smCtrl)
                    End If
                    ' Saves m_smCtrl.Host under the same Debug\Host value that Load reads back
                    ' into IP.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & RegPath & "\Debug", "Host", m_smCtrl.Host)
                End If
                ' Set even when the text is empty, so Enter never reaches the text box.
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler")
        End Try

    End Sub


    ''' <summary>
    ''' Opens the board's address in the default browser; any error, such as a bad host, is ignored.
    ''' </summary>
    Private Sub btn_Browser_Click(sender As Object, e As EventArgs) Handles btn_Browser.Click
        Try
            Dim Host As String = txt_Host.Text
            If Host <> "" Then
                Dim url As String = "http://" & Host
                System.Diagnostics.Process.Start(url)
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' The text box that checkbox clicks write their sum to. It is set by set_Bin2Dec_Chk and stays
    ''' Nothing until that has run.
    ''' </summary>
    Private cur_IO_Port As TextBox
    ''' <summary>
    ''' An upper bound of 13 gives 14 bits, 0 to 13, so the largest value is 16383.
    ''' </summary>
    Private Lab_Bin2Dec(13) As Label
    Private chk_Bin2Dec(13) As CheckBox
    Private public_ExceptionList As New DalmeRex.csListBox

    Private Sub btn_Bin2Dec_InPort_Click(sender As Object, e As EventArgs) Handles btn_Bin2Dec_InPort.Click
        set_Bin2Dec_Chk(txt_UsedInPort)
    End Sub
    Private Sub btn_Bin2Dec_OutPort_Click(sender As Object, e As EventArgs) Handles btn_Bin2Dec_OutPort.Click
        set_Bin2Dec_Chk(txt_UsedOutPort)
    End Sub
    ''' <summary>
    ''' cur_IO_Port is set before the early exits, so later checkbox clicks still write to this box
    ''' even when its text was empty or not a number.
    ''' </summary>
    Private Sub set_Bin2Dec_Chk(ByRef txtBox As TextBox)
        cur_IO_Port = txtBox
        If txtBox.Text = "" Then Exit Sub
        ' The checkboxes are created in Load; before that there is nothing to update.
        If IsNothing(chk_Bin2Dec(0)) Then Exit Sub

        ' Text that is not a whole number is ignored.
        Dim Port As Integer
        If Not Integer.TryParse(txtBox.Text, Port) Then Exit Sub
        For i = 0 To UBound(chk_Bin2Dec)
            ' A nonzero And result checks the box. For example, 5 checks bits 0 and 2, and any
            ' bits above 13 are not shown.
            chk_Bin2Dec(i).Checked = Port And 2 ^ i ' bitshift left ( << )
        Next

        Panel_Bin2Dec.Left = GrpBoxIOPort.Right + 3
        Panel_Bin2Dec.Top = GrpBoxIOPort.Top + 3
        Panel_Bin2Dec.Visible = True

        Panel_Bin2Dec.BringToFront()

    End Sub

    Private Sub chk_Bin2Dec_Click(sender As Object, e As EventArgs)
        Dim Port As Integer = 0

        ' The box under the click has already toggled. Holding only Shift checks every box and
        ' only Ctrl clears every box; Shift and Ctrl together match neither case.
        Select Case Control.ModifierKeys
            Case Keys.Shift
                For i = 0 To UBound(chk_Bin2Dec)
                    chk_Bin2Dec(i).Checked = True
                Next

            Case Keys.Control
                For i = 0 To UBound(chk_Bin2Dec)
                    chk_Bin2Dec(i).Checked = False
                Next
        End Select

        ' Adds up the checked bits, so bits 0 and 2 give 5 and all fourteen give 16383.
        For i = 0 To UBound(chk_Bin2Dec)
            If chk_Bin2Dec(i).Checked Then Port += 2 ^ i ' bitshift left ( << )
        Next
        cur_IO_Port.Text = Port.ToString
    End Sub

    ''' <summary>
    ''' Only the in-port box refreshes the panel while typing; the out-port box updates it only
    ''' through its button.
    ''' </summary>
    Private Sub txt_UsedInPort_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_UsedInPort.KeyUp
        set_Bin2Dec_Chk(sender)
    End Sub

    Private Sub btn_Bin2DecOK_Click(sender As Object, e As EventArgs) Handles btn_Bin2DecOK.Click
        Panel_Bin2Dec.Visible = False
    End Sub

    ''' <summary>
    ''' A click on the form's own background also closes the bit panel.
    ''' </summary>
    Private Sub DebugForm_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        Panel_Bin2Dec.Visible = False
    End Sub
    Private Sub btn_ResetAVR_Click(sender As Object, e As EventArgs) Handles btn_ResetAVR.Click
        ' Fixed request with CMD1 "A", CMD2 "9" and value "0000".
        WifiControl.sendSMCmd(m_smCtrl.Host, "A", "9", "0000")
    End Sub

    Private Sub btn_ResetIO_Click(sender As Object, e As EventArgs) Handles btn_ResetIO.Click
        ' Fixed request with CMD1 "R", CMD2 "9" and value "1100".
        WifiControl.sendSMCmd(m_smCtrl.Host, "R", "9", "1100")
    End Sub

End Class
