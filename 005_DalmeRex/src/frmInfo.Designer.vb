<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.Img_Activity2 = New System.Windows.Forms.PictureBox()
        Me.Lab_LuftVal100 = New System.Windows.Forms.Label()
        Me.Lab_LuftVal0 = New System.Windows.Forms.Label()
        Me.Lab_Lüftung = New System.Windows.Forms.Label()
        Me.btn_LichtAllesAus = New System.Windows.Forms.Button()
        Me.lab_eingeschalteteLichter2 = New System.Windows.Forms.Label()
        Me.lab_eingeschalteteLichter1 = New System.Windows.Forms.Label()
        Me.lab_eingeschalteteLichter0 = New System.Windows.Forms.Label()
        Me.lab_offeneFenster2 = New System.Windows.Forms.Label()
        Me.lab_offeneFenster1 = New System.Windows.Forms.Label()
        Me.lab_offeneFenster0 = New System.Windows.Forms.Label()
        Me.Lab_InfoLichter = New System.Windows.Forms.Label()
        Me.Lab_InfoFenster = New System.Windows.Forms.Label()
        Me.lab_Etage1 = New System.Windows.Forms.Label()
        Me.lab_Etage2 = New System.Windows.Forms.Label()
        Me.lab_Etage0 = New System.Windows.Forms.Label()
        Me.Info_Label = New System.Windows.Forms.Label()
        Me.Lab_Time = New System.Windows.Forms.Label()
        Me.Lab_Date = New System.Windows.Forms.Label()
        Me.InfoPanel = New System.Windows.Forms.Panel()
        Me.LichtFensterSunPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SunViewer = New DalmeRex.csSunViewer()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.FensterLichtPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CsLineVR = New DalmeRex.csLine()
        Me.csShowLimitLuft = New DalmeRex.csShowLimit()
        Me.CsLineHR = New DalmeRex.csLine()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.TimePanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CsCPUBar1 = New DalmeRex.csCPUBar()
        Me.Img_Activity1 = New System.Windows.Forms.PictureBox()
        Me.Img_Activity3 = New System.Windows.Forms.PictureBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.TempPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Img_TempAussen = New DalmeRex.csImageBox()
        Me.Img_TempRücklauf = New DalmeRex.csImageBox()
        Me.Img_TempInnen = New DalmeRex.csImageBox()
        Me.CsLineHL2 = New DalmeRex.csLine()
        Me.CsLineHL1 = New DalmeRex.csLine()
        Me.CsLine1 = New DalmeRex.csLine()
        Me.Img_TempVorlauf = New DalmeRex.csImageBox()
        Me.CsLineVL = New DalmeRex.csLine()
        Me.CsLine2 = New DalmeRex.csLine()
        Me.Img_Wind = New DalmeRex.csImageBox()
        Me.Img_TempBrauchWasser = New DalmeRex.csImageBox()
        CType(Me.Img_Activity2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InfoPanel.SuspendLayout()
        Me.LichtFensterSunPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FensterLichtPanel.SuspendLayout()
        Me.TimePanel.SuspendLayout()
        CType(Me.Img_Activity1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Img_Activity3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TempPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Img_Activity2
        '
        Me.Img_Activity2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Activity2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_Activity2.Location = New System.Drawing.Point(48, 10)
        Me.Img_Activity2.Name = "Img_Activity2"
        Me.Img_Activity2.Size = New System.Drawing.Size(39, 40)
        Me.Img_Activity2.TabIndex = 40
        Me.Img_Activity2.TabStop = False
        '
        'Lab_LuftVal100
        '
        Me.Lab_LuftVal100.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Lab_LuftVal100.AutoSize = True
        Me.Lab_LuftVal100.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_LuftVal100.Location = New System.Drawing.Point(577, 278)
        Me.Lab_LuftVal100.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.Lab_LuftVal100.Name = "Lab_LuftVal100"
        Me.Lab_LuftVal100.Size = New System.Drawing.Size(36, 19)
        Me.Lab_LuftVal100.TabIndex = 36
        Me.Lab_LuftVal100.Text = "100"
        '
        'Lab_LuftVal0
        '
        Me.Lab_LuftVal0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_LuftVal0.AutoSize = True
        Me.Lab_LuftVal0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_LuftVal0.Location = New System.Drawing.Point(10, 278)
        Me.Lab_LuftVal0.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.Lab_LuftVal0.Name = "Lab_LuftVal0"
        Me.Lab_LuftVal0.Size = New System.Drawing.Size(18, 19)
        Me.Lab_LuftVal0.TabIndex = 35
        Me.Lab_LuftVal0.Text = "0"
        '
        'Lab_Lüftung
        '
        Me.Lab_Lüftung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Lüftung.AutoSize = True
        Me.Lab_Lüftung.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Lüftung.Location = New System.Drawing.Point(10, 215)
        Me.Lab_Lüftung.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.Lab_Lüftung.Name = "Lab_Lüftung"
        Me.Lab_Lüftung.Size = New System.Drawing.Size(69, 19)
        Me.Lab_Lüftung.TabIndex = 34
        Me.Lab_Lüftung.Text = "Lüftung"
        '
        'btn_LichtAllesAus
        '
        Me.btn_LichtAllesAus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FensterLichtPanel.SetColumnSpan(Me.btn_LichtAllesAus, 2)
        Me.btn_LichtAllesAus.Enabled = False
        Me.btn_LichtAllesAus.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_LichtAllesAus.Location = New System.Drawing.Point(50, 163)
        Me.btn_LichtAllesAus.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.btn_LichtAllesAus.Name = "btn_LichtAllesAus"
        Me.btn_LichtAllesAus.Size = New System.Drawing.Size(254, 41)
        Me.btn_LichtAllesAus.TabIndex = 28
        Me.btn_LichtAllesAus.Tag = ""
        Me.btn_LichtAllesAus.Text = "alle Lichter aus"
        Me.btn_LichtAllesAus.UseVisualStyleBackColor = True
        '
        'lab_eingeschalteteLichter2
        '
        Me.lab_eingeschalteteLichter2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_eingeschalteteLichter2.BackColor = System.Drawing.Color.Orange
        Me.lab_eingeschalteteLichter2.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_eingeschalteteLichter2.Location = New System.Drawing.Point(187, 119)
        Me.lab_eingeschalteteLichter2.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_eingeschalteteLichter2.Name = "lab_eingeschalteteLichter2"
        Me.lab_eingeschalteteLichter2.Size = New System.Drawing.Size(117, 37)
        Me.lab_eingeschalteteLichter2.TabIndex = 27
        Me.lab_eingeschalteteLichter2.Text = "?"
        Me.lab_eingeschalteteLichter2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_eingeschalteteLichter1
        '
        Me.lab_eingeschalteteLichter1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_eingeschalteteLichter1.BackColor = System.Drawing.Color.Orange
        Me.lab_eingeschalteteLichter1.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_eingeschalteteLichter1.Location = New System.Drawing.Point(187, 74)
        Me.lab_eingeschalteteLichter1.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_eingeschalteteLichter1.Name = "lab_eingeschalteteLichter1"
        Me.lab_eingeschalteteLichter1.Size = New System.Drawing.Size(117, 37)
        Me.lab_eingeschalteteLichter1.TabIndex = 26
        Me.lab_eingeschalteteLichter1.Text = "?"
        Me.lab_eingeschalteteLichter1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_eingeschalteteLichter0
        '
        Me.lab_eingeschalteteLichter0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_eingeschalteteLichter0.BackColor = System.Drawing.Color.Orange
        Me.lab_eingeschalteteLichter0.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_eingeschalteteLichter0.Location = New System.Drawing.Point(187, 29)
        Me.lab_eingeschalteteLichter0.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_eingeschalteteLichter0.Name = "lab_eingeschalteteLichter0"
        Me.lab_eingeschalteteLichter0.Size = New System.Drawing.Size(117, 37)
        Me.lab_eingeschalteteLichter0.TabIndex = 25
        Me.lab_eingeschalteteLichter0.Text = "?"
        Me.lab_eingeschalteteLichter0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_offeneFenster2
        '
        Me.lab_offeneFenster2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_offeneFenster2.BackColor = System.Drawing.Color.Orange
        Me.lab_offeneFenster2.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_offeneFenster2.Location = New System.Drawing.Point(50, 119)
        Me.lab_offeneFenster2.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_offeneFenster2.Name = "lab_offeneFenster2"
        Me.lab_offeneFenster2.Size = New System.Drawing.Size(117, 37)
        Me.lab_offeneFenster2.TabIndex = 24
        Me.lab_offeneFenster2.Text = "?"
        Me.lab_offeneFenster2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_offeneFenster1
        '
        Me.lab_offeneFenster1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_offeneFenster1.BackColor = System.Drawing.Color.Orange
        Me.lab_offeneFenster1.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_offeneFenster1.Location = New System.Drawing.Point(50, 74)
        Me.lab_offeneFenster1.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_offeneFenster1.Name = "lab_offeneFenster1"
        Me.lab_offeneFenster1.Size = New System.Drawing.Size(117, 37)
        Me.lab_offeneFenster1.TabIndex = 23
        Me.lab_offeneFenster1.Text = "?"
        Me.lab_offeneFenster1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_offeneFenster0
        '
        Me.lab_offeneFenster0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_offeneFenster0.BackColor = System.Drawing.Color.Orange
        Me.lab_offeneFenster0.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lab_offeneFenster0.Location = New System.Drawing.Point(50, 29)
        Me.lab_offeneFenster0.Margin = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lab_offeneFenster0.Name = "lab_offeneFenster0"
        Me.lab_offeneFenster0.Size = New System.Drawing.Size(117, 37)
        Me.lab_offeneFenster0.TabIndex = 22
        Me.lab_offeneFenster0.Text = "?"
        Me.lab_offeneFenster0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_InfoLichter
        '
        Me.Lab_InfoLichter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_InfoLichter.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_InfoLichter.Location = New System.Drawing.Point(214, 3)
        Me.Lab_InfoLichter.Name = "Lab_InfoLichter"
        Me.Lab_InfoLichter.Size = New System.Drawing.Size(62, 19)
        Me.Lab_InfoLichter.TabIndex = 21
        Me.Lab_InfoLichter.Text = "Licht"
        Me.Lab_InfoLichter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_InfoFenster
        '
        Me.Lab_InfoFenster.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_InfoFenster.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_InfoFenster.Location = New System.Drawing.Point(75, 3)
        Me.Lab_InfoFenster.Name = "Lab_InfoFenster"
        Me.Lab_InfoFenster.Size = New System.Drawing.Size(67, 19)
        Me.Lab_InfoFenster.TabIndex = 20
        Me.Lab_InfoFenster.Text = "Fenster"
        Me.Lab_InfoFenster.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_Etage1
        '
        Me.lab_Etage1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lab_Etage1.AutoSize = True
        Me.lab_Etage1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lab_Etage1.Location = New System.Drawing.Point(1, 83)
        Me.lab_Etage1.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lab_Etage1.Name = "lab_Etage1"
        Me.lab_Etage1.Size = New System.Drawing.Size(38, 19)
        Me.lab_Etage1.TabIndex = 19
        Me.lab_Etage1.Text = "EG:"
        '
        'lab_Etage2
        '
        Me.lab_Etage2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lab_Etage2.AutoSize = True
        Me.lab_Etage2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lab_Etage2.Location = New System.Drawing.Point(0, 128)
        Me.lab_Etage2.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lab_Etage2.Name = "lab_Etage2"
        Me.lab_Etage2.Size = New System.Drawing.Size(39, 19)
        Me.lab_Etage2.TabIndex = 18
        Me.lab_Etage2.Text = "UG:"
        '
        'lab_Etage0
        '
        Me.lab_Etage0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lab_Etage0.AutoSize = True
        Me.lab_Etage0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lab_Etage0.Location = New System.Drawing.Point(0, 38)
        Me.lab_Etage0.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lab_Etage0.Name = "lab_Etage0"
        Me.lab_Etage0.Size = New System.Drawing.Size(39, 19)
        Me.lab_Etage0.TabIndex = 17
        Me.lab_Etage0.Text = "OG:"
        '
        'Info_Label
        '
        Me.Info_Label.AutoSize = True
        Me.Info_Label.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Info_Label.Location = New System.Drawing.Point(3, 2)
        Me.Info_Label.Margin = New System.Windows.Forms.Padding(0)
        Me.Info_Label.Name = "Info_Label"
        Me.Info_Label.Size = New System.Drawing.Size(85, 16)
        Me.Info_Label.TabIndex = 16
        Me.Info_Label.Text = "Messwerte"
        '
        'Lab_Time
        '
        Me.Lab_Time.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Time.BackColor = System.Drawing.Color.White
        Me.TimePanel.SetColumnSpan(Me.Lab_Time, 4)
        Me.Lab_Time.Font = New System.Drawing.Font("Arial", 65.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Time.Location = New System.Drawing.Point(3, 153)
        Me.Lab_Time.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_Time.Name = "Lab_Time"
        Me.Lab_Time.Size = New System.Drawing.Size(444, 146)
        Me.Lab_Time.TabIndex = 2
        Me.Lab_Time.Tag = "ColBg_2;ColFg_1"
        Me.Lab_Time.Text = "Time"
        Me.Lab_Time.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_Date
        '
        Me.Lab_Date.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Date.BackColor = System.Drawing.Color.White
        Me.Lab_Date.Font = New System.Drawing.Font("Arial", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Date.Location = New System.Drawing.Point(138, 3)
        Me.Lab_Date.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_Date.Name = "Lab_Date"
        Me.TimePanel.SetRowSpan(Me.Lab_Date, 2)
        Me.Lab_Date.Size = New System.Drawing.Size(309, 144)
        Me.Lab_Date.TabIndex = 1
        Me.Lab_Date.Tag = "ColBg_2;ColFg_1"
        Me.Lab_Date.Text = "Date"
        Me.Lab_Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InfoPanel
        '
        Me.InfoPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoPanel.BackColor = System.Drawing.Color.DarkGray
        Me.InfoPanel.Controls.Add(Me.LichtFensterSunPanel)
        Me.InfoPanel.Controls.Add(Me.Splitter2)
        Me.InfoPanel.Controls.Add(Me.TimePanel)
        Me.InfoPanel.Controls.Add(Me.Splitter1)
        Me.InfoPanel.Controls.Add(Me.Info_Label)
        Me.InfoPanel.Controls.Add(Me.TempPanel)
        Me.InfoPanel.Location = New System.Drawing.Point(8, 0)
        Me.InfoPanel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(1463, 302)
        Me.InfoPanel.TabIndex = 3
        Me.InfoPanel.Tag = "ColBg_1"
        '
        'LichtFensterSunPanel
        '
        Me.LichtFensterSunPanel.ColumnCount = 2
        Me.LichtFensterSunPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LichtFensterSunPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LichtFensterSunPanel.Controls.Add(Me.Panel1, 0, 0)
        Me.LichtFensterSunPanel.Controls.Add(Me.Lab_Lüftung, 0, 2)
        Me.LichtFensterSunPanel.Controls.Add(Me.csShowLimitLuft, 0, 3)
        Me.LichtFensterSunPanel.Controls.Add(Me.CsLineHR, 0, 1)
        Me.LichtFensterSunPanel.Controls.Add(Me.Lab_LuftVal100, 1, 4)
        Me.LichtFensterSunPanel.Controls.Add(Me.Lab_LuftVal0, 0, 4)
        Me.LichtFensterSunPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LichtFensterSunPanel.Location = New System.Drawing.Point(840, 0)
        Me.LichtFensterSunPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.LichtFensterSunPanel.Name = "LichtFensterSunPanel"
        Me.LichtFensterSunPanel.RowCount = 5
        Me.LichtFensterSunPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.LichtFensterSunPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.LichtFensterSunPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.LichtFensterSunPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.LichtFensterSunPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.LichtFensterSunPanel.Size = New System.Drawing.Size(623, 302)
        Me.LichtFensterSunPanel.TabIndex = 54
        Me.LichtFensterSunPanel.Tag = "ColBg_1;ColFg_1"
        '
        'Panel1
        '
        Me.LichtFensterSunPanel.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.SunViewer)
        Me.Panel1.Controls.Add(Me.Splitter3)
        Me.Panel1.Controls.Add(Me.FensterLichtPanel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(623, 207)
        Me.Panel1.TabIndex = 54
        '
        'SunViewer
        '
        Me.SunViewer.BackColor = System.Drawing.Color.Transparent
        Me.SunViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SunViewer.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SunViewer.Location = New System.Drawing.Point(325, 0)
        Me.SunViewer.Margin = New System.Windows.Forms.Padding(1)
        Me.SunViewer.Name = "SunViewer"
        Me.SunViewer.Size = New System.Drawing.Size(298, 207)
        Me.SunViewer.TabIndex = 49
        Me.SunViewer.Tag = "ColBg_1;ColFg_1"
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(320, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(5, 207)
        Me.Splitter3.TabIndex = 54
        Me.Splitter3.TabStop = False
        Me.Splitter3.Tag = "ColBg_1;ColFg_1"
        '
        'FensterLichtPanel
        '
        Me.FensterLichtPanel.ColumnCount = 4
        Me.FensterLichtPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.FensterLichtPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FensterLichtPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FensterLichtPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.FensterLichtPanel.Controls.Add(Me.Lab_InfoLichter, 2, 0)
        Me.FensterLichtPanel.Controls.Add(Me.Lab_InfoFenster, 1, 0)
        Me.FensterLichtPanel.Controls.Add(Me.CsLineVR, 3, 0)
        Me.FensterLichtPanel.Controls.Add(Me.lab_Etage0, 0, 1)
        Me.FensterLichtPanel.Controls.Add(Me.lab_Etage1, 0, 2)
        Me.FensterLichtPanel.Controls.Add(Me.btn_LichtAllesAus, 1, 4)
        Me.FensterLichtPanel.Controls.Add(Me.lab_offeneFenster2, 1, 3)
        Me.FensterLichtPanel.Controls.Add(Me.lab_offeneFenster1, 1, 2)
        Me.FensterLichtPanel.Controls.Add(Me.lab_eingeschalteteLichter1, 2, 2)
        Me.FensterLichtPanel.Controls.Add(Me.lab_eingeschalteteLichter2, 2, 3)
        Me.FensterLichtPanel.Controls.Add(Me.lab_offeneFenster0, 1, 1)
        Me.FensterLichtPanel.Controls.Add(Me.lab_Etage2, 0, 3)
        Me.FensterLichtPanel.Controls.Add(Me.lab_eingeschalteteLichter0, 2, 1)
        Me.FensterLichtPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.FensterLichtPanel.Location = New System.Drawing.Point(0, 0)
        Me.FensterLichtPanel.Name = "FensterLichtPanel"
        Me.FensterLichtPanel.RowCount = 5
        Me.FensterLichtPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.FensterLichtPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FensterLichtPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FensterLichtPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FensterLichtPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FensterLichtPanel.Size = New System.Drawing.Size(320, 207)
        Me.FensterLichtPanel.TabIndex = 53
        Me.FensterLichtPanel.Tag = "ColBg_1;ColFg_1"
        '
        'CsLineVR
        '
        Me.CsLineVR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CsLineVR.CausesValidation = False
        Me.CsLineVR.Location = New System.Drawing.Point(315, 1)
        Me.CsLineVR.Margin = New System.Windows.Forms.Padding(1)
        Me.CsLineVR.Name = "CsLineVR"
        Me.FensterLichtPanel.SetRowSpan(Me.CsLineVR, 5)
        Me.CsLineVR.Size = New System.Drawing.Size(3, 205)
        Me.CsLineVR.TabIndex = 52
        Me.CsLineVR.Tag = "ColBg_1"
        '
        'csShowLimitLuft
        '
        Me.csShowLimitLuft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csShowLimitLuft.BackColor = System.Drawing.Color.Silver
        Me.LichtFensterSunPanel.SetColumnSpan(Me.csShowLimitLuft, 2)
        Me.csShowLimitLuft.DecPlace = 0
        Me.csShowLimitLuft.Extention = Nothing
        Me.csShowLimitLuft.ForeColorL = System.Drawing.Color.HotPink
        Me.csShowLimitLuft.ForeColorR = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.csShowLimitLuft.Location = New System.Drawing.Point(10, 241)
        Me.csShowLimitLuft.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.csShowLimitLuft.Max = 100
        Me.csShowLimitLuft.Min = 0
        Me.csShowLimitLuft.Name = "csShowLimitLuft"
        Me.csShowLimitLuft.ShowSplitter = False
        Me.csShowLimitLuft.ShowTextType = DalmeRex.eShowCaptionType.ShowNone
        Me.csShowLimitLuft.Size = New System.Drawing.Size(603, 29)
        Me.csShowLimitLuft.SplitterColor = System.Drawing.Color.Gray
        Me.csShowLimitLuft.State = False
        Me.csShowLimitLuft.TabIndex = 46
        Me.csShowLimitLuft.Tag = "ColBg_2"
        Me.csShowLimitLuft.Value = 0.0!
        '
        'CsLineHR
        '
        Me.CsLineHR.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLineHR.CausesValidation = False
        Me.LichtFensterSunPanel.SetColumnSpan(Me.CsLineHR, 2)
        Me.CsLineHR.Location = New System.Drawing.Point(1, 208)
        Me.CsLineHR.Margin = New System.Windows.Forms.Padding(1)
        Me.CsLineHR.Name = "CsLineHR"
        Me.CsLineHR.Size = New System.Drawing.Size(621, 3)
        Me.CsLineHR.TabIndex = 51
        Me.CsLineHR.Tag = "ColBg_1"
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(835, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 302)
        Me.Splitter2.TabIndex = 56
        Me.Splitter2.TabStop = False
        Me.Splitter2.Tag = "ColBg_1;ColFg_1"
        '
        'TimePanel
        '
        Me.TimePanel.ColumnCount = 4
        Me.TimePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TimePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TimePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TimePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TimePanel.Controls.Add(Me.Lab_Date, 3, 0)
        Me.TimePanel.Controls.Add(Me.CsCPUBar1, 0, 1)
        Me.TimePanel.Controls.Add(Me.Lab_Time, 0, 2)
        Me.TimePanel.Controls.Add(Me.Img_Activity1, 0, 0)
        Me.TimePanel.Controls.Add(Me.Img_Activity2, 1, 0)
        Me.TimePanel.Controls.Add(Me.Img_Activity3, 2, 0)
        Me.TimePanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.TimePanel.Location = New System.Drawing.Point(385, 0)
        Me.TimePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TimePanel.Name = "TimePanel"
        Me.TimePanel.RowCount = 3
        Me.TimePanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TimePanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TimePanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TimePanel.Size = New System.Drawing.Size(450, 302)
        Me.TimePanel.TabIndex = 55
        Me.TimePanel.Tag = "ColBg_1;ColFg_1"
        '
        'CsCPUBar1
        '
        Me.CsCPUBar1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsCPUBar1.BackColor = System.Drawing.Color.Transparent
        Me.TimePanel.SetColumnSpan(Me.CsCPUBar1, 3)
        Me.CsCPUBar1.Location = New System.Drawing.Point(3, 63)
        Me.CsCPUBar1.Name = "CsCPUBar1"
        Me.CsCPUBar1.Size = New System.Drawing.Size(129, 84)
        Me.CsCPUBar1.TabIndex = 50
        '
        'Img_Activity1
        '
        Me.Img_Activity1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Activity1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_Activity1.Location = New System.Drawing.Point(3, 10)
        Me.Img_Activity1.Name = "Img_Activity1"
        Me.Img_Activity1.Size = New System.Drawing.Size(39, 40)
        Me.Img_Activity1.TabIndex = 40
        Me.Img_Activity1.TabStop = False
        '
        'Img_Activity3
        '
        Me.Img_Activity3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Activity3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_Activity3.Location = New System.Drawing.Point(93, 10)
        Me.Img_Activity3.Name = "Img_Activity3"
        Me.Img_Activity3.Size = New System.Drawing.Size(39, 40)
        Me.Img_Activity3.TabIndex = 51
        Me.Img_Activity3.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(380, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 302)
        Me.Splitter1.TabIndex = 54
        Me.Splitter1.TabStop = False
        Me.Splitter1.Tag = "ColBg_1;ColFg_1"
        '
        'TempPanel
        '
        Me.TempPanel.AllowDrop = True
        Me.TempPanel.ColumnCount = 3
        Me.TempPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TempPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TempPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TempPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TempPanel.Controls.Add(Me.Img_TempAussen, 0, 0)
        Me.TempPanel.Controls.Add(Me.Img_TempRücklauf, 2, 2)
        Me.TempPanel.Controls.Add(Me.Img_TempInnen, 0, 2)
        Me.TempPanel.Controls.Add(Me.CsLineHL2, 0, 3)
        Me.TempPanel.Controls.Add(Me.CsLineHL1, 0, 1)
        Me.TempPanel.Controls.Add(Me.CsLine1, 1, 2)
        Me.TempPanel.Controls.Add(Me.Img_TempVorlauf, 2, 0)
        Me.TempPanel.Controls.Add(Me.CsLineVL, 1, 0)
        Me.TempPanel.Controls.Add(Me.CsLine2, 1, 4)
        Me.TempPanel.Controls.Add(Me.Img_Wind, 0, 4)
        Me.TempPanel.Controls.Add(Me.Img_TempBrauchWasser, 2, 4)
        Me.TempPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.TempPanel.Location = New System.Drawing.Point(0, 0)
        Me.TempPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TempPanel.Name = "TempPanel"
        Me.TempPanel.RowCount = 3
        Me.TempPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TempPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TempPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TempPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TempPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TempPanel.Size = New System.Drawing.Size(380, 302)
        Me.TempPanel.TabIndex = 53
        Me.TempPanel.Tag = "ColBg_1;ColFg_1"
        '
        'Img_TempAussen
        '
        Me.Img_TempAussen.AllowDrop = True
        Me.Img_TempAussen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_TempAussen.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempAussen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempAussen.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_TempAussen.Image = CType(resources.GetObject("Img_TempAussen.Image"), System.Drawing.Image)
        Me.Img_TempAussen.Location = New System.Drawing.Point(21, 22)
        Me.Img_TempAussen.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_TempAussen.Name = "Img_TempAussen"
        Me.Img_TempAussen.Size = New System.Drawing.Size(145, 52)
        Me.Img_TempAussen.TabIndex = 4
        Me.Img_TempAussen.TabStop = False
        Me.Img_TempAussen.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempAussen.Value = "+0.0°"
        Me.Img_TempAussen.Value2 = ""
        '
        'Img_TempRücklauf
        '
        Me.Img_TempRücklauf.AllowDrop = True
        Me.Img_TempRücklauf.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_TempRücklauf.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempRücklauf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempRücklauf.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_TempRücklauf.Image = CType(resources.GetObject("Img_TempRücklauf.Image"), System.Drawing.Image)
        Me.Img_TempRücklauf.Location = New System.Drawing.Point(213, 124)
        Me.Img_TempRücklauf.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_TempRücklauf.Name = "Img_TempRücklauf"
        Me.Img_TempRücklauf.Size = New System.Drawing.Size(145, 52)
        Me.Img_TempRücklauf.TabIndex = 12
        Me.Img_TempRücklauf.TabStop = False
        Me.Img_TempRücklauf.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempRücklauf.Value = "+0.0°"
        Me.Img_TempRücklauf.Value2 = ""
        '
        'Img_TempInnen
        '
        Me.Img_TempInnen.AllowDrop = True
        Me.Img_TempInnen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_TempInnen.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempInnen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempInnen.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_TempInnen.Image = CType(resources.GetObject("Img_TempInnen.Image"), System.Drawing.Image)
        Me.Img_TempInnen.Location = New System.Drawing.Point(21, 124)
        Me.Img_TempInnen.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_TempInnen.Name = "Img_TempInnen"
        Me.Img_TempInnen.Size = New System.Drawing.Size(145, 52)
        Me.Img_TempInnen.TabIndex = 6
        Me.Img_TempInnen.TabStop = False
        Me.Img_TempInnen.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempInnen.Value = "+0.0°"
        Me.Img_TempInnen.Value2 = ""
        '
        'CsLineHL2
        '
        Me.CsLineHL2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLineHL2.CausesValidation = False
        Me.TempPanel.SetColumnSpan(Me.CsLineHL2, 3)
        Me.CsLineHL2.Location = New System.Drawing.Point(3, 200)
        Me.CsLineHL2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CsLineHL2.Name = "CsLineHL2"
        Me.CsLineHL2.Size = New System.Drawing.Size(374, 3)
        Me.CsLineHL2.TabIndex = 43
        Me.CsLineHL2.Tag = "ColBg_1"
        '
        'CsLineHL1
        '
        Me.CsLineHL1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLineHL1.CausesValidation = False
        Me.TempPanel.SetColumnSpan(Me.CsLineHL1, 3)
        Me.CsLineHL1.Location = New System.Drawing.Point(3, 98)
        Me.CsLineHL1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CsLineHL1.Name = "CsLineHL1"
        Me.CsLineHL1.Size = New System.Drawing.Size(374, 3)
        Me.CsLineHL1.TabIndex = 42
        Me.CsLineHL1.Tag = "ColBg_1"
        '
        'CsLine1
        '
        Me.CsLine1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CsLine1.CausesValidation = False
        Me.CsLine1.Location = New System.Drawing.Point(188, 102)
        Me.CsLine1.Margin = New System.Windows.Forms.Padding(0)
        Me.CsLine1.Name = "CsLine1"
        Me.CsLine1.Size = New System.Drawing.Size(3, 97)
        Me.CsLine1.TabIndex = 44
        Me.CsLine1.Tag = "ColBg_1"
        '
        'Img_TempVorlauf
        '
        Me.Img_TempVorlauf.AllowDrop = True
        Me.Img_TempVorlauf.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_TempVorlauf.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempVorlauf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempVorlauf.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_TempVorlauf.Image = CType(resources.GetObject("Img_TempVorlauf.Image"), System.Drawing.Image)
        Me.Img_TempVorlauf.Location = New System.Drawing.Point(213, 22)
        Me.Img_TempVorlauf.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_TempVorlauf.Name = "Img_TempVorlauf"
        Me.Img_TempVorlauf.Size = New System.Drawing.Size(145, 52)
        Me.Img_TempVorlauf.TabIndex = 10
        Me.Img_TempVorlauf.TabStop = False
        Me.Img_TempVorlauf.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempVorlauf.Value = "+0.0°"
        Me.Img_TempVorlauf.Value2 = ""
        '
        'CsLineVL
        '
        Me.CsLineVL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CsLineVL.CausesValidation = False
        Me.CsLineVL.Location = New System.Drawing.Point(188, 0)
        Me.CsLineVL.Margin = New System.Windows.Forms.Padding(0)
        Me.CsLineVL.Name = "CsLineVL"
        Me.CsLineVL.Size = New System.Drawing.Size(3, 97)
        Me.CsLineVL.TabIndex = 41
        Me.CsLineVL.Tag = "ColBg_1"
        '
        'CsLine2
        '
        Me.CsLine2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CsLine2.CausesValidation = False
        Me.CsLine2.Location = New System.Drawing.Point(188, 204)
        Me.CsLine2.Margin = New System.Windows.Forms.Padding(0)
        Me.CsLine2.Name = "CsLine2"
        Me.CsLine2.Size = New System.Drawing.Size(3, 98)
        Me.CsLine2.TabIndex = 45
        Me.CsLine2.Tag = "ColBg_1"
        '
        'Img_Wind
        '
        Me.Img_Wind.AllowDrop = True
        Me.Img_Wind.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_Wind.BackColor = System.Drawing.Color.Transparent
        Me.Img_Wind.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_Wind.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_Wind.Image = CType(resources.GetObject("Img_Wind.Image"), System.Drawing.Image)
        Me.Img_Wind.Location = New System.Drawing.Point(21, 227)
        Me.Img_Wind.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_Wind.Name = "Img_Wind"
        Me.Img_Wind.Size = New System.Drawing.Size(145, 52)
        Me.Img_Wind.TabIndex = 8
        Me.Img_Wind.TabStop = False
        Me.Img_Wind.Tag = "ColBg_1;ColFg_1"
        Me.Img_Wind.Value = "0m/s"
        Me.Img_Wind.Value2 = "0m/s"
        '
        'Img_TempBrauchWasser
        '
        Me.Img_TempBrauchWasser.AllowDrop = True
        Me.Img_TempBrauchWasser.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Img_TempBrauchWasser.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempBrauchWasser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempBrauchWasser.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Img_TempBrauchWasser.Image = CType(resources.GetObject("Img_TempBrauchWasser.Image"), System.Drawing.Image)
        Me.Img_TempBrauchWasser.Location = New System.Drawing.Point(213, 227)
        Me.Img_TempBrauchWasser.Margin = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.Img_TempBrauchWasser.Name = "Img_TempBrauchWasser"
        Me.Img_TempBrauchWasser.Size = New System.Drawing.Size(145, 52)
        Me.Img_TempBrauchWasser.TabIndex = 14
        Me.Img_TempBrauchWasser.TabStop = False
        Me.Img_TempBrauchWasser.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempBrauchWasser.Value = "+0.0°"
        Me.Img_TempBrauchWasser.Value2 = ""
        '
        'frmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1478, 309)
        Me.Controls.Add(Me.InfoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 200)
        Me.Name = "frmInfo"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = ""
        Me.Text = "Info"
        CType(Me.Img_Activity2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InfoPanel.ResumeLayout(False)
        Me.InfoPanel.PerformLayout()
        Me.LichtFensterSunPanel.ResumeLayout(False)
        Me.LichtFensterSunPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.FensterLichtPanel.ResumeLayout(False)
        Me.FensterLichtPanel.PerformLayout()
        Me.TimePanel.ResumeLayout(False)
        CType(Me.Img_Activity1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Img_Activity3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TempPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lab_Time As Label
    Friend WithEvents Lab_Date As Label
    Friend WithEvents Img_TempBrauchWasser As csImageBox
    Friend WithEvents Img_TempRücklauf As csImageBox
    Friend WithEvents Img_TempVorlauf As csImageBox
    Friend WithEvents Img_Wind As csImageBox
    Friend WithEvents Img_TempInnen As csImageBox
    Friend WithEvents Img_TempAussen As csImageBox
    Friend WithEvents Info_Label As Label
    Friend WithEvents btn_LichtAllesAus As Button
    Friend WithEvents lab_eingeschalteteLichter2 As Label
    Friend WithEvents lab_eingeschalteteLichter1 As Label
    Friend WithEvents lab_eingeschalteteLichter0 As Label
    Friend WithEvents lab_offeneFenster2 As Label
    Friend WithEvents lab_offeneFenster1 As Label
    Friend WithEvents lab_offeneFenster0 As Label
    Friend WithEvents Lab_InfoLichter As Label
    Friend WithEvents Lab_InfoFenster As Label
    Friend WithEvents lab_Etage1 As Label
    Friend WithEvents lab_Etage2 As Label
    Friend WithEvents lab_Etage0 As Label
    Friend WithEvents Lab_LuftVal100 As Label
    Friend WithEvents Lab_LuftVal0 As Label
    Friend WithEvents Lab_Lüftung As Label
    Friend WithEvents Img_Activity2 As PictureBox
    Friend WithEvents CsLineHL2 As csLine
    Friend WithEvents CsLineHL1 As csLine
    Friend WithEvents CsLineVL As csLine
    Friend WithEvents csShowLimitLuft As csShowLimit
    Friend WithEvents InfoPanel As Panel
    Friend WithEvents SunViewer As csSunViewer
    Friend WithEvents CsCPUBar1 As csCPUBar
    Friend WithEvents CsLineHR As csLine
    Friend WithEvents CsLineVR As csLine
    Friend WithEvents TempPanel As TableLayoutPanel
    Friend WithEvents LichtFensterSunPanel As TableLayoutPanel
    Friend WithEvents TimePanel As TableLayoutPanel
    Friend WithEvents Splitter2 As Splitter
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents CsLine1 As csLine
    Friend WithEvents CsLine2 As csLine
    Friend WithEvents FensterLichtPanel As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Splitter3 As Splitter
    Friend WithEvents Img_Activity1 As PictureBox
    Friend WithEvents Img_Activity3 As PictureBox
End Class
