' Sets up the speech assistant form on load: toggles, panel layouts, provider choice, voice
' settings and other options are restored from the "System\Assistant" registry section. The rule
' tree is filled from SpeechAssiRules and stored chat history is replayed into the chat panel.
' Image lists are filled first so the rule tree and the Google device list view can use them.
' updateVoices and updateKeyBoardAudioDeviceList refill their lists later and re-read the stored
' selection so it survives the refresh. Every method sends exceptions to storeException, so a
' failure ends that method without escaping it.
Imports System.Net.WebRequestMethods
Imports File = System.IO.File
Imports CSCore.Streams
Imports Google.Protobuf.WellKnownTypes
Imports DalmeRex.modSpeechAnalyser

Partial Friend Class frmSpeech
    Inherits BaseForm

    Private Property LV_Sorter As ListViewColumnSorter
    Private Property currentRule As String
    Private Property SyncCount As Integer
    Private WithEvents m_player As clsAudioPlayer

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Assigned first, so the shared reference points at this form even if a later step
            ' throws.
            public_frmSpeech = Me

            ' Must run before TV_Rules and LV_GoogleDevices are given these image lists below.
            loadImages()

            setFormGlobals(Me)

            rbSpeechMain.BackImage = My.Resources.Resources.MicrophoneDisabled
            rbSpeechSettings.BackImage = My.Resources.Resources.Settings
            rbSpeechGoogle.BackImage = My.Resources.Resources.GoogleHome
            ' The click handler is called with Nothing for both arguments to open the main page,
            ' so it must not rely on sender or e.
            rbSpeechMain_Click(Nothing, Nothing)

            csOnOff_SpeechRecognition.Value = readRegistryValue("System\Assistant", "SpeechRecognitionOnOff", False)
            ' The handler is called directly so its effects are applied with the value just
            ' loaded.
            csOnOff_SpeechRecognition_Change(Nothing, Nothing)

            csOnOff_UserRules.Value = readRegistryValue("System\Assistant", "SpeechUserRulesOnOff", False)
            csOnOff_UserRules_Change(Nothing, Nothing)

            ' The master panel is usable only while speech recognition is switched on.
            PanelSpeechMaster.Enabled = csOnOff_SpeechRecognition.Value
            PanelSpeechMaster.restoreLayout(readRegistryValue("System\Assistant", "PanelSpeechMasterLayout", ""))

            PanelGoogleHome.restoreLayout(readRegistryValue("System\Assistant", "PanelGoogleHomeLayout", ""))

            ' List of assistant providers
            cbo_Assistant.Items.AddRange(AssistantProviders.Select(Function(p) p.Name).ToArray())
            ' When nothing is stored, the first provider in AssistantProviders is selected.
            cbo_Assistant.Text = readRegistryValue("System\Assistant", "Assistant", AssistantProviders.FirstOrDefault().Name)

            ' Each label takes the colour chatPanelControl uses for one source and role pair, so
            ' the labels match the chat messages.
            LabAssistant.BackColor = chatPanelControl(eSpeechMessageSource.Speech, eSpeechMessageRole.assistant)
            LabSpeechInput.BackColor = chatPanelControl(eSpeechMessageSource.Speech, eSpeechMessageRole.user)
            LabKeyboardInput.BackColor = chatPanelControl(eSpeechMessageSource.KeyBoard, eSpeechMessageRole.user)

            'load rules
            TV_Rules.ImageList = RuleTVImageList
            For Each r As clsSpeechAssiRule In SpeechAssiRules
                ' Each rule becomes a top-level node, in the order of SpeechAssiRules.
                TV_Rules.Nodes.Add(createNode4Rule(r))
            Next

            ' load History to ChatPanel
            For Each msg In ChatHistory.History
                ' Each history entry adds two messages: the query as user with its recorded
                ' source, and the answer as assistant, always with the Speech source.
                chatPanelControl.AddMessage(msg.source, eSpeechMessageRole.user, msg.query)
                chatPanelControl.AddMessage(eSpeechMessageSource.Speech, eSpeechMessageRole.assistant, msg.answer)
            Next

            'fill dialog with voices
            AssistantVoiceSettings.SpeakerList = clsAudioTools.VoiceSpeaker
            ' Defaults when nothing is stored: no speaker, volume 20, rate 1.0, pitch 0.
            AssistantVoiceSettings.Settings = New clsAudioTools.clVoiceSettings With {.Speaker = readRegistryValue("System\Assistant", "Speaker", ""),
                                                                                      .Volume = readRegistryValue("System\Assistant", "Volume", 20),
                                                                                      .Rate = readRegistryValue("System\Assistant", "Rate", 1.0F),
                                                                                      .Pitch = readRegistryValue("System\Assistant", "Pitch", 0)}

            TBInstructions.Text = readRegistryValue("System\Assistant", "Instructions", DefaultSpeechAssiInstructions)

            chkUseLocalIntent.Checked = readRegistryValue("System\Assistant", "SpeechLocalIntent", True)
            chkDebugLogging.Checked = readRegistryValue("System\Assistant", "DebugLogging", True)

            chkSpeechOutputOnKeyBoard.Checked = readRegistryValue("System\Assistant", "SpeechOutputOnKeyBoard", True)
            ' This sets only the text; updateKeyBoardAudioDeviceList fills the items later and
            ' applies the stored name again.
            cboKeyBoardResponseDevice.Text = readRegistryValue("System\Assistant", "KeyBoardResponseDevice", "")

            With LV_GoogleDevices
                .ListViewItemSorter = LV_Sorter
                .SmallImageList = GoogleDeviceImageList
                .FullRowSelect = True
                .CheckBoxes = True

                ' Headers are the enum member names, in the order Activ, Name, NickNames, Sync;
                ' the widths are in pixels.
                .Columns.Add(eLVGoogleDevices.Activ.ToString, 80)
                .Columns.Add(eLVGoogleDevices.Name.ToString, 180)
                .Columns.Add(eLVGoogleDevices.NickNames.ToString, 180)
                .Columns.Add(eLVGoogleDevices.Sync.ToString, 100)

            End With

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub loadImages()

        Try
            ' create image list
            With RuleTVImageList.Images
                ' Clearing first keeps keys unique if this runs more than once; each image is
                ' keyed by its mmIcon name.
                .Clear()
                .Add(mmIcon.Desktop.ToString, My.Resources.Resources.Desktop)
                .Add(mmIcon.Folder.ToString, My.Resources.Resources.Folder)
                .Add(mmIcon.FolderOpen.ToString, My.Resources.Resources.FolderOpen)
                .Add(mmIcon.Musik.ToString, My.Resources.Resources.Musikfile)
                .Add(mmIcon.Photo.ToString, My.Resources.Resources.Photo)
                .Add(mmIcon.Video.ToString, My.Resources.Resources.Video)
                .Add(mmIcon.Remote.ToString, My.Resources.Resources.Fernbedienung)
                .Add(mmIcon.Kontakt.ToString, My.Resources.Resources.DalmeRexKontakt)
                .Add(mmIcon.Port.ToString, My.Resources.Resources.DalmeRexPortOut)
                .Add(mmIcon.Licht.ToString, My.Resources.Resources.Licht)
                .Add(mmIcon.Multimedia.ToString, My.Resources.Resources.Musik)
                .Add(mmIcon.Motor.ToString, My.Resources.Resources.Roll)
                .Add(mmIcon.Radio.ToString, My.Resources.Resources.Speaker1)
                .Add(mmIcon.File.ToString, My.Resources.Resources.tsSheet)

            End With

            With GoogleDeviceImageList.Images
                .Clear()
                ' Google device images are keyed by fixed strings rather than by an enum.
                .Add("Raum", My.Resources.Resources.Raum)
                .Add("Fenster", My.Resources.Resources.Fenster)
                .Add("Licht", My.Resources.Resources.Licht)
            End With

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub updateVoices(ByVal speakers As List(Of clsAudioTools.clVoice))

        Try
            AssistantVoiceSettings.SpeakerList = speakers
            ' After the speaker list is replaced, the stored speaker is selected again.
            AssistantVoiceSettings.setSpeaker(readRegistryValue("System\Assistant", "Speaker", ""))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Friend Sub updateKeyBoardAudioDeviceList()

        Try
            ' The stored device name is read before the items are cleared, so it can be applied to
            ' the refilled list.
            Dim kbDevice = readRegistryValue("System\Assistant", "KeyBoardResponseDevice", "")
            Dim deviceList = getAudioDeviceList(True)

            cboKeyBoardResponseDevice.Items.Clear()
            cboKeyBoardResponseDevice.Items.AddRange(deviceList.ToArray)
            cboKeyBoardResponseDevice.Text = kbDevice
            setComboWidth(cboKeyBoardResponseDevice)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setComboWidth(cmb As ComboBox)
        Try
            ' Lower bound: an empty list leaves the combo 50 pixels wide.
            Dim maxWidth As Integer = 50

            ' Calculate the required width from the longest item in the list
            Using g As Graphics = cmb.CreateGraphics
                For Each item As Object In cmb.Items
                    Dim curItem = item.ToString
                    Dim itemSize As Integer = g.MeasureString(curItem, cmb.Font).Width
                    ' Room for the drop-down scrollbar plus a 10 pixel margin; for example, a 120
                    ' pixel item with a 17 pixel scrollbar needs 147.
                    itemSize += SystemInformation.VerticalScrollBarWidth + 10
                    If itemSize > maxWidth Then maxWidth = itemSize
                Next
            End Using

            ' Set the width
            cmb.Width = maxWidth

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each cell resize stores the new layout string; Form_Load passes it to restoreLayout on the
    ''' next start.
    ''' </summary>
    Private Sub PanelSpeechMaster_OnCellResized(data As [String]) Handles PanelSpeechMaster.OnCellResized
        writeRegistryValue("System\Assistant", "PanelSpeechMasterLayout", data, False)
    End Sub
End Class
