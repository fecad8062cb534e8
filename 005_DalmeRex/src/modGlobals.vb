' Holds the application-wide state: display constants, groupings of sensor and actor functions,
' references to the open forms, option values such as prices, API keys and calendar flags, and the
' data sources for the remote control. Other code reads and writes these members directly, so they
' act as shared global state. The weather object is declared WithEvents, and the handlers at the
' end pass its sun, rain and wind changes on to the info form, the screen saver and the house
' editor. Each handler checks that a form exists before using it, and stores any exception instead
' of letting it escape.
Imports System.IO

Public Module modGlobals

    ''' <summary>
    ''' Abbreviated weekday name plus 24-hour time with seconds and no date, so log times only tell
    ''' days apart within one week.
    ''' </summary>
    Public Const ProtocolTimeFormat As String = "ddd HH:mm:ss"

    Public Const EventLogMax As Integer = 30

    Public Const ExceptionListMax As Integer = 100

    Public Const ICOTransparenz As Integer = 50


    Public TempSensors() As eSensorFunktion = {eSensorFunktion.TempBrauchwasser, eSensorFunktion.TempInside, eSensorFunktion.TempOutside, eSensorFunktion.TempSoleVorlauf, eSensorFunktion.TempSoleRücklauf, eSensorFunktion.TempVorlauf, eSensorFunktion.TempRücklauf}
    Public LuftSensors() As eSensorFunktion = {eSensorFunktion.TempLuftIn, eSensorFunktion.TempLuftOut}
    Public WetterSensors() As eSensorFunktion = {eSensorFunktion.SonneNord, eSensorFunktion.SonneOst, eSensorFunktion.SonneSüd, eSensorFunktion.SonneWest}
    Public WindSensors() As eSensorFunktion = {eSensorFunktion.Counter}
    Public PowerSensors() As eSensorFunktion = {eSensorFunktion.Voltage, eSensorFunktion.Current, eSensorFunktion.Power, eSensorFunktion.Power3P, eSensorFunktion.Energy, eSensorFunktion.EnergyReturn}

    ''' <summary>
    ''' Rain, IR commands and external inputs count as digital, so code that groups sensors by this
    ''' list treats them like plain on/off inputs.
    ''' </summary>
    Public DigitalSensors() As eSensorFunktion = {eSensorFunktion.Digital, eSensorFunktion.Rain, eSensorFunktion.IRcmd, eSensorFunktion.External}
    ''' <summary>
    ''' Built from the two lists above, which must be declared before this line because module
    ''' fields are initialised in textual order. The result holds the 4 sun sensors, then the 7
    ''' temperature sensors, then Analog, 12 entries in all.
    ''' </summary>
    Public AnalogSensors() As eSensorFunktion = (WetterSensors.Concat(TempSensors).Concat({eSensorFunktion.Analog})).ToArray

    ''' <summary>
    ''' Heat pumps, the circulating pumps and the electric heater, grouped so heating code can pick
    ''' them out by function.
    ''' </summary>
    Public HeatingAktors() As eAktorFunktion = {eAktorFunktion.WP1, eAktorFunktion.WP2, eAktorFunktion.SolePump, eAktorFunktion.HeatingPump, eAktorFunktion.LoadPump, eAktorFunktion.CirculationPump, eAktorFunktion.E_Heating}
    Public OnOffAktors() As eAktorFunktion = {eAktorFunktion.OnOff, eAktorFunktion.Ventil}
    Public MotorAktors() As eAktorFunktion = {eAktorFunktion.Motor}

    Friend Property public_frmMain As frmMain
    Friend Property public_frmHaus As frmHaus
    Friend Property public_frmHeizung As frmHeiz
    Friend Property public_frmLüftung As frmLuft
    Friend Property public_frmDiagramm As frmDiagramm
    Friend Property public_frmMultimedia As frmMultimedia
    Friend Property public_frmSchaltplan As frmSchaltplan
    Friend Property public_frmWeather As frmWetter
    Friend Property public_frmWeb As frmWeb
    Friend Property public_frmSpeech As frmSpeech
    Friend Property public_frmOption As frmOption
    Friend Property public_frmInfo As frmInfo
    Friend Property public_frmDummy As frmDummy
    Friend Property public_frmErrMessage As frmErrMessage
    Friend Property public_frmInfoMessage As frmInfoMessage
    Friend Property public_frmNetScanner As frmNetScanner
    Friend Property public_RemoteControl As frmRemoteControl
    Friend Property public_frmDebug As DebugForm

    ''' <summary>
    ''' Set from outside this module; it stays Nothing until then.
    ''' </summary>
    Public Property public_DalmeRexControl As csDalmeRex
    Public Property public_AktorProp As frmOptionEditAktor = Nothing
    Public Property public_SensorProp As frmOptionEditSensor = Nothing

    Public Property DnsSuffix As String = ""
    Public Property bWriteException2File As Boolean
    Public Property bShowExceptionLong As Boolean
    ''' <summary>
    ''' A field initialiser, so the list exists even before any macros are loaded.
    ''' </summary>
    Friend Property mm_MacroList As New List(Of String)
    Public Property ExceptionFile As String
    ''' <summary>
    ''' Exceptions stored while the system boots (at most ExceptionListMax); MainInit moves them to
    ''' the IO report.
    ''' </summary>
    Public Property ExceptionList As New List(Of String)

    Public Property ActivMainForm As Form
    Public Property PrevMainForm As Form
    Public Property AppFormSize As New clAppFormSize
    Public Property sysColor As New clColor
    Public Property ScreenSaver As New clScreenSaver
    Friend Property UsageDialog As frmUsageDialog

    Public Property IconPath As String = ""
    Public Property ESPUpdatePath As String = ""
    Public Property HttpFilePath As String = ""

    Public Property Standort As New clStandort
    ''' <summary>
    ''' Floor names, indexed like eEtage.
    ''' </summary>
    Public Property EtageName As String() = {"OG", "EG", "UG"}
    ''' <summary>
    ''' Parallel to EtageName: the same index switches that floor on or off.
    ''' </summary>
    Public Property ActivEtage As Boolean() = {True, True, True}

    ''' <summary>
    ''' Price per kWh of Tarif1 and Tarif2 (index = ePowerTarif).
    ''' </summary>
    Public Property KiloWattStundenPreis As Single() = {0.3F, 0.15F}
    ''' <summary>
    ''' The HT and NT price of a tarif. The options hold one price per tarif, which applies to HT
    ''' and NT alike. A sensor without tarif (none) has no price.
    ''' </summary>
    Public ReadOnly Property KiloWattHourPrice(Tarif As ePowerTarif) As clPowerTarif
        Get
            ' The array has two entries, so any enum value below 0 or from 2 upwards gets an empty
            ' clPowerTarif instead of an index error.
            If Tarif < 0 OrElse Tarif >= KiloWattStundenPreis.Length Then Return New clPowerTarif
            ' Both fields get the same value. For example, index 1 gives HT = NT = 0.15.
            Return New clPowerTarif With {.HT = KiloWattStundenPreis(Tarif), .NT = KiloWattStundenPreis(Tarif)}
        End Get
    End Property

