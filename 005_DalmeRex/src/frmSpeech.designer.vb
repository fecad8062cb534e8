Partial Class frmSpeech
    Inherits BaseForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim clVoiceSettings1 As DalmeRex.clsAudioTools.clVoiceSettings = New DalmeRex.clsAudioTools.clVoiceSettings()
        Me.SpeechPanelMain = New System.Windows.Forms.Panel()
        Me.PanelSpeechMaster = New DalmeRex.csSplitTableLayout()
        Me.LabCurrentAssistant = New System.Windows.Forms.Label()
        Me.LabSpeechInput = New System.Windows.Forms.Label()
        Me.TV_Rules = New System.Windows.Forms.TreeView()
        Me.LabAssistant = New System.Windows.Forms.Label()
        Me.btnDeleteRule = New System.Windows.Forms.Button()
        Me.btnCopyRule = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.chatPanelControl = New DalmeRex.csChatPanelControl()
        Me.csOnOff_UserRules = New DalmeRex.csOnOff_Button()
        Me.btnAddRule = New System.Windows.Forms.Button()
        Me.btnEditRule = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_AssistantQuery = New System.Windows.Forms.TextBox()
        Me.LabKeyboardInput = New System.Windows.Forms.Label()
        Me.btn_SendAssistantQuery = New System.Windows.Forms.Button()
        Me.btn_ClearAssistantQuery = New System.Windows.Forms.Button()
        Me.csOnOff_SpeechRecognition = New DalmeRex.csOnOff_Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbo_Assistant = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_PlayDefaultAssiSpeaker = New System.Windows.Forms.Button()
        Me.SpeechPanelSettings = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelAssiKeys = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_ClaudeTest = New System.Windows.Forms.Button()
        Me.LinkClaudeApi = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txt_ClaudeApiKey = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_GoogleAuthFile = New System.Windows.Forms.TextBox()
        Me.btn_OfdGoogleAuthFile = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LinkGoogleCloudApi = New System.Windows.Forms.LinkLabel()
        Me.btn_GoogleAuthTest = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txt_chatGPTApiKey = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LinkChatGPTApi = New System.Windows.Forms.LinkLabel()
        Me.btn_GeminiTest = New System.Windows.Forms.Button()
        Me.btn_ChatGPTTest = New System.Windows.Forms.Button()
        Me.LinkGeminiApi = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_GeminiApiKey = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btn_SaveAuthKeys = New System.Windows.Forms.Button()
        Me.PanelSettings = New System.Windows.Forms.Panel()
        Me.chkUseLocalIntent = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbo_AssistantModel = New System.Windows.Forms.ComboBox()
        Me.LabKeyBoardResponseDevice = New System.Windows.Forms.Label()
        Me.cboKeyBoardResponseDevice = New System.Windows.Forms.ComboBox()
        Me.chkSpeechOutputOnKeyBoard = New System.Windows.Forms.CheckBox()
        Me.chkDebugLogging = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btn_DeleteChatHistory = New System.Windows.Forms.Button()
        Me.AssistantVoiceSettings = New DalmeRex.csVoiceSettings()
        Me.PanelIinstuktions = New System.Windows.Forms.Panel()
        Me.btn_DefaultInstructions = New System.Windows.Forms.Button()
        Me.btn_SaveInstructions = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBInstructions = New System.Windows.Forms.RichTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lab_AssistantHeader = New System.Windows.Forms.Label()
        Me.RuleTVImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.rbSpeechSettings = New DalmeRex.csRadioButton()
        Me.rbSpeechMain = New DalmeRex.csRadioButton()
        Me.rbSpeechGoogle = New DalmeRex.csRadioButton()
        Me.SpeechPanelGoogle = New System.Windows.Forms.Panel()
        Me.PanelGoogleHome = New DalmeRex.csSplitTableLayout()
        Me.btnGoogleHomeSync = New System.Windows.Forms.Button()
        Me.btnGoogleHomeOut_Clear = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lst_GoogleHomeOut = New DalmeRex.csListBox()
        Me.btnGoogleHomeIn_Clear = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lst_GoogleHomeIn = New DalmeRex.csListBox()
        Me.Lab_SyncCount = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LV_GoogleDevices = New DalmeRex.csListView()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GoogleDeviceImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SpeechPanelMain.SuspendLayout()
        Me.PanelSpeechMaster.SuspendLayout()
        Me.SpeechPanelSettings.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelAssiKeys.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.PanelSettings.SuspendLayout()
        Me.PanelIinstuktions.SuspendLayout()
        Me.SpeechPanelGoogle.SuspendLayout()
        Me.PanelGoogleHome.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpeechPanelMain
        '
        Me.SpeechPanelMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SpeechPanelMain.BackColor = System.Drawing.Color.DarkGray
        Me.SpeechPanelMain.Controls.Add(Me.PanelSpeechMaster)
        Me.SpeechPanelMain.Controls.Add(Me.csOnOff_SpeechRecognition)
        Me.SpeechPanelMain.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeechPanelMain.Location = New System.Drawing.Point(8, 52)
        Me.SpeechPanelMain.Name = "SpeechPanelMain"
        Me.SpeechPanelMain.Size = New System.Drawing.Size(1328, 617)
        Me.SpeechPanelMain.TabIndex = 7
        Me.SpeechPanelMain.Tag = "ColBg_1"
        '
        'PanelSpeechMaster
        '
        Me.PanelSpeechMaster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelSpeechMaster.BackColor = System.Drawing.Color.LightGray
        Me.PanelSpeechMaster.ColumnCount = 11
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.PanelSpeechMaster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 91.0!))
        Me.PanelSpeechMaster.Controls.Add(Me.LabCurrentAssistant, 6, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.LabSpeechInput, 8, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.TV_Rules, 0, 1)
        Me.PanelSpeechMaster.Controls.Add(Me.LabAssistant, 7, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.btnDeleteRule, 3, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.btnCopyRule, 2, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.Label55, 4, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.chatPanelControl, 4, 1)
        Me.PanelSpeechMaster.Controls.Add(Me.csOnOff_UserRules, 0, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.btnAddRule, 0, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.btnEditRule, 1, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.Label4, 4, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.txt_AssistantQuery, 5, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.LabKeyboardInput, 10, 0)
        Me.PanelSpeechMaster.Controls.Add(Me.btn_SendAssistantQuery, 10, 2)
        Me.PanelSpeechMaster.Controls.Add(Me.btn_ClearAssistantQuery, 9, 2)
        Me.PanelSpeechMaster.Location = New System.Drawing.Point(10, 56)
        Me.PanelSpeechMaster.MinCellSize = 20
        Me.PanelSpeechMaster.Name = "PanelSpeechMaster"
        Me.PanelSpeechMaster.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelSpeechMaster.RowCount = 3
        Me.PanelSpeechMaster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.PanelSpeechMaster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelSpeechMaster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelSpeechMaster.Size = New System.Drawing.Size(1308, 555)
        Me.PanelSpeechMaster.TabIndex = 46
        Me.PanelSpeechMaster.Tag = "ColBg_2"
        '
        'LabCurrentAssistant
        '
        Me.LabCurrentAssistant.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabCurrentAssistant.AutoSize = True
        Me.LabCurrentAssistant.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabCurrentAssistant.Location = New System.Drawing.Point(573, 28)
        Me.LabCurrentAssistant.Margin = New System.Windows.Forms.Padding(3)
        Me.LabCurrentAssistant.Name = "LabCurrentAssistant"
        Me.LabCurrentAssistant.Size = New System.Drawing.Size(11, 15)
        Me.LabCurrentAssistant.TabIndex = 55
        Me.LabCurrentAssistant.Text = "-"
        '
        'LabSpeechInput
        '
        Me.LabSpeechInput.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabSpeechInput.AutoSize = True
        Me.LabSpeechInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PanelSpeechMaster.SetColumnSpan(Me.LabSpeechInput, 2)
        Me.LabSpeechInput.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSpeechInput.Location = New System.Drawing.Point(1110, 12)
        Me.LabSpeechInput.Name = "LabSpeechInput"
        Me.LabSpeechInput.Padding = New System.Windows.Forms.Padding(4)
        Me.LabSpeechInput.Size = New System.Drawing.Size(99, 23)
        Me.LabSpeechInput.TabIndex = 51
        Me.LabSpeechInput.Tag = "userBG"
        Me.LabSpeechInput.Text = "Spracheingabe"
        '
        'TV_Rules
        '
        Me.TV_Rules.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TV_Rules.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PanelSpeechMaster.SetColumnSpan(Me.TV_Rules, 4)
        Me.TV_Rules.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TV_Rules.Location = New System.Drawing.Point(5, 49)
        Me.TV_Rules.Name = "TV_Rules"
        Me.TV_Rules.Size = New System.Drawing.Size(452, 466)
        Me.TV_Rules.TabIndex = 29
        '
        'LabAssistant
        '
        Me.LabAssistant.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabAssistant.AutoSize = True
        Me.LabAssistant.BackColor = System.Drawing.Color.Silver
        Me.LabAssistant.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabAssistant.Location = New System.Drawing.Point(1035, 12)
        Me.LabAssistant.Name = "LabAssistant"
        Me.LabAssistant.Padding = New System.Windows.Forms.Padding(4)
        Me.LabAssistant.Size = New System.Drawing.Size(66, 23)
        Me.LabAssistant.TabIndex = 49
        Me.LabAssistant.Tag = "userBG"
        Me.LabAssistant.Text = "Assistent"
        '
        'btnDeleteRule
        '
        Me.btnDeleteRule.Location = New System.Drawing.Point(265, 521)
        Me.btnDeleteRule.Name = "btnDeleteRule"
        Me.btnDeleteRule.Size = New System.Drawing.Size(75, 28)
        Me.btnDeleteRule.TabIndex = 49
        Me.btnDeleteRule.Text = "Löschen"
        Me.btnDeleteRule.UseVisualStyleBackColor = True
        '
        'btnCopyRule
        '
        Me.btnCopyRule.Location = New System.Drawing.Point(175, 521)
        Me.btnCopyRule.Name = "btnCopyRule"
        Me.btnCopyRule.Size = New System.Drawing.Size(84, 28)
        Me.btnCopyRule.TabIndex = 50
        Me.btnCopyRule.Text = "Duplizieren"
        Me.btnCopyRule.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label55.AutoSize = True
        Me.PanelSpeechMaster.SetColumnSpan(Me.Label55, 2)
        Me.Label55.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(463, 28)
        Me.Label55.Margin = New System.Windows.Forms.Padding(3)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(77, 15)
        Me.Label55.TabIndex = 27
        Me.Label55.Text = "Chat-Verlauf:"
        '
        'chatPanelControl
        '
        Me.chatPanelControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chatPanelControl.BackColor = System.Drawing.Color.White
        Me.chatPanelControl.BubbleMargin = New System.Windows.Forms.Padding(3)
        Me.chatPanelControl.BubblePadding = New System.Windows.Forms.Padding(8)
        Me.PanelSpeechMaster.SetColumnSpan(Me.chatPanelControl, 7)
        Me.chatPanelControl.Location = New System.Drawing.Point(463, 49)
        Me.chatPanelControl.Name = "chatPanelControl"
        Me.chatPanelControl.Size = New System.Drawing.Size(840, 466)
        Me.chatPanelControl.TabIndex = 48
        Me.chatPanelControl.Tag = ""
        '
        'csOnOff_UserRules
        '
        Me.csOnOff_UserRules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_UserRules.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_UserRules.Border = 3
        Me.PanelSpeechMaster.SetColumnSpan(Me.csOnOff_UserRules, 4)
        Me.csOnOff_UserRules.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_UserRules.Image = Nothing
        Me.csOnOff_UserRules.Location = New System.Drawing.Point(5, 5)
        Me.csOnOff_UserRules.Name = "csOnOff_UserRules"
        Me.csOnOff_UserRules.Size = New System.Drawing.Size(236, 38)
        Me.csOnOff_UserRules.TabIndex = 46
        Me.csOnOff_UserRules.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_UserRules.TextFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_UserRules.TextLabel = "Benutzer definierte Regeln"
        Me.csOnOff_UserRules.TriStateMode = False
        Me.csOnOff_UserRules.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_UserRules.Value = False
        '
        'btnAddRule
        '
        Me.btnAddRule.Location = New System.Drawing.Point(5, 521)
        Me.btnAddRule.Name = "btnAddRule"
        Me.btnAddRule.Size = New System.Drawing.Size(74, 28)
        Me.btnAddRule.TabIndex = 47
        Me.btnAddRule.Text = "Neu"
        Me.btnAddRule.UseVisualStyleBackColor = True
        '
        'btnEditRule
        '
        Me.btnEditRule.Location = New System.Drawing.Point(85, 521)
        Me.btnEditRule.Name = "btnEditRule"
        Me.btnEditRule.Size = New System.Drawing.Size(84, 28)
        Me.btnEditRule.TabIndex = 48
        Me.btnEditRule.Text = "Bearbeiten"
        Me.btnEditRule.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(463, 528)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 15)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Frage:"
        '
        'txt_AssistantQuery
        '
        Me.txt_AssistantQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSpeechMaster.SetColumnSpan(Me.txt_AssistantQuery, 4)
        Me.txt_AssistantQuery.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_AssistantQuery.Location = New System.Drawing.Point(513, 524)
        Me.txt_AssistantQuery.Name = "txt_AssistantQuery"
        Me.txt_AssistantQuery.Size = New System.Drawing.Size(666, 22)
        Me.txt_AssistantQuery.TabIndex = 45
        '
        'LabKeyboardInput
        '
        Me.LabKeyboardInput.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabKeyboardInput.AutoSize = True
        Me.LabKeyboardInput.BackColor = System.Drawing.Color.LightGreen
        Me.LabKeyboardInput.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabKeyboardInput.Location = New System.Drawing.Point(1218, 12)
        Me.LabKeyboardInput.Name = "LabKeyboardInput"
        Me.LabKeyboardInput.Padding = New System.Windows.Forms.Padding(4)
        Me.LabKeyboardInput.Size = New System.Drawing.Size(81, 23)
        Me.LabKeyboardInput.TabIndex = 52
        Me.LabKeyboardInput.Tag = "userBG"
        Me.LabKeyboardInput.Text = "Texteingabe"
        '
        'btn_SendAssistantQuery
        '
        Me.btn_SendAssistantQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SendAssistantQuery.Location = New System.Drawing.Point(1228, 521)
        Me.btn_SendAssistantQuery.Name = "btn_SendAssistantQuery"
        Me.btn_SendAssistantQuery.Size = New System.Drawing.Size(75, 28)
        Me.btn_SendAssistantQuery.TabIndex = 46
        Me.btn_SendAssistantQuery.Text = "Los"
        Me.btn_SendAssistantQuery.UseVisualStyleBackColor = True
        '
        'btn_ClearAssistantQuery
        '
        Me.btn_ClearAssistantQuery.Location = New System.Drawing.Point(1185, 521)
        Me.btn_ClearAssistantQuery.Name = "btn_ClearAssistantQuery"
        Me.btn_ClearAssistantQuery.Size = New System.Drawing.Size(27, 28)
        Me.btn_ClearAssistantQuery.TabIndex = 53
        Me.btn_ClearAssistantQuery.Text = "X"
        Me.btn_ClearAssistantQuery.UseVisualStyleBackColor = True
        '
        'csOnOff_SpeechRecognition
        '
        Me.csOnOff_SpeechRecognition.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_SpeechRecognition.Border = 3
        Me.csOnOff_SpeechRecognition.Image = Nothing
        Me.csOnOff_SpeechRecognition.Location = New System.Drawing.Point(15, 8)
        Me.csOnOff_SpeechRecognition.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.csOnOff_SpeechRecognition.Name = "csOnOff_SpeechRecognition"
        Me.csOnOff_SpeechRecognition.Size = New System.Drawing.Size(201, 42)
        Me.csOnOff_SpeechRecognition.TabIndex = 6
        Me.csOnOff_SpeechRecognition.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_SpeechRecognition.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_SpeechRecognition.TextLabel = "Spracherkennung"
        Me.csOnOff_SpeechRecognition.TriStateMode = False
        Me.csOnOff_SpeechRecognition.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_SpeechRecognition.Value = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 15)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Assistent:"
        '
        'cbo_Assistant
        '
        Me.cbo_Assistant.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_Assistant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Assistant.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Assistant.FormattingEnabled = True
        Me.cbo_Assistant.Location = New System.Drawing.Point(79, 180)
        Me.cbo_Assistant.Name = "cbo_Assistant"
        Me.cbo_Assistant.Size = New System.Drawing.Size(343, 24)
        Me.cbo_Assistant.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(138, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 22)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Einstellungen:"
        '
        'btn_PlayDefaultAssiSpeaker
        '
        Me.btn_PlayDefaultAssiSpeaker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PlayDefaultAssiSpeaker.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_PlayDefaultAssiSpeaker.Location = New System.Drawing.Point(338, 434)
        Me.btn_PlayDefaultAssiSpeaker.Name = "btn_PlayDefaultAssiSpeaker"
        Me.btn_PlayDefaultAssiSpeaker.Size = New System.Drawing.Size(84, 26)
        Me.btn_PlayDefaultAssiSpeaker.TabIndex = 43
        Me.btn_PlayDefaultAssiSpeaker.Text = "Play"
        Me.btn_PlayDefaultAssiSpeaker.UseVisualStyleBackColor = True
        '
        'SpeechPanelSettings
        '
        Me.SpeechPanelSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpeechPanelSettings.BackColor = System.Drawing.Color.DarkGray
        Me.SpeechPanelSettings.Controls.Add(Me.TableLayoutPanel1)
        Me.SpeechPanelSettings.Controls.Add(Me.Lab_AssistantHeader)
        Me.SpeechPanelSettings.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeechPanelSettings.Location = New System.Drawing.Point(232, 27)
        Me.SpeechPanelSettings.Name = "SpeechPanelSettings"
        Me.SpeechPanelSettings.Size = New System.Drawing.Size(1328, 617)
        Me.SpeechPanelSettings.TabIndex = 12
        Me.SpeechPanelSettings.Tag = "ColBg_1"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 7.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 7.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.PanelAssiKeys, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelSettings, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelIinstuktions, 4, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 56)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1308, 555)
        Me.TableLayoutPanel1.TabIndex = 48
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'PanelAssiKeys
        '
        Me.PanelAssiKeys.BackColor = System.Drawing.Color.LightGray
        Me.PanelAssiKeys.Controls.Add(Me.TableLayoutPanel2)
        Me.PanelAssiKeys.Controls.Add(Me.Label5)
        Me.PanelAssiKeys.Controls.Add(Me.Label28)
        Me.PanelAssiKeys.Controls.Add(Me.btn_SaveAuthKeys)
        Me.PanelAssiKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelAssiKeys.Location = New System.Drawing.Point(0, 0)
        Me.PanelAssiKeys.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelAssiKeys.Name = "PanelAssiKeys"
        Me.PanelAssiKeys.Size = New System.Drawing.Size(431, 555)
        Me.PanelAssiKeys.TabIndex = 13
        Me.PanelAssiKeys.Tag = "ColBg_2"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btn_ClaudeTest, 2, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkClaudeApi, 1, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 0, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.Label45, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_ClaudeApiKey, 0, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.Label12, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_GoogleAuthFile, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_OfdGoogleAuthFile, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label39, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkGoogleCloudApi, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_GoogleAuthTest, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label51, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_chatGPTApiKey, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label27, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkChatGPTApi, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_GeminiTest, 2, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_ChatGPTTest, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkGeminiApi, 1, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_GeminiApiKey, 0, 7)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(11, 104)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 12
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(412, 408)
        Me.TableLayoutPanel2.TabIndex = 65
        Me.TableLayoutPanel2.Tag = "ColBg_3"
        '
        'btn_ClaudeTest
        '
        Me.btn_ClaudeTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.btn_ClaudeTest, 2)
        Me.btn_ClaudeTest.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ClaudeTest.Location = New System.Drawing.Point(340, 354)
        Me.btn_ClaudeTest.Name = "btn_ClaudeTest"
        Me.btn_ClaudeTest.Size = New System.Drawing.Size(69, 28)
        Me.btn_ClaudeTest.TabIndex = 59
        Me.btn_ClaudeTest.Text = "Test"
        Me.btn_ClaudeTest.UseVisualStyleBackColor = True
        '
        'LinkClaudeApi
        '
        Me.LinkClaudeApi.AutoSize = True
        Me.LinkClaudeApi.Location = New System.Drawing.Point(163, 351)
        Me.LinkClaudeApi.Name = "LinkClaudeApi"
        Me.LinkClaudeApi.Size = New System.Drawing.Size(87, 16)
        Me.LinkClaudeApi.TabIndex = 57
        Me.LinkClaudeApi.TabStop = True
        Me.LinkClaudeApi.Text = "Key anfordern"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Info
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 351)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(148, 21)
        Me.Label9.TabIndex = 58
        Me.Label9.Tag = "none"
        Me.Label9.Text = "Chat mit Antropic Claude"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Me.Label45.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(3, 3)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(111, 15)
        Me.Label45.TabIndex = 6
        Me.Label45.Text = "Google-Auth-Datei:"
        '
        'txt_ClaudeApiKey
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txt_ClaudeApiKey, 4)
        Me.txt_ClaudeApiKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_ClaudeApiKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ClaudeApiKey.Location = New System.Drawing.Point(3, 327)
        Me.txt_ClaudeApiKey.Name = "txt_ClaudeApiKey"
        Me.txt_ClaudeApiKey.Size = New System.Drawing.Size(406, 21)
        Me.txt_ClaudeApiKey.TabIndex = 56
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 309)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 15)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "Claude-Api-Key:"
        '
        'txt_GoogleAuthFile
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txt_GoogleAuthFile, 3)
        Me.txt_GoogleAuthFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_GoogleAuthFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GoogleAuthFile.Location = New System.Drawing.Point(3, 21)
        Me.txt_GoogleAuthFile.Name = "txt_GoogleAuthFile"
        Me.txt_GoogleAuthFile.Size = New System.Drawing.Size(368, 21)
        Me.txt_GoogleAuthFile.TabIndex = 7
        '
        'btn_OfdGoogleAuthFile
        '
        Me.btn_OfdGoogleAuthFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OfdGoogleAuthFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OfdGoogleAuthFile.Location = New System.Drawing.Point(379, 21)
        Me.btn_OfdGoogleAuthFile.Name = "btn_OfdGoogleAuthFile"
        Me.btn_OfdGoogleAuthFile.Size = New System.Drawing.Size(30, 21)
        Me.btn_OfdGoogleAuthFile.TabIndex = 20
        Me.btn_OfdGoogleAuthFile.Text = "..."
        Me.btn_OfdGoogleAuthFile.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Info
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(3, 45)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(148, 21)
        Me.Label39.TabIndex = 18
        Me.Label39.Tag = "none"
        Me.Label39.Text = "Google Sprach-Engine"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkGoogleCloudApi
        '
        Me.LinkGoogleCloudApi.AutoSize = True
        Me.LinkGoogleCloudApi.Location = New System.Drawing.Point(163, 45)
        Me.LinkGoogleCloudApi.Name = "LinkGoogleCloudApi"
        Me.LinkGoogleCloudApi.Size = New System.Drawing.Size(85, 16)
        Me.LinkGoogleCloudApi.TabIndex = 15
        Me.LinkGoogleCloudApi.TabStop = True
        Me.LinkGoogleCloudApi.Text = "Google Cloud"
        '
        'btn_GoogleAuthTest
        '
        Me.btn_GoogleAuthTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.btn_GoogleAuthTest, 2)
        Me.btn_GoogleAuthTest.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_GoogleAuthTest.Location = New System.Drawing.Point(340, 48)
        Me.btn_GoogleAuthTest.Name = "btn_GoogleAuthTest"
        Me.TableLayoutPanel2.SetRowSpan(Me.btn_GoogleAuthTest, 2)
        Me.btn_GoogleAuthTest.Size = New System.Drawing.Size(69, 28)
        Me.btn_GoogleAuthTest.TabIndex = 52
        Me.btn_GoogleAuthTest.Text = "Test"
        Me.btn_GoogleAuthTest.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(3, 105)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(104, 15)
        Me.Label51.TabIndex = 13
        Me.Label51.Text = "ChatGPT-Api-Key:"
        '
        'txt_chatGPTApiKey
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txt_chatGPTApiKey, 4)
        Me.txt_chatGPTApiKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_chatGPTApiKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_chatGPTApiKey.Location = New System.Drawing.Point(3, 123)
        Me.txt_chatGPTApiKey.Name = "txt_chatGPTApiKey"
        Me.txt_chatGPTApiKey.Size = New System.Drawing.Size(406, 21)
        Me.txt_chatGPTApiKey.TabIndex = 14
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Info
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(3, 147)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(148, 21)
        Me.Label27.TabIndex = 17
        Me.Label27.Tag = "none"
        Me.Label27.Text = "Chat mit OpenAI"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkChatGPTApi
        '
        Me.LinkChatGPTApi.AutoSize = True
        Me.LinkChatGPTApi.Location = New System.Drawing.Point(163, 147)
        Me.LinkChatGPTApi.Name = "LinkChatGPTApi"
        Me.LinkChatGPTApi.Size = New System.Drawing.Size(87, 16)
        Me.LinkChatGPTApi.TabIndex = 16
        Me.LinkChatGPTApi.TabStop = True
        Me.LinkChatGPTApi.Text = "Key anfordern"
        '
        'btn_GeminiTest
        '
        Me.btn_GeminiTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.btn_GeminiTest, 2)
        Me.btn_GeminiTest.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_GeminiTest.Location = New System.Drawing.Point(340, 252)
        Me.btn_GeminiTest.Name = "btn_GeminiTest"
        Me.TableLayoutPanel2.SetRowSpan(Me.btn_GeminiTest, 2)
        Me.btn_GeminiTest.Size = New System.Drawing.Size(69, 28)
        Me.btn_GeminiTest.TabIndex = 54
        Me.btn_GeminiTest.Text = "Test"
        Me.btn_GeminiTest.UseVisualStyleBackColor = True
        '
        'btn_ChatGPTTest
        '
        Me.btn_ChatGPTTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.btn_ChatGPTTest, 2)
        Me.btn_ChatGPTTest.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ChatGPTTest.Location = New System.Drawing.Point(340, 150)
        Me.btn_ChatGPTTest.Name = "btn_ChatGPTTest"
        Me.TableLayoutPanel2.SetRowSpan(Me.btn_ChatGPTTest, 2)
        Me.btn_ChatGPTTest.Size = New System.Drawing.Size(69, 28)
        Me.btn_ChatGPTTest.TabIndex = 53
        Me.btn_ChatGPTTest.Text = "Test"
        Me.btn_ChatGPTTest.UseVisualStyleBackColor = True
        '
        'LinkGeminiApi
        '
        Me.LinkGeminiApi.AutoSize = True
        Me.LinkGeminiApi.Location = New System.Drawing.Point(163, 249)
        Me.LinkGeminiApi.Name = "LinkGeminiApi"
        Me.LinkGeminiApi.Size = New System.Drawing.Size(87, 16)
        Me.LinkGeminiApi.TabIndex = 50
        Me.LinkGeminiApi.TabStop = True
        Me.LinkGeminiApi.Text = "Key anfordern"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Info
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 249)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(148, 21)
        Me.Label6.TabIndex = 51
        Me.Label6.Tag = "none"
        Me.Label6.Text = "Chat mit Google Gemini"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 207)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 15)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "Gemini-Api-Key:"
        '
        'txt_GeminiApiKey
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txt_GeminiApiKey, 4)
        Me.txt_GeminiApiKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_GeminiApiKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GeminiApiKey.Location = New System.Drawing.Point(3, 225)
        Me.txt_GeminiApiKey.Name = "txt_GeminiApiKey"
        Me.txt_GeminiApiKey.Size = New System.Drawing.Size(406, 21)
        Me.txt_GeminiApiKey.TabIndex = 49
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(85, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(239, 22)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Authentifizierungs-Keys:"
        '
        'Label28
        '
        Me.Label28.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(10, 45)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(412, 57)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Damit Sie die Funktionen Sprach-Ein/Ausgabe und KI-Unterhaltungen nützen können," &
    " benötigen Sie jeweils einen Authentifizierungs Schlüssel. Sie können diese über " &
    "die Links anfordern."
        '
        'btn_SaveAuthKeys
        '
        Me.btn_SaveAuthKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SaveAuthKeys.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveAuthKeys.Location = New System.Drawing.Point(327, 515)
        Me.btn_SaveAuthKeys.Name = "btn_SaveAuthKeys"
        Me.btn_SaveAuthKeys.Size = New System.Drawing.Size(93, 30)
        Me.btn_SaveAuthKeys.TabIndex = 5
        Me.btn_SaveAuthKeys.Text = "Speichern"
        Me.btn_SaveAuthKeys.UseVisualStyleBackColor = True
        '
        'PanelSettings
        '
        Me.PanelSettings.BackColor = System.Drawing.Color.LightGray
        Me.PanelSettings.Controls.Add(Me.chkUseLocalIntent)
        Me.PanelSettings.Controls.Add(Me.Label13)
        Me.PanelSettings.Controls.Add(Me.cbo_AssistantModel)
        Me.PanelSettings.Controls.Add(Me.LabKeyBoardResponseDevice)
        Me.PanelSettings.Controls.Add(Me.cboKeyBoardResponseDevice)
        Me.PanelSettings.Controls.Add(Me.chkSpeechOutputOnKeyBoard)
        Me.PanelSettings.Controls.Add(Me.chkDebugLogging)
        Me.PanelSettings.Controls.Add(Me.Label11)
        Me.PanelSettings.Controls.Add(Me.btn_DeleteChatHistory)
        Me.PanelSettings.Controls.Add(Me.AssistantVoiceSettings)
        Me.PanelSettings.Controls.Add(Me.btn_PlayDefaultAssiSpeaker)
        Me.PanelSettings.Controls.Add(Me.Label8)
        Me.PanelSettings.Controls.Add(Me.Label2)
        Me.PanelSettings.Controls.Add(Me.cbo_Assistant)
        Me.PanelSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSettings.Location = New System.Drawing.Point(438, 0)
        Me.PanelSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelSettings.Name = "PanelSettings"
        Me.PanelSettings.Size = New System.Drawing.Size(431, 555)
        Me.PanelSettings.TabIndex = 15
        Me.PanelSettings.Tag = "ColBg_2"
        '
        'chkUseLocalIntent
        '
        Me.chkUseLocalIntent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkUseLocalIntent.AutoSize = True
        Me.chkUseLocalIntent.Checked = True
        Me.chkUseLocalIntent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseLocalIntent.Location = New System.Drawing.Point(17, 495)
        Me.chkUseLocalIntent.Name = "chkUseLocalIntent"
        Me.chkUseLocalIntent.Size = New System.Drawing.Size(178, 20)
        Me.chkUseLocalIntent.TabIndex = 60
        Me.chkUseLocalIntent.Text = "Benutze lokale Erkennung"
        Me.chkUseLocalIntent.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(30, 215)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 15)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "Model:"
        '
        'cbo_AssistantModel
        '
        Me.cbo_AssistantModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_AssistantModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_AssistantModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_AssistantModel.FormattingEnabled = True
        Me.cbo_AssistantModel.Location = New System.Drawing.Point(79, 211)
        Me.cbo_AssistantModel.Name = "cbo_AssistantModel"
        Me.cbo_AssistantModel.Size = New System.Drawing.Size(343, 24)
        Me.cbo_AssistantModel.TabIndex = 58
        '
        'LabKeyBoardResponseDevice
        '
        Me.LabKeyBoardResponseDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabKeyBoardResponseDevice.AutoSize = True
        Me.LabKeyBoardResponseDevice.Enabled = False
        Me.LabKeyBoardResponseDevice.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabKeyBoardResponseDevice.Location = New System.Drawing.Point(33, 459)
        Me.LabKeyBoardResponseDevice.Name = "LabKeyBoardResponseDevice"
        Me.LabKeyBoardResponseDevice.Size = New System.Drawing.Size(40, 15)
        Me.LabKeyBoardResponseDevice.TabIndex = 57
        Me.LabKeyBoardResponseDevice.Text = "Gerät:"
        '
        'cboKeyBoardResponseDevice
        '
        Me.cboKeyBoardResponseDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboKeyBoardResponseDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKeyBoardResponseDevice.Enabled = False
        Me.cboKeyBoardResponseDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKeyBoardResponseDevice.FormattingEnabled = True
        Me.cboKeyBoardResponseDevice.Location = New System.Drawing.Point(79, 455)
        Me.cboKeyBoardResponseDevice.Name = "cboKeyBoardResponseDevice"
        Me.cboKeyBoardResponseDevice.Size = New System.Drawing.Size(178, 24)
        Me.cboKeyBoardResponseDevice.TabIndex = 56
        '
        'chkSpeechOutputOnKeyBoard
        '
        Me.chkSpeechOutputOnKeyBoard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSpeechOutputOnKeyBoard.AutoSize = True
        Me.chkSpeechOutputOnKeyBoard.Location = New System.Drawing.Point(17, 433)
        Me.chkSpeechOutputOnKeyBoard.Name = "chkSpeechOutputOnKeyBoard"
        Me.chkSpeechOutputOnKeyBoard.Size = New System.Drawing.Size(264, 20)
        Me.chkSpeechOutputOnKeyBoard.TabIndex = 55
        Me.chkSpeechOutputOnKeyBoard.Text = "Sprachausgabe auch bei Tastatureingabe"
        Me.chkSpeechOutputOnKeyBoard.UseVisualStyleBackColor = True
        '
        'chkDebugLogging
        '
        Me.chkDebugLogging.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDebugLogging.AutoSize = True
        Me.chkDebugLogging.Checked = True
        Me.chkDebugLogging.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDebugLogging.Location = New System.Drawing.Point(17, 521)
        Me.chkDebugLogging.Name = "chkDebugLogging"
        Me.chkDebugLogging.Size = New System.Drawing.Size(112, 20)
        Me.chkDebugLogging.TabIndex = 54
        Me.chkDebugLogging.Text = "Debug Logging"
        Me.chkDebugLogging.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(412, 125)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Wählen Sie aus der Liste eine KI aus, Legen Sie die Stimme, Lautstärke usw fest."
        '
        'btn_DeleteChatHistory
        '
        Me.btn_DeleteChatHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_DeleteChatHistory.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DeleteChatHistory.Location = New System.Drawing.Point(276, 515)
        Me.btn_DeleteChatHistory.Name = "btn_DeleteChatHistory"
        Me.btn_DeleteChatHistory.Size = New System.Drawing.Size(146, 30)
        Me.btn_DeleteChatHistory.TabIndex = 52
        Me.btn_DeleteChatHistory.Text = "Chat Verlauf löschen"
        Me.btn_DeleteChatHistory.UseVisualStyleBackColor = True
        '
        'AssistantVoiceSettings
        '
        Me.AssistantVoiceSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AssistantVoiceSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AssistantVoiceSettings.Location = New System.Drawing.Point(13, 240)
        Me.AssistantVoiceSettings.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.AssistantVoiceSettings.Name = "AssistantVoiceSettings"
        clVoiceSettings1.Pitch = 0
        clVoiceSettings1.Rate = 1.0!
        clVoiceSettings1.Speaker = ""
        clVoiceSettings1.Volume = 5
        Me.AssistantVoiceSettings.Settings = clVoiceSettings1
        Me.AssistantVoiceSettings.Size = New System.Drawing.Size(409, 186)
        Me.AssistantVoiceSettings.SliderBackGroundColor = System.Drawing.Color.Silver
        Me.AssistantVoiceSettings.SliderPadding = New System.Windows.Forms.Padding(5)
        Me.AssistantVoiceSettings.TabIndex = 51
        Me.AssistantVoiceSettings.Tag = ""
        Me.AssistantVoiceSettings.ThumbSize = 70
        '
        'PanelIinstuktions
        '
        Me.PanelIinstuktions.BackColor = System.Drawing.Color.LightGray
        Me.PanelIinstuktions.Controls.Add(Me.btn_DefaultInstructions)
        Me.PanelIinstuktions.Controls.Add(Me.btn_SaveInstructions)
        Me.PanelIinstuktions.Controls.Add(Me.Label10)
        Me.PanelIinstuktions.Controls.Add(Me.TBInstructions)
        Me.PanelIinstuktions.Controls.Add(Me.Label3)
        Me.PanelIinstuktions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelIinstuktions.Location = New System.Drawing.Point(876, 0)
        Me.PanelIinstuktions.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelIinstuktions.Name = "PanelIinstuktions"
        Me.PanelIinstuktions.Size = New System.Drawing.Size(432, 555)
        Me.PanelIinstuktions.TabIndex = 16
        Me.PanelIinstuktions.Tag = "ColBg_2"
        '
        'btn_DefaultInstructions
        '
        Me.btn_DefaultInstructions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_DefaultInstructions.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DefaultInstructions.Location = New System.Drawing.Point(10, 515)
        Me.btn_DefaultInstructions.Name = "btn_DefaultInstructions"
        Me.btn_DefaultInstructions.Size = New System.Drawing.Size(93, 30)
        Me.btn_DefaultInstructions.TabIndex = 51
        Me.btn_DefaultInstructions.Text = "Default"
        Me.btn_DefaultInstructions.UseVisualStyleBackColor = True
        '
        'btn_SaveInstructions
        '
        Me.btn_SaveInstructions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SaveInstructions.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveInstructions.Location = New System.Drawing.Point(330, 515)
        Me.btn_SaveInstructions.Name = "btn_SaveInstructions"
        Me.btn_SaveInstructions.Size = New System.Drawing.Size(93, 30)
        Me.btn_SaveInstructions.TabIndex = 50
        Me.btn_SaveInstructions.Text = "Speichern"
        Me.btn_SaveInstructions.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(10, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(413, 95)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Geben Sie hier der KI Anweisungen wie sie auf Ihre Fragen reagieren soll. Sie könn" &
    "en Angeben in welcher Sprache, ob freundlich oder lustig, ausführlich oder kurz g" &
    "eantwortet werden soll."
        '
        'TBInstructions
        '
        Me.TBInstructions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBInstructions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBInstructions.Location = New System.Drawing.Point(10, 148)
        Me.TBInstructions.Name = "TBInstructions"
        Me.TBInstructions.Size = New System.Drawing.Size(413, 361)
        Me.TBInstructions.TabIndex = 48
        Me.TBInstructions.Text = ""
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(143, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 22)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Instruktionen:"
        '
        'Lab_AssistantHeader
        '
        Me.Lab_AssistantHeader.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Lab_AssistantHeader.AutoSize = True
        Me.Lab_AssistantHeader.Font = New System.Drawing.Font("Arial", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Lab_AssistantHeader.Location = New System.Drawing.Point(600, 15)
        Me.Lab_AssistantHeader.Name = "Lab_AssistantHeader"
        Me.Lab_AssistantHeader.Size = New System.Drawing.Size(107, 26)
        Me.Lab_AssistantHeader.TabIndex = 47
        Me.Lab_AssistantHeader.Text = "Assistent"
        '
        'RuleTVImageList
        '
        Me.RuleTVImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.RuleTVImageList.ImageSize = New System.Drawing.Size(25, 25)
        Me.RuleTVImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'rbSpeechSettings
        '
        Me.rbSpeechSettings.Activate = False
        Me.rbSpeechSettings.BackColor = System.Drawing.Color.Silver
        Me.rbSpeechSettings.BackImage = Nothing
        Me.rbSpeechSettings.Image = Nothing
        Me.rbSpeechSettings.Location = New System.Drawing.Point(152, 1)
        Me.rbSpeechSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSpeechSettings.Name = "rbSpeechSettings"
        Me.rbSpeechSettings.Opacity = 0.25!
        Me.rbSpeechSettings.RadioGroup = 0
        Me.rbSpeechSettings.Size = New System.Drawing.Size(55, 50)
        Me.rbSpeechSettings.TabIndex = 9
        Me.rbSpeechSettings.Value = False
        '
        'rbSpeechMain
        '
        Me.rbSpeechMain.Activate = False
        Me.rbSpeechMain.BackColor = System.Drawing.Color.Silver
        Me.rbSpeechMain.BackImage = Nothing
        Me.rbSpeechMain.Image = Nothing
        Me.rbSpeechMain.Location = New System.Drawing.Point(8, 1)
        Me.rbSpeechMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSpeechMain.Name = "rbSpeechMain"
        Me.rbSpeechMain.Opacity = 0.25!
        Me.rbSpeechMain.RadioGroup = 0
        Me.rbSpeechMain.Size = New System.Drawing.Size(55, 50)
        Me.rbSpeechMain.TabIndex = 8
        Me.rbSpeechMain.Value = True
        '
        'rbSpeechGoogle
        '
        Me.rbSpeechGoogle.Activate = False
        Me.rbSpeechGoogle.BackColor = System.Drawing.Color.Silver
        Me.rbSpeechGoogle.BackImage = Nothing
        Me.rbSpeechGoogle.Image = Nothing
        Me.rbSpeechGoogle.Location = New System.Drawing.Point(80, 1)
        Me.rbSpeechGoogle.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSpeechGoogle.Name = "rbSpeechGoogle"
        Me.rbSpeechGoogle.Opacity = 0.25!
        Me.rbSpeechGoogle.RadioGroup = 0
        Me.rbSpeechGoogle.Size = New System.Drawing.Size(55, 50)
        Me.rbSpeechGoogle.TabIndex = 13
        Me.rbSpeechGoogle.Value = False
        '
        'SpeechPanelGoogle
        '
        Me.SpeechPanelGoogle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpeechPanelGoogle.BackColor = System.Drawing.Color.DarkGray
        Me.SpeechPanelGoogle.Controls.Add(Me.PanelGoogleHome)
        Me.SpeechPanelGoogle.Controls.Add(Me.Label20)
        Me.SpeechPanelGoogle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeechPanelGoogle.Location = New System.Drawing.Point(278, 2)
        Me.SpeechPanelGoogle.Name = "SpeechPanelGoogle"
        Me.SpeechPanelGoogle.Size = New System.Drawing.Size(1328, 617)
        Me.SpeechPanelGoogle.TabIndex = 14
        Me.SpeechPanelGoogle.Tag = "ColBg_1"
        '
        'PanelGoogleHome
        '
        Me.PanelGoogleHome.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelGoogleHome.BackColor = System.Drawing.Color.LightGray
        Me.PanelGoogleHome.ColumnCount = 4
        Me.PanelGoogleHome.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.PanelGoogleHome.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.PanelGoogleHome.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.PanelGoogleHome.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.PanelGoogleHome.Controls.Add(Me.btnGoogleHomeSync, 1, 3)
        Me.PanelGoogleHome.Controls.Add(Me.btnGoogleHomeOut_Clear, 3, 3)
        Me.PanelGoogleHome.Controls.Add(Me.Label23, 3, 0)
        Me.PanelGoogleHome.Controls.Add(Me.lst_GoogleHomeOut, 3, 1)
        Me.PanelGoogleHome.Controls.Add(Me.btnGoogleHomeIn_Clear, 2, 3)
        Me.PanelGoogleHome.Controls.Add(Me.Label21, 2, 0)
        Me.PanelGoogleHome.Controls.Add(Me.lst_GoogleHomeIn, 2, 1)
        Me.PanelGoogleHome.Controls.Add(Me.Lab_SyncCount, 0, 3)
        Me.PanelGoogleHome.Controls.Add(Me.Label22, 0, 0)
        Me.PanelGoogleHome.Controls.Add(Me.LV_GoogleDevices, 0, 1)
        Me.PanelGoogleHome.Location = New System.Drawing.Point(10, 56)
        Me.PanelGoogleHome.MinCellSize = 20
        Me.PanelGoogleHome.Name = "PanelGoogleHome"
        Me.PanelGoogleHome.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelGoogleHome.RowCount = 4
        Me.PanelGoogleHome.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.PanelGoogleHome.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.PanelGoogleHome.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelGoogleHome.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelGoogleHome.Size = New System.Drawing.Size(1308, 555)
        Me.PanelGoogleHome.TabIndex = 51
        Me.PanelGoogleHome.Tag = "ColBg_2"
        '
        'btnGoogleHomeSync
        '
        Me.btnGoogleHomeSync.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoogleHomeSync.Location = New System.Drawing.Point(308, 521)
        Me.btnGoogleHomeSync.Name = "btnGoogleHomeSync"
        Me.btnGoogleHomeSync.Size = New System.Drawing.Size(120, 28)
        Me.btnGoogleHomeSync.TabIndex = 15
        Me.btnGoogleHomeSync.Text = "Syncronisieren"
        Me.btnGoogleHomeSync.UseVisualStyleBackColor = True
        '
        'btnGoogleHomeOut_Clear
        '
        Me.btnGoogleHomeOut_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoogleHomeOut_Clear.Location = New System.Drawing.Point(1208, 521)
        Me.btnGoogleHomeOut_Clear.Name = "btnGoogleHomeOut_Clear"
        Me.btnGoogleHomeOut_Clear.Size = New System.Drawing.Size(95, 28)
        Me.btnGoogleHomeOut_Clear.TabIndex = 10
        Me.btnGoogleHomeOut_Clear.Text = "Löschen"
        Me.btnGoogleHomeOut_Clear.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(864, 28)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(124, 15)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Antworten an Google:"
        '
        'lst_GoogleHomeOut
        '
        Me.lst_GoogleHomeOut.BackColor = System.Drawing.SystemColors.Window
        Me.lst_GoogleHomeOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_GoogleHomeOut.Capacity = 200
        Me.lst_GoogleHomeOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_GoogleHomeOut.EnsureLastItemVisible = True
        Me.lst_GoogleHomeOut.Filter = ""
        Me.lst_GoogleHomeOut.Location = New System.Drawing.Point(864, 49)
        Me.lst_GoogleHomeOut.MinimumSize = New System.Drawing.Size(100, 0)
        Me.lst_GoogleHomeOut.Name = "lst_GoogleHomeOut"
        Me.lst_GoogleHomeOut.PauseLayout = False
        Me.lst_GoogleHomeOut.ReadOnly = True
        Me.PanelGoogleHome.SetRowSpan(Me.lst_GoogleHomeOut, 2)
        Me.lst_GoogleHomeOut.Size = New System.Drawing.Size(439, 466)
        Me.lst_GoogleHomeOut.TabIndex = 13
        Me.lst_GoogleHomeOut.Text = ""
        Me.lst_GoogleHomeOut.WordWrap = False
        '
        'btnGoogleHomeIn_Clear
        '
        Me.btnGoogleHomeIn_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoogleHomeIn_Clear.Location = New System.Drawing.Point(763, 521)
        Me.btnGoogleHomeIn_Clear.Name = "btnGoogleHomeIn_Clear"
        Me.btnGoogleHomeIn_Clear.Size = New System.Drawing.Size(95, 28)
        Me.btnGoogleHomeIn_Clear.TabIndex = 11
        Me.btnGoogleHomeIn_Clear.Text = "Löschen"
        Me.btnGoogleHomeIn_Clear.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(434, 28)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(124, 15)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Anfragen von Google:"
        '
        'lst_GoogleHomeIn
        '
        Me.lst_GoogleHomeIn.BackColor = System.Drawing.SystemColors.Window
        Me.lst_GoogleHomeIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_GoogleHomeIn.Capacity = 200
        Me.lst_GoogleHomeIn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_GoogleHomeIn.EnsureLastItemVisible = True
        Me.lst_GoogleHomeIn.Filter = ""
        Me.lst_GoogleHomeIn.Location = New System.Drawing.Point(434, 49)
        Me.lst_GoogleHomeIn.MinimumSize = New System.Drawing.Size(100, 0)
        Me.lst_GoogleHomeIn.Name = "lst_GoogleHomeIn"
        Me.lst_GoogleHomeIn.PauseLayout = False
        Me.lst_GoogleHomeIn.ReadOnly = True
        Me.PanelGoogleHome.SetRowSpan(Me.lst_GoogleHomeIn, 2)
        Me.lst_GoogleHomeIn.Size = New System.Drawing.Size(424, 466)
        Me.lst_GoogleHomeIn.TabIndex = 12
        Me.lst_GoogleHomeIn.Text = ""
        Me.lst_GoogleHomeIn.WordWrap = False
        '
        'Lab_SyncCount
        '
        Me.Lab_SyncCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_SyncCount.AutoSize = True
        Me.Lab_SyncCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_SyncCount.Location = New System.Drawing.Point(5, 528)
        Me.Lab_SyncCount.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_SyncCount.Name = "Lab_SyncCount"
        Me.Lab_SyncCount.Size = New System.Drawing.Size(85, 15)
        Me.Lab_SyncCount.TabIndex = 14
        Me.Lab_SyncCount.Text = "Anzahl Sync: 0"
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.PanelGoogleHome.SetColumnSpan(Me.Label22, 2)
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(5, 28)
        Me.Label22.Margin = New System.Windows.Forms.Padding(3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(127, 15)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "öffentliche Parameter:"
        '
        'LV_GoogleDevices
        '
        Me.LV_GoogleDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LV_GoogleDevices.ButtonColumnEnabled = True
        Me.LV_GoogleDevices.ButtonColumnIndex = -1
        Me.PanelGoogleHome.SetColumnSpan(Me.LV_GoogleDevices, 2)
        Me.LV_GoogleDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_GoogleDevices.HeaderFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LV_GoogleDevices.HideSelection = False
        Me.LV_GoogleDevices.LinkColumnEnabled = True
        Me.LV_GoogleDevices.LinkColumnIndex = -1
        Me.LV_GoogleDevices.Location = New System.Drawing.Point(5, 49)
        Me.LV_GoogleDevices.MinimumSize = New System.Drawing.Size(100, 0)
        Me.LV_GoogleDevices.Name = "LV_GoogleDevices"
        Me.LV_GoogleDevices.OwnerDraw = True
        Me.PanelGoogleHome.SetRowSpan(Me.LV_GoogleDevices, 2)
        Me.LV_GoogleDevices.Size = New System.Drawing.Size(423, 466)
        Me.LV_GoogleDevices.TabIndex = 0
        Me.LV_GoogleDevices.UseCompatibleStateImageBehavior = False
        Me.LV_GoogleDevices.View = System.Windows.Forms.View.Details
        Me.LV_GoogleDevices.WifiSignalColumnIndex = -1
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label20.Location = New System.Drawing.Point(587, 15)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(151, 26)
        Me.Label20.TabIndex = 48
        Me.Label20.Text = "Google Home"
        '
        'GoogleDeviceImageList
        '
        Me.GoogleDeviceImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.GoogleDeviceImageList.ImageSize = New System.Drawing.Size(30, 30)
        Me.GoogleDeviceImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmSpeech
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1343, 674)
        Me.Controls.Add(Me.SpeechPanelGoogle)
        Me.Controls.Add(Me.SpeechPanelMain)
        Me.Controls.Add(Me.rbSpeechSettings)
        Me.Controls.Add(Me.rbSpeechMain)
        Me.Controls.Add(Me.rbSpeechGoogle)
        Me.Controls.Add(Me.SpeechPanelSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmSpeech"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Sprach Assistent"
        Me.SpeechPanelMain.ResumeLayout(False)
        Me.PanelSpeechMaster.ResumeLayout(False)
        Me.PanelSpeechMaster.PerformLayout()
        Me.SpeechPanelSettings.ResumeLayout(False)
        Me.SpeechPanelSettings.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelAssiKeys.ResumeLayout(False)
        Me.PanelAssiKeys.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.PanelSettings.ResumeLayout(False)
        Me.PanelSettings.PerformLayout()
        Me.PanelIinstuktions.ResumeLayout(False)
        Me.PanelIinstuktions.PerformLayout()
        Me.SpeechPanelGoogle.ResumeLayout(False)
        Me.SpeechPanelGoogle.PerformLayout()
        Me.PanelGoogleHome.ResumeLayout(False)
        Me.PanelGoogleHome.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
