<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeiz
    Inherits DalmeRex.BaseForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHeiz))
        Me.PanelHeizSettings0 = New System.Windows.Forms.Panel()
        Me.Img_Error = New System.Windows.Forms.PictureBox()
        Me.lab_TimeProgHilfe = New System.Windows.Forms.Label()
        Me.csTimeProgHeiz = New DalmeRex.csTimeControl()
        Me.rb_TimeProgHeiz2 = New System.Windows.Forms.RadioButton()
        Me.rb_TimeProgHeiz1 = New System.Windows.Forms.RadioButton()
        Me.rb_TimeProgHeiz0 = New System.Windows.Forms.RadioButton()
        Me.csOnOff_Heizung = New DalmeRex.csOnOff_Button()
        Me.PanelHeizSettings1 = New System.Windows.Forms.Panel()
        Me.csTimeProgBrauchWasser = New DalmeRex.csTimeControl()
        Me.csOnOff_BrauchWasser = New DalmeRex.csOnOff_Button()
        Me.PanelHeizSettings2 = New System.Windows.Forms.Panel()
        Me.csTimeProgZirk = New DalmeRex.csTimeControl()
        Me.csOnOff_Zirk = New DalmeRex.csOnOff_Button()
        Me.lab_offeneVentile = New System.Windows.Forms.Label()
        Me.lab_BrauchWasserLaufzeit = New System.Windows.Forms.Label()
        Me.lab_HeizungLaufzeit = New System.Windows.Forms.Label()
        Me.lab_HeizTimeToLast = New System.Windows.Forms.Label()
        Me.csHeizSchaltPunktWetter = New DalmeRex.csShowLimit()
        Me.csHeizSchaltPunktSonne = New DalmeRex.csShowLimit()
        Me.csHeizSchaltPunktTemp = New DalmeRex.csShowLimit()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.csHeizSchaltPunkt = New DalmeRex.csShowLimit()
        Me.csUpDown_WasserDelta = New DalmeRex.csSlider()
        Me.csUpDown_HeizStabTakt = New DalmeRex.csSlider()
        Me.csUpDown_HeizStabGrenzTemp = New DalmeRex.csSlider()
        Me.csUpDown_VorhersageAIFaktor = New DalmeRex.csSlider()
        Me.csUpDown_SonneAIFaktor = New DalmeRex.csSlider()
        Me.csUpDown_TempAIFaktor = New DalmeRex.csSlider()
        Me.csUpDown_HeizTakt = New DalmeRex.csSlider()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmd_BackImgReglerOpen = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Activ = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CsLine3 = New DalmeRex.csLine()
        Me.Img_Zirkulation = New DalmeRex.csImageBox()
        Me.Img_LadePumpe = New DalmeRex.csImageBox()
        Me.Img_BrauchWasser = New DalmeRex.csImageBox()
        Me.Img_HeizPumpe = New DalmeRex.csImageBox()
        Me.Img_Heizung = New DalmeRex.csImageBox()
        Me.Img_SolePumpe = New DalmeRex.csImageBox()
        Me.csUpDown_TempSollTag = New DalmeRex.csSlider()
        Me.csUpDown_TempSollNacht = New DalmeRex.csSlider()
        Me.csUpDown_TempMaxHeizVorlauf = New DalmeRex.csSlider()
        Me.csUpDown_TempGrenzAussen = New DalmeRex.csSlider()
        Me.csUpDown_TempSollBrauchWasserTag = New DalmeRex.csSlider()
        Me.csUpDown_TempSollBrauchWasserNacht = New DalmeRex.csSlider()
        Me.rb_HeizSettings3 = New DalmeRex.csRadioButton()
        Me.rb_HeizSettings2 = New DalmeRex.csRadioButton()
        Me.rb_HeizSettings1 = New DalmeRex.csRadioButton()
        Me.rb_HeizSettings0 = New DalmeRex.csRadioButton()
        Me.PanelHeizSettings3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Img_MainHeizung = New System.Windows.Forms.PictureBox()
        Me.PanelHeizSettings0.SuspendLayout()
        CType(Me.Img_Error, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelHeizSettings1.SuspendLayout()
        Me.PanelHeizSettings2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelHeizSettings3.SuspendLayout()
        CType(Me.Img_MainHeizung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelHeizSettings0
        '
        Me.PanelHeizSettings0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelHeizSettings0.BackColor = System.Drawing.Color.Silver
        Me.PanelHeizSettings0.Controls.Add(Me.Img_Error)
        Me.PanelHeizSettings0.Controls.Add(Me.lab_TimeProgHilfe)
        Me.PanelHeizSettings0.Controls.Add(Me.csTimeProgHeiz)
        Me.PanelHeizSettings0.Controls.Add(Me.rb_TimeProgHeiz2)
        Me.PanelHeizSettings0.Controls.Add(Me.rb_TimeProgHeiz1)
        Me.PanelHeizSettings0.Controls.Add(Me.rb_TimeProgHeiz0)
        Me.PanelHeizSettings0.Controls.Add(Me.csOnOff_Heizung)
        Me.PanelHeizSettings0.Location = New System.Drawing.Point(640, 52)
        Me.PanelHeizSettings0.Name = "PanelHeizSettings0"
        Me.PanelHeizSettings0.Size = New System.Drawing.Size(632, 590)
        Me.PanelHeizSettings0.TabIndex = 10
        Me.PanelHeizSettings0.Tag = "ColBg_1"
        '
        'Img_Error
        '
        Me.Img_Error.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Img_Error.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_Error.Location = New System.Drawing.Point(456, 28)
        Me.Img_Error.Name = "Img_Error"
        Me.Img_Error.Size = New System.Drawing.Size(60, 60)
        Me.Img_Error.TabIndex = 15
        Me.Img_Error.TabStop = False
        Me.Img_Error.Visible = False
        '
        'lab_TimeProgHilfe
        '
        Me.lab_TimeProgHilfe.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lab_TimeProgHilfe.AutoSize = True
        Me.lab_TimeProgHilfe.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_TimeProgHilfe.Location = New System.Drawing.Point(517, 35)
        Me.lab_TimeProgHilfe.Name = "lab_TimeProgHilfe"
        Me.lab_TimeProgHilfe.Size = New System.Drawing.Size(32, 16)
        Me.lab_TimeProgHilfe.TabIndex = 14
        Me.lab_TimeProgHilfe.Text = "Hilfe"
        Me.lab_TimeProgHilfe.Visible = False
        '
        'csTimeProgHeiz
        '
        Me.csTimeProgHeiz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.csTimeProgHeiz.Location = New System.Drawing.Point(38, 110)
        Me.csTimeProgHeiz.Name = "csTimeProgHeiz"
        Me.csTimeProgHeiz.Size = New System.Drawing.Size(555, 447)
        Me.csTimeProgHeiz.TabIndex = 13
        Me.csTimeProgHeiz.Tag = "ColBg_2;ColFg_1"
        '
        'rb_TimeProgHeiz2
        '
        Me.rb_TimeProgHeiz2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_TimeProgHeiz2.BackColor = System.Drawing.Color.Transparent
        Me.rb_TimeProgHeiz2.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rb_TimeProgHeiz2.Location = New System.Drawing.Point(386, 39)
        Me.rb_TimeProgHeiz2.Name = "rb_TimeProgHeiz2"
        Me.rb_TimeProgHeiz2.Size = New System.Drawing.Size(64, 35)
        Me.rb_TimeProgHeiz2.TabIndex = 12
        Me.rb_TimeProgHeiz2.Tag = "-"
        Me.rb_TimeProgHeiz2.Text = "P3"
        Me.rb_TimeProgHeiz2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb_TimeProgHeiz2.UseVisualStyleBackColor = False
        '
        'rb_TimeProgHeiz1
        '
        Me.rb_TimeProgHeiz1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_TimeProgHeiz1.BackColor = System.Drawing.Color.Transparent
        Me.rb_TimeProgHeiz1.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rb_TimeProgHeiz1.Location = New System.Drawing.Point(309, 39)
        Me.rb_TimeProgHeiz1.Name = "rb_TimeProgHeiz1"
        Me.rb_TimeProgHeiz1.Size = New System.Drawing.Size(64, 35)
        Me.rb_TimeProgHeiz1.TabIndex = 11
        Me.rb_TimeProgHeiz1.Tag = "-"
        Me.rb_TimeProgHeiz1.Text = "P2"
        Me.rb_TimeProgHeiz1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb_TimeProgHeiz1.UseVisualStyleBackColor = False
        '
        'rb_TimeProgHeiz0
        '
        Me.rb_TimeProgHeiz0.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_TimeProgHeiz0.BackColor = System.Drawing.Color.Transparent
        Me.rb_TimeProgHeiz0.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rb_TimeProgHeiz0.Location = New System.Drawing.Point(232, 39)
        Me.rb_TimeProgHeiz0.Name = "rb_TimeProgHeiz0"
        Me.rb_TimeProgHeiz0.Size = New System.Drawing.Size(64, 35)
        Me.rb_TimeProgHeiz0.TabIndex = 10
        Me.rb_TimeProgHeiz0.Tag = "-"
        Me.rb_TimeProgHeiz0.Text = "P1"
        Me.rb_TimeProgHeiz0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb_TimeProgHeiz0.UseVisualStyleBackColor = False
        '
        'csOnOff_Heizung
        '
        Me.csOnOff_Heizung.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_Heizung.Border = 3
        Me.csOnOff_Heizung.Image = Nothing
        Me.csOnOff_Heizung.Location = New System.Drawing.Point(40, 35)
        Me.csOnOff_Heizung.Margin = New System.Windows.Forms.Padding(18, 20, 18, 20)
        Me.csOnOff_Heizung.Name = "csOnOff_Heizung"
        Me.csOnOff_Heizung.Size = New System.Drawing.Size(171, 42)
        Me.csOnOff_Heizung.TabIndex = 4
        Me.csOnOff_Heizung.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_Heizung.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Heizung.TextLabel = "Heizprogramm"
        Me.csOnOff_Heizung.TriStateMode = False
        Me.csOnOff_Heizung.TriVal = 0
        Me.csOnOff_Heizung.Value = False
        '
        'PanelHeizSettings1
        '
        Me.PanelHeizSettings1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelHeizSettings1.BackColor = System.Drawing.Color.DarkGray
        Me.PanelHeizSettings1.Controls.Add(Me.csTimeProgBrauchWasser)
        Me.PanelHeizSettings1.Controls.Add(Me.csOnOff_BrauchWasser)
        Me.PanelHeizSettings1.Location = New System.Drawing.Point(929, 35)
        Me.PanelHeizSettings1.Name = "PanelHeizSettings1"
        Me.PanelHeizSettings1.Size = New System.Drawing.Size(632, 590)
        Me.PanelHeizSettings1.TabIndex = 12
        Me.PanelHeizSettings1.Tag = "ColBg_1"
        '
        'csTimeProgBrauchWasser
        '
        Me.csTimeProgBrauchWasser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.csTimeProgBrauchWasser.Location = New System.Drawing.Point(38, 110)
        Me.csTimeProgBrauchWasser.Name = "csTimeProgBrauchWasser"
        Me.csTimeProgBrauchWasser.Size = New System.Drawing.Size(555, 447)
        Me.csTimeProgBrauchWasser.TabIndex = 14
        Me.csTimeProgBrauchWasser.Tag = "ColBg_2;ColFg_1"
        '
        'csOnOff_BrauchWasser
        '
        Me.csOnOff_BrauchWasser.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_BrauchWasser.Border = 3
        Me.csOnOff_BrauchWasser.Image = Nothing
        Me.csOnOff_BrauchWasser.Location = New System.Drawing.Point(40, 35)
        Me.csOnOff_BrauchWasser.Margin = New System.Windows.Forms.Padding(18, 20, 18, 20)
        Me.csOnOff_BrauchWasser.Name = "csOnOff_BrauchWasser"
        Me.csOnOff_BrauchWasser.Size = New System.Drawing.Size(171, 42)
        Me.csOnOff_BrauchWasser.TabIndex = 9
        Me.csOnOff_BrauchWasser.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_BrauchWasser.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_BrauchWasser.TextLabel = "Brauchwasser"
        Me.csOnOff_BrauchWasser.TriStateMode = False
        Me.csOnOff_BrauchWasser.TriVal = 0
        Me.csOnOff_BrauchWasser.Value = False
        '
        'PanelHeizSettings2
        '
        Me.PanelHeizSettings2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelHeizSettings2.BackColor = System.Drawing.Color.DarkGray
        Me.PanelHeizSettings2.Controls.Add(Me.csTimeProgZirk)
        Me.PanelHeizSettings2.Controls.Add(Me.csOnOff_Zirk)
        Me.PanelHeizSettings2.Location = New System.Drawing.Point(947, 18)
        Me.PanelHeizSettings2.Name = "PanelHeizSettings2"
        Me.PanelHeizSettings2.Size = New System.Drawing.Size(632, 590)
        Me.PanelHeizSettings2.TabIndex = 13
        Me.PanelHeizSettings2.Tag = "ColBg_1"
        '
        'csTimeProgZirk
        '
        Me.csTimeProgZirk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.csTimeProgZirk.Location = New System.Drawing.Point(38, 110)
        Me.csTimeProgZirk.Name = "csTimeProgZirk"
        Me.csTimeProgZirk.Size = New System.Drawing.Size(555, 447)
        Me.csTimeProgZirk.TabIndex = 15
        Me.csTimeProgZirk.Tag = "ColBg_2;ColFg_1"
        '
        'csOnOff_Zirk
        '
        Me.csOnOff_Zirk.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_Zirk.Border = 3
        Me.csOnOff_Zirk.Image = Nothing
        Me.csOnOff_Zirk.Location = New System.Drawing.Point(40, 35)
        Me.csOnOff_Zirk.Margin = New System.Windows.Forms.Padding(18, 20, 18, 20)
        Me.csOnOff_Zirk.Name = "csOnOff_Zirk"
        Me.csOnOff_Zirk.Size = New System.Drawing.Size(163, 42)
        Me.csOnOff_Zirk.TabIndex = 11
        Me.csOnOff_Zirk.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_Zirk.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Zirk.TextLabel = "Zirkulation"
        Me.csOnOff_Zirk.TriStateMode = False
        Me.csOnOff_Zirk.TriVal = 0
        Me.csOnOff_Zirk.Value = False
        '
        'lab_offeneVentile
        '
        Me.lab_offeneVentile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_offeneVentile.BackColor = System.Drawing.Color.White
        Me.lab_offeneVentile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lab_offeneVentile.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_offeneVentile.Location = New System.Drawing.Point(478, 535)
        Me.lab_offeneVentile.Margin = New System.Windows.Forms.Padding(5)
        Me.lab_offeneVentile.Name = "lab_offeneVentile"
        Me.lab_offeneVentile.Size = New System.Drawing.Size(116, 26)
        Me.lab_offeneVentile.TabIndex = 22
        Me.lab_offeneVentile.Tag = "-"
        Me.lab_offeneVentile.Text = "0"
        Me.lab_offeneVentile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_BrauchWasserLaufzeit
        '
        Me.lab_BrauchWasserLaufzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_BrauchWasserLaufzeit.BackColor = System.Drawing.Color.White
        Me.lab_BrauchWasserLaufzeit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lab_BrauchWasserLaufzeit.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_BrauchWasserLaufzeit.Location = New System.Drawing.Point(478, 471)
        Me.lab_BrauchWasserLaufzeit.Margin = New System.Windows.Forms.Padding(5)
        Me.lab_BrauchWasserLaufzeit.Name = "lab_BrauchWasserLaufzeit"
        Me.lab_BrauchWasserLaufzeit.Size = New System.Drawing.Size(116, 26)
        Me.lab_BrauchWasserLaufzeit.TabIndex = 21
        Me.lab_BrauchWasserLaufzeit.Tag = "-"
        Me.lab_BrauchWasserLaufzeit.Text = "0"
        Me.lab_BrauchWasserLaufzeit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_HeizungLaufzeit
        '
        Me.lab_HeizungLaufzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_HeizungLaufzeit.BackColor = System.Drawing.Color.White
        Me.lab_HeizungLaufzeit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lab_HeizungLaufzeit.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_HeizungLaufzeit.Location = New System.Drawing.Point(478, 401)
        Me.lab_HeizungLaufzeit.Margin = New System.Windows.Forms.Padding(5)
        Me.lab_HeizungLaufzeit.Name = "lab_HeizungLaufzeit"
        Me.lab_HeizungLaufzeit.Size = New System.Drawing.Size(116, 26)
        Me.lab_HeizungLaufzeit.TabIndex = 20
        Me.lab_HeizungLaufzeit.Tag = "-"
        Me.lab_HeizungLaufzeit.Text = "0"
        Me.lab_HeizungLaufzeit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_HeizTimeToLast
        '
        Me.lab_HeizTimeToLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_HeizTimeToLast.BackColor = System.Drawing.Color.White
        Me.lab_HeizTimeToLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lab_HeizTimeToLast.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_HeizTimeToLast.Location = New System.Drawing.Point(478, 331)
        Me.lab_HeizTimeToLast.Margin = New System.Windows.Forms.Padding(5)
        Me.lab_HeizTimeToLast.Name = "lab_HeizTimeToLast"
        Me.lab_HeizTimeToLast.Size = New System.Drawing.Size(116, 26)
        Me.lab_HeizTimeToLast.TabIndex = 19
        Me.lab_HeizTimeToLast.Tag = "-"
        Me.lab_HeizTimeToLast.Text = "0"
        Me.lab_HeizTimeToLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'csHeizSchaltPunktWetter
        '
        Me.csHeizSchaltPunktWetter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csHeizSchaltPunktWetter.BackColor = System.Drawing.Color.DarkGray
        Me.csHeizSchaltPunktWetter.DecPlace = 0
        Me.csHeizSchaltPunktWetter.Extention = Nothing
        Me.csHeizSchaltPunktWetter.ForeColorL = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.csHeizSchaltPunktWetter.ForeColorR = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.csHeizSchaltPunktWetter.Location = New System.Drawing.Point(478, 258)
        Me.csHeizSchaltPunktWetter.Margin = New System.Windows.Forms.Padding(5)
        Me.csHeizSchaltPunktWetter.Max = 3
        Me.csHeizSchaltPunktWetter.Min = -3
        Me.csHeizSchaltPunktWetter.Name = "csHeizSchaltPunktWetter"
        Me.csHeizSchaltPunktWetter.ShowSplitter = True
        Me.csHeizSchaltPunktWetter.ShowTextType = DalmeRex.eShowCaptionType.[ShowNone]
        Me.csHeizSchaltPunktWetter.Size = New System.Drawing.Size(116, 32)
        Me.csHeizSchaltPunktWetter.SplitterColor = System.Drawing.Color.Gray
        Me.csHeizSchaltPunktWetter.TabIndex = 18
        Me.csHeizSchaltPunktWetter.Value = 0!
        '
        'csHeizSchaltPunktSonne
        '
        Me.csHeizSchaltPunktSonne.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csHeizSchaltPunktSonne.BackColor = System.Drawing.Color.DarkGray
        Me.csHeizSchaltPunktSonne.DecPlace = 0
        Me.csHeizSchaltPunktSonne.Extention = Nothing
        Me.csHeizSchaltPunktSonne.ForeColorL = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.csHeizSchaltPunktSonne.ForeColorR = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.csHeizSchaltPunktSonne.Location = New System.Drawing.Point(478, 188)
        Me.csHeizSchaltPunktSonne.Margin = New System.Windows.Forms.Padding(5)
        Me.csHeizSchaltPunktSonne.Max = 3
        Me.csHeizSchaltPunktSonne.Min = -3
        Me.csHeizSchaltPunktSonne.Name = "csHeizSchaltPunktSonne"
        Me.csHeizSchaltPunktSonne.ShowSplitter = True
        Me.csHeizSchaltPunktSonne.ShowTextType = DalmeRex.eShowCaptionType.[ShowNone]
        Me.csHeizSchaltPunktSonne.Size = New System.Drawing.Size(116, 32)
        Me.csHeizSchaltPunktSonne.SplitterColor = System.Drawing.Color.Gray
        Me.csHeizSchaltPunktSonne.TabIndex = 17
        Me.csHeizSchaltPunktSonne.Value = 0!
        '
        'csHeizSchaltPunktTemp
        '
        Me.csHeizSchaltPunktTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csHeizSchaltPunktTemp.BackColor = System.Drawing.Color.DarkGray
        Me.csHeizSchaltPunktTemp.DecPlace = 0
        Me.csHeizSchaltPunktTemp.Extention = Nothing
        Me.csHeizSchaltPunktTemp.ForeColorL = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.csHeizSchaltPunktTemp.ForeColorR = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.csHeizSchaltPunktTemp.Location = New System.Drawing.Point(478, 118)
        Me.csHeizSchaltPunktTemp.Margin = New System.Windows.Forms.Padding(5)
        Me.csHeizSchaltPunktTemp.Max = 3
        Me.csHeizSchaltPunktTemp.Min = -3
        Me.csHeizSchaltPunktTemp.Name = "csHeizSchaltPunktTemp"
        Me.csHeizSchaltPunktTemp.ShowSplitter = True
        Me.csHeizSchaltPunktTemp.ShowTextType = DalmeRex.eShowCaptionType.[ShowNone]
        Me.csHeizSchaltPunktTemp.Size = New System.Drawing.Size(116, 32)
        Me.csHeizSchaltPunktTemp.SplitterColor = System.Drawing.Color.Gray
        Me.csHeizSchaltPunktTemp.TabIndex = 16
        Me.csHeizSchaltPunktTemp.Value = 0!
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(378, 532)
        Me.Label8.Margin = New System.Windows.Forms.Padding(5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 32)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "geöffnete Heizventile:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(347, 476)
        Me.Label7.Margin = New System.Windows.Forms.Padding(5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Laufzeit Wasser:"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(341, 406)
        Me.Label6.Margin = New System.Windows.Forms.Padding(5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Laufzeit Heizung:"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(326, 336)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(142, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Heizung Takt Delay:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(331, 256)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 36)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Anteil Wettervorhersage"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(366, 195)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Anteil Sonne:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(326, 125)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Anteil Aussentemp:"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(340, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 18)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "HeizSchaltpunkt:"
        '
        'csHeizSchaltPunkt
        '
        Me.csHeizSchaltPunkt.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csHeizSchaltPunkt.BackColor = System.Drawing.Color.DarkGray
        Me.csHeizSchaltPunkt.DecPlace = 0
        Me.csHeizSchaltPunkt.Extention = Nothing
        Me.csHeizSchaltPunkt.ForeColorL = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.csHeizSchaltPunkt.ForeColorR = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.csHeizSchaltPunkt.Location = New System.Drawing.Point(478, 48)
        Me.csHeizSchaltPunkt.Margin = New System.Windows.Forms.Padding(5)
        Me.csHeizSchaltPunkt.Max = 3
        Me.csHeizSchaltPunkt.Min = -3
        Me.csHeizSchaltPunkt.Name = "csHeizSchaltPunkt"
        Me.csHeizSchaltPunkt.ShowSplitter = True
        Me.csHeizSchaltPunkt.ShowTextType = DalmeRex.eShowCaptionType.[ShowNone]
        Me.csHeizSchaltPunkt.Size = New System.Drawing.Size(116, 32)
        Me.csHeizSchaltPunkt.SplitterColor = System.Drawing.Color.Gray
        Me.csHeizSchaltPunkt.TabIndex = 7
        Me.csHeizSchaltPunkt.Value = 0!
        '
        'csUpDown_WasserDelta
        '
        Me.csUpDown_WasserDelta.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_WasserDelta.Dif = 1.0!
        Me.csUpDown_WasserDelta.Extention = "°C"
        Me.csUpDown_WasserDelta.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_WasserDelta.Image = Nothing
        Me.csUpDown_WasserDelta.Location = New System.Drawing.Point(36, 459)
        Me.csUpDown_WasserDelta.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_WasserDelta.Maximum = 10
        Me.csUpDown_WasserDelta.Minimum = 1
        Me.csUpDown_WasserDelta.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_WasserDelta.Name = "csUpDown_WasserDelta"
        Me.csUpDown_WasserDelta.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_WasserDelta.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_WasserDelta.ShowImage = True
        Me.csUpDown_WasserDelta.ShowTrackLine = False
        Me.csUpDown_WasserDelta.ShowValue = True
        Me.csUpDown_WasserDelta.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_WasserDelta.TabIndex = 6
        Me.csUpDown_WasserDelta.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_WasserDelta.ThumbSize = 80
        Me.csUpDown_WasserDelta.Value = 5.0!
        Me.csUpDown_WasserDelta.ValueFormat = ""
        '
        'csUpDown_HeizStabTakt
        '
        Me.csUpDown_HeizStabTakt.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_HeizStabTakt.Dif = 1.0!
        Me.csUpDown_HeizStabTakt.Extention = "min"
        Me.csUpDown_HeizStabTakt.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_HeizStabTakt.Image = Nothing
        Me.csUpDown_HeizStabTakt.Location = New System.Drawing.Point(36, 389)
        Me.csUpDown_HeizStabTakt.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizStabTakt.Maximum = 100
        Me.csUpDown_HeizStabTakt.Minimum = 1
        Me.csUpDown_HeizStabTakt.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_HeizStabTakt.Name = "csUpDown_HeizStabTakt"
        Me.csUpDown_HeizStabTakt.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_HeizStabTakt.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizStabTakt.ShowImage = True
        Me.csUpDown_HeizStabTakt.ShowTrackLine = False
        Me.csUpDown_HeizStabTakt.ShowValue = True
        Me.csUpDown_HeizStabTakt.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_HeizStabTakt.TabIndex = 5
        Me.csUpDown_HeizStabTakt.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_HeizStabTakt.ThumbSize = 80
        Me.csUpDown_HeizStabTakt.Value = 30.0!
        Me.csUpDown_HeizStabTakt.ValueFormat = ""
        '
        'csUpDown_HeizStabGrenzTemp
        '
        Me.csUpDown_HeizStabGrenzTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_HeizStabGrenzTemp.Dif = 1.0!
        Me.csUpDown_HeizStabGrenzTemp.Extention = "°C"
        Me.csUpDown_HeizStabGrenzTemp.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_HeizStabGrenzTemp.Image = Nothing
        Me.csUpDown_HeizStabGrenzTemp.Location = New System.Drawing.Point(36, 319)
        Me.csUpDown_HeizStabGrenzTemp.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizStabGrenzTemp.Maximum = 0
        Me.csUpDown_HeizStabGrenzTemp.Minimum = -25
        Me.csUpDown_HeizStabGrenzTemp.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_HeizStabGrenzTemp.Name = "csUpDown_HeizStabGrenzTemp"
        Me.csUpDown_HeizStabGrenzTemp.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_HeizStabGrenzTemp.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizStabGrenzTemp.ShowImage = True
        Me.csUpDown_HeizStabGrenzTemp.ShowTrackLine = False
        Me.csUpDown_HeizStabGrenzTemp.ShowValue = True
        Me.csUpDown_HeizStabGrenzTemp.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_HeizStabGrenzTemp.TabIndex = 4
        Me.csUpDown_HeizStabGrenzTemp.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_HeizStabGrenzTemp.ThumbSize = 80
        Me.csUpDown_HeizStabGrenzTemp.Value = -15.0!
        Me.csUpDown_HeizStabGrenzTemp.ValueFormat = ""
        '
        'csUpDown_VorhersageAIFaktor
        '
        Me.csUpDown_VorhersageAIFaktor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_VorhersageAIFaktor.Dif = 1.0!
        Me.csUpDown_VorhersageAIFaktor.Extention = "%"
        Me.csUpDown_VorhersageAIFaktor.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_VorhersageAIFaktor.Image = Nothing
        Me.csUpDown_VorhersageAIFaktor.Location = New System.Drawing.Point(36, 249)
        Me.csUpDown_VorhersageAIFaktor.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_VorhersageAIFaktor.Maximum = 50
        Me.csUpDown_VorhersageAIFaktor.Minimum = 0
        Me.csUpDown_VorhersageAIFaktor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_VorhersageAIFaktor.Name = "csUpDown_VorhersageAIFaktor"
        Me.csUpDown_VorhersageAIFaktor.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_VorhersageAIFaktor.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_VorhersageAIFaktor.ShowImage = True
        Me.csUpDown_VorhersageAIFaktor.ShowTrackLine = False
        Me.csUpDown_VorhersageAIFaktor.ShowValue = True
        Me.csUpDown_VorhersageAIFaktor.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_VorhersageAIFaktor.TabIndex = 3
        Me.csUpDown_VorhersageAIFaktor.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_VorhersageAIFaktor.ThumbSize = 80
        Me.csUpDown_VorhersageAIFaktor.Value = 0.0!
        Me.csUpDown_VorhersageAIFaktor.ValueFormat = ""
        '
        'csUpDown_SonneAIFaktor
        '
        Me.csUpDown_SonneAIFaktor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_SonneAIFaktor.Dif = 1.0!
        Me.csUpDown_SonneAIFaktor.Extention = "%"
        Me.csUpDown_SonneAIFaktor.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_SonneAIFaktor.Image = Nothing
        Me.csUpDown_SonneAIFaktor.Location = New System.Drawing.Point(36, 179)
        Me.csUpDown_SonneAIFaktor.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_SonneAIFaktor.Maximum = 50
        Me.csUpDown_SonneAIFaktor.Minimum = 0
        Me.csUpDown_SonneAIFaktor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_SonneAIFaktor.Name = "csUpDown_SonneAIFaktor"
        Me.csUpDown_SonneAIFaktor.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_SonneAIFaktor.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_SonneAIFaktor.ShowImage = True
        Me.csUpDown_SonneAIFaktor.ShowTrackLine = False
        Me.csUpDown_SonneAIFaktor.ShowValue = True
        Me.csUpDown_SonneAIFaktor.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_SonneAIFaktor.TabIndex = 2
        Me.csUpDown_SonneAIFaktor.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_SonneAIFaktor.ThumbSize = 80
        Me.csUpDown_SonneAIFaktor.Value = 0.0!
        Me.csUpDown_SonneAIFaktor.ValueFormat = ""
        '
        'csUpDown_TempAIFaktor
        '
        Me.csUpDown_TempAIFaktor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_TempAIFaktor.Dif = 1.0!
        Me.csUpDown_TempAIFaktor.Extention = "%"
        Me.csUpDown_TempAIFaktor.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempAIFaktor.Image = Nothing
        Me.csUpDown_TempAIFaktor.Location = New System.Drawing.Point(36, 109)
        Me.csUpDown_TempAIFaktor.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_TempAIFaktor.Maximum = 50
        Me.csUpDown_TempAIFaktor.Minimum = 0
        Me.csUpDown_TempAIFaktor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempAIFaktor.Name = "csUpDown_TempAIFaktor"
        Me.csUpDown_TempAIFaktor.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempAIFaktor.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_TempAIFaktor.ShowImage = True
        Me.csUpDown_TempAIFaktor.ShowTrackLine = False
        Me.csUpDown_TempAIFaktor.ShowValue = True
        Me.csUpDown_TempAIFaktor.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_TempAIFaktor.TabIndex = 1
        Me.csUpDown_TempAIFaktor.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempAIFaktor.ThumbSize = 80
        Me.csUpDown_TempAIFaktor.Value = 0.0!
        Me.csUpDown_TempAIFaktor.ValueFormat = ""
        '
        'csUpDown_HeizTakt
        '
        Me.csUpDown_HeizTakt.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_HeizTakt.Dif = 1.0!
        Me.csUpDown_HeizTakt.Extention = "min"
        Me.csUpDown_HeizTakt.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_HeizTakt.Image = Nothing
        Me.csUpDown_HeizTakt.Location = New System.Drawing.Point(36, 39)
        Me.csUpDown_HeizTakt.Margin = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizTakt.Maximum = 150
        Me.csUpDown_HeizTakt.Minimum = 5
        Me.csUpDown_HeizTakt.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_HeizTakt.Name = "csUpDown_HeizTakt"
        Me.csUpDown_HeizTakt.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_HeizTakt.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_HeizTakt.ShowImage = True
        Me.csUpDown_HeizTakt.ShowTrackLine = False
        Me.csUpDown_HeizTakt.ShowValue = True
        Me.csUpDown_HeizTakt.Size = New System.Drawing.Size(274, 50)
        Me.csUpDown_HeizTakt.TabIndex = 0
        Me.csUpDown_HeizTakt.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_HeizTakt.ThumbSize = 80
        Me.csUpDown_HeizTakt.Value = 30.0!
        Me.csUpDown_HeizTakt.ValueFormat = ""
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(105, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 15)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Deckkraft:"
        '
        'cmd_BackImgReglerOpen
        '
        Me.cmd_BackImgReglerOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_BackImgReglerOpen.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_BackImgReglerOpen.Location = New System.Drawing.Point(75, 6)
        Me.cmd_BackImgReglerOpen.Name = "cmd_BackImgReglerOpen"
        Me.cmd_BackImgReglerOpen.Size = New System.Drawing.Size(30, 23)
        Me.cmd_BackImgReglerOpen.TabIndex = 29
        Me.cmd_BackImgReglerOpen.Text = "..."
        Me.cmd_BackImgReglerOpen.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(2, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 15)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Hintergrund:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.002!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.33267!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.002!))
        Me.TableLayoutPanel1.Controls.Add(Me.CsLine3, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_Zirkulation, 6, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_LadePumpe, 5, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_BrauchWasser, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_HeizPumpe, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_Heizung, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Img_SolePumpe, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempSollTag, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempSollNacht, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempMaxHeizVorlauf, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempGrenzAussen, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempSollBrauchWasserTag, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_TempSollBrauchWasserNacht, 1, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 52)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(625, 590)
        Me.TableLayoutPanel1.TabIndex = 15
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'CsLine3
        '
        Me.CsLine3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLine3.CausesValidation = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.CsLine3, 6)
        Me.CsLine3.Location = New System.Drawing.Point(65, 496)
        Me.CsLine3.Name = "CsLine3"
        Me.CsLine3.Size = New System.Drawing.Size(492, 3)
        Me.CsLine3.TabIndex = 18
        Me.CsLine3.Tag = "ColBg_1"
        '
        'Img_Zirkulation
        '
        Me.Img_Zirkulation.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Zirkulation.BackColor = System.Drawing.Color.Transparent
        Me.Img_Zirkulation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_Zirkulation.Enabled = False
        Me.Img_Zirkulation.Image = CType(resources.GetObject("Img_Zirkulation.Image"), System.Drawing.Image)
        Me.Img_Zirkulation.Location = New System.Drawing.Point(488, 516)
        Me.Img_Zirkulation.Name = "Img_Zirkulation"
        Me.Img_Zirkulation.Size = New System.Drawing.Size(60, 60)
        Me.Img_Zirkulation.TabIndex = 17
        Me.Img_Zirkulation.Tag = "ColBg_1"
        Me.Img_Zirkulation.Value = ""
        Me.Img_Zirkulation.Value2 = ""
        '
        'Img_LadePumpe
        '
        Me.Img_LadePumpe.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_LadePumpe.BackColor = System.Drawing.Color.Transparent
        Me.Img_LadePumpe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_LadePumpe.Enabled = False
        Me.Img_LadePumpe.Image = CType(resources.GetObject("Img_LadePumpe.Image"), System.Drawing.Image)
        Me.Img_LadePumpe.Location = New System.Drawing.Point(405, 516)
        Me.Img_LadePumpe.Name = "Img_LadePumpe"
        Me.Img_LadePumpe.Size = New System.Drawing.Size(60, 60)
        Me.Img_LadePumpe.TabIndex = 16
        Me.Img_LadePumpe.Tag = "ColBg_1"
        Me.Img_LadePumpe.Value = ""
        Me.Img_LadePumpe.Value2 = ""
        '
        'Img_BrauchWasser
        '
        Me.Img_BrauchWasser.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_BrauchWasser.BackColor = System.Drawing.Color.Transparent
        Me.Img_BrauchWasser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_BrauchWasser.Enabled = False
        Me.Img_BrauchWasser.Image = CType(resources.GetObject("Img_BrauchWasser.Image"), System.Drawing.Image)
        Me.Img_BrauchWasser.Location = New System.Drawing.Point(322, 516)
        Me.Img_BrauchWasser.Name = "Img_BrauchWasser"
        Me.Img_BrauchWasser.Size = New System.Drawing.Size(60, 60)
        Me.Img_BrauchWasser.TabIndex = 15
        Me.Img_BrauchWasser.Tag = "ColBg_1"
        Me.Img_BrauchWasser.Value = ""
        Me.Img_BrauchWasser.Value2 = ""
        '
        'Img_HeizPumpe
        '
        Me.Img_HeizPumpe.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_HeizPumpe.BackColor = System.Drawing.Color.Transparent
        Me.Img_HeizPumpe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_HeizPumpe.Enabled = False
        Me.Img_HeizPumpe.Image = CType(resources.GetObject("Img_HeizPumpe.Image"), System.Drawing.Image)
        Me.Img_HeizPumpe.Location = New System.Drawing.Point(239, 516)
        Me.Img_HeizPumpe.Name = "Img_HeizPumpe"
        Me.Img_HeizPumpe.Size = New System.Drawing.Size(60, 60)
        Me.Img_HeizPumpe.TabIndex = 14
        Me.Img_HeizPumpe.Tag = "ColBg_1"
        Me.Img_HeizPumpe.Value = ""
        Me.Img_HeizPumpe.Value2 = ""
        '
        'Img_Heizung
        '
        Me.Img_Heizung.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Heizung.BackColor = System.Drawing.Color.Transparent
        Me.Img_Heizung.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_Heizung.Enabled = False
        Me.Img_Heizung.Image = CType(resources.GetObject("Img_Heizung.Image"), System.Drawing.Image)
        Me.Img_Heizung.Location = New System.Drawing.Point(156, 516)
        Me.Img_Heizung.Name = "Img_Heizung"
        Me.Img_Heizung.Size = New System.Drawing.Size(60, 60)
        Me.Img_Heizung.TabIndex = 13
        Me.Img_Heizung.Tag = "ColBg_1"
        Me.Img_Heizung.Value = ""
        Me.Img_Heizung.Value2 = ""
        '
        'Img_SolePumpe
        '
        Me.Img_SolePumpe.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_SolePumpe.BackColor = System.Drawing.Color.Transparent
        Me.Img_SolePumpe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_SolePumpe.Enabled = False
        Me.Img_SolePumpe.Image = CType(resources.GetObject("Img_SolePumpe.Image"), System.Drawing.Image)
        Me.Img_SolePumpe.Location = New System.Drawing.Point(73, 516)
        Me.Img_SolePumpe.Name = "Img_SolePumpe"
        Me.Img_SolePumpe.Size = New System.Drawing.Size(60, 60)
        Me.Img_SolePumpe.TabIndex = 12
        Me.Img_SolePumpe.Tag = "ColBg_1"
        Me.Img_SolePumpe.Value = ""
        Me.Img_SolePumpe.Value2 = ""
        '
        'csUpDown_TempSollTag
        '
        Me.csUpDown_TempSollTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempSollTag, 6)
        Me.csUpDown_TempSollTag.Dif = 0.5!
        Me.csUpDown_TempSollTag.Extention = "°C"
        Me.csUpDown_TempSollTag.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempSollTag.Image = Nothing
        Me.csUpDown_TempSollTag.Location = New System.Drawing.Point(62, 16)
        Me.csUpDown_TempSollTag.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempSollTag.Maximum = 30
        Me.csUpDown_TempSollTag.Minimum = 10
        Me.csUpDown_TempSollTag.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempSollTag.Name = "csUpDown_TempSollTag"
        Me.csUpDown_TempSollTag.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempSollTag.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempSollTag.ShowImage = True
        Me.csUpDown_TempSollTag.ShowTrackLine = False
        Me.csUpDown_TempSollTag.ShowValue = True
        Me.csUpDown_TempSollTag.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempSollTag.TabIndex = 0
        Me.csUpDown_TempSollTag.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempSollTag.ThumbSize = 100
        Me.csUpDown_TempSollTag.Value = 20.0!
        Me.csUpDown_TempSollTag.ValueFormat = "0.0"
        '
        'csUpDown_TempSollNacht
        '
        Me.csUpDown_TempSollNacht.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempSollNacht, 6)
        Me.csUpDown_TempSollNacht.Dif = 0.5!
        Me.csUpDown_TempSollNacht.Extention = "°C"
        Me.csUpDown_TempSollNacht.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempSollNacht.Image = Nothing
        Me.csUpDown_TempSollNacht.Location = New System.Drawing.Point(62, 98)
        Me.csUpDown_TempSollNacht.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempSollNacht.Maximum = 30
        Me.csUpDown_TempSollNacht.Minimum = 10
        Me.csUpDown_TempSollNacht.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempSollNacht.Name = "csUpDown_TempSollNacht"
        Me.csUpDown_TempSollNacht.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempSollNacht.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempSollNacht.ShowImage = True
        Me.csUpDown_TempSollNacht.ShowTrackLine = False
        Me.csUpDown_TempSollNacht.ShowValue = True
        Me.csUpDown_TempSollNacht.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempSollNacht.TabIndex = 1
        Me.csUpDown_TempSollNacht.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempSollNacht.ThumbSize = 100
        Me.csUpDown_TempSollNacht.Value = 18.0!
        Me.csUpDown_TempSollNacht.ValueFormat = "0.0"
        '
        'csUpDown_TempMaxHeizVorlauf
        '
        Me.csUpDown_TempMaxHeizVorlauf.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempMaxHeizVorlauf, 6)
        Me.csUpDown_TempMaxHeizVorlauf.Dif = 1.0!
        Me.csUpDown_TempMaxHeizVorlauf.Extention = "°C"
        Me.csUpDown_TempMaxHeizVorlauf.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempMaxHeizVorlauf.Image = Nothing
        Me.csUpDown_TempMaxHeizVorlauf.Location = New System.Drawing.Point(62, 180)
        Me.csUpDown_TempMaxHeizVorlauf.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempMaxHeizVorlauf.Maximum = 50
        Me.csUpDown_TempMaxHeizVorlauf.Minimum = 20
        Me.csUpDown_TempMaxHeizVorlauf.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempMaxHeizVorlauf.Name = "csUpDown_TempMaxHeizVorlauf"
        Me.csUpDown_TempMaxHeizVorlauf.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempMaxHeizVorlauf.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempMaxHeizVorlauf.ShowImage = True
        Me.csUpDown_TempMaxHeizVorlauf.ShowTrackLine = False
        Me.csUpDown_TempMaxHeizVorlauf.ShowValue = True
        Me.csUpDown_TempMaxHeizVorlauf.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempMaxHeizVorlauf.TabIndex = 2
        Me.csUpDown_TempMaxHeizVorlauf.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempMaxHeizVorlauf.ThumbSize = 100
        Me.csUpDown_TempMaxHeizVorlauf.Value = 40.0!
        Me.csUpDown_TempMaxHeizVorlauf.ValueFormat = ""
        '
        'csUpDown_TempGrenzAussen
        '
        Me.csUpDown_TempGrenzAussen.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempGrenzAussen, 6)
        Me.csUpDown_TempGrenzAussen.Dif = 1.0!
        Me.csUpDown_TempGrenzAussen.Extention = "°C"
        Me.csUpDown_TempGrenzAussen.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempGrenzAussen.Image = Nothing
        Me.csUpDown_TempGrenzAussen.Location = New System.Drawing.Point(62, 262)
        Me.csUpDown_TempGrenzAussen.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempGrenzAussen.Maximum = 30
        Me.csUpDown_TempGrenzAussen.Minimum = 0
        Me.csUpDown_TempGrenzAussen.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempGrenzAussen.Name = "csUpDown_TempGrenzAussen"
        Me.csUpDown_TempGrenzAussen.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempGrenzAussen.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempGrenzAussen.ShowImage = True
        Me.csUpDown_TempGrenzAussen.ShowTrackLine = False
        Me.csUpDown_TempGrenzAussen.ShowValue = True
        Me.csUpDown_TempGrenzAussen.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempGrenzAussen.TabIndex = 3
        Me.csUpDown_TempGrenzAussen.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempGrenzAussen.ThumbSize = 100
        Me.csUpDown_TempGrenzAussen.Value = 10.0!
        Me.csUpDown_TempGrenzAussen.ValueFormat = ""
        '
        'csUpDown_TempSollBrauchWasserTag
        '
        Me.csUpDown_TempSollBrauchWasserTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempSollBrauchWasserTag, 6)
        Me.csUpDown_TempSollBrauchWasserTag.Dif = 1.0!
        Me.csUpDown_TempSollBrauchWasserTag.Extention = "°C"
        Me.csUpDown_TempSollBrauchWasserTag.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempSollBrauchWasserTag.Image = Nothing
        Me.csUpDown_TempSollBrauchWasserTag.Location = New System.Drawing.Point(62, 344)
        Me.csUpDown_TempSollBrauchWasserTag.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempSollBrauchWasserTag.Maximum = 75
        Me.csUpDown_TempSollBrauchWasserTag.Minimum = 30
        Me.csUpDown_TempSollBrauchWasserTag.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempSollBrauchWasserTag.Name = "csUpDown_TempSollBrauchWasserTag"
        Me.csUpDown_TempSollBrauchWasserTag.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempSollBrauchWasserTag.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempSollBrauchWasserTag.ShowImage = True
        Me.csUpDown_TempSollBrauchWasserTag.ShowTrackLine = False
        Me.csUpDown_TempSollBrauchWasserTag.ShowValue = True
        Me.csUpDown_TempSollBrauchWasserTag.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempSollBrauchWasserTag.TabIndex = 4
        Me.csUpDown_TempSollBrauchWasserTag.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempSollBrauchWasserTag.ThumbSize = 100
        Me.csUpDown_TempSollBrauchWasserTag.Value = 55.0!
        Me.csUpDown_TempSollBrauchWasserTag.ValueFormat = ""
        '
        'csUpDown_TempSollBrauchWasserNacht
        '
        Me.csUpDown_TempSollBrauchWasserNacht.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.csUpDown_TempSollBrauchWasserNacht, 6)
        Me.csUpDown_TempSollBrauchWasserNacht.Dif = 1.0!
        Me.csUpDown_TempSollBrauchWasserNacht.Extention = "°C"
        Me.csUpDown_TempSollBrauchWasserNacht.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_TempSollBrauchWasserNacht.Image = Nothing
        Me.csUpDown_TempSollBrauchWasserNacht.Location = New System.Drawing.Point(62, 426)
        Me.csUpDown_TempSollBrauchWasserNacht.Margin = New System.Windows.Forms.Padding(0)
        Me.csUpDown_TempSollBrauchWasserNacht.Maximum = 75
        Me.csUpDown_TempSollBrauchWasserNacht.Minimum = 30
        Me.csUpDown_TempSollBrauchWasserNacht.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_TempSollBrauchWasserNacht.Name = "csUpDown_TempSollBrauchWasserNacht"
        Me.csUpDown_TempSollBrauchWasserNacht.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_TempSollBrauchWasserNacht.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_TempSollBrauchWasserNacht.ShowImage = True
        Me.csUpDown_TempSollBrauchWasserNacht.ShowTrackLine = False
        Me.csUpDown_TempSollBrauchWasserNacht.ShowValue = True
        Me.csUpDown_TempSollBrauchWasserNacht.Size = New System.Drawing.Size(498, 50)
        Me.csUpDown_TempSollBrauchWasserNacht.TabIndex = 5
        Me.csUpDown_TempSollBrauchWasserNacht.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_TempSollBrauchWasserNacht.ThumbSize = 100
        Me.csUpDown_TempSollBrauchWasserNacht.Value = 50.0!
        Me.csUpDown_TempSollBrauchWasserNacht.ValueFormat = ""
        '
        'rb_HeizSettings3
        '
        Me.rb_HeizSettings3.Activate = False
        Me.rb_HeizSettings3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb_HeizSettings3.BackColor = System.Drawing.Color.Silver
        Me.rb_HeizSettings3.BackImage = Nothing
        Me.rb_HeizSettings3.Image = Nothing
        Me.rb_HeizSettings3.Location = New System.Drawing.Point(856, 1)
        Me.rb_HeizSettings3.Name = "rb_HeizSettings3"
        Me.rb_HeizSettings3.Opacity = 0.25!
        Me.rb_HeizSettings3.RadioGroup = 1
        Me.rb_HeizSettings3.Size = New System.Drawing.Size(55, 50)
        Me.rb_HeizSettings3.TabIndex = 6
        Me.rb_HeizSettings3.Value = False
        '
        'rb_HeizSettings2
        '
        Me.rb_HeizSettings2.Activate = False
        Me.rb_HeizSettings2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb_HeizSettings2.BackColor = System.Drawing.Color.Silver
        Me.rb_HeizSettings2.BackImage = Nothing
        Me.rb_HeizSettings2.Image = Nothing
        Me.rb_HeizSettings2.Location = New System.Drawing.Point(784, 1)
        Me.rb_HeizSettings2.Name = "rb_HeizSettings2"
        Me.rb_HeizSettings2.Opacity = 0.25!
        Me.rb_HeizSettings2.RadioGroup = 1
        Me.rb_HeizSettings2.Size = New System.Drawing.Size(55, 50)
        Me.rb_HeizSettings2.TabIndex = 5
        Me.rb_HeizSettings2.Value = False
        '
        'rb_HeizSettings1
        '
        Me.rb_HeizSettings1.Activate = False
        Me.rb_HeizSettings1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb_HeizSettings1.BackColor = System.Drawing.Color.Silver
        Me.rb_HeizSettings1.BackImage = Nothing
        Me.rb_HeizSettings1.Image = Nothing
        Me.rb_HeizSettings1.Location = New System.Drawing.Point(712, 1)
        Me.rb_HeizSettings1.Name = "rb_HeizSettings1"
        Me.rb_HeizSettings1.Opacity = 0.25!
        Me.rb_HeizSettings1.RadioGroup = 1
        Me.rb_HeizSettings1.Size = New System.Drawing.Size(55, 50)
        Me.rb_HeizSettings1.TabIndex = 4
        Me.rb_HeizSettings1.Value = False
        '
        'rb_HeizSettings0
        '
        Me.rb_HeizSettings0.Activate = False
        Me.rb_HeizSettings0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb_HeizSettings0.BackColor = System.Drawing.Color.Silver
        Me.rb_HeizSettings0.BackImage = Nothing
        Me.rb_HeizSettings0.Image = Nothing
        Me.rb_HeizSettings0.Location = New System.Drawing.Point(640, 1)
        Me.rb_HeizSettings0.Name = "rb_HeizSettings0"
        Me.rb_HeizSettings0.Opacity = 0.25!
        Me.rb_HeizSettings0.RadioGroup = 1
        Me.rb_HeizSettings0.Size = New System.Drawing.Size(55, 50)
        Me.rb_HeizSettings0.TabIndex = 3
        Me.rb_HeizSettings0.Value = False
        '
        'PanelHeizSettings3
        '
        Me.PanelHeizSettings3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelHeizSettings3.BackColor = System.Drawing.Color.DarkGray
        Me.PanelHeizSettings3.ColumnCount = 5
        Me.PanelHeizSettings3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.PanelHeizSettings3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.PanelHeizSettings3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelHeizSettings3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelHeizSettings3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.PanelHeizSettings3.Controls.Add(Me.lab_offeneVentile, 3, 8)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_HeizTakt, 1, 1)
        Me.PanelHeizSettings3.Controls.Add(Me.Label8, 2, 8)
        Me.PanelHeizSettings3.Controls.Add(Me.lab_BrauchWasserLaufzeit, 3, 7)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_TempAIFaktor, 1, 2)
        Me.PanelHeizSettings3.Controls.Add(Me.lab_HeizungLaufzeit, 3, 6)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_SonneAIFaktor, 1, 3)
        Me.PanelHeizSettings3.Controls.Add(Me.lab_HeizTimeToLast, 3, 5)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_VorhersageAIFaktor, 1, 4)
        Me.PanelHeizSettings3.Controls.Add(Me.csHeizSchaltPunktWetter, 3, 4)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_HeizStabGrenzTemp, 1, 5)
        Me.PanelHeizSettings3.Controls.Add(Me.csHeizSchaltPunktSonne, 3, 3)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_HeizStabTakt, 1, 6)
        Me.PanelHeizSettings3.Controls.Add(Me.csHeizSchaltPunktTemp, 3, 2)
        Me.PanelHeizSettings3.Controls.Add(Me.csUpDown_WasserDelta, 1, 7)
        Me.PanelHeizSettings3.Controls.Add(Me.Label7, 2, 7)
        Me.PanelHeizSettings3.Controls.Add(Me.csHeizSchaltPunkt, 3, 1)
        Me.PanelHeizSettings3.Controls.Add(Me.Label1, 2, 1)
        Me.PanelHeizSettings3.Controls.Add(Me.Label2, 2, 2)
        Me.PanelHeizSettings3.Controls.Add(Me.Label3, 2, 3)
        Me.PanelHeizSettings3.Controls.Add(Me.Label4, 2, 4)
        Me.PanelHeizSettings3.Controls.Add(Me.Label5, 2, 5)
        Me.PanelHeizSettings3.Controls.Add(Me.Label6, 2, 6)
        Me.PanelHeizSettings3.Location = New System.Drawing.Point(969, 2)
        Me.PanelHeizSettings3.Name = "PanelHeizSettings3"
        Me.PanelHeizSettings3.RowCount = 10
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.00289!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.99913!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.00267!))
        Me.PanelHeizSettings3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.000532!))
        Me.PanelHeizSettings3.Size = New System.Drawing.Size(632, 590)
        Me.PanelHeizSettings3.TabIndex = 16
        Me.PanelHeizSettings3.Tag = "ColBg_1"
        '
        'Img_MainHeizung
        '
        Me.Img_MainHeizung.BackColor = System.Drawing.Color.Transparent
        Me.Img_MainHeizung.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_MainHeizung.Location = New System.Drawing.Point(8, 1)
        Me.Img_MainHeizung.Name = "Img_MainHeizung"
        Me.Img_MainHeizung.Size = New System.Drawing.Size(55, 50)
        Me.Img_MainHeizung.TabIndex = 17
        Me.Img_MainHeizung.TabStop = False
        '
        'frmHeiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.PanelHeizSettings3)
        Me.Controls.Add(Me.PanelHeizSettings2)
        Me.Controls.Add(Me.PanelHeizSettings1)
        Me.Controls.Add(Me.PanelHeizSettings0)
        Me.Controls.Add(Me.Img_MainHeizung)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.rb_HeizSettings3)
        Me.Controls.Add(Me.rb_HeizSettings2)
        Me.Controls.Add(Me.rb_HeizSettings1)
        Me.Controls.Add(Me.rb_HeizSettings0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmHeiz"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Heizung"
        Me.PanelHeizSettings0.ResumeLayout(False)
        Me.PanelHeizSettings0.PerformLayout()
        CType(Me.Img_Error, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelHeizSettings1.ResumeLayout(False)
        Me.PanelHeizSettings2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelHeizSettings3.ResumeLayout(False)
        Me.PanelHeizSettings3.PerformLayout()
        CType(Me.Img_MainHeizung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rb_HeizSettings0 As csRadioButton
    Friend WithEvents rb_HeizSettings1 As csRadioButton
    Friend WithEvents rb_HeizSettings2 As csRadioButton
    Friend WithEvents rb_HeizSettings3 As csRadioButton
    Friend WithEvents csUpDown_TempSollTag As csSlider
    Friend WithEvents csUpDown_TempSollBrauchWasserNacht As csSlider
    Friend WithEvents csUpDown_TempSollBrauchWasserTag As csSlider
    Friend WithEvents csUpDown_TempGrenzAussen As csSlider
    Friend WithEvents csUpDown_TempMaxHeizVorlauf As csSlider
    Friend WithEvents csUpDown_TempSollNacht As csSlider
    Friend WithEvents PanelHeizSettings0 As System.Windows.Forms.Panel
    Friend WithEvents csOnOff_Heizung As csOnOff_Button
    Friend WithEvents PanelHeizSettings1 As System.Windows.Forms.Panel
    Friend WithEvents PanelHeizSettings2 As System.Windows.Forms.Panel
    Friend WithEvents csOnOff_BrauchWasser As csOnOff_Button
    Friend WithEvents csOnOff_Zirk As csOnOff_Button
    Friend WithEvents csUpDown_WasserDelta As csSlider
    Friend WithEvents csUpDown_HeizStabTakt As csSlider
    Friend WithEvents csUpDown_HeizStabGrenzTemp As csSlider
    Friend WithEvents csUpDown_VorhersageAIFaktor As csSlider
    Friend WithEvents csUpDown_SonneAIFaktor As csSlider
    Friend WithEvents csUpDown_TempAIFaktor As csSlider
    Friend WithEvents csUpDown_HeizTakt As csSlider
    Friend WithEvents lab_offeneVentile As System.Windows.Forms.Label
    Friend WithEvents lab_BrauchWasserLaufzeit As System.Windows.Forms.Label
    Friend WithEvents lab_HeizungLaufzeit As System.Windows.Forms.Label
    Friend WithEvents lab_HeizTimeToLast As System.Windows.Forms.Label
    Friend WithEvents csHeizSchaltPunktWetter As csShowLimit
    Friend WithEvents csHeizSchaltPunktSonne As csShowLimit
    Friend WithEvents csHeizSchaltPunktTemp As csShowLimit
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents csHeizSchaltPunkt As csShowLimit
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmd_BackImgReglerOpen As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CsLine3 As csLine
    Friend WithEvents Img_Zirkulation As csImageBox
    Friend WithEvents Img_LadePumpe As csImageBox
    Friend WithEvents Img_BrauchWasser As csImageBox
    Friend WithEvents Img_HeizPumpe As csImageBox
    Friend WithEvents Img_Heizung As csImageBox
    Friend WithEvents Img_SolePumpe As csImageBox
    Friend WithEvents Activ As System.Windows.Forms.ColumnHeader
    Friend WithEvents rb_TimeProgHeiz0 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_TimeProgHeiz2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_TimeProgHeiz1 As System.Windows.Forms.RadioButton
    Friend WithEvents csTimeProgHeiz As csTimeControl
    Friend WithEvents csTimeProgBrauchWasser As csTimeControl
    Friend WithEvents csTimeProgZirk As csTimeControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents PanelHeizSettings3 As TableLayoutPanel
    Friend WithEvents Img_Error As PictureBox
    Friend WithEvents lab_TimeProgHilfe As Label
    Friend WithEvents Img_MainHeizung As PictureBox
End Class
