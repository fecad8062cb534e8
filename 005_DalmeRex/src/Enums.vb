''' <summary>
''' Integer enumerations shared across the program for device and CPU types, actuator and sensor
''' functions, window and light triggers, display, speech and playback states. Values are explicit
''' and often not contiguous, so each member is identified by its number and not by its position.
''' Casting an unassigned number gives a value that matches no member. Several enums reserve -1 for
''' unknown or none, while others start at 1, so their default value 0 names no member. eStreamState
''' and eVoice_State use powers of two so several states can be combined in one value with Or.
''' </summary>
Public Enum ScrollType As Integer
    Horizontal = 0
    Vertical = 1
End Enum

''' <summary>
''' Numbering starts at 1, so a zero value, such as the default of an unset field, matches none of
''' ON, OFF or REPEAT.
''' </summary>
Public Enum X10KeyState As Integer
    X10KEY_ON = 1
    X10KEY_OFF = 2
    X10KEY_REPEAT = 3
End Enum

''' <summary>
''' Only -1 and 1 to 4 are assigned, so a value of 0 is neither unknown nor a CPU, and a test
''' against unknown does not catch it.
''' </summary>
Public Enum eAVRCPU As Integer
    unknown = -1
    Atmega16_12MHz = 1
    Atmega16_14MHz = 2
    Atmega8535_12MHz = 3
    Atmega8535_14MHz = 4
End Enum

Public Enum eAVRType As Integer
    unknown = -1
    HS03 = 3
    SM_THT01 = 4
    SM_THT02 = 5
    IM_Wifi = 6
    IR_Wifi = 7
    SM_Heizung = 8
    SM_Wifi = 9
End Enum

Public Enum eAktorFunktion As Integer
    None = -1
    OnOff = 0
    Ventil = 1
    Motor = 2
    SolePump = 3
    WP1 = 4
    HeatingPump = 5
    WP2 = 6
    LoadPump = 7
    CirculationPump = 8
    E_Heating = 9
    Ventilation = 10
    ''' <summary>
    ''' IRcmd jumps to 19 and External to 20, leaving 11 to 18 unassigned.
    ''' </summary>
    IRcmd = 19
    External = 20
End Enum

Public Enum eCoverPosition As Integer
    Open = 0
    Close = 1
    Shade = 2
End Enum

Public Enum eDisplayMode As Integer
    MonitorOff = 0
    NormalView = 1
    ScreenSaverTransparent = 2
    ScreenSaverFull = 3
End Enum

Public Enum eESPType As Integer
    unknown = -1
    SMWifi = 0
    IM4Wifi = 1
    SMWetter = 2
    SMTHT = 3
    SMLueftung = 4
    SMHuette = 5
    SMShawn = 6
    SMSupply = 7
    SMPlug = 8
    IM6Wifi = 9
    SMUltraSonic = 10
    SMAudio = 11
    SMLucy = 12
    SMIRCtrl = 13
    SMIWifi = 14
    External = 15
    GoogleChromeCast = 16
    ''' <summary>
    ''' The Shelly members take 20 to 26, while SMBravario and SMNorvinix, declared after them, are
    ''' 17 and 18, and 19 is unused, so declaration order does not follow numeric order.
    ''' </summary>
    Shelly_Plus1PM = 20
    Shelly_Plus2PM = 21
    Shelly_PlusI4 = 22
    Shelly_Pro3EM = 23
    SMBravario = 17
    SMNorvinix = 18
    Shelly_1 = 24
    Shelly_1L = 25
    Shelly_1PMini = 26
End Enum

Public Enum eEtage As Integer
    OG = 0
    EG = 1
    UG = 2
End Enum

Public Enum eFensterCmd As Integer
    HandActiv = 0
    SunActiv = 1
    SunDeActiv = 2
    DuskMornigActiv = 3
    DuskEveningActiv = 4
    RainActiv = 5
    InsectProtectActiv = 6
    NightAirConditionActiv = 7
    NightAirConditionDeActiv = 8
    WindLockedActiv = 9
    IceLockedActiv = 10
    WindowOpen = 11
End Enum

Public Enum eHausObjType As Integer
    None = -1
    Raum = 0
    Fenster = 1
    Licht = 2
    Grafik = 3
End Enum

Public Enum eHimmelsrichtung As Integer
    Nord = 1
    Ost = 2
    Süd = 3
    West = 4
End Enum

Public Enum eInPortMode As Integer
    Unknown = -1
    Kontakt = 0
    Taster = 1
    Zähler = 2
    Bewegungsmelder = 3
End Enum

Public Enum eLicenseMode As Integer
    Demo = 0
    Full = 1
    Hardware = 2
    Evaluate = 3
End Enum

Public Enum eLichtTyp As Integer
    None = -1
    OnOff = 0
End Enum

Friend Enum eModule As Integer
    ''' <summary>
    ''' Friend, unlike the public enums here, so it is visible only inside this assembly.
    ''' </summary>
    Haus = 0
    Heizung = 1
    Lüftung = 2
    Diagramm = 3
    Multimedia = 4
    Schaltplan = 5
    Web = 6
    Wetter = 7
    Speech = 8
    Optionen = 9
End Enum

