''' <summary>
''' Ventilation settings form that connects its controls to the shared cLüftung object. On load it
''' registers itself in public_frmLüftung and sets its images. It then restores day and night power,
''' the window-count cutoff, the burst-ventilation delay, the on/off state and the time programs
''' from the "Lüftung" registry section, and copies control ranges onto cLüftung. After that, most
''' control change handlers push the new value into cLüftung and write it back to the registry.
''' flashSensorIcon and the click handlers tie the temperature icons to sensors by their function.
''' </summary>
Friend Class frmLuft
    Inherits BaseForm

    ''' <summary>
    ''' Current tooltip provider; setToolTips builds a fresh one on every call.
    ''' </summary>
    Dim ttp As ToolTip
    ''' <summary>
    ''' All assignments share one Try, so a failing resource stops the remaining images from being
    ''' set and the exception goes to storeException.
    ''' </summary>
    Private Sub loadImages()
        Try
            Img_MainLüftung.BackgroundImage = My.Resources.Resources.MainLuftForm
            csUpDown_LuftFensterAus.Image = My.Resources.Resources.LuftFensterAus
            csUpDown_LuftLeistungTag.Image = My.Resources.Resources.VentilatorTag
            csUpDown_LuftLeistungNacht.Image = My.Resources.Resources.VentilatorNacht
            Img_TempLuftOut.Image = My.Resources.Resources.TempAbLuft
            Img_TempLuftIn.Image = My.Resources.Resources.TempZuLuft
            csUpDown_StossLuftTime.Image = My.Resources.Resources.StossLuft
            optLuftProg.Image = My.Resources.Resources.Timer

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when ref or its Source is Nothing. Sensors with any other function return
    ''' True without flashing, and a caught exception also ends in True.
    ''' </summary>
    Friend Function flashSensorIcon(ref As clReferenzObject) As Boolean
        Try
            If ref Is Nothing Then Return False
            Dim src As clDalmeRex_Sensor = ref.Source
            If src Is Nothing Then Return False

            Select Case src.Funktion
                Case eSensorFunktion.TempLuftIn
                    Img_TempLuftIn.flash(10, 100)
                Case eSensorFunktion.TempLuftOut
                    Img_TempLuftOut.flash(10, 100)
            End Select

        Catch ex As Exception
            storeException(ex)
        End Try
        Return True
    End Function

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The global reference is set first, before anything that could fail, so other code
            ' can reach the form even if loading throws part-way.
            public_frmLüftung = Me
            loadImages()
            setFormGlobals(Me)
            ' Each setting is read with readRegistryValue under section "Lüftung", with 60, 40, 8,
            ' 30 and True passed as third arguments; the keys match those the change handlers
            ' write.
            cLüftung.LeistungTag = readRegistryValue("Lüftung", "LeistungTag", 60)
            cLüftung.LeistungNacht = readRegistryValue("Lüftung", "LeistungNacht", 40)
            cLüftung.FensterAus = readRegistryValue("Lüftung", "FensterAus", 8)
            cLüftung.setStossLuftTime(readRegistryValue("Lüftung", "StossLuft", 30))
            cLüftung.setOnOff(readRegistryValue("Lüftung", "LüftungOnOff", True))
            cLüftung.setTimeProgs(readRegTimeProg("Lüftung", "TimeProgList"), True)
            csOnOff_Luft.Value = cLüftung.OnOff
            ' The window-count and burst-delay limits come from the up-down controls, so cLüftung
            ' uses the same ranges the UI enforces.
            cLüftung.LuftFensterAusMin = csUpDown_LuftFensterAus.Minimum
            cLüftung.LuftFensterAusMax = csUpDown_LuftFensterAus.Maximum
            cLüftung.StossLuftTimeMin = csUpDown_StossLuftTime.Minimum
            cLüftung.StossLuftTimeMax = csUpDown_StossLuftTime.Maximum

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub frmLuft_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            ' Layout is skipped while SystemBoot is set.
            If SystemBoot Then Exit Sub
            ' Worked example: Width 1000 gives a left width of 484; if the left panel sits at Left
            ' 8, the right panel starts at 498 and gets 1000 - 498 - 8 = 494.
            LuftPanelLeft.Width = (Me.Width / 2) - 16
            LuftPanelRight.Left = LuftPanelLeft.Right + 6
            LuftPanelRight.Width = Me.Width - LuftPanelRight.Left - 8
            optLuftProg.Left = LuftPanelRight.Left
            CsLine1.Left = LuftPanelLeft.Left
            CsLine1.Width = LuftPanelLeft.Width
            ' Puts the line at the top of the last row; for Height 300 and RowCount 5 that is
            ' CInt(60) * 4 - 1 = 239. With RowCount 0 the division gives Infinity, CInt throws,
            ' and storeException records it.
            CsLine1.Top = CInt(LuftPanelLeft.Height / LuftPanelLeft.RowCount) * (LuftPanelLeft.RowCount - 1) - 1
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub setToolTips(state As Boolean)
        Try
            ' The previous ToolTip is cleared and released before it is replaced, so its tips stop showing.
            If ttp IsNot Nothing Then ttp.RemoveAll() : ttp.Dispose()
            ttp = New ToolTip
            ttp.AutomaticDelay = 500
            ttp.AutoPopDelay = 10000
            ttp.InitialDelay = 500
            ttp.IsBalloon = False
            ttp.ShowAlways = False
            ttp.ReshowDelay = 500
            ttp.ToolTipIcon = ToolTipIcon.None

            ' With state False no tips are registered on the new provider, so tooltips stay off
            ' until the next call with True.
            If state Then
                ' Tips go on the picture part (ImagePicBox/PicBox) of the custom controls, so they
                ' appear when hovering the icon.
                ttp.SetToolTip(csUpDown_LuftLeistungTag.ImagePicBox, "Leistung Lüftungsanlage Tagbetrieb")
                ttp.SetToolTip(csUpDown_LuftLeistungNacht.ImagePicBox, "Leistung Lüftungsanlage Nachtbetrieb")
                ttp.SetToolTip(Img_TempLuftOut, "Ist-Temperatur Abluft")
                ttp.SetToolTip(Img_TempLuftIn, "Ist-Temperatur Zuluft")
                ttp.SetToolTip(csUpDown_LuftFensterAus.ImagePicBox, "Anzahl Fenster die geöffnet sein" & vbCrLf & "muss, damit Lüftung abgeschaltet wird")
                ttp.SetToolTip(csOnOff_StossLuft.PicBox, "Stosslüften Ein/Aus")
                ttp.SetToolTip(csUpDown_StossLuftTime.ImagePicBox, "Verzögerung bis von Stosslüften wieder" & vbCrLf & "auf normal Lüften eingestellt wird")
            Else
                If Not ttp Is Nothing Then
                    ttp.RemoveAll()
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The label and the icon both open the exhaust air temperature sensor.
    ''' </summary>
    Private Sub TempLuftOut_Click(sender As Object, e As EventArgs) Handles Lab_TempLuftOut.Click, Img_TempLuftOut.Click
        updSensor(eSensorFunktion.TempLuftOut)
    End Sub

    Private Sub TempLuftIn_Click(sender As Object, e As EventArgs) Handles Lab_TempLuftIn.Click, Img_TempLuftIn.Click
        updSensor(eSensorFunktion.TempLuftIn)
    End Sub

    Private Sub csOnOff_Luft_Change(sender As Object, e As EventArgs) Handles csOnOff_Luft.Change
        Try
            ' After switching, the day/night mode is re-read from the time program so cLüftung
            ' holds the current mode. The dependent controls are then enabled or disabled to
            ' match, and the state is saved through CStr as "True" or "False".
            cLüftung.setOnOff(csOnOff_Luft.Value)
            cLüftung.setDayTime(csTimeProgLuft.getDayTime)
            csUpDown_LuftLeistungTag.Enabled = cLüftung.OnOff
            csUpDown_LuftLeistungNacht.Enabled = cLüftung.OnOff
            csUpDown_LuftFensterAus.Enabled = cLüftung.OnOff
            Lab_TempLuftOut.Enabled = cLüftung.OnOff
            Lab_TempLuftIn.Enabled = cLüftung.OnOff
            csUpDown_LuftFensterAus.Enabled = cLüftung.OnOff
            csTimeProgLuft.Enabled = cLüftung.OnOff
            csOnOff_StossLuft.Enabled = cLüftung.OnOff
            csUpDown_StossLuftTime.Enabled = cLüftung.OnOff
            writeRegistryValue("Lüftung", "LüftungOnOff", CStr(cLüftung.OnOff), False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csTimeProgLuft_DayTimeChanged(sender As Object, DayTime As Boolean) Handles csTimeProgLuft.DayTimeChanged
        ' Day/night changes from the time program are only forwarded to cLüftung and not
        ' persisted.
        cLüftung.setDayTime(DayTime)
    End Sub

    Private Sub csTimeProgLuft_SettingsChanged() Handles csTimeProgLuft.SettingsChanged
        Try
            cLüftung.setTimeProgs(csTimeProgLuft.TimeProgs, False)
            ' The string from getTimeProgsAsString is what Form_Load later reads back with
            ' readRegTimeProg.
            writeRegistryValue("Lüftung", "TimeProgList", csTimeProgLuft.getTimeProgsAsString, False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csUpDown_LuftFensterAus_Changed(sender As Object, e As EventArgs) Handles csUpDown_LuftFensterAus.Changed
        Try
            ' CInt rounds a fractional control value to the nearest integer, with halves going to
            ' even (2.5 becomes 2). The registry receives the value held by cLüftung after the
            ' assignment.
            cLüftung.FensterAus = CInt(csUpDown_LuftFensterAus.Value)
            writeRegistryValue("Lüftung", "FensterAus", CStr(cLüftung.FensterAus), False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csUpDown_LuftLeistungTag_Changed(sender As Object, e As EventArgs) Handles csUpDown_LuftLeistungTag.Changed
        Try
            cLüftung.LeistungTag = CInt(csUpDown_LuftLeistungTag.Value)
            writeRegistryValue("Lüftung", "LeistungTag", CStr(cLüftung.LeistungTag), False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub csUpDown_LuftLeistungNacht_Changed(sender As Object, e As EventArgs) Handles csUpDown_LuftLeistungNacht.Changed
        Try
            cLüftung.LeistungNacht = CInt(csUpDown_LuftLeistungNacht.Value)
            writeRegistryValue("Lüftung", "LeistungNacht", CStr(cLüftung.LeistungNacht), False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csOnOff_StossLuft_Change(sender As Object, e As EventArgs) Handles csOnOff_StossLuft.Change
        Try
            ' Unlike the delay, the burst on/off state is not written to the registry. The current
            ' delay is re-applied together with it.
            cLüftung.setStossLuftOnOff(csOnOff_StossLuft.Value)
            cLüftung.setStossLuftTime(CInt(csUpDown_StossLuftTime.Value))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csUpDown_StossLuftTime_Changed(sender As Object, e As EventArgs) Handles csUpDown_StossLuftTime.Changed
        Try
            cLüftung.setStossLuftTime(CInt(csUpDown_StossLuftTime.Value))
            ' The stored value is read back from cLüftung.StossLuftTime after setStossLuftTime,
            ' not taken from the control.
            writeRegistryValue("Lüftung", "StossLuft", CStr(cLüftung.StossLuftTime), False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class
