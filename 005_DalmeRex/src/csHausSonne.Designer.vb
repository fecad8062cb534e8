<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausSonne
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
        Me.csUpDown_SonneBalanceTime = New DalmeRex.csSlider()
        Me.csUpDown_RollSonnePosHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneWinkelHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollSonnenHöhenWinkel = New DalmeRex.csSlider()
        Me.csOnOff_RollSonneTief = New DalmeRex.csOnOff_Button()
        Me.csOnOff_RollSonneHoch = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollTempGrenzInnenHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneTief = New DalmeRex.csSlider()
        Me.csUpDown_RollTempGrenzAussenHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneAzimut = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneZoegerHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneZoegerTief = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneHoch = New DalmeRex.csSlider()
        Me.csUpDown_RollTempGrenzAussenTief = New DalmeRex.csSlider()
        Me.csUpDown_RollSonneWinkelTief = New DalmeRex.csSlider()
        Me.csUpDown_RollTempGrenzInnenTief = New DalmeRex.csSlider()
        Me.csUpDown_RollSonnePosTief = New DalmeRex.csSlider()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_SonneBalanceTime, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonnePosHoch, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneWinkelHoch, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonnenHöhenWinkel, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollSonneTief, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollSonneHoch, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollTempGrenzInnenHoch, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneTief, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollTempGrenzAussenHoch, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneAzimut, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneZoegerHoch, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneZoegerTief, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneHoch, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollTempGrenzAussenTief, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonneWinkelTief, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollTempGrenzInnenTief, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollSonnePosTief, 0, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 16
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'csUpDown_SonneBalanceTime
        '
        Me.csUpDown_SonneBalanceTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_SonneBalanceTime.Dif = 1.0!
        Me.csUpDown_SonneBalanceTime.Extention = "min"
        Me.csUpDown_SonneBalanceTime.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_SonneBalanceTime.Image = Nothing
        Me.csUpDown_SonneBalanceTime.Location = New System.Drawing.Point(267, 351)
        Me.csUpDown_SonneBalanceTime.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_SonneBalanceTime.Maximum = 60
        Me.csUpDown_SonneBalanceTime.Minimum = 0
        Me.csUpDown_SonneBalanceTime.Name = "csUpDown_SonneBalanceTime"
        Me.csUpDown_SonneBalanceTime.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_SonneBalanceTime.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_SonneBalanceTime.ShowImage = True
        Me.csUpDown_SonneBalanceTime.ShowTrackLine = False
        Me.csUpDown_SonneBalanceTime.ShowValue = True
        Me.csUpDown_SonneBalanceTime.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_SonneBalanceTime.TabIndex = 16
        Me.csUpDown_SonneBalanceTime.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_SonneBalanceTime.ThumbSize = 80
        Me.csUpDown_SonneBalanceTime.Value = 5.0!
        Me.csUpDown_SonneBalanceTime.ValueFormat = ""
        '
        'csUpDown_RollSonnePosHoch
        '
        Me.csUpDown_RollSonnePosHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonnePosHoch.Dif = 1.0!
        Me.csUpDown_RollSonnePosHoch.Extention = "%"
        Me.csUpDown_RollSonnePosHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonnePosHoch.Image = Nothing
        Me.csUpDown_RollSonnePosHoch.Location = New System.Drawing.Point(267, 253)
        Me.csUpDown_RollSonnePosHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonnePosHoch.Maximum = 100
        Me.csUpDown_RollSonnePosHoch.Minimum = 0
        Me.csUpDown_RollSonnePosHoch.Name = "csUpDown_RollSonnePosHoch"
        Me.csUpDown_RollSonnePosHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonnePosHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonnePosHoch.ShowImage = True
        Me.csUpDown_RollSonnePosHoch.ShowTrackLine = False
        Me.csUpDown_RollSonnePosHoch.ShowValue = True
        Me.csUpDown_RollSonnePosHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollSonnePosHoch.TabIndex = 17
        Me.csUpDown_RollSonnePosHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonnePosHoch.ThumbSize = 80
        Me.csUpDown_RollSonnePosHoch.Value = 0.0!
        Me.csUpDown_RollSonnePosHoch.ValueFormat = ""
        '
        'csUpDown_RollSonneWinkelHoch
        '
        Me.csUpDown_RollSonneWinkelHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneWinkelHoch.Dif = 1.0!
        Me.csUpDown_RollSonneWinkelHoch.Extention = "%"
        Me.csUpDown_RollSonneWinkelHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneWinkelHoch.Image = Nothing
        Me.csUpDown_RollSonneWinkelHoch.Location = New System.Drawing.Point(267, 302)
        Me.csUpDown_RollSonneWinkelHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneWinkelHoch.Maximum = 100
        Me.csUpDown_RollSonneWinkelHoch.Minimum = 0
        Me.csUpDown_RollSonneWinkelHoch.Name = "csUpDown_RollSonneWinkelHoch"
        Me.csUpDown_RollSonneWinkelHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneWinkelHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneWinkelHoch.ShowImage = True
        Me.csUpDown_RollSonneWinkelHoch.ShowTrackLine = False
        Me.csUpDown_RollSonneWinkelHoch.ShowValue = True
        Me.csUpDown_RollSonneWinkelHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollSonneWinkelHoch.TabIndex = 12
        Me.csUpDown_RollSonneWinkelHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneWinkelHoch.ThumbSize = 80
        Me.csUpDown_RollSonneWinkelHoch.Value = 20.0!
        Me.csUpDown_RollSonneWinkelHoch.ValueFormat = ""
        '
        'csUpDown_RollSonnenHöhenWinkel
        '
        Me.csUpDown_RollSonnenHöhenWinkel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonnenHöhenWinkel.Dif = 1.0!
        Me.csUpDown_RollSonnenHöhenWinkel.Extention = "°"
        Me.csUpDown_RollSonnenHöhenWinkel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonnenHöhenWinkel.Image = Nothing
        Me.csUpDown_RollSonnenHöhenWinkel.Location = New System.Drawing.Point(15, 403)
        Me.csUpDown_RollSonnenHöhenWinkel.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonnenHöhenWinkel.Maximum = 90
        Me.csUpDown_RollSonnenHöhenWinkel.Minimum = 0
        Me.csUpDown_RollSonnenHöhenWinkel.Name = "csUpDown_RollSonnenHöhenWinkel"
        Me.csUpDown_RollSonnenHöhenWinkel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonnenHöhenWinkel.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonnenHöhenWinkel.ShowImage = True
        Me.csUpDown_RollSonnenHöhenWinkel.ShowTrackLine = False
        Me.csUpDown_RollSonnenHöhenWinkel.ShowValue = True
        Me.csUpDown_RollSonnenHöhenWinkel.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonnenHöhenWinkel.TabIndex = 18
        Me.csUpDown_RollSonnenHöhenWinkel.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonnenHöhenWinkel.ThumbSize = 80
        Me.csUpDown_RollSonnenHöhenWinkel.Value = 25.0!
        Me.csUpDown_RollSonnenHöhenWinkel.ValueFormat = ""
        '
        'csOnOff_RollSonneTief
        '
        Me.csOnOff_RollSonneTief.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollSonneTief.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollSonneTief.Border = 3
        Me.csOnOff_RollSonneTief.Image = Nothing
        Me.csOnOff_RollSonneTief.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_RollSonneTief.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollSonneTief.Name = "csOnOff_RollSonneTief"
        Me.csOnOff_RollSonneTief.Size = New System.Drawing.Size(227, 40)
        Me.csOnOff_RollSonneTief.TabIndex = 0
        Me.csOnOff_RollSonneTief.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollSonneTief.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollSonneTief.TextLabel = "Verschattung Tief"
        Me.csOnOff_RollSonneTief.TriStateMode = False
        Me.csOnOff_RollSonneTief.TriVal = 0
        Me.csOnOff_RollSonneTief.Value = False
        '
        'csOnOff_RollSonneHoch
        '
        Me.csOnOff_RollSonneHoch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollSonneHoch.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollSonneHoch.Border = 3
        Me.csOnOff_RollSonneHoch.Image = Nothing
        Me.csOnOff_RollSonneHoch.Location = New System.Drawing.Point(267, 10)
        Me.csOnOff_RollSonneHoch.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollSonneHoch.Name = "csOnOff_RollSonneHoch"
        Me.csOnOff_RollSonneHoch.Size = New System.Drawing.Size(228, 40)
        Me.csOnOff_RollSonneHoch.TabIndex = 1
        Me.csOnOff_RollSonneHoch.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollSonneHoch.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollSonneHoch.TextLabel = "Verschattung Hoch"
        Me.csOnOff_RollSonneHoch.TriStateMode = False
        Me.csOnOff_RollSonneHoch.TriVal = 0
        Me.csOnOff_RollSonneHoch.Value = False
        '
        'csUpDown_RollTempGrenzInnenHoch
        '
        Me.csUpDown_RollTempGrenzInnenHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollTempGrenzInnenHoch.Dif = 1.0!
        Me.csUpDown_RollTempGrenzInnenHoch.Extention = "°C"
        Me.csUpDown_RollTempGrenzInnenHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollTempGrenzInnenHoch.Image = Nothing
        Me.csUpDown_RollTempGrenzInnenHoch.Location = New System.Drawing.Point(267, 204)
        Me.csUpDown_RollTempGrenzInnenHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollTempGrenzInnenHoch.Maximum = 40
        Me.csUpDown_RollTempGrenzInnenHoch.Minimum = 10
        Me.csUpDown_RollTempGrenzInnenHoch.Name = "csUpDown_RollTempGrenzInnenHoch"
        Me.csUpDown_RollTempGrenzInnenHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollTempGrenzInnenHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollTempGrenzInnenHoch.ShowImage = True
        Me.csUpDown_RollTempGrenzInnenHoch.ShowTrackLine = False
        Me.csUpDown_RollTempGrenzInnenHoch.ShowValue = True
        Me.csUpDown_RollTempGrenzInnenHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollTempGrenzInnenHoch.TabIndex = 9
        Me.csUpDown_RollTempGrenzInnenHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollTempGrenzInnenHoch.ThumbSize = 80
        Me.csUpDown_RollTempGrenzInnenHoch.Value = 21.0!
        Me.csUpDown_RollTempGrenzInnenHoch.ValueFormat = ""
        '
        'csUpDown_RollSonneTief
        '
        Me.csUpDown_RollSonneTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneTief.Dif = 1.0!
        Me.csUpDown_RollSonneTief.Extention = "kLx"
        Me.csUpDown_RollSonneTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneTief.Image = Nothing
        Me.csUpDown_RollSonneTief.Location = New System.Drawing.Point(15, 57)
        Me.csUpDown_RollSonneTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneTief.Maximum = 100
        Me.csUpDown_RollSonneTief.Minimum = 10
        Me.csUpDown_RollSonneTief.Name = "csUpDown_RollSonneTief"
        Me.csUpDown_RollSonneTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneTief.ShowImage = True
        Me.csUpDown_RollSonneTief.ShowTrackLine = False
        Me.csUpDown_RollSonneTief.ShowValue = True
        Me.csUpDown_RollSonneTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonneTief.TabIndex = 2
        Me.csUpDown_RollSonneTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneTief.ThumbSize = 80
        Me.csUpDown_RollSonneTief.Value = 50.0!
        Me.csUpDown_RollSonneTief.ValueFormat = ""
        '
        'csUpDown_RollTempGrenzAussenHoch
        '
        Me.csUpDown_RollTempGrenzAussenHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollTempGrenzAussenHoch.Dif = 1.0!
        Me.csUpDown_RollTempGrenzAussenHoch.Extention = "°C"
        Me.csUpDown_RollTempGrenzAussenHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollTempGrenzAussenHoch.Image = Nothing
        Me.csUpDown_RollTempGrenzAussenHoch.Location = New System.Drawing.Point(267, 155)
        Me.csUpDown_RollTempGrenzAussenHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollTempGrenzAussenHoch.Maximum = 40
        Me.csUpDown_RollTempGrenzAussenHoch.Minimum = 10
        Me.csUpDown_RollTempGrenzAussenHoch.Name = "csUpDown_RollTempGrenzAussenHoch"
        Me.csUpDown_RollTempGrenzAussenHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollTempGrenzAussenHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollTempGrenzAussenHoch.ShowImage = True
        Me.csUpDown_RollTempGrenzAussenHoch.ShowTrackLine = False
        Me.csUpDown_RollTempGrenzAussenHoch.ShowValue = True
        Me.csUpDown_RollTempGrenzAussenHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollTempGrenzAussenHoch.TabIndex = 8
        Me.csUpDown_RollTempGrenzAussenHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollTempGrenzAussenHoch.ThumbSize = 80
        Me.csUpDown_RollTempGrenzAussenHoch.Value = 21.0!
        Me.csUpDown_RollTempGrenzAussenHoch.ValueFormat = ""
        '
        'csUpDown_RollSonneAzimut
        '
        Me.csUpDown_RollSonneAzimut.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneAzimut.Dif = 1.0!
        Me.csUpDown_RollSonneAzimut.Extention = "°"
        Me.csUpDown_RollSonneAzimut.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneAzimut.Image = Nothing
        Me.csUpDown_RollSonneAzimut.Location = New System.Drawing.Point(15, 351)
        Me.csUpDown_RollSonneAzimut.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneAzimut.Maximum = 85
        Me.csUpDown_RollSonneAzimut.Minimum = 5
        Me.csUpDown_RollSonneAzimut.Name = "csUpDown_RollSonneAzimut"
        Me.csUpDown_RollSonneAzimut.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneAzimut.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneAzimut.ShowImage = True
        Me.csUpDown_RollSonneAzimut.ShowTrackLine = False
        Me.csUpDown_RollSonneAzimut.ShowValue = True
        Me.csUpDown_RollSonneAzimut.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonneAzimut.TabIndex = 13
        Me.csUpDown_RollSonneAzimut.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneAzimut.ThumbSize = 80
        Me.csUpDown_RollSonneAzimut.Value = 25.0!
        Me.csUpDown_RollSonneAzimut.ValueFormat = ""
        '
        'csUpDown_RollSonneZoegerHoch
        '
        Me.csUpDown_RollSonneZoegerHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneZoegerHoch.Dif = 1.0!
        Me.csUpDown_RollSonneZoegerHoch.Extention = "min"
        Me.csUpDown_RollSonneZoegerHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneZoegerHoch.Image = Nothing
        Me.csUpDown_RollSonneZoegerHoch.Location = New System.Drawing.Point(267, 106)
        Me.csUpDown_RollSonneZoegerHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneZoegerHoch.Maximum = 120
        Me.csUpDown_RollSonneZoegerHoch.Minimum = 5
        Me.csUpDown_RollSonneZoegerHoch.Name = "csUpDown_RollSonneZoegerHoch"
        Me.csUpDown_RollSonneZoegerHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneZoegerHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneZoegerHoch.ShowImage = True
        Me.csUpDown_RollSonneZoegerHoch.ShowTrackLine = False
        Me.csUpDown_RollSonneZoegerHoch.ShowValue = True
        Me.csUpDown_RollSonneZoegerHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollSonneZoegerHoch.TabIndex = 7
        Me.csUpDown_RollSonneZoegerHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneZoegerHoch.ThumbSize = 80
        Me.csUpDown_RollSonneZoegerHoch.Value = 50.0!
        Me.csUpDown_RollSonneZoegerHoch.ValueFormat = ""
        '
        'csUpDown_RollSonneZoegerTief
        '
        Me.csUpDown_RollSonneZoegerTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneZoegerTief.Dif = 1.0!
        Me.csUpDown_RollSonneZoegerTief.Extention = "min"
        Me.csUpDown_RollSonneZoegerTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneZoegerTief.Image = Nothing
        Me.csUpDown_RollSonneZoegerTief.Location = New System.Drawing.Point(15, 106)
        Me.csUpDown_RollSonneZoegerTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneZoegerTief.Maximum = 120
        Me.csUpDown_RollSonneZoegerTief.Minimum = 5
        Me.csUpDown_RollSonneZoegerTief.Name = "csUpDown_RollSonneZoegerTief"
        Me.csUpDown_RollSonneZoegerTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneZoegerTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneZoegerTief.ShowImage = True
        Me.csUpDown_RollSonneZoegerTief.ShowTrackLine = False
        Me.csUpDown_RollSonneZoegerTief.ShowValue = True
        Me.csUpDown_RollSonneZoegerTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonneZoegerTief.TabIndex = 4
        Me.csUpDown_RollSonneZoegerTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneZoegerTief.ThumbSize = 80
        Me.csUpDown_RollSonneZoegerTief.Value = 50.0!
        Me.csUpDown_RollSonneZoegerTief.ValueFormat = ""
        '
        'csUpDown_RollSonneHoch
        '
        Me.csUpDown_RollSonneHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneHoch.Dif = 1.0!
        Me.csUpDown_RollSonneHoch.Extention = "kLx"
        Me.csUpDown_RollSonneHoch.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneHoch.Image = Nothing
        Me.csUpDown_RollSonneHoch.Location = New System.Drawing.Point(267, 57)
        Me.csUpDown_RollSonneHoch.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneHoch.Maximum = 100
        Me.csUpDown_RollSonneHoch.Minimum = 10
        Me.csUpDown_RollSonneHoch.Name = "csUpDown_RollSonneHoch"
        Me.csUpDown_RollSonneHoch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneHoch.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneHoch.ShowImage = True
        Me.csUpDown_RollSonneHoch.ShowTrackLine = False
        Me.csUpDown_RollSonneHoch.ShowValue = True
        Me.csUpDown_RollSonneHoch.Size = New System.Drawing.Size(228, 45)
        Me.csUpDown_RollSonneHoch.TabIndex = 3
        Me.csUpDown_RollSonneHoch.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneHoch.ThumbSize = 80
        Me.csUpDown_RollSonneHoch.Value = 50.0!
        Me.csUpDown_RollSonneHoch.ValueFormat = ""
        '
        'csUpDown_RollTempGrenzAussenTief
        '
        Me.csUpDown_RollTempGrenzAussenTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollTempGrenzAussenTief.Dif = 1.0!
        Me.csUpDown_RollTempGrenzAussenTief.Extention = "°C"
        Me.csUpDown_RollTempGrenzAussenTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollTempGrenzAussenTief.Image = Nothing
        Me.csUpDown_RollTempGrenzAussenTief.Location = New System.Drawing.Point(15, 155)
        Me.csUpDown_RollTempGrenzAussenTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollTempGrenzAussenTief.Maximum = 40
        Me.csUpDown_RollTempGrenzAussenTief.Minimum = 10
        Me.csUpDown_RollTempGrenzAussenTief.Name = "csUpDown_RollTempGrenzAussenTief"
        Me.csUpDown_RollTempGrenzAussenTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollTempGrenzAussenTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollTempGrenzAussenTief.ShowImage = True
        Me.csUpDown_RollTempGrenzAussenTief.ShowTrackLine = False
        Me.csUpDown_RollTempGrenzAussenTief.ShowValue = True
        Me.csUpDown_RollTempGrenzAussenTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollTempGrenzAussenTief.TabIndex = 5
        Me.csUpDown_RollTempGrenzAussenTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollTempGrenzAussenTief.ThumbSize = 80
        Me.csUpDown_RollTempGrenzAussenTief.Value = 21.0!
        Me.csUpDown_RollTempGrenzAussenTief.ValueFormat = ""
        '
        'csUpDown_RollSonneWinkelTief
        '
        Me.csUpDown_RollSonneWinkelTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonneWinkelTief.Dif = 1.0!
        Me.csUpDown_RollSonneWinkelTief.Extention = "%"
        Me.csUpDown_RollSonneWinkelTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonneWinkelTief.Image = Nothing
        Me.csUpDown_RollSonneWinkelTief.Location = New System.Drawing.Point(15, 302)
        Me.csUpDown_RollSonneWinkelTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonneWinkelTief.Maximum = 100
        Me.csUpDown_RollSonneWinkelTief.Minimum = 0
        Me.csUpDown_RollSonneWinkelTief.Name = "csUpDown_RollSonneWinkelTief"
        Me.csUpDown_RollSonneWinkelTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonneWinkelTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonneWinkelTief.ShowImage = True
        Me.csUpDown_RollSonneWinkelTief.ShowTrackLine = False
        Me.csUpDown_RollSonneWinkelTief.ShowValue = True
        Me.csUpDown_RollSonneWinkelTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonneWinkelTief.TabIndex = 11
        Me.csUpDown_RollSonneWinkelTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonneWinkelTief.ThumbSize = 80
        Me.csUpDown_RollSonneWinkelTief.Value = 20.0!
        Me.csUpDown_RollSonneWinkelTief.ValueFormat = ""
        '
        'csUpDown_RollTempGrenzInnenTief
        '
        Me.csUpDown_RollTempGrenzInnenTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollTempGrenzInnenTief.Dif = 1.0!
        Me.csUpDown_RollTempGrenzInnenTief.Extention = "°C"
        Me.csUpDown_RollTempGrenzInnenTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollTempGrenzInnenTief.Image = Nothing
        Me.csUpDown_RollTempGrenzInnenTief.Location = New System.Drawing.Point(15, 204)
        Me.csUpDown_RollTempGrenzInnenTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollTempGrenzInnenTief.Maximum = 40
        Me.csUpDown_RollTempGrenzInnenTief.Minimum = 10
        Me.csUpDown_RollTempGrenzInnenTief.Name = "csUpDown_RollTempGrenzInnenTief"
        Me.csUpDown_RollTempGrenzInnenTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollTempGrenzInnenTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollTempGrenzInnenTief.ShowImage = True
        Me.csUpDown_RollTempGrenzInnenTief.ShowTrackLine = False
        Me.csUpDown_RollTempGrenzInnenTief.ShowValue = True
        Me.csUpDown_RollTempGrenzInnenTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollTempGrenzInnenTief.TabIndex = 6
        Me.csUpDown_RollTempGrenzInnenTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollTempGrenzInnenTief.ThumbSize = 80
        Me.csUpDown_RollTempGrenzInnenTief.Value = 21.0!
        Me.csUpDown_RollTempGrenzInnenTief.ValueFormat = ""
        '
        'csUpDown_RollSonnePosTief
        '
        Me.csUpDown_RollSonnePosTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollSonnePosTief.Dif = 1.0!
        Me.csUpDown_RollSonnePosTief.Extention = "%"
        Me.csUpDown_RollSonnePosTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollSonnePosTief.Image = Nothing
        Me.csUpDown_RollSonnePosTief.Location = New System.Drawing.Point(15, 253)
        Me.csUpDown_RollSonnePosTief.Margin = New System.Windows.Forms.Padding(15, 2, 10, 2)
        Me.csUpDown_RollSonnePosTief.Maximum = 100
        Me.csUpDown_RollSonnePosTief.Minimum = 0
        Me.csUpDown_RollSonnePosTief.Name = "csUpDown_RollSonnePosTief"
        Me.csUpDown_RollSonnePosTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollSonnePosTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollSonnePosTief.ShowImage = True
        Me.csUpDown_RollSonnePosTief.ShowTrackLine = False
        Me.csUpDown_RollSonnePosTief.ShowValue = True
        Me.csUpDown_RollSonnePosTief.Size = New System.Drawing.Size(227, 45)
        Me.csUpDown_RollSonnePosTief.TabIndex = 10
        Me.csUpDown_RollSonnePosTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollSonnePosTief.ThumbSize = 80
        Me.csUpDown_RollSonnePosTief.Value = 70.0!
        Me.csUpDown_RollSonnePosTief.ValueFormat = ""
        '
        'csHausSonne
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausSonne"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents csUpDown_SonneBalanceTime As csSlider
    Friend WithEvents csUpDown_RollSonnePosHoch As csSlider
    Friend WithEvents csUpDown_RollSonneWinkelHoch As csSlider
    Friend WithEvents csUpDown_RollSonnenHöhenWinkel As csSlider
    Friend WithEvents csOnOff_RollSonneTief As csOnOff_Button
    Friend WithEvents csOnOff_RollSonneHoch As csOnOff_Button
    Friend WithEvents csUpDown_RollTempGrenzInnenHoch As csSlider
    Friend WithEvents csUpDown_RollSonneTief As csSlider
    Friend WithEvents csUpDown_RollTempGrenzAussenHoch As csSlider
    Friend WithEvents csUpDown_RollSonneAzimut As csSlider
    Friend WithEvents csUpDown_RollSonneZoegerHoch As csSlider
    Friend WithEvents csUpDown_RollSonneZoegerTief As csSlider
    Friend WithEvents csUpDown_RollSonneHoch As csSlider
    Friend WithEvents csUpDown_RollTempGrenzAussenTief As csSlider
    Friend WithEvents csUpDown_RollSonneWinkelTief As csSlider
    Friend WithEvents csUpDown_RollTempGrenzInnenTief As csSlider
    Friend WithEvents csUpDown_RollSonnePosTief As csSlider
End Class