Public Enum eMotorDir As Integer
    Up = 0
    Down = 1
End Enum

Public Enum eOrientation As Integer
    Top = 1
    Right = 2
    Bottom = 3
    Left = 4
End Enum

Public Enum eOutPortMode As Integer
    EinAus = 0
    Schalter = 1
    ''' <summary>
    ''' Motor is 8, not 2, so the values 2 to 7 match no port mode.
    ''' </summary>
    Motor = 8
End Enum

Public Enum ePauseMode As Integer
    Pause = 0
    ''' <summary>
    ''' Resume is a Visual Basic keyword, so the declaration needs brackets, but qualified use as
    ''' ePauseMode.Resume does not.
    ''' </summary>
    [Resume] = 1
    Toggle = 2
End Enum

Public Enum ePortTyp As Integer
    PortOut = 0
    PortIn = 1
End Enum

Public Enum ePowerTarif As Integer
    none = -1
    Tarif1 = 0
    Tarif2 = 1
End Enum

Public Enum eRaumStatus As Integer
    HeizungAus = 0
    HeizungEin = 1
    Standard = 2
End Enum

Public Enum eReferenzObjTyp As Integer
    Raum = 0
    Fenster = 1
    Licht = 2
    Grafik = 3
    Schaltplan = 4
    Macro = 5
    Diagramm = 6
    Heizung = 7
    Lüftung = 8
    Wetter = 9
    WebCam = 10
End Enum

Public Enum eSensorFunktion As Integer
    Digital = 0
    Analog = 1
    Counter = 2
    Power = 3
    Power3P = 4
    ''' <summary>
    ''' Numbering skips 5 here and 18 to 19 before Voltage, so those values match no sensor
    ''' function.
    ''' </summary>
    TempInside = 6
    TempOutside = 7
    Rain = 8
    SonneNord = 9
    SonneOst = 10
    SonneSüd = 11
    SonneWest = 12
    TempVorlauf = 13
    TempRücklauf = 14
    TempBrauchwasser = 15
    TempLuftIn = 16
    TempLuftOut = 17
    Voltage = 20
    Current = 21
    Energy = 22
    EnergyReturn = 23
    TempSoleVorlauf = 24
    TempSoleRücklauf = 25
    IRcmd = 26
    External = 27
    BewegungRezeption = 28
End Enum

Public Enum eShowCaptionType As Integer
    ShowNone = 0
    ShowValue = 1
    ShowCaption = 2
End Enum

Public Enum eSignalType As Integer
    Digital = 0
    Analog = 1
End Enum

Public Enum eSourceTyp As Integer
    Aktor = 0
    Sensor = 1
End Enum

Public Enum eSpeechMessageRole As Integer
    assistant = 0
    user = 1
End Enum

Public Enum eSpeechMessageSource As Integer
    Speech = 0
    KeyBoard = 1
End Enum

Public Enum eStreamState As Integer
    Disabled = 0
    ListenUp = 1
    ListenDown = 2
    VoiceUp = 4
    VoiceDown = 8
    StreamUp = 16
    StreamDown = 32
    Transcription = 64
    ''' <summary>
    ''' All is 63, the sum 1+2+4+8+16+32 of ListenUp through StreamDown. Transcription (64) lies
    ''' outside it, so masking a state with And All clears the Transcription bit.
    ''' </summary>
    All = 63
End Enum

Public Enum eTriggerFenster As Integer
    DuskUp = 0
    DuskDown = 1
    SunUp = 2
    SunDown = 3
    TimerUp = 4
    TimerDown = 5
    WindUp = 6
    IceUp = 7
    IceDown = 8
    InsectDown = 9
    TiltUp = 10
    RainDown = 11
    Hand = 12
    HandStop = 13
    CentralHand = 14
    Web = 15
End Enum

Public Enum eTriggerLicht As Integer
    Button = 0
    CentralHand = 1
    AutomaticTime = 2
    AutomaticCopy = 3
End Enum

Public Enum eVoice_State As Integer
    ''' <summary>
    ''' Each member has the same number as its namesake in eStreamState, with none in place of
    ''' Disabled and no All member.
    ''' </summary>
    none = 0
    ListenUp = 1
    ListenDown = 2
    VoiceUp = 4
    VoiceDown = 8
    StreamUp = 16
    StreamDown = 32
    Transcription = 64
End Enum

''' <summary>
''' How a controller or the server is addressed: by IP address or by host name.
''' </summary>
Public Enum eCtrlComMode As Integer
    IP = 0
    Name = 1
End Enum

''' <summary>
''' How the device server reads a request body from the stream.
''' </summary>
Public Enum eWifiStreamReadMode As Integer
    FixedSize = 0
End Enum

''' <summary>
''' Which entry of the chat history to recall.
''' </summary>
Public Enum eRecallHistoryDirection As Integer
    first = 0
    last = 1
    previous = 2
    ''' <summary>
    ''' Next is a Visual Basic keyword, so the member name is bracketed.
    ''' </summary>
    [next] = 3
End Enum

''' <summary>
''' State of an icon in the house editor.
''' </summary>
Public Enum eIconState As Integer
    isOn = 0
    isOff = 1
    disabled = 2
End Enum
