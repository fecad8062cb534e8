' Event handlers for the options form. They copy switch and list values into shared settings and
' write them to the registry. They edit colour schemas held in two index-aligned list boxes, one
' for names and one for colour strings. They relay port and controller events in both directions
' between ctrlDalmeRex and ctrOptionController. Most handlers catch every exception and pass it to
' storeException, so a failure stops only that handler and does not reach the form.
Imports System.Runtime.InteropServices
Imports Sharpcaster

Partial Friend Class frmOption
    Inherits BaseForm

    ''' <summary>
    ''' Copies the switch into UrlaubOnOff, then derives the edit button state and the stored
    ''' registry value from that field, so the button, the registry entry and the switch stay in
    ''' step.
    ''' </summary>
    Private Sub csOnOff_Urlaub_Change(ByVal sender As Object, ByVal e As EventArgs) Handles csOnOff_Urlaub.Change
        Try

            UrlaubOnOff = csOnOff_Urlaub.Value
            Call setOptionFormFerienText()
            btn_EditUrlaub.Enabled = UrlaubOnOff

            ' Boolean.ToString stores the text "True" or "False".
            Call writeRegistryValue("Optionen", "Urlaub", UrlaubOnOff.ToString, False)

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is seeded with the current UrlaubStart and UrlaubEnd. They are copied back only
    ''' when the dialog returns OK, so Cancel or closing the dialog leaves both unchanged. Nothing
    ''' is written to the registry here.
    ''' </summary>
    Private Sub btn_EditUrlaub_Click(sender As Object, e As EventArgs) Handles btn_EditUrlaub.Click
        Try

            Using frmOptionUrlaub As New frmOptionUrlaub()
                frmOptionUrlaub.UrlaubStart = UrlaubStart
                frmOptionUrlaub.UrlaubEnd = UrlaubEnd

                If frmOptionUrlaub.ShowDialog = DialogResult.OK Then
                    UrlaubStart = frmOptionUrlaub.UrlaubStart
                    UrlaubEnd = frmOptionUrlaub.UrlaubEnd
                End If
            End Using

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_HelpInfo_Change(sender As Object, e As EventArgs) Handles csOnOff_HelpInfo.Change
        Try

            ' showHelpInfo is set first so the same value goes to all five forms and to the
            ' registry.
            showHelpInfo = csOnOff_HelpInfo.Value

            'change help info of gui
            public_frmHaus.setToolTips(showHelpInfo)
            public_frmHeizung.setToolTips(showHelpInfo)
            public_frmLüftung.setToolTips(showHelpInfo)
            public_frmDiagramm.setToolTips(showHelpInfo)
            public_frmMultimedia.setToolTips(showHelpInfo)

            ' CStr on a Boolean gives "True" or "False", the same text the Urlaub entry uses.
            Call writeRegistryValue("Optionen", "HilfeText", CStr(showHelpInfo), False)

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the display into its transparent screen-saver mode and disables public_frmDummy.
    ''' TimerScreenWasher_Tick later re-enables it and turns the switch back off, so the lock lasts
    ''' one timer interval.
    ''' </summary>
    Private Sub csOnOff_ScreenWasher_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles csOnOff_ScreenWasher.Click
        Try

            Call setDisplayMode(eDisplayMode.ScreenSaverTransparent)

            public_frmDummy.Enabled = False
            TimerScreenWasher.Start()

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_GlobalSetupMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles csOnOff_GlobalSetupMode.Click
        Try
            ' The switch's new Value is passed straight through. Nothing is stored in the registry
            ' here.
            Call setUserSetupEnabled(csOnOff_GlobalSetupMode.Value)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The button stays disabled while the prompt is open so a second click cannot stack another
    ''' prompt. Answering No fades the shadow out and re-enables the button. Answering Yes hides the
    ''' shadow and calls SystemStop(False).
    ''' </summary>
    Private Sub btn_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Exit.Click

        btn_Exit.Enabled = False
        frmShadow.FadeIn()

        If MessageBox.Show("Wollen Sie Dalmerex wirklich beenden?", "Beenden", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            frmShadow.Hide()
            SystemStop(False)
        Else
            frmShadow.FadeOut()
            btn_Exit.Enabled = True
        End If
    End Sub

    Private Sub csOnOff_AutoUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles csOnOff_AutoUpdate.Click


       ' There is no Try here, so an exception from the registry write reaches the event caller
       ' instead of storeException.
       Call writeRegistryValue("System", "AutoUpdate", csOnOff_AutoUpdate.Value.ToString, True)

    End Sub

    ''' <summary>
    ''' NewPatchFound acts as a re-enable flag for both buttons. They are disabled before the
    ''' prompt. They are re-enabled when the user answers No, or when the patch search returns
    ''' False. They stay disabled when the search returns True.
    ''' </summary>
    Private Sub btn_RunUpdate_Click(sender As Object, e As EventArgs) Handles btn_RunUpdate.Click
        Try
            Dim NewPatchFound As Boolean = False
            btn_Exit.Enabled = NewPatchFound
            btn_RunUpdate.Enabled = NewPatchFound
            frmShadow.FadeIn()

            If MessageBox.Show("Wollen Sie Dalmerex wirklich updaten?", "Update", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                frmShadow.Hide()

                ' A False result from search4ApplicationPatch makes the flag True. That shows the
                ' message and re-enables both buttons.
                NewPatchFound = Not (search4ApplicationPatch())
                If NewPatchFound Then MessageBox.Show("Es ist kein Update verfügbar oder ein Fehler ist aufgetreten!", "Update", MessageBoxButtons.OK)

            Else
                frmShadow.FadeOut()
                ' Declining the update restores both buttons.
                NewPatchFound = True
            End If

            btn_Exit.Enabled = NewPatchFound
            btn_RunUpdate.Enabled = NewPatchFound
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WifiServerStart_Click(sender As Object, e As EventArgs) Handles btn_WifiServerStart.Click
        ' WifiServerStart's result text is appended to the list, so repeated starts and stops
        ' build a running log until it is cleared.
        Dim result As String = WifiServerStart()
        lst_WifiServerResult.Items.Add(result)
    End Sub

    Private Sub btn_WifiServerStop_Click(sender As Object, e As EventArgs) Handles btn_WifiServerStop.Click
        Dim result As String = WifiServerStop()
        lst_WifiServerResult.Items.Add(result)
    End Sub

    Private Sub btn_WifiServerResultClear_Click(sender As Object, e As EventArgs) Handles btn_WifiServerResultClear.Click
        lst_WifiServerResult.Items.Clear()
    End Sub

    ''' <summary>
    ''' Reads an interval such as "5 Minuten" from the combo box. The first word goes through
    ''' Int32.Parse, so empty or non-numeric text throws before the prompt and only reaches
    ''' storeException. After confirmation, the number in seconds is sent to every controller in
    ''' SMController.
    ''' </summary>
    Private Sub btn_SetAutoSendIO_Click(sender As Object, e As EventArgs) Handles btn_SetAutoSendIO.Click
        Try
            Dim cmd As String = cbo_CtrlAutoSendIO.Text
            ' Split with no arguments breaks on whitespace. The lower-casing lets "Minuten" and
            ' "minuten" match the same case below.
            Dim tArgs() As String = cmd.ToLower.Split
            Dim tNr As Integer = Int32.Parse(tArgs(0))
            Dim t As Integer = 0

            If MessageBox.Show("Setze bei allen Controllern die Autosend Funktion auf " & cmd, "Achtung", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' "5 Minuten" gives t = 300 and "30 Sekunden" gives t = 30. Any other unit leaves
                ' t at 0, and that value is still sent.
                ' A bare number, as set by the interval-changed event, is taken as seconds.
                Select Case If(tArgs.Length > 1, tArgs(1), "sekunden")
                    Case "sekunden"
                        t = tNr
                    Case "minuten"
                        t = tNr * 60
                End Select

                ' The same t goes to each controller. There is no per-controller value.
                For Each tCTRL As clSMController In SMController
                    Call setAutoSendIOAsync(tCTRL, t)
                Next
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

#Region "Color schema"
    ''' <summary>
    ''' Together with LabCol_MouseEnter, shows a hand cursor only while the pointer is over one of
    ''' the five clickable colour swatches.
    ''' </summary>
    Private Sub PanelColBg_MouseMove(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelColBg.MouseLeave, PanelColPanel.MouseLeave, PanelColItem2.MouseLeave, PanelColItem1.MouseLeave, LabCol.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub LabCol_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelColBg.MouseEnter, PanelColPanel.MouseEnter, PanelColItem2.MouseEnter, PanelColItem1.MouseEnter, LabCol.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Loads the chosen schema's name and its five colours into the editor. lst_ColorSchemaColor
    ''' must hold the colour string at the same index as the name in lst_ColorSchema.
    ''' </summary>
    Private Sub lst_ColorSchema_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lst_ColorSchema.SelectedIndexChanged
        Try

            ' A cleared selection gives -1, which would make the Items lookups below throw.
            If lst_ColorSchema.SelectedIndex = -1 Then Exit Sub

            btn_ColorSchemaDel.Enabled = True
            ' Save stays off until a colour or the name is changed.
            btn_ColorSchemaSave.Enabled = False

            txt_ColorSchema.Text = lst_ColorSchema.Items(lst_ColorSchema.SelectedIndex).ToString()

            ' Unchecking every rbDefColor button means btn_ColorSchemaSet_Click writes no ColorID
            ' for a loaded custom schema.
            For Each rb As RadioButton In rbDefColor
                rb.Checked = False
            Next

            ' The appended pipes guarantee at least six elements, so indices 0 to 4 never go out
            ' of range. "a|b" splits into seven parts, and the missing fields reach str2Color as
            ' empty strings. The field order matches the order Color2Str builds in
            ' btn_ColorSchemaSave_Click.
            Dim setColorStr() As String = Split(lst_ColorSchemaColor.Items(lst_ColorSchema.SelectedIndex).ToString() & "|||||", "|")

            PanelColBg.BackColor = str2Color(setColorStr(0))
            PanelColPanel.BackColor = str2Color(setColorStr(1))
            PanelColItem1.BackColor = str2Color(setColorStr(2))
            PanelColItem2.BackColor = str2Color(setColorStr(3))
            LabCol.ForeColor = str2Color(setColorStr(4))

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress fires before the key reaches Text, so a typed printable character is counted as well.
    ''' btn_ColorSchemaSave_Click checks the length again.
    ''' </summary>
    Private Sub txt_ColorSchema_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_ColorSchema.KeyPress
        Try

            ' Backspace in an empty box keeps Save disabled. Typing "a" into an empty box enables
            ' it.
            btn_ColorSchemaSave.Enabled = Len(txt_ColorSchema.Text) <> 0 OrElse Not Char.IsControl(e.KeyChar)

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a colour dialog seeded with the current background swatch. The colour is applied, and
    ''' Save enabled, only on OK. The next three handlers follow the same pattern for their own
    ''' panel.
    ''' </summary>
    Private Sub PanelColBG_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelColBg.Click
        Try

            Dim DlgColor As New ColorDialog With {.Color = PanelColBg.BackColor}
            If (DlgColor.ShowDialog = DialogResult.OK) Then
                Dim tColor As Color = DlgColor.Color
                If IsNothing(tColor) Then Exit Sub

                PanelColBg.BackColor = tColor
                btn_ColorSchemaSave.Enabled = True
            End If

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for the panel swatch.
    ''' </summary>
    Private Sub PanelColPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelColPanel.Click
        Try

            Dim DlgColor As New ColorDialog With {.Color = PanelColPanel.BackColor}
            If (DlgColor.ShowDialog = DialogResult.OK) Then
                Dim tColor As Color = DlgColor.Color
                If IsNothing(tColor) Then Exit Sub

                PanelColPanel.BackColor = tColor
                btn_ColorSchemaSave.Enabled = True
            End If

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for the first item swatch.
    ''' </summary>
    Private Sub PanelColItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelColItem1.Click
        Try

            Dim DlgColor As New ColorDialog With {.Color = PanelColItem1.BackColor}
            If (DlgColor.ShowDialog = DialogResult.OK) Then
                Dim tColor As Color = DlgColor.Color
                If IsNothing(tColor) Then Exit Sub

                PanelColItem1.BackColor = tColor
                btn_ColorSchemaSave.Enabled = True
            End If

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for the second item swatch.
    ''' </summary>
    Private Sub PanelColItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelColItem2.Click
        Try

            Dim DlgColor As New ColorDialog With {.Color = PanelColItem2.BackColor}
            If (DlgColor.ShowDialog = DialogResult.OK) Then
                Dim tColor As Color = DlgColor.Color
                If IsNothing(tColor) Then Exit Sub

                PanelColItem2.BackColor = tColor
                btn_ColorSchemaSave.Enabled = True
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the panels, this edits ForeColor, which becomes the fifth colour field.
    ''' </summary>
    Private Sub LabCol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LabCol.Click
        Try
            Dim DlgColor As New ColorDialog With {.Color = LabCol.ForeColor}
            If (DlgColor.ShowDialog = DialogResult.OK) Then
                Dim tColor As Color = DlgColor.Color
                If IsNothing(tColor) Then Exit Sub

                LabCol.ForeColor = tColor
                btn_ColorSchemaSave.Enabled = True
            End If

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the name and its colour string at the same index so the two lists stay aligned. Save
    ''' is enabled afterwards.
    ''' </summary>
    Private Sub btn_ColorSchemaDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ColorSchemaDel.Click
        Try
            btn_ColorSchemaDel.Enabled = False

            Dim Idx As Integer = lst_ColorSchema.SelectedIndex
            ' With no selection there is nothing to remove, and Delete stays disabled.
            If Idx < 0 Then Exit Sub

            lst_ColorSchema.Items.RemoveAt(Idx)
            lst_ColorSchemaColor.Items.RemoveAt(Idx)
            btn_ColorSchemaSave.Enabled = True

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ColorSchemaSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ColorSchemaSave.Click
        Try
            ' An empty name is rejected here even if the KeyPress check left Save enabled.
            If Len(txt_ColorSchema.Text) = 0 Then Exit Sub

            Dim ColorString As String

            Dim Idx As Integer

            Dim isFound As Boolean

            ' Names are compared case-insensitively. On a match, Exit For leaves Idx at the
            ' matching row. Without a match Idx ends at Count, but it is used only when isFound is
            ' True.
            For Idx = 0 To lst_ColorSchema.Items.Count - 1
                If lst_ColorSchema.Items(Idx).ToString.ToLower = txt_ColorSchema.Text.ToLower Then
                    isFound = True
                    Exit For
                End If
            Next Idx

            ' The fields are joined in the order bg|panel|item1|item2|label, the same order
            ' lst_ColorSchema_SelectedIndexChanged splits them back.
            ColorString = Color2Str(PanelColBg.BackColor) & "|" _
                       & Color2Str(PanelColPanel.BackColor) & "|" _
                       & Color2Str(PanelColItem1.BackColor) & "|" _
                       & Color2Str(PanelColItem2.BackColor) & "|" _
                       & Color2Str(LabCol.ForeColor)

            If Not isFound Then 'wenn nicht vorhertiges Farbschema überschrieben wird
                lst_ColorSchema.Items.Add(txt_ColorSchema.Text)
                lst_ColorSchemaColor.Items.Add(ColorString)
            Else 'vorhandenes überschreiben
                ' Overwriting replaces only the colours. If "Night" exists and the user saves
                ' "night", the list keeps "Night" with the new colour string.
                lst_ColorSchemaColor.Items(Idx) = ColorString
            End If


        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the editor's five colours to sysColor and records the index of the first checked
    ''' rbDefColor as ColorID. If none is checked, ColorID is left as it was. setFormColor runs last
    ''' so it sees the new sysColor values.
    ''' </summary>
    Private Sub btn_ColorSchemaSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ColorSchemaSet.Click
        Try
            sysColor.BgBody = PanelColBg.BackColor
            sysColor.BgFrame = PanelColPanel.BackColor
            sysColor.BgItem = PanelColItem1.BackColor
            sysColor.BgItem2 = PanelColItem2.BackColor
            sysColor.FgLabel = LabCol.ForeColor

            For Idx As Integer = 0 To rbDefColor.Count - 1
                If rbDefColor(Idx).Checked Then
                    Call writeRegistryValue("System\Color", "ColorID", Idx.ToString, False)
                    Exit For
                End If
            Next Idx

            setFormColor()

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Each port click on ctrlDalmeRex is forwarded unchanged to the matching select method of
    ''' ctrOptionController.
    ''' </summary>
    Private Sub DalmeRex_ADCPortClicked(ByVal Port As Integer) Handles ctrlDalmeRex.ADCPortClicked
        Try
            ctrOptionController.selectADCPort(Port)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DalmeRex_InPortClicked(ByVal Port As Integer) Handles ctrlDalmeRex.InPortClicked
        Try
            ctrOptionController.selectInPort(Port)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DalmeRex_OutPortClicked(ByVal Port As Integer, ByVal Motor As Integer) Handles ctrlDalmeRex.OutPortClicked
        Try
            ctrOptionController.selectOutPort(Port, Motor)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DalmeRex_PowerPortClicked(ByVal Port As Integer) Handles ctrlDalmeRex.PowerPortClicked
        Try
            ctrOptionController.selectPowerPort(Port)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DalmeRex_AutoSendIntervalChanged(ByVal value As Integer) Handles ctrlDalmeRex.AutoSendIntervalChanged
        ' This writes a bare number with no unit word.
        cbo_CtrlAutoSendIO.Text = value.ToString
    End Sub

    ''' <summary>
    ''' The combo text is cleared before the new controller is assigned so the previous controller's
    ''' interval is not left on display.
    ''' </summary>
    Private Sub ctrOptionController_setSMController(ctrl As clSMController) Handles ctrOptionController.setSMController
        cbo_CtrlAutoSendIO.Text = ""
        ctrlDalmeRex.SMController = ctrl
    End Sub

    ''' <summary>
    ''' This and the next four handlers pass ctrOptionController events to ctrlDalmeRex or
    ''' ctrOptionIOReport, the opposite direction from the port-click handlers above.
    ''' </summary>
    Private Sub ctrOptionController_readController(ctrl As clSMController, setServerPort As Boolean) Handles ctrOptionController.readController
        ctrlDalmeRex.readController(ctrl, setServerPort)
    End Sub
    Private Sub ctrOptionController_showActivInPort(port As Integer) Handles ctrOptionController.showActivInport
        ctrlDalmeRex.showActivInport(port)
    End Sub
    Private Sub ctrOptionController_showActivOutPort(port As Integer) Handles ctrOptionController.showActivOutport
        ctrlDalmeRex.showActivOutPort(port)
    End Sub
    Private Sub ctrOptionController_showActivMotor(motor As Integer) Handles ctrOptionController.showActivMotor
        ctrlDalmeRex.showActivMotor(motor)
    End Sub
    Private Sub ctrOptionController_ControllerListChanged(lst As List(Of String)) Handles ctrOptionController.ControllerListChanged
        ctrOptionIOReport.updHostList(lst)
    End Sub
    Private Sub TimerScreenWasher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerScreenWasher.Tick

        Try

            ' Stopping first makes the timer fire only once per screen-washer start.
            TimerScreenWasher.Stop()

            public_frmDummy.Enabled = True
            csOnOff_ScreenWasher.Value = False

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds sensors whose Name equals the camera's Name and sets their feedback to 1 for True and
    ''' 0 for False. CInt(True) is -1, and Abs turns it into 1. KontaktChanged is then called with
    ''' that sensor. Exit For leaves only the inner loop, so the first match in each controller is
    ''' updated and later controllers are still searched.
    ''' </summary>
    Friend Sub WebCam_SensorChanged(sender As clsCamera, OnOff As Boolean)

        Try

            For Each tCtrl As clSMController In SMController
                For Each tSensor In tCtrl.Sensor
                    If tSensor.Name = sender.Name Then
                        tSensor.setFeedBack(System.Math.Abs(CInt(OnOff)))
                        KontaktChanged(tSensor)
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' All five up-down controls share the Timer image.
    ''' </summary>
    Private Sub loadImages()

        Try

            csUpDown_ScreenSaver.Image = My.Resources.Resources.Timer
            csUpDown_MonitorPower.Image = My.Resources.Resources.Timer
            csUpDown_ScreenTransparency.Image = My.Resources.Resources.Timer
            csUpDown_FormFadeSpeed.Image = My.Resources.Resources.Timer
            csUpDown_FormFadeSteps.Image = My.Resources.Resources.Timer

            rbOptionUser.BackImage = My.Resources.Resources.User
            rbOptionSystem.BackImage = My.Resources.Resources.Settings

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Demo mode is detected with isDemo. It forces SaveSettings off and locks it, disables
    ''' settings export and import, and disables the web-server switch. Lab_Info always gets the
    ''' demo text but is visible only in demo mode. Each of the four licence modes sets its own
    ''' text. Every one of them shows btn_CreateHardwareKey, and any other mode leaves the text and
    ''' the button as they were.
    ''' </summary>
    Friend Sub showLicenseMode()

        Try

            Dim isDemo As Boolean = (License.Mode = eLicenseMode.Demo)

            public_frmMain.Lab_Info.Text = "Demoversion..."
            public_frmMain.Lab_Info.Visible = isDemo
            public_frmMain.Lab_Info.ForeColor = sysColor.FgLabel

            If isDemo Then csOnOff_SaveSettings.Value = False
            csOnOff_SaveSettings.Enabled = Not isDemo

            btn_ExportSettings.Enabled = Not isDemo
            btn_ImportSettings.Enabled = Not isDemo

            public_frmWeb.csOnOff_WebServer.Enabled = Not isDemo

            Select Case License.Mode
                Case eLicenseMode.Full
                    lab_LicenseInfo.Text = "Diese Lizenz ist unbefristet."
                    btn_CreateHardwareKey.Visible = True

                Case eLicenseMode.Hardware
                    lab_LicenseInfo.Text = "Diese Lizenz ist auf diesen Computer beschränkt."
                    btn_CreateHardwareKey.Visible = True

                Case eLicenseMode.Evaluate
                    ' In evaluation mode the remaining days come from License.EvaluationsDays.
                    lab_LicenseInfo.Text = "Diese Lizenz ist noch " & License.EvaluationsDays.ToString & " Tage gültig."
                    btn_CreateHardwareKey.Visible = True

                Case eLicenseMode.Demo
                    lab_LicenseInfo.Text = "keine gültige Lizenz gefunden!"
                    btn_CreateHardwareKey.Visible = True

            End Select


        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Adds each outgoing command to the IO report with a prefix of abbreviated weekday and 24-hour
    ''' time, in the form "Mon 14:05:09 host cmd". The weekday text follows the current culture.
    ''' </summary>
    Public Sub DalmeRex_EventOutgoingData(ByVal Host As String, ByVal Cmd As String)
        Try

            ctrOptionIOReport.addSendCmd(Format(Now(), "ddd HH:mm:ss") & " " & Host & " " & Cmd)

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

End Class
