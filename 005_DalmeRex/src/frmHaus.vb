' Drives the house view: a floor plan with floor buttons, a row of nine settings buttons, and nine
' settings panels that share one frame beside the plan. The constructor puts the buttons into two
' ordered lists and gives each Click handler the button's list index. It also creates the panels
' hidden. Load then sets images, registry-backed master flags and initial panel data. A settings
' click shows the panel whose index matches, and every editor selection passes through
' csHausEditor_SelectedObjectChanged. That handler resets all panels and then gives the chosen
' room, window or light parameters to the panels that use them. Other editor events go to shared
' globals, the sun viewer and async controller calls, and most handlers pass exceptions to
' storeException.
Option Strict Off
Option Explicit On
Imports DalmeRex.modTools
Imports DalmeRex.modPublic

Friend Class frmHaus

    ''' <summary>
    ''' The one ToolTip used for the help texts and for the disabled-button message. Each
    ''' setToolTips call builds a new one.
    ''' </summary>
    Private ttp As ToolTip

    ''' <summary>
    ''' Floor buttons in the order OG, EG, UG. A button's list position is the floor number given to
    ''' the editor on click. The setFocused methods also use par.Etage as the index into this list,
    ''' so the order must match the editor's floor numbering.
    ''' </summary>
    Friend rb_HausEtage As List(Of csRadioButton) = New List(Of csRadioButton)
    ''' <summary>
    ''' Nine settings buttons. A button's position is the index that rb_HausSettings_Click maps to a
    ''' panel, with 0 for the master panel and 8 for the editor. The same positions choose images in
    ''' loadImages, tips in setToolTips and spacing in Resize, so reordering the list changes all of
    ''' these together.
    ''' </summary>
    Friend rb_HausSettings As List(Of csRadioButton) = New List(Of csRadioButton)

    ''' <summary>
    ''' Panels created in the constructor and parented to the form. They stay hidden until a
    ''' settings click selects their index.
    ''' </summary>
    Friend WithEvents csHausSonne As csHausSonne
    Friend WithEvents csHausDämmerung As csHausDämmerung
    Friend WithEvents csHausFenster As csHausFenster
    Friend WithEvents csHausSimulator As csHausSimulator


    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Try
            ' The array order fixes the floor index each button passes to rb_HausEtage_Click: OG
            ' is 0, EG is 1 and UG is 2.
            rb_HausEtage.AddRange(New csRadioButton() {rb_HausEtageOG, rb_HausEtageEG, rb_HausEtageUG})
            For ii = 0 To rb_HausEtage.Count - 1
                ' Each handler keeps its own index; the loop variable itself ends at Count.
                Dim idx As Integer = ii
                AddHandler rb_HausEtage(ii).Click, Sub(sender, e) rb_HausEtage_Click(sender, e, idx)
            Next
            ' The array order fixes the panel index, from hand (0) through timer, sun, dusk,
            ' wind/ice, light, window and simulator to settings (8).
            rb_HausSettings.AddRange(New csRadioButton() {rb_HausSettingsHand, rb_HausSettingsTimer, rb_HausSettingsSun, rb_HausSettingsDusk, rb_HausSettingsWindIce, rb_HausSettingsLight, rb_HausSettingsWindow, rb_HausSettingsSimulator, rb_HausSettingsSettings})
            For ii = 0 To rb_HausSettings.Count - 1
                Dim idx As Integer = ii
                ' Both handlers get the same captured index. The disabled-click message can then
                ' tell the last button from the others.
                AddHandler rb_HausSettings(ii).Click, Sub(sender, e) rb_HausSettings_Click(sender, e, idx)
                AddHandler rb_HausSettings(ii).DisabledClick, Sub(sender, e) rb_HausSettings_DisableClick(sender, e, idx)
            Next
            ' All panels start hidden. Visibility is decided later by rb_HausSettings_Click
            ' through the button index alone.
            Me.csHausZeit = New csHausZeit With {.Parent = Me, .Visible = False}
            Me.csHausSonne = New csHausSonne With {.Parent = Me, .Visible = False}
            Me.csHausDämmerung = New csHausDämmerung With {.Parent = Me, .Visible = False}
            Me.csHausWindEis = New csHausWindEis With {.Parent = Me, .Visible = False}
            Me.csHausLicht = New csHausLicht With {.Parent = Me, .Visible = False}
            Me.csHausFenster = New csHausFenster With {.Parent = Me, .Visible = False}
            Me.csHausSimulator = New csHausSimulator With {.Parent = Me, .Visible = False}
            Me.csHausEditor = New csGrafikEditor With {.Parent = Me, .Visible = False}
            ' The info box starts 130 px above the bottom of the image panel and 6 px to its
            ' right, the same offsets Resize uses later.
            csHausInfo.Location = New Point(PanelHausImage.Right + 6, PanelHausImage.Bottom - 130)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs after the constructor has filled both button lists, which loadImages indexes directly.
    ''' </summary>
    Private Sub frmHaus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Publishes the form in the shared public_frmHaus before any other setup step runs.
            public_frmHaus = Me
            loadImages()
            setFormGlobals(Me)
            csHausMaster.BringToFront()
            ' The editor gets its picture box before it loads its objects from the registry.
            csHausEditor.setPicBox(Img_Haus)
            csHausEditor.loadObjectsFromReg()
            csHausEditor.showInfoBox = True
            csHausEditor.ShowSonnenEinfallsWinkel = False
            csHausEditor.SingleProgrammMode = False

            ' Selects the OG floor button and the hand settings button as the starting choice.
            rb_HausEtage.First.Value = True
            rb_HausSettings.First.Value = True
            ' Twelve master automation switches are read from the System section of the registry.
            ' Each is stored under a name with the Master prefix and is read with True as the last
            ' argument.
            cMasterAutomatik.Master = readRegistryValue(Of Boolean)("System", "MasterAutomatik", True)
            cMasterAutomatik.DämmerHoch = readRegistryValue(Of Boolean)("System", "MasterDämmerHoch", True)
            cMasterAutomatik.DämmerTief = readRegistryValue(Of Boolean)("System", "MasterDämmerTief", True)
            cMasterAutomatik.EisWind = readRegistryValue(Of Boolean)("System", "MasterEisWind", True)
            cMasterAutomatik.Fenster = readRegistryValue(Of Boolean)("System", "MasterFenster", True)
            cMasterAutomatik.Licht = readRegistryValue(Of Boolean)("System", "MasterLicht", True)
            cMasterAutomatik.SonneHoch = readRegistryValue(Of Boolean)("System", "MasterSonneHoch", True)
            cMasterAutomatik.SonneTief = readRegistryValue(Of Boolean)("System", "MasterSonneTief", True)
            cMasterAutomatik.Zeit = readRegistryValue(Of Boolean)("System", "MasterZeit", True)
            cMasterAutomatik.Macro = readRegistryValue(Of Boolean)("System", "MasterMacro", True)
            cMasterAutomatik.Schaltplan = readRegistryValue(Of Boolean)("System", "MasterSchaltplan", True)
            cMasterAutomatik.Simulator = readRegistryValue(Of Boolean)("System", "MasterSimulator", True)

            ' Parameterless setParameter calls on six panels. csHausEditor_SelectedObjectChanged
            ' makes the same calls before it passes any object-specific data.
            csHausZeit.setParameter()
            csHausSonne.setParameter()
            csHausDämmerung.setParameter()
            csHausWindEis.setParameter()
            csHausFenster.setParameter()
            csHausLicht.setParameter()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub frmHaus_Resize(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Resize
        Try
            ' Layout is skipped while SystemBoot is set. This guard also applies to the
            ' sun-position handler further down.
            If SystemBoot Then Exit Sub
            ' The image panel takes a fixed share of the form width. For example, a 1280 px wide
            ' form gives 1280 × 0.58828125 = 753 px.
            PanelHausImage.Width = Me.Width * 0.58828125
            Dim left As Integer = PanelHausImage.Right + 6
            Dim top As Integer = 130
            ' A shared frame for all panels. It starts 6 px right of the image panel, at the same
            ' top, and ends 8 px short of the form's right edge. Its height leaves room for the
            ' 130 px info box plus a 5 px gap; a 600 px high image panel gives a 465 px frame.
            Dim frame As Rectangle = New Rectangle(left, PanelHausImage.Top, Me.Width - left - 8, PanelHausImage.Height - top - 5)
            For ii = 0 To rb_HausSettings.Count - 1
                ' Buttons are placed 60 px apart from the frame's left edge. With nine buttons the
                ' last one starts at left + 480.
                rb_HausSettings(ii).Left = left + ii * 60
            Next
            csHausMaster.Bounds = frame
            csHausZeit.Bounds = frame
            csHausSonne.Bounds = frame
            csHausDämmerung.Bounds = frame
            csHausWindEis.Bounds = frame
            csHausLicht.Bounds = frame
            csHausFenster.Bounds = frame
            csHausEditor.Bounds = frame
            csHausSimulator.Bounds = frame
            ' The editor alone then gets the full image panel height, so it reaches down over the
            ' info box area.
            csHausEditor.Height = PanelHausImage.Height
            ' The info box fills the bottom 130 px of the image panel's height, to the right of
            ' it, and is as wide as the frame.
            csHausInfo.Bounds = New Rectangle(left, PanelHausImage.Bottom - top, frame.Width, top)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub frmHaus_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The editor field can still be Nothing when the event fires, so it is checked first.
        If Not IsNothing(csHausEditor) Then
            If Me.Visible Then
                ' Layout is suspended while the form is hidden and resumed with an immediate
                ' layout pass when it shows again.
                csHausEditor.ResumeLayout(True)
            Else
                csHausEditor.SuspendLayout()
            End If
        End If
    End Sub


    ''' <summary>
    ''' With state True it fills a new ToolTip with help texts for the panel controls and the
    ''' settings buttons. With False the new ToolTip stays empty, but it still exists for the
    ''' disabled-click message.
    ''' </summary>
    Friend Sub setToolTips(ByVal state As Boolean)
        Try
            ' The editor switches its own tooltips first, before this form's ToolTip is replaced.
            csHausEditor.setToolTips(state)
            ' rb_HausSettings_DisableClick shows its message through this ToolTip, so it has
            ' nothing to use until this method has run. A call on the Nothing instance ends in
            ' storeException. The previous ToolTip is cleared and released before it is replaced,
            ' so its tips stop showing.
            If ttp IsNot Nothing Then ttp.RemoveAll() : ttp.Dispose()
            ttp = New ToolTip
            ' Half a second before a tip appears or reappears, and ten seconds before it hides
            ' again.
            ttp.AutomaticDelay = 500
            ttp.AutoPopDelay = 10000
            ttp.InitialDelay = 500
            ttp.IsBalloon = False
            ttp.ShowAlways = False
            ttp.ReshowDelay = 500
            ttp.ToolTipIcon = ToolTipIcon.None
            ' Panel controls are reached through the panel fields, so this block needs the
            ' constructor to have created every panel. Settings buttons get tips only for indices
            ' 0 to 7.
            If state Then
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerHoch.ImagePicBox, "Helligkeit die morgens überschritten sein" & vbNewLine & "muss, damit Rollladen hoch gefahren wird.")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerTief.ImagePicBox, "Helligkeit die abends unterschritten sein" & vbNewLine & "muss, damit Rollladen tief gefahren wird.")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerZoegerHoch.ImagePicBox, "Verzögerung bis Dämmerung deaktiviert wird")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerZoegerTief.ImagePicBox, "Verzögerung bis Dämmerung aktiviert wird")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerWinkelHoch.ImagePicBox, "Winkel bei aufgehender Sonne")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollDaemmerWinkelTief.ImagePicBox, "Winkel bei untergehender Sonne")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollNachtsLueftenPos.ImagePicBox, "Position auf die nachts bei geöffnetem Fenster" & vbNewLine & "und entsprechender Temperatur gefahren wird")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollNachtsLueftenTempGrenz.ImagePicBox, "Temperatur die überschritten sein muss damit bei" & vbNewLine & "geöffnetem Fenster Behong auf entsprechende Position gefahren wird")
                ttp.SetToolTip(csHausDämmerung.csUpDown_RollNachtsLueftenWinkel.ImagePicBox, "Winkel der nachts bei geöffnetem Fenster und" & vbNewLine & "entsprechender Temperatur eingestellt wird")
                ttp.SetToolTip(csHausDämmerung.csOnOff_Insektenschutz.PicBox, "Bei offenem Fenster und einge-" & vbNewLine & "schaltetem Licht wird Behang zu gefahren")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneHoch.ImagePicBox, "Helligkeit die unterschritten sein muss," & vbNewLine & "damit Sonnenschutz deaktiviert wird.")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneTief.ImagePicBox, "Helligkeit die überschritten sein muss," & vbNewLine & "damit Sonnenschutz aktiviert wird.")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneZoegerHoch.ImagePicBox, "Verzögerung bis Sonnenschutz deaktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneZoegerTief.ImagePicBox, "Verzögerung bis Sonnenschutz aktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonnePosTief.ImagePicBox, "Position bei aktivem Sonnenschutz")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonnePosHoch.ImagePicBox, "Position bei deaktivem Sonnenschutz")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneAzimut.ImagePicBox, "Einfallswinkel der Sonne zum Fenster der erreicht werden muss")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonnenHöhenWinkel.ImagePicBox, "Höhenwinkel der Sonne der erreicht werden muss")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneWinkelHoch.ImagePicBox, "Winkel bei deaktivem Sonnenschutz")
                ttp.SetToolTip(csHausSonne.csUpDown_RollSonneWinkelTief.ImagePicBox, "Winkel bei aktivem Sonnenschutz")
                ttp.SetToolTip(csHausSonne.csUpDown_RollTempGrenzAussenHoch.ImagePicBox, "Aussentemperatur die unterschritten sein" & vbNewLine & "muss damit Sonnenschutz deaktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_RollTempGrenzAussenTief.ImagePicBox, "Aussentemperatur die überschritten sein" & vbNewLine & "muss damit Sonnenschutz aktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_RollTempGrenzInnenHoch.ImagePicBox, "Innentemperatur die unterschritten sein" & vbNewLine & "muss damit Sonnenschutz deaktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_RollTempGrenzInnenTief.ImagePicBox, "Innentemperatur die überschritten sein" & vbNewLine & "muss damit Sonnenschutz aktiviert wird")
                ttp.SetToolTip(csHausSonne.csUpDown_SonneBalanceTime.ImagePicBox, "Zeit die bei jeder Sonnenschutzaktion aufaddiert" & vbNewLine & "wird um ein zu häufiges Takten zu vermeiden")
                ttp.SetToolTip(csHausWindEis.csUpDown_RollEisGrenzEin.ImagePicBox, "Temperatur bei der Frostsperre gesetzt wird")
                ttp.SetToolTip(csHausWindEis.csUpDown_RollEisGrenzAus.ImagePicBox, "Temperatur bei der Frostsperre aufgehoben wird")
                ttp.SetToolTip(csHausWindEis.csUpDown_RollWindGrenz.ImagePicBox, "Windstärke die überschritten sein" & vbNewLine & "muss damit Windsperre einsetzt")
                ttp.SetToolTip(csHausWindEis.csUpDown_RollWindZoegerTief.ImagePicBox, "Verzögerung bis Windsperre wieder freigegeben wird")
                ttp.SetToolTip(csHausWindEis.csOnOff_RollWind.PicBox, "Automatik Wind Ein/Aus")
                ttp.SetToolTip(csHausLicht.csUpDown_LichtAutoCopyLux.ImagePicBox, "Helligkeit die unterschritten sein" & vbNewLine & "muss damit Aktion ausgeführt wird")
                ttp.SetToolTip(csHausLicht.csUpDown_LichtAutoLux.ImagePicBox, "Helligkeit die überschritten sein muss" & vbNewLine & "damit Licht ausgeschaltet wird")
                ttp.SetToolTip(csHausLicht.csUpDown_LichtAutoZeit.ImagePicBox, "Verzögerung bis Licht automatisch ausgeschaltet wird")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoCopy.PicBox, "Aktor kopieren")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoCopyAus.PicBox, "Aktor-Aus kopieren")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoCopyEin.PicBox, "Aktor-Ein kopieren")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoCopyInvers.PicBox, "Schaltaktion invertieren")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoCopyLux.PicBox, "Bedingung Helligkeit")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoLux.PicBox, "Bei Helligkeit ausschalten")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoMaster.PicBox, "alle Lichtfunktionen Ein/Aus")
                ttp.SetToolTip(csHausLicht.csOnOff_LichtAutoZeit.PicBox, "Zeitschaltuhr Ein/Aus")
                ttp.SetToolTip(csHausFenster.csUpDown_FensterAufZT.ImagePicBox, "Verzögerung bis Behang wieder gefahren" & vbNewLine & "wird nachdem das Fenster geschlossen wurde")
                ttp.SetToolTip(csHausFenster.csUpDown_RegenPos.ImagePicBox, "Position auf die bei Regen und" & vbNewLine & "offenem Fenster gefahren wird")
                ttp.SetToolTip(csHausFenster.csUpDown_RegenZT.ImagePicBox, "Verzögerung bis Behang bei Regen" & vbNewLine & "und offenenm Fenster gefahren wird")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterAutomatik.PicBox, "Alle Automatiken Ein/Aus (alle)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterDämmerTief.PicBox, "Automatik Dämmerung morgens Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterDämmerHoch.PicBox, "Automatik Dämmerung abends Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterEisWind.PicBox, "Automatik Eissperre Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterFenster.PicBox, "Automatik Fenster Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterLicht.PicBox, "Automatik Licht Ein/Aus (alle Lichter)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterSonneHoch.PicBox, "Automatik Sonnenschutz Hoch Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterSonneTief.PicBox, "Automatik Sonnenschutz Tief Ein/Aus (alle Fenster)")
                ttp.SetToolTip(csHausMaster.csOnOff_MasterZeit.PicBox, "Zeit-Automatik Ein/Aus (alle Fenster)")
                ttp.SetToolTip(rb_HausSettings(0).PicBox, "Manuelle Bedienung")
                ttp.SetToolTip(rb_HausSettings(1).PicBox, "Zeit-Einstellungen")
                ttp.SetToolTip(rb_HausSettings(2).PicBox, "Sonnenschutz")
                ttp.SetToolTip(rb_HausSettings(3).PicBox, "Dämmerung")
                ttp.SetToolTip(rb_HausSettings(4).PicBox, "Frost/Wind-Sperre")
                ttp.SetToolTip(rb_HausSettings(5).PicBox, "Lichtfunktionen")
                ttp.SetToolTip(rb_HausSettings(6).PicBox, "Fensterfunktionen")
                ttp.SetToolTip(rb_HausSettings(7).PicBox, "Grund-Einstellungen")
            Else
                ' The ToolTip was created a few lines above, so clearing it leaves an object with
                ' no tips.
                If ttp IsNot Nothing Then ttp.RemoveAll()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each image index matches the button order set in the constructor, three floor images and
    ''' nine settings images.
    ''' </summary>
    Private Sub loadImages()
        Try
            rb_HausEtage(0).BackImage = My.Resources.Resources.HausOG
            rb_HausEtage(1).BackImage = My.Resources.Resources.HausEG
            rb_HausEtage(2).BackImage = My.Resources.Resources.HausUG

            rb_HausSettings(0).BackImage = My.Resources.Resources.Hand
            rb_HausSettings(1).BackImage = My.Resources.Resources.Timer
            rb_HausSettings(2).BackImage = My.Resources.Resources.Sonne
            rb_HausSettings(3).BackImage = My.Resources.Resources.Dämmer
            rb_HausSettings(4).BackImage = My.Resources.Resources.WindEis
            rb_HausSettings(5).BackImage = My.Resources.Resources.Licht
            rb_HausSettings(6).BackImage = My.Resources.Resources.Roll
            rb_HausSettings(7).BackImage = My.Resources.Resources.Spion
            rb_HausSettings(8).BackImage = My.Resources.Resources.Settings
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only the info panel is refreshed, with its parameterless setParameter; the editor's own
    ''' selection is left as it is.
    ''' </summary>
    Friend Sub clearSelection()
        csHausInfo.setParameter()
    End Sub


    ''' <summary>
    ''' etage is the list index captured when the handler was attached. The -1 check returns before
    ''' any change.
    ''' </summary>
    Private Sub rb_HausEtage_Click(sender As Object, ByVal e As EventArgs, etage As Integer)
        Try
            If etage = -1 Then Exit Sub
            ' The editor's floor is set first. Master and info panels then read the value back
            ' from the editor, so all three show the same floor.
            csHausEditor.Etage = etage
            csHausMaster.setEtage(csHausEditor.Etage)
            csHausInfo.setEtage(csHausEditor.Etage)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Shows a two-second message at the clicked button's position. It uses ttp, so it depends on
    ''' setToolTips having run before.
    ''' </summary>
    Private Sub rb_HausSettings_DisableClick(sender As Object, ByVal e As EventArgs, index As Integer)
        Try
            If index = -1 Then Exit Sub
            ' The last button (index 8 of 9) gets the text saying setup is locked. Every other
            ' disabled button gets the text saying no matching object is selected.
            Dim txt As String = If(index = rb_HausSettings.Count - 1, "Setup ist gesperrt!", "kein passendes Objekt im Haus selektiert!")
            ttp.Show(txt, Me, DirectCast(sender, csRadioButton).Location, 2000)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Switches the visible panel to the one matching index. It also sets edit mode and the
    ''' sun-angle display and refreshes the panels with the editor's current object.
    ''' </summary>
    Private Sub rb_HausSettings_Click(sender As Object, ByVal e As EventArgs, index As Integer)
        Try
            If index = -1 Then Exit Sub
            ' The actor and sensor lists are refreshed even when the button turns out to be
            ' disabled; the method returns only after that.
            csHausEditor.updateAktorList()
            csHausEditor.updateSensorList()
            If Not rb_HausSettings(index).Enabled Then Exit Sub
            ' Only the last button (index 8) puts the editor into edit mode. Any other index also
            ' resets the editor's view.
            Dim editMode As Boolean = (index = rb_HausSettings.Count - 1)
            csHausEditor.EditMode = editMode
            If Not editMode Then
                csHausEditor.ResetView()
            End If
            ' The sun incidence angle shows on the sun panel (index 2) and in edit mode. For
            ' example, index 3 turns it off.
            csHausEditor.ShowSonnenEinfallsWinkel = (index = 2) Or editMode
            ' Each panel is tied to one index, so a valid index makes exactly one of the nine
            ' panels visible.
            csHausMaster.Visible = (index = 0)
            csHausZeit.Visible = (index = 1)
            csHausSonne.Visible = (index = 2)
            csHausDämmerung.Visible = (index = 3)
            csHausWindEis.Visible = (index = 4)
            csHausLicht.Visible = (index = 5)
            csHausFenster.Visible = (index = 6)
            csHausSimulator.Visible = (index = 7)
            csHausEditor.Visible = (index = 8)
            csHausInfo.setParameter()
            ' Runs the selection handler again with the editor's current object, so the newly
            ' visible panel shows that object's values.
            csHausEditor_SelectedObjectChanged(csHausEditor.ActivObjectTyp, csHausEditor.ActivParameterID)
            ' When the editor panel is the one shown (index 8), its selection is cleared after the
            ' refresh above.
            If csHausEditor.Visible Then
                csHausEditor.ClearSelection()
            End If
            ' The editor is brought to the front after every accepted click, whether or not it is
            ' visible.
            csHausEditor.BringToFront()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub csHausEditor_ParametersChanged() Handles csHausEditor.ParametersChanged
        Try
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Both targets get the angle only when the info form and its SunViewer exist. If either is
    ''' missing, cWetter.HausRotation keeps its old value too.
    ''' </summary>
    Private Sub csHausEditor_RotationChanged(ByVal Angle As Single) Handles csHausEditor.RotationChanged
        Try
            If IsNothing(public_frmInfo) Then Exit Sub
            If IsNothing(public_frmInfo.SunViewer) Then Exit Sub
            public_frmInfo.SunViewer.Rotation = Angle
            cWetter.HausRotation = Angle
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Every panel is first reset with its parameterless setParameter, so panels that do not use
    ''' the new object type show no stale data. Then, if the ID is within the list bounds, the typed
    ''' parameter set goes to the panels that use it: a window reaches six panels, a light three, a
    ''' room two. An ID outside the bounds leaves every panel in its reset state.
    ''' </summary>
    Friend Sub csHausEditor_SelectedObjectChanged(ByVal ObjectTyp As eHausObjType, ByVal ParameterID As Integer) Handles csHausEditor.SelectedObjectChanged
        Try
            csHausMaster.setParameter(ObjectTyp, ParameterID)
            csHausZeit.setParameter()
            csHausSonne.setParameter()
            csHausDämmerung.setParameter()
            csHausWindEis.setParameter()
            csHausLicht.setParameter()
            csHausFenster.setParameter()
            csHausInfo.setParameter()

            Select Case ObjectTyp
                Case eHausObjType.Raum
                    If isinLimit(ParameterID, 0, RaumPar.Count - 1) Then
                        csHausZeit.setParameter(RaumPar(ParameterID), ParameterID)
                        csHausInfo.setParameter(RaumPar(ParameterID), ParameterID)
                        ' The room's error state comes from the editor, which looks it up by the
                        ' room's name.
                        csHausInfo.setRaumError(csHausEditor.checkRaumError(RaumPar(ParameterID).Name))
                    End If
                Case eHausObjType.Fenster
                    If isinLimit(ParameterID, 0, FensterPar.Count - 1) Then
                        csHausZeit.setParameter(FensterPar(ParameterID), ParameterID)
                        csHausSonne.setParameter(FensterPar(ParameterID), ParameterID)
                        csHausDämmerung.setParameter(FensterPar(ParameterID), ParameterID)
                        csHausWindEis.setParameter(FensterPar(ParameterID), ParameterID)
                        csHausFenster.setParameter(FensterPar(ParameterID), ParameterID)
                        csHausInfo.setParameter(FensterPar(ParameterID), ParameterID)
                    End If
                Case eHausObjType.Licht
                    If isinLimit(ParameterID, 0, LichtPar.Count - 1) Then
                        csHausZeit.setParameter(LichtPar(ParameterID), ParameterID)
                        csHausLicht.setParameter(LichtPar(ParameterID), ParameterID)
                        csHausInfo.setParameter(LichtPar(ParameterID), ParameterID)
                    End If
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only lights react to a double-click; the room and window cases do nothing. The light's actor
    ''' is set to the opposite of the stored OnOff, and the trigger is marked as central manual.
    ''' </summary>
    Private Sub csHausEditor_SelectedObjectDblClick(ObjectTyp As eHausObjType, ParameterID As Integer) Handles csHausEditor.SelectedObjectDblClick
        Try
            Select Case ObjectTyp
                Case eHausObjType.Raum
                Case eHausObjType.Fenster
                Case eHausObjType.Licht
                    If isinLimit(ParameterID, 0, LichtPar.Count - 1) Then
                        Dim Licht As clLichtParameter = LichtPar(ParameterID)
                        Dim Aktor As clDalmeRex_Aktor = getAktor(Licht.Aktor)
                        If Aktor IsNot Nothing Then
                            Licht.Trigger = eTriggerLicht.CentralHand
                            Aktor.setValue(Not Licht.OnOff)
                        End If
                        ' The parameter is stored back in LichtPar after the change, whether or
                        ' not an actor was found.
                        LichtPar(ParameterID) = Licht
                    End If
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Simulates a state change for the selected object by feeding it into the same handlers that
    ''' real device changes use. A room toggles its valve actor against VentilPower, and a light
    ''' toggles its actor against OnOff. A window sets its contact's feedback value to 0 when stored
    ''' as closed and 1 otherwise, then runs KontaktChanged.
    ''' </summary>
    Private Sub csHausEditor_SimulateObjectEvent(ObjectTyp As eHausObjType, ParameterID As Integer) Handles csHausEditor.SimulateObjectEvent
        Try
            Select Case ObjectTyp
                Case eHausObjType.Raum
                    If isinLimit(ParameterID, 0, RaumPar.Count - 1) Then
                        Dim aktor As clDalmeRex_Aktor = getAktor(RaumPar(ParameterID).VentilName)
                        If aktor IsNot Nothing Then
                            AktorChanged(aktor, Not RaumPar(ParameterID).VentilPower)
                        End If
                    End If
                Case eHausObjType.Fenster
                    If isinLimit(ParameterID, 0, FensterPar.Count - 1) Then
                        Dim Kontakt As clDalmeRex_Sensor = getSensor(FensterPar(ParameterID).Sensor)
                        If Kontakt IsNot Nothing Then
                            Kontakt.setFeedBack(If(FensterPar(ParameterID).Closed, 0, 1))
                            KontaktChanged(Kontakt)
                        End If
                    End If
                Case eHausObjType.Licht
                    If isinLimit(ParameterID, 0, LichtPar.Count - 1) Then
                        AktorChanged(getAktor(LichtPar(ParameterID).Aktor), Not LichtPar(ParameterID).OnOff)
                    End If
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up a named graph in the diagram form. The ByRef arguments return its data, value range
    ''' and color to the editor that raised the event.
    ''' </summary>
    Private Sub csHausEditor_getGraphData(ByVal GraphName As String, ByRef GraphData As List(Of clGraphData), ByRef minVal As Integer, ByRef maxVal As Integer, ByRef col As Color) Handles csHausEditor.getGraphData
        Try
            GraphData = public_frmDiagramm.csDiagramm.getGraphDataByName(GraphName, minVal, maxVal, col)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' During SystemBoot the new sun position is ignored. After that, each change goes to both the
    ''' info form's sun viewer and the shared weather object.
    ''' </summary>
    Private Sub csHausEditor_SunPositionChanged(ByVal Height As Single, ByVal Azimut As Single) Handles csHausEditor.SunPositionChanged
        Try
            If SystemBoot Then Exit Sub
            public_frmInfo.SunViewer.SunHeight = Height
            public_frmInfo.SunViewer.SunAzimut = Azimut
            cWetter.SunHeight = Height
            cWetter.SunAzimut = Azimut
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The info panel's toggle is passed to the editor, which owns the info box display.
    ''' </summary>
    Private Sub csHausInfo_showInfoBox(state As Boolean) Handles csHausInfo.showInfoBox
        Try
            csHausEditor.showInfoBox = state
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub csHausInfo_showRaumError() Handles csHausInfo.showRaumError
        csHausEditor.showRaumError()
    End Sub


    ''' <summary>
    ''' Selects the room's floor button first, then makes the room the editor's active object by its
    ''' name. With Option Strict Off, ref.Source is converted on assignment. A Source of another
    ''' type, or an Etage outside 0 to 2, raises an exception that storeException receives.
    ''' </summary>
    Public Sub setFocusedRaum(ByVal ref As clReferenzObject)
        Try
            If ref Is Nothing Then Exit Sub
            Dim par As clRaumParameter = ref.Source
            If par Is Nothing Then Exit Sub
            rb_HausEtage(par.Etage).Value = True
            csHausEditor.setActivObject(par.Etage, eHausObjType.Raum, par.Name)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same sequence as setFocusedRaum, for a window parameter.
    ''' </summary>
    Public Sub setFocusedFenster(ByVal ref As clReferenzObject)
        Try
            If ref Is Nothing Then Exit Sub
            Dim par As clFensterParameter = ref.Source
            If par Is Nothing Then Exit Sub
            rb_HausEtage(par.Etage).Value = True
            csHausEditor.setActivObject(par.Etage, eHausObjType.Fenster, par.Name)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same sequence as setFocusedRaum, for a light parameter.
    ''' </summary>
    Public Sub setFocusedLicht(ByVal ref As clReferenzObject)
        Try
            If ref Is Nothing Then Exit Sub
            Dim par As clLichtParameter = ref.Source
            If par Is Nothing Then Exit Sub
            rb_HausEtage(par.Etage).Value = True
            csHausEditor.setActivObject(par.Etage, eHausObjType.Licht, par.Name)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' After the floor is chosen, the graphic's actuator and sensor are looked up by name. When
    ''' both exist, the sensor is activated last.
    ''' </summary>
    Public Sub setFocusedGrafik(ByVal ref As clReferenzObject)
        Try
            If ref Is Nothing Then Exit Sub
            Dim par As clGrafikParameter = ref.Source
            If par Is Nothing Then Exit Sub
            rb_HausEtage(par.Etage).Value = True
            Dim aktor As clDalmeRex_Aktor = getAktor(par.Aktor)
            If aktor IsNot Nothing Then
                csHausEditor.setActivGrafik(aktor)
            End If
            Dim sensor As clDalmeRex_Sensor = getSensor(par.Sensor)
            If sensor IsNot Nothing Then
                csHausEditor.setActivGrafik(sensor)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds an output port setting from the event's mode, motor and direction, with an empty
    ''' name. It keeps the port's current on and off delays from the controller, then writes the
    ''' setting asynchronously. As an Async Sub, any exception after the Await is still caught by
    ''' this Try.
    ''' </summary>
    Private Async Sub csHausEditor_setPortMode(SMCtrl As clSMController, rw As Boolean, Port As Integer, Mode As eOutPortMode, Motor As Integer, UpDown As eMotorDir) Handles csHausEditor.setPortMode
        Try
            If SMCtrl Is Nothing Then Exit Sub
            Dim opm As clControllerOutPort = New clControllerOutPort()
            opm.Mode = Mode
            opm.MotorID = Motor
            opm.MotorDir = UpDown
            opm.Name = ""
            ' The delays are copied from the controller's current port, so changing the mode
            ' leaves the timing as it is.
            opm.DelayOn = SMCtrl.OutPort(Port).DelayOn
            opm.DelayOff = SMCtrl.OutPort(Port).DelayOff
            Await setOutPortPropertiesAsync(SMCtrl, Port, opm)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Passes the motor's drive and angle times to the controller asynchronously; a failure after
    ''' the Await also reaches storeException.
    ''' </summary>
    Private Async Sub csHausEditor_setMotorTime(ByVal SMCtrl As clSMController, ByVal Motor As Integer, ByVal DriveTime As Integer, ByVal AngleTime As Single) Handles csHausEditor.setMotorTime
        Try
            Await setMotorTimeAsync(SMCtrl, Motor, DriveTime, AngleTime)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class
