Partial Class frmMultimedia
    Inherits BaseForm

    'NOTE: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelTV = New System.Windows.Forms.Panel()
        Me.Lab_foundFiles = New System.Windows.Forms.Label()
        Me.LV_RadioStation = New DalmeRex.csListView()
        Me.btn_MacItemDel = New System.Windows.Forms.Button()
        Me.csOnOff_MasterMacro = New DalmeRex.csOnOff_Button()
        Me.btn_NewMacAktor = New System.Windows.Forms.Button()
        Me.TVMacro = New System.Windows.Forms.TreeView()
        Me.btn_NewMacSensor = New System.Windows.Forms.Button()
        Me.btn_NewMacro = New System.Windows.Forms.Button()
        Me.TVVideo = New System.Windows.Forms.TreeView()
        Me.TVPhoto = New System.Windows.Forms.TreeView()
        Me.TVMusicSearch = New System.Windows.Forms.TreeView()
        Me.TVMusic = New System.Windows.Forms.TreeView()
        Me.chk_RadioShowFavorits = New System.Windows.Forms.CheckBox()
        Me.txt_RadioFilter = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.PanelMusic = New System.Windows.Forms.Panel()
        Me.EqualizerCtrlMusic = New DalmeRex.csEqualizer()
        Me.rbSubMusicID3Tag = New DalmeRex.csRadioButton()
        Me.PlayerCtrlMusic = New DalmeRex.csMMPlayCtrl()
        Me.PanelMusicInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.cboAudioDevice1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Img_CoverMusic = New System.Windows.Forms.PictureBox()
        Me.btnRefreshAudioDevice1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_SongInfoTitel = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_SongInfoGenre = New System.Windows.Forms.TextBox()
        Me.txt_SongInfoInterpret = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_SongInfoAlbum = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_SongInfoYear = New System.Windows.Forms.TextBox()
        Me.rbSubMusicSearch = New DalmeRex.csRadioButton()
        Me.rbSubMusicMain = New DalmeRex.csRadioButton()
        Me.PanelMusicSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_MusicSearchRun = New System.Windows.Forms.Button()
        Me.rb_SearchModeDetail = New System.Windows.Forms.RadioButton()
        Me.rb_SearchModeAll = New System.Windows.Forms.RadioButton()
        Me.lab_SearchTitel = New System.Windows.Forms.Label()
        Me.lab_SearchYear = New System.Windows.Forms.Label()
        Me.lab_SearchInterpret = New System.Windows.Forms.Label()
        Me.lab_SearchAlbum = New System.Windows.Forms.Label()
        Me.txt_mmSearchAll = New System.Windows.Forms.TextBox()
        Me.txt_mmSearchFile = New System.Windows.Forms.TextBox()
        Me.txt_mmSearchTitle = New System.Windows.Forms.TextBox()
        Me.txt_mmSearchInterpret = New System.Windows.Forms.TextBox()
        Me.txt_mmSearchAlbum = New System.Windows.Forms.TextBox()
        Me.txt_mmSearchYear = New System.Windows.Forms.TextBox()
        Me.chk_MusikSearchFlatStyle = New System.Windows.Forms.CheckBox()
        Me.PanelMusicID3Editor = New System.Windows.Forms.Panel()
        Me.MusicID3TagEditor = New DalmeRex.csID3TagEditor()
        Me.VolumeTrackBar = New DalmeRex.csSlider()
        Me.PanelVideo = New System.Windows.Forms.Panel()
        Me.PlayerCtrlVideo = New DalmeRex.csMMPlayCtrl()
        Me.Video_Panel = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_VideoFileExplore = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_VideoInfo = New System.Windows.Forms.TextBox()
        Me.txt_VideoFileName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Img_CoverVideo = New System.Windows.Forms.PictureBox()
        Me.PanelPhoto = New System.Windows.Forms.Panel()
        Me.PlayerCtrlPhoto = New DalmeRex.csMMPlayCtrl()
        Me.Photo_Panel = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_PhotoInfoCity = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_PhotoInfoHeight = New System.Windows.Forms.TextBox()
        Me.txt_PhotoInfoWidth = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_PhotoInfoCamera = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PhotoSpeedSlider = New DalmeRex.csSlider()
        Me.lab_PhotoSpeed = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txt_PhotoFileName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Img_CoverPhoto = New System.Windows.Forms.PictureBox()
        Me.btn_PhotoFileExplore = New System.Windows.Forms.Button()
        Me.PlayerCtrlRadio = New DalmeRex.csMMPlayCtrl()
        Me.lab_iRadioStatus = New System.Windows.Forms.Label()
        Me.Panel_RadioSender = New System.Windows.Forms.Panel()
        Me.tlpRadioInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_RadioHomePage = New System.Windows.Forms.LinkLabel()
        Me.Lab_RadioDescription = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Lab_RadioBitRate = New System.Windows.Forms.Label()
        Me.Lab_RadioStation = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Lab_RadioTitle = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Lab_RadioGenre = New System.Windows.Forms.Label()
        Me.btnRefreshAudioDevice2 = New System.Windows.Forms.Button()
        Me.cboAudioDevice2 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LabCurrentRadioServer = New System.Windows.Forms.LinkLabel()
        Me.btn_RadioServerRefresh = New System.Windows.Forms.Button()
        Me.LabRadioCountryCount = New System.Windows.Forms.Label()
        Me.txt_mmFileName3 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbo_RadioCountry = New System.Windows.Forms.ComboBox()
        Me.Pic_PhotoVideo = New System.Windows.Forms.PictureBox()
        Me.Img_MainMultimedia = New System.Windows.Forms.PictureBox()
        Me.rbMediaMusic = New DalmeRex.csRadioButton()
        Me.PanelMacroPathSelectMode = New System.Windows.Forms.Panel()
        Me.btnMacroPathSelectModeCancel = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnMacroPathSelectModeOk = New System.Windows.Forms.Button()
        Me.rbMediaVideo = New DalmeRex.csRadioButton()
        Me.rbMediaPhoto = New DalmeRex.csRadioButton()
        Me.rbMediaRadio = New DalmeRex.csRadioButton()
        Me.rbMacroSettings = New DalmeRex.csRadioButton()
        Me.rbMediaSettings = New DalmeRex.csRadioButton()
        Me.PanelRadio = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelTV.SuspendLayout()
        Me.PanelMusic.SuspendLayout()
        Me.PanelMusicInfo.SuspendLayout()
        CType(Me.Img_CoverMusic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMusicSearch.SuspendLayout()
        Me.PanelMusicID3Editor.SuspendLayout()
        Me.PanelVideo.SuspendLayout()
        Me.Video_Panel.SuspendLayout()
        CType(Me.Img_CoverVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPhoto.SuspendLayout()
        Me.Photo_Panel.SuspendLayout()
        CType(Me.Img_CoverPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_RadioSender.SuspendLayout()
        Me.tlpRadioInfo.SuspendLayout()
        CType(Me.Pic_PhotoVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Img_MainMultimedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMacroPathSelectMode.SuspendLayout()
        Me.PanelRadio.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTV
        '
        Me.PanelTV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelTV.BackColor = System.Drawing.Color.DarkGray
        Me.PanelTV.Controls.Add(Me.Lab_foundFiles)
        Me.PanelTV.Controls.Add(Me.LV_RadioStation)
        Me.PanelTV.Controls.Add(Me.btn_MacItemDel)
        Me.PanelTV.Controls.Add(Me.csOnOff_MasterMacro)
        Me.PanelTV.Controls.Add(Me.btn_NewMacAktor)
        Me.PanelTV.Controls.Add(Me.TVMacro)
        Me.PanelTV.Controls.Add(Me.btn_NewMacSensor)
        Me.PanelTV.Controls.Add(Me.btn_NewMacro)
        Me.PanelTV.Controls.Add(Me.TVVideo)
        Me.PanelTV.Controls.Add(Me.TVPhoto)
        Me.PanelTV.Controls.Add(Me.TVMusicSearch)
        Me.PanelTV.Controls.Add(Me.TVMusic)
        Me.PanelTV.Location = New System.Drawing.Point(8, 52)
        Me.PanelTV.Name = "PanelTV"
        Me.PanelTV.Size = New System.Drawing.Size(625, 590)
        Me.PanelTV.TabIndex = 0
        Me.PanelTV.Tag = "ColBg_1"
        '
        'Lab_foundFiles
        '
        Me.Lab_foundFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_foundFiles.AutoSize = True
        Me.Lab_foundFiles.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_foundFiles.Location = New System.Drawing.Point(8, 569)
        Me.Lab_foundFiles.Name = "Lab_foundFiles"
        Me.Lab_foundFiles.Size = New System.Drawing.Size(146, 16)
        Me.Lab_foundFiles.TabIndex = 12
        Me.Lab_foundFiles.Text = "gefundene Dateien:"
        Me.Lab_foundFiles.Visible = False
        '
        'LV_RadioStation
        '
        Me.LV_RadioStation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_RadioStation.BackColor = System.Drawing.SystemColors.Window
        Me.LV_RadioStation.ButtonColumnEnabled = True
        Me.LV_RadioStation.ButtonColumnIndex = -1
        Me.LV_RadioStation.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_RadioStation.FullRowSelect = True
        Me.LV_RadioStation.HeaderFont = New System.Drawing.Font("Arial", 13.0!, System.Drawing.FontStyle.Bold)
        Me.LV_RadioStation.HideSelection = False
        Me.LV_RadioStation.LinkColumnEnabled = True
        Me.LV_RadioStation.LinkColumnIndex = -1
        Me.LV_RadioStation.Location = New System.Drawing.Point(50, 157)
        Me.LV_RadioStation.Name = "LV_RadioStation"
        Me.LV_RadioStation.OwnerDraw = True
        Me.LV_RadioStation.Size = New System.Drawing.Size(600, 510)
        Me.LV_RadioStation.TabIndex = 1
        Me.LV_RadioStation.UseCompatibleStateImageBehavior = False
        Me.LV_RadioStation.View = System.Windows.Forms.View.Details
        Me.LV_RadioStation.WifiSignalColumnIndex = -1
        '
        'btn_MacItemDel
        '
        Me.btn_MacItemDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_MacItemDel.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_MacItemDel.Location = New System.Drawing.Point(531, 11)
        Me.btn_MacItemDel.Name = "btn_MacItemDel"
        Me.btn_MacItemDel.Size = New System.Drawing.Size(83, 30)
        Me.btn_MacItemDel.TabIndex = 14
        Me.btn_MacItemDel.Text = "Löschen"
        Me.btn_MacItemDel.UseVisualStyleBackColor = True
        '
        'csOnOff_MasterMacro
        '
        Me.csOnOff_MasterMacro.BackColor = System.Drawing.Color.Silver
        Me.csOnOff_MasterMacro.Border = 3
        Me.csOnOff_MasterMacro.Image = Nothing
        Me.csOnOff_MasterMacro.Location = New System.Drawing.Point(11, 9)
        Me.csOnOff_MasterMacro.Margin = New System.Windows.Forms.Padding(18, 20, 18, 20)
        Me.csOnOff_MasterMacro.Name = "csOnOff_MasterMacro"
        Me.csOnOff_MasterMacro.Size = New System.Drawing.Size(152, 38)
        Me.csOnOff_MasterMacro.TabIndex = 12
        Me.csOnOff_MasterMacro.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_MasterMacro.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterMacro.TextLabel = "Macro's Ein"
        Me.csOnOff_MasterMacro.TriStateMode = False
        Me.csOnOff_MasterMacro.TriVal = 0
        Me.csOnOff_MasterMacro.Value = False
        '
        'btn_NewMacAktor
        '
        Me.btn_NewMacAktor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_NewMacAktor.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_NewMacAktor.Location = New System.Drawing.Point(411, 11)
        Me.btn_NewMacAktor.Name = "btn_NewMacAktor"
        Me.btn_NewMacAktor.Size = New System.Drawing.Size(114, 30)
        Me.btn_NewMacAktor.TabIndex = 13
        Me.btn_NewMacAktor.Tag = "new"
        Me.btn_NewMacAktor.Text = "Neuer Aktor"
        Me.btn_NewMacAktor.UseVisualStyleBackColor = True
        '
        'TVMacro
        '
        Me.TVMacro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVMacro.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVMacro.Location = New System.Drawing.Point(71, 137)
        Me.TVMacro.Name = "TVMacro"
        Me.TVMacro.Size = New System.Drawing.Size(600, 510)
        Me.TVMacro.TabIndex = 14
        '
        'btn_NewMacSensor
        '
        Me.btn_NewMacSensor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_NewMacSensor.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_NewMacSensor.Location = New System.Drawing.Point(289, 11)
        Me.btn_NewMacSensor.Name = "btn_NewMacSensor"
        Me.btn_NewMacSensor.Size = New System.Drawing.Size(116, 30)
        Me.btn_NewMacSensor.TabIndex = 12
        Me.btn_NewMacSensor.Tag = "new"
        Me.btn_NewMacSensor.Text = "Neuer Sensor"
        Me.btn_NewMacSensor.UseVisualStyleBackColor = True
        '
        'btn_NewMacro
        '
        Me.btn_NewMacro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_NewMacro.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_NewMacro.Location = New System.Drawing.Point(167, 11)
        Me.btn_NewMacro.Name = "btn_NewMacro"
        Me.btn_NewMacro.Size = New System.Drawing.Size(116, 30)
        Me.btn_NewMacro.TabIndex = 11
        Me.btn_NewMacro.Tag = "new"
        Me.btn_NewMacro.Text = "Neues Macro"
        Me.btn_NewMacro.UseVisualStyleBackColor = True
        '
        'TVVideo
        '
        Me.TVVideo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVVideo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVVideo.Location = New System.Drawing.Point(91, 118)
        Me.TVVideo.Name = "TVVideo"
        Me.TVVideo.Size = New System.Drawing.Size(600, 510)
        Me.TVVideo.TabIndex = 3
        '
        'TVPhoto
        '
        Me.TVPhoto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVPhoto.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVPhoto.Location = New System.Drawing.Point(108, 98)
        Me.TVPhoto.Name = "TVPhoto"
        Me.TVPhoto.Size = New System.Drawing.Size(600, 510)
        Me.TVPhoto.TabIndex = 4
        '
        'TVMusicSearch
        '
        Me.TVMusicSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVMusicSearch.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVMusicSearch.Location = New System.Drawing.Point(130, 77)
        Me.TVMusicSearch.Name = "TVMusicSearch"
        Me.TVMusicSearch.Size = New System.Drawing.Size(600, 510)
        Me.TVMusicSearch.TabIndex = 11
        '
        'TVMusic
        '
        Me.TVMusic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVMusic.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVMusic.Location = New System.Drawing.Point(150, 58)
        Me.TVMusic.Name = "TVMusic"
        Me.TVMusic.Size = New System.Drawing.Size(600, 510)
        Me.TVMusic.TabIndex = 2
        '
        'chk_RadioShowFavorits
        '
        Me.chk_RadioShowFavorits.AutoSize = True
        Me.chk_RadioShowFavorits.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_RadioShowFavorits.Location = New System.Drawing.Point(157, 88)
        Me.chk_RadioShowFavorits.Name = "chk_RadioShowFavorits"
        Me.chk_RadioShowFavorits.Size = New System.Drawing.Size(194, 22)
        Me.chk_RadioShowFavorits.TabIndex = 17
        Me.chk_RadioShowFavorits.Tag = "ColBg_2;ColFg_1"
        Me.chk_RadioShowFavorits.Text = "Nur Favoriten anzeigen"
        Me.chk_RadioShowFavorits.UseVisualStyleBackColor = True
        '
        'txt_RadioFilter
        '
        Me.txt_RadioFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_RadioFilter.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_RadioFilter.Location = New System.Drawing.Point(157, 54)
        Me.txt_RadioFilter.Name = "txt_RadioFilter"
        Me.txt_RadioFilter.Size = New System.Drawing.Size(385, 25)
        Me.txt_RadioFilter.TabIndex = 16
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(86, 60)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 19)
        Me.Label25.TabIndex = 15
        Me.Label25.Text = "Suche:"
        '
        'PanelMusic
        '
        Me.PanelMusic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusic.BackColor = System.Drawing.Color.DarkGray
        Me.PanelMusic.Controls.Add(Me.EqualizerCtrlMusic)
        Me.PanelMusic.Controls.Add(Me.rbSubMusicID3Tag)
        Me.PanelMusic.Controls.Add(Me.PlayerCtrlMusic)
        Me.PanelMusic.Controls.Add(Me.PanelMusicInfo)
        Me.PanelMusic.Controls.Add(Me.rbSubMusicSearch)
        Me.PanelMusic.Controls.Add(Me.rbSubMusicMain)
        Me.PanelMusic.Controls.Add(Me.PanelMusicSearch)
        Me.PanelMusic.Controls.Add(Me.PanelMusicID3Editor)
        Me.PanelMusic.Location = New System.Drawing.Point(640, 52)
        Me.PanelMusic.Name = "PanelMusic"
        Me.PanelMusic.Size = New System.Drawing.Size(632, 590)
        Me.PanelMusic.TabIndex = 1
        Me.PanelMusic.Tag = "ColBg_1"
        '
        'EqualizerCtrlMusic
        '
        Me.EqualizerCtrlMusic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EqualizerCtrlMusic.BackColor = System.Drawing.Color.Silver
        Me.EqualizerCtrlMusic.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EqualizerCtrlMusic.Gain = New Single(9) {}
        Me.EqualizerCtrlMusic.Location = New System.Drawing.Point(102, 372)
        Me.EqualizerCtrlMusic.MinimumSize = New System.Drawing.Size(500, 130)
        Me.EqualizerCtrlMusic.Name = "EqualizerCtrlMusic"
        Me.EqualizerCtrlMusic.Size = New System.Drawing.Size(512, 169)
        Me.EqualizerCtrlMusic.TabIndex = 34
        Me.EqualizerCtrlMusic.Tag = "ColBg_2"
        Me.EqualizerCtrlMusic.Visible = False
        '
        'rbSubMusicID3Tag
        '
        Me.rbSubMusicID3Tag.Activate = False
        Me.rbSubMusicID3Tag.BackColor = System.Drawing.Color.Silver
        Me.rbSubMusicID3Tag.BackImage = Nothing
        Me.rbSubMusicID3Tag.Image = Nothing
        Me.rbSubMusicID3Tag.Location = New System.Drawing.Point(148, 8)
        Me.rbSubMusicID3Tag.Name = "rbSubMusicID3Tag"
        Me.rbSubMusicID3Tag.Opacity = 0.25!
        Me.rbSubMusicID3Tag.RadioGroup = 1
        Me.rbSubMusicID3Tag.Size = New System.Drawing.Size(60, 41)
        Me.rbSubMusicID3Tag.TabIndex = 32
        Me.rbSubMusicID3Tag.Tag = "ColBg_1"
        Me.rbSubMusicID3Tag.Value = False
        '
        'PlayerCtrlMusic
        '
        Me.PlayerCtrlMusic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayerCtrlMusic.Location = New System.Drawing.Point(12, 384)
        Me.PlayerCtrlMusic.mmTyp = DalmeRex.modMultimedia.mmType.Musik
        Me.PlayerCtrlMusic.Name = "PlayerCtrlMusic"
        Me.PlayerCtrlMusic.showDuration = True
        Me.PlayerCtrlMusic.showLoopButton = True
        Me.PlayerCtrlMusic.showRndButton = True
        Me.PlayerCtrlMusic.showSlider = True
        Me.PlayerCtrlMusic.Size = New System.Drawing.Size(512, 192)
        Me.PlayerCtrlMusic.TabIndex = 17
        Me.PlayerCtrlMusic.Tag = "ColBg_2"
        '
        'PanelMusicInfo
        '
        Me.PanelMusicInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.BackColor = System.Drawing.Color.Silver
        Me.PanelMusicInfo.ColumnCount = 4
        Me.PanelMusicInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.PanelMusicInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.PanelMusicInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.PanelMusicInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.PanelMusicInfo.Controls.Add(Me.cboAudioDevice1, 1, 5)
        Me.PanelMusicInfo.Controls.Add(Me.Label9, 0, 5)
        Me.PanelMusicInfo.Controls.Add(Me.Img_CoverMusic, 3, 0)
        Me.PanelMusicInfo.Controls.Add(Me.btnRefreshAudioDevice1, 2, 5)
        Me.PanelMusicInfo.Controls.Add(Me.Label1, 0, 4)
        Me.PanelMusicInfo.Controls.Add(Me.txt_SongInfoTitel, 1, 0)
        Me.PanelMusicInfo.Controls.Add(Me.Label2, 0, 0)
        Me.PanelMusicInfo.Controls.Add(Me.Label3, 0, 1)
        Me.PanelMusicInfo.Controls.Add(Me.txt_SongInfoGenre, 1, 4)
        Me.PanelMusicInfo.Controls.Add(Me.txt_SongInfoInterpret, 1, 1)
        Me.PanelMusicInfo.Controls.Add(Me.Label4, 0, 2)
        Me.PanelMusicInfo.Controls.Add(Me.txt_SongInfoAlbum, 1, 2)
        Me.PanelMusicInfo.Controls.Add(Me.Label5, 0, 3)
        Me.PanelMusicInfo.Controls.Add(Me.txt_SongInfoYear, 1, 3)
        Me.PanelMusicInfo.Location = New System.Drawing.Point(12, 56)
        Me.PanelMusicInfo.Name = "PanelMusicInfo"
        Me.PanelMusicInfo.RowCount = 6
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicInfo.Size = New System.Drawing.Size(610, 318)
        Me.PanelMusicInfo.TabIndex = 10
        Me.PanelMusicInfo.Tag = "ColBg_2"
        '
        'cboAudioDevice1
        '
        Me.cboAudioDevice1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAudioDevice1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAudioDevice1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cboAudioDevice1.FormattingEnabled = True
        Me.cboAudioDevice1.Location = New System.Drawing.Point(103, 279)
        Me.cboAudioDevice1.Name = "cboAudioDevice1"
        Me.cboAudioDevice1.Size = New System.Drawing.Size(250, 24)
        Me.cboAudioDevice1.TabIndex = 68
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(47, 282)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 19)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Gerät"
        '
        'Img_CoverMusic
        '
        Me.Img_CoverMusic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Img_CoverMusic.BackColor = System.Drawing.Color.Transparent
        Me.Img_CoverMusic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Img_CoverMusic.Location = New System.Drawing.Point(404, 5)
        Me.Img_CoverMusic.Margin = New System.Windows.Forms.Padding(5)
        Me.Img_CoverMusic.Name = "Img_CoverMusic"
        Me.PanelMusicInfo.SetRowSpan(Me.Img_CoverMusic, 6)
        Me.Img_CoverMusic.Size = New System.Drawing.Size(201, 308)
        Me.Img_CoverMusic.TabIndex = 2
        Me.Img_CoverMusic.TabStop = False
        '
        'btnRefreshAudioDevice1
        '
        Me.btnRefreshAudioDevice1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRefreshAudioDevice1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefreshAudioDevice1.Location = New System.Drawing.Point(360, 277)
        Me.btnRefreshAudioDevice1.Name = "btnRefreshAudioDevice1"
        Me.btnRefreshAudioDevice1.Size = New System.Drawing.Size(34, 29)
        Me.btnRefreshAudioDevice1.TabIndex = 71
        Me.btnRefreshAudioDevice1.Text = "↻"
        Me.btnRefreshAudioDevice1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(42, 229)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Genre"
        '
        'txt_SongInfoTitel
        '
        Me.txt_SongInfoTitel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.SetColumnSpan(Me.txt_SongInfoTitel, 2)
        Me.txt_SongInfoTitel.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_SongInfoTitel.Location = New System.Drawing.Point(103, 15)
        Me.txt_SongInfoTitel.Name = "txt_SongInfoTitel"
        Me.txt_SongInfoTitel.Size = New System.Drawing.Size(293, 23)
        Me.txt_SongInfoTitel.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(56, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Titel"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Interpret"
        '
        'txt_SongInfoGenre
        '
        Me.txt_SongInfoGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.SetColumnSpan(Me.txt_SongInfoGenre, 2)
        Me.txt_SongInfoGenre.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_SongInfoGenre.Location = New System.Drawing.Point(103, 227)
        Me.txt_SongInfoGenre.Name = "txt_SongInfoGenre"
        Me.txt_SongInfoGenre.Size = New System.Drawing.Size(293, 23)
        Me.txt_SongInfoGenre.TabIndex = 1
        '
        'txt_SongInfoInterpret
        '
        Me.txt_SongInfoInterpret.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.SetColumnSpan(Me.txt_SongInfoInterpret, 2)
        Me.txt_SongInfoInterpret.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_SongInfoInterpret.Location = New System.Drawing.Point(103, 68)
        Me.txt_SongInfoInterpret.Name = "txt_SongInfoInterpret"
        Me.txt_SongInfoInterpret.Size = New System.Drawing.Size(293, 23)
        Me.txt_SongInfoInterpret.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(39, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Album"
        '
        'txt_SongInfoAlbum
        '
        Me.txt_SongInfoAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.SetColumnSpan(Me.txt_SongInfoAlbum, 2)
        Me.txt_SongInfoAlbum.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_SongInfoAlbum.Location = New System.Drawing.Point(103, 121)
        Me.txt_SongInfoAlbum.Name = "txt_SongInfoAlbum"
        Me.txt_SongInfoAlbum.Size = New System.Drawing.Size(293, 23)
        Me.txt_SongInfoAlbum.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(54, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Jahr"
        '
        'txt_SongInfoYear
        '
        Me.txt_SongInfoYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicInfo.SetColumnSpan(Me.txt_SongInfoYear, 2)
        Me.txt_SongInfoYear.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_SongInfoYear.Location = New System.Drawing.Point(103, 174)
        Me.txt_SongInfoYear.Name = "txt_SongInfoYear"
        Me.txt_SongInfoYear.Size = New System.Drawing.Size(293, 23)
        Me.txt_SongInfoYear.TabIndex = 10
        '
        'rbSubMusicSearch
        '
        Me.rbSubMusicSearch.Activate = False
        Me.rbSubMusicSearch.BackColor = System.Drawing.Color.Silver
        Me.rbSubMusicSearch.BackImage = Nothing
        Me.rbSubMusicSearch.Image = Nothing
        Me.rbSubMusicSearch.Location = New System.Drawing.Point(82, 8)
        Me.rbSubMusicSearch.Name = "rbSubMusicSearch"
        Me.rbSubMusicSearch.Opacity = 0.25!
        Me.rbSubMusicSearch.RadioGroup = 1
        Me.rbSubMusicSearch.Size = New System.Drawing.Size(60, 41)
        Me.rbSubMusicSearch.TabIndex = 9
        Me.rbSubMusicSearch.Tag = "ColBg_1"
        Me.rbSubMusicSearch.Value = False
        '
        'rbSubMusicMain
        '
        Me.rbSubMusicMain.Activate = False
        Me.rbSubMusicMain.BackColor = System.Drawing.Color.Silver
        Me.rbSubMusicMain.BackImage = Nothing
        Me.rbSubMusicMain.Image = Nothing
        Me.rbSubMusicMain.Location = New System.Drawing.Point(16, 8)
        Me.rbSubMusicMain.Name = "rbSubMusicMain"
        Me.rbSubMusicMain.Opacity = 0.25!
        Me.rbSubMusicMain.RadioGroup = 1
        Me.rbSubMusicMain.Size = New System.Drawing.Size(60, 41)
        Me.rbSubMusicMain.TabIndex = 8
        Me.rbSubMusicMain.Tag = "ColBg_1"
        Me.rbSubMusicMain.Value = False
        '
        'PanelMusicSearch
        '
        Me.PanelMusicSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.BackColor = System.Drawing.Color.Silver
        Me.PanelMusicSearch.ColumnCount = 4
        Me.PanelMusicSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.PanelMusicSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.PanelMusicSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelMusicSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMusicSearch.Controls.Add(Me.btn_MusicSearchRun, 3, 5)
        Me.PanelMusicSearch.Controls.Add(Me.rb_SearchModeDetail, 0, 1)
        Me.PanelMusicSearch.Controls.Add(Me.rb_SearchModeAll, 0, 0)
        Me.PanelMusicSearch.Controls.Add(Me.lab_SearchTitel, 0, 2)
        Me.PanelMusicSearch.Controls.Add(Me.lab_SearchYear, 0, 5)
        Me.PanelMusicSearch.Controls.Add(Me.lab_SearchInterpret, 0, 3)
        Me.PanelMusicSearch.Controls.Add(Me.lab_SearchAlbum, 0, 4)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchAll, 1, 0)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchFile, 1, 1)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchTitle, 1, 2)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchInterpret, 1, 3)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchAlbum, 1, 4)
        Me.PanelMusicSearch.Controls.Add(Me.txt_mmSearchYear, 1, 5)
        Me.PanelMusicSearch.Controls.Add(Me.chk_MusikSearchFlatStyle, 2, 5)
        Me.PanelMusicSearch.Location = New System.Drawing.Point(233, 33)
        Me.PanelMusicSearch.Name = "PanelMusicSearch"
        Me.PanelMusicSearch.RowCount = 6
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66668!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.PanelMusicSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelMusicSearch.Size = New System.Drawing.Size(610, 313)
        Me.PanelMusicSearch.TabIndex = 9
        Me.PanelMusicSearch.Tag = "ColBg_2"
        '
        'btn_MusicSearchRun
        '
        Me.btn_MusicSearchRun.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_MusicSearchRun.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_MusicSearchRun.Location = New System.Drawing.Point(499, 269)
        Me.btn_MusicSearchRun.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.btn_MusicSearchRun.Name = "btn_MusicSearchRun"
        Me.btn_MusicSearchRun.Size = New System.Drawing.Size(91, 34)
        Me.btn_MusicSearchRun.TabIndex = 26
        Me.btn_MusicSearchRun.Text = "Suche..."
        Me.btn_MusicSearchRun.UseVisualStyleBackColor = True
        '
        'rb_SearchModeDetail
        '
        Me.rb_SearchModeDetail.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.rb_SearchModeDetail.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_SearchModeDetail.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rb_SearchModeDetail.Location = New System.Drawing.Point(25, 63)
        Me.rb_SearchModeDetail.Name = "rb_SearchModeDetail"
        Me.rb_SearchModeDetail.Size = New System.Drawing.Size(72, 30)
        Me.rb_SearchModeDetail.TabIndex = 25
        Me.rb_SearchModeDetail.Text = "Datei:"
        Me.rb_SearchModeDetail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb_SearchModeDetail.UseVisualStyleBackColor = True
        '
        'rb_SearchModeAll
        '
        Me.rb_SearchModeAll.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.rb_SearchModeAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_SearchModeAll.Checked = True
        Me.rb_SearchModeAll.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.rb_SearchModeAll.Location = New System.Drawing.Point(25, 11)
        Me.rb_SearchModeAll.Name = "rb_SearchModeAll"
        Me.rb_SearchModeAll.Size = New System.Drawing.Size(72, 30)
        Me.rb_SearchModeAll.TabIndex = 24
        Me.rb_SearchModeAll.TabStop = True
        Me.rb_SearchModeAll.Text = "Überall:"
        Me.rb_SearchModeAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb_SearchModeAll.UseVisualStyleBackColor = True
        '
        'lab_SearchTitel
        '
        Me.lab_SearchTitel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lab_SearchTitel.AutoSize = True
        Me.lab_SearchTitel.Enabled = False
        Me.lab_SearchTitel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_SearchTitel.Location = New System.Drawing.Point(50, 120)
        Me.lab_SearchTitel.Name = "lab_SearchTitel"
        Me.lab_SearchTitel.Size = New System.Drawing.Size(47, 19)
        Me.lab_SearchTitel.TabIndex = 13
        Me.lab_SearchTitel.Text = "Titel:"
        '
        'lab_SearchYear
        '
        Me.lab_SearchYear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lab_SearchYear.AutoSize = True
        Me.lab_SearchYear.Enabled = False
        Me.lab_SearchYear.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_SearchYear.Location = New System.Drawing.Point(48, 277)
        Me.lab_SearchYear.Name = "lab_SearchYear"
        Me.lab_SearchYear.Size = New System.Drawing.Size(49, 19)
        Me.lab_SearchYear.TabIndex = 19
        Me.lab_SearchYear.Text = "Jahr:"
        '
        'lab_SearchInterpret
        '
        Me.lab_SearchInterpret.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lab_SearchInterpret.AutoSize = True
        Me.lab_SearchInterpret.Enabled = False
        Me.lab_SearchInterpret.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_SearchInterpret.Location = New System.Drawing.Point(18, 172)
        Me.lab_SearchInterpret.Name = "lab_SearchInterpret"
        Me.lab_SearchInterpret.Size = New System.Drawing.Size(79, 19)
        Me.lab_SearchInterpret.TabIndex = 15
        Me.lab_SearchInterpret.Text = "Interpret:"
        '
        'lab_SearchAlbum
        '
        Me.lab_SearchAlbum.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lab_SearchAlbum.AutoSize = True
        Me.lab_SearchAlbum.Enabled = False
        Me.lab_SearchAlbum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_SearchAlbum.Location = New System.Drawing.Point(33, 224)
        Me.lab_SearchAlbum.Name = "lab_SearchAlbum"
        Me.lab_SearchAlbum.Size = New System.Drawing.Size(64, 19)
        Me.lab_SearchAlbum.TabIndex = 17
        Me.lab_SearchAlbum.Text = "Album:"
        '
        'txt_mmSearchAll
        '
        Me.txt_mmSearchAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.SetColumnSpan(Me.txt_mmSearchAll, 3)
        Me.txt_mmSearchAll.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchAll.Location = New System.Drawing.Point(103, 14)
        Me.txt_mmSearchAll.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.txt_mmSearchAll.Name = "txt_mmSearchAll"
        Me.txt_mmSearchAll.Size = New System.Drawing.Size(487, 23)
        Me.txt_mmSearchAll.TabIndex = 23
        '
        'txt_mmSearchFile
        '
        Me.txt_mmSearchFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.SetColumnSpan(Me.txt_mmSearchFile, 3)
        Me.txt_mmSearchFile.Enabled = False
        Me.txt_mmSearchFile.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchFile.Location = New System.Drawing.Point(103, 66)
        Me.txt_mmSearchFile.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.txt_mmSearchFile.Name = "txt_mmSearchFile"
        Me.txt_mmSearchFile.Size = New System.Drawing.Size(487, 23)
        Me.txt_mmSearchFile.TabIndex = 12
        '
        'txt_mmSearchTitle
        '
        Me.txt_mmSearchTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.SetColumnSpan(Me.txt_mmSearchTitle, 3)
        Me.txt_mmSearchTitle.Enabled = False
        Me.txt_mmSearchTitle.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchTitle.Location = New System.Drawing.Point(103, 118)
        Me.txt_mmSearchTitle.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.txt_mmSearchTitle.Name = "txt_mmSearchTitle"
        Me.txt_mmSearchTitle.Size = New System.Drawing.Size(487, 23)
        Me.txt_mmSearchTitle.TabIndex = 14
        '
        'txt_mmSearchInterpret
        '
        Me.txt_mmSearchInterpret.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.SetColumnSpan(Me.txt_mmSearchInterpret, 3)
        Me.txt_mmSearchInterpret.Enabled = False
        Me.txt_mmSearchInterpret.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchInterpret.Location = New System.Drawing.Point(103, 170)
        Me.txt_mmSearchInterpret.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.txt_mmSearchInterpret.Name = "txt_mmSearchInterpret"
        Me.txt_mmSearchInterpret.Size = New System.Drawing.Size(487, 23)
        Me.txt_mmSearchInterpret.TabIndex = 16
        '
        'txt_mmSearchAlbum
        '
        Me.txt_mmSearchAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicSearch.SetColumnSpan(Me.txt_mmSearchAlbum, 3)
        Me.txt_mmSearchAlbum.Enabled = False
        Me.txt_mmSearchAlbum.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchAlbum.Location = New System.Drawing.Point(103, 222)
        Me.txt_mmSearchAlbum.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.txt_mmSearchAlbum.Name = "txt_mmSearchAlbum"
        Me.txt_mmSearchAlbum.Size = New System.Drawing.Size(487, 23)
        Me.txt_mmSearchAlbum.TabIndex = 18
        '
        'txt_mmSearchYear
        '
        Me.txt_mmSearchYear.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txt_mmSearchYear.Enabled = False
        Me.txt_mmSearchYear.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmSearchYear.Location = New System.Drawing.Point(103, 275)
        Me.txt_mmSearchYear.Name = "txt_mmSearchYear"
        Me.txt_mmSearchYear.Size = New System.Drawing.Size(85, 23)
        Me.txt_mmSearchYear.TabIndex = 20
        '
        'chk_MusikSearchFlatStyle
        '
        Me.chk_MusikSearchFlatStyle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_MusikSearchFlatStyle.AutoSize = True
        Me.chk_MusikSearchFlatStyle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_MusikSearchFlatStyle.Location = New System.Drawing.Point(332, 275)
        Me.chk_MusikSearchFlatStyle.Name = "chk_MusikSearchFlatStyle"
        Me.chk_MusikSearchFlatStyle.Size = New System.Drawing.Size(125, 22)
        Me.chk_MusikSearchFlatStyle.TabIndex = 28
        Me.chk_MusikSearchFlatStyle.Tag = "ColBg_2;ColFg_1"
        Me.chk_MusikSearchFlatStyle.Text = "flache Ansicht"
        Me.chk_MusikSearchFlatStyle.UseVisualStyleBackColor = True
        '
        'PanelMusicID3Editor
        '
        Me.PanelMusicID3Editor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMusicID3Editor.BackColor = System.Drawing.Color.Silver
        Me.PanelMusicID3Editor.Controls.Add(Me.MusicID3TagEditor)
        Me.PanelMusicID3Editor.Location = New System.Drawing.Point(288, 14)
        Me.PanelMusicID3Editor.Name = "PanelMusicID3Editor"
        Me.PanelMusicID3Editor.Size = New System.Drawing.Size(610, 313)
        Me.PanelMusicID3Editor.TabIndex = 33
        Me.PanelMusicID3Editor.Tag = "ColBg_2"
        '
        'MusicID3TagEditor
        '
        Me.MusicID3TagEditor.BackColor = System.Drawing.Color.Silver
        Me.MusicID3TagEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MusicID3TagEditor.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.MusicID3TagEditor.Location = New System.Drawing.Point(0, 0)
        Me.MusicID3TagEditor.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MusicID3TagEditor.Name = "MusicID3TagEditor"
        Me.MusicID3TagEditor.NodeList = Nothing
        Me.MusicID3TagEditor.Size = New System.Drawing.Size(610, 313)
        Me.MusicID3TagEditor.TabIndex = 31
        Me.MusicID3TagEditor.Tag = "ColBg_2"
        '
        'VolumeTrackBar
        '
        Me.VolumeTrackBar.BackColor = System.Drawing.Color.Silver
        Me.VolumeTrackBar.Dif = 1.0!
        Me.VolumeTrackBar.Extention = ""
        Me.VolumeTrackBar.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VolumeTrackBar.Image = Nothing
        Me.VolumeTrackBar.Location = New System.Drawing.Point(74, 5)
        Me.VolumeTrackBar.Maximum = 100
        Me.VolumeTrackBar.Minimum = 0
        Me.VolumeTrackBar.MinimumSize = New System.Drawing.Size(20, 20)
        Me.VolumeTrackBar.Name = "VolumeTrackBar"
        Me.VolumeTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.VolumeTrackBar.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.VolumeTrackBar.ShowImage = False
        Me.VolumeTrackBar.ShowTrackLine = True
        Me.VolumeTrackBar.ShowValue = True
        Me.VolumeTrackBar.Size = New System.Drawing.Size(88, 192)
        Me.VolumeTrackBar.TabIndex = 5
        Me.VolumeTrackBar.Tag = "ColBg_2"
        Me.VolumeTrackBar.ThumbSize = 30
        Me.VolumeTrackBar.Value = 30.0!
        Me.VolumeTrackBar.ValueFormat = ""
        '
        'PanelVideo
        '
        Me.PanelVideo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelVideo.BackColor = System.Drawing.Color.DarkGray
        Me.PanelVideo.Controls.Add(Me.PlayerCtrlVideo)
        Me.PanelVideo.Controls.Add(Me.Video_Panel)
        Me.PanelVideo.Location = New System.Drawing.Point(1077, 3)
        Me.PanelVideo.Name = "PanelVideo"
        Me.PanelVideo.Size = New System.Drawing.Size(632, 590)
        Me.PanelVideo.TabIndex = 2
        Me.PanelVideo.Tag = "ColBg_1"
        '
        'PlayerCtrlVideo
        '
        Me.PlayerCtrlVideo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayerCtrlVideo.Location = New System.Drawing.Point(12, 384)
        Me.PlayerCtrlVideo.mmTyp = DalmeRex.modMultimedia.mmType.Video
        Me.PlayerCtrlVideo.Name = "PlayerCtrlVideo"
        Me.PlayerCtrlVideo.showDuration = True
        Me.PlayerCtrlVideo.showLoopButton = False
        Me.PlayerCtrlVideo.showRndButton = False
        Me.PlayerCtrlVideo.showSlider = True
        Me.PlayerCtrlVideo.Size = New System.Drawing.Size(512, 192)
        Me.PlayerCtrlVideo.TabIndex = 18
        Me.PlayerCtrlVideo.Tag = "ColBg_2"
        '
        'Video_Panel
        '
        Me.Video_Panel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Video_Panel.BackColor = System.Drawing.Color.Silver
        Me.Video_Panel.ColumnCount = 4
        Me.Video_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.Video_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Video_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.Video_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.Video_Panel.Controls.Add(Me.btn_VideoFileExplore, 3, 0)
        Me.Video_Panel.Controls.Add(Me.Label11, 0, 0)
        Me.Video_Panel.Controls.Add(Me.txt_VideoInfo, 1, 1)
        Me.Video_Panel.Controls.Add(Me.txt_VideoFileName, 1, 0)
        Me.Video_Panel.Controls.Add(Me.Label10, 0, 1)
        Me.Video_Panel.Controls.Add(Me.Img_CoverVideo, 2, 1)
        Me.Video_Panel.Location = New System.Drawing.Point(12, 14)
        Me.Video_Panel.Name = "Video_Panel"
        Me.Video_Panel.RowCount = 2
        Me.Video_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.Video_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 85.0!))
        Me.Video_Panel.Size = New System.Drawing.Size(610, 360)
        Me.Video_Panel.TabIndex = 9
        Me.Video_Panel.Tag = "ColBg_2"
        '
        'btn_VideoFileExplore
        '
        Me.btn_VideoFileExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_VideoFileExplore.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.btn_VideoFileExplore.Location = New System.Drawing.Point(523, 13)
        Me.btn_VideoFileExplore.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.btn_VideoFileExplore.Name = "btn_VideoFileExplore"
        Me.btn_VideoFileExplore.Size = New System.Drawing.Size(77, 28)
        Me.btn_VideoFileExplore.TabIndex = 30
        Me.btn_VideoFileExplore.Text = "Explorer"
        Me.btn_VideoFileExplore.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(21, 17)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 19)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Datei:"
        '
        'txt_VideoInfo
        '
        Me.txt_VideoInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_VideoInfo.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_VideoInfo.Location = New System.Drawing.Point(83, 59)
        Me.txt_VideoInfo.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_VideoInfo.Multiline = True
        Me.txt_VideoInfo.Name = "txt_VideoInfo"
        Me.txt_VideoInfo.Size = New System.Drawing.Size(250, 296)
        Me.txt_VideoInfo.TabIndex = 4
        '
        'txt_VideoFileName
        '
        Me.txt_VideoFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Video_Panel.SetColumnSpan(Me.txt_VideoFileName, 2)
        Me.txt_VideoFileName.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_VideoFileName.Location = New System.Drawing.Point(81, 15)
        Me.txt_VideoFileName.Name = "txt_VideoFileName"
        Me.txt_VideoFileName.Size = New System.Drawing.Size(436, 23)
        Me.txt_VideoFileName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(31, 57)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 19)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Info:"
        '
        'Img_CoverVideo
        '
        Me.Img_CoverVideo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Img_CoverVideo.BackColor = System.Drawing.Color.Transparent
        Me.Img_CoverVideo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Video_Panel.SetColumnSpan(Me.Img_CoverVideo, 2)
        Me.Img_CoverVideo.Location = New System.Drawing.Point(343, 59)
        Me.Img_CoverVideo.Margin = New System.Windows.Forms.Padding(5)
        Me.Img_CoverVideo.Name = "Img_CoverVideo"
        Me.Img_CoverVideo.Size = New System.Drawing.Size(262, 296)
        Me.Img_CoverVideo.TabIndex = 9
        Me.Img_CoverVideo.TabStop = False
        '
        'PanelPhoto
        '
        Me.PanelPhoto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPhoto.BackColor = System.Drawing.Color.DarkGray
        Me.PanelPhoto.Controls.Add(Me.PlayerCtrlPhoto)
        Me.PanelPhoto.Controls.Add(Me.Photo_Panel)
        Me.PanelPhoto.Location = New System.Drawing.Point(1030, 32)
        Me.PanelPhoto.Name = "PanelPhoto"
        Me.PanelPhoto.Size = New System.Drawing.Size(632, 590)
        Me.PanelPhoto.TabIndex = 3
        Me.PanelPhoto.Tag = "ColBg_1"
        '
        'PlayerCtrlPhoto
        '
        Me.PlayerCtrlPhoto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayerCtrlPhoto.Location = New System.Drawing.Point(12, 384)
        Me.PlayerCtrlPhoto.mmTyp = DalmeRex.modMultimedia.mmType.Photo
        Me.PlayerCtrlPhoto.Name = "PlayerCtrlPhoto"
        Me.PlayerCtrlPhoto.showDuration = False
        Me.PlayerCtrlPhoto.showLoopButton = True
        Me.PlayerCtrlPhoto.showRndButton = False
        Me.PlayerCtrlPhoto.showSlider = True
        Me.PlayerCtrlPhoto.Size = New System.Drawing.Size(512, 192)
        Me.PlayerCtrlPhoto.TabIndex = 19
        Me.PlayerCtrlPhoto.Tag = "ColBg_2"
        '
        'Photo_Panel
        '
        Me.Photo_Panel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Photo_Panel.BackColor = System.Drawing.Color.Silver
        Me.Photo_Panel.ColumnCount = 5
        Me.Photo_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.Photo_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.Photo_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.Photo_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.Photo_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.Photo_Panel.Controls.Add(Me.txt_PhotoInfoCity, 1, 6)
        Me.Photo_Panel.Controls.Add(Me.Label13, 0, 6)
        Me.Photo_Panel.Controls.Add(Me.txt_PhotoInfoHeight, 1, 5)
        Me.Photo_Panel.Controls.Add(Me.txt_PhotoInfoWidth, 1, 4)
        Me.Photo_Panel.Controls.Add(Me.Label12, 0, 4)
        Me.Photo_Panel.Controls.Add(Me.txt_PhotoInfoCamera, 1, 3)
        Me.Photo_Panel.Controls.Add(Me.Label8, 0, 3)
        Me.Photo_Panel.Controls.Add(Me.PhotoSpeedSlider, 0, 2)
        Me.Photo_Panel.Controls.Add(Me.lab_PhotoSpeed, 0, 1)
        Me.Photo_Panel.Controls.Add(Me.Label26, 0, 5)
        Me.Photo_Panel.Controls.Add(Me.txt_PhotoFileName, 3, 0)
        Me.Photo_Panel.Controls.Add(Me.Label7, 1, 0)
        Me.Photo_Panel.Controls.Add(Me.Label15, 2, 4)
        Me.Photo_Panel.Controls.Add(Me.Label16, 2, 5)
        Me.Photo_Panel.Controls.Add(Me.Img_CoverPhoto, 3, 1)
        Me.Photo_Panel.Controls.Add(Me.btn_PhotoFileExplore, 4, 0)
        Me.Photo_Panel.Location = New System.Drawing.Point(12, 14)
        Me.Photo_Panel.Name = "Photo_Panel"
        Me.Photo_Panel.RowCount = 7
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.85393!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.35955!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.35955!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.35955!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.35955!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.35955!))
        Me.Photo_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 21.34831!))
        Me.Photo_Panel.Size = New System.Drawing.Size(610, 360)
        Me.Photo_Panel.TabIndex = 9
        Me.Photo_Panel.Tag = "ColBg_2"
        '
        'txt_PhotoInfoCity
        '
        Me.Photo_Panel.SetColumnSpan(Me.txt_PhotoInfoCity, 2)
        Me.txt_PhotoInfoCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_PhotoInfoCity.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_PhotoInfoCity.Location = New System.Drawing.Point(88, 283)
        Me.txt_PhotoInfoCity.Multiline = True
        Me.txt_PhotoInfoCity.Name = "txt_PhotoInfoCity"
        Me.txt_PhotoInfoCity.ReadOnly = True
        Me.txt_PhotoInfoCity.Size = New System.Drawing.Size(163, 74)
        Me.txt_PhotoInfoCity.TabIndex = 26
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(44, 285)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 19)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Ort:"
        '
        'txt_PhotoInfoHeight
        '
        Me.txt_PhotoInfoHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_PhotoInfoHeight.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_PhotoInfoHeight.Location = New System.Drawing.Point(88, 246)
        Me.txt_PhotoInfoHeight.Name = "txt_PhotoInfoHeight"
        Me.txt_PhotoInfoHeight.ReadOnly = True
        Me.txt_PhotoInfoHeight.Size = New System.Drawing.Size(108, 23)
        Me.txt_PhotoInfoHeight.TabIndex = 24
        '
        'txt_PhotoInfoWidth
        '
        Me.txt_PhotoInfoWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_PhotoInfoWidth.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_PhotoInfoWidth.Location = New System.Drawing.Point(88, 202)
        Me.txt_PhotoInfoWidth.Name = "txt_PhotoInfoWidth"
        Me.txt_PhotoInfoWidth.ReadOnly = True
        Me.txt_PhotoInfoWidth.Size = New System.Drawing.Size(108, 23)
        Me.txt_PhotoInfoWidth.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(22, 204)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 19)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Breite:"
        '
        'txt_PhotoInfoCamera
        '
        Me.txt_PhotoInfoCamera.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Photo_Panel.SetColumnSpan(Me.txt_PhotoInfoCamera, 2)
        Me.txt_PhotoInfoCamera.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_PhotoInfoCamera.Location = New System.Drawing.Point(88, 158)
        Me.txt_PhotoInfoCamera.Name = "txt_PhotoInfoCamera"
        Me.txt_PhotoInfoCamera.ReadOnly = True
        Me.txt_PhotoInfoCamera.Size = New System.Drawing.Size(163, 23)
        Me.txt_PhotoInfoCamera.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 19)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Camera:"
        '
        'PhotoSpeedSlider
        '
        Me.Photo_Panel.SetColumnSpan(Me.PhotoSpeedSlider, 3)
        Me.PhotoSpeedSlider.Dif = 1.0!
        Me.PhotoSpeedSlider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoSpeedSlider.Extention = Nothing
        Me.PhotoSpeedSlider.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhotoSpeedSlider.ForeColor = System.Drawing.Color.White
        Me.PhotoSpeedSlider.Image = Nothing
        Me.PhotoSpeedSlider.Location = New System.Drawing.Point(10, 109)
        Me.PhotoSpeedSlider.Margin = New System.Windows.Forms.Padding(10, 5, 3, 5)
        Me.PhotoSpeedSlider.Maximum = 20
        Me.PhotoSpeedSlider.Minimum = 1
        Me.PhotoSpeedSlider.MinimumSize = New System.Drawing.Size(20, 20)
        Me.PhotoSpeedSlider.Name = "PhotoSpeedSlider"
        Me.PhotoSpeedSlider.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.PhotoSpeedSlider.Padding = New System.Windows.Forms.Padding(2)
        Me.PhotoSpeedSlider.ShowImage = False
        Me.PhotoSpeedSlider.ShowTrackLine = False
        Me.PhotoSpeedSlider.ShowValue = True
        Me.PhotoSpeedSlider.Size = New System.Drawing.Size(241, 34)
        Me.PhotoSpeedSlider.TabIndex = 18
        Me.PhotoSpeedSlider.Tag = "ColBg_1;ColFg_1"
        Me.PhotoSpeedSlider.ThumbSize = 50
        Me.PhotoSpeedSlider.Value = 5.0!
        Me.PhotoSpeedSlider.ValueFormat = ""
        '
        'lab_PhotoSpeed
        '
        Me.lab_PhotoSpeed.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lab_PhotoSpeed.AutoSize = True
        Me.Photo_Panel.SetColumnSpan(Me.lab_PhotoSpeed, 3)
        Me.lab_PhotoSpeed.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_PhotoSpeed.Location = New System.Drawing.Point(12, 72)
        Me.lab_PhotoSpeed.Margin = New System.Windows.Forms.Padding(3)
        Me.lab_PhotoSpeed.Name = "lab_PhotoSpeed"
        Me.lab_PhotoSpeed.Size = New System.Drawing.Size(230, 19)
        Me.lab_PhotoSpeed.TabIndex = 3
        Me.lab_PhotoSpeed.Text = "Pause zwischen Bilder (sec):"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(26, 248)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 19)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Höhe:"
        '
        'txt_PhotoFileName
        '
        Me.txt_PhotoFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_PhotoFileName.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_PhotoFileName.Location = New System.Drawing.Point(257, 18)
        Me.txt_PhotoFileName.Name = "txt_PhotoFileName"
        Me.txt_PhotoFileName.Size = New System.Drawing.Size(260, 23)
        Me.txt_PhotoFileName.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Photo_Panel.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(197, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Datei:"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(202, 204)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 19)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Pixel"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(202, 248)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 19)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Pixel"
        '
        'Img_CoverPhoto
        '
        Me.Img_CoverPhoto.BackColor = System.Drawing.Color.Transparent
        Me.Img_CoverPhoto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Photo_Panel.SetColumnSpan(Me.Img_CoverPhoto, 2)
        Me.Img_CoverPhoto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Img_CoverPhoto.Location = New System.Drawing.Point(257, 63)
        Me.Img_CoverPhoto.Margin = New System.Windows.Forms.Padding(3, 3, 20, 5)
        Me.Img_CoverPhoto.Name = "Img_CoverPhoto"
        Me.Photo_Panel.SetRowSpan(Me.Img_CoverPhoto, 6)
        Me.Img_CoverPhoto.Size = New System.Drawing.Size(333, 292)
        Me.Img_CoverPhoto.TabIndex = 4
        Me.Img_CoverPhoto.TabStop = False
        Me.Img_CoverPhoto.Tag = "ColBg_3"
        '
        'btn_PhotoFileExplore
        '
        Me.btn_PhotoFileExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PhotoFileExplore.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.btn_PhotoFileExplore.Location = New System.Drawing.Point(523, 16)
        Me.btn_PhotoFileExplore.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.btn_PhotoFileExplore.Name = "btn_PhotoFileExplore"
        Me.btn_PhotoFileExplore.Size = New System.Drawing.Size(77, 28)
        Me.btn_PhotoFileExplore.TabIndex = 29
        Me.btn_PhotoFileExplore.Text = "Explorer"
        Me.btn_PhotoFileExplore.UseVisualStyleBackColor = True
        '
        'PlayerCtrlRadio
        '
        Me.PlayerCtrlRadio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayerCtrlRadio.Location = New System.Drawing.Point(12, 384)
        Me.PlayerCtrlRadio.Margin = New System.Windows.Forms.Padding(12, 6, 3, 14)
        Me.PlayerCtrlRadio.mmTyp = DalmeRex.modMultimedia.mmType.Radio
        Me.PlayerCtrlRadio.Name = "PlayerCtrlRadio"
        Me.PlayerCtrlRadio.showDuration = False
        Me.PlayerCtrlRadio.showLoopButton = False
        Me.PlayerCtrlRadio.showRndButton = False
        Me.PlayerCtrlRadio.showSlider = False
        Me.PlayerCtrlRadio.Size = New System.Drawing.Size(580, 192)
        Me.PlayerCtrlRadio.TabIndex = 10
        Me.PlayerCtrlRadio.Tag = "ColBg_2"
        '
        'lab_iRadioStatus
        '
        Me.lab_iRadioStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lab_iRadioStatus.AutoSize = True
        Me.lab_iRadioStatus.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.lab_iRadioStatus.Location = New System.Drawing.Point(20, 333)
        Me.lab_iRadioStatus.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lab_iRadioStatus.Name = "lab_iRadioStatus"
        Me.lab_iRadioStatus.Size = New System.Drawing.Size(47, 16)
        Me.lab_iRadioStatus.TabIndex = 16
        Me.lab_iRadioStatus.Tag = "ColBg_2"
        Me.lab_iRadioStatus.Text = "iRadio"
        Me.lab_iRadioStatus.Visible = False
        '
        'Panel_RadioSender
        '
        Me.Panel_RadioSender.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_RadioSender.BackColor = System.Drawing.Color.Silver
        Me.PanelRadio.SetColumnSpan(Me.Panel_RadioSender, 2)
        Me.Panel_RadioSender.Controls.Add(Me.lab_iRadioStatus)
        Me.Panel_RadioSender.Controls.Add(Me.tlpRadioInfo)
        Me.Panel_RadioSender.Controls.Add(Me.chk_RadioShowFavorits)
        Me.Panel_RadioSender.Controls.Add(Me.btnRefreshAudioDevice2)
        Me.Panel_RadioSender.Controls.Add(Me.txt_RadioFilter)
        Me.Panel_RadioSender.Controls.Add(Me.Label25)
        Me.Panel_RadioSender.Controls.Add(Me.cboAudioDevice2)
        Me.Panel_RadioSender.Controls.Add(Me.Label14)
        Me.Panel_RadioSender.Controls.Add(Me.LabCurrentRadioServer)
        Me.Panel_RadioSender.Controls.Add(Me.btn_RadioServerRefresh)
        Me.Panel_RadioSender.Controls.Add(Me.LabRadioCountryCount)
        Me.Panel_RadioSender.Controls.Add(Me.txt_mmFileName3)
        Me.Panel_RadioSender.Controls.Add(Me.Label18)
        Me.Panel_RadioSender.Controls.Add(Me.Label6)
        Me.Panel_RadioSender.Controls.Add(Me.cbo_RadioCountry)
        Me.Panel_RadioSender.Location = New System.Drawing.Point(12, 14)
        Me.Panel_RadioSender.Margin = New System.Windows.Forms.Padding(12, 14, 12, 4)
        Me.Panel_RadioSender.Name = "Panel_RadioSender"
        Me.Panel_RadioSender.Size = New System.Drawing.Size(676, 360)
        Me.Panel_RadioSender.TabIndex = 4
        Me.Panel_RadioSender.Tag = "ColBg_2"
        '
        'tlpRadioInfo
        '
        Me.tlpRadioInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpRadioInfo.BackColor = System.Drawing.Color.White
        Me.tlpRadioInfo.ColumnCount = 2
        Me.tlpRadioInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.tlpRadioInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioHomePage, 1, 2)
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioDescription, 1, 5)
        Me.tlpRadioInfo.Controls.Add(Me.Label23, 0, 5)
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioBitRate, 1, 4)
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioStation, 1, 0)
        Me.tlpRadioInfo.Controls.Add(Me.Label20, 0, 0)
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioTitle, 1, 1)
        Me.tlpRadioInfo.Controls.Add(Me.Label21, 0, 2)
        Me.tlpRadioInfo.Controls.Add(Me.Label22, 0, 4)
        Me.tlpRadioInfo.Controls.Add(Me.Label19, 0, 3)
        Me.tlpRadioInfo.Controls.Add(Me.Label17, 0, 1)
        Me.tlpRadioInfo.Controls.Add(Me.Lab_RadioGenre, 1, 3)
        Me.tlpRadioInfo.Location = New System.Drawing.Point(157, 140)
        Me.tlpRadioInfo.Name = "tlpRadioInfo"
        Me.tlpRadioInfo.RowCount = 6
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpRadioInfo.Size = New System.Drawing.Size(501, 172)
        Me.tlpRadioInfo.TabIndex = 74
        Me.tlpRadioInfo.Tag = "ignore"
        '
        'Lab_RadioHomePage
        '
        Me.Lab_RadioHomePage.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioHomePage.AutoSize = True
        Me.Lab_RadioHomePage.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioHomePage.Location = New System.Drawing.Point(108, 61)
        Me.Lab_RadioHomePage.Name = "Lab_RadioHomePage"
        Me.Lab_RadioHomePage.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioHomePage.TabIndex = 75
        Me.Lab_RadioHomePage.TabStop = True
        Me.Lab_RadioHomePage.Text = "-"
        '
        'Lab_RadioDescription
        '
        Me.Lab_RadioDescription.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioDescription.AutoSize = True
        Me.Lab_RadioDescription.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioDescription.Location = New System.Drawing.Point(108, 147)
        Me.Lab_RadioDescription.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_RadioDescription.Name = "Lab_RadioDescription"
        Me.Lab_RadioDescription.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioDescription.TabIndex = 82
        Me.Lab_RadioDescription.Text = "-"
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 147)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(94, 18)
        Me.Label23.TabIndex = 81
        Me.Label23.Text = "Description:"
        '
        'Lab_RadioBitRate
        '
        Me.Lab_RadioBitRate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioBitRate.AutoSize = True
        Me.Lab_RadioBitRate.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioBitRate.Location = New System.Drawing.Point(108, 117)
        Me.Lab_RadioBitRate.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_RadioBitRate.Name = "Lab_RadioBitRate"
        Me.Lab_RadioBitRate.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioBitRate.TabIndex = 80
        Me.Lab_RadioBitRate.Text = "-"
        '
        'Lab_RadioStation
        '
        Me.Lab_RadioStation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioStation.AutoSize = True
        Me.Lab_RadioStation.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioStation.Location = New System.Drawing.Point(108, 5)
        Me.Lab_RadioStation.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_RadioStation.Name = "Lab_RadioStation"
        Me.Lab_RadioStation.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioStation.TabIndex = 79
        Me.Lab_RadioStation.Text = "-"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(38, 5)
        Me.Label20.Margin = New System.Windows.Forms.Padding(3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 18)
        Me.Label20.TabIndex = 76
        Me.Label20.Text = "Sender:"
        '
        'Lab_RadioTitle
        '
        Me.Lab_RadioTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioTitle.AutoSize = True
        Me.Lab_RadioTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioTitle.Location = New System.Drawing.Point(108, 33)
        Me.Lab_RadioTitle.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_RadioTitle.Name = "Lab_RadioTitle"
        Me.Lab_RadioTitle.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioTitle.TabIndex = 73
        Me.Lab_RadioTitle.Text = "-"
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 61)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 18)
        Me.Label21.TabIndex = 77
        Me.Label21.Text = "Homepage:"
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(42, 117)
        Me.Label22.Margin = New System.Windows.Forms.Padding(3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(60, 18)
        Me.Label22.TabIndex = 78
        Me.Label22.Text = "Bitrate:"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(45, 89)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(57, 18)
        Me.Label19.TabIndex = 75
        Me.Label19.Text = "Genre:"
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(58, 33)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 18)
        Me.Label17.TabIndex = 74
        Me.Label17.Text = "Title:"
        '
        'Lab_RadioGenre
        '
        Me.Lab_RadioGenre.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_RadioGenre.AutoSize = True
        Me.Lab_RadioGenre.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RadioGenre.Location = New System.Drawing.Point(108, 89)
        Me.Lab_RadioGenre.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_RadioGenre.Name = "Lab_RadioGenre"
        Me.Lab_RadioGenre.Size = New System.Drawing.Size(13, 17)
        Me.Lab_RadioGenre.TabIndex = 71
        Me.Lab_RadioGenre.Text = "-"
        '
        'btnRefreshAudioDevice2
        '
        Me.btnRefreshAudioDevice2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshAudioDevice2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnRefreshAudioDevice2.Location = New System.Drawing.Point(624, 320)
        Me.btnRefreshAudioDevice2.Name = "btnRefreshAudioDevice2"
        Me.btnRefreshAudioDevice2.Size = New System.Drawing.Size(34, 29)
        Me.btnRefreshAudioDevice2.TabIndex = 70
        Me.btnRefreshAudioDevice2.Text = "↻"
        Me.btnRefreshAudioDevice2.UseVisualStyleBackColor = True
        '
        'cboAudioDevice2
        '
        Me.cboAudioDevice2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAudioDevice2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAudioDevice2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAudioDevice2.FormattingEnabled = True
        Me.cboAudioDevice2.Location = New System.Drawing.Point(157, 321)
        Me.cboAudioDevice2.Name = "cboAudioDevice2"
        Me.cboAudioDevice2.Size = New System.Drawing.Size(461, 25)
        Me.cboAudioDevice2.TabIndex = 69
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(94, 325)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 19)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Gerät:"
        '
        'LabCurrentRadioServer
        '
        Me.LabCurrentRadioServer.AutoSize = True
        Me.LabCurrentRadioServer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabCurrentRadioServer.Location = New System.Drawing.Point(158, 114)
        Me.LabCurrentRadioServer.Name = "LabCurrentRadioServer"
        Me.LabCurrentRadioServer.Size = New System.Drawing.Size(78, 16)
        Me.LabCurrentRadioServer.TabIndex = 27
        Me.LabCurrentRadioServer.TabStop = True
        Me.LabCurrentRadioServer.Text = "<undefined>"
        '
        'btn_RadioServerRefresh
        '
        Me.btn_RadioServerRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_RadioServerRefresh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RadioServerRefresh.Location = New System.Drawing.Point(590, 21)
        Me.btn_RadioServerRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_RadioServerRefresh.Name = "btn_RadioServerRefresh"
        Me.btn_RadioServerRefresh.Size = New System.Drawing.Size(68, 26)
        Me.btn_RadioServerRefresh.TabIndex = 26
        Me.btn_RadioServerRefresh.Tag = "new"
        Me.btn_RadioServerRefresh.Text = "Refresh"
        Me.btn_RadioServerRefresh.UseVisualStyleBackColor = True
        '
        'LabRadioCountryCount
        '
        Me.LabRadioCountryCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabRadioCountryCount.AutoSize = True
        Me.LabRadioCountryCount.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabRadioCountryCount.Location = New System.Drawing.Point(548, 23)
        Me.LabRadioCountryCount.Name = "LabRadioCountryCount"
        Me.LabRadioCountryCount.Size = New System.Drawing.Size(18, 19)
        Me.LabRadioCountryCount.TabIndex = 20
        Me.LabRadioCountryCount.Text = "0"
        '
        'txt_mmFileName3
        '
        Me.txt_mmFileName3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_mmFileName3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txt_mmFileName3.Location = New System.Drawing.Point(559, 108)
        Me.txt_mmFileName3.Name = "txt_mmFileName3"
        Me.txt_mmFileName3.Size = New System.Drawing.Size(99, 23)
        Me.txt_mmFileName3.TabIndex = 16
        Me.txt_mmFileName3.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(47, 145)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 19)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Sender-Info:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(96, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 19)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Land:"
        '
        'cbo_RadioCountry
        '
        Me.cbo_RadioCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_RadioCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbo_RadioCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbo_RadioCountry.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RadioCountry.FormattingEnabled = True
        Me.cbo_RadioCountry.Location = New System.Drawing.Point(157, 19)
        Me.cbo_RadioCountry.Name = "cbo_RadioCountry"
        Me.cbo_RadioCountry.Size = New System.Drawing.Size(385, 26)
        Me.cbo_RadioCountry.TabIndex = 10
        '
        'Pic_PhotoVideo
        '
        Me.Pic_PhotoVideo.BackColor = System.Drawing.Color.Black
        Me.Pic_PhotoVideo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pic_PhotoVideo.Location = New System.Drawing.Point(533, 1)
        Me.Pic_PhotoVideo.Name = "Pic_PhotoVideo"
        Me.Pic_PhotoVideo.Size = New System.Drawing.Size(100, 100)
        Me.Pic_PhotoVideo.TabIndex = 8
        Me.Pic_PhotoVideo.TabStop = False
        Me.Pic_PhotoVideo.Visible = False
        '
        'Img_MainMultimedia
        '
        Me.Img_MainMultimedia.BackColor = System.Drawing.Color.Transparent
        Me.Img_MainMultimedia.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_MainMultimedia.Location = New System.Drawing.Point(8, 1)
        Me.Img_MainMultimedia.Name = "Img_MainMultimedia"
        Me.Img_MainMultimedia.Size = New System.Drawing.Size(55, 50)
        Me.Img_MainMultimedia.TabIndex = 29
        Me.Img_MainMultimedia.TabStop = False
        '
        'rbMediaMusic
        '
        Me.rbMediaMusic.Activate = False
        Me.rbMediaMusic.BackColor = System.Drawing.Color.Silver
        Me.rbMediaMusic.BackImage = Nothing
        Me.rbMediaMusic.Image = Nothing
        Me.rbMediaMusic.Location = New System.Drawing.Point(640, 1)
        Me.rbMediaMusic.Name = "rbMediaMusic"
        Me.rbMediaMusic.Opacity = 0.25!
        Me.rbMediaMusic.RadioGroup = 0
        Me.rbMediaMusic.Size = New System.Drawing.Size(55, 50)
        Me.rbMediaMusic.TabIndex = 7
        Me.rbMediaMusic.Value = False
        '
        'PanelMacroPathSelectMode
        '
        Me.PanelMacroPathSelectMode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacroPathSelectMode.BackColor = System.Drawing.Color.Silver
        Me.PanelMacroPathSelectMode.Controls.Add(Me.btnMacroPathSelectModeCancel)
        Me.PanelMacroPathSelectMode.Controls.Add(Me.Label28)
        Me.PanelMacroPathSelectMode.Controls.Add(Me.btnMacroPathSelectModeOk)
        Me.PanelMacroPathSelectMode.Location = New System.Drawing.Point(138, 17)
        Me.PanelMacroPathSelectMode.Name = "PanelMacroPathSelectMode"
        Me.PanelMacroPathSelectMode.Size = New System.Drawing.Size(472, 231)
        Me.PanelMacroPathSelectMode.TabIndex = 31
        Me.PanelMacroPathSelectMode.Tag = "ColBg_2"
        Me.PanelMacroPathSelectMode.Visible = False
        '
        'btnMacroPathSelectModeCancel
        '
        Me.btnMacroPathSelectModeCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnMacroPathSelectModeCancel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMacroPathSelectModeCancel.Location = New System.Drawing.Point(152, 100)
        Me.btnMacroPathSelectModeCancel.Name = "btnMacroPathSelectModeCancel"
        Me.btnMacroPathSelectModeCancel.Size = New System.Drawing.Size(131, 29)
        Me.btnMacroPathSelectModeCancel.TabIndex = 12
        Me.btnMacroPathSelectModeCancel.Text = "Abbrechen"
        Me.btnMacroPathSelectModeCancel.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label28.Location = New System.Drawing.Point(17, 66)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(212, 15)
        Me.Label28.TabIndex = 11
        Me.Label28.Text = "Bitte Pfad auswählen und Ok drücken"
        '
        'btnMacroPathSelectModeOk
        '
        Me.btnMacroPathSelectModeOk.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnMacroPathSelectModeOk.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMacroPathSelectModeOk.Location = New System.Drawing.Point(15, 100)
        Me.btnMacroPathSelectModeOk.Name = "btnMacroPathSelectModeOk"
        Me.btnMacroPathSelectModeOk.Size = New System.Drawing.Size(131, 29)
        Me.btnMacroPathSelectModeOk.TabIndex = 0
        Me.btnMacroPathSelectModeOk.Text = "Ok"
        Me.btnMacroPathSelectModeOk.UseVisualStyleBackColor = True
        '
        'rbMediaVideo
        '
        Me.rbMediaVideo.Activate = False
        Me.rbMediaVideo.BackColor = System.Drawing.Color.Silver
        Me.rbMediaVideo.BackImage = Nothing
        Me.rbMediaVideo.Image = Nothing
        Me.rbMediaVideo.Location = New System.Drawing.Point(701, 1)
        Me.rbMediaVideo.Name = "rbMediaVideo"
        Me.rbMediaVideo.Opacity = 0.25!
        Me.rbMediaVideo.RadioGroup = 0
        Me.rbMediaVideo.Size = New System.Drawing.Size(55, 50)
        Me.rbMediaVideo.TabIndex = 32
        Me.rbMediaVideo.Value = False
        '
        'rbMediaPhoto
        '
        Me.rbMediaPhoto.Activate = False
        Me.rbMediaPhoto.BackColor = System.Drawing.Color.Silver
        Me.rbMediaPhoto.BackImage = Nothing
        Me.rbMediaPhoto.Image = Nothing
        Me.rbMediaPhoto.Location = New System.Drawing.Point(762, 1)
        Me.rbMediaPhoto.Name = "rbMediaPhoto"
        Me.rbMediaPhoto.Opacity = 0.25!
        Me.rbMediaPhoto.RadioGroup = 0
        Me.rbMediaPhoto.Size = New System.Drawing.Size(55, 50)
        Me.rbMediaPhoto.TabIndex = 33
        Me.rbMediaPhoto.Value = False
        '
        'rbMediaRadio
        '
        Me.rbMediaRadio.Activate = False
        Me.rbMediaRadio.BackColor = System.Drawing.Color.Silver
        Me.rbMediaRadio.BackImage = Nothing
        Me.rbMediaRadio.Image = Nothing
        Me.rbMediaRadio.Location = New System.Drawing.Point(823, 1)
        Me.rbMediaRadio.Name = "rbMediaRadio"
        Me.rbMediaRadio.Opacity = 0.25!
        Me.rbMediaRadio.RadioGroup = 0
        Me.rbMediaRadio.Size = New System.Drawing.Size(55, 50)
        Me.rbMediaRadio.TabIndex = 34
        Me.rbMediaRadio.Value = False
        '
        'rbMacroSettings
        '
        Me.rbMacroSettings.Activate = False
        Me.rbMacroSettings.BackColor = System.Drawing.Color.Silver
        Me.rbMacroSettings.BackImage = Nothing
        Me.rbMacroSettings.Image = Nothing
        Me.rbMacroSettings.Location = New System.Drawing.Point(884, 1)
        Me.rbMacroSettings.Name = "rbMacroSettings"
        Me.rbMacroSettings.Opacity = 0.25!
        Me.rbMacroSettings.RadioGroup = 0
        Me.rbMacroSettings.Size = New System.Drawing.Size(55, 50)
        Me.rbMacroSettings.TabIndex = 35
        Me.rbMacroSettings.Value = False
        '
        'rbMediaSettings
        '
        Me.rbMediaSettings.Activate = False
        Me.rbMediaSettings.BackColor = System.Drawing.Color.Silver
        Me.rbMediaSettings.BackImage = Nothing
        Me.rbMediaSettings.Image = Nothing
        Me.rbMediaSettings.Location = New System.Drawing.Point(945, 1)
        Me.rbMediaSettings.Name = "rbMediaSettings"
        Me.rbMediaSettings.Opacity = 0.25!
        Me.rbMediaSettings.RadioGroup = 0
        Me.rbMediaSettings.Size = New System.Drawing.Size(55, 50)
        Me.rbMediaSettings.TabIndex = 36
        Me.rbMediaSettings.Value = False
        '
        'PanelRadio
        '
        Me.PanelRadio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelRadio.BackColor = System.Drawing.Color.DarkGray
        Me.PanelRadio.ColumnCount = 2
        Me.PanelRadio.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelRadio.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.PanelRadio.Controls.Add(Me.PlayerCtrlRadio, 0, 1)
        Me.PanelRadio.Controls.Add(Me.Panel_RadioSender, 0, 0)
        Me.PanelRadio.Location = New System.Drawing.Point(1054, 17)
        Me.PanelRadio.Name = "PanelRadio"
        Me.PanelRadio.RowCount = 2
        Me.PanelRadio.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelRadio.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 212.0!))
        Me.PanelRadio.Size = New System.Drawing.Size(700, 590)
        Me.PanelRadio.TabIndex = 37
        Me.PanelRadio.Tag = "ColBg_1"
        '
        'frmMultimedia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.PanelVideo)
        Me.Controls.Add(Me.PanelRadio)
        Me.Controls.Add(Me.PanelPhoto)
        Me.Controls.Add(Me.rbMediaSettings)
        Me.Controls.Add(Me.rbMacroSettings)
        Me.Controls.Add(Me.rbMediaRadio)
        Me.Controls.Add(Me.rbMediaPhoto)
        Me.Controls.Add(Me.rbMediaVideo)
        Me.Controls.Add(Me.PanelMusic)
        Me.Controls.Add(Me.Img_MainMultimedia)
        Me.Controls.Add(Me.rbMediaMusic)
        Me.Controls.Add(Me.PanelTV)
        Me.Controls.Add(Me.Pic_PhotoVideo)
        Me.Controls.Add(Me.PanelMacroPathSelectMode)
        Me.Controls.Add(Me.VolumeTrackBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmMultimedia"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Multimedia"
        Me.PanelTV.ResumeLayout(False)
        Me.PanelTV.PerformLayout()
        Me.PanelMusic.ResumeLayout(False)
        Me.PanelMusicInfo.ResumeLayout(False)
        Me.PanelMusicInfo.PerformLayout()
        CType(Me.Img_CoverMusic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMusicSearch.ResumeLayout(False)
        Me.PanelMusicSearch.PerformLayout()
        Me.PanelMusicID3Editor.ResumeLayout(False)
        Me.PanelVideo.ResumeLayout(False)
        Me.Video_Panel.ResumeLayout(False)
        Me.Video_Panel.PerformLayout()
        CType(Me.Img_CoverVideo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPhoto.ResumeLayout(False)
        Me.Photo_Panel.ResumeLayout(False)
        Me.Photo_Panel.PerformLayout()
        CType(Me.Img_CoverPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_RadioSender.ResumeLayout(False)
        Me.Panel_RadioSender.PerformLayout()
        Me.tlpRadioInfo.ResumeLayout(False)
        Me.tlpRadioInfo.PerformLayout()
        CType(Me.Pic_PhotoVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Img_MainMultimedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMacroPathSelectMode.ResumeLayout(False)
        Me.PanelMacroPathSelectMode.PerformLayout()
        Me.PanelRadio.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
