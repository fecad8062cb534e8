' Handles the assistant controls on the speech form. Two buttons check the Gemini and Claude API
' keys and report the result in a message box. Choosing an assistant looks up its provider, stores
' the choice in the registry, loads that provider's models asynchronously and restores the model
' last saved for it. The play button speaks a short self-introduction in the configured assistant
' voice through the default audio device, and its caption switches to "Stop" while it plays. Every
' handler sends its exceptions to storeException.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Google.Cloud.TextToSpeech.V1
Imports Google.Protobuf
Imports MetadataExtractor.Formats.Adobe
Imports NAudio.Midi
Imports TagLib.Gif

Partial Friend Class frmSpeech
    Inherits BaseForm

#Region "Enum"

    Private Enum eLVGoogleDevices
        Activ = 0
        Name = 1
        NickNames = 2
        Sync = 3
    End Enum

#End Region

#Region "Form Events"

#Region "Tab ChatGPT"

    Private Async Sub btn_GeminiTest_Click(sender As Object, e As EventArgs) Handles btn_GeminiTest.Click
        Try
            ' A True result means the key is valid, and anything else shows the error box. If
            ' validation throws, neither box appears and the exception goes to the Catch.
            If Await ValidateGeminiApiKeyAsync() = True Then
                MessageBox.Show("Der API-Schlüssel ist gültig.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Der API-Schlüssel ist ungültig!", "Info", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Async Sub btn_ClaudeTest_Click(sender As Object, e As EventArgs) Handles btn_ClaudeTest.Click
        Try
            If Await ValidateClaudeApiKeyAsync() = True Then
                MessageBox.Show("Der API-Schlüssel ist gültig.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Der API-Schlüssel ist ungültig!", "Info", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Holds the sequence number of the latest selection event. Overlapping asynchronous handlers
    ''' compare against it, so only the newest one fills the model list.
    ''' </summary>
    Private m_modelRequestId As Integer

    ''' <summary>
    ''' Fires on every text change, so typing a name that matches no provider leaves
    ''' CurrentAssistant as Nothing and the exception goes to storeException. Mono's DropDownList
    ''' raises no TextChanged, only SelectedIndexChanged.
    ''' </summary>
    Private Async Sub cbo_Assistant_TextChanged(sender As Object, e As EventArgs) Handles cbo_Assistant.TextChanged, cbo_Assistant.SelectedIndexChanged
        Try
            ' The counter goes up before the empty-text exit, so clearing the box also cancels any
            ' model load still pending. Example: selecting A sets id 1 and selecting B sets id 2
            ' before A's models arrive. When A resumes, 1 <> 2, so it exits without touching the
            ' list.
            m_modelRequestId += 1
            Dim requestId As Integer = m_modelRequestId
            If cbo_Assistant.Text = "" Then Exit Sub
            ' The provider names are compared without regard to case. If none matches, the result
            ' is Nothing.
            CurrentAssistant = AssistantProviders.FirstOrDefault(Function(p) p.Name.ToLower = cbo_Assistant.Text.ToLower)
            writeRegistryValue("System\Assistant", "Assistant", CurrentAssistant.Name, False)
            ' The old provider's models are cleared before the await, so they are not shown while
            ' the new list loads.
            cbo_AssistantModel.Items.Clear()
            Dim models As List(Of String) = Await CurrentAssistant.GetAvailableModelsAsync()
            If requestId <> m_modelRequestId Then Exit Sub
            ' Combobox füllen
            If models IsNot Nothing AndAlso models.Count > 0 Then
                cbo_AssistantModel.Items.AddRange(models.ToArray())
                ' The registry key is the provider name followed by "Model", so a provider named X
                ' reads "XModel". When nothing is stored, the first model in the list is used.
                cbo_AssistantModel.Text = readRegistryValue(Of String)("System\Assistant", CurrentAssistant.Name + "Model", models.FirstOrDefault)
                CurrentAssistant.Model = cbo_AssistantModel.Text
            End If
            ' This runs even when no models came back, and then shows whatever Model the provider
            ' already had.
            LabCurrentAssistant.Text = $"KI: {CurrentAssistant.Name}, Model: {CurrentAssistant.Model}"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub btn_PlayDefaultAssiSpeaker_Click(sender As Object, e As EventArgs) Handles btn_PlayDefaultAssiSpeaker.Click
        Try
            ' The button caption doubles as the playback state. "Stop" together with an existing
            ' player stops playback instead of starting a new one.
            If btn_PlayDefaultAssiSpeaker.Text = "Stop" AndAlso m_player IsNot Nothing Then
                m_player.StopPlayback(False)
                Exit Sub
            End If

            ' Each start creates a new player on the default device and subscribes
            ' m_player_PlaybackFinished to it.
            m_player = New clsAudioPlayer(clsAudioPlayer.getDefaultAudioDevice().FriendlyName)
            AddHandler m_player.PlaybackFinished, AddressOf m_player_PlaybackFinished

            Dim greeting As String = ""
            Dim voice As clsAudioTools.clVoice = clsAudioTools.getSpeakerObj4Name(AssistantVoiceSettings.Settings.Speaker)
            Dim languageCode As String = voice.LanguageCode
            ' Only "de-DE" gets the German greeting, and every other language code gets the
            ' English one.
            Select Case languageCode
                Case "de-DE"
                    greeting = "Mein Name ist "
                Case Else
                    greeting = "My Name is "
            End Select

            ' Every occurrence of the language code is removed from the voice name before it is
            ' spoken. Example: a voice named "de-DE-Wavenet-A" with code "de-DE" is announced as
            ' "-Wavenet-A".
            Dim audioMessage = New clAudioMessage With {
                .Message = greeting & Replace(voice.Name, voice.LanguageCode, ""),
                .Voice = voice,
                .AudioDevice = clsAudioPlayer.getDefaultAudioDevice().FriendlyName,
                .RingTone = "",
                .SourceID = -1,
                .Settings = AssistantVoiceSettings.Settings,
                .ContinueConversation = False
            }

            ' The text is synthesized and awaited before the caption changes, so if this fails the
            ' button keeps its previous text.
            Dim audioFile As String = Await clsAudioTools.TTS_Speak(audioMessage)
            btn_PlayDefaultAssiSpeaker.Text = "Stop"
            ' The volume comes from the same voice settings that were used for synthesis.
            m_player.Volume = AssistantVoiceSettings.Settings.Volume
            m_player.Play(audioFile, -1, 0, False, False, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
