' Handles the assistant settings area of the speech form. It keeps the list of devices exposed to
' voice control in step with the room, window and light parameters. It saves assistant choices
' (model, voice, instructions, flags, credentials) to the registry under "System\Assistant" as
' soon as a control changes, and it lets the user send a typed query or test credentials. The
' device list uses a two-step check: the MouseDown handler records whether a click hit the
' checkbox image, and ItemCheck accepts a change only when that flag is set. Each handler catches
' its own errors and passes them to storeException, so exceptions do not escape the UI event.
Imports System.IO
Imports System.Net.NetworkInformation
Imports CSCore.CoreAudioAPI
Imports Microsoft.Web.WebView2.Core

Partial Friend Class frmSpeech
    Inherits BaseForm

#Region "LV_GoogleDevices"
    ''' <summary>
    ''' Records whether the press landed on an item's checkbox image, so the ItemCheck that follows
    ''' can tell a real checkbox click from a change caused by a double-click or the keyboard.
    ''' </summary>
    Private Sub LV_GoogleDevices_MouseDown(sender As Object, e As MouseEventArgs) Handles LV_GoogleDevices.MouseDown
        Try
            Dim Info As ListViewHitTestInfo = LV_GoogleDevices.HitTest(e.Location)
            ' For example, a click on the item's text gives a Label location, so the flag becomes
            ' False and the next ItemCheck is reverted.
            m_checkByClick = (Info.Location = ListViewHitTestLocations.StateImage)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the public flag of a room, window or light when its checkbox is toggled by mouse. The
    ''' item's Tag selects the parameter table and registry writer, and the item's Name is the
    ''' lookup key.
    ''' </summary>
    Private Sub LV_GoogleDevices_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles LV_GoogleDevices.ItemCheck
        Try
            ' While the list is being filled by code, check changes pass through unchanged and
            ' nothing is written.
            If m_LVRefresh Then Exit Sub

            ' Any change not preceded by a checkbox click, such as double-clicking the row or
            ' pressing space, is undone by restoring the current value.
            If Not m_checkByClick Then
                e.NewValue = e.CurrentValue
                Exit Sub
            End If
            ' Clearing the flag here means one click allows exactly one change.
            m_checkByClick = False

            ' Only Checked counts as public; Indeterminate gives False.
            Dim blnIsPublic As Boolean = (e.NewValue = CheckState.Checked)
            Dim lvItem As System.Windows.Forms.ListViewItem = LV_GoogleDevices.Items(e.Index)
            ' Tags other than the three handled values fall through with no effect, and a missing
            ' Tag throws and is logged.
            Select Case LV_GoogleDevices.Items(e.Index).Tag.ToString
                Case "Raum"
                    Dim Index As Integer = getRaumID4Name(lvItem.Name)
                    Dim RaumP As clRaumParameter = RaumPar(Index)
                    ' If the name lookup yields no parameter object, the change stays visible in
                    ' the list but is not saved.
                    If Not RaumP Is Nothing Then
                        RaumP.isPublic = blnIsPublic
                        ' The object is assigned back to its slot before being written to the
                        ' registry; the window and light branches follow the same order.
                        RaumPar(Index) = RaumP
                        writeRegRaumPar(RaumP, False)
                    End If
                Case "Fenster"
                    Dim Index As Integer = getFensterID4Name(lvItem.Name)
                    Dim FensterP As clFensterParameter = FensterPar(Index)
                    If Not FensterP Is Nothing Then
                        FensterP.isPublic = blnIsPublic
                        FensterPar(Index) = FensterP
                        writeRegFensterPar(FensterP, False)
                    End If
                Case "Licht"
                    Dim Index As Integer = getLichtID4Name(lvItem.Name)
                    Dim LichtP As clLichtParameter = LichtPar(Index)
                    If Not LichtP Is Nothing Then
                        LichtP.isPublic = blnIsPublic
                        LichtPar(Index) = LichtP
                        writeRegLichtPar(LichtP, False)
                    End If

            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sorting is delegated to the shared column-click helper, using this list's sorter.
    ''' </summary>
    Private Sub LV_GoogleDevices_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_GoogleDevices.ColumnClick
        LV_ColumnClick(sender, LV_Sorter, e)
    End Sub
