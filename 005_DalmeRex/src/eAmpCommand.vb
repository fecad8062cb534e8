''' <summary>
''' The infrared commands for the amplifier that the DebugForm (002, 005's frmDebug) offers in its
''' combo box; the board gets the position in this list (CMD1 "T", value "0000" = the first).
''' </summary>
Public Enum eAmpCommand As Integer
    Power = 0
    VolumeUp
    VolumeDown
    Mute
End Enum
