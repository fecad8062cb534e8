' Fills the options form from the registry on load and writes each later change back at once,
' while keeping the matching global settings and the screen saver and fade objects in step. The
' Changed and Change handlers do the runtime work, and Load calls some of them directly to apply
' the values it has just read. A user panel and a system panel sit on top of each other, and the
' system panel stacks five option pages in one rectangle, so the visible page is the one brought
' to the front. Other handlers preview colour schemes, export and import settings as .reg files,
' write a hardware key file and reload the licence.
Imports System.Drawing.Drawing2D
Imports CommonTools
Imports Google.Apis.Util
Imports Microsoft.Win32
Imports IconLib

Partial Friend Class frmOption
    Inherits BaseForm

    ''' <summary>
    ''' Option pages that setSystemPanelProps reparents onto OptionPanelSystem; the page shown is
    ''' whichever was brought to the front last.
    ''' </summary>
    Friend WithEvents ctrOptionIOReport As New csOptionIOReport()

    Private WithEvents ctrOptionLocation As New csOptionLocation()
    Private WithEvents ctrOptionKennlinie As New csOptionKennLinie()
    Friend WithEvents ctrOptionOther As New csOptionNetwork()
    ''' <summary>
    ''' Created disabled with a 60000 ms (one minute) interval; no code in this file starts it or
    ''' handles its tick.
    ''' </summary>
    Private WithEvents TimerScreenWasher As New Timer() With {.Interval = 60000, .Enabled = False}

    Public Sub New()
        ' InitializeComponent must run first because it creates the radio buttons gathered into
        ' rbDefColor. Their position in that array is the ColorID stored in the registry (0
        ' LightGray up to 6 Blue), so reordering the array changes which scheme a stored ID
        ' selects.
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            rbDefColor = New RadioButton() {opt_DefCol_LightGray, opt_DefCol_Gray, opt_DefCol_DarkGray, opt_DefCol_Standard, opt_DefCol_Red, opt_DefCol_Green, opt_DefCol_Blue}

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    Private Sub frmOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The form registers itself and its DalmeRex control in globals before anything else,
            ' so code reached from the handlers below can find them.
            public_frmOption = Me
            public_DalmeRexControl = public_frmOption.ctrlDalmeRex

            loadImages()

            ' The preview panels start with the colours currently in use; the opt_DefCol handlers
            ' only replace them when clicked.
            PanelColBg.BackColor = sysColor.BgBody
            PanelColPanel.BackColor = sysColor.BgFrame
            PanelColItem1.BackColor = sysColor.BgItem
            PanelColItem2.BackColor = sysColor.BgItem2
            LabCol.ForeColor = sysColor.FgLabel

            ' Both panels share one location, so the rbOptionUser/rbOptionSystem handlers switch
            ' between them with BringToFront alone.
            OptionPanelSystem.Location = OptionPanelUser.Location
            rbOptionUser.BringToFront()
            ctrOptionController.BringToFront()

            Dim myAssembly As System.Reflection.Assembly
            myAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim myVersion As New System.IO.FileInfo(myAssembly.Location)
            ' The build date shown is the last-write time of the running assembly file, not a
            ' value compiled into it.
            Lab_VersionDate.Text = myVersion.LastWriteTime.ToString("dd.MM.yyyy HH:mm:ss")

            Lab_Version.Text = System.Windows.Forms.Application.ProductVersion
            Lab_Firma.Text = System.Windows.Forms.Application.CompanyName
            Lab_Kommentar.Text = System.Windows.Forms.Application.ProductName
            Lab_Sprache.Text = "Deutsch"

            ' Builds 23 entries: indices 0 to 9 are 10 to 55 seconds, index 10 is "1 Minuten", and
            ' indices 11 to 22 are 5 to 60 minutes, so index 10 selects one minute.
            cbo_CtrlAutoSendIO.Items.Clear()
            For i As Integer = 10 To 55 Step 5
                cbo_CtrlAutoSendIO.Items.Add(i.ToString & " Sekunden")
            Next
            cbo_CtrlAutoSendIO.Items.Add("1 Minuten")
            For i As Integer = 5 To 60 Step 5
                cbo_CtrlAutoSendIO.Items.Add(i.ToString & " Minuten")
            Next
            cbo_CtrlAutoSendIO.SelectedIndex = 10 '1 Minuten

            ' The maximums are set before the registry values below are assigned, so stored fade
            ' values up to 20 fit the controls.
            csUpDown_FormFadeSpeed.Maximum = 20
            csUpDown_FormFadeSteps.Maximum = 20

            ' Calls the click handler directly to bring the user panel to the front, then sets the
            ' button so it shows as selected.
            Call rbOptionUser_Click(Nothing, Nothing)
            rbOptionUser.Value = True

            csUpDown_ScreenSaver.Value = readRegistryValue(Of Integer)("Optionen", "Bildschirmschoner", 1)
            csUpDown_MonitorPower.Value = readRegistryValue(Of Integer)("Optionen", "BackLight", 3)
            csUpDown_ScreenTransparency.Value = readRegistryValue(Of Integer)("Optionen", "OpacityHold", 5)
            csUpDown_FormFadeSteps.Value = readRegistryValue(Of Integer)("System", "FormFadeSteps", 15)
            csUpDown_FormFadeSpeed.Value = readRegistryValue(Of Integer)("System", "FormFadeSpeed", 15)

            ' The handlers are called by hand so ScreenSaver receives the loaded times and the
            ' labels show the enabled or disabled text; each call also writes its value back to
            ' the registry. The two fade controls get no such call, so FormFade only receives
            ' their values through their own Changed handlers.
            csUpDown_MonitorPower_Changed(Nothing, Nothing)
            csUpDown_ScreenSaver_Changed(Nothing, Nothing)
            csUpDown_ScreenTransparency_Changed(Nothing, Nothing)


            FeiertagOnOff = readRegistryValue(Of Boolean)("Optionen", "Feiertag", True)
            FerienOnOff = readRegistryValue(Of Boolean)("Optionen", "SchulFerien", True)
            UrlaubOnOff = readRegistryValue(Of Boolean)("Optionen", "Urlaub", False)
            csOnOff_Ferien.Value = FerienOnOff
            csOnOff_Feiertag.Value = FeiertagOnOff
            csOnOff_Urlaub.Value = UrlaubOnOff
            csOnOff_HelpInfo.Value = readRegistryValue(Of Boolean)("Optionen", "HilfeText", True)
            ' Holiday dates are stored as OLE automation doubles; a missing value falls back to
            ' the current moment for both start and end.
            UrlaubStart = Date.FromOADate(readRegistryValue(Of Double)("Optionen", "UrlaubStart", Now.ToOADate))
            UrlaubEnd = Date.FromOADate(readRegistryValue(Of Double)("Optionen", "UrlaubEnd", Now.ToOADate))

            csOnOff_Urlaub.Value = UrlaubOnOff
            ' The holiday-edit button is usable only while the holiday switch is on.
            btn_EditUrlaub.Enabled = csOnOff_Urlaub.Value

            csOnOff_SaveSettings.Value = readRegistryValue(Of Boolean)("System", "SaveSettings", True)
            ' Mirrors the switch into the global here; after load, csOnOff_SaveSettings_Change
            ' keeps the two in step.
            SaveSettingsEnabled = csOnOff_SaveSettings.Value

            Dim ColorID As Integer = readRegistryValue(Of Integer)("System\Color", "ColorID", 0)
            ' The bounds passed are 0 and Count - 1, that is 0 to 6 for seven buttons, so a stored
            ' ID only indexes rbDefColor when isinLimit accepts it; otherwise no scheme button is
            ' checked here.
            If isinLimit(ColorID, 0, rbDefColor.Count - 1) Then
                rbDefColor(ColorID).Checked = True
            End If

            ' besondere Stunden im Stundenplan
            For x As Integer = 1 To 7
                ' Weekday names come from WeekdayName for indices 1 to 7, and the stored choice is
                ' restored below by its text rather than by index.
                cbo_TimeProgHolliday.Items.Add(WeekdayName(x))
            Next
            cbo_TimeProgHolliday.Text = readRegistryValue(Of String)("Optionen", "TimeProgHolliday", "Samstag")

            ' The order of these four items is the meaning of the stored ArchivSettings index (0
            ' never, 1 daily, 2 weekly, 3 monthly). An index outside 0 to 3 raises an exception
            ' that ends Load in the Catch below, skipping the remaining steps.
            cbo_ArchivSettings.Items.Add("Nie")
            cbo_ArchivSettings.Items.Add("Täglich")
            cbo_ArchivSettings.Items.Add("Wöchentlich")
            cbo_ArchivSettings.Items.Add("Monatlichlich")
            cbo_ArchivSettings.SelectedIndex = readRegistryValue(Of Integer)("Optionen", "ArchivSettings", 0)
            ' Assigning Text raises TextChanged, which also sets ArchivSettingsMaxCount and writes
            ' the value back.
            txt_ArchivMaxCount.Text = readRegistryValue(Of Integer)("Optionen", "ArchivMaxCount", 20).ToString

            ' Update
            AutoUpdateEnabled = readRegistryValue(Of Boolean)("System", "AutoUpdate", False)
            csOnOff_AutoUpdate.Value = AutoUpdateEnabled

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmOption_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The layout runs only once SystemBoot is False; resizes during start-up leave the pages
        ' where they are.
        If SystemBoot = False Then
            setSystemPanelProps()
        End If
    End Sub

    Private Sub setSystemPanelProps()
        Try
            ' attach all user-controls to the panel
            For Each ctr As Control In {ctrOptionController, ctrOptionIOReport, ctrOptionKennlinie, ctrOptionLocation, ctrOptionOther}
                ' All five pages get the same rectangle: below rbController, right of
                ' tlpController, down to tlpController's bottom. For example, a 900 px panel with
                ' a 250 px tlpController gives each page a width of 900 - 250 - 30 = 620.
                With ctr
                    .Parent = OptionPanelSystem
                    .Top = rbController.Bottom + 8
                    .Left = tlpController.Right + 10
                    .Width = OptionPanelSystem.Width - tlpController.Width - 30
                    .Height = tlpController.Bottom - .Top
                End With
            Next

            ' Restores the controller page as the visible one after the layout pass.
            ctrOptionController.BringToFront()

            setFormGlobals(Me)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub ctrOptionLocation_Changed(ByVal newStandort As clStandort) Handles ctrOptionLocation.Changed
        Try
            ' The new location replaces the global Standort, and its coordinates are pushed to the
            ' weather control, which then reloads for that place.
            Standort = newStandort

            ' Option: Wetter für diesen Standort laden

            frmWetter.csWetter.Geo_Lat = Standort.GeoLat
            frmWetter.csWetter.Geo_Lon = Standort.GeoLon
            frmWetter.csWetter.Update()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each system-page button brings its page to the front of the shared rectangle filled by
    ''' setSystemPanelProps.
    ''' </summary>
    Friend Sub rbController_Click(sender As Object, e As EventArgs) Handles rbController.Click
        ctrOptionController.BringToFront()
    End Sub

    Friend Sub rbBusProtocol_Click(sender As Object, e As EventArgs) Handles rbBusProtocol.Click
        ctrOptionIOReport.BringToFront()
    End Sub

    Friend Sub rbKennlinien_Click(sender As Object, e As EventArgs) Handles rbKennlinien.Click
        ctrOptionKennlinie.BringToFront()
    End Sub
    Friend Sub rbLocation_Click(sender As Object, e As EventArgs) Handles rbLocation.Click
        ctrOptionLocation.BringToFront()
    End Sub
    Friend Sub rbOther_Click(sender As Object, e As EventArgs) Handles rbOther.Click
        ctrOptionOther.BringToFront()
    End Sub

    Friend Sub rbOptionUser_Click(sender As Object, e As EventArgs) Handles rbOptionUser.Click
        OptionPanelUser.BringToFront()
    End Sub
    Friend Sub rbOptionSystem_Click(sender As Object, e As EventArgs) Handles rbOptionSystem.Click
        OptionPanelSystem.BringToFront()
    End Sub

    ''' <summary>
    ''' The scheme handlers only recolour the preview panels and label on this form; none of them
    ''' writes ColorID or sysColor.
    ''' </summary>
    Private Sub opt_DefCol_LightGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_LightGray.Click
        PanelColBg.BackColor = Color.FromArgb(-12303292)
        PanelColPanel.BackColor = Color.FromArgb(-10066330)
        PanelColItem1.BackColor = Color.FromArgb(-7829368)
        PanelColItem2.BackColor = Color.FromArgb(-5592406)
        LabCol.ForeColor = Color.White
    End Sub
    Private Sub opt_DefCol_Gray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_Gray.Click
        PanelColBg.BackColor = Color.FromArgb(-13421773)
        PanelColPanel.BackColor = Color.FromArgb(-11184811)
        PanelColItem1.BackColor = Color.FromArgb(-8947849)
        PanelColItem2.BackColor = Color.FromArgb(-6710887)
        LabCol.ForeColor = Color.FromArgb(-1118482)
    End Sub
    Private Sub opt_DefCol_DarkGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_DarkGray.Click
        PanelColBg.BackColor = Color.FromArgb(-14540254)
        PanelColPanel.BackColor = Color.FromArgb(-12303292)
        PanelColItem1.BackColor = Color.FromArgb(-10066330)
        PanelColItem2.BackColor = Color.FromArgb(-7829368)
        LabCol.ForeColor = Color.FromArgb(-2236963)
    End Sub
    ''' <summary>
    ''' The standard scheme uses the system ButtonFace colour for all four panels and black text.
    ''' </summary>
    Private Sub opt_DefCol_Standard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_Standard.Click
        PanelColBg.BackColor = SystemColors.ButtonFace
        PanelColPanel.BackColor = SystemColors.ButtonFace
        PanelColItem1.BackColor = SystemColors.ButtonFace
        PanelColItem2.BackColor = SystemColors.ButtonFace
        LabCol.ForeColor = Color.Black
    End Sub
    Private Sub opt_DefCol_Red_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_Red.Click
        PanelColBg.BackColor = Color.FromArgb(-52429)
        PanelColPanel.BackColor = Color.FromArgb(-43691)
        PanelColItem1.BackColor = Color.FromArgb(-34953)
        PanelColItem2.BackColor = Color.FromArgb(-26215)
        LabCol.ForeColor = Color.FromArgb(-1)
    End Sub
    Private Sub opt_DefCol_Green_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_Green.Click
        PanelColBg.BackColor = Color.FromArgb(-15615215)
        PanelColPanel.BackColor = Color.FromArgb(-13378253)
        PanelColItem1.BackColor = Color.FromArgb(-8917385)
        PanelColItem2.BackColor = Color.FromArgb(-7803256)
        LabCol.ForeColor = Color.Black
    End Sub
    Private Sub opt_DefCol_Blue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DefCol_Blue.Click
        PanelColBg.BackColor = Color.FromArgb(-15658565)
        PanelColPanel.BackColor = Color.FromArgb(-12303156)
        PanelColItem1.BackColor = Color.FromArgb(-10066211)
        PanelColItem2.BackColor = Color.FromArgb(-7829249)
        LabCol.ForeColor = Color.White
    End Sub

    Private Sub btn_ExportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExportSettings.Click
        Try

            ' writeReg runs before the dialog, so the export includes what it writes.
            btn_ExportSettings.Enabled = False
            writeReg(False, False)

            ' The loop reopens the dialog only when the user answers No to overwriting. Yes
            ' exports and Cancel stops, and a dialog closed without OK also leaves the loop.
            Do
                Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog()
                SaveFileDialog1.Filter = "Registry|*.reg"
                ' The default file name is the current date in yyyy-MM-dd form followed by
                ' "-DalmeRex.reg".
                SaveFileDialog1.FileName = Format(Now, "yyyy-MM-dd") & "-DalmeRex.reg"
                SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

                If SaveFileDialog1.ShowDialog <> DialogResult.OK Then Exit Do

                Dim sFile As String = SaveFileDialog1.FileName

                If sFile = "" Then
                    Exit Do
                Else
                    If My.Computer.FileSystem.FileExists(sFile) Then
                        Select Case MessageBox.Show("Datei existiert bereits, überschreiben?", "Achtung", MessageBoxButtons.YesNoCancel)
                            Case DialogResult.Yes
                                RegEditExport(sFile)
                                Exit Do
                            Case DialogResult.Cancel
                                Exit Do
                        End Select
                    Else
                        RegEditExport(sFile)
                        Exit Do
                    End If
                End If
            Loop

            btn_ExportSettings.Enabled = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub btn_ImportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImportSettings.Click
        Try
            Dim openFileDialog1 As New OpenFileDialog()

            btn_ImportSettings.Enabled = False

            openFileDialog1.Filter = "Registry|*.reg"
            openFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim sFile As String = openFileDialog1.FileName

                If sFile = "" Then
                    btn_ImportSettings.Enabled = True
                    Return
                Else
                    If My.Computer.FileSystem.FileExists(sFile) Then
                        ' The save-settings switch is turned off before the import, and the user
                        ' is asked to restart so the imported values take effect.
                        csOnOff_SaveSettings.Value = False
                        RegEditImport(sFile)
                        MessageBox.Show("Bitte starten Sie die Anwendung neu damit die Änderungen wirksam werden!", "Info", MessageBoxButtons.OK)
                    Else
                        MessageBox.Show("Datei existiert nicht!", "Achtung", MessageBoxButtons.OK)
                    End If
                End If

            End If

            btn_ImportSettings.Enabled = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_SaveSettingsNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveSettingsNow.Click
        Try

            ' Export and import stay disabled while writeReg(False, True) runs.
            btn_ExportSettings.Enabled = False
            btn_ImportSettings.Enabled = False

            writeReg(False, True)

            btn_ExportSettings.Enabled = True
            btn_ImportSettings.Enabled = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_ArchivSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_ArchivSettings.SelectedIndexChanged
        Try
            ' The selected index is stored directly, so its meaning follows the item order set in
            ' Load.
            ArchivSettingsInterval = cbo_ArchivSettings.SelectedIndex
            writeRegistryValue("Optionen", "ArchivSettings", ArchivSettingsInterval, False)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub txt_ArchivMaxCount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_ArchivMaxCount.KeyPress
        ' Passes the key event to onlyNumeric with an empty second argument.
        Call onlyNumeric(e, "")

    End Sub
    Private Sub txt_ArchivMaxCount_TextChanged(sender As Object, e As EventArgs) Handles txt_ArchivMaxCount.TextChanged
        Try
            ' Val reads the leading number and ignores the rest, so "12abc" gives 12 and an empty
            ' box gives 0. A value too large for CInt throws, and nothing is written.
            ArchivSettingsMaxCount = CInt(Val(txt_ArchivMaxCount.Text))
            writeRegistryValue("Optionen", "ArchivMaxCount", ArchivSettingsMaxCount, False)
        Catch ex As Exception
            StoreException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_CreateHardwareKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CreateHardwareKey.Click
        Try

            ' The wait cursor covers only the hardware ID query and is cleared before the save
            ' dialog opens.
            Me.UseWaitCursor = True
            btn_CreateHardwareKey.Enabled = False
            Dim cComputerInfo As New clsComputerInfo()
            Dim cHDDInfo As String = cComputerInfo.getHardWareIDstr()

            Me.UseWaitCursor = False

            Dim oSaveFile As New System.Windows.Forms.SaveFileDialog()
            oSaveFile.Filter = "Hardware Key (*.key)|*.key|All files (*.*)|*.*"
            oSaveFile.FileName = "Hardware.key"
            oSaveFile.FilterIndex = 1
            oSaveFile.RestoreDirectory = True

            If oSaveFile.ShowDialog() = DialogResult.OK Then
                Dim oStream As IO.Stream = oSaveFile.OpenFile()
                If oStream IsNot Nothing Then
                    ' Each character becomes one byte via Asc; "AB" is written as 65 and 66. An
                    ' empty ID string gives a zero-length array, so an empty file is written. A
                    ' character whose Asc code is outside 0 to 255 makes CByte throw, and the
                    ' button then stays disabled.
                    Dim aBytes(Len(cHDDInfo) - 1) As Byte
                    For iCount As Integer = 0 To aBytes.Count - 1
                        aBytes(iCount) = CByte(Asc(Mid(cHDDInfo, iCount + 1, 1)))
                    Next
                    oStream.Write(aBytes, 0, aBytes.Length)
                    oStream.Close()
                End If
            End If

            btn_CreateHardwareKey.Enabled = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub btn_ReReadLicenseKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ReReadLicenseKey.Click
        Try
            Me.UseWaitCursor = True
            btn_ReReadLicenseKey.Enabled = False
            lab_LicenseInfo.Text = "Lese Lizenzfile..."
            ' Refresh repaints the label at once, because getLicense blocks the UI thread until it
            ' returns.
            lab_LicenseInfo.Refresh()

            ' The file reference on the current licence is cleared before getLicense builds the
            ' replacement object.
            License.File = ""
            License = getLicense()

            btn_ReReadLicenseKey.Enabled = True
            Me.UseWaitCursor = False

            ' In demo mode the message includes the licence's ErrMsg, and showLicenseMode runs in
            ' every case to update the display.
            If License.Mode = eLicenseMode.Demo Then
                MessageBox.Show("keine gültige Lizenz gefunden, starte Demo." & vbCrLf & License.ErrMsg, "Lizenz-Info", MessageBoxButtons.OK)
            End If
            showLicenseMode()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub Lab_NewVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lab_NewVersion.Click

        Try

            Dim sURL As String = "http://www.vendor.example/Startseite/Downloads.html"

            ' The inner Try handles a failed browser start with a message box, so only other
            ' errors reach the outer handler.
            Try
                System.Diagnostics.Process.Start(sURL)

            Catch ex As Exception
                storeException(ex, Nothing)
                MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)

            End Try

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_SaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_SaveSettings.Click
        ' Click persists the switch state as a string with True as the last argument, while the
        ' Change handler below only mirrors the value into SaveSettingsEnabled.
        writeRegistryValue("System", "SaveSettings", csOnOff_SaveSettings.Value.ToString(), True)
    End Sub
    Private Sub csOnOff_SaveSettings_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_SaveSettings.Change
        SaveSettingsEnabled = csOnOff_SaveSettings.Value
    End Sub

    Private Sub csUpDown_MonitorPower_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csUpDown_MonitorPower.Changed
        Try
            ' A time of 0 disables monitor switch-off. With 3 the label reads as the
            ' transparency-hold caption, and with 0 it shows the disabled notice.
            ScreenSaver.MonitorPowerTime = CInt(csUpDown_MonitorPower.Value)
            Lab_ScreenTransparencyTime.Text = If(ScreenSaver.MonitorPowerTime > 0, "Transparenz beim Ausblenden halten:", "Monitor ausschalten deaktiviert!")
            writeRegistryValue("Optionen", "BackLight", ScreenSaver.MonitorPowerTime, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_ScreenSaver_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csUpDown_ScreenSaver.Changed
        Try
            ' A screen-saver time of 0 disables the screen saver, and the label text switches to
            ' the disabled notice.
            ScreenSaver.ScreenSaverTime = CInt(csUpDown_ScreenSaver.Value)
            Lab_ScreenSaverTime.Text = If(ScreenSaver.ScreenSaverTime > 0, "Bildschirmschoner:", "Bildschirmschoner deaktiviert!")
            writeRegistryValue("Optionen", "Bildschirmschoner", ScreenSaver.ScreenSaverTime, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_ScreenTransparency_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csUpDown_ScreenTransparency.Changed
        Try
            ' Only the value is stored; unlike the two handlers above, no label depends on it.
            ScreenSaver.ScreenTransparencyTime = CInt(csUpDown_ScreenTransparency.Value)
            writeRegistryValue("Optionen", "OpacityHold", ScreenSaver.ScreenTransparencyTime, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub csUpDown_FormFadeSteps_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csUpDown_FormFadeSteps.Changed
        Try
            ' FormFade.Steps and FormFade.Speed are limited by the maximum of 20 set in Load.
            FormFade.Steps = CInt(csUpDown_FormFadeSteps.Value)
            writeRegistryValue("System", "FormFadeSteps", FormFade.Steps, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_FormFadeSpeed_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csUpDown_FormFadeSpeed.Changed
        Try
            FormFade.Speed = CInt(csUpDown_FormFadeSpeed.Value)
            writeRegistryValue("System", "FormFadeSpeed", FormFade.Speed, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_TimeProgHolliday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_TimeProgHolliday.SelectedIndexChanged
        ' The holiday text is refreshed before the weekday name is stored, and the registry keeps
        ' the name text rather than its index.
        setOptionFormFerienText()
        writeRegistryValue("Optionen", "TimeProgHolliday", cbo_TimeProgHolliday.Text, False)
    End Sub
    Private Sub csOnOff_Ferien_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_Ferien.Change
        Try
            ' The global flag is updated before setOptionFormFerienText runs, and the Boolean is
            ' stored as the string "True" or "False".
            FerienOnOff = csOnOff_Ferien.Value
            setOptionFormFerienText()
            writeRegistryValue("Optionen", "SchulFerien", csOnOff_Ferien.Value.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csOnOff_Feiertag_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_Feiertag.Change
        Try
            ' The holiday switch follows the same order: the global is set, the text is refreshed,
            ' then the value is stored as a string.
            FeiertagOnOff = csOnOff_Feiertag.Value
            setOptionFormFerienText()
            writeRegistryValue("Optionen", "Feiertag", csOnOff_Feiertag.Value.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