#End Region

    Private Sub btnGoogleHomeSync_Click(sender As Object, e As EventArgs) Handles btnGoogleHomeSync.Click
        sendGoogleRequestSync()
    End Sub

    Private Sub btnGoogleHomeIn_Clear_Click(sender As Object, e As EventArgs) Handles btnGoogleHomeIn_Clear.Click
        lst_GoogleHomeIn.Clear()
    End Sub
    Private Sub btnGoogleHomeOut_Clear_Click(sender As Object, e As EventArgs) Handles btnGoogleHomeOut_Clear.Click
        lst_GoogleHomeOut.Clear()
    End Sub

    ''' <summary>
    ''' Stamps each device in a sync state dictionary with the current time in the fourth column
    ''' (sub-item index 3), then bumps the visible sync counter. Keys that do not match an item name
    ''' are ignored, and the counter rises once per call even when the dictionary is empty.
    ''' </summary>
    Friend Sub upd_LV_GoogleDevices(states As Dictionary(Of String, Object))
        Try
            For Each s In states
                If LV_GoogleDevices.Items.ContainsKey(s.Key) Then
                    ' The lookup is by item key, which is the same Name the ItemCheck handler uses
                    ' to find parameters.
                    LV_GoogleDevices.Items(s.Key).SubItems.Item(3).Text = Format(Now, "HH:mm:ss")
                End If
            Next
            SyncCount += 1
            Lab_SyncCount.Text = $"Anzahl Sync: {SyncCount}"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the layout string the panel raises on every cell resize, so it can be restored later.
    ''' </summary>
    Private Sub PanelGoogleHome_OnCellResized(data As String) Handles PanelGoogleHome.OnCellResized
        writeRegistryValue("System\Assistant", "PanelGoogleHomeLayout", data, False)
    End Sub