#Region "Automatik"
    Public Property cMasterAutomatik As class_MasterAutomatik = New class_MasterAutomatik
    Public Property cLüftung As class_Lüftung = New class_Lüftung
    Public Property cHeizung As class_Heizung = New class_Heizung
    ''' <summary>
    ''' Because this is WithEvents, assigning a new class_Wetter moves the Handles bindings below to
    ''' the new instance automatically.
    ''' </summary>
    Public WithEvents cWetter As class_Wetter = New class_Wetter

#End Region

    Friend Property SMController As New List(Of clSMController)

    Friend Property isNewConfig As Boolean
    Friend Property LightOnCount As Integer
    Friend Property OpenWindowCount As Integer
    Friend Property WebAccessTimeOut As Integer
    Friend Property FormFade As New clFormFade

#Region "Wetter"
    Friend Property SunSensorNordIsPresent As Boolean
    Friend Property SunSensorNordGeo As New clDalmeRex_Sensor With {.Name = "Sonne_Nord", .Funktion = eSensorFunktion.SonneNord}
    Friend Property SensorKennLinie As Dictionary(Of String, clSensorKennLinienListe)

    Friend Property ArchivSettingsInterval As Integer
    Friend Property ArchivSettingsMaxCount As Integer
#End Region
    Friend Property InfoMessage As New List(Of clInfoMessage)
    Friend Property showHelpInfo As Boolean
#Region "Ring Tone"
    Friend Property RingToneMediaPath As String
    ''' <summary>
    ''' A plain field rather than a property. It stays Nothing until the ring tone folder has been
    ''' read.
    ''' </summary>
    Friend RingToneMediaFiles() As IO.FileInfo
