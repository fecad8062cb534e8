<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausDämmerung
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.csUpDown_RollNachtsLueftenWinkel = New DalmeRex.csSlider()
        Me.csUpDown_RollNachtsLueftenPos = New DalmeRex.csSlider()
        Me.csOnOff_Insektenschutz = New DalmeRex.csOnOff_Button()
        Me.csOnOff_RollDaemmerHoch = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollNachtsLueftenTempGrenz = New DalmeRex.csSlider()
        Me.csOnOff_RollDaemmerTief = New DalmeRex.csOnOff_Button()
        Me.csOnOff_RollNachtsLueften = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollDaemmerHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollDaemmerWinkelTief = New DalmeRex.csSlider()
        Me.csUpDown_RollDaemmerZoegerHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollDaemmerZoegerTief = New DalmeRex.csSlider()
        Me.csUpDown_RollDaemmerWinkelHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollDaemmerTief = New DalmeRex.csSlider()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollNachtsLueftenWinkel, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollNachtsLueftenPos, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_Insektenschutz, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollDaemmerHoch, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollNachtsLueftenTempGrenz, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollDaemmerTief, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollNachtsLueften, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerHoch, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerWinkelTief, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerZoegerHoch, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerZoegerTief, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerWinkelHoch, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollDaemmerTief, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 18
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'csUpDown_RollNachtsLueftenWinkel
        '
        Me.csUpDown_RollNachtsLueftenWinkel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollNachtsLueftenWinkel.Dif = 1.0!
        Me.csUpDown_RollNachtsLueftenWinkel.Extention = "%"
        Me.csUpDown_RollNachtsLueftenWinkel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollNachtsLueftenWinkel.Image = Nothing
        Me.csUpDown_RollNachtsLueftenWinkel.Location = New System.Drawing.Point(15, 403)
        Me.csUpDown_RollNachtsLueftenWinkel.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollNachtsLueftenWinkel.Maximum = 100
        Me.csUpDown_RollNachtsLueftenWinkel.Minimum = 0
        Me.csUpDown_RollNachtsLueftenWinkel.Name = "csUpDown_RollNachtsLueftenWinkel"
        Me.csUpDown_RollNachtsLueftenWinkel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollNachtsLueftenWinkel.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollNachtsLueftenWinkel.ShowImage = True
        Me.csUpDown_RollNachtsLueftenWinkel.ShowTrackLine = False
        Me.csUpDown_RollNachtsLueftenWinkel.ShowValue = True
        Me.csUpDown_RollNachtsLueftenWinkel.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollNachtsLueftenWinkel.TabIndex = 27
        Me.csUpDown_RollNachtsLueftenWinkel.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollNachtsLueftenWinkel.ThumbSize = 80
        Me.csUpDown_RollNachtsLueftenWinkel.Value = 21.0!
        Me.csUpDown_RollNachtsLueftenWinkel.ValueFormat = ""
        '
        'csUpDown_RollNachtsLueftenPos
        '
        Me.csUpDown_RollNachtsLueftenPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollNachtsLueftenPos.Dif = 1.0!
        Me.csUpDown_RollNachtsLueftenPos.Extention = "%"
        Me.csUpDown_RollNachtsLueftenPos.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollNachtsLueftenPos.Image = Nothing
        Me.csUpDown_RollNachtsLueftenPos.Location = New System.Drawing.Point(15, 346)
        Me.csUpDown_RollNachtsLueftenPos.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollNachtsLueftenPos.Maximum = 100
        Me.csUpDown_RollNachtsLueftenPos.Minimum = 0
        Me.csUpDown_RollNachtsLueftenPos.Name = "csUpDown_RollNachtsLueftenPos"
        Me.csUpDown_RollNachtsLueftenPos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollNachtsLueftenPos.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollNachtsLueftenPos.ShowImage = True
        Me.csUpDown_RollNachtsLueftenPos.ShowTrackLine = False
        Me.csUpDown_RollNachtsLueftenPos.ShowValue = True
        Me.csUpDown_RollNachtsLueftenPos.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollNachtsLueftenPos.TabIndex = 28
        Me.csUpDown_RollNachtsLueftenPos.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollNachtsLueftenPos.ThumbSize = 80
        Me.csUpDown_RollNachtsLueftenPos.Value = 70.0!
        Me.csUpDown_RollNachtsLueftenPos.ValueFormat = ""
        '
        'csOnOff_Insektenschutz
        '
        Me.csOnOff_Insektenschutz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_Insektenschutz.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_Insektenschutz.Border = 3
        Me.csOnOff_Insektenschutz.Image = Nothing
        Me.csOnOff_Insektenschutz.Location = New System.Drawing.Point(262, 236)
        Me.csOnOff_Insektenschutz.Margin = New System.Windows.Forms.Padding(10, 10, 15, 5)
        Me.csOnOff_Insektenschutz.Name = "csOnOff_Insektenschutz"
        Me.csOnOff_Insektenschutz.Size = New System.Drawing.Size(228, 40)
        Me.csOnOff_Insektenschutz.TabIndex = 29
        Me.csOnOff_Insektenschutz.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_Insektenschutz.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Insektenschutz.TextLabel = "Insektenschutz"
        Me.csOnOff_Insektenschutz.TriStateMode = False
        Me.csOnOff_Insektenschutz.TriVal = 0
        Me.csOnOff_Insektenschutz.Value = False
        '
        'csOnOff_RollDaemmerHoch
        '
        Me.csOnOff_RollDaemmerHoch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollDaemmerHoch.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollDaemmerHoch.Border = 3
        Me.csOnOff_RollDaemmerHoch.Image = Nothing
        Me.csOnOff_RollDaemmerHoch.Location = New System.Drawing.Point(262, 10)
        Me.csOnOff_RollDaemmerHoch.Margin = New System.Windows.Forms.Padding(10, 10, 15, 5)
        Me.csOnOff_RollDaemmerHoch.Name = "csOnOff_RollDaemmerHoch"
        Me.csOnOff_RollDaemmerHoch.Size = New System.Drawing.Size(228, 40)
        Me.csOnOff_RollDaemmerHoch.TabIndex = 30
        Me.csOnOff_RollDaemmerHoch.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollDaemmerHoch.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollDaemmerHoch.TextLabel = "Dämmerung Hoch"
        Me.csOnOff_RollDaemmerHoch.TriStateMode = False
        Me.csOnOff_RollDaemmerHoch.TriVal = 0
        Me.csOnOff_RollDaemmerHoch.Value = False
        '
        'csUpDown_RollNachtsLueftenTempGrenz
        '
        Me.csUpDown_RollNachtsLueftenTempGrenz.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollNachtsLueftenTempGrenz.Dif = 1.0!
        Me.csUpDown_RollNachtsLueftenTempGrenz.Extention = "°C"
        Me.csUpDown_RollNachtsLueftenTempGrenz.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollNachtsLueftenTempGrenz.Image = Nothing
        Me.csUpDown_RollNachtsLueftenTempGrenz.Location = New System.Drawing.Point(15, 289)
        Me.csUpDown_RollNachtsLueftenTempGrenz.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollNachtsLueftenTempGrenz.Maximum = 40
        Me.csUpDown_RollNachtsLueftenTempGrenz.Minimum = 10
        Me.csUpDown_RollNachtsLueftenTempGrenz.Name = "csUpDown_RollNachtsLueftenTempGrenz"
        Me.csUpDown_RollNachtsLueftenTempGrenz.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollNachtsLueftenTempGrenz.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollNachtsLueftenTempGrenz.ShowImage = True
        Me.csUpDown_RollNachtsLueftenTempGrenz.ShowTrackLine = False
        Me.csUpDown_RollNachtsLueftenTempGrenz.ShowValue = True
        Me.csUpDown_RollNachtsLueftenTempGrenz.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollNachtsLueftenTempGrenz.TabIndex = 26
        Me.csUpDown_RollNachtsLueftenTempGrenz.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollNachtsLueftenTempGrenz.ThumbSize = 80
        Me.csUpDown_RollNachtsLueftenTempGrenz.Value = 21.0!
        Me.csUpDown_RollNachtsLueftenTempGrenz.ValueFormat = ""
        '
        'csOnOff_RollDaemmerTief
        '
        Me.csOnOff_RollDaemmerTief.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollDaemmerTief.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollDaemmerTief.Border = 3
        Me.csOnOff_RollDaemmerTief.Image = Nothing
        Me.csOnOff_RollDaemmerTief.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_RollDaemmerTief.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollDaemmerTief.Name = "csOnOff_RollDaemmerTief"
        Me.csOnOff_RollDaemmerTief.Size = New System.Drawing.Size(227, 40)
        Me.csOnOff_RollDaemmerTief.TabIndex = 16
        Me.csOnOff_RollDaemmerTief.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollDaemmerTief.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollDaemmerTief.TextLabel = "Dämmerung Tief"
        Me.csOnOff_RollDaemmerTief.TriStateMode = False
        Me.csOnOff_RollDaemmerTief.TriVal = 0
        Me.csOnOff_RollDaemmerTief.Value = False
        '
        'csOnOff_RollNachtsLueften
        '
        Me.csOnOff_RollNachtsLueften.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollNachtsLueften.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollNachtsLueften.Border = 3
        Me.csOnOff_RollNachtsLueften.Image = Nothing
        Me.csOnOff_RollNachtsLueften.Location = New System.Drawing.Point(15, 236)
        Me.csOnOff_RollNachtsLueften.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollNachtsLueften.Name = "csOnOff_RollNachtsLueften"
        Me.csOnOff_RollNachtsLueften.Size = New System.Drawing.Size(227, 40)
        Me.csOnOff_RollNachtsLueften.TabIndex = 25
        Me.csOnOff_RollNachtsLueften.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollNachtsLueften.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollNachtsLueften.TextLabel = "Nachts Lüften"
        Me.csOnOff_RollNachtsLueften.TriStateMode = False
        Me.csOnOff_RollNachtsLueften.TriVal = 0
        Me.csOnOff_RollNachtsLueften.Value = False
        '
        'csUpDown_RollDaemmerHoch
        '
        Me.csUpDown_RollDaemmerHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerHoch.Dif = 1.0!
        Me.csUpDown_RollDaemmerHoch.Extention = "Lux"
        Me.csUpDown_RollDaemmerHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerHoch.Image = Nothing
        Me.csUpDown_RollDaemmerHoch.Location = New System.Drawing.Point(262, 61)
        Me.csUpDown_RollDaemmerHoch.Margin = New System.Windows.Forms.Padding(10, 5, 15, 5)
        Me.csUpDown_RollDaemmerHoch.Maximum = 100
        Me.csUpDown_RollDaemmerHoch.Minimum = 3
        Me.csUpDown_RollDaemmerHoch.Name = "csUpDown_RollDaemmerHoch"
        Me.csUpDown_RollDaemmerHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerHoch.ShowImage = True
        Me.csUpDown_RollDaemmerHoch.ShowTrackLine = False
        Me.csUpDown_RollDaemmerHoch.ShowValue = True
        Me.csUpDown_RollDaemmerHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollDaemmerHoch.TabIndex = 18
        Me.csUpDown_RollDaemmerHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerHoch.ThumbSize = 80
        Me.csUpDown_RollDaemmerHoch.Value = 50.0!
        Me.csUpDown_RollDaemmerHoch.ValueFormat = ""
        '
        'csUpDown_RollDaemmerWinkelTief
        '
        Me.csUpDown_RollDaemmerWinkelTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerWinkelTief.Dif = 1.0!
        Me.csUpDown_RollDaemmerWinkelTief.Extention = "%"
        Me.csUpDown_RollDaemmerWinkelTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerWinkelTief.Image = Nothing
        Me.csUpDown_RollDaemmerWinkelTief.Location = New System.Drawing.Point(15, 175)
        Me.csUpDown_RollDaemmerWinkelTief.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollDaemmerWinkelTief.Maximum = 100
        Me.csUpDown_RollDaemmerWinkelTief.Minimum = 0
        Me.csUpDown_RollDaemmerWinkelTief.Name = "csUpDown_RollDaemmerWinkelTief"
        Me.csUpDown_RollDaemmerWinkelTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerWinkelTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerWinkelTief.ShowImage = True
        Me.csUpDown_RollDaemmerWinkelTief.ShowTrackLine = False
        Me.csUpDown_RollDaemmerWinkelTief.ShowValue = True
        Me.csUpDown_RollDaemmerWinkelTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollDaemmerWinkelTief.TabIndex = 21
        Me.csUpDown_RollDaemmerWinkelTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerWinkelTief.ThumbSize = 80
        Me.csUpDown_RollDaemmerWinkelTief.Value = 70.0!
        Me.csUpDown_RollDaemmerWinkelTief.ValueFormat = ""
        '
        'csUpDown_RollDaemmerZoegerHoch
        '
        Me.csUpDown_RollDaemmerZoegerHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerZoegerHoch.Dif = 1.0!
        Me.csUpDown_RollDaemmerZoegerHoch.Extention = "min"
        Me.csUpDown_RollDaemmerZoegerHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerZoegerHoch.Image = Nothing
        Me.csUpDown_RollDaemmerZoegerHoch.Location = New System.Drawing.Point(262, 118)
        Me.csUpDown_RollDaemmerZoegerHoch.Margin = New System.Windows.Forms.Padding(10, 5, 15, 5)
        Me.csUpDown_RollDaemmerZoegerHoch.Maximum = 120
        Me.csUpDown_RollDaemmerZoegerHoch.Minimum = 5
        Me.csUpDown_RollDaemmerZoegerHoch.Name = "csUpDown_RollDaemmerZoegerHoch"
        Me.csUpDown_RollDaemmerZoegerHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerZoegerHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerZoegerHoch.ShowImage = True
        Me.csUpDown_RollDaemmerZoegerHoch.ShowTrackLine = False
        Me.csUpDown_RollDaemmerZoegerHoch.ShowValue = True
        Me.csUpDown_RollDaemmerZoegerHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollDaemmerZoegerHoch.TabIndex = 20
        Me.csUpDown_RollDaemmerZoegerHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerZoegerHoch.ThumbSize = 80
        Me.csUpDown_RollDaemmerZoegerHoch.Value = 50.0!
        Me.csUpDown_RollDaemmerZoegerHoch.ValueFormat = ""
        '
        'csUpDown_RollDaemmerZoegerTief
        '
        Me.csUpDown_RollDaemmerZoegerTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerZoegerTief.Dif = 1.0!
        Me.csUpDown_RollDaemmerZoegerTief.Extention = "min"
        Me.csUpDown_RollDaemmerZoegerTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerZoegerTief.Image = Nothing
        Me.csUpDown_RollDaemmerZoegerTief.Location = New System.Drawing.Point(15, 118)
        Me.csUpDown_RollDaemmerZoegerTief.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollDaemmerZoegerTief.Maximum = 120
        Me.csUpDown_RollDaemmerZoegerTief.Minimum = 5
        Me.csUpDown_RollDaemmerZoegerTief.Name = "csUpDown_RollDaemmerZoegerTief"
        Me.csUpDown_RollDaemmerZoegerTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerZoegerTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerZoegerTief.ShowImage = True
        Me.csUpDown_RollDaemmerZoegerTief.ShowTrackLine = False
        Me.csUpDown_RollDaemmerZoegerTief.ShowValue = True
        Me.csUpDown_RollDaemmerZoegerTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollDaemmerZoegerTief.TabIndex = 19
        Me.csUpDown_RollDaemmerZoegerTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerZoegerTief.ThumbSize = 80
        Me.csUpDown_RollDaemmerZoegerTief.Value = 50.0!
        Me.csUpDown_RollDaemmerZoegerTief.ValueFormat = ""
        '
        'csUpDown_RollDaemmerWinkelHoch
        '
        Me.csUpDown_RollDaemmerWinkelHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerWinkelHoch.Dif = 1.0!
        Me.csUpDown_RollDaemmerWinkelHoch.Extention = "%"
        Me.csUpDown_RollDaemmerWinkelHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerWinkelHoch.Image = Nothing
        Me.csUpDown_RollDaemmerWinkelHoch.Location = New System.Drawing.Point(262, 175)
        Me.csUpDown_RollDaemmerWinkelHoch.Margin = New System.Windows.Forms.Padding(10, 5, 15, 5)
        Me.csUpDown_RollDaemmerWinkelHoch.Maximum = 100
        Me.csUpDown_RollDaemmerWinkelHoch.Minimum = 0
        Me.csUpDown_RollDaemmerWinkelHoch.Name = "csUpDown_RollDaemmerWinkelHoch"
        Me.csUpDown_RollDaemmerWinkelHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerWinkelHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerWinkelHoch.ShowImage = True
        Me.csUpDown_RollDaemmerWinkelHoch.ShowTrackLine = False
        Me.csUpDown_RollDaemmerWinkelHoch.ShowValue = True
        Me.csUpDown_RollDaemmerWinkelHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollDaemmerWinkelHoch.TabIndex = 22
        Me.csUpDown_RollDaemmerWinkelHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerWinkelHoch.ThumbSize = 80
        Me.csUpDown_RollDaemmerWinkelHoch.Value = 20.0!
        Me.csUpDown_RollDaemmerWinkelHoch.ValueFormat = ""
        '
        'csUpDown_RollDaemmerTief
        '
        Me.csUpDown_RollDaemmerTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollDaemmerTief.Dif = 1.0!
        Me.csUpDown_RollDaemmerTief.Extention = "Lux"
        Me.csUpDown_RollDaemmerTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollDaemmerTief.Image = Nothing
        Me.csUpDown_RollDaemmerTief.Location = New System.Drawing.Point(15, 61)
        Me.csUpDown_RollDaemmerTief.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollDaemmerTief.Maximum = 100
        Me.csUpDown_RollDaemmerTief.Minimum = 3
        Me.csUpDown_RollDaemmerTief.Name = "csUpDown_RollDaemmerTief"
        Me.csUpDown_RollDaemmerTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollDaemmerTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollDaemmerTief.ShowImage = True
        Me.csUpDown_RollDaemmerTief.ShowTrackLine = False
        Me.csUpDown_RollDaemmerTief.ShowValue = True
        Me.csUpDown_RollDaemmerTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollDaemmerTief.TabIndex = 17
        Me.csUpDown_RollDaemmerTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollDaemmerTief.ThumbSize = 80
        Me.csUpDown_RollDaemmerTief.Value = 50.0!
        Me.csUpDown_RollDaemmerTief.ValueFormat = ""
        '
        'csHausDämmerung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausDämmerung"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents csUpDown_RollNachtsLueftenWinkel As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollNachtsLueftenPos As DalmeRex.csSlider
    Friend WithEvents csOnOff_Insektenschutz As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_RollDaemmerHoch As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_RollNachtsLueftenTempGrenz As DalmeRex.csSlider
    Friend WithEvents csOnOff_RollDaemmerTief As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_RollNachtsLueften As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_RollDaemmerHoch As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollDaemmerWinkelTief As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollDaemmerZoegerHoch As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollDaemmerZoegerTief As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollDaemmerWinkelHoch As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollDaemmerTief As DalmeRex.csSlider
End Class