#Region "api links"
    ''' <summary>
    ''' Opens the page in the default browser. If it cannot be started, the exception is logged and
    ''' the user sees a warning; the link handlers below follow the same pattern.
    ''' </summary>
    Private Sub LinkGoogleCloudApi_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkGoogleCloudApi.LinkClicked
        Try
            Dim url As String = "https://console.cloud.google.com/apis/library"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            storeException(ex, Nothing)
            MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LinkChatGPTApi_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkChatGPTApi.LinkClicked
        Try
            Dim url As String = "https://platform.openai.com/account/api-keys"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            storeException(ex, Nothing)
            MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub LinkGeminiApi_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkGeminiApi.LinkClicked
        Try
            Dim url As String = "https://aistudio.google.com/apikey"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            storeException(ex, Nothing)
            MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub LinkGoogleGraphApi_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            Dim url As String = "https://console.cloud.google.com/apis/library"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            storeException(ex, Nothing)
            MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LinkClaudeApi_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkClaudeApi.LinkClicked
        Try
            Dim url As String = "https://console.anthropic.com/dashboard"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            storeException(ex, Nothing)
            MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Lets the user pick the JSON credential file. The button is disabled while the dialog is open
    ''' and re-enabled on each normal exit path.
    ''' </summary>
    Private Sub btn_OfdGoogleAuthFile_Click(sender As Object, e As EventArgs) Handles btn_OfdGoogleAuthFile.Click
        Try
            Dim Filename As String
            Dim openFD As New OpenFileDialog
            Me.btn_OfdGoogleAuthFile.Enabled = False
            openFD.Filter = "JSON|*.json"
            If Trim(Me.txt_GoogleAuthFile.Text) = "" Then
                openFD.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            Else
                ' A path in the text box that cannot be parsed is ignored, leaving the dialog's
                ' default folder.
                Try
                    openFD.InitialDirectory = System.IO.Path.GetDirectoryName(Me.txt_GoogleAuthFile.Text)
                Catch ex As Exception
                End Try
            End If
            If openFD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Filename = openFD.FileName
                ' On an empty name the button is re-enabled before leaving, because the early exit
                ' skips the re-enable at the end.
                If Filename = "" Then
                    Me.btn_OfdGoogleAuthFile.Enabled = True
                    Exit Sub
                End If
                ' Only an existing file is copied into the text box; otherwise a warning is shown
                ' and the old text is kept.
                If My.Computer.FileSystem.FileExists(Filename) Then
                    Me.txt_GoogleAuthFile.Text = Filename
                Else
                    MessageBox.Show("Datei existiert nicht!", "Achtung", MessageBoxButtons.OK)
                End If
            End If
            Me.btn_OfdGoogleAuthFile.Enabled = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_GoogleAuthTest_Click(sender As Object, e As EventArgs) Handles btn_GoogleAuthTest.Click
        Try
            ' Validates the path currently in the text box rather than the saved GoogleAuthFile
            ' value, so a file can be checked before saving. The result's msg detail is appended
            ' under the verdict line.
            Dim result = clsGoogleAuth.ValidateGoogleAuthFile(txt_GoogleAuthFile.Text, False)
            Dim msg As String = If(result.valid, "Die Google Authentifizierungsdatei ist gültig.", "Die Google Authentifizierungsdatei ist ungültig!")
            Dim icon As MessageBoxIcon = If(result.valid, MessageBoxIcon.Information, MessageBoxIcon.Error)
            System.Windows.Forms.MessageBox.Show(msg & vbNewLine & result.msg, "Info", System.Windows.Forms.MessageBoxButtons.OK, icon)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles both typing and list selection. Each change is saved under the assistant name plus
    ''' "Model", so each assistant keeps its own model; for example, an assistant named X stores
    ''' under "XModel".
    ''' </summary>
    Private Sub cbo_AssistantModel_TextChanged(sender As Object, e As EventArgs) Handles cbo_AssistantModel.TextChanged, cbo_AssistantModel.SelectedIndexChanged
        Try
            ' Empty text, such as while the box is being cleared, is not saved.
            If cbo_AssistantModel.Text = "" Then Exit Sub
            CurrentAssistant.Model = cbo_AssistantModel.Text
            writeRegistryValue("System\Assistant", CurrentAssistant.Name & "Model", CurrentAssistant.Model, False)
            LabCurrentAssistant.Text = $"KI: {CurrentAssistant.Name}, Model: {CurrentAssistant.Model}"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub AssistantVoiceSettings_Changed(sender As Object) Handles AssistantVoiceSettings.Changed
        Try
            ' Copies the voice control's settings into the shared speaker settings used for spoken
            ' replies, then saves speaker, volume, rate and pitch as separate string values.
            AssistantSpeakerSettings = AssistantVoiceSettings.Settings
            writeRegistryValue("System\Assistant", "Speaker", AssistantSpeakerSettings.Speaker, False)
            writeRegistryValue("System\Assistant", "Volume", AssistantSpeakerSettings.Volume.ToString, False)
            writeRegistryValue("System\Assistant", "Rate", AssistantSpeakerSettings.Rate.ToString, False)
            writeRegistryValue("System\Assistant", "Pitch", AssistantSpeakerSettings.Pitch.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_DeleteChatHistory_Click(sender As Object, e As EventArgs) Handles btn_DeleteChatHistory.Click
        Try
            ' After confirmation, clears the in-memory history, then the chat panel display, then
            ' the stored history file, which is deleted only if it exists.
            If MessageBox.Show("Soll der gesammte Chatverlauf gelöscht werden?", "Achtung", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ChatHistory.History.Clear()
                chatPanelControl.ClearMessages()
                If File.Exists(ChatHistoryStorage) Then File.Delete(ChatHistoryStorage)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the credential text boxes into the shared fields and saves each one, then
    ''' reinitializes voice audio and reruns the speech recognition switch handler so the new
    ''' credentials take effect.
    ''' </summary>
    Private Sub btn_SaveAuthKeys_Click(sender As Object, e As EventArgs) Handles btn_SaveAuthKeys.Click
        ' SaveSettingsEnabled is forced on for the whole method. The restore sits after the Try
        ' block, so it runs whether or not an exception was caught.
        Dim saveSettingsEnabledSave As Boolean = SaveSettingsEnabled
        SaveSettingsEnabled = True

        Try
            Me.btn_SaveAuthKeys.Enabled = False

            GoogleAuthFile = Me.txt_GoogleAuthFile.Text
            writeRegistryValue("System\Assistant", "GoogleAuthFile", GoogleAuthFile, False)

            ChatGPTApiKey = Me.txt_chatGPTApiKey.Text
            writeRegistryValue("System\Assistant", "ChatGPTApiKey", ChatGPTApiKey, False)

            GeminiApiKey = Me.txt_GeminiApiKey.Text
            writeRegistryValue("System\Assistant", "GeminiApiKey", GeminiApiKey, False)

            ClaudeApiKey = Me.txt_ClaudeApiKey.Text
            writeRegistryValue("System\Assistant", "ClaudeApiKey", ClaudeApiKey, False)

            ' This runs only after all keys are assigned, so it sees the new values.
            initVoiceAudio()

            ' AutoStart verwalten
            csOnOff_SpeechRecognition_Change(Nothing, Nothing)

            Me.btn_SaveAuthKeys.Enabled = True
        Catch ex As Exception
            storeException(ex, Nothing)
            Me.btn_SaveAuthKeys.Enabled = True
        End Try
        SaveSettingsEnabled = saveSettingsEnabledSave
    End Sub

    Private Sub btn_SaveInstructions_Click(sender As Object, e As EventArgs) Handles btn_SaveInstructions.Click
        Try
            ' Saves the in-memory instructions, which TBInstructions_TextChanged keeps current on
            ' every edit, so the text box is not read here.
            writeRegistryValue("System\Assistant", "Instructions", SpeechAssiInstructions, False)
            MessageBox.Show("Neue Instruktionen gespeichert.", "Info!", MessageBoxButtons.OK)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_DefaultInstructions_Click(sender As Object, e As EventArgs) Handles btn_DefaultInstructions.Click
        Try
            If MessageBox.Show("Sollen die aktuellen Instruktionen mit dem Standard überschrieben werden", "Achtung!", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Setting the text box fires TextChanged, which updates SpeechAssiInstructions as
                ' well before the default is written.
                TBInstructions.Text = DefaultSpeechAssiInstructions
                writeRegistryValue("System\Assistant", "Instructions", DefaultSpeechAssiInstructions, False)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub TBInstructions_TextChanged(sender As Object, e As EventArgs) Handles TBInstructions.TextChanged
        Try
            ' Edits stay in memory only until the save button is pressed.
            SpeechAssiInstructions = TBInstructions.Text
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chkUseLocalIntent_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseLocalIntent.CheckedChanged
        ' Each of these checkbox handlers updates its shared flag and saves it at once as "True"
        ' or "False".
        SpeechUseLocalIntent = chkUseLocalIntent.Checked
        writeRegistryValue("System\Assistant", "SpeechLocalIntent", SpeechUseLocalIntent.ToString, False)
    End Sub

    Private Sub chkDebugLogging_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebugLogging.CheckedChanged
        SpeechDebugLogging = chkDebugLogging.Checked
        writeRegistryValue("System\Assistant", "DebugLogging", SpeechDebugLogging.ToString, False)
    End Sub

    Private Sub chkSpeechOutputOnKeyBoard_CheckedChanged(sender As Object, e As EventArgs) Handles chkSpeechOutputOnKeyBoard.CheckedChanged
        SpeechOutputOnKeyBoard = chkSpeechOutputOnKeyBoard.Checked
        ' The response device controls are usable only while keyboard output is on.
        LabKeyBoardResponseDevice.Enabled = SpeechOutputOnKeyBoard
        cboKeyBoardResponseDevice.Enabled = SpeechOutputOnKeyBoard
        writeRegistryValue("System\Assistant", "SpeechOutputOnKeyBoard", SpeechOutputOnKeyBoard.ToString, False)
    End Sub

    Private Sub cboKeyBoardResponseDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboKeyBoardResponseDevice.SelectedIndexChanged
        KeyBoardResponseDevice = cboKeyBoardResponseDevice.Text
        writeRegistryValue("System\Assistant", "KeyBoardResponseDevice", KeyBoardResponseDevice.ToString, False)
    End Sub

    ''' <summary>
    ''' Sends typed text through the same analysis path as speech, tagged with the keyboard source.
    ''' The controller name is the chosen response device when keyboard output is on, and this
    ''' computer's name otherwise.
    ''' </summary>
    Private Async Sub btn_SendAssistantQuery_Click(sender As Object, e As EventArgs) Handles btn_SendAssistantQuery.Click
        Try
            Dim Query As String = txt_AssistantQuery.Text.Trim
            ' Whitespace-only input is dropped before the text box is cleared, so the user's text
            ' is kept in that case.
            If Query = "" Then Exit Sub

            txt_AssistantQuery.Text = ""

            ' send Query-String
            Dim message As New clChatMessage
            message.query = Query
            message.source = eSpeechMessageSource.KeyBoard
            message.ControllerName = If(SpeechOutputOnKeyBoard, KeyBoardResponseDevice, My.Computer.Name)

            Dim Response = Await AnalyseSpeechText(message)
            ' The reply is spoken only when keyboard output is enabled and a device is chosen;
            ' otherwise no audio message is sent from here.
            If SpeechOutputOnKeyBoard AndAlso KeyBoardResponseDevice <> "" Then
                ' The response's continue-conversation flag is carried over to the audio message
                ' along with its text and the current speaker settings.
                Dim AudioMessage As New clAudioMessage With {.AudioDevice = KeyBoardResponseDevice, .Settings = AssistantSpeakerSettings, .Message = Response.Text, .ContinueConversation = Response.ContinueConversation}
                Await ExecuteAudioMessage(Me.Name, AudioMessage)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "ChatGPT"
    Private Async Sub btn_ChatGPTTest_Click(sender As Object, e As EventArgs) Handles btn_ChatGPTTest.Click
        Try
            ' The key check is awaited inside the Try, so exceptions raised after the await are
            ' still caught and logged by this Async Sub.
            Dim isValid = Await ValidateGPTApiKeyAsync()
            Dim msg As String = If(isValid, "Der API-Schlüssel ist gültig.", "Der API-Schlüssel ist ungültig!")
            Dim icon As MessageBoxIcon = If(isValid, MessageBoxIcon.Information, MessageBoxIcon.Error)
            System.Windows.Forms.MessageBox.Show(msg, "Info", System.Windows.Forms.MessageBoxButtons.OK, icon)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region
End Class
