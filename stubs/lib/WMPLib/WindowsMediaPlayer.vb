' Stand-in for WMPLib (the Windows Media Player COM control, Windows only, not served here). Only
' the members the SpeechServer (006) calls. There is no sound card here: play() only marks the
' player as playing the URL it was given.
Namespace WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPlaying = 3
        wmppsMediaEnded = 8
        wmppsReady = 10
    End Enum

    Public Class WindowsMediaPlayer
        Public Property URL As String = ""
        Public Property playState As WMPPlayState = WMPPlayState.wmppsUndefined
        Public ReadOnly Property controls As IWMPControls

        Public Sub New()
            controls = New IWMPControls(Me)
        End Sub
    End Class

    Public Class IWMPControls
        Private ReadOnly m_Player As WindowsMediaPlayer

        Friend Sub New(player As WindowsMediaPlayer)
            m_Player = player
        End Sub

        Public Sub play()
            m_Player.playState = If(m_Player.URL = "", WMPPlayState.wmppsReady, WMPPlayState.wmppsPlaying)
        End Sub
    End Class
End Namespace
