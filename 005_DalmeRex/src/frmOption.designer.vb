Partial Class frmOption
    Inherits DalmeRex.BaseForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_ReReadLicenseKey = New System.Windows.Forms.Button()
        Me.lab_LicenseInfo = New System.Windows.Forms.Label()
        Me.btn_CreateHardwareKey = New System.Windows.Forms.Button()
        Me.Lab_Version = New System.Windows.Forms.Label()
        Me.Lab_Firma = New System.Windows.Forms.Label()
        Me.Lab_Sprache = New System.Windows.Forms.Label()
        Me.Lab_Kommentar = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelColBg = New System.Windows.Forms.Panel()
        Me.PanelColPanel = New System.Windows.Forms.Panel()
        Me.PanelColItem2 = New System.Windows.Forms.Panel()
        Me.PanelColItem1 = New System.Windows.Forms.Panel()
        Me.LabCol = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.opt_DefCol_Blue = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_Green = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_Red = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_Standard = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_DarkGray = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_Gray = New System.Windows.Forms.RadioButton()
        Me.opt_DefCol_LightGray = New System.Windows.Forms.RadioButton()
        Me.btn_ColorSchemaSet = New System.Windows.Forms.Button()
        Me.btn_ColorSchemaDel = New System.Windows.Forms.Button()
        Me.btn_ColorSchemaSave = New System.Windows.Forms.Button()
        Me.txt_ColorSchema = New System.Windows.Forms.TextBox()
        Me.lst_ColorSchemaColor = New System.Windows.Forms.ListBox()
        Me.lst_ColorSchema = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cbo_TimeProgHolliday = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lab_FerienInfo = New System.Windows.Forms.Label()
        Me.Lab_MonitorPowerTime = New System.Windows.Forms.Label()
        Me.Lab_ScreenTransparencyTime = New System.Windows.Forms.Label()
        Me.Lab_ScreenSaverTime = New System.Windows.Forms.Label()
        Me.OptionPanelSystem = New System.Windows.Forms.Panel()
        Me.tlpController = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelWifiServer = New System.Windows.Forms.Panel()
        Me.btn_WifiServerResultClear = New System.Windows.Forms.Button()
        Me.lst_WifiServerResult = New System.Windows.Forms.ListBox()
        Me.btn_WifiServerStop = New System.Windows.Forms.Button()
        Me.btn_WifiServerStart = New System.Windows.Forms.Button()
        Me.PanelSMAutoSendIOOptions = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.btn_SetAutoSendIO = New System.Windows.Forms.Button()
        Me.cbo_CtrlAutoSendIO = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ctrlDalmeRex = New DalmeRex.csDalmeRex()
        Me.rbBusProtocol = New System.Windows.Forms.RadioButton()
        Me.rbLocation = New System.Windows.Forms.RadioButton()
        Me.rbOther = New System.Windows.Forms.RadioButton()
        Me.rbKennlinien = New System.Windows.Forms.RadioButton()
        Me.rbController = New System.Windows.Forms.RadioButton()
        Me.PanelScreenSaver = New System.Windows.Forms.TableLayoutPanel()
        Me.csUpDown_FormFadeSpeed = New DalmeRex.csSlider()
        Me.csUpDown_FormFadeSteps = New DalmeRex.csSlider()
        Me.csUpDown_ScreenSaver = New DalmeRex.csSlider()
        Me.csUpDown_ScreenTransparency = New DalmeRex.csSlider()
        Me.csUpDown_MonitorPower = New DalmeRex.csSlider()
        Me.btn_EditUrlaub = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.PanelAnsicht = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Lab_NewVersion = New System.Windows.Forms.Label()
        Me.btn_CreateDiagnosticZip = New System.Windows.Forms.Button()
        Me.Lab_VersionDate = New System.Windows.Forms.Label()
        Me.OptionPanelUser = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelExit = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.txt_ArchivMaxCount = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.csOnOff_SaveSettings = New DalmeRex.csOnOff_Button()
        Me.btn_ImportSettings = New System.Windows.Forms.Button()
        Me.btn_ExportSettings = New System.Windows.Forms.Button()
        Me.csOnOff_AutoUpdate = New DalmeRex.csOnOff_Button()
        Me.btn_RunUpdate = New System.Windows.Forms.Button()
        Me.btn_SaveSettingsNow = New System.Windows.Forms.Button()
        Me.cbo_ArchivSettings = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.CsLine2 = New DalmeRex.csLine()
        Me.csOnOff_Urlaub = New DalmeRex.csOnOff_Button()
        Me.csOnOff_Feiertag = New DalmeRex.csOnOff_Button()
        Me.csOnOff_Ferien = New DalmeRex.csOnOff_Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.csOnOff_GlobalSetupMode = New DalmeRex.csOnOff_Button()
        Me.csOnOff_HelpInfo = New DalmeRex.csOnOff_Button()
        Me.csOnOff_ScreenWasher = New DalmeRex.csOnOff_Button()
        Me.PanelReadControllerStatus = New System.Windows.Forms.Panel()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.csProgBarReadDiagnostics = New DalmeRex.csProgressBar()
        Me.rbOptionUser = New DalmeRex.csRadioButton()
        Me.rbOptionSystem = New DalmeRex.csRadioButton()
        Me.PanelColBg.SuspendLayout()
        Me.PanelColPanel.SuspendLayout()
        Me.PanelColItem1.SuspendLayout()
        Me.OptionPanelSystem.SuspendLayout()
        Me.tlpController.SuspendLayout()
        Me.PanelWifiServer.SuspendLayout()
        Me.PanelSMAutoSendIOOptions.SuspendLayout()
        Me.PanelScreenSaver.SuspendLayout()
        Me.PanelAnsicht.SuspendLayout()
        Me.PanelInfo.SuspendLayout()
        Me.OptionPanelUser.SuspendLayout()
        Me.PanelExit.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.PanelReadControllerStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_ReReadLicenseKey
        '
        Me.PanelInfo.SetColumnSpan(Me.btn_ReReadLicenseKey, 2)
        Me.btn_ReReadLicenseKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ReReadLicenseKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ReReadLicenseKey.Location = New System.Drawing.Point(260, 233)
        Me.btn_ReReadLicenseKey.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.btn_ReReadLicenseKey.Name = "btn_ReReadLicenseKey"
        Me.btn_ReReadLicenseKey.Size = New System.Drawing.Size(199, 74)
        Me.btn_ReReadLicenseKey.TabIndex = 23
        Me.btn_ReReadLicenseKey.Text = "Lizenz-Schlüssel neu einlesen"
        Me.btn_ReReadLicenseKey.UseVisualStyleBackColor = True
        '
        'lab_LicenseInfo
        '
        Me.PanelInfo.SetColumnSpan(Me.lab_LicenseInfo, 2)
        Me.lab_LicenseInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_LicenseInfo.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lab_LicenseInfo.Location = New System.Drawing.Point(10, 160)
        Me.lab_LicenseInfo.Margin = New System.Windows.Forms.Padding(10)
        Me.lab_LicenseInfo.Name = "lab_LicenseInfo"
        Me.PanelInfo.SetRowSpan(Me.lab_LicenseInfo, 2)
        Me.lab_LicenseInfo.Size = New System.Drawing.Size(237, 140)
        Me.lab_LicenseInfo.TabIndex = 18
        Me.lab_LicenseInfo.Text = "keine gültige Lizenz gefunden!"
        Me.lab_LicenseInfo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btn_CreateHardwareKey
        '
        Me.PanelInfo.SetColumnSpan(Me.btn_CreateHardwareKey, 2)
        Me.btn_CreateHardwareKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_CreateHardwareKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CreateHardwareKey.Location = New System.Drawing.Point(260, 153)
        Me.btn_CreateHardwareKey.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.btn_CreateHardwareKey.Name = "btn_CreateHardwareKey"
        Me.btn_CreateHardwareKey.Size = New System.Drawing.Size(199, 74)
        Me.btn_CreateHardwareKey.TabIndex = 22
        Me.btn_CreateHardwareKey.Text = "Hardware-Schlüssel generieren"
        Me.btn_CreateHardwareKey.UseVisualStyleBackColor = True
        '
        'Lab_Version
        '
        Me.Lab_Version.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Version.AutoSize = True
        Me.Lab_Version.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Version.Location = New System.Drawing.Point(130, 36)
        Me.Lab_Version.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Lab_Version.Name = "Lab_Version"
        Me.Lab_Version.Size = New System.Drawing.Size(16, 18)
        Me.Lab_Version.TabIndex = 14
        Me.Lab_Version.Text = "0"
        '
        'Lab_Firma
        '
        Me.Lab_Firma.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Firma.AutoSize = True
        Me.Lab_Firma.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Firma.Location = New System.Drawing.Point(130, 66)
        Me.Lab_Firma.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Lab_Firma.Name = "Lab_Firma"
        Me.Lab_Firma.Size = New System.Drawing.Size(16, 18)
        Me.Lab_Firma.TabIndex = 13
        Me.Lab_Firma.Text = "0"
        '
        'Lab_Sprache
        '
        Me.Lab_Sprache.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Sprache.AutoSize = True
        Me.Lab_Sprache.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Sprache.Location = New System.Drawing.Point(130, 96)
        Me.Lab_Sprache.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Lab_Sprache.Name = "Lab_Sprache"
        Me.Lab_Sprache.Size = New System.Drawing.Size(16, 18)
        Me.Lab_Sprache.TabIndex = 12
        Me.Lab_Sprache.Text = "0"
        '
        'Lab_Kommentar
        '
        Me.Lab_Kommentar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Kommentar.AutoSize = True
        Me.Lab_Kommentar.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Kommentar.Location = New System.Drawing.Point(130, 126)
        Me.Lab_Kommentar.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Lab_Kommentar.Name = "Lab_Kommentar"
        Me.Lab_Kommentar.Size = New System.Drawing.Size(16, 18)
        Me.Lab_Kommentar.TabIndex = 11
        Me.Lab_Kommentar.Text = "0"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(17, 126)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 0, 10, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 18)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Kommentar:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(39, 96)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 0, 10, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 18)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Sprache:"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(59, 66)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 0, 10, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 18)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Firma:"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(45, 36)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 0, 10, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Version:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 7)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Info:"
        '
        'PanelColBg
        '
        Me.PanelColBg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelColBg.BackColor = System.Drawing.Color.DarkGray
        Me.PanelAnsicht.SetColumnSpan(Me.PanelColBg, 3)
        Me.PanelColBg.Controls.Add(Me.PanelColPanel)
        Me.PanelColBg.Location = New System.Drawing.Point(5, 25)
        Me.PanelColBg.Margin = New System.Windows.Forms.Padding(5)
        Me.PanelColBg.Name = "PanelColBg"
        Me.PanelColBg.Size = New System.Drawing.Size(477, 235)
        Me.PanelColBg.TabIndex = 23
        Me.PanelColBg.Tag = "ColBg_0"
        '
        'PanelColPanel
        '
        Me.PanelColPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelColPanel.BackColor = System.Drawing.Color.LightGray
        Me.PanelColPanel.Controls.Add(Me.PanelColItem2)
        Me.PanelColPanel.Controls.Add(Me.PanelColItem1)
        Me.PanelColPanel.Location = New System.Drawing.Point(0, 74)
        Me.PanelColPanel.Name = "PanelColPanel"
        Me.PanelColPanel.Size = New System.Drawing.Size(394, 151)
        Me.PanelColPanel.TabIndex = 24
        Me.PanelColPanel.Tag = "ColBg_1"
        '
        'PanelColItem2
        '
        Me.PanelColItem2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelColItem2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelColItem2.Location = New System.Drawing.Point(39, 99)
        Me.PanelColItem2.Name = "PanelColItem2"
        Me.PanelColItem2.Size = New System.Drawing.Size(269, 52)
        Me.PanelColItem2.TabIndex = 26
        Me.PanelColItem2.Tag = "ColBg_3"
        '
        'PanelColItem1
        '
        Me.PanelColItem1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelColItem1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelColItem1.Controls.Add(Me.LabCol)
        Me.PanelColItem1.Location = New System.Drawing.Point(39, 26)
        Me.PanelColItem1.Name = "PanelColItem1"
        Me.PanelColItem1.Size = New System.Drawing.Size(269, 64)
        Me.PanelColItem1.TabIndex = 25
        Me.PanelColItem1.Tag = "ColBg_2"
        '
        'LabCol
        '
        Me.LabCol.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabCol.Location = New System.Drawing.Point(55, 15)
        Me.LabCol.Name = "LabCol"
        Me.LabCol.Size = New System.Drawing.Size(129, 40)
        Me.LabCol.TabIndex = 0
        Me.LabCol.Tag = "sysColor.FgLabel"
        Me.LabCol.Text = "DalmeRex Haussteuerung"
        '
        'Label48
        '
        Me.Label48.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label48.AutoSize = True
        Me.PanelAnsicht.SetColumnSpan(Me.Label48, 2)
        Me.Label48.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label48.Location = New System.Drawing.Point(241, 294)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(198, 16)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "Benutzerdefinierte Farben:"
        '
        'Label47
        '
        Me.Label47.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label47.Location = New System.Drawing.Point(33, 294)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(128, 16)
        Me.Label47.TabIndex = 21
        Me.Label47.Text = "Standard Farben:"
        '
        'opt_DefCol_Blue
        '
        Me.opt_DefCol_Blue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_Blue.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_Blue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_Blue.Location = New System.Drawing.Point(5, 523)
        Me.opt_DefCol_Blue.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_Blue.Name = "opt_DefCol_Blue"
        Me.opt_DefCol_Blue.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_Blue.TabIndex = 20
        Me.opt_DefCol_Blue.TabStop = True
        Me.opt_DefCol_Blue.Tag = ""
        Me.opt_DefCol_Blue.Text = "Blau"
        Me.opt_DefCol_Blue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_Blue.UseVisualStyleBackColor = True
        '
        'opt_DefCol_Green
        '
        Me.opt_DefCol_Green.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_Green.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_Green.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_Green.Location = New System.Drawing.Point(5, 488)
        Me.opt_DefCol_Green.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_Green.Name = "opt_DefCol_Green"
        Me.opt_DefCol_Green.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_Green.TabIndex = 19
        Me.opt_DefCol_Green.TabStop = True
        Me.opt_DefCol_Green.Tag = ""
        Me.opt_DefCol_Green.Text = "Grün"
        Me.opt_DefCol_Green.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_Green.UseVisualStyleBackColor = True
        '
        'opt_DefCol_Red
        '
        Me.opt_DefCol_Red.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_Red.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_Red.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_Red.Location = New System.Drawing.Point(5, 453)
        Me.opt_DefCol_Red.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_Red.Name = "opt_DefCol_Red"
        Me.opt_DefCol_Red.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_Red.TabIndex = 18
        Me.opt_DefCol_Red.TabStop = True
        Me.opt_DefCol_Red.Tag = ""
        Me.opt_DefCol_Red.Text = "Rot"
        Me.opt_DefCol_Red.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_Red.UseVisualStyleBackColor = True
        '
        'opt_DefCol_Standard
        '
        Me.opt_DefCol_Standard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_Standard.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_Standard.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_Standard.Location = New System.Drawing.Point(5, 418)
        Me.opt_DefCol_Standard.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_Standard.Name = "opt_DefCol_Standard"
        Me.opt_DefCol_Standard.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_Standard.TabIndex = 17
        Me.opt_DefCol_Standard.TabStop = True
        Me.opt_DefCol_Standard.Tag = ""
        Me.opt_DefCol_Standard.Text = "Windows Standard"
        Me.opt_DefCol_Standard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_Standard.UseVisualStyleBackColor = True
        '
        'opt_DefCol_DarkGray
        '
        Me.opt_DefCol_DarkGray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_DarkGray.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_DarkGray.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_DarkGray.Location = New System.Drawing.Point(5, 383)
        Me.opt_DefCol_DarkGray.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_DarkGray.Name = "opt_DefCol_DarkGray"
        Me.opt_DefCol_DarkGray.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_DarkGray.TabIndex = 16
        Me.opt_DefCol_DarkGray.TabStop = True
        Me.opt_DefCol_DarkGray.Tag = ""
        Me.opt_DefCol_DarkGray.Text = "Dunkelgrau"
        Me.opt_DefCol_DarkGray.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_DarkGray.UseVisualStyleBackColor = True
        '
        'opt_DefCol_Gray
        '
        Me.opt_DefCol_Gray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_Gray.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_Gray.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_Gray.Location = New System.Drawing.Point(5, 348)
        Me.opt_DefCol_Gray.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_Gray.Name = "opt_DefCol_Gray"
        Me.opt_DefCol_Gray.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_Gray.TabIndex = 15
        Me.opt_DefCol_Gray.TabStop = True
        Me.opt_DefCol_Gray.Tag = ""
        Me.opt_DefCol_Gray.Text = "Grau"
        Me.opt_DefCol_Gray.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_Gray.UseVisualStyleBackColor = True
        '
        'opt_DefCol_LightGray
        '
        Me.opt_DefCol_LightGray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.opt_DefCol_LightGray.Appearance = System.Windows.Forms.Appearance.Button
        Me.opt_DefCol_LightGray.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_DefCol_LightGray.Location = New System.Drawing.Point(5, 313)
        Me.opt_DefCol_LightGray.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.opt_DefCol_LightGray.Name = "opt_DefCol_LightGray"
        Me.opt_DefCol_LightGray.Size = New System.Drawing.Size(184, 29)
        Me.opt_DefCol_LightGray.TabIndex = 14
        Me.opt_DefCol_LightGray.TabStop = True
        Me.opt_DefCol_LightGray.Tag = ""
        Me.opt_DefCol_LightGray.Text = "Hellgrau"
        Me.opt_DefCol_LightGray.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.opt_DefCol_LightGray.UseVisualStyleBackColor = True
        '
        'btn_ColorSchemaSet
        '
        Me.btn_ColorSchemaSet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_ColorSchemaSet.Location = New System.Drawing.Point(199, 523)
        Me.btn_ColorSchemaSet.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.btn_ColorSchemaSet.Name = "btn_ColorSchemaSet"
        Me.btn_ColorSchemaSet.Size = New System.Drawing.Size(136, 29)
        Me.btn_ColorSchemaSet.TabIndex = 13
        Me.btn_ColorSchemaSet.Text = "Übernehmen"
        Me.btn_ColorSchemaSet.UseVisualStyleBackColor = True
        '
        'btn_ColorSchemaDel
        '
        Me.btn_ColorSchemaDel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_ColorSchemaDel.Location = New System.Drawing.Point(345, 488)
        Me.btn_ColorSchemaDel.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.btn_ColorSchemaDel.Name = "btn_ColorSchemaDel"
        Me.btn_ColorSchemaDel.Size = New System.Drawing.Size(137, 29)
        Me.btn_ColorSchemaDel.TabIndex = 12
        Me.btn_ColorSchemaDel.Text = "Löschen"
        Me.btn_ColorSchemaDel.UseVisualStyleBackColor = True
        '
        'btn_ColorSchemaSave
        '
        Me.btn_ColorSchemaSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_ColorSchemaSave.Location = New System.Drawing.Point(199, 488)
        Me.btn_ColorSchemaSave.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.btn_ColorSchemaSave.Name = "btn_ColorSchemaSave"
        Me.btn_ColorSchemaSave.Size = New System.Drawing.Size(136, 29)
        Me.btn_ColorSchemaSave.TabIndex = 11
        Me.btn_ColorSchemaSave.Text = "Speichern"
        Me.btn_ColorSchemaSave.UseVisualStyleBackColor = True
        '
        'txt_ColorSchema
        '
        Me.txt_ColorSchema.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAnsicht.SetColumnSpan(Me.txt_ColorSchema, 2)
        Me.txt_ColorSchema.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColorSchema.Location = New System.Drawing.Point(201, 457)
        Me.txt_ColorSchema.Margin = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.txt_ColorSchema.Name = "txt_ColorSchema"
        Me.txt_ColorSchema.Size = New System.Drawing.Size(279, 21)
        Me.txt_ColorSchema.TabIndex = 10
        '
        'lst_ColorSchemaColor
        '
        Me.lst_ColorSchemaColor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lst_ColorSchemaColor.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lst_ColorSchemaColor.FormattingEnabled = True
        Me.lst_ColorSchemaColor.ItemHeight = 14
        Me.lst_ColorSchemaColor.Location = New System.Drawing.Point(363, 1)
        Me.lst_ColorSchemaColor.Margin = New System.Windows.Forms.Padding(0)
        Me.lst_ColorSchemaColor.Name = "lst_ColorSchemaColor"
        Me.lst_ColorSchemaColor.Size = New System.Drawing.Size(101, 18)
        Me.lst_ColorSchemaColor.TabIndex = 9
        Me.lst_ColorSchemaColor.Visible = False
        '
        'lst_ColorSchema
        '
        Me.lst_ColorSchema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelAnsicht.SetColumnSpan(Me.lst_ColorSchema, 2)
        Me.lst_ColorSchema.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_ColorSchema.FormattingEnabled = True
        Me.lst_ColorSchema.ItemHeight = 14
        Me.lst_ColorSchema.Location = New System.Drawing.Point(197, 313)
        Me.lst_ColorSchema.Name = "lst_ColorSchema"
        Me.PanelAnsicht.SetRowSpan(Me.lst_ColorSchema, 4)
        Me.lst_ColorSchema.Size = New System.Drawing.Size(287, 130)
        Me.lst_ColorSchema.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Ansicht:"
        '
        'Label50
        '
        Me.Label50.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label50.AutoSize = True
        Me.PanelScreenSaver.SetColumnSpan(Me.Label50, 2)
        Me.Label50.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label50.Location = New System.Drawing.Point(20, 245)
        Me.Label50.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(202, 15)
        Me.Label50.TabIndex = 30
        Me.Label50.Text = "Überblend-Effekt: Geschwindigkeit"
        '
        'cbo_TimeProgHolliday
        '
        Me.cbo_TimeProgHolliday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_TimeProgHolliday.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_TimeProgHolliday.FormattingEnabled = True
        Me.cbo_TimeProgHolliday.Location = New System.Drawing.Point(153, 12)
        Me.cbo_TimeProgHolliday.Name = "cbo_TimeProgHolliday"
        Me.cbo_TimeProgHolliday.Size = New System.Drawing.Size(100, 24)
        Me.cbo_TimeProgHolliday.TabIndex = 19
        Me.cbo_TimeProgHolliday.Tag = "none"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.PanelScreenSaver.SetColumnSpan(Me.Label12, 2)
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(20, 184)
        Me.Label12.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(153, 15)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Überblend-Effekt: Schritte"
        '
        'lab_FerienInfo
        '
        Me.lab_FerienInfo.AutoSize = True
        Me.lab_FerienInfo.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lab_FerienInfo.Location = New System.Drawing.Point(261, 25)
        Me.lab_FerienInfo.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.lab_FerienInfo.Name = "lab_FerienInfo"
        Me.lab_FerienInfo.Size = New System.Drawing.Size(56, 18)
        Me.lab_FerienInfo.TabIndex = 16
        Me.lab_FerienInfo.Text = "normal"
        '
        'Lab_MonitorPowerTime
        '
        Me.Lab_MonitorPowerTime.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_MonitorPowerTime.AutoSize = True
        Me.PanelScreenSaver.SetColumnSpan(Me.Lab_MonitorPowerTime, 2)
        Me.Lab_MonitorPowerTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_MonitorPowerTime.Location = New System.Drawing.Point(20, 123)
        Me.Lab_MonitorPowerTime.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Lab_MonitorPowerTime.Name = "Lab_MonitorPowerTime"
        Me.Lab_MonitorPowerTime.Size = New System.Drawing.Size(126, 15)
        Me.Lab_MonitorPowerTime.TabIndex = 26
        Me.Lab_MonitorPowerTime.Text = "Monitor ausschalten:"
        '
        'Lab_ScreenTransparencyTime
        '
        Me.Lab_ScreenTransparencyTime.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_ScreenTransparencyTime.AutoSize = True
        Me.PanelScreenSaver.SetColumnSpan(Me.Lab_ScreenTransparencyTime, 2)
        Me.Lab_ScreenTransparencyTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_ScreenTransparencyTime.Location = New System.Drawing.Point(20, 62)
        Me.Lab_ScreenTransparencyTime.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Lab_ScreenTransparencyTime.Name = "Lab_ScreenTransparencyTime"
        Me.Lab_ScreenTransparencyTime.Size = New System.Drawing.Size(220, 15)
        Me.Lab_ScreenTransparencyTime.TabIndex = 10
        Me.Lab_ScreenTransparencyTime.Text = "Transparenz beim Ausblenden halten:"
        '
        'Lab_ScreenSaverTime
        '
        Me.Lab_ScreenSaverTime.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_ScreenSaverTime.AutoSize = True
        Me.PanelScreenSaver.SetColumnSpan(Me.Lab_ScreenSaverTime, 2)
        Me.Lab_ScreenSaverTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_ScreenSaverTime.Location = New System.Drawing.Point(20, 1)
        Me.Lab_ScreenSaverTime.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Lab_ScreenSaverTime.Name = "Lab_ScreenSaverTime"
        Me.Lab_ScreenSaverTime.Size = New System.Drawing.Size(118, 15)
        Me.Lab_ScreenSaverTime.TabIndex = 8
        Me.Lab_ScreenSaverTime.Text = "Bildschirmschoner:"
        '
        'OptionPanelSystem
        '
        Me.OptionPanelSystem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OptionPanelSystem.BackColor = System.Drawing.Color.DarkGray
        Me.OptionPanelSystem.Controls.Add(Me.tlpController)
        Me.OptionPanelSystem.Controls.Add(Me.rbBusProtocol)
        Me.OptionPanelSystem.Controls.Add(Me.rbLocation)
        Me.OptionPanelSystem.Controls.Add(Me.rbOther)
        Me.OptionPanelSystem.Controls.Add(Me.rbKennlinien)
        Me.OptionPanelSystem.Controls.Add(Me.rbController)
        Me.OptionPanelSystem.Location = New System.Drawing.Point(41, 29)
        Me.OptionPanelSystem.Name = "OptionPanelSystem"
        Me.OptionPanelSystem.Size = New System.Drawing.Size(1463, 590)
        Me.OptionPanelSystem.TabIndex = 4
        Me.OptionPanelSystem.Tag = "ColBg_1"
        '
        'tlpController
        '
        Me.tlpController.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tlpController.BackColor = System.Drawing.Color.Silver
        Me.tlpController.ColumnCount = 2
        Me.tlpController.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpController.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpController.Controls.Add(Me.PanelWifiServer, 1, 3)
        Me.tlpController.Controls.Add(Me.PanelSMAutoSendIOOptions, 0, 3)
        Me.tlpController.Controls.Add(Me.Label2, 0, 2)
        Me.tlpController.Controls.Add(Me.Label42, 1, 2)
        Me.tlpController.Controls.Add(Me.Label1, 0, 0)
        Me.tlpController.Controls.Add(Me.ctrlDalmeRex, 0, 1)
        Me.tlpController.Location = New System.Drawing.Point(10, 15)
        Me.tlpController.Name = "tlpController"
        Me.tlpController.RowCount = 4
        Me.tlpController.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpController.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 77.0!))
        Me.tlpController.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpController.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.0!))
        Me.tlpController.Size = New System.Drawing.Size(620, 564)
        Me.tlpController.TabIndex = 24
        Me.tlpController.Tag = "ColBg_2"
        '
        'PanelWifiServer
        '
        Me.PanelWifiServer.BackColor = System.Drawing.Color.LightGray
        Me.PanelWifiServer.Controls.Add(Me.btn_WifiServerResultClear)
        Me.PanelWifiServer.Controls.Add(Me.lst_WifiServerResult)
        Me.PanelWifiServer.Controls.Add(Me.btn_WifiServerStop)
        Me.PanelWifiServer.Controls.Add(Me.btn_WifiServerStart)
        Me.PanelWifiServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelWifiServer.Location = New System.Drawing.Point(313, 446)
        Me.PanelWifiServer.Name = "PanelWifiServer"
        Me.PanelWifiServer.Size = New System.Drawing.Size(304, 115)
        Me.PanelWifiServer.TabIndex = 8
        Me.PanelWifiServer.Tag = "ColBg_3"
        '
        'btn_WifiServerResultClear
        '
        Me.btn_WifiServerResultClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WifiServerResultClear.Location = New System.Drawing.Point(213, 85)
        Me.btn_WifiServerResultClear.Name = "btn_WifiServerResultClear"
        Me.btn_WifiServerResultClear.Size = New System.Drawing.Size(94, 25)
        Me.btn_WifiServerResultClear.TabIndex = 3
        Me.btn_WifiServerResultClear.Text = "Löschen"
        Me.btn_WifiServerResultClear.UseVisualStyleBackColor = True
        '
        'lst_WifiServerResult
        '
        Me.lst_WifiServerResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lst_WifiServerResult.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_WifiServerResult.FormattingEnabled = True
        Me.lst_WifiServerResult.ItemHeight = 14
        Me.lst_WifiServerResult.Location = New System.Drawing.Point(7, 6)
        Me.lst_WifiServerResult.Name = "lst_WifiServerResult"
        Me.lst_WifiServerResult.Size = New System.Drawing.Size(290, 60)
        Me.lst_WifiServerResult.TabIndex = 2
        '
        'btn_WifiServerStop
        '
        Me.btn_WifiServerStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WifiServerStop.Location = New System.Drawing.Point(107, 85)
        Me.btn_WifiServerStop.Name = "btn_WifiServerStop"
        Me.btn_WifiServerStop.Size = New System.Drawing.Size(100, 25)
        Me.btn_WifiServerStop.TabIndex = 1
        Me.btn_WifiServerStop.Text = "Stop"
        Me.btn_WifiServerStop.UseVisualStyleBackColor = True
        '
        'btn_WifiServerStart
        '
        Me.btn_WifiServerStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WifiServerStart.Location = New System.Drawing.Point(7, 85)
        Me.btn_WifiServerStart.Name = "btn_WifiServerStart"
        Me.btn_WifiServerStart.Size = New System.Drawing.Size(94, 25)
        Me.btn_WifiServerStart.TabIndex = 0
        Me.btn_WifiServerStart.Text = "Start"
        Me.btn_WifiServerStart.UseVisualStyleBackColor = True
        '
        'PanelSMAutoSendIOOptions
        '
        Me.PanelSMAutoSendIOOptions.BackColor = System.Drawing.Color.LightGray
        Me.PanelSMAutoSendIOOptions.Controls.Add(Me.Label46)
        Me.PanelSMAutoSendIOOptions.Controls.Add(Me.btn_SetAutoSendIO)
        Me.PanelSMAutoSendIOOptions.Controls.Add(Me.cbo_CtrlAutoSendIO)
        Me.PanelSMAutoSendIOOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSMAutoSendIOOptions.Location = New System.Drawing.Point(3, 446)
        Me.PanelSMAutoSendIOOptions.Name = "PanelSMAutoSendIOOptions"
        Me.PanelSMAutoSendIOOptions.Size = New System.Drawing.Size(304, 115)
        Me.PanelSMAutoSendIOOptions.TabIndex = 10
        Me.PanelSMAutoSendIOOptions.Tag = "ColBg_3"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label46.Location = New System.Drawing.Point(7, 8)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(88, 15)
        Me.Label46.TabIndex = 45
        Me.Label46.Text = "Status Update:"
        '
        'btn_SetAutoSendIO
        '
        Me.btn_SetAutoSendIO.Location = New System.Drawing.Point(171, 24)
        Me.btn_SetAutoSendIO.Name = "btn_SetAutoSendIO"
        Me.btn_SetAutoSendIO.Size = New System.Drawing.Size(97, 25)
        Me.btn_SetAutoSendIO.TabIndex = 49
        Me.btn_SetAutoSendIO.Text = "Übernehmen"
        Me.btn_SetAutoSendIO.UseVisualStyleBackColor = True
        '
        'cbo_CtrlAutoSendIO
        '
        Me.cbo_CtrlAutoSendIO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_CtrlAutoSendIO.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_CtrlAutoSendIO.FormattingEnabled = True
        Me.cbo_CtrlAutoSendIO.Location = New System.Drawing.Point(7, 26)
        Me.cbo_CtrlAutoSendIO.Name = "cbo_CtrlAutoSendIO"
        Me.cbo_CtrlAutoSendIO.Size = New System.Drawing.Size(158, 23)
        Me.cbo_CtrlAutoSendIO.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(3, 428)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Controller"
        '
        'Label42
        '
        Me.Label42.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label42.Location = New System.Drawing.Point(313, 428)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(62, 15)
        Me.Label42.TabIndex = 9
        Me.Label42.Text = "WifiServer"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Controller"
        '
        'ctrlDalmeRex
        '
        Me.ctrlDalmeRex.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.ctrlDalmeRex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ctrlDalmeRex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpController.SetColumnSpan(Me.ctrlDalmeRex, 2)
        Me.ctrlDalmeRex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlDalmeRex.Location = New System.Drawing.Point(3, 23)
        Me.ctrlDalmeRex.MinimumSize = New System.Drawing.Size(540, 330)
        Me.ctrlDalmeRex.Name = "ctrlDalmeRex"
        Me.ctrlDalmeRex.Size = New System.Drawing.Size(614, 397)
        Me.ctrlDalmeRex.SMController = Nothing
        Me.ctrlDalmeRex.TabIndex = 0
        '
        'rbBusProtocol
        '
        Me.rbBusProtocol.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBusProtocol.BackColor = System.Drawing.Color.Transparent
        Me.rbBusProtocol.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rbBusProtocol.Location = New System.Drawing.Point(756, 15)
        Me.rbBusProtocol.Name = "rbBusProtocol"
        Me.rbBusProtocol.Size = New System.Drawing.Size(110, 30)
        Me.rbBusProtocol.TabIndex = 23
        Me.rbBusProtocol.Tag = "-"
        Me.rbBusProtocol.Text = "Bus-Protokoll"
        Me.rbBusProtocol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbBusProtocol.UseVisualStyleBackColor = False
        '
        'rbLocation
        '
        Me.rbLocation.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbLocation.BackColor = System.Drawing.Color.Transparent
        Me.rbLocation.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rbLocation.Location = New System.Drawing.Point(968, 15)
        Me.rbLocation.Name = "rbLocation"
        Me.rbLocation.Size = New System.Drawing.Size(90, 30)
        Me.rbLocation.TabIndex = 5
        Me.rbLocation.Tag = "-"
        Me.rbLocation.Text = "Standort"
        Me.rbLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbLocation.UseVisualStyleBackColor = False
        '
        'rbOther
        '
        Me.rbOther.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbOther.BackColor = System.Drawing.Color.Transparent
        Me.rbOther.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rbOther.Location = New System.Drawing.Point(1064, 15)
        Me.rbOther.Name = "rbOther"
        Me.rbOther.Size = New System.Drawing.Size(90, 30)
        Me.rbOther.TabIndex = 8
        Me.rbOther.Tag = "-"
        Me.rbOther.Text = "Sonstiges"
        Me.rbOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbOther.UseVisualStyleBackColor = False
        '
        'rbKennlinien
        '
        Me.rbKennlinien.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbKennlinien.BackColor = System.Drawing.Color.Transparent
        Me.rbKennlinien.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rbKennlinien.Location = New System.Drawing.Point(872, 15)
        Me.rbKennlinien.Name = "rbKennlinien"
        Me.rbKennlinien.Size = New System.Drawing.Size(90, 30)
        Me.rbKennlinien.TabIndex = 4
        Me.rbKennlinien.Tag = "-"
        Me.rbKennlinien.Text = "Kennlinien"
        Me.rbKennlinien.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbKennlinien.UseVisualStyleBackColor = False
        '
        'rbController
        '
        Me.rbController.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbController.BackColor = System.Drawing.Color.Transparent
        Me.rbController.Checked = True
        Me.rbController.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rbController.Location = New System.Drawing.Point(640, 15)
        Me.rbController.Name = "rbController"
        Me.rbController.Size = New System.Drawing.Size(110, 30)
        Me.rbController.TabIndex = 2
        Me.rbController.TabStop = True
        Me.rbController.Tag = "-"
        Me.rbController.Text = "Controller"
        Me.rbController.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbController.UseVisualStyleBackColor = False
        '
        'PanelScreenSaver
        '
        Me.PanelScreenSaver.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelScreenSaver.BackColor = System.Drawing.Color.Silver
        Me.PanelScreenSaver.ColumnCount = 2
        Me.PanelScreenSaver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelScreenSaver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelScreenSaver.Controls.Add(Me.csUpDown_FormFadeSpeed, 0, 9)
        Me.PanelScreenSaver.Controls.Add(Me.Label50, 0, 8)
        Me.PanelScreenSaver.Controls.Add(Me.Lab_ScreenSaverTime, 0, 0)
        Me.PanelScreenSaver.Controls.Add(Me.Lab_ScreenTransparencyTime, 0, 2)
        Me.PanelScreenSaver.Controls.Add(Me.csUpDown_FormFadeSteps, 0, 7)
        Me.PanelScreenSaver.Controls.Add(Me.Lab_MonitorPowerTime, 0, 4)
        Me.PanelScreenSaver.Controls.Add(Me.Label12, 0, 6)
        Me.PanelScreenSaver.Controls.Add(Me.csUpDown_ScreenSaver, 0, 1)
        Me.PanelScreenSaver.Controls.Add(Me.csUpDown_ScreenTransparency, 0, 3)
        Me.PanelScreenSaver.Controls.Add(Me.csUpDown_MonitorPower, 0, 5)
        Me.PanelScreenSaver.Location = New System.Drawing.Point(10, 15)
        Me.PanelScreenSaver.Margin = New System.Windows.Forms.Padding(10, 15, 5, 5)
        Me.PanelScreenSaver.Name = "PanelScreenSaver"
        Me.PanelScreenSaver.RowCount = 11
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelScreenSaver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.PanelScreenSaver.Size = New System.Drawing.Size(467, 310)
        Me.PanelScreenSaver.TabIndex = 20
        Me.PanelScreenSaver.Tag = "ColBg_2"
        '
        'csUpDown_FormFadeSpeed
        '
        Me.PanelScreenSaver.SetColumnSpan(Me.csUpDown_FormFadeSpeed, 2)
        Me.csUpDown_FormFadeSpeed.Dif = 1.0!
        Me.csUpDown_FormFadeSpeed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_FormFadeSpeed.Extention = ""
        Me.csUpDown_FormFadeSpeed.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_FormFadeSpeed.Image = Nothing
        Me.csUpDown_FormFadeSpeed.Location = New System.Drawing.Point(20, 263)
        Me.csUpDown_FormFadeSpeed.Margin = New System.Windows.Forms.Padding(20, 1, 20, 1)
        Me.csUpDown_FormFadeSpeed.Maximum = 20
        Me.csUpDown_FormFadeSpeed.Minimum = 1
        Me.csUpDown_FormFadeSpeed.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_FormFadeSpeed.Name = "csUpDown_FormFadeSpeed"
        Me.csUpDown_FormFadeSpeed.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_FormFadeSpeed.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_FormFadeSpeed.ShowImage = True
        Me.csUpDown_FormFadeSpeed.ShowTrackLine = False
        Me.csUpDown_FormFadeSpeed.ShowValue = True
        Me.csUpDown_FormFadeSpeed.Size = New System.Drawing.Size(427, 41)
        Me.csUpDown_FormFadeSpeed.TabIndex = 29
        Me.csUpDown_FormFadeSpeed.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_FormFadeSpeed.ThumbSize = 90
        Me.csUpDown_FormFadeSpeed.Value = 10.0!
        Me.csUpDown_FormFadeSpeed.ValueFormat = ""
        '
        'csUpDown_FormFadeSteps
        '
        Me.PanelScreenSaver.SetColumnSpan(Me.csUpDown_FormFadeSteps, 2)
        Me.csUpDown_FormFadeSteps.Dif = 1.0!
        Me.csUpDown_FormFadeSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_FormFadeSteps.Extention = ""
        Me.csUpDown_FormFadeSteps.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_FormFadeSteps.Image = Nothing
        Me.csUpDown_FormFadeSteps.Location = New System.Drawing.Point(20, 202)
        Me.csUpDown_FormFadeSteps.Margin = New System.Windows.Forms.Padding(20, 1, 20, 1)
        Me.csUpDown_FormFadeSteps.Maximum = 20
        Me.csUpDown_FormFadeSteps.Minimum = 1
        Me.csUpDown_FormFadeSteps.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_FormFadeSteps.Name = "csUpDown_FormFadeSteps"
        Me.csUpDown_FormFadeSteps.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_FormFadeSteps.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_FormFadeSteps.ShowImage = True
        Me.csUpDown_FormFadeSteps.ShowTrackLine = False
        Me.csUpDown_FormFadeSteps.ShowValue = True
        Me.csUpDown_FormFadeSteps.Size = New System.Drawing.Size(427, 41)
        Me.csUpDown_FormFadeSteps.TabIndex = 27
        Me.csUpDown_FormFadeSteps.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_FormFadeSteps.ThumbSize = 90
        Me.csUpDown_FormFadeSteps.Value = 10.0!
        Me.csUpDown_FormFadeSteps.ValueFormat = ""
        '
        'csUpDown_ScreenSaver
        '
        Me.PanelScreenSaver.SetColumnSpan(Me.csUpDown_ScreenSaver, 2)
        Me.csUpDown_ScreenSaver.Dif = 1.0!
        Me.csUpDown_ScreenSaver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_ScreenSaver.Extention = "min"
        Me.csUpDown_ScreenSaver.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_ScreenSaver.Image = Nothing
        Me.csUpDown_ScreenSaver.Location = New System.Drawing.Point(20, 19)
        Me.csUpDown_ScreenSaver.Margin = New System.Windows.Forms.Padding(20, 1, 20, 1)
        Me.csUpDown_ScreenSaver.Maximum = 60
        Me.csUpDown_ScreenSaver.Minimum = 1
        Me.csUpDown_ScreenSaver.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_ScreenSaver.Name = "csUpDown_ScreenSaver"
        Me.csUpDown_ScreenSaver.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_ScreenSaver.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_ScreenSaver.ShowImage = True
        Me.csUpDown_ScreenSaver.ShowTrackLine = False
        Me.csUpDown_ScreenSaver.ShowValue = True
        Me.csUpDown_ScreenSaver.Size = New System.Drawing.Size(427, 41)
        Me.csUpDown_ScreenSaver.TabIndex = 0
        Me.csUpDown_ScreenSaver.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_ScreenSaver.ThumbSize = 90
        Me.csUpDown_ScreenSaver.Value = 5.0!
        Me.csUpDown_ScreenSaver.ValueFormat = ""
        '
        'csUpDown_ScreenTransparency
        '
        Me.PanelScreenSaver.SetColumnSpan(Me.csUpDown_ScreenTransparency, 2)
        Me.csUpDown_ScreenTransparency.Dif = 1.0!
        Me.csUpDown_ScreenTransparency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_ScreenTransparency.Extention = "min"
        Me.csUpDown_ScreenTransparency.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_ScreenTransparency.Image = Nothing
        Me.csUpDown_ScreenTransparency.Location = New System.Drawing.Point(20, 80)
        Me.csUpDown_ScreenTransparency.Margin = New System.Windows.Forms.Padding(20, 1, 20, 1)
        Me.csUpDown_ScreenTransparency.Maximum = 60
        Me.csUpDown_ScreenTransparency.Minimum = 1
        Me.csUpDown_ScreenTransparency.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_ScreenTransparency.Name = "csUpDown_ScreenTransparency"
        Me.csUpDown_ScreenTransparency.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_ScreenTransparency.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_ScreenTransparency.ShowImage = True
        Me.csUpDown_ScreenTransparency.ShowTrackLine = False
        Me.csUpDown_ScreenTransparency.ShowValue = True
        Me.csUpDown_ScreenTransparency.Size = New System.Drawing.Size(427, 41)
        Me.csUpDown_ScreenTransparency.TabIndex = 25
        Me.csUpDown_ScreenTransparency.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_ScreenTransparency.ThumbSize = 90
        Me.csUpDown_ScreenTransparency.Value = 30.0!
        Me.csUpDown_ScreenTransparency.ValueFormat = ""
        '
        'csUpDown_MonitorPower
        '
        Me.PanelScreenSaver.SetColumnSpan(Me.csUpDown_MonitorPower, 2)
        Me.csUpDown_MonitorPower.Dif = 1.0!
        Me.csUpDown_MonitorPower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_MonitorPower.Extention = "min"
        Me.csUpDown_MonitorPower.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_MonitorPower.Image = Nothing
        Me.csUpDown_MonitorPower.Location = New System.Drawing.Point(20, 141)
        Me.csUpDown_MonitorPower.Margin = New System.Windows.Forms.Padding(20, 1, 20, 1)
        Me.csUpDown_MonitorPower.Maximum = 60
        Me.csUpDown_MonitorPower.Minimum = 1
        Me.csUpDown_MonitorPower.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_MonitorPower.Name = "csUpDown_MonitorPower"
        Me.csUpDown_MonitorPower.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_MonitorPower.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_MonitorPower.ShowImage = True
        Me.csUpDown_MonitorPower.ShowTrackLine = False
        Me.csUpDown_MonitorPower.ShowValue = True
        Me.csUpDown_MonitorPower.Size = New System.Drawing.Size(427, 41)
        Me.csUpDown_MonitorPower.TabIndex = 9
        Me.csUpDown_MonitorPower.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_MonitorPower.ThumbSize = 90
        Me.csUpDown_MonitorPower.Value = 5.0!
        Me.csUpDown_MonitorPower.ValueFormat = ""
        '
        'btn_EditUrlaub
        '
        Me.btn_EditUrlaub.Enabled = False
        Me.btn_EditUrlaub.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EditUrlaub.Location = New System.Drawing.Point(375, 77)
        Me.btn_EditUrlaub.Margin = New System.Windows.Forms.Padding(5)
        Me.btn_EditUrlaub.Name = "btn_EditUrlaub"
        Me.btn_EditUrlaub.Size = New System.Drawing.Size(30, 28)
        Me.btn_EditUrlaub.TabIndex = 11
        Me.btn_EditUrlaub.Text = "..."
        Me.btn_EditUrlaub.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label61.Location = New System.Drawing.Point(5, 14)
        Me.Label61.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(142, 18)
        Me.Label61.TabIndex = 16
        Me.Label61.Text = "Zeitprogramme wie"
        '
        'PanelAnsicht
        '
        Me.PanelAnsicht.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelAnsicht.BackColor = System.Drawing.Color.Silver
        Me.PanelAnsicht.ColumnCount = 3
        Me.PanelAnsicht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelAnsicht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelAnsicht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelAnsicht.Controls.Add(Me.lst_ColorSchemaColor, 2, 0)
        Me.PanelAnsicht.Controls.Add(Me.PanelColBg, 0, 1)
        Me.PanelAnsicht.Controls.Add(Me.Label9, 0, 0)
        Me.PanelAnsicht.Controls.Add(Me.txt_ColorSchema, 1, 7)
        Me.PanelAnsicht.Controls.Add(Me.btn_ColorSchemaDel, 2, 8)
        Me.PanelAnsicht.Controls.Add(Me.btn_ColorSchemaSet, 1, 9)
        Me.PanelAnsicht.Controls.Add(Me.btn_ColorSchemaSave, 1, 8)
        Me.PanelAnsicht.Controls.Add(Me.Label48, 1, 2)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_Blue, 0, 9)
        Me.PanelAnsicht.Controls.Add(Me.Label47, 0, 2)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_Green, 0, 8)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_LightGray, 0, 3)
        Me.PanelAnsicht.Controls.Add(Me.lst_ColorSchema, 1, 3)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_Gray, 0, 4)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_DarkGray, 0, 5)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_Standard, 0, 6)
        Me.PanelAnsicht.Controls.Add(Me.opt_DefCol_Red, 0, 7)
        Me.PanelAnsicht.Location = New System.Drawing.Point(487, 15)
        Me.PanelAnsicht.Margin = New System.Windows.Forms.Padding(5, 15, 5, 10)
        Me.PanelAnsicht.Name = "PanelAnsicht"
        Me.PanelAnsicht.RowCount = 11
        Me.OptionPanelUser.SetRowSpan(Me.PanelAnsicht, 3)
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelAnsicht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.PanelAnsicht.Size = New System.Drawing.Size(487, 565)
        Me.PanelAnsicht.TabIndex = 20
        Me.PanelAnsicht.Tag = "ColBg_2"
        '
        'PanelInfo
        '
        Me.PanelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelInfo.BackColor = System.Drawing.Color.Silver
        Me.PanelInfo.ColumnCount = 4
        Me.PanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.PanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.PanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelInfo.Controls.Add(Me.Label10, 2, 1)
        Me.PanelInfo.Controls.Add(Me.lab_LicenseInfo, 0, 5)
        Me.PanelInfo.Controls.Add(Me.btn_ReReadLicenseKey, 2, 6)
        Me.PanelInfo.Controls.Add(Me.Label4, 0, 0)
        Me.PanelInfo.Controls.Add(Me.Lab_NewVersion, 1, 0)
        Me.PanelInfo.Controls.Add(Me.Label5, 0, 1)
        Me.PanelInfo.Controls.Add(Me.btn_CreateHardwareKey, 2, 5)
        Me.PanelInfo.Controls.Add(Me.Label6, 0, 2)
        Me.PanelInfo.Controls.Add(Me.Lab_Kommentar, 1, 4)
        Me.PanelInfo.Controls.Add(Me.Lab_Sprache, 1, 3)
        Me.PanelInfo.Controls.Add(Me.Lab_Firma, 1, 2)
        Me.PanelInfo.Controls.Add(Me.Lab_Version, 1, 1)
        Me.PanelInfo.Controls.Add(Me.Label7, 0, 3)
        Me.PanelInfo.Controls.Add(Me.Label8, 0, 4)
        Me.PanelInfo.Controls.Add(Me.btn_CreateDiagnosticZip, 2, 3)
        Me.PanelInfo.Controls.Add(Me.Lab_VersionDate, 3, 1)
        Me.PanelInfo.Location = New System.Drawing.Point(984, 15)
        Me.PanelInfo.Margin = New System.Windows.Forms.Padding(5, 15, 10, 5)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.RowCount = 7
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelInfo.Size = New System.Drawing.Size(469, 310)
        Me.PanelInfo.TabIndex = 20
        Me.PanelInfo.Tag = "ColBg_2"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(265, 36)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 0, 10, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 18)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Datum:"
        '
        'Lab_NewVersion
        '
        Me.Lab_NewVersion.AutoSize = True
        Me.PanelInfo.SetColumnSpan(Me.Lab_NewVersion, 2)
        Me.Lab_NewVersion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Lab_NewVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewVersion.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_NewVersion.ForeColor = System.Drawing.Color.Lime
        Me.Lab_NewVersion.Location = New System.Drawing.Point(123, 3)
        Me.Lab_NewVersion.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewVersion.Name = "Lab_NewVersion"
        Me.Lab_NewVersion.Size = New System.Drawing.Size(206, 24)
        Me.Lab_NewVersion.TabIndex = 7
        Me.Lab_NewVersion.Tag = "Lime"
        Me.Lab_NewVersion.Text = "Version XXX verfügbar!"
        Me.Lab_NewVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_NewVersion.Visible = False
        '
        'btn_CreateDiagnosticZip
        '
        Me.PanelInfo.SetColumnSpan(Me.btn_CreateDiagnosticZip, 2)
        Me.btn_CreateDiagnosticZip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_CreateDiagnosticZip.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CreateDiagnosticZip.Location = New System.Drawing.Point(260, 93)
        Me.btn_CreateDiagnosticZip.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.btn_CreateDiagnosticZip.Name = "btn_CreateDiagnosticZip"
        Me.PanelInfo.SetRowSpan(Me.btn_CreateDiagnosticZip, 2)
        Me.btn_CreateDiagnosticZip.Size = New System.Drawing.Size(199, 54)
        Me.btn_CreateDiagnosticZip.TabIndex = 13
        Me.btn_CreateDiagnosticZip.Text = "Diagnose Datei erstellen"
        Me.btn_CreateDiagnosticZip.UseVisualStyleBackColor = True
        '
        'Lab_VersionDate
        '
        Me.Lab_VersionDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_VersionDate.AutoSize = True
        Me.Lab_VersionDate.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_VersionDate.Location = New System.Drawing.Point(342, 36)
        Me.Lab_VersionDate.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Lab_VersionDate.Name = "Lab_VersionDate"
        Me.Lab_VersionDate.Size = New System.Drawing.Size(16, 18)
        Me.Lab_VersionDate.TabIndex = 25
        Me.Lab_VersionDate.Text = "0"
        '
        'OptionPanelUser
        '
        Me.OptionPanelUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OptionPanelUser.BackColor = System.Drawing.Color.DarkGray
        Me.OptionPanelUser.ColumnCount = 3
        Me.OptionPanelUser.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.OptionPanelUser.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.OptionPanelUser.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.OptionPanelUser.Controls.Add(Me.PanelScreenSaver, 0, 0)
        Me.OptionPanelUser.Controls.Add(Me.PanelInfo, 2, 0)
        Me.OptionPanelUser.Controls.Add(Me.PanelAnsicht, 1, 0)
        Me.OptionPanelUser.Controls.Add(Me.PanelExit, 2, 1)
        Me.OptionPanelUser.Controls.Add(Me.Panel14, 0, 1)
        Me.OptionPanelUser.Controls.Add(Me.Panel15, 0, 2)
        Me.OptionPanelUser.Location = New System.Drawing.Point(8, 52)
        Me.OptionPanelUser.Name = "OptionPanelUser"
        Me.OptionPanelUser.RowCount = 3
        Me.OptionPanelUser.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.0!))
        Me.OptionPanelUser.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.OptionPanelUser.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.OptionPanelUser.Size = New System.Drawing.Size(1463, 590)
        Me.OptionPanelUser.TabIndex = 20
        Me.OptionPanelUser.Tag = "ColBg_1"
        '
        'PanelExit
        '
        Me.PanelExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelExit.BackColor = System.Drawing.Color.Silver
        Me.PanelExit.ColumnCount = 4
        Me.PanelExit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.PanelExit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.PanelExit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.PanelExit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.PanelExit.Controls.Add(Me.btn_Exit, 2, 1)
        Me.PanelExit.Controls.Add(Me.txt_ArchivMaxCount, 1, 4)
        Me.PanelExit.Controls.Add(Me.Label3, 0, 0)
        Me.PanelExit.Controls.Add(Me.Label26, 0, 4)
        Me.PanelExit.Controls.Add(Me.csOnOff_SaveSettings, 0, 1)
        Me.PanelExit.Controls.Add(Me.btn_ImportSettings, 3, 5)
        Me.PanelExit.Controls.Add(Me.btn_ExportSettings, 2, 5)
        Me.PanelExit.Controls.Add(Me.csOnOff_AutoUpdate, 0, 5)
        Me.PanelExit.Controls.Add(Me.btn_RunUpdate, 1, 5)
        Me.PanelExit.Controls.Add(Me.btn_SaveSettingsNow, 0, 2)
        Me.PanelExit.Controls.Add(Me.cbo_ArchivSettings, 1, 3)
        Me.PanelExit.Controls.Add(Me.Label25, 0, 3)
        Me.PanelExit.Location = New System.Drawing.Point(984, 335)
        Me.PanelExit.Margin = New System.Windows.Forms.Padding(5, 5, 10, 10)
        Me.PanelExit.Name = "PanelExit"
        Me.PanelExit.RowCount = 6
        Me.OptionPanelUser.SetRowSpan(Me.PanelExit, 2)
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.PanelExit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelExit.Size = New System.Drawing.Size(469, 245)
        Me.PanelExit.TabIndex = 20
        Me.PanelExit.Tag = "ColBg_2"
        '
        'btn_Exit
        '
        Me.PanelExit.SetColumnSpan(Me.btn_Exit, 2)
        Me.btn_Exit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Exit.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Exit.Location = New System.Drawing.Point(275, 25)
        Me.btn_Exit.Margin = New System.Windows.Forms.Padding(10, 5, 10, 10)
        Me.btn_Exit.Name = "btn_Exit"
        Me.PanelExit.SetRowSpan(Me.btn_Exit, 4)
        Me.btn_Exit.Size = New System.Drawing.Size(184, 152)
        Me.btn_Exit.TabIndex = 0
        Me.btn_Exit.Text = "DalmeRex beenden"
        Me.btn_Exit.UseVisualStyleBackColor = True
        '
        'txt_ArchivMaxCount
        '
        Me.txt_ArchivMaxCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ArchivMaxCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ArchivMaxCount.Location = New System.Drawing.Point(170, 160)
        Me.txt_ArchivMaxCount.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.txt_ArchivMaxCount.Name = "txt_ArchivMaxCount"
        Me.txt_ArchivMaxCount.Size = New System.Drawing.Size(85, 21)
        Me.txt_ArchivMaxCount.TabIndex = 23
        Me.txt_ArchivMaxCount.Text = "20"
        Me.txt_ArchivMaxCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Programm"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label26.Location = New System.Drawing.Point(10, 163)
        Me.Label26.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(74, 15)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "max. Anzahl:"
        '
        'csOnOff_SaveSettings
        '
        Me.csOnOff_SaveSettings.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.csOnOff_SaveSettings.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_SaveSettings.Border = 3
        Me.PanelExit.SetColumnSpan(Me.csOnOff_SaveSettings, 2)
        Me.csOnOff_SaveSettings.Image = Nothing
        Me.csOnOff_SaveSettings.Location = New System.Drawing.Point(10, 28)
        Me.csOnOff_SaveSettings.Margin = New System.Windows.Forms.Padding(10, 2, 10, 2)
        Me.csOnOff_SaveSettings.Name = "csOnOff_SaveSettings"
        Me.csOnOff_SaveSettings.Size = New System.Drawing.Size(214, 40)
        Me.csOnOff_SaveSettings.TabIndex = 1
        Me.csOnOff_SaveSettings.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_SaveSettings.TextFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_SaveSettings.TextLabel = "Einstellungen speichern"
        Me.csOnOff_SaveSettings.TriStateMode = False
        Me.csOnOff_SaveSettings.TriVal = 0
        Me.csOnOff_SaveSettings.Value = False
        '
        'btn_ImportSettings
        '
        Me.btn_ImportSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ImportSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ImportSettings.Location = New System.Drawing.Point(371, 190)
        Me.btn_ImportSettings.Margin = New System.Windows.Forms.Padding(5, 3, 10, 3)
        Me.btn_ImportSettings.Name = "btn_ImportSettings"
        Me.btn_ImportSettings.Size = New System.Drawing.Size(88, 52)
        Me.btn_ImportSettings.TabIndex = 4
        Me.btn_ImportSettings.Text = "Einstellungen importieren"
        Me.btn_ImportSettings.UseVisualStyleBackColor = True
        '
        'btn_ExportSettings
        '
        Me.btn_ExportSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ExportSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ExportSettings.Location = New System.Drawing.Point(275, 190)
        Me.btn_ExportSettings.Margin = New System.Windows.Forms.Padding(10, 3, 5, 3)
        Me.btn_ExportSettings.Name = "btn_ExportSettings"
        Me.btn_ExportSettings.Size = New System.Drawing.Size(86, 52)
        Me.btn_ExportSettings.TabIndex = 3
        Me.btn_ExportSettings.Text = "Einstellungen exportieren"
        Me.btn_ExportSettings.UseVisualStyleBackColor = True
        '
        'csOnOff_AutoUpdate
        '
        Me.csOnOff_AutoUpdate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.csOnOff_AutoUpdate.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_AutoUpdate.Border = 3
        Me.csOnOff_AutoUpdate.Image = Nothing
        Me.csOnOff_AutoUpdate.Location = New System.Drawing.Point(10, 199)
        Me.csOnOff_AutoUpdate.Margin = New System.Windows.Forms.Padding(10, 8, 3, 8)
        Me.csOnOff_AutoUpdate.Name = "csOnOff_AutoUpdate"
        Me.csOnOff_AutoUpdate.Size = New System.Drawing.Size(145, 34)
        Me.csOnOff_AutoUpdate.TabIndex = 26
        Me.csOnOff_AutoUpdate.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_AutoUpdate.TextFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_AutoUpdate.TextLabel = "Auto Update"
        Me.csOnOff_AutoUpdate.TriStateMode = False
        Me.csOnOff_AutoUpdate.TriVal = 0
        Me.csOnOff_AutoUpdate.Value = False
        '
        'btn_RunUpdate
        '
        Me.btn_RunUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_RunUpdate.Location = New System.Drawing.Point(170, 201)
        Me.btn_RunUpdate.Margin = New System.Windows.Forms.Padding(10)
        Me.btn_RunUpdate.Name = "btn_RunUpdate"
        Me.btn_RunUpdate.Size = New System.Drawing.Size(85, 30)
        Me.btn_RunUpdate.TabIndex = 25
        Me.btn_RunUpdate.Text = "Jetzt Updaten"
        Me.btn_RunUpdate.UseVisualStyleBackColor = True
        '
        'btn_SaveSettingsNow
        '
        Me.PanelExit.SetColumnSpan(Me.btn_SaveSettingsNow, 2)
        Me.btn_SaveSettingsNow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_SaveSettingsNow.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveSettingsNow.Location = New System.Drawing.Point(10, 82)
        Me.btn_SaveSettingsNow.Margin = New System.Windows.Forms.Padding(10, 6, 10, 6)
        Me.btn_SaveSettingsNow.Name = "btn_SaveSettingsNow"
        Me.btn_SaveSettingsNow.Size = New System.Drawing.Size(245, 33)
        Me.btn_SaveSettingsNow.TabIndex = 24
        Me.btn_SaveSettingsNow.Text = "Einstellungen jetzt speichern"
        Me.btn_SaveSettingsNow.UseVisualStyleBackColor = True
        '
        'cbo_ArchivSettings
        '
        Me.cbo_ArchivSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_ArchivSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_ArchivSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_ArchivSettings.FormattingEnabled = True
        Me.cbo_ArchivSettings.Location = New System.Drawing.Point(170, 126)
        Me.cbo_ArchivSettings.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.cbo_ArchivSettings.Name = "cbo_ArchivSettings"
        Me.cbo_ArchivSettings.Size = New System.Drawing.Size(85, 23)
        Me.cbo_ArchivSettings.TabIndex = 20
        Me.cbo_ArchivSettings.Tag = "none"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label25.Location = New System.Drawing.Point(10, 130)
        Me.Label25.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(145, 15)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Einstellungen Archivieren"
        '
        'Panel14
        '
        Me.Panel14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel14.BackColor = System.Drawing.Color.Silver
        Me.Panel14.Controls.Add(Me.CsLine2)
        Me.Panel14.Controls.Add(Me.btn_EditUrlaub)
        Me.Panel14.Controls.Add(Me.csOnOff_Urlaub)
        Me.Panel14.Controls.Add(Me.csOnOff_Feiertag)
        Me.Panel14.Controls.Add(Me.csOnOff_Ferien)
        Me.Panel14.Controls.Add(Me.Label61)
        Me.Panel14.Controls.Add(Me.Label62)
        Me.Panel14.Controls.Add(Me.Label63)
        Me.Panel14.Controls.Add(Me.lab_FerienInfo)
        Me.Panel14.Controls.Add(Me.cbo_TimeProgHolliday)
        Me.Panel14.Location = New System.Drawing.Point(10, 335)
        Me.Panel14.Margin = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(467, 119)
        Me.Panel14.TabIndex = 23
        Me.Panel14.Tag = "ColBg_2"
        '
        'CsLine2
        '
        Me.CsLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLine2.CausesValidation = False
        Me.CsLine2.Location = New System.Drawing.Point(3, 45)
        Me.CsLine2.Name = "CsLine2"
        Me.CsLine2.Size = New System.Drawing.Size(461, 3)
        Me.CsLine2.TabIndex = 20
        '
        'csOnOff_Urlaub
        '
        Me.csOnOff_Urlaub.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_Urlaub.Border = 3
        Me.csOnOff_Urlaub.Image = Nothing
        Me.csOnOff_Urlaub.Location = New System.Drawing.Point(269, 71)
        Me.csOnOff_Urlaub.Name = "csOnOff_Urlaub"
        Me.csOnOff_Urlaub.Size = New System.Drawing.Size(100, 38)
        Me.csOnOff_Urlaub.TabIndex = 14
        Me.csOnOff_Urlaub.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_Urlaub.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Urlaub.TextLabel = "Urlaub"
        Me.csOnOff_Urlaub.TriStateMode = False
        Me.csOnOff_Urlaub.TriVal = 0
        Me.csOnOff_Urlaub.Value = False
        '
        'csOnOff_Feiertag
        '
        Me.csOnOff_Feiertag.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_Feiertag.Border = 3
        Me.csOnOff_Feiertag.Image = Nothing
        Me.csOnOff_Feiertag.Location = New System.Drawing.Point(5, 71)
        Me.csOnOff_Feiertag.Name = "csOnOff_Feiertag"
        Me.csOnOff_Feiertag.Size = New System.Drawing.Size(111, 38)
        Me.csOnOff_Feiertag.TabIndex = 14
        Me.csOnOff_Feiertag.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_Feiertag.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Feiertag.TextLabel = "Feiertag"
        Me.csOnOff_Feiertag.TriStateMode = False
        Me.csOnOff_Feiertag.TriVal = 0
        Me.csOnOff_Feiertag.Value = False
        '
        'csOnOff_Ferien
        '
        Me.csOnOff_Ferien.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_Ferien.Border = 3
        Me.csOnOff_Ferien.Image = Nothing
        Me.csOnOff_Ferien.Location = New System.Drawing.Point(124, 71)
        Me.csOnOff_Ferien.Name = "csOnOff_Ferien"
        Me.csOnOff_Ferien.Size = New System.Drawing.Size(137, 38)
        Me.csOnOff_Ferien.TabIndex = 14
        Me.csOnOff_Ferien.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_Ferien.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Ferien.TextLabel = "Schulferien"
        Me.csOnOff_Ferien.TriStateMode = False
        Me.csOnOff_Ferien.TriVal = 0
        Me.csOnOff_Ferien.Value = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label62.Location = New System.Drawing.Point(5, 49)
        Me.Label62.Margin = New System.Windows.Forms.Padding(3)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(30, 18)
        Me.Label62.TabIndex = 16
        Me.Label62.Text = "bei"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(262, 8)
        Me.Label63.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(47, 14)
        Me.Label63.TabIndex = 16
        Me.Label63.Text = "aktuell:"
        '
        'Panel15
        '
        Me.Panel15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel15.BackColor = System.Drawing.Color.Silver
        Me.Panel15.Controls.Add(Me.csOnOff_GlobalSetupMode)
        Me.Panel15.Controls.Add(Me.csOnOff_HelpInfo)
        Me.Panel15.Controls.Add(Me.csOnOff_ScreenWasher)
        Me.Panel15.Location = New System.Drawing.Point(10, 464)
        Me.Panel15.Margin = New System.Windows.Forms.Padding(10, 5, 5, 10)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(467, 116)
        Me.Panel15.TabIndex = 24
        Me.Panel15.Tag = "ColBg_2"
        '
        'csOnOff_GlobalSetupMode
        '
        Me.csOnOff_GlobalSetupMode.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_GlobalSetupMode.Border = 3
        Me.csOnOff_GlobalSetupMode.Image = Nothing
        Me.csOnOff_GlobalSetupMode.Location = New System.Drawing.Point(5, 62)
        Me.csOnOff_GlobalSetupMode.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.csOnOff_GlobalSetupMode.Name = "csOnOff_GlobalSetupMode"
        Me.csOnOff_GlobalSetupMode.Size = New System.Drawing.Size(384, 38)
        Me.csOnOff_GlobalSetupMode.TabIndex = 2
        Me.csOnOff_GlobalSetupMode.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_GlobalSetupMode.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_GlobalSetupMode.TextLabel = "Systemänderungen zulassen"
        Me.csOnOff_GlobalSetupMode.TriStateMode = False
        Me.csOnOff_GlobalSetupMode.TriVal = 0
        Me.csOnOff_GlobalSetupMode.Value = False
        '
        'csOnOff_HelpInfo
        '
        Me.csOnOff_HelpInfo.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_HelpInfo.Border = 3
        Me.csOnOff_HelpInfo.Image = Nothing
        Me.csOnOff_HelpInfo.Location = New System.Drawing.Point(5, 10)
        Me.csOnOff_HelpInfo.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.csOnOff_HelpInfo.Name = "csOnOff_HelpInfo"
        Me.csOnOff_HelpInfo.Size = New System.Drawing.Size(187, 38)
        Me.csOnOff_HelpInfo.TabIndex = 17
        Me.csOnOff_HelpInfo.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_HelpInfo.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_HelpInfo.TextLabel = "Hilfe-Text"
        Me.csOnOff_HelpInfo.TriStateMode = False
        Me.csOnOff_HelpInfo.TriVal = 0
        Me.csOnOff_HelpInfo.Value = False
        '
        'csOnOff_ScreenWasher
        '
        Me.csOnOff_ScreenWasher.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_ScreenWasher.Border = 3
        Me.csOnOff_ScreenWasher.Image = Nothing
        Me.csOnOff_ScreenWasher.Location = New System.Drawing.Point(202, 10)
        Me.csOnOff_ScreenWasher.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.csOnOff_ScreenWasher.Name = "csOnOff_ScreenWasher"
        Me.csOnOff_ScreenWasher.Size = New System.Drawing.Size(187, 38)
        Me.csOnOff_ScreenWasher.TabIndex = 15
        Me.csOnOff_ScreenWasher.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_ScreenWasher.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_ScreenWasher.TextLabel = "Bildschirm putzen"
        Me.csOnOff_ScreenWasher.TriStateMode = False
        Me.csOnOff_ScreenWasher.TriVal = 0
        Me.csOnOff_ScreenWasher.Value = False
        '
        'PanelReadControllerStatus
        '
        Me.PanelReadControllerStatus.Controls.Add(Me.Label59)
        Me.PanelReadControllerStatus.Controls.Add(Me.csProgBarReadDiagnostics)
        Me.PanelReadControllerStatus.Location = New System.Drawing.Point(609, 2)
        Me.PanelReadControllerStatus.Name = "PanelReadControllerStatus"
        Me.PanelReadControllerStatus.Size = New System.Drawing.Size(712, 179)
        Me.PanelReadControllerStatus.TabIndex = 81
        Me.PanelReadControllerStatus.Tag = "ColBg_0"
        Me.PanelReadControllerStatus.Visible = False
        '
        'Label59
        '
        Me.Label59.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(224, 31)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(282, 24)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "Daten werden vorbereitet..."
        '
        'csProgBarReadDiagnostics
        '
        Me.csProgBarReadDiagnostics.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csProgBarReadDiagnostics.Color = System.Drawing.Color.LimeGreen
        Me.csProgBarReadDiagnostics.flatStyle = False
        Me.csProgBarReadDiagnostics.Location = New System.Drawing.Point(29, 89)
        Me.csProgBarReadDiagnostics.Margin = New System.Windows.Forms.Padding(10)
        Me.csProgBarReadDiagnostics.Maximum = 100
        Me.csProgBarReadDiagnostics.Minimum = 0
        Me.csProgBarReadDiagnostics.Name = "csProgBarReadDiagnostics"
        Me.csProgBarReadDiagnostics.showValue = True
        Me.csProgBarReadDiagnostics.Size = New System.Drawing.Size(659, 46)
        Me.csProgBarReadDiagnostics.TabIndex = 0
        Me.csProgBarReadDiagnostics.Value = 0.0!
        '
        'rbOptionUser
        '
        Me.rbOptionUser.Activate = False
        Me.rbOptionUser.BackColor = System.Drawing.Color.Silver
        Me.rbOptionUser.BackImage = Nothing
        Me.rbOptionUser.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOptionUser.Image = Nothing
        Me.rbOptionUser.Location = New System.Drawing.Point(10, 1)
        Me.rbOptionUser.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rbOptionUser.Name = "rbOptionUser"
        Me.rbOptionUser.Opacity = 0.25!
        Me.rbOptionUser.RadioGroup = 0
        Me.rbOptionUser.Size = New System.Drawing.Size(55, 50)
        Me.rbOptionUser.TabIndex = 1
        Me.rbOptionUser.Tag = "ColBg_0"
        Me.rbOptionUser.Value = False
        '
        'rbOptionSystem
        '
        Me.rbOptionSystem.Activate = False
        Me.rbOptionSystem.BackColor = System.Drawing.Color.Silver
        Me.rbOptionSystem.BackImage = Nothing
        Me.rbOptionSystem.Image = Nothing
        Me.rbOptionSystem.Location = New System.Drawing.Point(80, 1)
        Me.rbOptionSystem.Name = "rbOptionSystem"
        Me.rbOptionSystem.Opacity = 0.25!
        Me.rbOptionSystem.RadioGroup = 0
        Me.rbOptionSystem.Size = New System.Drawing.Size(55, 50)
        Me.rbOptionSystem.TabIndex = 2
        Me.rbOptionSystem.Tag = "ColBg_0"
        Me.rbOptionSystem.Value = False
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1479, 647)
        Me.Controls.Add(Me.OptionPanelSystem)
        Me.Controls.Add(Me.OptionPanelUser)
        Me.Controls.Add(Me.rbOptionUser)
        Me.Controls.Add(Me.rbOptionSystem)
        Me.Controls.Add(Me.PanelReadControllerStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmOption"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Optionen"
        Me.PanelColBg.ResumeLayout(False)
        Me.PanelColPanel.ResumeLayout(False)
        Me.PanelColItem1.ResumeLayout(False)
        Me.OptionPanelSystem.ResumeLayout(False)
        Me.tlpController.ResumeLayout(False)
        Me.tlpController.PerformLayout()
        Me.PanelWifiServer.ResumeLayout(False)
        Me.PanelSMAutoSendIOOptions.ResumeLayout(False)
        Me.PanelSMAutoSendIOOptions.PerformLayout()
        Me.PanelScreenSaver.ResumeLayout(False)
        Me.PanelScreenSaver.PerformLayout()
        Me.PanelAnsicht.ResumeLayout(False)
        Me.PanelAnsicht.PerformLayout()
        Me.PanelInfo.ResumeLayout(False)
        Me.PanelInfo.PerformLayout()
        Me.OptionPanelUser.ResumeLayout(False)
        Me.PanelExit.ResumeLayout(False)
        Me.PanelExit.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.PanelReadControllerStatus.ResumeLayout(False)
        Me.PanelReadControllerStatus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
