Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SpeechServer.My.MySettings
            Get
                ' Every access returns MySettings.Default, the one shared instance, so changes
                ' made through My.Settings are seen everywhere.
                Return Global.SpeechServer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
