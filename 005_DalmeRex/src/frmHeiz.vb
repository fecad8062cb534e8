' Shows the heat-pump plant and its settings, restores every setting from the registry when the
' form loads, and then passes each later change from a switch, spinner or time program on to the
' shared cHeizung object. Each change is also written back under the same registry value name it
' is read from at load, so the next start restores it. Four Windows Forms timers delay switching
' the heat-pump actuators on and set the minimum cycle gap. Any exception inside a handler is
' passed to storeException and goes no further, so one bad value does not stop the rest of a
' handler's caller.
Partial Friend Class frmHeiz
    ' Fuer Tooltips
    Dim ttp As ToolTip

    ''' <summary>
    ''' The three heating time-program selectors. Their list position is the program number passed
    ''' to cHeizung.setTimeProgHeiz and used in the registry value name TimeProgList0 to
    ''' TimeProgList2.
    ''' </summary>
    Friend rb_TimeProgHeiz As New List(Of RadioButton) From {}
    ''' <summary>
    ''' The four tab-like buttons that pick which settings panel is shown. Position i in this list
    ''' matches position i in PanelHeizSettings.
    ''' </summary>
    Friend rb_HeizSettings As New List(Of csRadioButton) From {}
    ''' <summary>
    ''' The settings panels, stacked in one place by Form_Load so that only the one whose index was
    ''' clicked is visible.
    ''' </summary>
    Private PanelHeizSettings As New List(Of Panel) From {}

    ''' <summary>
    ''' Ticks every 500000 ms (500 s) until it is stopped, and each tick re-evaluates the electric
    ''' heating element. csUpDown_HeizStabTakt_Changed resets the interval to minutes × 60000 + 1.
    ''' </summary>
    Friend WithEvents m_TimerHeizStabSetOn As Timer = New Timer With {.Interval = 500000}
    ''' <summary>
    ''' The minimum gap between two heating starts: 600000 ms (10 min) at first, then HeizTakt
    ''' minutes × 60000 + 1. For example, 30 gives 1800001 ms. Its Tick handler only stops it, so it
    ''' acts as a one-shot.
    ''' </summary>
    Friend WithEvents m_TimerHeizTaktDelay As Timer = New Timer With {.Interval = 600000}
    ''' <summary>
    ''' One-shot delay before heat pump WP1 is switched on. Its Tick handler stops it and then
    ''' restarts the cycle-gap timer.
    ''' </summary>
    Friend WithEvents m_TimerHeizungSetOn As Timer = New Timer With {.Interval = 500000}
    ''' <summary>
    ''' One-shot delay before heat pump WP2 (hot water) is switched on. Unlike the heating timer, it
    ''' does not restart the cycle-gap timer.
    ''' </summary>
    Friend WithEvents m_TimerWasserSetOn As Timer = New Timer With {.Interval = 500000}

    Public Sub New()

        ' The designer controls must exist before they can be put into the lists. So
        ' InitializeComponent runs first, and the lists are filled only afterwards.
        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            rb_TimeProgHeiz.AddRange(New RadioButton() {rb_TimeProgHeiz0, rb_TimeProgHeiz1, rb_TimeProgHeiz2})
            ' Each selector's CheckedChanged goes to one shared handler, which is also given the
            ' loop index.
            For i As Integer = 0 To rb_TimeProgHeiz.Count - 1
                AddHandler rb_TimeProgHeiz(i).CheckedChanged, Sub(sender, e) rb_TimeProgHeiz_CheckedChanged(sender, e, i)
            Next
            ' Order matters here: button i in this list is paired with PanelHeizSettings(i) in the
            ' click handler and in the resize layout.
            rb_HeizSettings.AddRange(New csRadioButton() {rb_HeizSettings0, rb_HeizSettings1, rb_HeizSettings2, rb_HeizSettings3})
            ' Click, not CheckedChanged, is wired here, so only user clicks switch panels and
            ' store the choice.
            For i As Integer = 0 To rb_HeizSettings.Count - 1
                AddHandler rb_HeizSettings(i).Click, Sub(sender, e) rb_HeizSettings_Click(sender, e, i)
            Next

            ' Panel order must match the button order above, because the click handler shows the
            ' panel whose index equals the button index.
            PanelHeizSettings.AddRange(New Panel() {PanelHeizSettings0, PanelHeizSettings1, PanelHeizSettings2, PanelHeizSettings3})
        Catch ex As Exception
            ' A failure here leaves the lists partly filled. Later handlers loop over whatever
            ' entries they hold.
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Assigns the embedded resource pictures to the plant diagram, the spinner icons and the panel
    ''' buttons. Form_Load calls it before the settings are read.
    ''' </summary>
    Private Sub loadImages()
        Try
            ' lade Main-Form Image
            Img_MainHeizung.BackgroundImage = My.Resources.Resources.MainHeizForm

            ' lade Heizungs-Elemente
            Img_SolePumpe.Image = My.Resources.Resources.SolePumpe
            ' Img_Heizung and Img_BrauchWasser stand for the two heat-pump functions WP1 and WP2.
            ' flashAktorIcon and the click handlers use the same pairing.
            Img_Heizung.Image = My.Resources.Resources.Heizung1
            Img_HeizPumpe.Image = My.Resources.Resources.Heizpumpe
            Img_BrauchWasser.Image = My.Resources.Resources.Heizung2
            Img_LadePumpe.Image = My.Resources.Resources.LadePumpe
            Img_Zirkulation.Image = My.Resources.Resources.ZirkulationEin
            Img_Error.BackgroundImage = My.Resources.Resources.Achtung

            ' Each spinner shows its own icon. setToolTips attaches the texts to these icon boxes
            ' (ImagePicBox), not to the value fields.
            csUpDown_TempSollTag.Image = My.Resources.Resources.TempInnenTag
            csUpDown_TempSollNacht.Image = My.Resources.Resources.TempInnenNacht
            csUpDown_TempMaxHeizVorlauf.Image = My.Resources.Resources.HeizGrenz
            csUpDown_TempGrenzAussen.Image = My.Resources.Resources.TempGrenzAussen
            csUpDown_TempSollBrauchWasserTag.Image = My.Resources.Resources.TempBrauchWasserTag
            csUpDown_TempSollBrauchWasserNacht.Image = My.Resources.Resources.TempBrauchWasserNacht
            csUpDown_WasserDelta.Image = My.Resources.Resources.BrauchWasserDelta
            csUpDown_HeizStabTakt.Image = My.Resources.Resources.HeizStabTakt
            csUpDown_HeizStabGrenzTemp.Image = My.Resources.Resources.HeizStabGrenzTemp
            csUpDown_SonneAIFaktor.Image = My.Resources.Resources.SonneAIFaktor
            csUpDown_TempAIFaktor.Image = My.Resources.Resources.TempAIFaktor
            csUpDown_VorhersageAIFaktor.Image = My.Resources.Resources.WetterAIFaktor
            csUpDown_HeizTakt.Image = My.Resources.Resources.HeizungTakt


            ' These buttons are csRadioButton controls and take BackImage, not Image.
            rb_HeizSettings0.BackImage = My.Resources.Resources.TimerHeizung
            rb_HeizSettings1.BackImage = My.Resources.Resources.TimerBrauchwasser
            rb_HeizSettings2.BackImage = My.Resources.Resources.TimerZirkulation
            rb_HeizSettings3.BackImage = My.Resources.Resources.Settings

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Makes the diagram icon of an actuator flash, picked by the actuator's Funktion. It returns
    ''' False only when ref or ref.Aktor is Nothing, or when ref.Source converts to Nothing.
    ''' </summary>
    Friend Function flashAktorIcon(ByVal ref As clReferenzObject) As Boolean
        Try
            ' Only ref.Aktor is tested for Nothing here, but the actuator itself is taken from
            ' ref.Source on the next line.
            If ref Is Nothing OrElse ref.Aktor Is Nothing Then Return False
            ' If Source holds another type, CType throws. The Catch below logs it, and the
            ' function still reaches Return True.
            Dim cAkt As clDalmeRex_Aktor = CType(ref.Source, clDalmeRex_Aktor)
            If cAkt Is Nothing Then Return False

            ' Each Funktion value maps to exactly one icon. Functions not listed here flash
            ' nothing but still return True.
            Select Case cAkt.Funktion
                Case eAktorFunktion.SolePump
                    Img_SolePumpe.flash(10, 100)
                Case eAktorFunktion.LoadPump
                    Img_LadePumpe.flash(10, 100)
                Case eAktorFunktion.HeatingPump
                    Img_HeizPumpe.flash(10, 100)
                Case eAktorFunktion.WP1
                    Img_Heizung.flash(10, 100)
                Case eAktorFunktion.WP2
                    Img_BrauchWasser.flash(10, 100)
                Case eAktorFunktion.CirculationPump
                    Img_Zirkulation.flash(10, 100)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' Reached both after a successful flash and after a logged exception.
        Return True
    End Function

    ''' <summary>
    ''' Startup order: register the form globally, load the pictures, apply the shared form
    ''' settings, stack the panels, select the first panel button, then push every stored setting
    ''' into cHeizung. Missing registry values fall back to the defaults given in the calls, for
    ''' example 20 for TempSollTag and 18 for TempSollNacht.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Publishes this instance in public_frmHeizung before anything else, so code outside
            ' the form can reach it.
            public_frmHeizung = Me
            Call loadImages()
            Call setFormGlobals(Me)

            PanelHeizSettings0.BringToFront()

            ' Panels 1 to 3 are moved onto the form itself and placed at panel 0's position, so
            ' all four panels share one area. The click handler then chooses which of them is
            ' visible.
            For i As Integer = 1 To PanelHeizSettings.Count - 1
                PanelHeizSettings(i).Parent = Me
                PanelHeizSettings(i).Location = PanelHeizSettings(0).Location
                PanelHeizSettings(i).Visible = True
            Next


            ' Marks the first button (heating timer) as selected.
            rb_HeizSettings0.Value = True

            ' jetzt die Settings lesen
            cHeizung.setHeizungOnOff(readRegistryValue(Of Boolean)("Heizung", "HeizungOnOff", True))
            ' The value name BrauchwasserOnOff must match the one the switch handler writes, or
            ' the stored state would not come back.
            cHeizung.setBrauchWasserOnOff(readRegistryValue(Of Boolean)("Heizung", "BrauchwasserOnOff", True))
            cHeizung.setTempGrenzAussen(readRegistryValue(Of Integer)("Heizung", "TempGrenzAussen", 15))
            cHeizung.setTempMaxHeizVorlauf(readRegistryValue(Of Integer)("Heizung", "HeizVorlauf", 40))
            cHeizung.setTempSollNacht(readRegistryValue(Of Single)("Heizung", "TempSollNacht", 18))
            cHeizung.setTempSollTag(readRegistryValue(Of Single)("Heizung", "TempSollTag", 20))
            cHeizung.setTempSollBrauchWasserNacht(readRegistryValue(Of Integer)("Heizung", "BrauchwasserNacht", 52))
            cHeizung.setTempSollBrauchWasserTag(readRegistryValue(Of Integer)("Heizung", "BrauchwasserTag", 57))
            cHeizung.setZirkOnOff(readRegistryValue(Of Boolean)("Heizung", "ZirkulationOnOff", True))

            ' These settings are plain property assignments, while the ones above go through set…
            ' methods of cHeizung.
            cHeizung.WasserDelta = readRegistryValue(Of Integer)("Heizung", "BrauchWasserDelta", 5)
            cHeizung.HeizTakt = readRegistryValue(Of Integer)("Heizung", "HeizTakt", 30)
            cHeizung.TempAIFaktor = readRegistryValue(Of Integer)("Heizung", "TempAIFaktor", 5)
            cHeizung.SonneAIFaktor = readRegistryValue(Of Integer)("Heizung", "SonneAIFaktor", 5)
            cHeizung.VorhersageAIFaktor = readRegistryValue(Of Integer)("Heizung", "VorhersageAIFaktor", 5)
            ' The default is negative: -15 is the outdoor temperature the electric element's
            ' threshold falls back to when nothing is stored.
            cHeizung.HeizStabGrenzTemp = readRegistryValue(Of Integer)("Heizung", "HeizStabGrenz", -15)
            cHeizung.HeizStabTakt = readRegistryValue(Of Integer)("Heizung", "HeizStabTakt", 30)

            ' Reads the three heating time programs, TimeProgList0 to TimeProgList2 from
            ' Heizung\Heizung, into slots 0 to 2. The third argument is True here but False when a
            ' program is edited by the user later.
            For i = 0 To 2
                cHeizung.setHeizTimeProgs(i, readRegTimeProg("Heizung\Heizung", "TimeProgList" & i.ToString()), True)
            Next

            ' The active heating program is selected only after all three lists are loaded, so the
            ' selection points to a filled slot. Default is program 0.
            cHeizung.setTimeProgHeiz(readRegistryValue(Of Integer)("Heizung\Heizung", "TimeProgHeiz", 0))

            ' Hot water and circulation each have one time-program list, under their own subkeys.
            cHeizung.setBrauchWasserTimeProgs(readRegTimeProg("Heizung\BrauchWasser", "TimeProgList"), True)

            cHeizung.setZirkTimeProgs(readRegTimeProg("Heizung\Zirkulation", "TimeProgList"), True)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the form in two. The left half holds TableLayoutPanel1 (width / 2 − 16), and the
    ''' settings panels fill the right side. For example, a width of 1000 gives a table width of
    ''' 484. The panels then start 6 px right of it and end 8 px before the form's edge.
    ''' </summary>
    Private Sub frmHeiz_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' Layout is skipped while SystemBoot is set.
            If SystemBoot Then Exit Sub

            ' centern der Time-Progs
            TableLayoutPanel1.Width = CInt(Me.Width / 2) - 16

            ' time-Progs groesse anpassen
            For i As Integer = 0 To PanelHeizSettings.Count - 1
                PanelHeizSettings(i).Left = TableLayoutPanel1.Right + 6
                PanelHeizSettings(i).Width = Me.Width - PanelHeizSettings(i).Left - 8
            Next

            ' die Buttons verteilen
            For i As Integer = 0 To rb_HeizSettings.Count - 1
                ' The panel buttons are spaced 72 px apart, starting at panel 0's left edge. For
                ' example, button 3 sits 216 px to the right of it.
                rb_HeizSettings(i).Left = PanelHeizSettings(0).Left + i * 72
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows only the panel whose index matches the clicked button and hides all the others. The
    ''' chosen index is then stored as HeizSettings. An index of −1 changes nothing.
    ''' </summary>
    Private Sub rb_HeizSettings_Click(sender As Object, e As EventArgs, ByVal index As Integer)
        Try
            Dim cRadioButton As csRadioButton = sender
            If index = -1 Then Exit Sub

            ' Panels merken
            For i As Integer = 0 To PanelHeizSettings.Count - 1
                PanelHeizSettings(i).Visible = (i = index)
            Next
            writeRegistryValue("Heizung\Heizung", "HeizSettings", index.ToString(), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the checked selector the active heating program in cHeizung. It colours that selector
    ''' red and the rest black, then stores the program number as TimeProgHeiz.
    ''' </summary>
    Friend Sub rb_TimeProgHeiz_CheckedChanged(sender As Object, e As EventArgs, ByVal index As Integer)
        Try
            Dim cRadioButton As RadioButton = sender
            ' A change of selection raises CheckedChanged twice, once on the button losing the
            ' check and once on the one gaining it. Only the second call gets past this test.
            If Not cRadioButton.Checked Then Exit Sub

            ' The program number is found by scanning for the checked button. The index argument
            ' passed to this handler is not used for it.
            For i As Integer = 0 To rb_TimeProgHeiz.Count - 1
                If Not IsNothing(rb_TimeProgHeiz(i)) Then
                    If rb_TimeProgHeiz(i).Checked Then
                        cHeizung.setTimeProgHeiz(i)
                    End If
                    rb_TimeProgHeiz(i).ForeColor = If(rb_TimeProgHeiz(i).Checked, Color.Red, Color.Black)
                End If
            Next
            ' What is stored is cHeizung.TimeProgHeiz as cHeizung holds it after setTimeProgHeiz,
            ' not the loop index.
            writeRegistryValue("Heizung\Heizung", "TimeProgHeiz", cHeizung.TimeProgHeiz, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Friend Sub setToolTips(ByVal state As Boolean)
        Try
            ' A new ToolTip is created on every call, whatever the state; the previous one is
            ' cleared and released first, so its tips stop showing. It waits 500 ms before
            ' showing and stays visible for 10 s.
            If ttp IsNot Nothing Then ttp.RemoveAll() : ttp.Dispose()
            ttp = New ToolTip With {
                    .AutomaticDelay = 500,
                    .AutoPopDelay = 10000,
                    .InitialDelay = 500,
                    .IsBalloon = False,
                    .ShowAlways = False,
                    .ReshowDelay = 500,
                    .ToolTipIcon = ToolTipIcon.None
                    }
            ' With state True, the texts are attached to the spinner icon boxes and to the plant
            ' diagram icons. With False, the new ToolTip is left with no texts.
            If state Then
                ttp.SetToolTip(csUpDown_TempSollTag.ImagePicBox, "Raum Soll-Temperatur Tagbetrieb")
                ttp.SetToolTip(csUpDown_TempSollNacht.ImagePicBox, "Raum Soll-Temperatur Nachtbetrieb")
                ttp.SetToolTip(csUpDown_TempMaxHeizVorlauf.ImagePicBox, "maximale Vorlauftemperatur")
                ttp.SetToolTip(csUpDown_TempGrenzAussen.ImagePicBox, "Aussentemperatur die überschritten" & vbNewLine & "sein muss, damit geheitzt wird")
                ttp.SetToolTip(csUpDown_TempSollBrauchWasserTag.ImagePicBox, "Brauchwasser Soll-Temperatur Tagbetrieb")
                ttp.SetToolTip(csUpDown_TempSollBrauchWasserNacht.ImagePicBox, "Brauchwasser Soll-Temperatur Nachtbetrieb")
                ttp.SetToolTip(csUpDown_HeizTakt.ImagePicBox, "minimale Taktzeit Heizsystem")
                ttp.SetToolTip(csUpDown_TempAIFaktor.ImagePicBox, "Einfluss Aussentemperatur auf Heizsystem")
                ttp.SetToolTip(csUpDown_SonneAIFaktor.ImagePicBox, "Einfluss Sonne auf Heizsystem")
                ttp.SetToolTip(csUpDown_VorhersageAIFaktor.ImagePicBox, "Einfluss Wettervorhersage auf Heizsystem")
                ttp.SetToolTip(csUpDown_HeizStabGrenzTemp.ImagePicBox, "Aussen-Temperatur die unterschritten werden" & vbNewLine & "muss, damit elektr. Zusatz-Heizelement aktiviert wird")
                ttp.SetToolTip(csUpDown_HeizStabTakt.ImagePicBox, "minimale Taktzeit elektr. Zusatz-Heizelement")
                ttp.SetToolTip(csUpDown_WasserDelta.ImagePicBox, "Hysterese Brauchwasser")
                ttp.SetToolTip(Img_SolePumpe, "Solepumpe")
                ttp.SetToolTip(Img_Heizung, "Heizung")
                ttp.SetToolTip(Img_HeizPumpe, "Umwälzpumpe")
                ttp.SetToolTip(Img_BrauchWasser, "Brauchwasser")
                ttp.SetToolTip(Img_LadePumpe, "LadePumpe")
                ttp.SetToolTip(Img_Zirkulation, "Zirkulationspumpe")
            Else
                If Not ttp Is Nothing Then
                    ttp.RemoveAll()
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking a diagram icon asks the matching actuator for feedback through getFeedBack. If
    ''' getAktor returns Nothing for that function, the click does nothing. The five handlers below
    ''' follow the same pattern for their own functions.
    ''' </summary>
    Private Sub Img_SolePumpe_Click(sender As Object, e As EventArgs) Handles Img_SolePumpe.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.SolePump)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The heating icon belongs to function WP1.
    ''' </summary>
    Private Sub Img_Heizung_Click(sender As Object, e As EventArgs) Handles Img_Heizung.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.WP1)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Img_HeizPumpe_Click(sender As Object, e As EventArgs) Handles Img_HeizPumpe.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.HeatingPump)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The hot-water icon belongs to function WP2.
    ''' </summary>
    Private Sub Img_BrauchWasser_Click(sender As Object, e As EventArgs) Handles Img_BrauchWasser.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.WP2)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Img_LadePumpe_Click(sender As Object, e As EventArgs) Handles Img_LadePumpe.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.LoadPump)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Img_Zirkulation_Click(sender As Object, e As EventArgs) Handles Img_Zirkulation.Click
        Try
            Dim cAktor = getAktor(eAktorFunktion.CirculationPump)
            If Not cAktor Is Nothing Then cAktor.getFeedBack()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the heating switch to cHeizung. Then it enables or disables the heating controls from
    ''' cHeizung.HeizungOnOff as read back, not from the switch value. After that it re-evaluates
    ''' heating and stores the state.
    ''' </summary>
    Private Sub csOnOff_Heizung_Change(sender As Object, e As EventArgs) Handles csOnOff_Heizung.Change
        Try
            cHeizung.setHeizungOnOff(csOnOff_Heizung.Value)

            csTimeProgHeiz.Enabled = cHeizung.HeizungOnOff
            csUpDown_TempSollNacht.Enabled = cHeizung.HeizungOnOff
            csUpDown_TempSollTag.Enabled = cHeizung.HeizungOnOff
            csUpDown_TempMaxHeizVorlauf.Enabled = cHeizung.HeizungOnOff
            csUpDown_TempGrenzAussen.Enabled = cHeizung.HeizungOnOff
            For i As Integer = 0 To rb_TimeProgHeiz.Count - 1
                rb_TimeProgHeiz(i).Enabled = cHeizung.HeizungOnOff
            Next

            ' Re-evaluation runs after cHeizung holds the new state, so calc_HeizungOnOff sees the
            ' updated switch.
            calc_HeizungOnOff()
            writeRegistryValue("Heizung", "HeizungOnOff", cHeizung.HeizungOnOff, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same order as the heating switch: update cHeizung, enable or disable the hot-water controls
    ''' from its state, re-evaluate, then persist.
    ''' </summary>
    Private Sub csOnOff_BrauchWasser_Change(sender As Object, e As EventArgs) Handles csOnOff_BrauchWasser.Change
        Try
            cHeizung.setBrauchWasserOnOff(csOnOff_BrauchWasser.Value)

            csTimeProgBrauchWasser.Enabled = cHeizung.BrauchWasserOnOff
            csUpDown_TempSollBrauchWasserNacht.Enabled = cHeizung.BrauchWasserOnOff
            csUpDown_TempSollBrauchWasserTag.Enabled = cHeizung.BrauchWasserOnOff

            calc_BrauchWasserOnOff()
            ' The same value name as read at load and written by writeRegHeizung.
            writeRegistryValue("Heizung", "BrauchwasserOnOff", cHeizung.BrauchWasserOnOff, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two switches, the time program's Enabled comes straight from the switch
    ''' value. The stored value, however, is cHeizung.ZirkOnOff.
    ''' </summary>
    Private Sub csOnOff_Zirk_Change(sender As Object, e As EventArgs) Handles csOnOff_Zirk.Change
        Try
            cHeizung.setZirkOnOff(csOnOff_Zirk.Value)

            csTimeProgZirk.Enabled = csOnOff_Zirk.Value

            calc_ZirkOnOff()
            writeRegistryValue("Heizung", "ZirkulationOnOff", cHeizung.ZirkOnOff, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The time-program editor shows whichever heating program is active. An edit is therefore
    ''' written into that slot in cHeizung and under the matching name. For example, with program 2
    ''' active it goes to TimeProgList2, which Form_Load reads back into slot 2.
    ''' </summary>
    Private Sub csTimeProgHeiz_SettingsChanged() Handles csTimeProgHeiz.SettingsChanged
        Try
            cHeizung.setHeizTimeProgs(cHeizung.TimeProgHeiz, csTimeProgHeiz.TimeProgs, False)

            ' Lets cHeizung react to the changed room schedule after the new list has been stored.
            cHeizung.RaumTimeProgChanged()
            writeRegistryValue("Heizung\Heizung", "TimeProgList" & cHeizung.TimeProgHeiz.ToString(), csTimeProgHeiz.getTimeProgsAsString(), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When the hot-water schedule moves between day and night, hot water is re-evaluated at once.
    ''' This handler has no Try, so an exception from calc_BrauchWasserOnOff is not caught here.
    ''' </summary>
    Private Sub csTimeProgBrauchWasser_DayTimeChanged(sender As Object, DayTime As Boolean) Handles csTimeProgBrauchWasser.DayTimeChanged
        calc_BrauchWasserOnOff()
    End Sub
    ''' <summary>
    ''' Stores the edited hot-water schedule in cHeizung and then in its single registry value.
    ''' </summary>
    Private Sub csTimeProgBrauchWasser_SettingsChanged() Handles csTimeProgBrauchWasser.SettingsChanged
        Try
            cHeizung.setBrauchWasserTimeProgs(csTimeProgBrauchWasser.TimeProgs, False)

            writeRegistryValue("Heizung\BrauchWasser", "TimeProgList", csTimeProgBrauchWasser.getTimeProgsAsString(), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When the circulation schedule moves between day and night, circulation is re-evaluated.
    ''' </summary>
    Private Sub csTimeProgZirk_DayTimeChanged(sender As Object, DayTime As Boolean) Handles csTimeProgZirk.DayTimeChanged
        Try
            calc_ZirkOnOff()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csTimeProgZirk_SettingsChanged() Handles csTimeProgZirk.SettingsChanged
        Try
            cHeizung.setZirkTimeProgs(csTimeProgZirk.TimeProgs, False)
            writeRegistryValue("Heizung\Zirkulation", "TimeProgList", csTimeProgZirk.getTimeProgsAsString(), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Besides storing the new value, this sets the cycle-gap timer to minutes × 60000 + 1 ms. The
    ''' +1 keeps the interval at least 1 when the value is 0, because Timer.Interval rejects values
    ''' below 1. The new interval applies to the next start of that timer.
    ''' </summary>
    Private Sub csUpDown_HeizTakt_Changed(sender As Object, e As EventArgs) Handles csUpDown_HeizTakt.Changed
        Try
            cHeizung.HeizTakt = CInt(csUpDown_HeizTakt.Value)
            m_TimerHeizTaktDelay.Interval = CInt(csUpDown_HeizTakt.Value * 60000 + 1)
            writeRegistryValue("Heizung", "HeizTakt", csUpDown_HeizTakt.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The weighting factors are stored as Integer in cHeizung. The spinner's value is written to
    ''' the registry as it stands.
    ''' </summary>
    Private Sub csUpDown_SonneAIFaktor_Changed(sender As Object, e As EventArgs) Handles csUpDown_SonneAIFaktor.Changed
        Try
            cHeizung.SonneAIFaktor = CInt(csUpDown_SonneAIFaktor.Value)
            writeRegistryValue("Heizung", "SonneAIFaktor", csUpDown_SonneAIFaktor.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub csUpDown_TempAIFaktor_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempAIFaktor.Changed
        Try
            cHeizung.TempAIFaktor = CInt(csUpDown_TempAIFaktor.Value)
            writeRegistryValue("Heizung", "TempAIFaktor", csUpDown_TempAIFaktor.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The threshold setters below may change the value they receive, so the registry gets the
    ''' value cHeizung now holds, not the spinner value.
    ''' </summary>
    Private Sub csUpDown_TempGrenzAussen_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempGrenzAussen.Changed
        Try
            cHeizung.setTempGrenzAussen(csUpDown_TempGrenzAussen.Value)
            writeRegistryValue("Heizung", "TempGrenzAussen", cHeizung.TempGrenzAussen, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_TempSollNacht_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempSollNacht.Changed
        Try
            cHeizung.setTempSollNacht(csUpDown_TempSollNacht.Value)
            writeRegistryValue("Heizung", "TempSollNacht", cHeizung.TempSollNacht, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_TempSollTag_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempSollTag.Changed
        Try
            cHeizung.setTempSollTag(csUpDown_TempSollTag.Value)
            writeRegistryValue("Heizung", "TempSollTag", cHeizung.TempSollTag, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_TempSollBrauchWasserNacht_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempSollBrauchWasserNacht.Changed
        Try
            cHeizung.setTempSollBrauchWasserNacht(csUpDown_TempSollBrauchWasserNacht.Value)
            writeRegistryValue("Heizung", "BrauchwasserNacht", cHeizung.TempSollBrauchWasserNacht, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_TempSollBrauchWasserTag_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempSollBrauchWasserTag.Changed
        Try
            cHeizung.setTempSollBrauchWasserTag(csUpDown_TempSollBrauchWasserTag.Value)
            writeRegistryValue("Heizung", "BrauchwasserTag", cHeizung.TempSollBrauchWasserTag, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub csUpDown_VorhersageAIFaktor_Changed(sender As Object, e As EventArgs) Handles csUpDown_VorhersageAIFaktor.Changed
        Try
            cHeizung.VorhersageAIFaktor = CInt(csUpDown_VorhersageAIFaktor.Value)
            writeRegistryValue("Heizung", "VorhersageAIFaktor", csUpDown_VorhersageAIFaktor.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The hot-water hysteresis, read back at load as BrauchWasserDelta with a default of 5.
    ''' </summary>
    Private Sub csUpDown_WasserDelta_Changed(sender As Object, e As EventArgs) Handles csUpDown_WasserDelta.Changed
        Try
            cHeizung.WasserDelta = CInt(csUpDown_WasserDelta.Value)
            writeRegistryValue("Heizung", "BrauchWasserDelta", csUpDown_WasserDelta.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saved as HeizStabGrenz, the name Form_Load reads back into HeizStabGrenzTemp.
    ''' </summary>
    Private Sub csUpDown_HeizStabGrenzTemp_Changed(sender As Object, e As EventArgs) Handles csUpDown_HeizStabGrenzTemp.Changed
        Try
            cHeizung.HeizStabGrenzTemp = CInt(csUpDown_HeizStabGrenzTemp.Value)
            writeRegistryValue("Heizung", "HeizStabGrenz", csUpDown_HeizStabGrenzTemp.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Also sets the element timer's repeat interval to minutes × 60000 + 1 ms. For example, 30
    ''' gives 1800001 ms between re-evaluations.
    ''' </summary>
    Private Sub csUpDown_HeizStabTakt_Changed(sender As Object, e As EventArgs) Handles csUpDown_HeizStabTakt.Changed
        Try
            cHeizung.HeizStabTakt = CInt(csUpDown_HeizStabTakt.Value)
            m_TimerHeizStabSetOn.Interval = CInt(csUpDown_HeizStabTakt.Value * 60000 + 1)
            writeRegistryValue("Heizung", "HeizStabTakt", csUpDown_HeizStabTakt.Value, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Saved under the value name HeizVorlauf.
    ''' </summary>
    Private Sub csUpDown_TempMaxHeizVorlauf_Changed(sender As Object, e As EventArgs) Handles csUpDown_TempMaxHeizVorlauf.Changed
        Try
            cHeizung.setTempMaxHeizVorlauf(csUpDown_TempMaxHeizVorlauf.Value)
            writeRegistryValue("Heizung", "HeizVorlauf", cHeizung.TempMaxHeizVorlauf, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ' Ab hier Utility-Funktionen

    'Timer verzögerter HeizungStart, übernimmt delay zwischen 2 heizstarts
    Private Sub m_TimerHeizStabSetOn_Tick(sender As Object, e As EventArgs) Handles m_TimerHeizStabSetOn.Tick
        ' The timer is not stopped here, so the element is re-evaluated on every interval for as
        ' long as the timer runs.
        calc_HeizStabOnOff()
    End Sub

    Private Sub m_TimerHeizTaktDelay_Tick(sender As Object, e As EventArgs) Handles m_TimerHeizTaktDelay.Tick
        ' Stopping is all this tick does. The timer marks the cycle gap only by running until it
        ' has elapsed once.
        m_TimerHeizTaktDelay.Stop()
    End Sub

    'Timer verzögerter HeizungStart, übernimmt delay zwischen 2 heizstarts
    Private Sub m_TimerHeizungSetOn_Tick(sender As Object, e As EventArgs) Handles m_TimerHeizungSetOn.Tick
        Try
            ' Stops itself first so the switch-on happens once. It restarts the cycle-gap timer
            ' before WP1 is set on, so the next start is measured from this one.
            m_TimerHeizungSetOn.Stop()
            m_TimerHeizTaktDelay.ReStart()
            Dim cAktor = getAktor(eAktorFunktion.WP1)
            If Not cAktor Is Nothing Then cAktor.setValue(True)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    'Timer verzögerter WasserStart, übernimmt delay zwischen 2 heizstarts
    Private Sub m_TimerWasserSetOn_Tick(sender As Object, e As EventArgs) Handles m_TimerWasserSetOn.Tick
        Try
            ' One-shot: stops itself, then switches WP2 on if that actuator exists. It does not
            ' touch the cycle-gap timer.
            m_TimerWasserSetOn.Stop()
            Dim cAktor = getAktor(eAktorFunktion.WP2)
            If Not cAktor Is Nothing Then cAktor.setValue(True)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

End Class
