Partial Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_ObjektlistEditName = New System.Windows.Forms.Button()
        Me.btn_delBackImage = New System.Windows.Forms.Button()
        Me.txt_ObjName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Rotate = New System.Windows.Forms.TextBox()
        Me.btn_setBackImage = New System.Windows.Forms.Button()
        Me.txt_Dummy = New System.Windows.Forms.TextBox()
        Me.btn_AddImage = New System.Windows.Forms.Button()
        Me.chk_FilledFigure = New System.Windows.Forms.CheckBox()
        Me.btn_ToGrid = New System.Windows.Forms.Button()
        Me.btn_ObjectDel = New System.Windows.Forms.Button()
        Me.btn_AddObject = New System.Windows.Forms.Button()
        Me.btn_ObjektlistDown = New System.Windows.Forms.Button()
        Me.btn_ObjektlistUp = New System.Windows.Forms.Button()
        Me.lst_GrafikObject = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Grid = New System.Windows.Forms.TextBox()
        Me.Lab_LineWidth = New System.Windows.Forms.Label()
        Me.txt_LineWidth = New System.Windows.Forms.TextBox()
        Me.chk_ClosedFigure = New System.Windows.Forms.CheckBox()
        Me.Lab_ObjectOff = New System.Windows.Forms.Label()
        Me.Lab_ObjectOn = New System.Windows.Forms.Label()
        Me.chk_Fixed = New System.Windows.Forms.CheckBox()
        Me.Lab_ObjectStd = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbo_BackgroundLayout = New System.Windows.Forms.ComboBox()
        Me.lab_ParentRoom = New System.Windows.Forms.Label()
        Me.cbo_ParentRoom = New System.Windows.Forms.ComboBox()
        Me.btn_rwDalmeRexFenster = New System.Windows.Forms.Button()
        Me.LabSensorFenster = New System.Windows.Forms.Label()
        Me.cbo_FensterSensor = New System.Windows.Forms.ComboBox()
        Me.LabAktorMotor = New System.Windows.Forms.Label()
        Me.cbo_RollAktor = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbo_VentilTyp = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbo_RaumSensor = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbo_RaumAktor = New System.Windows.Forms.ComboBox()
        Me.btn_rwDalmeRexLicht = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cbo_LichtAktor = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txt_NickNamesFenster = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_NickNamesRaum = New System.Windows.Forms.TextBox()
        Me.cbo_RaumGraphName = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbo_RaumLeistung = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_NickNamesLicht = New System.Windows.Forms.TextBox()
        Me.cbo_LichtGraphName = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbo_LichtLeistung = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_ImgWidth = New System.Windows.Forms.TextBox()
        Me.txt_ImgHeight = New System.Windows.Forms.TextBox()
        Me.Lab_ImgHeight = New System.Windows.Forms.Label()
        Me.Lab_ImgWidth = New System.Windows.Forms.Label()
        Me.txt_maxObjectOutSideSpace = New System.Windows.Forms.TextBox()
        Me.chk_DeleteConfirm = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btn_AddText = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_GraphPreviewHours = New System.Windows.Forms.TextBox()
        Me.chk_ShowObjectInfo = New System.Windows.Forms.CheckBox()
        Me.chk_saveLastCmd = New System.Windows.Forms.CheckBox()
        Me.Lab_GraphPreviewHours = New System.Windows.Forms.Label()
        Me.cbo_LightEffect = New System.Windows.Forms.ComboBox()
        Me.chk_Group = New System.Windows.Forms.CheckBox()
        Me.Lab_LightEffect = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TLPanelMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpGrafikList = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_ShowHelp = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabObjectType = New System.Windows.Forms.TabControl()
        Me.Raum = New System.Windows.Forms.TabPage()
        Me.tpl_Raum = New System.Windows.Forms.TableLayoutPanel()
        Me.csOnOff_hatHeizung = New DalmeRex.csOnOff_Button()
        Me.cbo_Speaker = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cbo_Microphone = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lst_RaumChild = New System.Windows.Forms.ListBox()
        Me.Fenster = New System.Windows.Forms.TabPage()
        Me.tpl_Fenster = New System.Windows.Forms.TableLayoutPanel()
        Me.csOnOff_isKontakt = New DalmeRex.csOnOff_Button()
        Me.cbo_MotorMWG = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.csOnOff_HeizLuftCtrl = New DalmeRex.csOnOff_Button()
        Me.csOnOff_isRoll = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollSysWinkelZeit = New DalmeRex.csSlider()
        Me.csUpDown_RollSysFahrZeit = New DalmeRex.csSlider()
        Me.Licht = New System.Windows.Forms.TabPage()
        Me.tpl_Licht = New System.Windows.Forms.TableLayoutPanel()
        Me.csOnOff_isHauptLicht = New DalmeRex.csOnOff_Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cbo_LichtTyp = New System.Windows.Forms.ComboBox()
        Me.Grafik = New System.Windows.Forms.TabPage()
        Me.tpl_Grafik = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_GrafikType = New System.Windows.Forms.Panel()
        Me.Lab_ObjectCount = New System.Windows.Forms.LinkLabel()
        Me.Pic_GrafikTextColor = New System.Windows.Forms.PictureBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.sld_GrafikTextColorAlpha = New DalmeRex.csSlider()
        Me.btn_GrafikTextFont = New System.Windows.Forms.Button()
        Me.Lab_GrafikTextFont = New System.Windows.Forms.Label()
        Me.cbo_GrafikTextFormat = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txt_GrafikTextString = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Lab_ObjektTyp = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cbo_GrafikSensor = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cbo_GrafikAktor = New System.Windows.Forms.ComboBox()
        Me.TabProperties = New System.Windows.Forms.TabControl()
        Me.Objekt = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_ObjectFileName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ObjectTrash = New System.Windows.Forms.PictureBox()
        Me.ObjectStdBox = New System.Windows.Forms.PictureBox()
        Me.ObjectOnBox = New System.Windows.Forms.PictureBox()
        Me.ObjectOffBox = New System.Windows.Forms.PictureBox()
        Me.Allgemein = New System.Windows.Forms.TabPage()
        Me.TLPanel_Algemein = New System.Windows.Forms.TableLayoutPanel()
        Me.chk_ShowControllerError = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Effekte = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.csUpDown_RoomDarkness = New DalmeRex.csSlider()
        Me.csUpDown_ObjBlinkSteps = New DalmeRex.csSlider()
        Me.csUpDown_ObjBlinkSpeed = New DalmeRex.csSlider()
        Me.Fangen = New System.Windows.Forms.TabPage()
        Me.PanelSnapObjects = New System.Windows.Forms.TableLayoutPanel()
        Me.chk_Snap = New System.Windows.Forms.CheckBox()
        Me.btn_Measure = New System.Windows.Forms.Button()
        Me.txt_Snap = New System.Windows.Forms.TextBox()
        Me.Lab_Snap = New System.Windows.Forms.Label()
        Me.chk_SnapLicht = New System.Windows.Forms.CheckBox()
        Me.chk_SnapFenster = New System.Windows.Forms.CheckBox()
        Me.chk_SnapRaum = New System.Windows.Forms.CheckBox()
        Me.chk_SnapGrafikLines = New System.Windows.Forms.CheckBox()
        Me.chk_SnapGrafikImage = New System.Windows.Forms.CheckBox()
        Me.Selection = New System.Windows.Forms.TabPage()
        Me.PanelSelectObjects = New System.Windows.Forms.TableLayoutPanel()
        Me.chk_Selection = New System.Windows.Forms.CheckBox()
        Me.chk_SelectLicht = New System.Windows.Forms.CheckBox()
        Me.chk_SelectFenster = New System.Windows.Forms.CheckBox()
        Me.chk_Public = New System.Windows.Forms.CheckBox()
        Me.chk_SelectRaum = New System.Windows.Forms.CheckBox()
        Me.chk_SelectGrafik = New System.Windows.Forms.CheckBox()
        Me.TLPanelMain.SuspendLayout()
        Me.tlpGrafikList.SuspendLayout()
        CType(Me.btn_ShowHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabObjectType.SuspendLayout()
        Me.Raum.SuspendLayout()
        Me.tpl_Raum.SuspendLayout()
        Me.Fenster.SuspendLayout()
        Me.tpl_Fenster.SuspendLayout()
        Me.Licht.SuspendLayout()
        Me.tpl_Licht.SuspendLayout()
        Me.Grafik.SuspendLayout()
        Me.tpl_Grafik.SuspendLayout()
        Me.Panel_GrafikType.SuspendLayout()
        CType(Me.Pic_GrafikTextColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabProperties.SuspendLayout()
        Me.Objekt.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ObjectTrash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectStdBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectOnBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectOffBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Allgemein.SuspendLayout()
        Me.TLPanel_Algemein.SuspendLayout()
        Me.Effekte.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Fangen.SuspendLayout()
        Me.PanelSnapObjects.SuspendLayout()
        Me.Selection.SuspendLayout()
        Me.PanelSelectObjects.SuspendLayout()
        Me.SuspendLayout()
        'btn_ObjektlistEditName
        Me.btn_ObjektlistEditName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_ObjektlistEditName.Enabled = False
        Me.btn_ObjektlistEditName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ObjektlistEditName.Location = New System.Drawing.Point(296, 178)
        Me.btn_ObjektlistEditName.Margin = New System.Windows.Forms.Padding(0, 2, 1, 2)
        Me.btn_ObjektlistEditName.Name = "btn_ObjektlistEditName"
        Me.btn_ObjektlistEditName.Size = New System.Drawing.Size(30, 24)
        Me.btn_ObjektlistEditName.TabIndex = 72
        Me.btn_ObjektlistEditName.TabStop = False
        Me.btn_ObjektlistEditName.Text = "Ok"
        Me.btn_ObjektlistEditName.UseVisualStyleBackColor = True
        'btn_delBackImage
        Me.btn_delBackImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btn_delBackImage.AutoSize = True
        Me.btn_delBackImage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_delBackImage.Location = New System.Drawing.Point(168, 3)
        Me.btn_delBackImage.Name = "btn_delBackImage"
        Me.btn_delBackImage.Size = New System.Drawing.Size(138, 29)
        Me.btn_delBackImage.TabIndex = 70
        Me.btn_delBackImage.TabStop = False
        Me.btn_delBackImage.Text = "Hintergrund löschen"
        Me.btn_delBackImage.UseVisualStyleBackColor = True
        'txt_ObjName
        Me.txt_ObjName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpGrafikList.SetColumnSpan(Me.txt_ObjName, 4)
        Me.txt_ObjName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ObjName.Location = New System.Drawing.Point(3, 179)
        Me.txt_ObjName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_ObjName.Name = "txt_ObjName"
        Me.txt_ObjName.Size = New System.Drawing.Size(284, 22)
        Me.txt_ObjName.TabIndex = 69
        Me.txt_ObjName.TabStop = False
        Me.txt_ObjName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label2
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 187)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 16)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "Winkel"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txt_Rotate
        Me.txt_Rotate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_Rotate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Rotate.Location = New System.Drawing.Point(250, 184)
        Me.txt_Rotate.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_Rotate.Name = "txt_Rotate"
        Me.txt_Rotate.Size = New System.Drawing.Size(50, 22)
        Me.txt_Rotate.TabIndex = 63
        Me.txt_Rotate.TabStop = False
        Me.txt_Rotate.Text = "1"
        Me.txt_Rotate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'btn_setBackImage
        Me.btn_setBackImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btn_setBackImage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_setBackImage.Location = New System.Drawing.Point(24, 3)
        Me.btn_setBackImage.Name = "btn_setBackImage"
        Me.btn_setBackImage.Size = New System.Drawing.Size(110, 29)
        Me.btn_setBackImage.TabIndex = 61
        Me.btn_setBackImage.TabStop = False
        Me.btn_setBackImage.Text = "Hintergrundbild setzen"
        Me.btn_setBackImage.UseVisualStyleBackColor = True
        'txt_Dummy
        Me.txt_Dummy.AcceptsTab = True
        Me.txt_Dummy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_Dummy.Location = New System.Drawing.Point(90, 591)
        Me.txt_Dummy.Name = "txt_Dummy"
        Me.txt_Dummy.Size = New System.Drawing.Size(125, 20)
        Me.txt_Dummy.TabIndex = 58
        Me.txt_Dummy.TabStop = False
        'btn_AddImage
        Me.btn_AddImage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tlpGrafikList.SetColumnSpan(Me.btn_AddImage, 2)
        Me.btn_AddImage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AddImage.Location = New System.Drawing.Point(245, 206)
        Me.btn_AddImage.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_AddImage.Name = "btn_AddImage"
        Me.btn_AddImage.Size = New System.Drawing.Size(70, 25)
        Me.btn_AddImage.TabIndex = 56
        Me.btn_AddImage.TabStop = False
        Me.btn_AddImage.Text = "Bild"
        Me.btn_AddImage.UseVisualStyleBackColor = True
        'chk_FilledFigure
        Me.chk_FilledFigure.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chk_FilledFigure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_FilledFigure.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_FilledFigure.Location = New System.Drawing.Point(206, 155)
        Me.chk_FilledFigure.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.chk_FilledFigure.Name = "chk_FilledFigure"
        Me.chk_FilledFigure.Size = New System.Drawing.Size(100, 20)
        Me.chk_FilledFigure.TabIndex = 52
        Me.chk_FilledFigure.TabStop = False
        Me.chk_FilledFigure.Tag = "ColBg_2;ColFg_1"
        Me.chk_FilledFigure.Text = "füllen"
        Me.chk_FilledFigure.UseVisualStyleBackColor = True
        'btn_ToGrid
        Me.TableLayoutPanel1.SetColumnSpan(Me.btn_ToGrid, 2)
        Me.btn_ToGrid.Enabled = False
        Me.btn_ToGrid.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ToGrid.Location = New System.Drawing.Point(2, 263)
        Me.btn_ToGrid.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.btn_ToGrid.Name = "btn_ToGrid"
        Me.btn_ToGrid.Size = New System.Drawing.Size(130, 25)
        Me.btn_ToGrid.TabIndex = 51
        Me.btn_ToGrid.TabStop = False
        Me.btn_ToGrid.Text = "ins Raster rücken"
        Me.btn_ToGrid.UseVisualStyleBackColor = True
        'btn_ObjectDel
        Me.btn_ObjectDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ObjectDel.Enabled = False
        Me.btn_ObjectDel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ObjectDel.Location = New System.Drawing.Point(234, 263)
        Me.btn_ObjectDel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.btn_ObjectDel.Name = "btn_ObjectDel"
        Me.btn_ObjectDel.Size = New System.Drawing.Size(80, 25)
        Me.btn_ObjectDel.TabIndex = 50
        Me.btn_ObjectDel.TabStop = False
        Me.btn_ObjectDel.Text = "Löschen"
        Me.btn_ObjectDel.UseVisualStyleBackColor = True
        'btn_AddObject
        Me.btn_AddObject.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_AddObject.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AddObject.Location = New System.Drawing.Point(40, 206)
        Me.btn_AddObject.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_AddObject.Name = "btn_AddObject"
        Me.btn_AddObject.Size = New System.Drawing.Size(70, 25)
        Me.btn_AddObject.TabIndex = 49
        Me.btn_AddObject.TabStop = False
        Me.btn_AddObject.Text = "Objekt"
        Me.btn_AddObject.UseVisualStyleBackColor = True
        'btn_ObjektlistDown
        Me.btn_ObjektlistDown.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_ObjektlistDown.Enabled = False
        Me.btn_ObjektlistDown.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ObjektlistDown.Location = New System.Drawing.Point(296, 123)
        Me.btn_ObjektlistDown.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btn_ObjektlistDown.Name = "btn_ObjektlistDown"
        Me.btn_ObjektlistDown.Size = New System.Drawing.Size(30, 50)
        Me.btn_ObjektlistDown.TabIndex = 48
        Me.btn_ObjektlistDown.TabStop = False
        Me.btn_ObjektlistDown.Tag = "1"
        Me.btn_ObjektlistDown.Text = "↓"
        Me.btn_ObjektlistDown.UseVisualStyleBackColor = True
        'btn_ObjektlistUp
        Me.btn_ObjektlistUp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_ObjektlistUp.Enabled = False
        Me.btn_ObjektlistUp.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ObjektlistUp.Location = New System.Drawing.Point(296, 25)
        Me.btn_ObjektlistUp.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btn_ObjektlistUp.Name = "btn_ObjektlistUp"
        Me.btn_ObjektlistUp.Size = New System.Drawing.Size(30, 50)
        Me.btn_ObjektlistUp.TabIndex = 47
        Me.btn_ObjektlistUp.TabStop = False
        Me.btn_ObjektlistUp.Tag = "-1"
        Me.btn_ObjektlistUp.Text = "↑"
        Me.btn_ObjektlistUp.UseVisualStyleBackColor = True
        'lst_GrafikObject
        Me.lst_GrafikObject.AllowDrop = True
        Me.lst_GrafikObject.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpGrafikList.SetColumnSpan(Me.lst_GrafikObject, 4)
        Me.lst_GrafikObject.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lst_GrafikObject.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_GrafikObject.IntegralHeight = False
        Me.lst_GrafikObject.ItemHeight = 16
        Me.lst_GrafikObject.Location = New System.Drawing.Point(3, 25)
        Me.lst_GrafikObject.Name = "lst_GrafikObject"
        Me.tlpGrafikList.SetRowSpan(Me.lst_GrafikObject, 2)
        Me.lst_GrafikObject.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lst_GrafikObject.Size = New System.Drawing.Size(284, 148)
        Me.lst_GrafikObject.TabIndex = 46
        Me.lst_GrafikObject.TabStop = False
        'Label3
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 16)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Arbeitsraster"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txt_Grid
        Me.txt_Grid.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_Grid.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Grid.Location = New System.Drawing.Point(250, 149)
        Me.txt_Grid.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_Grid.Name = "txt_Grid"
        Me.txt_Grid.Size = New System.Drawing.Size(50, 22)
        Me.txt_Grid.TabIndex = 44
        Me.txt_Grid.TabStop = False
        Me.txt_Grid.Text = "1"
        Me.txt_Grid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Lab_LineWidth
        Me.Lab_LineWidth.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Lab_LineWidth.AutoSize = True
        Me.Lab_LineWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_LineWidth.Location = New System.Drawing.Point(29, 105)
        Me.Lab_LineWidth.Name = "Lab_LineWidth"
        Me.Lab_LineWidth.Size = New System.Drawing.Size(77, 16)
        Me.Lab_LineWidth.TabIndex = 41
        Me.Lab_LineWidth.Text = "Linienbreite:"
        Me.Lab_LineWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'txt_LineWidth
        Me.txt_LineWidth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_LineWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LineWidth.Location = New System.Drawing.Point(115, 103)
        Me.txt_LineWidth.Name = "txt_LineWidth"
        Me.txt_LineWidth.Size = New System.Drawing.Size(50, 22)
        Me.txt_LineWidth.TabIndex = 40
        Me.txt_LineWidth.TabStop = False
        Me.txt_LineWidth.Text = "20"
        Me.txt_LineWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'chk_ClosedFigure
        Me.chk_ClosedFigure.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chk_ClosedFigure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ClosedFigure.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ClosedFigure.Location = New System.Drawing.Point(206, 129)
        Me.chk_ClosedFigure.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.chk_ClosedFigure.Name = "chk_ClosedFigure"
        Me.chk_ClosedFigure.Size = New System.Drawing.Size(100, 20)
        Me.chk_ClosedFigure.TabIndex = 69
        Me.chk_ClosedFigure.TabStop = False
        Me.chk_ClosedFigure.Tag = "ColBg_2;ColFg_1"
        Me.chk_ClosedFigure.Text = "geschlossen"
        Me.chk_ClosedFigure.UseVisualStyleBackColor = True
        'Lab_ObjectOff
        Me.Lab_ObjectOff.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Lab_ObjectOff.AutoSize = True
        Me.Lab_ObjectOff.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjectOff.Location = New System.Drawing.Point(115, 3)
        Me.Lab_ObjectOff.Name = "Lab_ObjectOff"
        Me.Lab_ObjectOff.Size = New System.Drawing.Size(30, 16)
        Me.Lab_ObjectOff.TabIndex = 78
        Me.Lab_ObjectOff.Text = "Aus"
        'Lab_ObjectOn
        Me.Lab_ObjectOn.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Lab_ObjectOn.AutoSize = True
        Me.Lab_ObjectOn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjectOn.Location = New System.Drawing.Point(57, 3)
        Me.Lab_ObjectOn.Name = "Lab_ObjectOn"
        Me.Lab_ObjectOn.Size = New System.Drawing.Size(26, 16)
        Me.Lab_ObjectOn.TabIndex = 77
        Me.Lab_ObjectOn.Text = "Ein"
        'chk_Fixed
        Me.chk_Fixed.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chk_Fixed.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Fixed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Fixed.Location = New System.Drawing.Point(206, 181)
        Me.chk_Fixed.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.chk_Fixed.Name = "chk_Fixed"
        Me.chk_Fixed.Size = New System.Drawing.Size(100, 20)
        Me.chk_Fixed.TabIndex = 78
        Me.chk_Fixed.TabStop = False
        Me.chk_Fixed.Tag = "ColBg_2;ColFg_1"
        Me.chk_Fixed.Text = "fixieren"
        Me.chk_Fixed.UseVisualStyleBackColor = True
        'Lab_ObjectStd
        Me.Lab_ObjectStd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Lab_ObjectStd.AutoSize = True
        Me.Lab_ObjectStd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjectStd.Location = New System.Drawing.Point(162, 3)
        Me.Lab_ObjectStd.Name = "Lab_ObjectStd"
        Me.Lab_ObjectStd.Size = New System.Drawing.Size(59, 16)
        Me.Lab_ObjectStd.TabIndex = 84
        Me.Lab_ObjectStd.Text = "Standard"
        'Label10
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 16)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = "Hintergrund Layout:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'cbo_BackgroundLayout
        Me.TableLayoutPanel2.SetColumnSpan(Me.cbo_BackgroundLayout, 2)
        Me.cbo_BackgroundLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_BackgroundLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_BackgroundLayout.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_BackgroundLayout.FormattingEnabled = True
        Me.cbo_BackgroundLayout.Location = New System.Drawing.Point(3, 58)
        Me.cbo_BackgroundLayout.Name = "cbo_BackgroundLayout"
        Me.cbo_BackgroundLayout.Size = New System.Drawing.Size(310, 24)
        Me.cbo_BackgroundLayout.TabIndex = 89
        'lab_ParentRoom
        Me.lab_ParentRoom.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lab_ParentRoom.AutoSize = True
        Me.lab_ParentRoom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_ParentRoom.Location = New System.Drawing.Point(3, 238)
        Me.lab_ParentRoom.Name = "lab_ParentRoom"
        Me.lab_ParentRoom.Size = New System.Drawing.Size(103, 16)
        Me.lab_ParentRoom.TabIndex = 92
        Me.lab_ParentRoom.Text = "gehört zu Raum:"
        'cbo_ParentRoom
        Me.cbo_ParentRoom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbo_ParentRoom, 2)
        Me.cbo_ParentRoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_ParentRoom.Enabled = False
        Me.cbo_ParentRoom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_ParentRoom.FormattingEnabled = True
        Me.cbo_ParentRoom.Location = New System.Drawing.Point(112, 235)
        Me.cbo_ParentRoom.Name = "cbo_ParentRoom"
        Me.cbo_ParentRoom.Size = New System.Drawing.Size(201, 24)
        Me.cbo_ParentRoom.TabIndex = 93
        'btn_rwDalmeRexFenster
        Me.btn_rwDalmeRexFenster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Fenster.SetColumnSpan(Me.btn_rwDalmeRexFenster, 2)
        Me.btn_rwDalmeRexFenster.Enabled = False
        Me.btn_rwDalmeRexFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_rwDalmeRexFenster.Location = New System.Drawing.Point(3, 387)
        Me.btn_rwDalmeRexFenster.Name = "btn_rwDalmeRexFenster"
        Me.btn_rwDalmeRexFenster.Size = New System.Drawing.Size(311, 24)
        Me.btn_rwDalmeRexFenster.TabIndex = 96
        Me.btn_rwDalmeRexFenster.Text = "Ins Steuergerät übertragen"
        Me.btn_rwDalmeRexFenster.UseVisualStyleBackColor = True
        'LabSensorFenster
        Me.LabSensorFenster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabSensorFenster.AutoSize = True
        Me.tpl_Fenster.SetColumnSpan(Me.LabSensorFenster, 2)
        Me.LabSensorFenster.Enabled = False
        Me.LabSensorFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSensorFenster.Location = New System.Drawing.Point(3, 48)
        Me.LabSensorFenster.Margin = New System.Windows.Forms.Padding(3)
        Me.LabSensorFenster.Name = "LabSensorFenster"
        Me.LabSensorFenster.Size = New System.Drawing.Size(96, 15)
        Me.LabSensorFenster.TabIndex = 14
        Me.LabSensorFenster.Text = "Sensor Fenster"
        'cbo_FensterSensor
        Me.cbo_FensterSensor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Fenster.SetColumnSpan(Me.cbo_FensterSensor, 2)
        Me.cbo_FensterSensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_FensterSensor.Enabled = False
        Me.cbo_FensterSensor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_FensterSensor.FormattingEnabled = True
        Me.cbo_FensterSensor.Location = New System.Drawing.Point(3, 69)
        Me.cbo_FensterSensor.Name = "cbo_FensterSensor"
        Me.cbo_FensterSensor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_FensterSensor.Sorted = True
        Me.cbo_FensterSensor.TabIndex = 13
        'LabAktorMotor
        Me.LabAktorMotor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabAktorMotor.AutoSize = True
        Me.tpl_Fenster.SetColumnSpan(Me.LabAktorMotor, 2)
        Me.LabAktorMotor.Enabled = False
        Me.LabAktorMotor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabAktorMotor.Location = New System.Drawing.Point(3, 189)
        Me.LabAktorMotor.Margin = New System.Windows.Forms.Padding(3)
        Me.LabAktorMotor.Name = "LabAktorMotor"
        Me.LabAktorMotor.Size = New System.Drawing.Size(75, 15)
        Me.LabAktorMotor.TabIndex = 14
        Me.LabAktorMotor.Text = "Aktor Motor"
        'cbo_RollAktor
        Me.cbo_RollAktor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Fenster.SetColumnSpan(Me.cbo_RollAktor, 2)
        Me.cbo_RollAktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RollAktor.Enabled = False
        Me.cbo_RollAktor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RollAktor.FormattingEnabled = True
        Me.cbo_RollAktor.Location = New System.Drawing.Point(3, 210)
        Me.cbo_RollAktor.Name = "cbo_RollAktor"
        Me.cbo_RollAktor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_RollAktor.Sorted = True
        Me.cbo_RollAktor.TabIndex = 13
        'Label28
        Me.Label28.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(161, 48)
        Me.Label28.Margin = New System.Windows.Forms.Padding(3)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(63, 15)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "Ventil Typ"
        'cbo_VentilTyp
        Me.cbo_VentilTyp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_VentilTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_VentilTyp.Enabled = False
        Me.cbo_VentilTyp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_VentilTyp.FormattingEnabled = True
        Me.cbo_VentilTyp.Location = New System.Drawing.Point(161, 69)
        Me.cbo_VentilTyp.Name = "cbo_VentilTyp"
        Me.cbo_VentilTyp.Size = New System.Drawing.Size(153, 24)
        Me.cbo_VentilTyp.Sorted = True
        Me.cbo_VentilTyp.TabIndex = 17
        'Label14
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.tpl_Raum.SetColumnSpan(Me.Label14, 2)
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(3, 99)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 15)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Sensor Temperatur"
        'cbo_RaumSensor
        Me.tpl_Raum.SetColumnSpan(Me.cbo_RaumSensor, 2)
        Me.cbo_RaumSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_RaumSensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RaumSensor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RaumSensor.FormattingEnabled = True
        Me.cbo_RaumSensor.Location = New System.Drawing.Point(3, 120)
        Me.cbo_RaumSensor.Name = "cbo_RaumSensor"
        Me.cbo_RaumSensor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_RaumSensor.Sorted = True
        Me.cbo_RaumSensor.TabIndex = 15
        'Label21
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(3, 48)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(74, 15)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Aktor Ventil"
        'cbo_RaumAktor
        Me.cbo_RaumAktor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_RaumAktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RaumAktor.Enabled = False
        Me.cbo_RaumAktor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RaumAktor.FormattingEnabled = True
        Me.cbo_RaumAktor.Location = New System.Drawing.Point(3, 69)
        Me.cbo_RaumAktor.Name = "cbo_RaumAktor"
        Me.cbo_RaumAktor.Size = New System.Drawing.Size(152, 24)
        Me.cbo_RaumAktor.Sorted = True
        Me.cbo_RaumAktor.TabIndex = 13
        'btn_rwDalmeRexLicht
        Me.btn_rwDalmeRexLicht.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Licht.SetColumnSpan(Me.btn_rwDalmeRexLicht, 2)
        Me.btn_rwDalmeRexLicht.Enabled = False
        Me.btn_rwDalmeRexLicht.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_rwDalmeRexLicht.Location = New System.Drawing.Point(3, 105)
        Me.btn_rwDalmeRexLicht.Name = "btn_rwDalmeRexLicht"
        Me.btn_rwDalmeRexLicht.Size = New System.Drawing.Size(311, 24)
        Me.btn_rwDalmeRexLicht.TabIndex = 106
        Me.btn_rwDalmeRexLicht.Text = "Ins Steuergerät übertragen"
        Me.btn_rwDalmeRexLicht.UseVisualStyleBackColor = True
        'Label18
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.tpl_Licht.SetColumnSpan(Me.Label18, 2)
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 3)
        Me.Label18.Margin = New System.Windows.Forms.Padding(3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 15)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Aktor Licht"
        'cbo_LichtAktor
        Me.cbo_LichtAktor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Licht.SetColumnSpan(Me.cbo_LichtAktor, 2)
        Me.cbo_LichtAktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_LichtAktor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_LichtAktor.FormattingEnabled = True
        Me.cbo_LichtAktor.Location = New System.Drawing.Point(3, 24)
        Me.cbo_LichtAktor.Name = "cbo_LichtAktor"
        Me.cbo_LichtAktor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_LichtAktor.Sorted = True
        Me.cbo_LichtAktor.TabIndex = 13
        'Label22
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.tpl_Fenster.SetColumnSpan(Me.Label22, 2)
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 417)
        Me.Label22.Margin = New System.Windows.Forms.Padding(3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(76, 15)
        Me.Label22.TabIndex = 118
        Me.Label22.Text = "Nicknamen:"
        'txt_NickNamesFenster
        Me.tpl_Fenster.SetColumnSpan(Me.txt_NickNamesFenster, 2)
        Me.txt_NickNamesFenster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_NickNamesFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NickNamesFenster.Location = New System.Drawing.Point(3, 438)
        Me.txt_NickNamesFenster.Multiline = True
        Me.txt_NickNamesFenster.Name = "txt_NickNamesFenster"
        Me.txt_NickNamesFenster.Size = New System.Drawing.Size(311, 78)
        Me.txt_NickNamesFenster.TabIndex = 117
        'Label17
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(3, 354)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(76, 15)
        Me.Label17.TabIndex = 116
        Me.Label17.Text = "Nicknamen:"
        'txt_NickNamesRaum
        Me.txt_NickNamesRaum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_NickNamesRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NickNamesRaum.Location = New System.Drawing.Point(3, 375)
        Me.txt_NickNamesRaum.Multiline = True
        Me.txt_NickNamesRaum.Name = "txt_NickNamesRaum"
        Me.txt_NickNamesRaum.Size = New System.Drawing.Size(152, 141)
        Me.txt_NickNamesRaum.TabIndex = 115
        'cbo_RaumGraphName
        Me.cbo_RaumGraphName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Raum.SetColumnSpan(Me.cbo_RaumGraphName, 2)
        Me.cbo_RaumGraphName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RaumGraphName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RaumGraphName.FormattingEnabled = True
        Me.cbo_RaumGraphName.Location = New System.Drawing.Point(3, 273)
        Me.cbo_RaumGraphName.Name = "cbo_RaumGraphName"
        Me.cbo_RaumGraphName.Size = New System.Drawing.Size(311, 24)
        Me.cbo_RaumGraphName.Sorted = True
        Me.cbo_RaumGraphName.TabIndex = 113
        'Label15
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.tpl_Raum.SetColumnSpan(Me.Label15, 2)
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(3, 252)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(42, 15)
        Me.Label15.TabIndex = 114
        Me.Label15.Text = "Graph"
        'cbo_RaumLeistung
        Me.cbo_RaumLeistung.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Raum.SetColumnSpan(Me.cbo_RaumLeistung, 2)
        Me.cbo_RaumLeistung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RaumLeistung.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RaumLeistung.FormattingEnabled = True
        Me.cbo_RaumLeistung.Location = New System.Drawing.Point(3, 324)
        Me.cbo_RaumLeistung.Name = "cbo_RaumLeistung"
        Me.cbo_RaumLeistung.Size = New System.Drawing.Size(311, 24)
        Me.cbo_RaumLeistung.Sorted = True
        Me.cbo_RaumLeistung.TabIndex = 100
        'Label6
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.tpl_Raum.SetColumnSpan(Me.Label6, 2)
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 303)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 15)
        Me.Label6.TabIndex = 101
        Me.Label6.Text = "Sensor Leistung"
        'Label9
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.tpl_Licht.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 282)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 15)
        Me.Label9.TabIndex = 114
        Me.Label9.Text = "Nicknamen:"
        'txt_NickNamesLicht
        Me.tpl_Licht.SetColumnSpan(Me.txt_NickNamesLicht, 2)
        Me.txt_NickNamesLicht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_NickNamesLicht.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NickNamesLicht.Location = New System.Drawing.Point(3, 303)
        Me.txt_NickNamesLicht.Multiline = True
        Me.txt_NickNamesLicht.Name = "txt_NickNamesLicht"
        Me.txt_NickNamesLicht.Size = New System.Drawing.Size(311, 213)
        Me.txt_NickNamesLicht.TabIndex = 113
        'cbo_LichtGraphName
        Me.cbo_LichtGraphName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Licht.SetColumnSpan(Me.cbo_LichtGraphName, 2)
        Me.cbo_LichtGraphName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_LichtGraphName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_LichtGraphName.FormattingEnabled = True
        Me.cbo_LichtGraphName.Location = New System.Drawing.Point(3, 252)
        Me.cbo_LichtGraphName.Name = "cbo_LichtGraphName"
        Me.cbo_LichtGraphName.Size = New System.Drawing.Size(311, 24)
        Me.cbo_LichtGraphName.Sorted = True
        Me.cbo_LichtGraphName.TabIndex = 111
        'Label13
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.tpl_Licht.SetColumnSpan(Me.Label13, 2)
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(3, 231)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(42, 15)
        Me.Label13.TabIndex = 112
        Me.Label13.Text = "Graph"
        'cbo_LichtLeistung
        Me.cbo_LichtLeistung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Licht.SetColumnSpan(Me.cbo_LichtLeistung, 2)
        Me.cbo_LichtLeistung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_LichtLeistung.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_LichtLeistung.FormattingEnabled = True
        Me.cbo_LichtLeistung.Location = New System.Drawing.Point(3, 201)
        Me.cbo_LichtLeistung.Name = "cbo_LichtLeistung"
        Me.cbo_LichtLeistung.Size = New System.Drawing.Size(311, 24)
        Me.cbo_LichtLeistung.Sorted = True
        Me.cbo_LichtLeistung.TabIndex = 108
        'Label8
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.tpl_Licht.SetColumnSpan(Me.Label8, 2)
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 180)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 15)
        Me.Label8.TabIndex = 109
        Me.Label8.Text = "Sensor Leistung"
        'Label12
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.tpl_Grafik.SetColumnSpan(Me.Label12, 2)
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(60, 7)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(197, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Grafik - Objekt, ohne Funktion"
        'Label20
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label20, 2)
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(3, 157)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 16)
        Me.Label20.TabIndex = 107
        Me.Label20.Text = "Blinkschritte"
        'Label19
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label19, 2)
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(3, 89)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(128, 16)
        Me.Label19.TabIndex = 106
        Me.Label19.Text = "Blinkgeschwindigkeit"
        'txt_ImgWidth
        Me.txt_ImgWidth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_ImgWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ImgWidth.Location = New System.Drawing.Point(115, 129)
        Me.txt_ImgWidth.Name = "txt_ImgWidth"
        Me.txt_ImgWidth.Size = New System.Drawing.Size(50, 22)
        Me.txt_ImgWidth.TabIndex = 94
        Me.txt_ImgWidth.TabStop = False
        Me.txt_ImgWidth.Tag = "w"
        Me.txt_ImgWidth.Text = "20"
        Me.txt_ImgWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'txt_ImgHeight
        Me.txt_ImgHeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_ImgHeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ImgHeight.Location = New System.Drawing.Point(115, 155)
        Me.txt_ImgHeight.Name = "txt_ImgHeight"
        Me.txt_ImgHeight.Size = New System.Drawing.Size(50, 22)
        Me.txt_ImgHeight.TabIndex = 95
        Me.txt_ImgHeight.TabStop = False
        Me.txt_ImgHeight.Tag = "h"
        Me.txt_ImgHeight.Text = "20"
        Me.txt_ImgHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Lab_ImgHeight
        Me.Lab_ImgHeight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Lab_ImgHeight.AutoSize = True
        Me.Lab_ImgHeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ImgHeight.Location = New System.Drawing.Point(65, 157)
        Me.Lab_ImgHeight.Name = "Lab_ImgHeight"
        Me.Lab_ImgHeight.Size = New System.Drawing.Size(41, 16)
        Me.Lab_ImgHeight.TabIndex = 97
        Me.Lab_ImgHeight.Text = "Höhe:"
        Me.Lab_ImgHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Lab_ImgWidth
        Me.Lab_ImgWidth.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Lab_ImgWidth.AutoSize = True
        Me.Lab_ImgWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ImgWidth.Location = New System.Drawing.Point(61, 131)
        Me.Lab_ImgWidth.Name = "Lab_ImgWidth"
        Me.Lab_ImgWidth.Size = New System.Drawing.Size(45, 16)
        Me.Lab_ImgWidth.TabIndex = 96
        Me.Lab_ImgWidth.Text = "Breite:"
        Me.Lab_ImgWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'txt_maxObjectOutSideSpace
        Me.txt_maxObjectOutSideSpace.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_maxObjectOutSideSpace.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_maxObjectOutSideSpace.Location = New System.Drawing.Point(250, 219)
        Me.txt_maxObjectOutSideSpace.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_maxObjectOutSideSpace.Name = "txt_maxObjectOutSideSpace"
        Me.txt_maxObjectOutSideSpace.Size = New System.Drawing.Size(50, 22)
        Me.txt_maxObjectOutSideSpace.TabIndex = 91
        Me.txt_maxObjectOutSideSpace.TabStop = False
        Me.txt_maxObjectOutSideSpace.Text = "10"
        Me.txt_maxObjectOutSideSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'chk_DeleteConfirm
        Me.chk_DeleteConfirm.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_DeleteConfirm.AutoSize = True
        Me.chk_DeleteConfirm.Checked = True
        Me.chk_DeleteConfirm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TLPanel_Algemein.SetColumnSpan(Me.chk_DeleteConfirm, 2)
        Me.chk_DeleteConfirm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_DeleteConfirm.Location = New System.Drawing.Point(6, 45)
        Me.chk_DeleteConfirm.Name = "chk_DeleteConfirm"
        Me.chk_DeleteConfirm.Size = New System.Drawing.Size(139, 20)
        Me.chk_DeleteConfirm.TabIndex = 90
        Me.chk_DeleteConfirm.TabStop = False
        Me.chk_DeleteConfirm.Tag = "ColBg_2;ColFg_1"
        Me.chk_DeleteConfirm.Text = "Löschen bestätigen"
        Me.chk_DeleteConfirm.UseVisualStyleBackColor = True
        'Label11
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(339, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 15)
        Me.Label11.TabIndex = 118
        Me.Label11.Text = "Objekt Typ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'btn_AddText
        Me.btn_AddText.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_AddText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AddText.Location = New System.Drawing.Point(141, 206)
        Me.btn_AddText.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_AddText.Name = "btn_AddText"
        Me.btn_AddText.Size = New System.Drawing.Size(70, 25)
        Me.btn_AddText.TabIndex = 73
        Me.btn_AddText.TabStop = False
        Me.btn_AddText.Text = "Text"
        Me.btn_AddText.UseVisualStyleBackColor = True
        'Label4
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 225)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 16)
        Me.Label4.TabIndex = 109
        Me.Label4.Text = "Resthelligkeit Raum"
        'txt_GraphPreviewHours
        Me.txt_GraphPreviewHours.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_GraphPreviewHours.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GraphPreviewHours.Location = New System.Drawing.Point(250, 256)
        Me.txt_GraphPreviewHours.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_GraphPreviewHours.Name = "txt_GraphPreviewHours"
        Me.txt_GraphPreviewHours.Size = New System.Drawing.Size(50, 22)
        Me.txt_GraphPreviewHours.TabIndex = 98
        Me.txt_GraphPreviewHours.TabStop = False
        Me.txt_GraphPreviewHours.Text = "24"
        Me.txt_GraphPreviewHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'chk_ShowObjectInfo
        Me.chk_ShowObjectInfo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_ShowObjectInfo.AutoSize = True
        Me.TLPanel_Algemein.SetColumnSpan(Me.chk_ShowObjectInfo, 2)
        Me.chk_ShowObjectInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ShowObjectInfo.Location = New System.Drawing.Point(6, 80)
        Me.chk_ShowObjectInfo.Name = "chk_ShowObjectInfo"
        Me.chk_ShowObjectInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk_ShowObjectInfo.Size = New System.Drawing.Size(144, 20)
        Me.chk_ShowObjectInfo.TabIndex = 97
        Me.chk_ShowObjectInfo.TabStop = False
        Me.chk_ShowObjectInfo.Tag = "ColBg_2;ColFg_1"
        Me.chk_ShowObjectInfo.Text = "Objekt-Info anzeigen"
        Me.chk_ShowObjectInfo.UseVisualStyleBackColor = True
        'chk_saveLastCmd
        Me.chk_saveLastCmd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_saveLastCmd.AutoSize = True
        Me.chk_saveLastCmd.Checked = True
        Me.chk_saveLastCmd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TLPanel_Algemein.SetColumnSpan(Me.chk_saveLastCmd, 2)
        Me.chk_saveLastCmd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_saveLastCmd.Location = New System.Drawing.Point(6, 10)
        Me.chk_saveLastCmd.Name = "chk_saveLastCmd"
        Me.chk_saveLastCmd.Size = New System.Drawing.Size(152, 20)
        Me.chk_saveLastCmd.TabIndex = 95
        Me.chk_saveLastCmd.TabStop = False
        Me.chk_saveLastCmd.Tag = "ColBg_2;ColFg_1"
        Me.chk_saveLastCmd.Text = "letzten Befehl merken"
        Me.chk_saveLastCmd.UseVisualStyleBackColor = True
        'Lab_GraphPreviewHours
        Me.Lab_GraphPreviewHours.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_GraphPreviewHours.AutoSize = True
        Me.Lab_GraphPreviewHours.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_GraphPreviewHours.Location = New System.Drawing.Point(6, 259)
        Me.Lab_GraphPreviewHours.Name = "Lab_GraphPreviewHours"
        Me.Lab_GraphPreviewHours.Size = New System.Drawing.Size(132, 16)
        Me.Lab_GraphPreviewHours.TabIndex = 99
        Me.Lab_GraphPreviewHours.Text = "Vorschau Graph (Std)"
        Me.Lab_GraphPreviewHours.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'cbo_LightEffect
        Me.cbo_LightEffect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbo_LightEffect, 2)
        Me.cbo_LightEffect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_LightEffect.Enabled = False
        Me.cbo_LightEffect.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_LightEffect.FormattingEnabled = True
        Me.cbo_LightEffect.Location = New System.Drawing.Point(112, 207)
        Me.cbo_LightEffect.Name = "cbo_LightEffect"
        Me.cbo_LightEffect.Size = New System.Drawing.Size(201, 24)
        Me.cbo_LightEffect.TabIndex = 99
        'chk_Group
        Me.chk_Group.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chk_Group.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Group.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Group.Location = New System.Drawing.Point(206, 103)
        Me.chk_Group.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.chk_Group.Name = "chk_Group"
        Me.chk_Group.Size = New System.Drawing.Size(100, 20)
        Me.chk_Group.TabIndex = 98
        Me.chk_Group.TabStop = False
        Me.chk_Group.Tag = "ColBg_2;ColFg_1"
        Me.chk_Group.Text = "gruppieren"
        Me.chk_Group.UseVisualStyleBackColor = True
        'Lab_LightEffect
        Me.Lab_LightEffect.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Lab_LightEffect.AutoSize = True
        Me.Lab_LightEffect.Enabled = False
        Me.Lab_LightEffect.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_LightEffect.Location = New System.Drawing.Point(36, 210)
        Me.Lab_LightEffect.Name = "Lab_LightEffect"
        Me.Lab_LightEffect.Size = New System.Drawing.Size(70, 16)
        Me.Lab_LightEffect.TabIndex = 100
        Me.Lab_LightEffect.Text = "Lichteffekt:"
        Me.Lab_LightEffect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label16
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(3, 238)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 15)
        Me.Label16.TabIndex = 118
        Me.Label16.Text = "Eigenschaften"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLPanelMain
        Me.TLPanelMain.BackColor = System.Drawing.Color.Silver
        Me.TLPanelMain.ColumnCount = 2
        Me.TLPanelMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLPanelMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLPanelMain.Controls.Add(Me.tlpGrafikList, 0, 0)
        Me.TLPanelMain.Controls.Add(Me.Label11, 1, 0)
        Me.TLPanelMain.Controls.Add(Me.TabObjectType, 1, 1)
        Me.TLPanelMain.Controls.Add(Me.Label16, 0, 2)
        Me.TLPanelMain.Controls.Add(Me.TabProperties, 0, 3)
        Me.TLPanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLPanelMain.Location = New System.Drawing.Point(0, 0)
        Me.TLPanelMain.Name = "TLPanelMain"
        Me.TLPanelMain.RowCount = 4
        Me.TLPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TLPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TLPanelMain.Size = New System.Drawing.Size(673, 586)
        Me.TLPanelMain.TabIndex = 129
        Me.TLPanelMain.Tag = "ColBg_1"
        'tlpGrafikList
        Me.tlpGrafikList.BackColor = System.Drawing.Color.Silver
        Me.tlpGrafikList.ColumnCount = 5
        Me.tlpGrafikList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpGrafikList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.0!))
        Me.tlpGrafikList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.0!))
        Me.tlpGrafikList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.0!))
        Me.tlpGrafikList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpGrafikList.Controls.Add(Me.Lab_ObjectCount, 0, 0)
        Me.tlpGrafikList.Controls.Add(Me.btn_AddImage, 3, 4)
        Me.tlpGrafikList.Controls.Add(Me.btn_AddText, 2, 4)
        Me.tlpGrafikList.Controls.Add(Me.btn_ShowHelp, 4, 0)
        Me.tlpGrafikList.Controls.Add(Me.btn_AddObject, 1, 4)
        Me.tlpGrafikList.Controls.Add(Me.btn_ObjektlistEditName, 4, 3)
        Me.tlpGrafikList.Controls.Add(Me.lst_GrafikObject, 0, 1)
        Me.tlpGrafikList.Controls.Add(Me.btn_ObjektlistUp, 4, 1)
        Me.tlpGrafikList.Controls.Add(Me.btn_ObjektlistDown, 4, 2)
        Me.tlpGrafikList.Controls.Add(Me.txt_ObjName, 0, 3)
        Me.tlpGrafikList.Controls.Add(Me.Label7, 0, 4)
        Me.tlpGrafikList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpGrafikList.Location = New System.Drawing.Point(3, 3)
        Me.tlpGrafikList.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.tlpGrafikList.Name = "tlpGrafikList"
        Me.tlpGrafikList.RowCount = 5
        Me.TLPanelMain.SetRowSpan(Me.tlpGrafikList, 2)
        Me.tlpGrafikList.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpGrafikList.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpGrafikList.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpGrafikList.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpGrafikList.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpGrafikList.Size = New System.Drawing.Size(333, 233)
        Me.tlpGrafikList.TabIndex = 74
        Me.tlpGrafikList.Tag = "ColBg_2"
        'btn_ShowHelp
        Me.btn_ShowHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_ShowHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_ShowHelp.Location = New System.Drawing.Point(301, 1)
        Me.btn_ShowHelp.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.btn_ShowHelp.Name = "btn_ShowHelp"
        Me.btn_ShowHelp.Size = New System.Drawing.Size(20, 20)
        Me.btn_ShowHelp.TabIndex = 127
        Me.btn_ShowHelp.TabStop = False
        'Label7
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(5, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 16)
        Me.Label7.TabIndex = 128
        Me.Label7.Text = "+"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'TabObjectType
        Me.TabObjectType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabObjectType.Controls.Add(Me.Raum)
        Me.TabObjectType.Controls.Add(Me.Fenster)
        Me.TabObjectType.Controls.Add(Me.Licht)
        Me.TabObjectType.Controls.Add(Me.Grafik)
        Me.TabObjectType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabObjectType.HotTrack = True
        Me.TabObjectType.ItemSize = New System.Drawing.Size(48, 22)
        Me.TabObjectType.Location = New System.Drawing.Point(339, 28)
        Me.TabObjectType.Name = "TabObjectType"
        Me.TLPanelMain.SetRowSpan(Me.TabObjectType, 3)
        Me.TabObjectType.SelectedIndex = 0
        Me.TabObjectType.Size = New System.Drawing.Size(331, 555)
        Me.TabObjectType.TabIndex = 130
        Me.TabObjectType.Tag = "ColBg_2"
        'Raum
        Me.Raum.BackColor = System.Drawing.Color.Silver
        Me.Raum.Controls.Add(Me.tpl_Raum)
        Me.Raum.Location = New System.Drawing.Point(4, 26)
        Me.Raum.Name = "Raum"
        Me.Raum.Padding = New System.Windows.Forms.Padding(3)
        Me.Raum.Size = New System.Drawing.Size(323, 525)
        Me.Raum.TabIndex = 0
        Me.Raum.Tag = "ColBg_2"
        Me.Raum.Text = "Raum"
        'tpl_Raum
        Me.tpl_Raum.ColumnCount = 2
        Me.tpl_Raum.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Raum.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Raum.Controls.Add(Me.csOnOff_hatHeizung, 0, 0)
        Me.tpl_Raum.Controls.Add(Me.Label21, 0, 1)
        Me.tpl_Raum.Controls.Add(Me.cbo_Speaker, 0, 8)
        Me.tpl_Raum.Controls.Add(Me.Label30, 0, 7)
        Me.tpl_Raum.Controls.Add(Me.txt_NickNamesRaum, 0, 14)
        Me.tpl_Raum.Controls.Add(Me.Label17, 0, 13)
        Me.tpl_Raum.Controls.Add(Me.cbo_RaumAktor, 0, 2)
        Me.tpl_Raum.Controls.Add(Me.Label28, 1, 1)
        Me.tpl_Raum.Controls.Add(Me.cbo_RaumGraphName, 0, 10)
        Me.tpl_Raum.Controls.Add(Me.cbo_RaumLeistung, 0, 12)
        Me.tpl_Raum.Controls.Add(Me.cbo_Microphone, 0, 6)
        Me.tpl_Raum.Controls.Add(Me.Label6, 0, 11)
        Me.tpl_Raum.Controls.Add(Me.Label15, 0, 9)
        Me.tpl_Raum.Controls.Add(Me.Label29, 0, 5)
        Me.tpl_Raum.Controls.Add(Me.cbo_VentilTyp, 1, 2)
        Me.tpl_Raum.Controls.Add(Me.Label14, 0, 3)
        Me.tpl_Raum.Controls.Add(Me.cbo_RaumSensor, 0, 4)
        Me.tpl_Raum.Controls.Add(Me.Label27, 1, 13)
        Me.tpl_Raum.Controls.Add(Me.lst_RaumChild, 1, 14)
        Me.tpl_Raum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpl_Raum.Location = New System.Drawing.Point(3, 3)
        Me.tpl_Raum.Margin = New System.Windows.Forms.Padding(0)
        Me.tpl_Raum.Name = "tpl_Raum"
        Me.tpl_Raum.RowCount = 15
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Raum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Raum.Size = New System.Drawing.Size(317, 519)
        Me.tpl_Raum.TabIndex = 125
        Me.tpl_Raum.Tag = "ColBg_2"
        'csOnOff_hatHeizung
        Me.csOnOff_hatHeizung.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_hatHeizung.Border = 3
        Me.tpl_Raum.SetColumnSpan(Me.csOnOff_hatHeizung, 2)
        Me.csOnOff_hatHeizung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csOnOff_hatHeizung.Image = Nothing
        Me.csOnOff_hatHeizung.Location = New System.Drawing.Point(3, 3)
        Me.csOnOff_hatHeizung.Name = "csOnOff_hatHeizung"
        Me.csOnOff_hatHeizung.Size = New System.Drawing.Size(311, 39)
        Me.csOnOff_hatHeizung.TabIndex = 99
        Me.csOnOff_hatHeizung.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_hatHeizung.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_hatHeizung.TextLabel = "hat Heizung"
        Me.csOnOff_hatHeizung.TriStateMode = False
        Me.csOnOff_hatHeizung.TriVal = 0
        Me.csOnOff_hatHeizung.Value = False
        'cbo_Speaker
        Me.tpl_Raum.SetColumnSpan(Me.cbo_Speaker, 2)
        Me.cbo_Speaker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_Speaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Speaker.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Speaker.FormattingEnabled = True
        Me.cbo_Speaker.Location = New System.Drawing.Point(3, 222)
        Me.cbo_Speaker.Name = "cbo_Speaker"
        Me.cbo_Speaker.Size = New System.Drawing.Size(311, 24)
        Me.cbo_Speaker.Sorted = True
        Me.cbo_Speaker.TabIndex = 122
        'Label30
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label30.AutoSize = True
        Me.tpl_Raum.SetColumnSpan(Me.Label30, 2)
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 201)
        Me.Label30.Margin = New System.Windows.Forms.Padding(3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(82, 15)
        Me.Label30.TabIndex = 123
        Me.Label30.Text = "Lautsprecher"
        'cbo_Microphone
        Me.tpl_Raum.SetColumnSpan(Me.cbo_Microphone, 2)
        Me.cbo_Microphone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_Microphone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Microphone.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Microphone.FormattingEnabled = True
        Me.cbo_Microphone.Location = New System.Drawing.Point(3, 171)
        Me.cbo_Microphone.Name = "cbo_Microphone"
        Me.cbo_Microphone.Size = New System.Drawing.Size(311, 24)
        Me.cbo_Microphone.Sorted = True
        Me.cbo_Microphone.TabIndex = 120
        'Label29
        Me.Label29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.tpl_Raum.SetColumnSpan(Me.Label29, 2)
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(3, 150)
        Me.Label29.Margin = New System.Windows.Forms.Padding(3)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(67, 15)
        Me.Label29.TabIndex = 121
        Me.Label29.Text = "Microphon"
        'Label27
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(161, 354)
        Me.Label27.Margin = New System.Windows.Forms.Padding(3)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(123, 15)
        Me.Label27.TabIndex = 118
        Me.Label27.Text = "Zugehörige Objekte:"
        'lst_RaumChild
        Me.lst_RaumChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_RaumChild.FormattingEnabled = True
        Me.lst_RaumChild.IntegralHeight = False
        Me.lst_RaumChild.ItemHeight = 16
        Me.lst_RaumChild.Location = New System.Drawing.Point(161, 375)
        Me.lst_RaumChild.Name = "lst_RaumChild"
        Me.lst_RaumChild.Size = New System.Drawing.Size(153, 141)
        Me.lst_RaumChild.TabIndex = 119
        'Fenster
        Me.Fenster.BackColor = System.Drawing.Color.Silver
        Me.Fenster.Controls.Add(Me.tpl_Fenster)
        Me.Fenster.Location = New System.Drawing.Point(4, 26)
        Me.Fenster.Name = "Fenster"
        Me.Fenster.Padding = New System.Windows.Forms.Padding(3)
        Me.Fenster.Size = New System.Drawing.Size(323, 525)
        Me.Fenster.TabIndex = 1
        Me.Fenster.Tag = "ColBg_2"
        Me.Fenster.Text = "Fenster"
        'tpl_Fenster
        Me.tpl_Fenster.ColumnCount = 2
        Me.tpl_Fenster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Fenster.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Fenster.Controls.Add(Me.csOnOff_isKontakt, 0, 0)
        Me.tpl_Fenster.Controls.Add(Me.txt_NickNamesFenster, 0, 13)
        Me.tpl_Fenster.Controls.Add(Me.LabSensorFenster, 0, 1)
        Me.tpl_Fenster.Controls.Add(Me.Label22, 0, 12)
        Me.tpl_Fenster.Controls.Add(Me.cbo_MotorMWG, 0, 10)
        Me.tpl_Fenster.Controls.Add(Me.Label23, 0, 9)
        Me.tpl_Fenster.Controls.Add(Me.btn_rwDalmeRexFenster, 0, 11)
        Me.tpl_Fenster.Controls.Add(Me.cbo_FensterSensor, 0, 2)
        Me.tpl_Fenster.Controls.Add(Me.LabAktorMotor, 0, 5)
        Me.tpl_Fenster.Controls.Add(Me.cbo_RollAktor, 0, 6)
        Me.tpl_Fenster.Controls.Add(Me.csOnOff_HeizLuftCtrl, 0, 3)
        Me.tpl_Fenster.Controls.Add(Me.csOnOff_isRoll, 0, 4)
        Me.tpl_Fenster.Controls.Add(Me.csUpDown_RollSysWinkelZeit, 0, 8)
        Me.tpl_Fenster.Controls.Add(Me.csUpDown_RollSysFahrZeit, 0, 7)
        Me.tpl_Fenster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpl_Fenster.Location = New System.Drawing.Point(3, 3)
        Me.tpl_Fenster.Margin = New System.Windows.Forms.Padding(0)
        Me.tpl_Fenster.Name = "tpl_Fenster"
        Me.tpl_Fenster.RowCount = 14
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Fenster.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpl_Fenster.Size = New System.Drawing.Size(317, 519)
        Me.tpl_Fenster.TabIndex = 126
        Me.tpl_Fenster.Tag = "ColBg_2"
        'csOnOff_isKontakt
        Me.csOnOff_isKontakt.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_isKontakt.Border = 3
        Me.tpl_Fenster.SetColumnSpan(Me.csOnOff_isKontakt, 2)
        Me.csOnOff_isKontakt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csOnOff_isKontakt.Image = Nothing
        Me.csOnOff_isKontakt.Location = New System.Drawing.Point(3, 3)
        Me.csOnOff_isKontakt.Name = "csOnOff_isKontakt"
        Me.csOnOff_isKontakt.Size = New System.Drawing.Size(311, 39)
        Me.csOnOff_isKontakt.TabIndex = 101
        Me.csOnOff_isKontakt.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_isKontakt.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_isKontakt.TextLabel = "mit Kontakt"
        Me.csOnOff_isKontakt.TriStateMode = False
        Me.csOnOff_isKontakt.TriVal = 0
        Me.csOnOff_isKontakt.Value = False
        'cbo_MotorMWG
        Me.tpl_Fenster.SetColumnSpan(Me.cbo_MotorMWG, 2)
        Me.cbo_MotorMWG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_MotorMWG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MotorMWG.Enabled = False
        Me.cbo_MotorMWG.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cbo_MotorMWG.FormattingEnabled = True
        Me.cbo_MotorMWG.Location = New System.Drawing.Point(3, 357)
        Me.cbo_MotorMWG.Name = "cbo_MotorMWG"
        Me.cbo_MotorMWG.Size = New System.Drawing.Size(311, 24)
        Me.cbo_MotorMWG.Sorted = True
        Me.cbo_MotorMWG.TabIndex = 119
        'Label23
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.tpl_Fenster.SetColumnSpan(Me.Label23, 2)
        Me.Label23.Enabled = False
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 336)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(104, 15)
        Me.Label23.TabIndex = 120
        Me.Label23.Text = "Himmelsrichtung"
        'csOnOff_HeizLuftCtrl
        Me.csOnOff_HeizLuftCtrl.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_HeizLuftCtrl.Border = 3
        Me.tpl_Fenster.SetColumnSpan(Me.csOnOff_HeizLuftCtrl, 2)
        Me.csOnOff_HeizLuftCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csOnOff_HeizLuftCtrl.Image = Nothing
        Me.csOnOff_HeizLuftCtrl.Location = New System.Drawing.Point(3, 99)
        Me.csOnOff_HeizLuftCtrl.Name = "csOnOff_HeizLuftCtrl"
        Me.csOnOff_HeizLuftCtrl.Size = New System.Drawing.Size(311, 39)
        Me.csOnOff_HeizLuftCtrl.TabIndex = 102
        Me.csOnOff_HeizLuftCtrl.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_HeizLuftCtrl.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_HeizLuftCtrl.TextLabel = "steuert Lüftung/Heizung"
        Me.csOnOff_HeizLuftCtrl.TriStateMode = False
        Me.csOnOff_HeizLuftCtrl.TriVal = 0
        Me.csOnOff_HeizLuftCtrl.Value = False
        'csOnOff_isRoll
        Me.csOnOff_isRoll.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_isRoll.Border = 3
        Me.tpl_Fenster.SetColumnSpan(Me.csOnOff_isRoll, 2)
        Me.csOnOff_isRoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csOnOff_isRoll.Image = Nothing
        Me.csOnOff_isRoll.Location = New System.Drawing.Point(3, 144)
        Me.csOnOff_isRoll.Name = "csOnOff_isRoll"
        Me.csOnOff_isRoll.Size = New System.Drawing.Size(311, 39)
        Me.csOnOff_isRoll.TabIndex = 100
        Me.csOnOff_isRoll.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_isRoll.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_isRoll.TextLabel = "mit Motor"
        Me.csOnOff_isRoll.TriStateMode = False
        Me.csOnOff_isRoll.TriVal = 0
        Me.csOnOff_isRoll.Value = False
        'csUpDown_RollSysWinkelZeit
        Me.csUpDown_RollSysWinkelZeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Fenster.SetColumnSpan(Me.csUpDown_RollSysWinkelZeit, 2)
        Me.csUpDown_RollSysWinkelZeit.Dif = CType(0.1R, Single)
        Me.csUpDown_RollSysWinkelZeit.Enabled = False
        Me.csUpDown_RollSysWinkelZeit.Extention = "sec"
        Me.csUpDown_RollSysWinkelZeit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_RollSysWinkelZeit.Image = Nothing
        Me.csUpDown_RollSysWinkelZeit.Location = New System.Drawing.Point(3, 288)
        Me.csUpDown_RollSysWinkelZeit.Maximum = 10
        Me.csUpDown_RollSysWinkelZeit.Minimum = 0
        Me.csUpDown_RollSysWinkelZeit.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_RollSysWinkelZeit.Name = "csUpDown_RollSysWinkelZeit"
        Me.csUpDown_RollSysWinkelZeit.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSysWinkelZeit.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSysWinkelZeit.ShowImage = True
        Me.csUpDown_RollSysWinkelZeit.ShowTrackLine = False
        Me.csUpDown_RollSysWinkelZeit.ShowValue = True
        Me.csUpDown_RollSysWinkelZeit.Size = New System.Drawing.Size(311, 40)
        Me.csUpDown_RollSysWinkelZeit.TabIndex = 102
        Me.csUpDown_RollSysWinkelZeit.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_RollSysWinkelZeit.ThumbSize = 70
        Me.csUpDown_RollSysWinkelZeit.Value = 0.0!
        Me.csUpDown_RollSysWinkelZeit.ValueFormat = "0.0"
        'csUpDown_RollSysFahrZeit
        Me.csUpDown_RollSysFahrZeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Fenster.SetColumnSpan(Me.csUpDown_RollSysFahrZeit, 2)
        Me.csUpDown_RollSysFahrZeit.Dif = 1.0!
        Me.csUpDown_RollSysFahrZeit.Enabled = False
        Me.csUpDown_RollSysFahrZeit.Extention = "sec"
        Me.csUpDown_RollSysFahrZeit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_RollSysFahrZeit.Image = Nothing
        Me.csUpDown_RollSysFahrZeit.Location = New System.Drawing.Point(3, 240)
        Me.csUpDown_RollSysFahrZeit.Maximum = 300
        Me.csUpDown_RollSysFahrZeit.Minimum = 5
        Me.csUpDown_RollSysFahrZeit.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_RollSysFahrZeit.Name = "csUpDown_RollSysFahrZeit"
        Me.csUpDown_RollSysFahrZeit.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSysFahrZeit.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSysFahrZeit.ShowImage = True
        Me.csUpDown_RollSysFahrZeit.ShowTrackLine = False
        Me.csUpDown_RollSysFahrZeit.ShowValue = True
        Me.csUpDown_RollSysFahrZeit.Size = New System.Drawing.Size(311, 40)
        Me.csUpDown_RollSysFahrZeit.TabIndex = 100
        Me.csUpDown_RollSysFahrZeit.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_RollSysFahrZeit.ThumbSize = 70
        Me.csUpDown_RollSysFahrZeit.Value = 40.0!
        Me.csUpDown_RollSysFahrZeit.ValueFormat = ""
        'Licht
        Me.Licht.BackColor = System.Drawing.Color.Silver
        Me.Licht.Controls.Add(Me.tpl_Licht)
        Me.Licht.Location = New System.Drawing.Point(4, 26)
        Me.Licht.Name = "Licht"
        Me.Licht.Padding = New System.Windows.Forms.Padding(3)
        Me.Licht.Size = New System.Drawing.Size(323, 525)
        Me.Licht.TabIndex = 2
        Me.Licht.Tag = "ColBg_2"
        Me.Licht.Text = "Licht"
        'tpl_Licht
        Me.tpl_Licht.ColumnCount = 2
        Me.tpl_Licht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Licht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Licht.Controls.Add(Me.Label18, 0, 0)
        Me.tpl_Licht.Controls.Add(Me.csOnOff_isHauptLicht, 0, 5)
        Me.tpl_Licht.Controls.Add(Me.cbo_LichtAktor, 0, 1)
        Me.tpl_Licht.Controls.Add(Me.Label24, 0, 2)
        Me.tpl_Licht.Controls.Add(Me.btn_rwDalmeRexLicht, 0, 4)
        Me.tpl_Licht.Controls.Add(Me.cbo_LichtTyp, 0, 3)
        Me.tpl_Licht.Controls.Add(Me.txt_NickNamesLicht, 0, 11)
        Me.tpl_Licht.Controls.Add(Me.Label9, 0, 10)
        Me.tpl_Licht.Controls.Add(Me.cbo_LichtGraphName, 0, 9)
        Me.tpl_Licht.Controls.Add(Me.Label13, 0, 8)
        Me.tpl_Licht.Controls.Add(Me.cbo_LichtLeistung, 0, 7)
        Me.tpl_Licht.Controls.Add(Me.Label8, 0, 6)
        Me.tpl_Licht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpl_Licht.Location = New System.Drawing.Point(3, 3)
        Me.tpl_Licht.Margin = New System.Windows.Forms.Padding(0)
        Me.tpl_Licht.Name = "tpl_Licht"
        Me.tpl_Licht.RowCount = 12
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Licht.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpl_Licht.Size = New System.Drawing.Size(317, 519)
        Me.tpl_Licht.TabIndex = 126
        Me.tpl_Licht.Tag = "ColBg_2"
        'csOnOff_isHauptLicht
        Me.csOnOff_isHauptLicht.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_isHauptLicht.Border = 3
        Me.tpl_Licht.SetColumnSpan(Me.csOnOff_isHauptLicht, 2)
        Me.csOnOff_isHauptLicht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csOnOff_isHauptLicht.Image = Nothing
        Me.csOnOff_isHauptLicht.Location = New System.Drawing.Point(3, 135)
        Me.csOnOff_isHauptLicht.Name = "csOnOff_isHauptLicht"
        Me.csOnOff_isHauptLicht.Size = New System.Drawing.Size(311, 39)
        Me.csOnOff_isHauptLicht.TabIndex = 122
        Me.csOnOff_isHauptLicht.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_isHauptLicht.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_isHauptLicht.TextLabel = "Haupt Licht"
        Me.csOnOff_isHauptLicht.TriStateMode = False
        Me.csOnOff_isHauptLicht.TriVal = 0
        Me.csOnOff_isHauptLicht.Value = False
        'Label24
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.tpl_Licht.SetColumnSpan(Me.Label24, 2)
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(3, 54)
        Me.Label24.Margin = New System.Windows.Forms.Padding(3)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(59, 15)
        Me.Label24.TabIndex = 121
        Me.Label24.Text = "Licht Typ"
        'cbo_LichtTyp
        Me.cbo_LichtTyp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Licht.SetColumnSpan(Me.cbo_LichtTyp, 2)
        Me.cbo_LichtTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_LichtTyp.Enabled = False
        Me.cbo_LichtTyp.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cbo_LichtTyp.FormattingEnabled = True
        Me.cbo_LichtTyp.Location = New System.Drawing.Point(3, 75)
        Me.cbo_LichtTyp.Name = "cbo_LichtTyp"
        Me.cbo_LichtTyp.Size = New System.Drawing.Size(311, 24)
        Me.cbo_LichtTyp.Sorted = True
        Me.cbo_LichtTyp.TabIndex = 120
        'Grafik
        Me.Grafik.BackColor = System.Drawing.Color.Silver
        Me.Grafik.Controls.Add(Me.tpl_Grafik)
        Me.Grafik.Location = New System.Drawing.Point(4, 26)
        Me.Grafik.Name = "Grafik"
        Me.Grafik.Padding = New System.Windows.Forms.Padding(3)
        Me.Grafik.Size = New System.Drawing.Size(323, 525)
        Me.Grafik.TabIndex = 3
        Me.Grafik.Tag = "ColBg_2"
        Me.Grafik.Text = "Grafik"
        'tpl_Grafik
        Me.tpl_Grafik.ColumnCount = 2
        Me.tpl_Grafik.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 57.0!))
        Me.tpl_Grafik.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.tpl_Grafik.Controls.Add(Me.Label12, 0, 0)
        Me.tpl_Grafik.Controls.Add(Me.Panel_GrafikType, 0, 6)
        Me.tpl_Grafik.Controls.Add(Me.Lab_ObjektTyp, 1, 5)
        Me.tpl_Grafik.Controls.Add(Me.Label25, 0, 1)
        Me.tpl_Grafik.Controls.Add(Me.Label35, 0, 5)
        Me.tpl_Grafik.Controls.Add(Me.cbo_GrafikSensor, 0, 2)
        Me.tpl_Grafik.Controls.Add(Me.Label26, 0, 3)
        Me.tpl_Grafik.Controls.Add(Me.cbo_GrafikAktor, 0, 4)
        Me.tpl_Grafik.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpl_Grafik.Location = New System.Drawing.Point(3, 3)
        Me.tpl_Grafik.Margin = New System.Windows.Forms.Padding(0)
        Me.tpl_Grafik.Name = "tpl_Grafik"
        Me.tpl_Grafik.RowCount = 7
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tpl_Grafik.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpl_Grafik.Size = New System.Drawing.Size(317, 519)
        Me.tpl_Grafik.TabIndex = 24
        Me.tpl_Grafik.Tag = "ColBg_2"
        'Panel_GrafikType
        Me.tpl_Grafik.SetColumnSpan(Me.Panel_GrafikType, 2)
        Me.Panel_GrafikType.Controls.Add(Me.Pic_GrafikTextColor)
        Me.Panel_GrafikType.Controls.Add(Me.Label36)
        Me.Panel_GrafikType.Controls.Add(Me.Label34)
        Me.Panel_GrafikType.Controls.Add(Me.sld_GrafikTextColorAlpha)
        Me.Panel_GrafikType.Controls.Add(Me.btn_GrafikTextFont)
        Me.Panel_GrafikType.Controls.Add(Me.Lab_GrafikTextFont)
        Me.Panel_GrafikType.Controls.Add(Me.cbo_GrafikTextFormat)
        Me.Panel_GrafikType.Controls.Add(Me.Label33)
        Me.Panel_GrafikType.Controls.Add(Me.Label32)
        Me.Panel_GrafikType.Controls.Add(Me.txt_GrafikTextString)
        Me.Panel_GrafikType.Controls.Add(Me.Label31)
        Me.Panel_GrafikType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_GrafikType.Enabled = False
        Me.Panel_GrafikType.Location = New System.Drawing.Point(0, 162)
        Me.Panel_GrafikType.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_GrafikType.Name = "Panel_GrafikType"
        Me.Panel_GrafikType.Size = New System.Drawing.Size(317, 357)
        Me.Panel_GrafikType.TabIndex = 19
        Me.Panel_GrafikType.Tag = "ColBg_2"
        'Lab_ObjectCount
        Me.Lab_ObjectCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_ObjectCount.AutoSize = True
        Me.tlpGrafikList.SetColumnSpan(Me.Lab_ObjectCount, 2)
        Me.Lab_ObjectCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjectCount.Location = New System.Drawing.Point(3, 3)
        Me.Lab_ObjectCount.Name = "Lab_ObjectCount"
        Me.Lab_ObjectCount.Size = New System.Drawing.Size(69, 15)
        Me.Lab_ObjectCount.TabIndex = 27
        Me.Lab_ObjectCount.TabStop = True
        Me.Lab_ObjectCount.Text = "Objekte (0)"
        Me.Lab_ObjectCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Pic_GrafikTextColor
        Me.Pic_GrafikTextColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pic_GrafikTextColor.BackColor = System.Drawing.Color.Black
        Me.Pic_GrafikTextColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Pic_GrafikTextColor.Location = New System.Drawing.Point(98, 145)
        Me.Pic_GrafikTextColor.Name = "Pic_GrafikTextColor"
        Me.Pic_GrafikTextColor.Size = New System.Drawing.Size(215, 26)
        Me.Pic_GrafikTextColor.TabIndex = 26
        Me.Pic_GrafikTextColor.TabStop = False
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 148)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(44, 16)
        Me.Label36.TabIndex = 25
        Me.Label36.Text = "Farbe:"
        'Label34
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 111)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(82, 16)
        Me.Label34.TabIndex = 24
        Me.Label34.Text = "Transparenz:"
        'sld_GrafikTextColorAlpha
        Me.sld_GrafikTextColorAlpha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sld_GrafikTextColorAlpha.Dif = 1.0!
        Me.sld_GrafikTextColorAlpha.Extention = Nothing
        Me.sld_GrafikTextColorAlpha.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sld_GrafikTextColorAlpha.ForeColor = System.Drawing.Color.White
        Me.sld_GrafikTextColorAlpha.Image = Nothing
        Me.sld_GrafikTextColorAlpha.Location = New System.Drawing.Point(98, 106)
        Me.sld_GrafikTextColorAlpha.Margin = New System.Windows.Forms.Padding(0)
        Me.sld_GrafikTextColorAlpha.Maximum = 255
        Me.sld_GrafikTextColorAlpha.Minimum = 0
        Me.sld_GrafikTextColorAlpha.MinimumSize = New System.Drawing.Size(20, 20)
        Me.sld_GrafikTextColorAlpha.Name = "sld_GrafikTextColorAlpha"
        Me.sld_GrafikTextColorAlpha.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sld_GrafikTextColorAlpha.Padding = New System.Windows.Forms.Padding(1)
        Me.sld_GrafikTextColorAlpha.ShowImage = False
        Me.sld_GrafikTextColorAlpha.ShowTrackLine = False
        Me.sld_GrafikTextColorAlpha.ShowValue = True
        Me.sld_GrafikTextColorAlpha.Size = New System.Drawing.Size(215, 28)
        Me.sld_GrafikTextColorAlpha.TabIndex = 23
        Me.sld_GrafikTextColorAlpha.Tag = "ColBg_2"
        Me.sld_GrafikTextColorAlpha.ThumbSize = 40
        Me.sld_GrafikTextColorAlpha.Value = 255.0!
        Me.sld_GrafikTextColorAlpha.ValueFormat = ""
        'btn_GrafikTextFont
        Me.btn_GrafikTextFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_GrafikTextFont.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_GrafikTextFont.Location = New System.Drawing.Point(284, 38)
        Me.btn_GrafikTextFont.Name = "btn_GrafikTextFont"
        Me.btn_GrafikTextFont.Size = New System.Drawing.Size(30, 26)
        Me.btn_GrafikTextFont.TabIndex = 22
        Me.btn_GrafikTextFont.Text = "..."
        Me.btn_GrafikTextFont.UseVisualStyleBackColor = True
        'Lab_GrafikTextFont
        Me.Lab_GrafikTextFont.AutoSize = True
        Me.Lab_GrafikTextFont.Location = New System.Drawing.Point(63, 42)
        Me.Lab_GrafikTextFont.Name = "Lab_GrafikTextFont"
        Me.Lab_GrafikTextFont.Size = New System.Drawing.Size(100, 16)
        Me.Lab_GrafikTextFont.TabIndex = 21
        Me.Lab_GrafikTextFont.Tag = "Col_Fg1"
        Me.Lab_GrafikTextFont.Text = "Arial, 10pt, Bold"
        'cbo_GrafikTextFormat
        Me.cbo_GrafikTextFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_GrafikTextFormat.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_GrafikTextFormat.FormattingEnabled = True
        Me.cbo_GrafikTextFormat.Location = New System.Drawing.Point(96, 72)
        Me.cbo_GrafikTextFormat.Name = "cbo_GrafikTextFormat"
        Me.cbo_GrafikTextFormat.Size = New System.Drawing.Size(218, 24)
        Me.cbo_GrafikTextFormat.TabIndex = 20
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(3, 75)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(52, 16)
        Me.Label33.TabIndex = 19
        Me.Label33.Text = "Format:"
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 42)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Schrift:"
        'txt_GrafikTextString
        Me.txt_GrafikTextString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_GrafikTextString.Location = New System.Drawing.Point(57, 10)
        Me.txt_GrafikTextString.Name = "txt_GrafikTextString"
        Me.txt_GrafikTextString.Size = New System.Drawing.Size(257, 22)
        Me.txt_GrafikTextString.TabIndex = 1
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 16)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Text:"
        'Lab_ObjektTyp
        Me.Lab_ObjektTyp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_ObjektTyp.AutoSize = True
        Me.Lab_ObjektTyp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjektTyp.Location = New System.Drawing.Point(60, 143)
        Me.Lab_ObjektTyp.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_ObjektTyp.Name = "Lab_ObjektTyp"
        Me.Lab_ObjektTyp.Size = New System.Drawing.Size(59, 16)
        Me.Lab_ObjektTyp.TabIndex = 23
        Me.Lab_ObjektTyp.Text = "Polygon"
        'Label25
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.tpl_Grafik.SetColumnSpan(Me.Label25, 2)
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(3, 33)
        Me.Label25.Margin = New System.Windows.Forms.Padding(3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(52, 15)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "Sensor:"
        'Label35
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(3, 143)
        Me.Label35.Margin = New System.Windows.Forms.Padding(3)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(38, 16)
        Me.Label35.TabIndex = 22
        Me.Label35.Text = "Type:"
        'cbo_GrafikSensor
        Me.cbo_GrafikSensor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Grafik.SetColumnSpan(Me.cbo_GrafikSensor, 2)
        Me.cbo_GrafikSensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_GrafikSensor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_GrafikSensor.FormattingEnabled = True
        Me.cbo_GrafikSensor.Location = New System.Drawing.Point(3, 54)
        Me.cbo_GrafikSensor.Name = "cbo_GrafikSensor"
        Me.cbo_GrafikSensor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_GrafikSensor.Sorted = True
        Me.cbo_GrafikSensor.TabIndex = 15
        'Label26
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label26.AutoSize = True
        Me.tpl_Grafik.SetColumnSpan(Me.Label26, 2)
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 84)
        Me.Label26.Margin = New System.Windows.Forms.Padding(3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(42, 15)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "Aktor:"
        'cbo_GrafikAktor
        Me.cbo_GrafikAktor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Grafik.SetColumnSpan(Me.cbo_GrafikAktor, 2)
        Me.cbo_GrafikAktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_GrafikAktor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_GrafikAktor.FormattingEnabled = True
        Me.cbo_GrafikAktor.Location = New System.Drawing.Point(3, 105)
        Me.cbo_GrafikAktor.Name = "cbo_GrafikAktor"
        Me.cbo_GrafikAktor.Size = New System.Drawing.Size(311, 24)
        Me.cbo_GrafikAktor.Sorted = True
        Me.cbo_GrafikAktor.TabIndex = 17
        'TabProperties
        Me.TabProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabProperties.Controls.Add(Me.Objekt)
        Me.TabProperties.Controls.Add(Me.Allgemein)
        Me.TabProperties.Controls.Add(Me.Effekte)
        Me.TabProperties.Controls.Add(Me.Fangen)
        Me.TabProperties.Controls.Add(Me.Selection)
        Me.TabProperties.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabProperties.HotTrack = True
        Me.TabProperties.ItemSize = New System.Drawing.Size(50, 22)
        Me.TabProperties.Location = New System.Drawing.Point(3, 257)
        Me.TabProperties.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.TabProperties.Name = "TabProperties"
        Me.TabProperties.SelectedIndex = 0
        Me.TabProperties.Size = New System.Drawing.Size(330, 326)
        Me.TabProperties.TabIndex = 130
        Me.TabProperties.Tag = "ColBg_2"
        'Objekt
        Me.Objekt.BackColor = System.Drawing.Color.Silver
        Me.Objekt.Controls.Add(Me.TableLayoutPanel1)
        Me.Objekt.Location = New System.Drawing.Point(4, 26)
        Me.Objekt.Name = "Objekt"
        Me.Objekt.Padding = New System.Windows.Forms.Padding(3)
        Me.Objekt.Size = New System.Drawing.Size(322, 296)
        Me.Objekt.TabIndex = 0
        Me.Objekt.Tag = "ColBg_2"
        Me.Objekt.Text = "Objekt"
        'TableLayoutPanel1
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_ObjectFileName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_ToGrid, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_ObjectDel, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_LightEffect, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_ImgHeight, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_ImgWidth, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_ParentRoom, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chk_Fixed, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chk_FilledFigure, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chk_Group, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_LineWidth, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chk_ClosedFigure, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_ImgHeight, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_ImgWidth, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_LineWidth, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lab_ParentRoom, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_LightEffect, 0, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(316, 290)
        Me.TableLayoutPanel1.TabIndex = 130
        Me.TableLayoutPanel1.Tag = "ColBg_2"
        'Lab_ObjectFileName
        Me.Lab_ObjectFileName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_ObjectFileName.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lab_ObjectFileName, 3)
        Me.Lab_ObjectFileName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_ObjectFileName.Location = New System.Drawing.Point(99, 2)
        Me.Lab_ObjectFileName.Name = "Lab_ObjectFileName"
        Me.Lab_ObjectFileName.Size = New System.Drawing.Size(117, 16)
        Me.Lab_ObjectFileName.TabIndex = 102
        Me.Lab_ObjectFileName.Text = "Objekt Datei Name"
        Me.Lab_ObjectFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lab_ObjectFileName.Visible = False
        'Panel1
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 3)
        Me.Panel1.Controls.Add(Me.ObjectTrash)
        Me.Panel1.Controls.Add(Me.ObjectStdBox)
        Me.Panel1.Controls.Add(Me.ObjectOnBox)
        Me.Panel1.Controls.Add(Me.ObjectOffBox)
        Me.Panel1.Controls.Add(Me.Lab_ObjectOn)
        Me.Panel1.Controls.Add(Me.Lab_ObjectOff)
        Me.Panel1.Controls.Add(Me.Lab_ObjectStd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(316, 80)
        Me.Panel1.TabIndex = 103
        Me.Panel1.Tag = "ColBg_2"
        'ObjectTrash
        Me.ObjectTrash.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.ObjectTrash.BackColor = System.Drawing.Color.Transparent
        Me.ObjectTrash.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ObjectTrash.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjectTrash.Location = New System.Drawing.Point(223, 23)
        Me.ObjectTrash.Name = "ObjectTrash"
        Me.ObjectTrash.Size = New System.Drawing.Size(39, 48)
        Me.ObjectTrash.TabIndex = 101
        Me.ObjectTrash.TabStop = False
        Me.ObjectTrash.Tag = ""
        'ObjectStdBox
        Me.ObjectStdBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.ObjectStdBox.BackColor = System.Drawing.Color.Gray
        Me.ObjectStdBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ObjectStdBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ObjectStdBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ObjectStdBox.Location = New System.Drawing.Point(166, 23)
        Me.ObjectStdBox.Name = "ObjectStdBox"
        Me.ObjectStdBox.Size = New System.Drawing.Size(50, 48)
        Me.ObjectStdBox.TabIndex = 85
        Me.ObjectStdBox.TabStop = False
        Me.ObjectStdBox.Tag = "2"
        'ObjectOnBox
        Me.ObjectOnBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.ObjectOnBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ObjectOnBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ObjectOnBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ObjectOnBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ObjectOnBox.Location = New System.Drawing.Point(45, 23)
        Me.ObjectOnBox.Name = "ObjectOnBox"
        Me.ObjectOnBox.Size = New System.Drawing.Size(50, 48)
        Me.ObjectOnBox.TabIndex = 79
        Me.ObjectOnBox.TabStop = False
        Me.ObjectOnBox.Tag = "1"
        'ObjectOffBox
        Me.ObjectOffBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.ObjectOffBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ObjectOffBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ObjectOffBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ObjectOffBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ObjectOffBox.Location = New System.Drawing.Point(105, 23)
        Me.ObjectOffBox.Name = "ObjectOffBox"
        Me.ObjectOffBox.Size = New System.Drawing.Size(50, 48)
        Me.ObjectOffBox.TabIndex = 80
        Me.ObjectOffBox.TabStop = False
        Me.ObjectOffBox.Tag = "0"
        'Allgemein
        Me.Allgemein.BackColor = System.Drawing.Color.Silver
        Me.Allgemein.Controls.Add(Me.TLPanel_Algemein)
        Me.Allgemein.Location = New System.Drawing.Point(4, 26)
        Me.Allgemein.Margin = New System.Windows.Forms.Padding(0)
        Me.Allgemein.Name = "Allgemein"
        Me.Allgemein.Padding = New System.Windows.Forms.Padding(3)
        Me.Allgemein.Size = New System.Drawing.Size(322, 296)
        Me.Allgemein.TabIndex = 1
        Me.Allgemein.Tag = "ColBg_2"
        Me.Allgemein.Text = "Allgemein"
        'TLPanel_Algemein
        Me.TLPanel_Algemein.ColumnCount = 2
        Me.TLPanel_Algemein.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPanel_Algemein.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TLPanel_Algemein.Controls.Add(Me.chk_ShowControllerError, 0, 3)
        Me.TLPanel_Algemein.Controls.Add(Me.chk_saveLastCmd, 0, 0)
        Me.TLPanel_Algemein.Controls.Add(Me.chk_DeleteConfirm, 0, 1)
        Me.TLPanel_Algemein.Controls.Add(Me.chk_ShowObjectInfo, 0, 2)
        Me.TLPanel_Algemein.Controls.Add(Me.Label3, 0, 4)
        Me.TLPanel_Algemein.Controls.Add(Me.Label2, 0, 5)
        Me.TLPanel_Algemein.Controls.Add(Me.txt_Grid, 1, 4)
        Me.TLPanel_Algemein.Controls.Add(Me.txt_Rotate, 1, 5)
        Me.TLPanel_Algemein.Controls.Add(Me.Label5, 0, 6)
        Me.TLPanel_Algemein.Controls.Add(Me.Lab_GraphPreviewHours, 0, 7)
        Me.TLPanel_Algemein.Controls.Add(Me.txt_maxObjectOutSideSpace, 1, 6)
        Me.TLPanel_Algemein.Controls.Add(Me.txt_GraphPreviewHours, 1, 7)
        Me.TLPanel_Algemein.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLPanel_Algemein.Location = New System.Drawing.Point(3, 3)
        Me.TLPanel_Algemein.Margin = New System.Windows.Forms.Padding(0)
        Me.TLPanel_Algemein.Name = "TLPanel_Algemein"
        Me.TLPanel_Algemein.Padding = New System.Windows.Forms.Padding(3)
        Me.TLPanel_Algemein.RowCount = 8
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TLPanel_Algemein.Size = New System.Drawing.Size(316, 290)
        Me.TLPanel_Algemein.TabIndex = 121
        Me.TLPanel_Algemein.Tag = "ColBg_2;ColFg_1"
        'chk_ShowControllerError
        Me.chk_ShowControllerError.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_ShowControllerError.AutoSize = True
        Me.chk_ShowControllerError.Checked = True
        Me.chk_ShowControllerError.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TLPanel_Algemein.SetColumnSpan(Me.chk_ShowControllerError, 2)
        Me.chk_ShowControllerError.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ShowControllerError.Location = New System.Drawing.Point(6, 115)
        Me.chk_ShowControllerError.Name = "chk_ShowControllerError"
        Me.chk_ShowControllerError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk_ShowControllerError.Size = New System.Drawing.Size(177, 20)
        Me.chk_ShowControllerError.TabIndex = 112
        Me.chk_ShowControllerError.TabStop = False
        Me.chk_ShowControllerError.Tag = "ColBg_2;ColFg_1"
        Me.chk_ShowControllerError.Text = "Controller Fehler anzeigen"
        Me.chk_ShowControllerError.UseVisualStyleBackColor = True
        'Label5
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 222)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(169, 16)
        Me.Label5.TabIndex = 111
        Me.Label5.Text = "max. Entfernung zum Raum"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Effekte
        Me.Effekte.BackColor = System.Drawing.Color.Silver
        Me.Effekte.Controls.Add(Me.TableLayoutPanel2)
        Me.Effekte.Location = New System.Drawing.Point(4, 26)
        Me.Effekte.Name = "Effekte"
        Me.Effekte.Padding = New System.Windows.Forms.Padding(3)
        Me.Effekte.Size = New System.Drawing.Size(322, 296)
        Me.Effekte.TabIndex = 2
        Me.Effekte.Tag = "ColBg_2"
        Me.Effekte.Text = "Effekte"
        'TableLayoutPanel2
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.csUpDown_RoomDarkness, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_setBackImage, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.csUpDown_ObjBlinkSteps, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label20, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_delBackImage, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label19, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.csUpDown_ObjBlinkSpeed, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.cbo_BackgroundLayout, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(316, 290)
        Me.TableLayoutPanel2.TabIndex = 130
        Me.TableLayoutPanel2.Tag = "ColBg_2"
        'csUpDown_RoomDarkness
        Me.TableLayoutPanel2.SetColumnSpan(Me.csUpDown_RoomDarkness, 2)
        Me.csUpDown_RoomDarkness.Dif = 1.0!
        Me.csUpDown_RoomDarkness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_RoomDarkness.Extention = "%"
        Me.csUpDown_RoomDarkness.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RoomDarkness.Image = Nothing
        Me.csUpDown_RoomDarkness.Location = New System.Drawing.Point(3, 244)
        Me.csUpDown_RoomDarkness.Maximum = 90
        Me.csUpDown_RoomDarkness.Minimum = 10
        Me.csUpDown_RoomDarkness.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_RoomDarkness.Name = "csUpDown_RoomDarkness"
        Me.csUpDown_RoomDarkness.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RoomDarkness.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RoomDarkness.ShowImage = True
        Me.csUpDown_RoomDarkness.ShowTrackLine = True
        Me.csUpDown_RoomDarkness.ShowValue = True
        Me.csUpDown_RoomDarkness.Size = New System.Drawing.Size(310, 43)
        Me.csUpDown_RoomDarkness.TabIndex = 108
        Me.csUpDown_RoomDarkness.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_RoomDarkness.ThumbSize = 60
        Me.csUpDown_RoomDarkness.Value = 30.0!
        Me.csUpDown_RoomDarkness.ValueFormat = "0.0"
        'csUpDown_ObjBlinkSteps
        Me.TableLayoutPanel2.SetColumnSpan(Me.csUpDown_ObjBlinkSteps, 2)
        Me.csUpDown_ObjBlinkSteps.Dif = 1.0!
        Me.csUpDown_ObjBlinkSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_ObjBlinkSteps.Extention = ""
        Me.csUpDown_ObjBlinkSteps.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_ObjBlinkSteps.Image = Nothing
        Me.csUpDown_ObjBlinkSteps.Location = New System.Drawing.Point(3, 176)
        Me.csUpDown_ObjBlinkSteps.Maximum = 20
        Me.csUpDown_ObjBlinkSteps.Minimum = 1
        Me.csUpDown_ObjBlinkSteps.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_ObjBlinkSteps.Name = "csUpDown_ObjBlinkSteps"
        Me.csUpDown_ObjBlinkSteps.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_ObjBlinkSteps.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_ObjBlinkSteps.ShowImage = True
        Me.csUpDown_ObjBlinkSteps.ShowTrackLine = True
        Me.csUpDown_ObjBlinkSteps.ShowValue = True
        Me.csUpDown_ObjBlinkSteps.Size = New System.Drawing.Size(310, 42)
        Me.csUpDown_ObjBlinkSteps.TabIndex = 105
        Me.csUpDown_ObjBlinkSteps.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_ObjBlinkSteps.ThumbSize = 60
        Me.csUpDown_ObjBlinkSteps.Value = 10.0!
        Me.csUpDown_ObjBlinkSteps.ValueFormat = "0.0"
        'csUpDown_ObjBlinkSpeed
        Me.TableLayoutPanel2.SetColumnSpan(Me.csUpDown_ObjBlinkSpeed, 2)
        Me.csUpDown_ObjBlinkSpeed.Dif = 1.0!
        Me.csUpDown_ObjBlinkSpeed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csUpDown_ObjBlinkSpeed.Extention = ""
        Me.csUpDown_ObjBlinkSpeed.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_ObjBlinkSpeed.Image = Nothing
        Me.csUpDown_ObjBlinkSpeed.Location = New System.Drawing.Point(3, 108)
        Me.csUpDown_ObjBlinkSpeed.Maximum = 20
        Me.csUpDown_ObjBlinkSpeed.Minimum = 0
        Me.csUpDown_ObjBlinkSpeed.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_ObjBlinkSpeed.Name = "csUpDown_ObjBlinkSpeed"
        Me.csUpDown_ObjBlinkSpeed.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_ObjBlinkSpeed.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_ObjBlinkSpeed.ShowImage = True
        Me.csUpDown_ObjBlinkSpeed.ShowTrackLine = True
        Me.csUpDown_ObjBlinkSpeed.ShowValue = True
        Me.csUpDown_ObjBlinkSpeed.Size = New System.Drawing.Size(310, 42)
        Me.csUpDown_ObjBlinkSpeed.TabIndex = 104
        Me.csUpDown_ObjBlinkSpeed.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_ObjBlinkSpeed.ThumbSize = 60
        Me.csUpDown_ObjBlinkSpeed.Value = 10.0!
        Me.csUpDown_ObjBlinkSpeed.ValueFormat = "0.0"
        'Fangen
        Me.Fangen.BackColor = System.Drawing.Color.Silver
        Me.Fangen.Controls.Add(Me.PanelSnapObjects)
        Me.Fangen.Location = New System.Drawing.Point(4, 26)
        Me.Fangen.Name = "Fangen"
        Me.Fangen.Padding = New System.Windows.Forms.Padding(3)
        Me.Fangen.Size = New System.Drawing.Size(322, 296)
        Me.Fangen.TabIndex = 3
        Me.Fangen.Tag = "ColBg_2"
        Me.Fangen.Text = "Fangen"
        'PanelSnapObjects
        Me.PanelSnapObjects.ColumnCount = 2
        Me.PanelSnapObjects.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelSnapObjects.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelSnapObjects.Controls.Add(Me.chk_Snap, 0, 0)
        Me.PanelSnapObjects.Controls.Add(Me.btn_Measure, 0, 5)
        Me.PanelSnapObjects.Controls.Add(Me.txt_Snap, 1, 4)
        Me.PanelSnapObjects.Controls.Add(Me.Lab_Snap, 0, 4)
        Me.PanelSnapObjects.Controls.Add(Me.chk_SnapLicht, 0, 3)
        Me.PanelSnapObjects.Controls.Add(Me.chk_SnapFenster, 0, 2)
        Me.PanelSnapObjects.Controls.Add(Me.chk_SnapRaum, 0, 1)
        Me.PanelSnapObjects.Controls.Add(Me.chk_SnapGrafikLines, 1, 1)
        Me.PanelSnapObjects.Controls.Add(Me.chk_SnapGrafikImage, 1, 2)
        Me.PanelSnapObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSnapObjects.Location = New System.Drawing.Point(3, 3)
        Me.PanelSnapObjects.Name = "PanelSnapObjects"
        Me.PanelSnapObjects.RowCount = 6
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSnapObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelSnapObjects.Size = New System.Drawing.Size(316, 290)
        Me.PanelSnapObjects.TabIndex = 126
        Me.PanelSnapObjects.Tag = "ColBg_2"
        'chk_Snap
        Me.chk_Snap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_Snap.AutoSize = True
        Me.chk_Snap.Checked = True
        Me.chk_Snap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Snap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk_Snap.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Snap.Location = New System.Drawing.Point(3, 7)
        Me.chk_Snap.Name = "chk_Snap"
        Me.chk_Snap.Size = New System.Drawing.Size(74, 20)
        Me.chk_Snap.TabIndex = 96
        Me.chk_Snap.TabStop = False
        Me.chk_Snap.Tag = "ColBg_2;ColFg_1"
        Me.chk_Snap.Text = "Fangen"
        Me.chk_Snap.UseVisualStyleBackColor = True
        'btn_Measure
        Me.btn_Measure.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PanelSnapObjects.SetColumnSpan(Me.btn_Measure, 2)
        Me.btn_Measure.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Measure.Location = New System.Drawing.Point(94, 163)
        Me.btn_Measure.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.btn_Measure.Name = "btn_Measure"
        Me.btn_Measure.Size = New System.Drawing.Size(128, 26)
        Me.btn_Measure.TabIndex = 111
        Me.btn_Measure.TabStop = False
        Me.btn_Measure.Tag = ""
        Me.btn_Measure.Text = "Messen"
        Me.btn_Measure.UseVisualStyleBackColor = True
        'txt_Snap
        Me.txt_Snap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txt_Snap.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Snap.Location = New System.Drawing.Point(161, 129)
        Me.txt_Snap.Name = "txt_Snap"
        Me.txt_Snap.Size = New System.Drawing.Size(59, 22)
        Me.txt_Snap.TabIndex = 60
        Me.txt_Snap.TabStop = False
        Me.txt_Snap.Text = "20"
        Me.txt_Snap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Lab_Snap
        Me.Lab_Snap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Snap.AutoSize = True
        Me.Lab_Snap.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Snap.Location = New System.Drawing.Point(3, 132)
        Me.Lab_Snap.Name = "Lab_Snap"
        Me.Lab_Snap.Size = New System.Drawing.Size(82, 16)
        Me.Lab_Snap.TabIndex = 125
        Me.Lab_Snap.Text = "Fang-Raster:"
        'chk_SnapLicht
        Me.chk_SnapLicht.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SnapLicht.AutoSize = True
        Me.chk_SnapLicht.Checked = True
        Me.chk_SnapLicht.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SnapLicht.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SnapLicht.Location = New System.Drawing.Point(3, 100)
        Me.chk_SnapLicht.Name = "chk_SnapLicht"
        Me.chk_SnapLicht.Size = New System.Drawing.Size(54, 20)
        Me.chk_SnapLicht.TabIndex = 122
        Me.chk_SnapLicht.Tag = "ColFg_1"
        Me.chk_SnapLicht.Text = "Licht"
        Me.chk_SnapLicht.UseVisualStyleBackColor = True
        'chk_SnapFenster
        Me.chk_SnapFenster.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SnapFenster.AutoSize = True
        Me.chk_SnapFenster.Checked = True
        Me.chk_SnapFenster.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SnapFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SnapFenster.Location = New System.Drawing.Point(3, 70)
        Me.chk_SnapFenster.Name = "chk_SnapFenster"
        Me.chk_SnapFenster.Size = New System.Drawing.Size(70, 20)
        Me.chk_SnapFenster.TabIndex = 121
        Me.chk_SnapFenster.Tag = "ColFg_1"
        Me.chk_SnapFenster.Text = "Fenster"
        Me.chk_SnapFenster.UseVisualStyleBackColor = True
        'chk_SnapRaum
        Me.chk_SnapRaum.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SnapRaum.AutoSize = True
        Me.chk_SnapRaum.Checked = True
        Me.chk_SnapRaum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SnapRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SnapRaum.Location = New System.Drawing.Point(3, 40)
        Me.chk_SnapRaum.Name = "chk_SnapRaum"
        Me.chk_SnapRaum.Size = New System.Drawing.Size(60, 20)
        Me.chk_SnapRaum.TabIndex = 120
        Me.chk_SnapRaum.Tag = "ColFg_1"
        Me.chk_SnapRaum.Text = "Raum"
        Me.chk_SnapRaum.UseVisualStyleBackColor = True
        'chk_SnapGrafikLines
        Me.chk_SnapGrafikLines.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SnapGrafikLines.AutoSize = True
        Me.chk_SnapGrafikLines.Checked = True
        Me.chk_SnapGrafikLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SnapGrafikLines.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SnapGrafikLines.Location = New System.Drawing.Point(161, 40)
        Me.chk_SnapGrafikLines.Name = "chk_SnapGrafikLines"
        Me.chk_SnapGrafikLines.Size = New System.Drawing.Size(60, 20)
        Me.chk_SnapGrafikLines.TabIndex = 123
        Me.chk_SnapGrafikLines.Tag = "ColFg_1"
        Me.chk_SnapGrafikLines.Text = "Linien"
        Me.chk_SnapGrafikLines.UseVisualStyleBackColor = True
        'chk_SnapGrafikImage
        Me.chk_SnapGrafikImage.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SnapGrafikImage.AutoSize = True
        Me.chk_SnapGrafikImage.Checked = True
        Me.chk_SnapGrafikImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SnapGrafikImage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SnapGrafikImage.Location = New System.Drawing.Point(161, 70)
        Me.chk_SnapGrafikImage.Name = "chk_SnapGrafikImage"
        Me.chk_SnapGrafikImage.Size = New System.Drawing.Size(59, 20)
        Me.chk_SnapGrafikImage.TabIndex = 124
        Me.chk_SnapGrafikImage.Tag = "ColFg_1"
        Me.chk_SnapGrafikImage.Text = "Bilder"
        Me.chk_SnapGrafikImage.UseVisualStyleBackColor = True
        'Selection
        Me.Selection.BackColor = System.Drawing.Color.Silver
        Me.Selection.Controls.Add(Me.PanelSelectObjects)
        Me.Selection.Location = New System.Drawing.Point(4, 26)
        Me.Selection.Name = "Selection"
        Me.Selection.Padding = New System.Windows.Forms.Padding(3)
        Me.Selection.Size = New System.Drawing.Size(322, 296)
        Me.Selection.TabIndex = 4
        Me.Selection.Tag = "ColBg_2"
        Me.Selection.Text = "Selektieren"
        'PanelSelectObjects
        Me.PanelSelectObjects.ColumnCount = 2
        Me.PanelSelectObjects.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelSelectObjects.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelSelectObjects.Controls.Add(Me.chk_Selection, 0, 0)
        Me.PanelSelectObjects.Controls.Add(Me.chk_SelectLicht, 0, 3)
        Me.PanelSelectObjects.Controls.Add(Me.chk_SelectFenster, 0, 2)
        Me.PanelSelectObjects.Controls.Add(Me.chk_Public, 0, 4)
        Me.PanelSelectObjects.Controls.Add(Me.chk_SelectRaum, 0, 1)
        Me.PanelSelectObjects.Controls.Add(Me.chk_SelectGrafik, 1, 1)
        Me.PanelSelectObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSelectObjects.Location = New System.Drawing.Point(3, 3)
        Me.PanelSelectObjects.Name = "PanelSelectObjects"
        Me.PanelSelectObjects.RowCount = 6
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.PanelSelectObjects.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelSelectObjects.Size = New System.Drawing.Size(316, 290)
        Me.PanelSelectObjects.TabIndex = 128
        Me.PanelSelectObjects.Tag = "ColBg_2"
        'chk_Selection
        Me.chk_Selection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_Selection.AutoSize = True
        Me.PanelSelectObjects.SetColumnSpan(Me.chk_Selection, 2)
        Me.chk_Selection.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk_Selection.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Selection.Location = New System.Drawing.Point(3, 7)
        Me.chk_Selection.Name = "chk_Selection"
        Me.chk_Selection.Size = New System.Drawing.Size(175, 20)
        Me.chk_Selection.TabIndex = 127
        Me.chk_Selection.TabStop = False
        Me.chk_Selection.Tag = "ColBg_2;ColFg_1"
        Me.chk_Selection.Text = "Selektion einschränken"
        Me.chk_Selection.UseVisualStyleBackColor = True
        'chk_SelectLicht
        Me.chk_SelectLicht.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SelectLicht.AutoSize = True
        Me.chk_SelectLicht.Checked = True
        Me.chk_SelectLicht.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SelectLicht.Enabled = False
        Me.chk_SelectLicht.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SelectLicht.Location = New System.Drawing.Point(3, 100)
        Me.chk_SelectLicht.Name = "chk_SelectLicht"
        Me.chk_SelectLicht.Size = New System.Drawing.Size(54, 20)
        Me.chk_SelectLicht.TabIndex = 122
        Me.chk_SelectLicht.Tag = "ColFg_1"
        Me.chk_SelectLicht.Text = "Licht"
        Me.chk_SelectLicht.UseVisualStyleBackColor = True
        'chk_SelectFenster
        Me.chk_SelectFenster.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SelectFenster.AutoSize = True
        Me.chk_SelectFenster.Checked = True
        Me.chk_SelectFenster.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SelectFenster.Enabled = False
        Me.chk_SelectFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SelectFenster.Location = New System.Drawing.Point(3, 70)
        Me.chk_SelectFenster.Name = "chk_SelectFenster"
        Me.chk_SelectFenster.Size = New System.Drawing.Size(70, 20)
        Me.chk_SelectFenster.TabIndex = 121
        Me.chk_SelectFenster.Tag = "ColFg_1"
        Me.chk_SelectFenster.Text = "Fenster"
        Me.chk_SelectFenster.UseVisualStyleBackColor = True
        'chk_Public
        Me.chk_Public.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_Public.AutoSize = True
        Me.chk_Public.Checked = True
        Me.chk_Public.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PanelSelectObjects.SetColumnSpan(Me.chk_Public, 2)
        Me.chk_Public.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Public.Location = New System.Drawing.Point(3, 130)
        Me.chk_Public.Name = "chk_Public"
        Me.chk_Public.Size = New System.Drawing.Size(260, 20)
        Me.chk_Public.TabIndex = 125
        Me.chk_Public.Tag = "ColFg_1"
        Me.chk_Public.Text = "öffentlich (für Google Home bereitstellen)"
        Me.chk_Public.UseVisualStyleBackColor = True
        'chk_SelectRaum
        Me.chk_SelectRaum.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SelectRaum.AutoSize = True
        Me.chk_SelectRaum.Checked = True
        Me.chk_SelectRaum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SelectRaum.Enabled = False
        Me.chk_SelectRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SelectRaum.Location = New System.Drawing.Point(3, 40)
        Me.chk_SelectRaum.Name = "chk_SelectRaum"
        Me.chk_SelectRaum.Size = New System.Drawing.Size(60, 20)
        Me.chk_SelectRaum.TabIndex = 120
        Me.chk_SelectRaum.Tag = "ColFg_1"
        Me.chk_SelectRaum.Text = "Raum"
        Me.chk_SelectRaum.UseVisualStyleBackColor = True
        'chk_SelectGrafik
        Me.chk_SelectGrafik.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_SelectGrafik.AutoSize = True
        Me.chk_SelectGrafik.Checked = True
        Me.chk_SelectGrafik.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SelectGrafik.Enabled = False
        Me.chk_SelectGrafik.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SelectGrafik.Location = New System.Drawing.Point(161, 40)
        Me.chk_SelectGrafik.Name = "chk_SelectGrafik"
        Me.chk_SelectGrafik.Size = New System.Drawing.Size(60, 20)
        Me.chk_SelectGrafik.TabIndex = 124
        Me.chk_SelectGrafik.Tag = "ColFg_1"
        Me.chk_SelectGrafik.Text = "Grafik"
        Me.chk_SelectGrafik.UseVisualStyleBackColor = True
        'csGrafikEditor
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.TLPanelMain)
        Me.Controls.Add(Me.txt_Dummy)
        Me.MinimumSize = New System.Drawing.Size(520, 500)
        Me.Name = "csGrafikEditor"
        Me.Size = New System.Drawing.Size(673, 586)
        Me.Tag = "ColBg_1"
        Me.TLPanelMain.ResumeLayout(False)
        Me.TLPanelMain.PerformLayout()
        Me.tlpGrafikList.ResumeLayout(False)
        Me.tlpGrafikList.PerformLayout()
        CType(Me.btn_ShowHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabObjectType.ResumeLayout(False)
        Me.Raum.ResumeLayout(False)
        Me.tpl_Raum.ResumeLayout(False)
        Me.tpl_Raum.PerformLayout()
        Me.Fenster.ResumeLayout(False)
        Me.tpl_Fenster.ResumeLayout(False)
        Me.tpl_Fenster.PerformLayout()
        Me.Licht.ResumeLayout(False)
        Me.tpl_Licht.ResumeLayout(False)
        Me.tpl_Licht.PerformLayout()
        Me.Grafik.ResumeLayout(False)
        Me.tpl_Grafik.ResumeLayout(False)
        Me.tpl_Grafik.PerformLayout()
        Me.Panel_GrafikType.ResumeLayout(False)
        Me.Panel_GrafikType.PerformLayout()
        CType(Me.Pic_GrafikTextColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabProperties.ResumeLayout(False)
        Me.Objekt.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ObjectTrash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectStdBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectOnBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectOffBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Allgemein.ResumeLayout(False)
        Me.TLPanel_Algemein.ResumeLayout(False)
        Me.TLPanel_Algemein.PerformLayout()
        Me.Effekte.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Fangen.ResumeLayout(False)
        Me.PanelSnapObjects.ResumeLayout(False)
        Me.PanelSnapObjects.PerformLayout()
        Me.Selection.ResumeLayout(False)
        Me.PanelSelectObjects.ResumeLayout(False)
        Me.PanelSelectObjects.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