#End Region
#Region "AI Assistant"
    Friend Property WetterApiKey As String = ""
    Friend Property CurrentAssistant As modAssistant.IAssistantProvider = Nothing
    Friend Property ChatGPTApiKey As String = ""
    Friend Property GoogleAuthFile As String = ""
    Friend Property GeminiApiKey As String = ""
    Friend Property ClaudeApiKey As String = ""
    Friend Property useAssistant4WeatherText As Boolean = True

    Friend Property AssistantSpeakerSettings As New clsAudioTools.clVoiceSettings
#End Region

#Region "RemoteControl"
    Friend Property dataSourceSensorRemote As New BindingSource
    Friend Property dataSourceSensorDigital As New BindingSource
    Friend Property dataSourceSensorAll As New BindingSource

    Friend Property dataSourceAktorEinAus As New BindingSource
    Friend Property dataSourceAktorMotor As New BindingSource
    Friend Property dataSourceAktorIRcmd As New BindingSource
    Friend Property dataSourceAktorRadio As New BindingSource
    Friend Property dataSourceAktorAll As New BindingSource
#End Region

#Region "Calendar"
    ''' <summary>
    ''' Weekday (Montag = 0) whose time programs apply on a holiday; default Samstag.
    ''' </summary>
    Friend Property TimeProgHoliday As Integer = 5
    Friend Property Ferien As Boolean
    Friend Property FerienOnOff As Boolean

    Friend Property Feiertag As Boolean
    Friend Property FeiertagOnOff As Boolean

    Friend Property Urlaub As Boolean
    Friend Property UrlaubOnOff As Boolean

    ''' <summary>
    ''' Start and end of the holiday period, used together with Urlaub and UrlaubOnOff.
    ''' </summary>
    Friend Property UrlaubStart As DateTime
    Friend Property UrlaubEnd As DateTime
#End Region

    Friend Property AutoUpdateEnabled As Boolean
    Public Property ApplicationScriptPath As String
    Public Property ApplicationPatchPath As String
    ''' <summary>
    ''' Reading My.Forms creates each default instance if none exists yet, so the first use of this
    ''' module builds all ten forms. It stays the last field: the forms' constructors read the fields
    ''' above, which are initialised in textual order.
    ''' </summary>
    Friend Property mainForms() As Form() = {My.Forms.frmHaus, My.Forms.frmHeiz, My.Forms.frmLuft, My.Forms.frmDiagramm, My.Forms.frmMultimedia, My.Forms.frmSchaltplan, My.Forms.frmWeb, My.Forms.frmWetter, My.Forms.frmSpeech, My.Forms.frmOption}

#Region "Wetter Events"
    ''' <summary>
    ''' Runs for every sun change in any direction. Only the changed direction is written to the sun
    ''' viewer, but the brightness and the house lighting are recomputed from all current values
    ''' each time.
    ''' </summary>
    Private Sub Sun_Changed(Himmelsrichtung As eHimmelsrichtung, Value As Integer) Handles cWetter.SunChanged
        Try
            If Not IsNothing(public_frmInfo) Then
                public_frmInfo.SunViewer(Himmelsrichtung) = Value
            End If
            ' Brightness depends only on the north value, whichever direction changed. For
            ' example, north = 50000 gives 40 + 30 = 70, and 0 gives the floor of 40.
            ScreenSaver.Brightness = CInt(40 + 0.0006 * cWetter(eHimmelsrichtung.Nord))
            If Not IsNothing(public_frmHaus) Then
                ' The house editor shades by the strongest sun value, not by the direction that
                ' changed.
                public_frmHaus.csHausEditor.SunLightness = cWetter.SunMaxValue
            End If
        Catch ex As Exception
            ' Catching here keeps a failing display update from reaching the weather code that
            ' raised the event.
            modTools.storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Rain_Changed(Rain As Boolean) Handles cWetter.RainChanged
        Try
            If Not IsNothing(public_frmInfo) Then
                ' The rain flag is shown on the same sun viewer, so rain only becomes visible once
                ' the info form exists.
                public_frmInfo.SunViewer.Rain = Rain
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub Wind_Changed(Wind As Integer, maxWindChanged As Boolean) Handles cWetter.WindChanged
        Dim Value As String
        Try

            ' Formats the whole-number speed with the literal unit attached. For example, 7
            ' becomes "7m/s".
            Value = Format(Wind, "0m/s")
            If Not IsNothing(public_frmInfo) Then
                With public_frmInfo.Img_Wind
                    .Value = Value
                    ' Value2 only changes when the event reports a new maximum, so it keeps
                    ' showing the highest wind text while Value follows the current wind.
                    If maxWindChanged Then .Value2 = Value
                End With
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub
#End Region


End Module
