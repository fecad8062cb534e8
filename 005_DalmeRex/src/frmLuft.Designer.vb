<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLuft
    Inherits BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLuft))
        Me.LuftPanelRight = New System.Windows.Forms.Panel()
        Me.csTimeProgLuft = New DalmeRex.csTimeControl()
        Me.csOnOff_Luft = New DalmeRex.csOnOff_Button()
        Me.LuftPanelLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_TempLuftIn = New System.Windows.Forms.Label()
        Me.Lab_TempLuftOut = New System.Windows.Forms.Label()
        Me.CsLine1 = New DalmeRex.csLine()
        Me.csUpDown_StossLuftTime = New DalmeRex.csSlider()
        Me.csUpDown_LuftLeistungTag = New DalmeRex.csSlider()
        Me.csUpDown_LuftLeistungNacht = New DalmeRex.csSlider()
        Me.csOnOff_StossLuft = New DalmeRex.csOnOff_Button()
        Me.csUpDown_LuftFensterAus = New DalmeRex.csSlider()
        Me.Img_TempLuftOut = New DalmeRex.csImageBox()
        Me.Img_TempLuftIn = New DalmeRex.csImageBox()
        Me.optLuftProg = New DalmeRex.csImageBox()
        Me.Img_MainLüftung = New System.Windows.Forms.PictureBox()
        Me.LuftPanelRight.SuspendLayout()
        Me.LuftPanelLeft.SuspendLayout()
        CType(Me.Img_MainLüftung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LuftPanelRight
        '
        Me.LuftPanelRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LuftPanelRight.BackColor = System.Drawing.Color.DarkGray
        Me.LuftPanelRight.Controls.Add(Me.csTimeProgLuft)
        Me.LuftPanelRight.Controls.Add(Me.csOnOff_Luft)
        Me.LuftPanelRight.Location = New System.Drawing.Point(640, 52)
        Me.LuftPanelRight.Name = "LuftPanelRight"
        Me.LuftPanelRight.Size = New System.Drawing.Size(632, 590)
        Me.LuftPanelRight.TabIndex = 1
        Me.LuftPanelRight.Tag = "ColBg_1"
        '
        'csTimeProgLuft
        '
        Me.csTimeProgLuft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csTimeProgLuft.Location = New System.Drawing.Point(38, 110)
        Me.csTimeProgLuft.Name = "csTimeProgLuft"
        Me.csTimeProgLuft.Size = New System.Drawing.Size(555, 447)
        Me.csTimeProgLuft.TabIndex = 14
        Me.csTimeProgLuft.Tag = "ColBg_2;ColFg_1"
        '
        'csOnOff_Luft
        '
        Me.csOnOff_Luft.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_Luft.Border = 3
        Me.csOnOff_Luft.Image = Nothing
        Me.csOnOff_Luft.Location = New System.Drawing.Point(40, 35)
        Me.csOnOff_Luft.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.csOnOff_Luft.Name = "csOnOff_Luft"
        Me.csOnOff_Luft.Size = New System.Drawing.Size(135, 42)
        Me.csOnOff_Luft.TabIndex = 5
        Me.csOnOff_Luft.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_Luft.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Luft.TextLabel = "Lüftung"
        Me.csOnOff_Luft.TriStateMode = False
        Me.csOnOff_Luft.TriVal = 0
        Me.csOnOff_Luft.Value = False
        '
        'LuftPanelLeft
        '
        Me.LuftPanelLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LuftPanelLeft.BackColor = System.Drawing.Color.DarkGray
        Me.LuftPanelLeft.ColumnCount = 5
        Me.LuftPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.LuftPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.LuftPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.LuftPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.LuftPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.LuftPanelLeft.Controls.Add(Me.Lab_TempLuftIn, 2, 3)
        Me.LuftPanelLeft.Controls.Add(Me.Lab_TempLuftOut, 2, 2)
        Me.LuftPanelLeft.Controls.Add(Me.CsLine1, 1, 5)
        Me.LuftPanelLeft.Controls.Add(Me.csUpDown_StossLuftTime, 3, 6)
        Me.LuftPanelLeft.Controls.Add(Me.csUpDown_LuftLeistungTag, 1, 0)
        Me.LuftPanelLeft.Controls.Add(Me.csUpDown_LuftLeistungNacht, 1, 1)
        Me.LuftPanelLeft.Controls.Add(Me.csOnOff_StossLuft, 1, 6)
        Me.LuftPanelLeft.Controls.Add(Me.csUpDown_LuftFensterAus, 1, 4)
        Me.LuftPanelLeft.Controls.Add(Me.Img_TempLuftOut, 1, 2)
        Me.LuftPanelLeft.Controls.Add(Me.Img_TempLuftIn, 1, 3)
        Me.LuftPanelLeft.Location = New System.Drawing.Point(8, 52)
        Me.LuftPanelLeft.Name = "LuftPanelLeft"
        Me.LuftPanelLeft.RowCount = 7
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.2!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.2!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.2!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.2!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.2!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.LuftPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.LuftPanelLeft.Size = New System.Drawing.Size(626, 590)
        Me.LuftPanelLeft.TabIndex = 4
        Me.LuftPanelLeft.Tag = "ColBg_1"
        '
        'Lab_TempLuftIn
        '
        Me.Lab_TempLuftIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_TempLuftIn.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LuftPanelLeft.SetColumnSpan(Me.Lab_TempLuftIn, 2)
        Me.Lab_TempLuftIn.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Lab_TempLuftIn.Location = New System.Drawing.Point(119, 321)
        Me.Lab_TempLuftIn.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_TempLuftIn.Name = "Lab_TempLuftIn"
        Me.Lab_TempLuftIn.Size = New System.Drawing.Size(446, 50)
        Me.Lab_TempLuftIn.TabIndex = 13
        Me.Lab_TempLuftIn.Tag = "Black"
        Me.Lab_TempLuftIn.Text = "+0°C"
        Me.Lab_TempLuftIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_TempLuftOut
        '
        Me.Lab_TempLuftOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_TempLuftOut.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LuftPanelLeft.SetColumnSpan(Me.Lab_TempLuftOut, 2)
        Me.Lab_TempLuftOut.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Lab_TempLuftOut.Location = New System.Drawing.Point(119, 222)
        Me.Lab_TempLuftOut.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_TempLuftOut.Name = "Lab_TempLuftOut"
        Me.Lab_TempLuftOut.Size = New System.Drawing.Size(446, 50)
        Me.Lab_TempLuftOut.TabIndex = 5
        Me.Lab_TempLuftOut.Tag = "Black"
        Me.Lab_TempLuftOut.Text = "+0°C"
        Me.Lab_TempLuftOut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CsLine1
        '
        Me.CsLine1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLine1.CausesValidation = False
        Me.LuftPanelLeft.SetColumnSpan(Me.CsLine1, 3)
        Me.CsLine1.Location = New System.Drawing.Point(59, 498)
        Me.CsLine1.Name = "CsLine1"
        Me.CsLine1.Size = New System.Drawing.Size(506, 3)
        Me.CsLine1.TabIndex = 7
        Me.CsLine1.Tag = "ColBg_1"
        '
        'csUpDown_StossLuftTime
        '
        Me.csUpDown_StossLuftTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_StossLuftTime.Dif = 1.0!
        Me.csUpDown_StossLuftTime.Extention = "min"
        Me.csUpDown_StossLuftTime.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_StossLuftTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.csUpDown_StossLuftTime.Image = Nothing
        Me.csUpDown_StossLuftTime.Location = New System.Drawing.Point(307, 522)
        Me.csUpDown_StossLuftTime.Margin = New System.Windows.Forms.Padding(10, 5, 3, 5)
        Me.csUpDown_StossLuftTime.Maximum = 100
        Me.csUpDown_StossLuftTime.Minimum = 0
        Me.csUpDown_StossLuftTime.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_StossLuftTime.Name = "csUpDown_StossLuftTime"
        Me.csUpDown_StossLuftTime.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_StossLuftTime.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_StossLuftTime.ShowImage = True
        Me.csUpDown_StossLuftTime.ShowTrackLine = False
        Me.csUpDown_StossLuftTime.ShowValue = True
        Me.csUpDown_StossLuftTime.Size = New System.Drawing.Size(258, 50)
        Me.csUpDown_StossLuftTime.TabIndex = 3
        Me.csUpDown_StossLuftTime.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_StossLuftTime.ThumbSize = 100
        Me.csUpDown_StossLuftTime.Value = 10.0!
        Me.csUpDown_StossLuftTime.ValueFormat = ""
        '
        'csUpDown_LuftLeistungTag
        '
        Me.csUpDown_LuftLeistungTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LuftPanelLeft.SetColumnSpan(Me.csUpDown_LuftLeistungTag, 3)
        Me.csUpDown_LuftLeistungTag.Dif = 1.0!
        Me.csUpDown_LuftLeistungTag.Extention = "%"
        Me.csUpDown_LuftLeistungTag.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LuftLeistungTag.Image = Nothing
        Me.csUpDown_LuftLeistungTag.Location = New System.Drawing.Point(59, 24)
        Me.csUpDown_LuftLeistungTag.Maximum = 100
        Me.csUpDown_LuftLeistungTag.Minimum = 1
        Me.csUpDown_LuftLeistungTag.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_LuftLeistungTag.Name = "csUpDown_LuftLeistungTag"
        Me.csUpDown_LuftLeistungTag.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LuftLeistungTag.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_LuftLeistungTag.ShowImage = True
        Me.csUpDown_LuftLeistungTag.ShowTrackLine = False
        Me.csUpDown_LuftLeistungTag.ShowValue = True
        Me.csUpDown_LuftLeistungTag.Size = New System.Drawing.Size(506, 50)
        Me.csUpDown_LuftLeistungTag.TabIndex = 0
        Me.csUpDown_LuftLeistungTag.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_LuftLeistungTag.ThumbSize = 100
        Me.csUpDown_LuftLeistungTag.Value = 40.0!
        Me.csUpDown_LuftLeistungTag.ValueFormat = ""
        '
        'csUpDown_LuftLeistungNacht
        '
        Me.csUpDown_LuftLeistungNacht.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LuftPanelLeft.SetColumnSpan(Me.csUpDown_LuftLeistungNacht, 3)
        Me.csUpDown_LuftLeistungNacht.Dif = 1.0!
        Me.csUpDown_LuftLeistungNacht.Extention = "%"
        Me.csUpDown_LuftLeistungNacht.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LuftLeistungNacht.Image = Nothing
        Me.csUpDown_LuftLeistungNacht.Location = New System.Drawing.Point(59, 123)
        Me.csUpDown_LuftLeistungNacht.Maximum = 100
        Me.csUpDown_LuftLeistungNacht.Minimum = 1
        Me.csUpDown_LuftLeistungNacht.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_LuftLeistungNacht.Name = "csUpDown_LuftLeistungNacht"
        Me.csUpDown_LuftLeistungNacht.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LuftLeistungNacht.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_LuftLeistungNacht.ShowImage = True
        Me.csUpDown_LuftLeistungNacht.ShowTrackLine = False
        Me.csUpDown_LuftLeistungNacht.ShowValue = True
        Me.csUpDown_LuftLeistungNacht.Size = New System.Drawing.Size(506, 50)
        Me.csUpDown_LuftLeistungNacht.TabIndex = 1
        Me.csUpDown_LuftLeistungNacht.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_LuftLeistungNacht.ThumbSize = 100
        Me.csUpDown_LuftLeistungNacht.Value = 50.0!
        Me.csUpDown_LuftLeistungNacht.ValueFormat = ""
        '
        'csOnOff_StossLuft
        '
        Me.csOnOff_StossLuft.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_StossLuft.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_StossLuft.Border = 3
        Me.LuftPanelLeft.SetColumnSpan(Me.csOnOff_StossLuft, 2)
        Me.csOnOff_StossLuft.Image = Nothing
        Me.csOnOff_StossLuft.Location = New System.Drawing.Point(59, 522)
        Me.csOnOff_StossLuft.Margin = New System.Windows.Forms.Padding(3, 5, 10, 5)
        Me.csOnOff_StossLuft.Name = "csOnOff_StossLuft"
        Me.csOnOff_StossLuft.Size = New System.Drawing.Size(228, 50)
        Me.csOnOff_StossLuft.TabIndex = 4
        Me.csOnOff_StossLuft.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_StossLuft.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_StossLuft.TextLabel = "Stosslüften"
        Me.csOnOff_StossLuft.TriStateMode = False
        Me.csOnOff_StossLuft.TriVal = 0
        Me.csOnOff_StossLuft.Value = False
        '
        'csUpDown_LuftFensterAus
        '
        Me.csUpDown_LuftFensterAus.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LuftPanelLeft.SetColumnSpan(Me.csUpDown_LuftFensterAus, 3)
        Me.csUpDown_LuftFensterAus.Dif = 1.0!
        Me.csUpDown_LuftFensterAus.Extention = ""
        Me.csUpDown_LuftFensterAus.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LuftFensterAus.Image = Nothing
        Me.csUpDown_LuftFensterAus.Location = New System.Drawing.Point(59, 420)
        Me.csUpDown_LuftFensterAus.Maximum = 100
        Me.csUpDown_LuftFensterAus.Minimum = 0
        Me.csUpDown_LuftFensterAus.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_LuftFensterAus.Name = "csUpDown_LuftFensterAus"
        Me.csUpDown_LuftFensterAus.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LuftFensterAus.Padding = New System.Windows.Forms.Padding(10, 5, 5, 5)
        Me.csUpDown_LuftFensterAus.ShowImage = True
        Me.csUpDown_LuftFensterAus.ShowTrackLine = False
        Me.csUpDown_LuftFensterAus.ShowValue = True
        Me.csUpDown_LuftFensterAus.Size = New System.Drawing.Size(506, 50)
        Me.csUpDown_LuftFensterAus.TabIndex = 2
        Me.csUpDown_LuftFensterAus.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_LuftFensterAus.ThumbSize = 100
        Me.csUpDown_LuftFensterAus.Value = 10.0!
        Me.csUpDown_LuftFensterAus.ValueFormat = ""
        '
        'Img_TempLuftOut
        '
        Me.Img_TempLuftOut.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Img_TempLuftOut.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempLuftOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempLuftOut.Image = CType(resources.GetObject("Img_TempLuftOut.Image"), System.Drawing.Image)
        Me.Img_TempLuftOut.Location = New System.Drawing.Point(59, 222)
        Me.Img_TempLuftOut.Name = "Img_TempLuftOut"
        Me.Img_TempLuftOut.Size = New System.Drawing.Size(50, 50)
        Me.Img_TempLuftOut.TabIndex = 11
        Me.Img_TempLuftOut.TabStop = False
        Me.Img_TempLuftOut.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempLuftOut.Value = ""
        Me.Img_TempLuftOut.Value2 = ""
        '
        'Img_TempLuftIn
        '
        Me.Img_TempLuftIn.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Img_TempLuftIn.BackColor = System.Drawing.Color.Transparent
        Me.Img_TempLuftIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Img_TempLuftIn.Image = CType(resources.GetObject("Img_TempLuftIn.Image"), System.Drawing.Image)
        Me.Img_TempLuftIn.Location = New System.Drawing.Point(59, 321)
        Me.Img_TempLuftIn.Name = "Img_TempLuftIn"
        Me.Img_TempLuftIn.Size = New System.Drawing.Size(50, 50)
        Me.Img_TempLuftIn.TabIndex = 12
        Me.Img_TempLuftIn.TabStop = False
        Me.Img_TempLuftIn.Tag = "ColBg_1;ColFg_1"
        Me.Img_TempLuftIn.Value = ""
        Me.Img_TempLuftIn.Value2 = ""
        '
        'optLuftProg
        '
        Me.optLuftProg.BackColor = System.Drawing.Color.Transparent
        Me.optLuftProg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.optLuftProg.Image = CType(resources.GetObject("optLuftProg.Image"), System.Drawing.Image)
        Me.optLuftProg.Location = New System.Drawing.Point(640, 1)
        Me.optLuftProg.Name = "optLuftProg"
        Me.optLuftProg.Size = New System.Drawing.Size(55, 50)
        Me.optLuftProg.TabIndex = 3
        Me.optLuftProg.Value = ""
        Me.optLuftProg.Value2 = ""
        '
        'Img_MainLüftung
        '
        Me.Img_MainLüftung.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Img_MainLüftung.Location = New System.Drawing.Point(8, 1)
        Me.Img_MainLüftung.Name = "Img_MainLüftung"
        Me.Img_MainLüftung.Size = New System.Drawing.Size(55, 50)
        Me.Img_MainLüftung.TabIndex = 18
        Me.Img_MainLüftung.TabStop = False
        '
        'frmLuft
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.Img_MainLüftung)
        Me.Controls.Add(Me.LuftPanelLeft)
        Me.Controls.Add(Me.optLuftProg)
        Me.Controls.Add(Me.LuftPanelRight)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmLuft"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Lüftung"
        Me.LuftPanelRight.ResumeLayout(False)
        Me.LuftPanelLeft.ResumeLayout(False)
        CType(Me.Img_MainLüftung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LuftPanelRight As Panel
    Friend WithEvents csOnOff_StossLuft As csOnOff_Button
    Friend WithEvents csUpDown_StossLuftTime As csSlider
    Friend WithEvents csUpDown_LuftFensterAus As csSlider
    Friend WithEvents csUpDown_LuftLeistungNacht As csSlider
    Friend WithEvents csUpDown_LuftLeistungTag As csSlider
    Friend WithEvents CsLine1 As csLine
    Friend WithEvents csOnOff_Luft As csOnOff_Button
    Friend WithEvents optLuftProg As csImageBox
    Friend WithEvents csTimeProgLuft As csTimeControl
    Friend WithEvents LuftPanelLeft As TableLayoutPanel
    Friend WithEvents Img_TempLuftOut As csImageBox
    Friend WithEvents Img_TempLuftIn As csImageBox
    Friend WithEvents Lab_TempLuftOut As Label
    Friend WithEvents Lab_TempLuftIn As Label
    Friend WithEvents Img_MainLüftung As PictureBox
End Class
