Partial Class frmEditSchProperties
    Inherits BaseForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim CsVoiceSettings1 As clsAudioTools.clVoiceSettings = New clsAudioTools.clVoiceSettings()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.LabInputCount = New System.Windows.Forms.Label()
        Me.cboCompType = New System.Windows.Forms.ComboBox()
        Me.LabelForeColor = New System.Windows.Forms.Label()
        Me.LabType = New System.Windows.Forms.Label()
        Me.chkMoveComponentsInside = New System.Windows.Forms.CheckBox()
        Me.TB_OpacityFore = New System.Windows.Forms.TrackBar()
        Me.LabelOpacity = New System.Windows.Forms.Label()
        Me.LabelHeader = New System.Windows.Forms.Label()
        Me.txt_Text = New System.Windows.Forms.TextBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.PanelTextBox = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_OpacityBack = New System.Windows.Forms.TrackBar()
        Me.LabelBackColor = New System.Windows.Forms.Label()
        Me.BackColorBox = New System.Windows.Forms.PictureBox()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.ForeColorBox = New System.Windows.Forms.PictureBox()
        Me.btnSetDefault = New System.Windows.Forms.Button()
        Me.PanelComp = New System.Windows.Forms.Panel()
        Me.btnSelectRemoteKey = New System.Windows.Forms.Button()
        Me.chkMessagePreview = New System.Windows.Forms.CheckBox()
        Me.txtMessagePreview = New System.Windows.Forms.TextBox()
        Me.btnMotorMatchCount = New System.Windows.Forms.Button()
        Me.btnAktorMatchCount = New System.Windows.Forms.Button()
        Me.btnKontaktMatchCount = New System.Windows.Forms.Button()
        Me.OnOff_EdgeDown = New DalmeRex.csOnOff_Button()
        Me.OnOff_EdgeUp = New DalmeRex.csOnOff_Button()
        Me.UpDownReglerTime = New DalmeRex.csUpDown_Button()
        Me.UpDownImpulsOff = New DalmeRex.csUpDown_Button()
        Me.UpDownImpulsOn = New DalmeRex.csUpDown_Button()
        Me.UpDownDurationOff = New DalmeRex.csUpDown_Button()
        Me.UpDownDurationOn = New DalmeRex.csUpDown_Button()
        Me.UpDownTimeCounter = New DalmeRex.csUpDown_Button()
        Me.UpDownPWMInterval = New DalmeRex.csUpDown_Button()
        Me.UpDownCounter = New DalmeRex.csUpDown_Button()
        Me.UpDownValue = New DalmeRex.csUpDown_Button()
        Me.UpDownGain = New DalmeRex.csUpDown_Button()
        Me.UpDownSchwelleMax = New DalmeRex.csUpDown_Button()
        Me.UpDownSchwelleMin = New DalmeRex.csUpDown_Button()
        Me.LabMessage = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.LabMacroName = New System.Windows.Forms.Label()
        Me.cboMacroName = New System.Windows.Forms.ComboBox()
        Me.LabPWMInterval = New System.Windows.Forms.Label()
        Me.LabImpulsOff = New System.Windows.Forms.Label()
        Me.LabImpulsOn = New System.Windows.Forms.Label()
        Me.LabTimeCounter = New System.Windows.Forms.Label()
        Me.LabSignalNameNew = New System.Windows.Forms.Label()
        Me.LabMotorName = New System.Windows.Forms.Label()
        Me.LabSignalName = New System.Windows.Forms.Label()
        Me.LabKontaktName = New System.Windows.Forms.Label()
        Me.txtSignalNameNew = New System.Windows.Forms.TextBox()
        Me.cboSignalName = New System.Windows.Forms.ComboBox()
        Me.cboKontaktName = New System.Windows.Forms.ComboBox()
        Me.cboMotorName = New System.Windows.Forms.ComboBox()
        Me.LabReglerTime = New System.Windows.Forms.Label()
        Me.LabValue = New System.Windows.Forms.Label()
        Me.LabGain = New System.Windows.Forms.Label()
        Me.LabDurationOff = New System.Windows.Forms.Label()
        Me.LabDurationOn = New System.Windows.Forms.Label()
        Me.LabCounter = New System.Windows.Forms.Label()
        Me.LabSensorName = New System.Windows.Forms.Label()
        Me.LabAktorName = New System.Windows.Forms.Label()
        Me.cboInportCount = New System.Windows.Forms.ComboBox()
        Me.cboSensorName = New System.Windows.Forms.ComboBox()
        Me.LabSchwelleMax = New System.Windows.Forms.Label()
        Me.cboAktorName = New System.Windows.Forms.ComboBox()
        Me.LabSchwelleMin = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.chkMirror = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCompDescription = New System.Windows.Forms.TextBox()
        Me.PanelVoiceOption = New System.Windows.Forms.Panel()
        Me.cboAudioDevice = New DalmeRex.csCheckComboBox()
        Me.csVoiceSettings = New DalmeRex.csVoiceSettings()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnVoiceSpecialStringInsert = New System.Windows.Forms.Button()
        Me.LabAudioDevice = New System.Windows.Forms.Label()
        Me.PanelVoiceActionEvent = New System.Windows.Forms.Panel()
        Me.LabVoiceActionEvent = New System.Windows.Forms.Label()
        Me.chkVoiceActionEventOff = New System.Windows.Forms.CheckBox()
        Me.chkVoiceActionEventOn = New System.Windows.Forms.CheckBox()
        Me.LVSpecialStrings = New DalmeRex.csListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnPlayMessageTest = New System.Windows.Forms.Button()
        Me.LabSpecialStrings = New System.Windows.Forms.Label()
        Me.LabVoicePauseUnit = New System.Windows.Forms.Label()
        Me.chkShowMessage = New System.Windows.Forms.CheckBox()
        Me.LabVoicePause = New System.Windows.Forms.Label()
        Me.cboVoicePause = New System.Windows.Forms.ComboBox()
        Me.btnPlayVoiceMedia = New System.Windows.Forms.Button()
        Me.btnPlayAlarmMedia = New System.Windows.Forms.Button()
        Me.LabVoiceRepeat = New System.Windows.Forms.Label()
        Me.cboVoiceRepeat = New System.Windows.Forms.ComboBox()
        Me.LabAlarmMedia = New System.Windows.Forms.Label()
        Me.cboVoiceAlarmMedia = New System.Windows.Forms.ComboBox()
        Me.chkVoiceActive = New System.Windows.Forms.CheckBox()
        Me.PanelMatchedAktorSensor = New System.Windows.Forms.Panel()
        Me.btnMatchedAktorSensorListClose = New System.Windows.Forms.Button()
        Me.lstMatchedAktorSensor = New System.Windows.Forms.ListBox()
        Me.CsTimeControl1 = New DalmeRex.csTimeControl()
        CType(Me.TB_OpacityFore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTextBox.SuspendLayout()
        CType(Me.TB_OpacityBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackColorBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ForeColorBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelComp.SuspendLayout()
        Me.PanelVoiceOption.SuspendLayout()
        Me.PanelVoiceActionEvent.SuspendLayout()
        Me.PanelMatchedAktorSensor.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        '
        'LabInputCount
        '
        Me.LabInputCount.AutoSize = True
        Me.LabInputCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabInputCount.Location = New System.Drawing.Point(11, 7)
        Me.LabInputCount.Name = "LabInputCount"
        Me.LabInputCount.Size = New System.Drawing.Size(63, 15)
        Me.LabInputCount.TabIndex = 2
        Me.LabInputCount.Text = "Eingänge:"
        '
        'cboCompType
        '
        Me.cboCompType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCompType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompType.FormattingEnabled = True
        Me.cboCompType.Location = New System.Drawing.Point(104, 8)
        Me.cboCompType.Name = "cboCompType"
        Me.cboCompType.Size = New System.Drawing.Size(615, 23)
        Me.cboCompType.TabIndex = 3
        '
        'LabelForeColor
        '
        Me.LabelForeColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelForeColor.AutoSize = True
        Me.LabelForeColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelForeColor.Location = New System.Drawing.Point(12, 107)
        Me.LabelForeColor.Name = "LabelForeColor"
        Me.LabelForeColor.Size = New System.Drawing.Size(74, 15)
        Me.LabelForeColor.TabIndex = 26
        Me.LabelForeColor.Text = "Vordergrund"
        '
        'LabType
        '
        Me.LabType.AutoSize = True
        Me.LabType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabType.Location = New System.Drawing.Point(12, 11)
        Me.LabType.Name = "LabType"
        Me.LabType.Size = New System.Drawing.Size(28, 15)
        Me.LabType.TabIndex = 5
        Me.LabType.Text = "Typ:"
        '
        'chkMoveComponentsInside
        '
        Me.chkMoveComponentsInside.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMoveComponentsInside.AutoSize = True
        Me.chkMoveComponentsInside.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMoveComponentsInside.Location = New System.Drawing.Point(15, 174)
        Me.chkMoveComponentsInside.Name = "chkMoveComponentsInside"
        Me.chkMoveComponentsInside.Size = New System.Drawing.Size(201, 19)
        Me.chkMoveComponentsInside.TabIndex = 33
        Me.chkMoveComponentsInside.Text = "Enthaltene Objekte mitbewegen"
        Me.chkMoveComponentsInside.UseVisualStyleBackColor = True
        '
        'TB_OpacityFore
        '
        Me.TB_OpacityFore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_OpacityFore.AutoSize = False
        Me.TB_OpacityFore.Location = New System.Drawing.Point(169, 104)
        Me.TB_OpacityFore.Maximum = 255
        Me.TB_OpacityFore.Name = "TB_OpacityFore"
        Me.TB_OpacityFore.Size = New System.Drawing.Size(229, 30)
        Me.TB_OpacityFore.TabIndex = 32
        Me.TB_OpacityFore.TickFrequency = 10
        Me.TB_OpacityFore.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TB_OpacityFore.Value = 128
        '
        'LabelOpacity
        '
        Me.LabelOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOpacity.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOpacity.Location = New System.Drawing.Point(169, 84)
        Me.LabelOpacity.Name = "LabelOpacity"
        Me.LabelOpacity.Size = New System.Drawing.Size(229, 15)
        Me.LabelOpacity.TabIndex = 31
        Me.LabelOpacity.Text = "Deckkraft"
        Me.LabelOpacity.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelHeader
        '
        Me.LabelHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHeader.Location = New System.Drawing.Point(19, 7)
        Me.LabelHeader.Name = "LabelHeader"
        Me.LabelHeader.Size = New System.Drawing.Size(374, 25)
        Me.LabelHeader.TabIndex = 29
        Me.LabelHeader.Text = "Beschriftung"
        Me.LabelHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txt_Text
        '
        Me.txt_Text.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Text.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Text.Location = New System.Drawing.Point(46, 35)
        Me.txt_Text.Multiline = True
        Me.txt_Text.Name = "txt_Text"
        Me.txt_Text.Size = New System.Drawing.Size(308, 42)
        Me.txt_Text.TabIndex = 28
        '
        'LabelText
        '
        Me.LabelText.AutoSize = True
        Me.LabelText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelText.Location = New System.Drawing.Point(12, 38)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(28, 15)
        Me.LabelText.TabIndex = 27
        Me.LabelText.Text = "Text"
        '
        'PanelTextBox
        '
        Me.PanelTextBox.Controls.Add(Me.TB_OpacityFore)
        Me.PanelTextBox.Controls.Add(Me.Label4)
        Me.PanelTextBox.Controls.Add(Me.Label3)
        Me.PanelTextBox.Controls.Add(Me.TB_OpacityBack)
        Me.PanelTextBox.Controls.Add(Me.LabelBackColor)
        Me.PanelTextBox.Controls.Add(Me.BackColorBox)
        Me.PanelTextBox.Controls.Add(Me.btnFont)
        Me.PanelTextBox.Controls.Add(Me.chkMoveComponentsInside)
        Me.PanelTextBox.Controls.Add(Me.LabelOpacity)
        Me.PanelTextBox.Controls.Add(Me.LabelHeader)
        Me.PanelTextBox.Controls.Add(Me.txt_Text)
        Me.PanelTextBox.Controls.Add(Me.LabelText)
        Me.PanelTextBox.Controls.Add(Me.LabelForeColor)
        Me.PanelTextBox.Controls.Add(Me.ForeColorBox)
        Me.PanelTextBox.Location = New System.Drawing.Point(587, 406)
        Me.PanelTextBox.Name = "PanelTextBox"
        Me.PanelTextBox.Size = New System.Drawing.Size(409, 200)
        Me.PanelTextBox.TabIndex = 22
        Me.PanelTextBox.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(368, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 15)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "100%"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(169, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 15)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "0%"
        '
        'TB_OpacityBack
        '
        Me.TB_OpacityBack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_OpacityBack.AutoSize = False
        Me.TB_OpacityBack.Location = New System.Drawing.Point(169, 142)
        Me.TB_OpacityBack.Maximum = 255
        Me.TB_OpacityBack.Name = "TB_OpacityBack"
        Me.TB_OpacityBack.Size = New System.Drawing.Size(229, 30)
        Me.TB_OpacityBack.TabIndex = 37
        Me.TB_OpacityBack.TickFrequency = 10
        Me.TB_OpacityBack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TB_OpacityBack.Value = 128
        '
        'LabelBackColor
        '
        Me.LabelBackColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelBackColor.AutoSize = True
        Me.LabelBackColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBackColor.Location = New System.Drawing.Point(12, 145)
        Me.LabelBackColor.Name = "LabelBackColor"
        Me.LabelBackColor.Size = New System.Drawing.Size(72, 15)
        Me.LabelBackColor.TabIndex = 36
        Me.LabelBackColor.Text = "Hintergrund"
        '
        'BackColorBox
        '
        Me.BackColorBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BackColorBox.BackColor = System.Drawing.Color.DarkOrange
        Me.BackColorBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackColorBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackColorBox.Location = New System.Drawing.Point(89, 137)
        Me.BackColorBox.Name = "BackColorBox"
        Me.BackColorBox.Size = New System.Drawing.Size(66, 30)
        Me.BackColorBox.TabIndex = 35
        Me.BackColorBox.TabStop = False
        '
        'btnFont
        '
        Me.btnFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFont.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFont.Location = New System.Drawing.Point(360, 34)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(44, 22)
        Me.btnFont.TabIndex = 34
        Me.btnFont.Text = "Font"
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'ForeColorBox
        '
        Me.ForeColorBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ForeColorBox.BackColor = System.Drawing.Color.Black
        Me.ForeColorBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ForeColorBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ForeColorBox.Location = New System.Drawing.Point(89, 99)
        Me.ForeColorBox.Name = "ForeColorBox"
        Me.ForeColorBox.Size = New System.Drawing.Size(66, 30)
        Me.ForeColorBox.TabIndex = 25
        Me.ForeColorBox.TabStop = False
        '
        'btnSetDefault
        '
        Me.btnSetDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetDefault.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnSetDefault.Location = New System.Drawing.Point(412, 617)
        Me.btnSetDefault.Name = "btnSetDefault"
        Me.btnSetDefault.Size = New System.Drawing.Size(146, 27)
        Me.btnSetDefault.TabIndex = 40
        Me.btnSetDefault.Text = "als Standard festlegen"
        Me.btnSetDefault.UseVisualStyleBackColor = True
        '
        'PanelComp
        '
        Me.PanelComp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelComp.Controls.Add(Me.btnSelectRemoteKey)
        Me.PanelComp.Controls.Add(Me.chkMessagePreview)
        Me.PanelComp.Controls.Add(Me.txtMessagePreview)
        Me.PanelComp.Controls.Add(Me.btnMotorMatchCount)
        Me.PanelComp.Controls.Add(Me.btnAktorMatchCount)
        Me.PanelComp.Controls.Add(Me.btnKontaktMatchCount)
        Me.PanelComp.Controls.Add(Me.OnOff_EdgeDown)
        Me.PanelComp.Controls.Add(Me.OnOff_EdgeUp)
        Me.PanelComp.Controls.Add(Me.UpDownReglerTime)
        Me.PanelComp.Controls.Add(Me.UpDownImpulsOff)
        Me.PanelComp.Controls.Add(Me.UpDownImpulsOn)
        Me.PanelComp.Controls.Add(Me.UpDownDurationOff)
        Me.PanelComp.Controls.Add(Me.UpDownDurationOn)
        Me.PanelComp.Controls.Add(Me.UpDownTimeCounter)
        Me.PanelComp.Controls.Add(Me.UpDownPWMInterval)
        Me.PanelComp.Controls.Add(Me.UpDownCounter)
        Me.PanelComp.Controls.Add(Me.UpDownValue)
        Me.PanelComp.Controls.Add(Me.UpDownGain)
        Me.PanelComp.Controls.Add(Me.UpDownSchwelleMax)
        Me.PanelComp.Controls.Add(Me.UpDownSchwelleMin)
        Me.PanelComp.Controls.Add(Me.LabMessage)
        Me.PanelComp.Controls.Add(Me.txtMessage)
        Me.PanelComp.Controls.Add(Me.LabMacroName)
        Me.PanelComp.Controls.Add(Me.cboMacroName)
        Me.PanelComp.Controls.Add(Me.LabPWMInterval)
        Me.PanelComp.Controls.Add(Me.LabImpulsOff)
        Me.PanelComp.Controls.Add(Me.LabImpulsOn)
        Me.PanelComp.Controls.Add(Me.LabTimeCounter)
        Me.PanelComp.Controls.Add(Me.LabSignalNameNew)
        Me.PanelComp.Controls.Add(Me.LabMotorName)
        Me.PanelComp.Controls.Add(Me.LabSignalName)
        Me.PanelComp.Controls.Add(Me.LabKontaktName)
        Me.PanelComp.Controls.Add(Me.txtSignalNameNew)
        Me.PanelComp.Controls.Add(Me.cboSignalName)
        Me.PanelComp.Controls.Add(Me.cboKontaktName)
        Me.PanelComp.Controls.Add(Me.cboMotorName)
        Me.PanelComp.Controls.Add(Me.LabReglerTime)
        Me.PanelComp.Controls.Add(Me.LabValue)
        Me.PanelComp.Controls.Add(Me.LabGain)
        Me.PanelComp.Controls.Add(Me.LabDurationOff)
        Me.PanelComp.Controls.Add(Me.LabDurationOn)
        Me.PanelComp.Controls.Add(Me.LabCounter)
        Me.PanelComp.Controls.Add(Me.LabInputCount)
        Me.PanelComp.Controls.Add(Me.LabSensorName)
        Me.PanelComp.Controls.Add(Me.LabAktorName)
        Me.PanelComp.Controls.Add(Me.cboInportCount)
        Me.PanelComp.Controls.Add(Me.cboSensorName)
        Me.PanelComp.Controls.Add(Me.LabSchwelleMax)
        Me.PanelComp.Controls.Add(Me.cboAktorName)
        Me.PanelComp.Controls.Add(Me.LabSchwelleMin)
        Me.PanelComp.Location = New System.Drawing.Point(1, 67)
        Me.PanelComp.Name = "PanelComp"
        Me.PanelComp.Size = New System.Drawing.Size(580, 546)
        Me.PanelComp.TabIndex = 25
        '
        'btnSelectRemoteKey
        '
        Me.btnSelectRemoteKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectRemoteKey.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectRemoteKey.Location = New System.Drawing.Point(497, 60)
        Me.btnSelectRemoteKey.Name = "btnSelectRemoteKey"
        Me.btnSelectRemoteKey.Size = New System.Drawing.Size(31, 24)
        Me.btnSelectRemoteKey.TabIndex = 115
        Me.btnSelectRemoteKey.Text = "..."
        Me.btnSelectRemoteKey.UseVisualStyleBackColor = True
        '
        'chkMessagePreview
        '
        Me.chkMessagePreview.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMessagePreview.Location = New System.Drawing.Point(11, 260)
        Me.chkMessagePreview.Name = "chkMessagePreview"
        Me.chkMessagePreview.Size = New System.Drawing.Size(65, 25)
        Me.chkMessagePreview.TabIndex = 114
        Me.chkMessagePreview.Text = "Vorschau"
        Me.chkMessagePreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkMessagePreview.UseVisualStyleBackColor = True
        '
        'txtMessagePreview
        '
        Me.txtMessagePreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessagePreview.Enabled = False
        Me.txtMessagePreview.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessagePreview.Location = New System.Drawing.Point(90, 250)
        Me.txtMessagePreview.MinimumSize = New System.Drawing.Size(4, 20)
        Me.txtMessagePreview.Multiline = True
        Me.txtMessagePreview.Name = "txtMessagePreview"
        Me.txtMessagePreview.Size = New System.Drawing.Size(467, 62)
        Me.txtMessagePreview.TabIndex = 113
        Me.txtMessagePreview.Visible = False
        '
        'btnMotorMatchCount
        '
        Me.btnMotorMatchCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMotorMatchCount.Location = New System.Drawing.Point(534, 119)
        Me.btnMotorMatchCount.Name = "btnMotorMatchCount"
        Me.btnMotorMatchCount.Size = New System.Drawing.Size(36, 25)
        Me.btnMotorMatchCount.TabIndex = 112
        Me.btnMotorMatchCount.Text = "0"
        Me.btnMotorMatchCount.UseVisualStyleBackColor = True
        '
        'btnAktorMatchCount
        '
        Me.btnAktorMatchCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAktorMatchCount.Location = New System.Drawing.Point(534, 89)
        Me.btnAktorMatchCount.Name = "btnAktorMatchCount"
        Me.btnAktorMatchCount.Size = New System.Drawing.Size(36, 25)
        Me.btnAktorMatchCount.TabIndex = 111
        Me.btnAktorMatchCount.Text = "0"
        Me.btnAktorMatchCount.UseVisualStyleBackColor = True
        '
        'btnKontaktMatchCount
        '
        Me.btnKontaktMatchCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKontaktMatchCount.Location = New System.Drawing.Point(534, 60)
        Me.btnKontaktMatchCount.Name = "btnKontaktMatchCount"
        Me.btnKontaktMatchCount.Size = New System.Drawing.Size(36, 25)
        Me.btnKontaktMatchCount.TabIndex = 2
        Me.btnKontaktMatchCount.Text = "0"
        Me.btnKontaktMatchCount.UseVisualStyleBackColor = True
        '
        'OnOff_EdgeDown
        '
        Me.OnOff_EdgeDown.BackColor = System.Drawing.SystemColors.Control
        Me.OnOff_EdgeDown.Border = 1
        Me.OnOff_EdgeDown.Image = Nothing
        Me.OnOff_EdgeDown.Location = New System.Drawing.Point(103, 505)
        Me.OnOff_EdgeDown.Name = "OnOff_EdgeDown"
        Me.OnOff_EdgeDown.Size = New System.Drawing.Size(168, 30)
        Me.OnOff_EdgeDown.TabIndex = 104
        Me.OnOff_EdgeDown.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.OnOff_EdgeDown.TextLabel = "fallende Flanke"
        Me.OnOff_EdgeDown.TriStateMode = False
        Me.OnOff_EdgeDown.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.OnOff_EdgeDown.Value = False
        '
        'OnOff_EdgeUp
        '
        Me.OnOff_EdgeUp.BackColor = System.Drawing.SystemColors.Control
        Me.OnOff_EdgeUp.Border = 1
        Me.OnOff_EdgeUp.Image = Nothing
        Me.OnOff_EdgeUp.Location = New System.Drawing.Point(103, 471)
        Me.OnOff_EdgeUp.Name = "OnOff_EdgeUp"
        Me.OnOff_EdgeUp.Size = New System.Drawing.Size(168, 30)
        Me.OnOff_EdgeUp.TabIndex = 103
        Me.OnOff_EdgeUp.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.OnOff_EdgeUp.TextLabel = "steigende Flanke"
        Me.OnOff_EdgeUp.TriStateMode = False
        Me.OnOff_EdgeUp.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.OnOff_EdgeUp.Value = False
        '
        'UpDownReglerTime
        '
        Me.UpDownReglerTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownReglerTime.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownReglerTime.Border = 1
        Me.UpDownReglerTime.Dif = 1.0!
        Me.UpDownReglerTime.DirektInputEnabled = True
        Me.UpDownReglerTime.Extention = "sec"
        Me.UpDownReglerTime.Image = Nothing
        Me.UpDownReglerTime.Location = New System.Drawing.Point(383, 500)
        Me.UpDownReglerTime.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownReglerTime.Max = 100000
        Me.UpDownReglerTime.Min = 0
        Me.UpDownReglerTime.Name = "UpDownReglerTime"
        Me.UpDownReglerTime.Size = New System.Drawing.Size(187, 30)
        Me.UpDownReglerTime.TabIndex = 102
        Me.UpDownReglerTime.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownReglerTime.Value = 0!
        Me.UpDownReglerTime.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownReglerTime.ViewOnly = False
        '
        'UpDownImpulsOff
        '
        Me.UpDownImpulsOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownImpulsOff.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownImpulsOff.Border = 1
        Me.UpDownImpulsOff.Dif = 1.0!
        Me.UpDownImpulsOff.DirektInputEnabled = True
        Me.UpDownImpulsOff.Extention = "sec"
        Me.UpDownImpulsOff.Image = Nothing
        Me.UpDownImpulsOff.Location = New System.Drawing.Point(383, 468)
        Me.UpDownImpulsOff.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownImpulsOff.Max = 100000
        Me.UpDownImpulsOff.Min = 0
        Me.UpDownImpulsOff.Name = "UpDownImpulsOff"
        Me.UpDownImpulsOff.Size = New System.Drawing.Size(187, 30)
        Me.UpDownImpulsOff.TabIndex = 101
        Me.UpDownImpulsOff.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownImpulsOff.Value = 0!
        Me.UpDownImpulsOff.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownImpulsOff.ViewOnly = False
        '
        'UpDownImpulsOn
        '
        Me.UpDownImpulsOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownImpulsOn.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownImpulsOn.Border = 1
        Me.UpDownImpulsOn.Dif = 1.0!
        Me.UpDownImpulsOn.DirektInputEnabled = True
        Me.UpDownImpulsOn.Extention = "sec"
        Me.UpDownImpulsOn.Image = Nothing
        Me.UpDownImpulsOn.Location = New System.Drawing.Point(383, 436)
        Me.UpDownImpulsOn.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownImpulsOn.Max = 100000
        Me.UpDownImpulsOn.Min = 0
        Me.UpDownImpulsOn.Name = "UpDownImpulsOn"
        Me.UpDownImpulsOn.Size = New System.Drawing.Size(187, 30)
        Me.UpDownImpulsOn.TabIndex = 100
        Me.UpDownImpulsOn.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownImpulsOn.Value = 0!
        Me.UpDownImpulsOn.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownImpulsOn.ViewOnly = False
        '
        'UpDownDurationOff
        '
        Me.UpDownDurationOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownDurationOff.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownDurationOff.Border = 1
        Me.UpDownDurationOff.Dif = 1.0!
        Me.UpDownDurationOff.DirektInputEnabled = True
        Me.UpDownDurationOff.Extention = "sec"
        Me.UpDownDurationOff.Image = Nothing
        Me.UpDownDurationOff.Location = New System.Drawing.Point(383, 404)
        Me.UpDownDurationOff.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownDurationOff.Max = 100000
        Me.UpDownDurationOff.Min = 0
        Me.UpDownDurationOff.Name = "UpDownDurationOff"
        Me.UpDownDurationOff.Size = New System.Drawing.Size(187, 30)
        Me.UpDownDurationOff.TabIndex = 99
        Me.UpDownDurationOff.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownDurationOff.Value = 0!
        Me.UpDownDurationOff.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownDurationOff.ViewOnly = False
        '
        'UpDownDurationOn
        '
        Me.UpDownDurationOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownDurationOn.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownDurationOn.Border = 1
        Me.UpDownDurationOn.Dif = 1.0!
        Me.UpDownDurationOn.DirektInputEnabled = True
        Me.UpDownDurationOn.Extention = "sec"
        Me.UpDownDurationOn.Image = Nothing
        Me.UpDownDurationOn.Location = New System.Drawing.Point(383, 372)
        Me.UpDownDurationOn.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownDurationOn.Max = 100000
        Me.UpDownDurationOn.Min = 0
        Me.UpDownDurationOn.Name = "UpDownDurationOn"
        Me.UpDownDurationOn.Size = New System.Drawing.Size(187, 30)
        Me.UpDownDurationOn.TabIndex = 98
        Me.UpDownDurationOn.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownDurationOn.Value = 0!
        Me.UpDownDurationOn.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownDurationOn.ViewOnly = False
        '
        'UpDownTimeCounter
        '
        Me.UpDownTimeCounter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownTimeCounter.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownTimeCounter.Border = 1
        Me.UpDownTimeCounter.Dif = 1.0!
        Me.UpDownTimeCounter.DirektInputEnabled = True
        Me.UpDownTimeCounter.Extention = "sec"
        Me.UpDownTimeCounter.Image = Nothing
        Me.UpDownTimeCounter.Location = New System.Drawing.Point(383, 340)
        Me.UpDownTimeCounter.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownTimeCounter.Max = 100000
        Me.UpDownTimeCounter.Min = 0
        Me.UpDownTimeCounter.Name = "UpDownTimeCounter"
        Me.UpDownTimeCounter.Size = New System.Drawing.Size(187, 30)
        Me.UpDownTimeCounter.TabIndex = 97
        Me.UpDownTimeCounter.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownTimeCounter.Value = 0!
        Me.UpDownTimeCounter.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownTimeCounter.ViewOnly = False
        '
        'UpDownPWMInterval
        '
        Me.UpDownPWMInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpDownPWMInterval.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownPWMInterval.Border = 1
        Me.UpDownPWMInterval.Dif = 1.0!
        Me.UpDownPWMInterval.DirektInputEnabled = True
        Me.UpDownPWMInterval.Extention = "sec"
        Me.UpDownPWMInterval.Image = Nothing
        Me.UpDownPWMInterval.Location = New System.Drawing.Point(383, 308)
        Me.UpDownPWMInterval.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownPWMInterval.Max = 100000
        Me.UpDownPWMInterval.Min = 0
        Me.UpDownPWMInterval.Name = "UpDownPWMInterval"
        Me.UpDownPWMInterval.Size = New System.Drawing.Size(187, 30)
        Me.UpDownPWMInterval.TabIndex = 96
        Me.UpDownPWMInterval.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownPWMInterval.Value = 0!
        Me.UpDownPWMInterval.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownPWMInterval.ViewOnly = False
        '
        'UpDownCounter
        '
        Me.UpDownCounter.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownCounter.Border = 1
        Me.UpDownCounter.Dif = 1.0!
        Me.UpDownCounter.DirektInputEnabled = True
        Me.UpDownCounter.Extention = Nothing
        Me.UpDownCounter.Image = Nothing
        Me.UpDownCounter.Location = New System.Drawing.Point(103, 436)
        Me.UpDownCounter.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownCounter.Max = 100000
        Me.UpDownCounter.Min = 0
        Me.UpDownCounter.Name = "UpDownCounter"
        Me.UpDownCounter.Size = New System.Drawing.Size(163, 30)
        Me.UpDownCounter.TabIndex = 95
        Me.UpDownCounter.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownCounter.Value = 0!
        Me.UpDownCounter.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownCounter.ViewOnly = False
        '
        'UpDownValue
        '
        Me.UpDownValue.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownValue.Border = 1
        Me.UpDownValue.Dif = 1.0!
        Me.UpDownValue.DirektInputEnabled = True
        Me.UpDownValue.Extention = Nothing
        Me.UpDownValue.Image = Nothing
        Me.UpDownValue.Location = New System.Drawing.Point(104, 404)
        Me.UpDownValue.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownValue.Max = 10000
        Me.UpDownValue.Min = 0
        Me.UpDownValue.Name = "UpDownValue"
        Me.UpDownValue.Size = New System.Drawing.Size(163, 30)
        Me.UpDownValue.TabIndex = 94
        Me.UpDownValue.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownValue.Value = 0!
        Me.UpDownValue.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownValue.ViewOnly = False
        '
        'UpDownGain
        '
        Me.UpDownGain.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownGain.Border = 1
        Me.UpDownGain.Dif = 1.0!
        Me.UpDownGain.DirektInputEnabled = True
        Me.UpDownGain.Extention = Nothing
        Me.UpDownGain.Image = Nothing
        Me.UpDownGain.Location = New System.Drawing.Point(104, 371)
        Me.UpDownGain.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownGain.Max = 100
        Me.UpDownGain.Min = 0
        Me.UpDownGain.Name = "UpDownGain"
        Me.UpDownGain.Size = New System.Drawing.Size(163, 30)
        Me.UpDownGain.TabIndex = 93
        Me.UpDownGain.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownGain.Value = 0!
        Me.UpDownGain.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownGain.ViewOnly = False
        '
        'UpDownSchwelleMax
        '
        Me.UpDownSchwelleMax.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownSchwelleMax.Border = 1
        Me.UpDownSchwelleMax.Dif = 1.0!
        Me.UpDownSchwelleMax.DirektInputEnabled = True
        Me.UpDownSchwelleMax.Extention = Nothing
        Me.UpDownSchwelleMax.Image = Nothing
        Me.UpDownSchwelleMax.Location = New System.Drawing.Point(103, 339)
        Me.UpDownSchwelleMax.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownSchwelleMax.Max = 100000
        Me.UpDownSchwelleMax.Min = -100000
        Me.UpDownSchwelleMax.Name = "UpDownSchwelleMax"
        Me.UpDownSchwelleMax.Size = New System.Drawing.Size(163, 30)
        Me.UpDownSchwelleMax.TabIndex = 92
        Me.UpDownSchwelleMax.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownSchwelleMax.Value = 0!
        Me.UpDownSchwelleMax.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownSchwelleMax.ViewOnly = False
        '
        'UpDownSchwelleMin
        '
        Me.UpDownSchwelleMin.BackColor = System.Drawing.SystemColors.Control
        Me.UpDownSchwelleMin.Border = 1
        Me.UpDownSchwelleMin.Dif = 1.0!
        Me.UpDownSchwelleMin.DirektInputEnabled = True
        Me.UpDownSchwelleMin.Extention = Nothing
        Me.UpDownSchwelleMin.Image = Nothing
        Me.UpDownSchwelleMin.Location = New System.Drawing.Point(103, 307)
        Me.UpDownSchwelleMin.Margin = New System.Windows.Forms.Padding(1)
        Me.UpDownSchwelleMin.Max = 100000
        Me.UpDownSchwelleMin.Min = -100000
        Me.UpDownSchwelleMin.Name = "UpDownSchwelleMin"
        Me.UpDownSchwelleMin.Size = New System.Drawing.Size(163, 30)
        Me.UpDownSchwelleMin.TabIndex = 91
        Me.UpDownSchwelleMin.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.UpDownSchwelleMin.Value = 0!
        Me.UpDownSchwelleMin.ValueInLimit = DalmeRex.csUpDown_Button.ValInLimit.even
        Me.UpDownSchwelleMin.ViewOnly = False
        '
        'LabMessage
        '
        Me.LabMessage.AutoSize = True
        Me.LabMessage.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabMessage.Location = New System.Drawing.Point(11, 237)
        Me.LabMessage.Name = "LabMessage"
        Me.LabMessage.Size = New System.Drawing.Size(57, 15)
        Me.LabMessage.TabIndex = 90
        Me.LabMessage.Text = "Meldung:"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessage.Location = New System.Drawing.Point(103, 234)
        Me.txtMessage.MinimumSize = New System.Drawing.Size(4, 20)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(467, 62)
        Me.txtMessage.TabIndex = 89
        '
        'LabMacroName
        '
        Me.LabMacroName.AutoSize = True
        Me.LabMacroName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabMacroName.Location = New System.Drawing.Point(11, 152)
        Me.LabMacroName.Name = "LabMacroName"
        Me.LabMacroName.Size = New System.Drawing.Size(80, 15)
        Me.LabMacroName.TabIndex = 87
        Me.LabMacroName.Text = "Macro Name:"
        '
        'cboMacroName
        '
        Me.cboMacroName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMacroName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMacroName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMacroName.FormattingEnabled = True
        Me.cboMacroName.Location = New System.Drawing.Point(103, 149)
        Me.cboMacroName.Name = "cboMacroName"
        Me.cboMacroName.Size = New System.Drawing.Size(467, 23)
        Me.cboMacroName.TabIndex = 88
        '
        'LabPWMInterval
        '
        Me.LabPWMInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabPWMInterval.AutoSize = True
        Me.LabPWMInterval.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPWMInterval.Location = New System.Drawing.Point(299, 316)
        Me.LabPWMInterval.Name = "LabPWMInterval"
        Me.LabPWMInterval.Size = New System.Drawing.Size(80, 15)
        Me.LabPWMInterval.TabIndex = 80
        Me.LabPWMInterval.Text = "PWM Interval:"
        Me.LabPWMInterval.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabImpulsOff
        '
        Me.LabImpulsOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabImpulsOff.AutoSize = True
        Me.LabImpulsOff.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabImpulsOff.Location = New System.Drawing.Point(308, 476)
        Me.LabImpulsOff.Name = "LabImpulsOff"
        Me.LabImpulsOff.Size = New System.Drawing.Size(71, 15)
        Me.LabImpulsOff.TabIndex = 78
        Me.LabImpulsOff.Text = "Impuls Aus:"
        '
        'LabImpulsOn
        '
        Me.LabImpulsOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabImpulsOn.AutoSize = True
        Me.LabImpulsOn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabImpulsOn.Location = New System.Drawing.Point(310, 445)
        Me.LabImpulsOn.Name = "LabImpulsOn"
        Me.LabImpulsOn.Size = New System.Drawing.Size(69, 15)
        Me.LabImpulsOn.TabIndex = 77
        Me.LabImpulsOn.Text = "Impuls Ein:"
        '
        'LabTimeCounter
        '
        Me.LabTimeCounter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabTimeCounter.AutoSize = True
        Me.LabTimeCounter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabTimeCounter.Location = New System.Drawing.Point(316, 347)
        Me.LabTimeCounter.Name = "LabTimeCounter"
        Me.LabTimeCounter.Size = New System.Drawing.Size(63, 15)
        Me.LabTimeCounter.TabIndex = 68
        Me.LabTimeCounter.Text = "Zeitzähler:"
        Me.LabTimeCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabSignalNameNew
        '
        Me.LabSignalNameNew.AutoSize = True
        Me.LabSignalNameNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSignalNameNew.Location = New System.Drawing.Point(11, 210)
        Me.LabSignalNameNew.Name = "LabSignalNameNew"
        Me.LabSignalNameNew.Size = New System.Drawing.Size(71, 15)
        Me.LabSignalNameNew.TabIndex = 62
        Me.LabSignalNameNew.Text = "Signal Neu:"
        '
        'LabMotorName
        '
        Me.LabMotorName.AutoSize = True
        Me.LabMotorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabMotorName.Location = New System.Drawing.Point(11, 123)
        Me.LabMotorName.Name = "LabMotorName"
        Me.LabMotorName.Size = New System.Drawing.Size(77, 15)
        Me.LabMotorName.TabIndex = 60
        Me.LabMotorName.Text = "Motor Name:"
        '
        'LabSignalName
        '
        Me.LabSignalName.AutoSize = True
        Me.LabSignalName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSignalName.Location = New System.Drawing.Point(11, 181)
        Me.LabSignalName.Name = "LabSignalName"
        Me.LabSignalName.Size = New System.Drawing.Size(82, 15)
        Me.LabSignalName.TabIndex = 59
        Me.LabSignalName.Text = "Signal Name:"
        '
        'LabKontaktName
        '
        Me.LabKontaktName.AutoSize = True
        Me.LabKontaktName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabKontaktName.Location = New System.Drawing.Point(11, 64)
        Me.LabKontaktName.Name = "LabKontaktName"
        Me.LabKontaktName.Size = New System.Drawing.Size(88, 15)
        Me.LabKontaktName.TabIndex = 58
        Me.LabKontaktName.Text = "Kontakt Name:"
        '
        'txtSignalNameNew
        '
        Me.txtSignalNameNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSignalNameNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSignalNameNew.Location = New System.Drawing.Point(103, 207)
        Me.txtSignalNameNew.Name = "txtSignalNameNew"
        Me.txtSignalNameNew.Size = New System.Drawing.Size(467, 21)
        Me.txtSignalNameNew.TabIndex = 57
        '
        'cboSignalName
        '
        Me.cboSignalName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSignalName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSignalName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSignalName.FormattingEnabled = True
        Me.cboSignalName.Location = New System.Drawing.Point(103, 178)
        Me.cboSignalName.Name = "cboSignalName"
        Me.cboSignalName.Size = New System.Drawing.Size(467, 23)
        Me.cboSignalName.TabIndex = 56
        '
        'cboKontaktName
        '
        Me.cboKontaktName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKontaktName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboKontaktName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboKontaktName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKontaktName.FormattingEnabled = True
        Me.cboKontaktName.Location = New System.Drawing.Point(103, 61)
        Me.cboKontaktName.Name = "cboKontaktName"
        Me.cboKontaktName.Size = New System.Drawing.Size(388, 23)
        Me.cboKontaktName.TabIndex = 54
        '
        'cboMotorName
        '
        Me.cboMotorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMotorName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMotorName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMotorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotorName.FormattingEnabled = True
        Me.cboMotorName.Location = New System.Drawing.Point(103, 120)
        Me.cboMotorName.Name = "cboMotorName"
        Me.cboMotorName.Size = New System.Drawing.Size(425, 23)
        Me.cboMotorName.TabIndex = 53
        '
        'LabReglerTime
        '
        Me.LabReglerTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabReglerTime.AutoSize = True
        Me.LabReglerTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabReglerTime.Location = New System.Drawing.Point(284, 507)
        Me.LabReglerTime.Name = "LabReglerTime"
        Me.LabReglerTime.Size = New System.Drawing.Size(95, 15)
        Me.LabReglerTime.TabIndex = 50
        Me.LabReglerTime.Text = "Regler Zeit (Tn):"
        Me.LabReglerTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabValue
        '
        Me.LabValue.AutoSize = True
        Me.LabValue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabValue.Location = New System.Drawing.Point(65, 411)
        Me.LabValue.Name = "LabValue"
        Me.LabValue.Size = New System.Drawing.Size(35, 15)
        Me.LabValue.TabIndex = 48
        Me.LabValue.Text = "Wert:"
        '
        'LabGain
        '
        Me.LabGain.AutoSize = True
        Me.LabGain.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabGain.Location = New System.Drawing.Point(25, 378)
        Me.LabGain.Name = "LabGain"
        Me.LabGain.Size = New System.Drawing.Size(75, 15)
        Me.LabGain.TabIndex = 46
        Me.LabGain.Text = "Verstärkung:"
        '
        'LabDurationOff
        '
        Me.LabDurationOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabDurationOff.AutoSize = True
        Me.LabDurationOff.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDurationOff.Location = New System.Drawing.Point(312, 412)
        Me.LabDurationOff.Name = "LabDurationOff"
        Me.LabDurationOff.Size = New System.Drawing.Size(67, 15)
        Me.LabDurationOff.TabIndex = 44
        Me.LabDurationOff.Text = "Dauer Aus:"
        '
        'LabDurationOn
        '
        Me.LabDurationOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabDurationOn.AutoSize = True
        Me.LabDurationOn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDurationOn.Location = New System.Drawing.Point(314, 379)
        Me.LabDurationOn.Name = "LabDurationOn"
        Me.LabDurationOn.Size = New System.Drawing.Size(65, 15)
        Me.LabDurationOn.TabIndex = 43
        Me.LabDurationOn.Text = "Dauer Ein:"
        '
        'LabCounter
        '
        Me.LabCounter.AutoSize = True
        Me.LabCounter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabCounter.Location = New System.Drawing.Point(55, 444)
        Me.LabCounter.Name = "LabCounter"
        Me.LabCounter.Size = New System.Drawing.Size(45, 15)
        Me.LabCounter.TabIndex = 38
        Me.LabCounter.Text = "Zähler:"
        Me.LabCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabSensorName
        '
        Me.LabSensorName.AutoSize = True
        Me.LabSensorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSensorName.Location = New System.Drawing.Point(11, 35)
        Me.LabSensorName.Name = "LabSensorName"
        Me.LabSensorName.Size = New System.Drawing.Size(87, 15)
        Me.LabSensorName.TabIndex = 7
        Me.LabSensorName.Text = "Sensor Name:"
        '
        'LabAktorName
        '
        Me.LabAktorName.AutoSize = True
        Me.LabAktorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabAktorName.Location = New System.Drawing.Point(11, 93)
        Me.LabAktorName.Name = "LabAktorName"
        Me.LabAktorName.Size = New System.Drawing.Size(74, 15)
        Me.LabAktorName.TabIndex = 9
        Me.LabAktorName.Text = "Aktor Name:"
        '
        'cboInportCount
        '
        Me.cboInportCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboInportCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInportCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInportCount.FormattingEnabled = True
        Me.cboInportCount.Location = New System.Drawing.Point(103, 4)
        Me.cboInportCount.Name = "cboInportCount"
        Me.cboInportCount.Size = New System.Drawing.Size(467, 23)
        Me.cboInportCount.TabIndex = 16
        '
        'cboSensorName
        '
        Me.cboSensorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSensorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSensorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSensorName.FormattingEnabled = True
        Me.cboSensorName.Location = New System.Drawing.Point(103, 32)
        Me.cboSensorName.Name = "cboSensorName"
        Me.cboSensorName.Size = New System.Drawing.Size(467, 23)
        Me.cboSensorName.TabIndex = 10
        '
        'LabSchwelleMax
        '
        Me.LabSchwelleMax.AutoSize = True
        Me.LabSchwelleMax.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSchwelleMax.Location = New System.Drawing.Point(16, 346)
        Me.LabSchwelleMax.Name = "LabSchwelleMax"
        Me.LabSchwelleMax.Size = New System.Drawing.Size(84, 15)
        Me.LabSchwelleMax.TabIndex = 15
        Me.LabSchwelleMax.Text = "Schwelle Max:"
        '
        'cboAktorName
        '
        Me.cboAktorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAktorName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAktorName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAktorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAktorName.FormattingEnabled = True
        Me.cboAktorName.Location = New System.Drawing.Point(103, 90)
        Me.cboAktorName.Name = "cboAktorName"
        Me.cboAktorName.Size = New System.Drawing.Size(425, 23)
        Me.cboAktorName.TabIndex = 11
        '
        'LabSchwelleMin
        '
        Me.LabSchwelleMin.AutoSize = True
        Me.LabSchwelleMin.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSchwelleMin.Location = New System.Drawing.Point(18, 315)
        Me.LabSchwelleMin.Name = "LabSchwelleMin"
        Me.LabSchwelleMin.Size = New System.Drawing.Size(82, 15)
        Me.LabSchwelleMin.TabIndex = 13
        Me.LabSchwelleMin.Text = "Schwelle Min:"
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnabled.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnabled.Location = New System.Drawing.Point(89, 622)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(50, 19)
        Me.chkEnabled.TabIndex = 56
        Me.chkEnabled.Text = "Aktiv"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'chkMirror
        '
        Me.chkMirror.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMirror.AutoSize = True
        Me.chkMirror.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMirror.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkMirror.Location = New System.Drawing.Point(7, 622)
        Me.chkMirror.Name = "chkMirror"
        Me.chkMirror.Size = New System.Drawing.Size(75, 19)
        Me.chkMirror.TabIndex = 24
        Me.chkMirror.Text = "Spiegeln"
        Me.chkMirror.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnCancel.Location = New System.Drawing.Point(646, 617)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 27)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnOk.Location = New System.Drawing.Point(565, 617)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 27)
        Me.btnOk.TabIndex = 22
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 15)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Info:"
        '
        'txtCompDescription
        '
        Me.txtCompDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompDescription.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtCompDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCompDescription.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompDescription.Location = New System.Drawing.Point(104, 35)
        Me.txtCompDescription.Multiline = True
        Me.txtCompDescription.Name = "txtCompDescription"
        Me.txtCompDescription.Size = New System.Drawing.Size(615, 40)
        Me.txtCompDescription.TabIndex = 57
        Me.txtCompDescription.Text = "."
        '
        'PanelVoiceOption
        '
        Me.PanelVoiceOption.Controls.Add(Me.cboAudioDevice)
        Me.PanelVoiceOption.Controls.Add(Me.csVoiceSettings)
        Me.PanelVoiceOption.Controls.Add(Me.Label2)
        Me.PanelVoiceOption.Controls.Add(Me.btnVoiceSpecialStringInsert)
        Me.PanelVoiceOption.Controls.Add(Me.LabAudioDevice)
        Me.PanelVoiceOption.Controls.Add(Me.PanelVoiceActionEvent)
        Me.PanelVoiceOption.Controls.Add(Me.LVSpecialStrings)
        Me.PanelVoiceOption.Controls.Add(Me.btnPlayMessageTest)
        Me.PanelVoiceOption.Controls.Add(Me.LabSpecialStrings)
        Me.PanelVoiceOption.Controls.Add(Me.LabVoicePauseUnit)
        Me.PanelVoiceOption.Controls.Add(Me.chkShowMessage)
        Me.PanelVoiceOption.Controls.Add(Me.LabVoicePause)
        Me.PanelVoiceOption.Controls.Add(Me.cboVoicePause)
        Me.PanelVoiceOption.Controls.Add(Me.btnPlayVoiceMedia)
        Me.PanelVoiceOption.Controls.Add(Me.btnPlayAlarmMedia)
        Me.PanelVoiceOption.Controls.Add(Me.LabVoiceRepeat)
        Me.PanelVoiceOption.Controls.Add(Me.cboVoiceRepeat)
        Me.PanelVoiceOption.Controls.Add(Me.LabAlarmMedia)
        Me.PanelVoiceOption.Controls.Add(Me.cboVoiceAlarmMedia)
        Me.PanelVoiceOption.Controls.Add(Me.chkVoiceActive)
        Me.PanelVoiceOption.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelVoiceOption.Location = New System.Drawing.Point(201, 36)
        Me.PanelVoiceOption.Name = "PanelVoiceOption"
        Me.PanelVoiceOption.Size = New System.Drawing.Size(580, 374)
        Me.PanelVoiceOption.TabIndex = 58
        Me.PanelVoiceOption.Visible = False
        '
        'cboAudioDevice
        '
        Me.cboAudioDevice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAudioDevice.BackColor = System.Drawing.Color.White
        Me.cboAudioDevice.BorderColor = System.Drawing.Color.LightGray
        Me.cboAudioDevice.Location = New System.Drawing.Point(103, 71)
        Me.cboAudioDevice.Name = "cboAudioDevice"
        Me.cboAudioDevice.Separator = ", "
        Me.cboAudioDevice.Size = New System.Drawing.Size(256, 23)
        Me.cboAudioDevice.TabIndex = 33
        '
        'csVoiceSettings
        '
        Me.csVoiceSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csVoiceSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csVoiceSettings.Location = New System.Drawing.Point(37, 103)
        Me.csVoiceSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.csVoiceSettings.Name = "csVoiceSettings"
        CsVoiceSettings1.Pitch = 0
        CsVoiceSettings1.Rate = 1.0!
        CsVoiceSettings1.Speaker = ""
        CsVoiceSettings1.Volume = 5
        Me.csVoiceSettings.Settings = CsVoiceSettings1
        Me.csVoiceSettings.Size = New System.Drawing.Size(322, 125)
        Me.csVoiceSettings.SliderBackGroundColor = System.Drawing.Color.LightGray
        Me.csVoiceSettings.SliderPadding = New System.Windows.Forms.Padding(1)
        Me.csVoiceSettings.TabIndex = 32
        Me.csVoiceSettings.ThumbSize = 40
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Meldung:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnVoiceSpecialStringInsert
        '
        Me.btnVoiceSpecialStringInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVoiceSpecialStringInsert.Enabled = False
        Me.btnVoiceSpecialStringInsert.Location = New System.Drawing.Point(22, 341)
        Me.btnVoiceSpecialStringInsert.Name = "btnVoiceSpecialStringInsert"
        Me.btnVoiceSpecialStringInsert.Size = New System.Drawing.Size(70, 25)
        Me.btnVoiceSpecialStringInsert.TabIndex = 24
        Me.btnVoiceSpecialStringInsert.Text = "Einfügen"
        Me.btnVoiceSpecialStringInsert.UseVisualStyleBackColor = True
        '
        'LabAudioDevice
        '
        Me.LabAudioDevice.Location = New System.Drawing.Point(8, 75)
        Me.LabAudioDevice.Name = "LabAudioDevice"
        Me.LabAudioDevice.Size = New System.Drawing.Size(90, 16)
        Me.LabAudioDevice.TabIndex = 19
        Me.LabAudioDevice.Text = "Audio Device:"
        Me.LabAudioDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelVoiceActionEvent
        '
        Me.PanelVoiceActionEvent.Controls.Add(Me.LabVoiceActionEvent)
        Me.PanelVoiceActionEvent.Controls.Add(Me.chkVoiceActionEventOff)
        Me.PanelVoiceActionEvent.Controls.Add(Me.chkVoiceActionEventOn)
        Me.PanelVoiceActionEvent.Location = New System.Drawing.Point(365, 7)
        Me.PanelVoiceActionEvent.Name = "PanelVoiceActionEvent"
        Me.PanelVoiceActionEvent.Size = New System.Drawing.Size(192, 26)
        Me.PanelVoiceActionEvent.TabIndex = 18
        '
        'LabVoiceActionEvent
        '
        Me.LabVoiceActionEvent.AutoSize = True
        Me.LabVoiceActionEvent.Location = New System.Drawing.Point(6, 6)
        Me.LabVoiceActionEvent.Name = "LabVoiceActionEvent"
        Me.LabVoiceActionEvent.Size = New System.Drawing.Size(72, 15)
        Me.LabVoiceActionEvent.TabIndex = 19
        Me.LabVoiceActionEvent.Text = "reagiert auf:"
        '
        'chkVoiceActionEventOff
        '
        Me.chkVoiceActionEventOff.AutoSize = True
        Me.chkVoiceActionEventOff.Checked = True
        Me.chkVoiceActionEventOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVoiceActionEventOff.Location = New System.Drawing.Point(132, 6)
        Me.chkVoiceActionEventOff.Name = "chkVoiceActionEventOff"
        Me.chkVoiceActionEventOff.Size = New System.Drawing.Size(47, 19)
        Me.chkVoiceActionEventOff.TabIndex = 18
        Me.chkVoiceActionEventOff.Text = "Aus"
        Me.chkVoiceActionEventOff.UseVisualStyleBackColor = True
        '
        'chkVoiceActionEventOn
        '
        Me.chkVoiceActionEventOn.AutoSize = True
        Me.chkVoiceActionEventOn.Checked = True
        Me.chkVoiceActionEventOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVoiceActionEventOn.Location = New System.Drawing.Point(83, 6)
        Me.chkVoiceActionEventOn.Name = "chkVoiceActionEventOn"
        Me.chkVoiceActionEventOn.Size = New System.Drawing.Size(44, 19)
        Me.chkVoiceActionEventOn.TabIndex = 17
        Me.chkVoiceActionEventOn.Text = "Ein"
        Me.chkVoiceActionEventOn.UseVisualStyleBackColor = True
        '
        'LVSpecialStrings
        '
        Me.LVSpecialStrings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVSpecialStrings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVSpecialStrings.FullRowSelect = True
        Me.LVSpecialStrings.HeaderFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LVSpecialStrings.HideSelection = False
        Me.LVSpecialStrings.Location = New System.Drawing.Point(103, 235)
        Me.LVSpecialStrings.MultiSelect = False
        Me.LVSpecialStrings.Name = "LVSpecialStrings"
        Me.LVSpecialStrings.OwnerDraw = True
        Me.LVSpecialStrings.Size = New System.Drawing.Size(462, 131)
        Me.LVSpecialStrings.TabIndex = 16
        Me.LVSpecialStrings.UseCompatibleStateImageBehavior = False
        Me.LVSpecialStrings.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Variable"
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Beschreibung"
        Me.ColumnHeader2.Width = 275
        '
        'btnPlayMessageTest
        '
        Me.btnPlayMessageTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlayMessageTest.Enabled = False
        Me.btnPlayMessageTest.Location = New System.Drawing.Point(416, 200)
        Me.btnPlayMessageTest.Name = "btnPlayMessageTest"
        Me.btnPlayMessageTest.Size = New System.Drawing.Size(148, 25)
        Me.btnPlayMessageTest.TabIndex = 15
        Me.btnPlayMessageTest.Text = "Meldung testen"
        Me.btnPlayMessageTest.UseVisualStyleBackColor = True
        '
        'LabSpecialStrings
        '
        Me.LabSpecialStrings.Location = New System.Drawing.Point(8, 237)
        Me.LabSpecialStrings.Name = "LabSpecialStrings"
        Me.LabSpecialStrings.Size = New System.Drawing.Size(90, 16)
        Me.LabSpecialStrings.TabIndex = 13
        Me.LabSpecialStrings.Text = "Variablen:"
        Me.LabSpecialStrings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabVoicePauseUnit
        '
        Me.LabVoicePauseUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabVoicePauseUnit.AutoSize = True
        Me.LabVoicePauseUnit.Location = New System.Drawing.Point(537, 168)
        Me.LabVoicePauseUnit.Name = "LabVoicePauseUnit"
        Me.LabVoicePauseUnit.Size = New System.Drawing.Size(27, 15)
        Me.LabVoicePauseUnit.TabIndex = 12
        Me.LabVoicePauseUnit.Text = "sec"
        '
        'chkShowMessage
        '
        Me.chkShowMessage.AutoSize = True
        Me.chkShowMessage.Location = New System.Drawing.Point(103, 13)
        Me.chkShowMessage.Name = "chkShowMessage"
        Me.chkShowMessage.Size = New System.Drawing.Size(76, 19)
        Me.chkShowMessage.TabIndex = 11
        Me.chkShowMessage.Text = "anzeigen"
        Me.chkShowMessage.UseVisualStyleBackColor = True
        '
        'LabVoicePause
        '
        Me.LabVoicePause.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabVoicePause.AutoSize = True
        Me.LabVoicePause.Location = New System.Drawing.Point(414, 168)
        Me.LabVoicePause.Name = "LabVoicePause"
        Me.LabVoicePause.Size = New System.Drawing.Size(46, 15)
        Me.LabVoicePause.TabIndex = 10
        Me.LabVoicePause.Text = "Pause:"
        '
        'cboVoicePause
        '
        Me.cboVoicePause.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVoicePause.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoicePause.Enabled = False
        Me.cboVoicePause.FormattingEnabled = True
        Me.cboVoicePause.Location = New System.Drawing.Point(466, 164)
        Me.cboVoicePause.Name = "cboVoicePause"
        Me.cboVoicePause.Size = New System.Drawing.Size(65, 23)
        Me.cboVoicePause.TabIndex = 9
        '
        'btnPlayVoiceMedia
        '
        Me.btnPlayVoiceMedia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlayVoiceMedia.Enabled = False
        Me.btnPlayVoiceMedia.Location = New System.Drawing.Point(372, 108)
        Me.btnPlayVoiceMedia.Name = "btnPlayVoiceMedia"
        Me.btnPlayVoiceMedia.Size = New System.Drawing.Size(54, 25)
        Me.btnPlayVoiceMedia.TabIndex = 8
        Me.btnPlayVoiceMedia.Text = "Play"
        Me.btnPlayVoiceMedia.UseVisualStyleBackColor = True
        '
        'btnPlayAlarmMedia
        '
        Me.btnPlayAlarmMedia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlayAlarmMedia.Enabled = False
        Me.btnPlayAlarmMedia.Location = New System.Drawing.Point(372, 40)
        Me.btnPlayAlarmMedia.Name = "btnPlayAlarmMedia"
        Me.btnPlayAlarmMedia.Size = New System.Drawing.Size(54, 25)
        Me.btnPlayAlarmMedia.TabIndex = 7
        Me.btnPlayAlarmMedia.Text = "Play"
        Me.btnPlayAlarmMedia.UseVisualStyleBackColor = True
        '
        'LabVoiceRepeat
        '
        Me.LabVoiceRepeat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabVoiceRepeat.AutoSize = True
        Me.LabVoiceRepeat.Location = New System.Drawing.Point(380, 139)
        Me.LabVoiceRepeat.Name = "LabVoiceRepeat"
        Me.LabVoiceRepeat.Size = New System.Drawing.Size(80, 15)
        Me.LabVoiceRepeat.TabIndex = 6
        Me.LabVoiceRepeat.Text = "Wiederholen:"
        Me.LabVoiceRepeat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboVoiceRepeat
        '
        Me.cboVoiceRepeat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVoiceRepeat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoiceRepeat.Enabled = False
        Me.cboVoiceRepeat.FormattingEnabled = True
        Me.cboVoiceRepeat.Location = New System.Drawing.Point(466, 134)
        Me.cboVoiceRepeat.Name = "cboVoiceRepeat"
        Me.cboVoiceRepeat.Size = New System.Drawing.Size(65, 23)
        Me.cboVoiceRepeat.TabIndex = 5
        '
        'LabAlarmMedia
        '
        Me.LabAlarmMedia.Location = New System.Drawing.Point(8, 45)
        Me.LabAlarmMedia.Name = "LabAlarmMedia"
        Me.LabAlarmMedia.Size = New System.Drawing.Size(90, 16)
        Me.LabAlarmMedia.TabIndex = 4
        Me.LabAlarmMedia.Text = "Klang spielen:"
        Me.LabAlarmMedia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboVoiceAlarmMedia
        '
        Me.cboVoiceAlarmMedia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVoiceAlarmMedia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoiceAlarmMedia.Enabled = False
        Me.cboVoiceAlarmMedia.FormattingEnabled = True
        Me.cboVoiceAlarmMedia.Location = New System.Drawing.Point(103, 41)
        Me.cboVoiceAlarmMedia.Name = "cboVoiceAlarmMedia"
        Me.cboVoiceAlarmMedia.Size = New System.Drawing.Size(256, 23)
        Me.cboVoiceAlarmMedia.TabIndex = 3
        '
        'chkVoiceActive
        '
        Me.chkVoiceActive.AutoSize = True
        Me.chkVoiceActive.Location = New System.Drawing.Point(181, 13)
        Me.chkVoiceActive.Name = "chkVoiceActive"
        Me.chkVoiceActive.Size = New System.Drawing.Size(98, 19)
        Me.chkVoiceActive.TabIndex = 0
        Me.chkVoiceActive.Text = "wiedergeben"
        Me.chkVoiceActive.UseVisualStyleBackColor = True
        '
        'PanelMatchedAktorSensor
        '
        Me.PanelMatchedAktorSensor.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.PanelMatchedAktorSensor.Controls.Add(Me.btnMatchedAktorSensorListClose)
        Me.PanelMatchedAktorSensor.Controls.Add(Me.lstMatchedAktorSensor)
        Me.PanelMatchedAktorSensor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelMatchedAktorSensor.Location = New System.Drawing.Point(41, 53)
        Me.PanelMatchedAktorSensor.Name = "PanelMatchedAktorSensor"
        Me.PanelMatchedAktorSensor.Size = New System.Drawing.Size(287, 217)
        Me.PanelMatchedAktorSensor.TabIndex = 59
        Me.PanelMatchedAktorSensor.Visible = False
        '
        'btnMatchedAktorSensorListClose
        '
        Me.btnMatchedAktorSensorListClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnMatchedAktorSensorListClose.Location = New System.Drawing.Point(116, 182)
        Me.btnMatchedAktorSensorListClose.Name = "btnMatchedAktorSensorListClose"
        Me.btnMatchedAktorSensorListClose.Size = New System.Drawing.Size(61, 29)
        Me.btnMatchedAktorSensorListClose.TabIndex = 1
        Me.btnMatchedAktorSensorListClose.Text = "Ok"
        Me.btnMatchedAktorSensorListClose.UseVisualStyleBackColor = True
        '
        'lstMatchedAktorSensor
        '
        Me.lstMatchedAktorSensor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMatchedAktorSensor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMatchedAktorSensor.FormattingEnabled = True
        Me.lstMatchedAktorSensor.ItemHeight = 15
        Me.lstMatchedAktorSensor.Location = New System.Drawing.Point(8, 6)
        Me.lstMatchedAktorSensor.Name = "lstMatchedAktorSensor"
        Me.lstMatchedAktorSensor.Size = New System.Drawing.Size(273, 169)
        Me.lstMatchedAktorSensor.TabIndex = 0
        '
        'CsTimeControl1
        '
        Me.CsTimeControl1.Location = New System.Drawing.Point(627, 229)
        Me.CsTimeControl1.Name = "CsTimeControl1"
        Me.CsTimeControl1.Size = New System.Drawing.Size(380, 222)
        Me.CsTimeControl1.TabIndex = 26
        '
        'frmEditSchProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(732, 651)
        Me.Controls.Add(Me.PanelVoiceOption)
        Me.Controls.Add(Me.PanelMatchedAktorSensor)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.PanelTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnSetDefault)
        Me.Controls.Add(Me.PanelComp)
        Me.Controls.Add(Me.chkMirror)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.cboCompType)
        Me.Controls.Add(Me.LabType)
        Me.Controls.Add(Me.CsTimeControl1)
        Me.Controls.Add(Me.txtCompDescription)
        Me.MinimumSize = New System.Drawing.Size(590, 690)
        Me.Name = "frmEditSchProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.TB_OpacityFore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTextBox.ResumeLayout(False)
        Me.PanelTextBox.PerformLayout()
        CType(Me.TB_OpacityBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackColorBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ForeColorBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelComp.ResumeLayout(False)
        Me.PanelComp.PerformLayout()
        Me.PanelVoiceOption.ResumeLayout(False)
        Me.PanelVoiceOption.PerformLayout()
        Me.PanelVoiceActionEvent.ResumeLayout(False)
        Me.PanelVoiceActionEvent.PerformLayout()
        Me.PanelMatchedAktorSensor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
