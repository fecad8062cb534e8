' Keeps a component's input count within a range set by its type, and runs the audio tab's test
' playback. Each play button renders text to a WAV file with text-to-speech and plays it on the
' chosen device through the shared m_Player field. The button caption switches between Play and
' Stop to track whether playback is running. A checkbox shows the message after special-string
' conversion. Each handler sends errors to storeException instead of letting them propagate.
Partial Public Class frmEditSchProperties
    Inherits BaseForm

    ''' <summary>
    ''' The range depends on the type: for example, Und allows 2 to 10 inputs, Zähler exactly 3, and
    ''' any unlisted type exactly 1. InputCount goes to setLimit by reference with those bounds.
    ''' </summary>
    Private Sub setInputCountLimit(CompType As eCompType, ByRef InputCount As Integer)
        Try
            Dim min As Integer
            Dim max As Integer
            Select Case CompType
                Case eCompType.Flip, eCompType.DIF, eCompType.FS, eCompType.OP, eCompType.ZeitZähler, eCompType.ZeitZählerAna
                    min = 2
                    max = 2
                Case eCompType.Und, eCompType.Oder, eCompType.XOder, eCompType.Multiplexer, eCompType.Addier, eCompType.Merker
                    min = 2
                    max = 10
                Case eCompType.Zähler, eCompType.AnaZähler, eCompType.AnaSwitch
                    min = 3
                    max = 3
                Case Else
                    min = 1
                    max = 1
            End Select
            setLimit(InputCount, min, max)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "TabPage Audio"
    Private Async Sub btnPlayVoiceMedia_Click(sender As Object, e As EventArgs) Handles btnPlayVoiceMedia.Click
        Try
            ' A Stop caption only stops playback when a player exists. If m_Player is Nothing,
            ' execution falls through and a new playback starts.
            If Me.btnPlayVoiceMedia.Text = "Stop" Then
                If m_Player IsNot Nothing Then
                    m_Player.StopPlayback(False)
                    Me.btnPlayVoiceMedia.Text = "Play"
                    Exit Sub
                End If
            End If
            ' Each start creates a new player for the device currently selected and subscribes
            ' m_player_PlaybackFinished to that instance.
            m_Player = New clsAudioPlayer(Me.cboAudioDevice.Text)
            AddHandler m_Player.PlaybackFinished, AddressOf m_player_PlaybackFinished
            Dim LangCode As String = "de"
            Dim StartTxt As String = ""
            Dim VoiceObj = clsAudioTools.getSpeakerObj4Name(Me.csVoiceSettings.Settings.Speaker)
            ' A German voice gets a German introduction. Every other language code gets English.
            Select Case VoiceObj.LanguageCode
                Case "de-DE"
                    StartTxt = "Mein Name ist "
                Case Else
                    StartTxt = "My Name is "
            End Select
            Dim WavFile As String
            ' Replace removes the language code from the voice name, so a voice named "Voice1
            ' de-DE" with code "de-DE" speaks "Mein Name ist Voice1 ", keeping the trailing space.
            Dim Msg = New clAudioMessage With {
                        .Message = StartTxt & Replace(VoiceObj.Name, VoiceObj.LanguageCode, ""),
                        .AudioDevice = Me.cboAudioDevice.Text,
                        .RingTone = "",
                        .Voice = VoiceObj,
                        .SourceID = -1,
                        .Settings = Me.csVoiceSettings.Settings,
                        .ContinueConversation = False
                    }
            WavFile = Await clsAudioTools.TTS_Speak(Msg)
            ' The caption becomes Stop only after synthesis finishes, so while awaiting, the
            ' button still reads Play.
            Me.btnPlayVoiceMedia.Text = "Stop"
            m_Player.Volume = Me.csVoiceSettings.Settings.Volume
            m_Player.Play(WavFile, -1, 0, False, False, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub btnPlayMessageTest_Click(sender As Object, e As EventArgs) Handles btnPlayMessageTest.Click
        Try
            ' An empty message returns before the Stop check, so with an empty text box this
            ' button neither stops nor starts playback.
            If Me.txtMessage.Text = "" Then Exit Sub
            If Me.btnPlayMessageTest.Text = "Stop" Then
                If m_Player IsNot Nothing Then
                    m_Player.StopPlayback(False)
                    Me.btnPlayMessageTest.Text = "Play"
                    Exit Sub
                End If
            End If
            m_Player = New clsAudioPlayer(Me.cboAudioDevice.Text)
            AddHandler m_Player.PlaybackFinished, AddressOf m_player_PlaybackFinished
            ' Unlike the voice test, no Voice or RingTone is set here.
            Dim Msg = New clAudioMessage With {
                .Message = Me.txtMessage.Text,
                .AudioDevice = Me.cboAudioDevice.Text,
                .SourceID = -1,
                .Settings = Me.csVoiceSettings.Settings,
                .ContinueConversation = False
            }
            Dim WavFile As String = Await clsAudioTools.TTS_Speak(Msg)
            Me.btnPlayMessageTest.Text = "Stop"
            m_Player.Volume = Me.csVoiceSettings.Settings.Volume
            m_Player.Play(WavFile, -1, 0, False, False, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    Private Async Sub chkMessagePreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkMessagePreview.CheckedChanged
        Try
            Dim Check As Boolean = Me.chkMessagePreview.Checked
            ' Unchecking only hides the preview and keeps its old text.
            Me.txtMessagePreview.Visible = Check
            If Check Then
                Me.UseWaitCursor = True
                Me.txtMessagePreview.BringToFront()
                Me.txtMessagePreview.Text = Await clsAudioTools.ConvertSpecialString(Me.txtMessage.Text)
                Me.UseWaitCursor = False
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            ' This also clears the wait cursor when the awaited conversion throws.
            Me.UseWaitCursor = False
        End Try
    End Sub
End Class
