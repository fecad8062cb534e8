Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "18.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DalmeRex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property DalmeRex() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("DalmeRex", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property Achtung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Achtung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Azimut() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Azimut", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bedeckt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bedeckt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrauchWasserAus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrauchWasserAus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrauchWasserDelta() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrauchWasserDelta", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrauchWasserEin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrauchWasserEin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChatGPT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChatGPT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DalmeRexKontakt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DalmeRexKontakt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DalmeRexPortOut() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DalmeRexPortOut", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Desktop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Desktop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dämmer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Dämmer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EisAus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EisAus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EisEin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EisEin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Equalizer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Equalizer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fenster() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fenster", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fernbedienung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fernbedienung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FernbedienungDis() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FernbedienungDis", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Folder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Folder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderOpen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderOpen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GoogleHome() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GoogleHome", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hand() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Hand", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HausEG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HausEG", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HausOG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HausOG", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HausUG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HausUG", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HeizGrenz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HeizGrenz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HeizStabGrenzTemp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HeizStabGrenzTemp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HeizStabTakt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HeizStabTakt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Heizpumpe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Heizpumpe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Heizung1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Heizung1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Heizung2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Heizung2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HeizungTakt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HeizungTakt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HöhenWinkel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HöhenWinkel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Internet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Internet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LadePumpe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LadePumpe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Licht() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Licht", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LuftFensterAus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LuftFensterAus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainDiagramForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainDiagramForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainHausForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainHausForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainHeizForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainHeizForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainLuftForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainLuftForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainMultimediaForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainMultimediaForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainSchaltplanForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainSchaltplanForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainWebCamForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainWebCamForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MainWetterForm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MainWetterForm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mainmini() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mainmini", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Microphone() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Microphone", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MicrophoneDisabled() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MicrophoneDisabled", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mond() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mond", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Musik() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Musik", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Musikfile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Musikfile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Photo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Photo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Radio() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Radio", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Raum() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Raum", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Regen1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Regen1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Roll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Roll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RollBalance() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RollBalance", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RollFahrZeitHoch() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RollFahrZeitHoch", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RollWinkel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RollWinkel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RollWinkelZeit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RollWinkelZeit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Schnee1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Schnee1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SearchDir() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SearchDir", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SearchStop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SearchStop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sichtschutz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sichtschutz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SolePumpe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SolePumpe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sonne() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sonne", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SonneAIFaktor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SonneAIFaktor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sonnenschirm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sonnenschirm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Speaker1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Speaker1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Spion() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Spion", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StossLuft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StossLuft", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempAIFaktor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempAIFaktor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempAbLuft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempAbLuft", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempAussen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempAussen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempBrauchWasserNacht() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempBrauchWasserNacht", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempBrauchWasserTag() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempBrauchWasserTag", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempGrenzAussen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempGrenzAussen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempGrenzInnen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempGrenzInnen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempInnen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempInnen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempInnenNacht() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempInnenNacht", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempInnenTag() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempInnenTag", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempRücklaufHeizAus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempRücklaufHeizAus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempRücklaufHeizEin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempRücklaufHeizEin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempVorlaufHeizAus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempVorlaufHeizAus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempVorlaufHeizEin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempVorlaufHeizEin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempZuLuft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TempZuLuft", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Timer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Timer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TimerBrauchwasser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TimerBrauchwasser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TimerHeizung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TimerHeizung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TimerZirkulation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TimerZirkulation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Trash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Trash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property User() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("User", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VentilatorNacht() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VentilatorNacht", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VentilatorTag() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VentilatorTag", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Video() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Video", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VolumeDown() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VolumeDown", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VolumeMute() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VolumeMute", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VolumeUp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VolumeUp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WetterAIFaktor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WetterAIFaktor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wind() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wind", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WindEis() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WindEis", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wolke1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wolke1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wolke2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wolke2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZirkulationEin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZirkulationEin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZögerHoch() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZögerHoch", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZögerTief() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZögerTief", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btnHelp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btnHelp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property grösser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("grösser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kleiner() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kleiner", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmNext() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmNext", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmNextPressed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmNextPressed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPause() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPause", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPausePressed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPausePressed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPlay() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPlay", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPlayPressed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPlayPressed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPrev() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPrev", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmPrevPressed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmPrevPressed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmStop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmStop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mmStopPressed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mmStopPressed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tsSheet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tsSheet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unbekannt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("unbekannt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property windrose() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("windrose", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lupe() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Lupe", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property pd() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pd", resourceCulture), Byte())
            End Get
        End Property
    End Module
End Namespace
