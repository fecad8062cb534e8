/*
 * Declares the managed side of a COM interface for X10 commands. Three GUID-tagged enums type the
 * values passed to the X10Command event, and one delegate gives that event's handler signature. A
 * handler receives the raw command string together with the typed command code, the address, the
 * key state, the sequence number, the command category and a timestamp. Several enum members share
 * numeric values, so code that maps numbers back to names has to allow for more than one match.
 */
namespace X10
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security;

    /// <summary>
    /// The GUID ties this enum to its COM type-library definition, so the member values must match
    /// the native side exactly. Numbers are written in a mix of hex and decimal, but from 0 through
    /// 0x90 they form one unbroken run. For example, X10CMD_0 = 20 is 0x14, which sits between 0x13
    /// and 0x15.
    /// </summary>
    [Guid("001000AF-4DEF-0001-10B6-DC5BA692C858")]
    public enum EX10Command
    {
        /// <summary>
        /// NONE and PAUSE are both 0, so default(EX10Command) matches either name. A switch cannot
        /// use both as case labels, and turning 0 back into a name may give either one.
        /// </summary>
        X10CMD_NONE = 0,
        X10CMD_PAUSE = 0,
        X10CMD_RECORD = 1,
        X10CMD_REWIND = 2,
        X10CMD_SKIP_UP = 3,
        X10CMD_FF = 4,
        X10CMD_STOP = 5,
        X10CMD_PLAY = 6,
        X10CMD_SUBTITLE = 7,
        X10CMD_TITLE = 8,
        X10CMD_MENU = 9,
        X10CMD_SKIP_DN = 10,
        X10CMD_RIGHT = 11,
        X10CMD_DN = 12,
        X10CMD_LEFT = 13,
        X10CMD_RETURN = 14,
        X10CMD_ENTER = 15,
        X10CMD_DISPLAY = 0x10,
        X10CMD_OKAY = 0x11,
        X10CMD_AB = 0x12,
        X10CMD_UP = 0x13,
        /// <summary>
        /// Digit members are not in numeric order. X10CMD_0 is 20, X10CMD_9 is 21 and X10CMD_4 is
        /// 22, so a digit cannot be worked out by subtracting a base value from the code.
        /// </summary>
        X10CMD_0 = 20,
        X10CMD_9 = 0x15,
        X10CMD_4 = 0x16,
        X10CMD_7 = 0x17,
        X10CMD_EXIT = 0x18,
        X10CMD_6 = 0x19,
        X10CMD_8 = 0x1a,
        X10CMD_5 = 0x1b,
        X10CMD_VCR_AUX_A = 0x1c,
        X10CMD_TV = 0x1d,
        X10CMD_POWER = 30,
        X10CMD_ALL_LTS_ON = 0x1f,
        X10CMD_DVD_AUX_D = 0x20,
        X10CMD_SAT_AUX_C = 0x21,
        X10CMD_CAB_AUX_B = 0x22,
        X10CMD_VOL_UP = 0x23,
        X10CMD_AUD_AUX_E = 0x24,
        X10CMD_VOL_DN = 0x25,
        X10CMD_IR_ALL_OFF = 0x26,
        X10CMD_X10CMD_AUX_F = 0x27,
        X10CMD_MUTE = 40,
        X10CMD_CH_UP = 0x29,
        X10CMD_3 = 0x2a,
        X10CMD_SETUP = 0x2b,
        X10CMD_1 = 0x2c,
        X10CMD_3_ON = 0x2d,
        X10CMD_RECALL = 0x2e,
        X10CMD_2 = 0x2f,
        X10CMD_CH_DN = 0x30,
        X10CMD_1_ON = 0x31,
        X10CMD_1_OFF = 50,
        X10CMD_2_ON = 51,
        X10CMD_2_OFF = 0x34,
        X10CMD_3_OFF = 0x35,
        X10CMD_4_ON = 0x36,
        X10CMD_4_OFF = 0x37,
        X10CMD_VALUE56 = 0x38,
        X10CMD_VALUE57 = 0x39,
        X10CMD_VALUE58 = 0x3a,
        X10CMD_VALUE59 = 0x3b,
        X10CMD_VALUE60 = 0x3c,
        X10CMD_VALUE61 = 0x3d,
        X10CMD_VALUE62 = 0x3e,
        X10CMD_RELEASE = 0x3f,
        X10CMD_ON = 0x40,
        X10CMD_OFF = 0x41,
        X10CMD_BRIGHT = 0x42,
        X10CMD_DIM = 0x43,
        X10CMD_ALL_LIGHTS_ON = 0x44,
        X10CMD_ALL_LIGHTS_OFF = 0x45,
        X10CMD_ALL_OFF = 70,
        X10CMD_EXTENDED = 0x47,
        X10CMD_EVENT = 0x48,
        X10CMD_PC = 0x49,
        X10CMD_BUTTON_A = 0x4a,
        X10CMD_BUTTON_B = 0x4b,
        X10CMD_BUTTON_C = 0x4c,
        X10CMD_BUTTON_D = 0x4d,
        X10CMD_BUTTON_E = 0x4e,
        X10CMD_BUTTON_F = 0x4f,
        X10CMD_TVMODE = 80,
        X10CMD_DVDMODE = 0x51,
        X10CMD_WEBMODE = 0x52,
        X10CMD_BOOKSYMBOL = 0x53,
        X10CMD_HANDSYMBOL = 0x54,
        X10CMD_LEFTMOUSEDOWN = 0x55,
        X10CMD_LEFTMOUSEUP = 0x56,
        X10CMD_RIGHTMOUSEDOWN = 0x57,
        X10CMD_RIGHTMOUSEUP = 0x58,
        X10CMD_DIRPADRIGHT = 0x59,
        X10CMD_DIRPADUP = 90,
        X10CMD_DIRPADLEFT = 0x5b,
        X10CMD_DIRPADDOWN = 0x5c,
        X10CMD_DIRPADRIGHTUP = 0x5d,
        X10CMD_DIRPADRIGHTDOWN = 0x5e,
        X10CMD_DIRPADLEFTDOWN = 0x5f,
        X10CMD_DIRPADLEFTUP = 0x60,
        X10CMD_BOOKMARK = 0x61,
        X10CMD_RESIZE = 0x62,
        X10CMD_CHECK = 0x63,
        X10CMD_LEFTMOUSEDOUBLECLICK = 100,
        X10CMD_RIGHTMOUSEDOUBLECLICK = 0x65,
        X10CMD_PANLEFT = 0x66,
        X10CMD_PANRIGHT = 0x67,
        X10CMD_PANUP = 0x68,
        X10CMD_PANDOWN = 0x69,
        X10CMD_CAMGOPOSITION1 = 0x6a,
        X10CMD_CAMSETPOSITION1 = 0x6b,
        X10CMD_CAMGOPOSITION2 = 0x6c,
        X10CMD_CAMSETPOSITION2 = 0x6d,
        X10CMD_CAMGOPOSITION3 = 110,
        X10CMD_CAMSETPOSITION3 = 0x6f,
        X10CMD_CAMGOPOSITION4 = 0x70,
        X10CMD_CAMSETPOSITION4 = 0x71,
        X10CMD_CAMCENTER = 0x72,
        X10CMD_CAMSWEEP = 0x73,
        X10CMD_CAMCLEARALLPOSITIONS = 0x74,
        X10CMD_CAMENTERSWEEPTESTMODE = 0x75,
        X10CMD_FILLEDHAND = 0x76,
        X10CMD_ZOOMIN = 0x77,
        X10CMD_ZOOMOUT = 120,
        X10CMD_GOPOSITION5 = 0x79,
        X10CMD_SETPOSITION5 = 0x7a,
        X10CMD_GOPOSITION6 = 0x7b,
        X10CMD_SETPOSITION6 = 0x7c,
        X10CMD_GOPOSITION7 = 0x7d,
        X10CMD_SETPOSITION7 = 0x7e,
        X10CMD_GOPOSITION8 = 0x7f,
        X10CMD_SETPOSITION8 = 0x80,
        X10CMD_GOPOSITION9 = 0x81,
        X10CMD_SETPOSITION9 = 130,
        X10CMD_FOCUSUP = 0x83,
        X10CMD_FOCUSDOWN = 0x84,
        X10CMD_IRISUP = 0x85,
        X10CMD_IRISDOWN = 0x86,
        X10CMD_PTZON = 0x87,
        X10CMD_PTZOFF = 0x88,
        X10CMD_INPUT = 0x89,
        X10CMD_ZOOM = 0x8a,
        X10CMD_AUTOFOCUS = 0x8b,
        X10CMD_MTALBUM = 140,
        X10CMD_MTARTIST = 0x8d,
        X10CMD_MTGENRE = 0x8e,
        X10CMD_MTTRACK = 0x8f,
        X10CMD_MTPLAYLIST = 0x90,
        /// <summary>
        /// The numbering jumps from 0x90 (144) to 150 here, so the values 145 to 149 have no name.
        /// </summary>
        X10CMD_MTPC = 150,
        X10CMD_MTLEFT = 0x97,
        X10CMD_MTRIGHT = 0x98,
        X10CMD_MTUP = 0x99,
        X10CMD_MTDOWN = 0x9a,
        X10CMD_MTENTER = 0x9b,
        X10CMD_MTADDDELETE = 0x9c,
        X10CMD_MTAB = 0x9d,
        X10CMD_MTTV = 0x9e,
        X10CMD_MTVCR = 0x9f,
        X10CMD_MTRADIO = 160,
        X10CMD_MTCHANNELLIST = 0xa1,
        X10CMD_SCROLLUP1 = 0xa2,
        X10CMD_SCROLLUP2 = 0xa3,
        X10CMD_SCROLLUP3 = 0xa4,
        X10CMD_SCROLLUP4 = 0xa5,
        X10CMD_SCROLLUP5 = 0xa6,
        X10CMD_SCROLLUP6 = 0xa7,
        X10CMD_SCROLLUP7 = 0xa8,
        X10CMD_SCROLLUP8 = 0xa9,
        X10CMD_SCROLLUP9 = 170,
        X10CMD_SCROLLUP10 = 0xab,
        X10CMD_SCROLLUP11 = 0xac,
        X10CMD_SCROLLUP12 = 0xad,
        X10CMD_SCROLLUP13 = 0xae,
        X10CMD_SCROLLUP14 = 0xaf,
        X10CMD_SCROLLUP15 = 0xb0,
        X10CMD_SCROLLUP16 = 0xb1,
        X10CMD_SCROLLDN1 = 0xb2,
        X10CMD_SCROLLDN2 = 0xb3,
        X10CMD_SCROLLDN3 = 180,
        X10CMD_SCROLLDN4 = 0xb5,
        X10CMD_SCROLLDN5 = 0xb6,
        X10CMD_SCROLLDN6 = 0xb7,
        X10CMD_SCROLLDN7 = 0xb8,
        X10CMD_SCROLLDN8 = 0xb9,
        X10CMD_SCROLLDN9 = 0xba,
        X10CMD_SCROLLDN10 = 0xbb,
        X10CMD_SCROLLDN11 = 0xbc,
        X10CMD_SCROLLDN12 = 0xbd,
        X10CMD_SCROLLDN13 = 190,
        X10CMD_SCROLLDN14 = 0xbf,
        X10CMD_SCROLLDN15 = 0xc0,
        X10CMD_SCROLLDN16 = 0xc1,
        /// <summary>
        /// These eight mouse-pad members reuse 0xba through 0xc1, the same values as SCROLLDN9
        /// through SCROLLDN16. For example, 0xbe is both SCROLLDN13 and MOUSEPAD_RIGHT. The number
        /// alone cannot tell the two meanings apart.
        /// </summary>
        X10CMD_MOUSEPAD_LEFTUP = 0xba,
        X10CMD_MOUSEPAD_UP = 0xbb,
        X10CMD_MOUSEPAD_RIGHTUP = 0xbc,
        X10CMD_MOUSEPAD_LEFT = 0xbd,
        X10CMD_MOUSEPAD_RIGHT = 190,
        X10CMD_MOUSEPAD_LEFTDOWN = 0xbf,
        X10CMD_MOUSEPAD_DOWN = 0xc0,
        X10CMD_MOUSEPAD_RIGHTDOWN = 0xc1,
        X10CMD_MOUSEPAD_LBUTTON = 0xc2,
        X10CMD_OEMN1 = 0xc3,
        X10CMD_TRACKBALL = 0xc4,
        /// <summary>
        /// This value stands apart from the run that ends at 0xc4, so nothing is named between 0xc5
        /// and 0xfd.
        /// </summary>
        X10CMD_RFRECEIVERINIT = 0xfe
    }

    // Supporting enums referenced in X10CommandEventHandler
    [Guid("001000AF-4DEF-0003-10B6-DC5BA692C858")]
    public enum EX10Key
    {
        /// <summary>
        /// There is no zero member, so an uninitialised EX10Key (value 0) matches no name.
        /// </summary>
        X10KEY_ON = 1,
        X10KEY_OFF = 2,
        X10KEY_REPEAT = 3
    }

    [Guid("001000AF-4DEF-0002-10B6-DC5BA692C858")]
    public enum EX10Comm
    {
        /// <summary>
        /// Values 64 to 72 equal X10CMD_ON through X10CMD_EVENT in EX10Command, so casting between
        /// the two enums keeps the meaning in that range. At 73, however, X10COMM_DIRECT lines up
        /// with X10CMD_PC.
        /// </summary>
        X10COMM_ON = 64,
        X10COMM_OFF = 65,
        X10COMM_BRIGHT = 66,
        X10COMM_DIM = 67,
        X10COMM_ALL_LIGHTS_ON = 68,
        X10COMM_ALL_LIGHTS_OFF = 69,
        X10COMM_ALL_OFF = 70,
        X10COMM_EXTENDED = 71,
        X10COMM_EVENT = 72,
        X10COMM_DIRECT = 73
    }

    /// <summary>
    /// The BStr parameter arrives as a managed string. The timestamp is marshaled from a VARIANT
    /// into an object, so its runtime type depends on what the native side puts in it.
    /// </summary>
    public delegate void _DIX10ControlEvents_X10CommandEventHandler(
        [MarshalAs(UnmanagedType.BStr)] string bszCommand,
        EX10Command eCommand,
        int lAddress,
        EX10Key EKeyState,
        int lSequence,
        EX10Comm eCommandType,
        [MarshalAs(UnmanagedType.Struct)] object varTimestamp);
}
