<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausMaster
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
        Me.ManRollPanel = New System.Windows.Forms.Panel()
        Me.rbManFassadeNord = New System.Windows.Forms.RadioButton()
        Me.rbManFassadeOst = New System.Windows.Forms.RadioButton()
        Me.rbManRaum = New System.Windows.Forms.RadioButton()
        Me.rbManFassadeSüd = New System.Windows.Forms.RadioButton()
        Me.LabManRaum = New System.Windows.Forms.Label()
        Me.rbManFassadeWest = New System.Windows.Forms.RadioButton()
        Me.rbManEtage = New System.Windows.Forms.RadioButton()
        Me.LabManEtage = New System.Windows.Forms.Label()
        Me.LabManuell = New System.Windows.Forms.Label()
        Me.btn_ManTief = New System.Windows.Forms.Button()
        Me.rbManHaus = New System.Windows.Forms.RadioButton()
        Me.btn_ManHoch = New System.Windows.Forms.Button()
        Me.btn_ManVerschatten = New System.Windows.Forms.Button()
        Me.csOnOff_MasterAutomatik = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterFenster = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterZeit = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterDämmerHoch = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterSonneTief = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterDämmerTief = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterSonneHoch = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterEisWind = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterLicht = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterMacro = New DalmeRex.csOnOff_Button()
        Me.csOnOff_MasterSchaltplan = New DalmeRex.csOnOff_Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ManRollPanel.SuspendLayout()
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
        Me.TableLayoutPanel1.Controls.Add(Me.ManRollPanel, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterAutomatik, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterFenster, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterZeit, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterDämmerHoch, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterSonneTief, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterDämmerTief, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterSonneHoch, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterEisWind, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterLicht, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterMacro, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_MasterSchaltplan, 1, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.31527!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.31527!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.31527!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.31527!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.31527!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 38.42365!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 19
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'ManRollPanel
        '
        Me.ManRollPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ManRollPanel.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel1.SetColumnSpan(Me.ManRollPanel, 2)
        Me.ManRollPanel.Controls.Add(Me.rbManFassadeNord)
        Me.ManRollPanel.Controls.Add(Me.rbManFassadeOst)
        Me.ManRollPanel.Controls.Add(Me.rbManRaum)
        Me.ManRollPanel.Controls.Add(Me.rbManFassadeSüd)
        Me.ManRollPanel.Controls.Add(Me.LabManRaum)
        Me.ManRollPanel.Controls.Add(Me.rbManFassadeWest)
        Me.ManRollPanel.Controls.Add(Me.rbManEtage)
        Me.ManRollPanel.Controls.Add(Me.LabManEtage)
        Me.ManRollPanel.Controls.Add(Me.LabManuell)
        Me.ManRollPanel.Controls.Add(Me.btn_ManTief)
        Me.ManRollPanel.Controls.Add(Me.rbManHaus)
        Me.ManRollPanel.Controls.Add(Me.btn_ManHoch)
        Me.ManRollPanel.Controls.Add(Me.btn_ManVerschatten)
        Me.ManRollPanel.Location = New System.Drawing.Point(20, 305)
        Me.ManRollPanel.Margin = New System.Windows.Forms.Padding(20, 5, 20, 5)
        Me.ManRollPanel.Name = "ManRollPanel"
        Me.ManRollPanel.Size = New System.Drawing.Size(465, 144)
        Me.ManRollPanel.TabIndex = 19
        Me.ManRollPanel.Tag = "ColBg_2"
        '
        'rbManFassadeNord
        '
        Me.rbManFassadeNord.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManFassadeNord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManFassadeNord.Location = New System.Drawing.Point(34, 41)
        Me.rbManFassadeNord.Name = "rbManFassadeNord"
        Me.rbManFassadeNord.Size = New System.Drawing.Size(105, 26)
        Me.rbManFassadeNord.TabIndex = 21
        Me.rbManFassadeNord.Tag = ""
        Me.rbManFassadeNord.Text = "Fassade Nord"
        Me.rbManFassadeNord.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbManFassadeNord.UseVisualStyleBackColor = True
        '
        'rbManFassadeOst
        '
        Me.rbManFassadeOst.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManFassadeOst.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManFassadeOst.Location = New System.Drawing.Point(147, 41)
        Me.rbManFassadeOst.Name = "rbManFassadeOst"
        Me.rbManFassadeOst.Size = New System.Drawing.Size(105, 26)
        Me.rbManFassadeOst.TabIndex = 22
        Me.rbManFassadeOst.Tag = ""
        Me.rbManFassadeOst.Text = "Fassade Ost"
        Me.rbManFassadeOst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbManFassadeOst.UseVisualStyleBackColor = True
        '
        'rbManRaum
        '
        Me.rbManRaum.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbManRaum.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManRaum.AutoSize = True
        Me.rbManRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManRaum.Location = New System.Drawing.Point(380, 57)
        Me.rbManRaum.Name = "rbManRaum"
        Me.rbManRaum.Size = New System.Drawing.Size(51, 26)
        Me.rbManRaum.TabIndex = 25
        Me.rbManRaum.Tag = ""
        Me.rbManRaum.Text = "Raum"
        Me.rbManRaum.UseVisualStyleBackColor = True
        '
        'rbManFassadeSüd
        '
        Me.rbManFassadeSüd.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManFassadeSüd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManFassadeSüd.Location = New System.Drawing.Point(34, 72)
        Me.rbManFassadeSüd.Name = "rbManFassadeSüd"
        Me.rbManFassadeSüd.Size = New System.Drawing.Size(105, 26)
        Me.rbManFassadeSüd.TabIndex = 23
        Me.rbManFassadeSüd.Tag = ""
        Me.rbManFassadeSüd.Text = "Fassade Süd"
        Me.rbManFassadeSüd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbManFassadeSüd.UseVisualStyleBackColor = True
        '
        'LabManRaum
        '
        Me.LabManRaum.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabManRaum.AutoSize = True
        Me.LabManRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabManRaum.Location = New System.Drawing.Point(398, 35)
        Me.LabManRaum.Name = "LabManRaum"
        Me.LabManRaum.Size = New System.Drawing.Size(11, 16)
        Me.LabManRaum.TabIndex = 29
        Me.LabManRaum.Text = "."
        Me.LabManRaum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbManFassadeWest
        '
        Me.rbManFassadeWest.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManFassadeWest.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManFassadeWest.Location = New System.Drawing.Point(147, 72)
        Me.rbManFassadeWest.Name = "rbManFassadeWest"
        Me.rbManFassadeWest.Size = New System.Drawing.Size(105, 26)
        Me.rbManFassadeWest.TabIndex = 24
        Me.rbManFassadeWest.Tag = ""
        Me.rbManFassadeWest.Text = "Fassade West"
        Me.rbManFassadeWest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbManFassadeWest.UseVisualStyleBackColor = True
        '
        'rbManEtage
        '
        Me.rbManEtage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbManEtage.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManEtage.AutoSize = True
        Me.rbManEtage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManEtage.Location = New System.Drawing.Point(322, 57)
        Me.rbManEtage.Name = "rbManEtage"
        Me.rbManEtage.Size = New System.Drawing.Size(51, 26)
        Me.rbManEtage.TabIndex = 26
        Me.rbManEtage.Tag = ""
        Me.rbManEtage.Text = "Etage"
        Me.rbManEtage.UseVisualStyleBackColor = True
        '
        'LabManEtage
        '
        Me.LabManEtage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabManEtage.AutoSize = True
        Me.LabManEtage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabManEtage.Location = New System.Drawing.Point(335, 35)
        Me.LabManEtage.Name = "LabManEtage"
        Me.LabManEtage.Size = New System.Drawing.Size(11, 16)
        Me.LabManEtage.TabIndex = 30
        Me.LabManEtage.Text = "."
        Me.LabManEtage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabManuell
        '
        Me.LabManuell.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabManuell.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.LabManuell.Location = New System.Drawing.Point(16, 5)
        Me.LabManuell.Name = "LabManuell"
        Me.LabManuell.Size = New System.Drawing.Size(437, 22)
        Me.LabManuell.TabIndex = 28
        Me.LabManuell.Text = "Manuelle Bedienung:"
        Me.LabManuell.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_ManTief
        '
        Me.btn_ManTief.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_ManTief.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ManTief.Location = New System.Drawing.Point(285, 108)
        Me.btn_ManTief.Name = "btn_ManTief"
        Me.btn_ManTief.Size = New System.Drawing.Size(85, 25)
        Me.btn_ManTief.TabIndex = 20
        Me.btn_ManTief.Tag = ""
        Me.btn_ManTief.Text = "Tief"
        Me.btn_ManTief.UseVisualStyleBackColor = True
        '
        'rbManHaus
        '
        Me.rbManHaus.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbManHaus.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbManHaus.AutoSize = True
        Me.rbManHaus.Checked = True
        Me.rbManHaus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManHaus.Location = New System.Drawing.Point(268, 57)
        Me.rbManHaus.Name = "rbManHaus"
        Me.rbManHaus.Size = New System.Drawing.Size(47, 26)
        Me.rbManHaus.TabIndex = 27
        Me.rbManHaus.TabStop = True
        Me.rbManHaus.Tag = ""
        Me.rbManHaus.Text = "Haus"
        Me.rbManHaus.UseVisualStyleBackColor = True
        '
        'btn_ManHoch
        '
        Me.btn_ManHoch.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_ManHoch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ManHoch.Location = New System.Drawing.Point(194, 108)
        Me.btn_ManHoch.Name = "btn_ManHoch"
        Me.btn_ManHoch.Size = New System.Drawing.Size(85, 25)
        Me.btn_ManHoch.TabIndex = 19
        Me.btn_ManHoch.Tag = ""
        Me.btn_ManHoch.Text = "Hoch"
        Me.btn_ManHoch.UseVisualStyleBackColor = True
        '
        'btn_ManVerschatten
        '
        Me.btn_ManVerschatten.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_ManVerschatten.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ManVerschatten.Location = New System.Drawing.Point(103, 108)
        Me.btn_ManVerschatten.Name = "btn_ManVerschatten"
        Me.btn_ManVerschatten.Size = New System.Drawing.Size(85, 25)
        Me.btn_ManVerschatten.TabIndex = 18
        Me.btn_ManVerschatten.Tag = ""
        Me.btn_ManVerschatten.Text = "Verschatten"
        Me.btn_ManVerschatten.UseVisualStyleBackColor = True
        '
        'csOnOff_MasterAutomatik
        '
        Me.csOnOff_MasterAutomatik.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterAutomatik.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterAutomatik.Border = 3
        Me.csOnOff_MasterAutomatik.Image = Nothing
        Me.csOnOff_MasterAutomatik.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_MasterAutomatik.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_MasterAutomatik.Name = "csOnOff_MasterAutomatik"
        Me.csOnOff_MasterAutomatik.Size = New System.Drawing.Size(227, 40)
        Me.csOnOff_MasterAutomatik.TabIndex = 0
        Me.csOnOff_MasterAutomatik.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterAutomatik.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterAutomatik.TextLabel = "alle Automatiken"
        Me.csOnOff_MasterAutomatik.TriStateMode = False
        Me.csOnOff_MasterAutomatik.TriVal = 0
        Me.csOnOff_MasterAutomatik.Value = False
        '
        'csOnOff_MasterFenster
        '
        Me.csOnOff_MasterFenster.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterFenster.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterFenster.Border = 3
        Me.csOnOff_MasterFenster.Image = Nothing
        Me.csOnOff_MasterFenster.Location = New System.Drawing.Point(262, 207)
        Me.csOnOff_MasterFenster.Margin = New System.Windows.Forms.Padding(10, 5, 30, 5)
        Me.csOnOff_MasterFenster.Name = "csOnOff_MasterFenster"
        Me.csOnOff_MasterFenster.Size = New System.Drawing.Size(213, 39)
        Me.csOnOff_MasterFenster.TabIndex = 8
        Me.csOnOff_MasterFenster.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterFenster.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterFenster.TextLabel = "Automatik Fenster"
        Me.csOnOff_MasterFenster.TriStateMode = False
        Me.csOnOff_MasterFenster.TriVal = 0
        Me.csOnOff_MasterFenster.Value = False
        '
        'csOnOff_MasterZeit
        '
        Me.csOnOff_MasterZeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterZeit.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterZeit.Border = 3
        Me.csOnOff_MasterZeit.Image = Nothing
        Me.csOnOff_MasterZeit.Location = New System.Drawing.Point(30, 60)
        Me.csOnOff_MasterZeit.Margin = New System.Windows.Forms.Padding(30, 5, 10, 5)
        Me.csOnOff_MasterZeit.Name = "csOnOff_MasterZeit"
        Me.csOnOff_MasterZeit.Size = New System.Drawing.Size(212, 39)
        Me.csOnOff_MasterZeit.TabIndex = 1
        Me.csOnOff_MasterZeit.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterZeit.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterZeit.TextLabel = "Zeit Programme"
        Me.csOnOff_MasterZeit.TriStateMode = False
        Me.csOnOff_MasterZeit.TriVal = 0
        Me.csOnOff_MasterZeit.Value = False
        '
        'csOnOff_MasterDämmerHoch
        '
        Me.csOnOff_MasterDämmerHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterDämmerHoch.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterDämmerHoch.Border = 3
        Me.csOnOff_MasterDämmerHoch.Image = Nothing
        Me.csOnOff_MasterDämmerHoch.Location = New System.Drawing.Point(262, 158)
        Me.csOnOff_MasterDämmerHoch.Margin = New System.Windows.Forms.Padding(10, 5, 30, 5)
        Me.csOnOff_MasterDämmerHoch.Name = "csOnOff_MasterDämmerHoch"
        Me.csOnOff_MasterDämmerHoch.Size = New System.Drawing.Size(213, 39)
        Me.csOnOff_MasterDämmerHoch.TabIndex = 7
        Me.csOnOff_MasterDämmerHoch.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterDämmerHoch.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterDämmerHoch.TextLabel = "Dämmerung Hoch"
        Me.csOnOff_MasterDämmerHoch.TriStateMode = False
        Me.csOnOff_MasterDämmerHoch.TriVal = 0
        Me.csOnOff_MasterDämmerHoch.Value = False
        '
        'csOnOff_MasterSonneTief
        '
        Me.csOnOff_MasterSonneTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterSonneTief.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterSonneTief.Border = 3
        Me.csOnOff_MasterSonneTief.Image = Nothing
        Me.csOnOff_MasterSonneTief.Location = New System.Drawing.Point(30, 109)
        Me.csOnOff_MasterSonneTief.Margin = New System.Windows.Forms.Padding(30, 5, 10, 5)
        Me.csOnOff_MasterSonneTief.Name = "csOnOff_MasterSonneTief"
        Me.csOnOff_MasterSonneTief.Size = New System.Drawing.Size(212, 39)
        Me.csOnOff_MasterSonneTief.TabIndex = 2
        Me.csOnOff_MasterSonneTief.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterSonneTief.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterSonneTief.TextLabel = "Verschattung Tief"
        Me.csOnOff_MasterSonneTief.TriStateMode = False
        Me.csOnOff_MasterSonneTief.TriVal = 0
        Me.csOnOff_MasterSonneTief.Value = False
        '
        'csOnOff_MasterDämmerTief
        '
        Me.csOnOff_MasterDämmerTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterDämmerTief.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterDämmerTief.Border = 3
        Me.csOnOff_MasterDämmerTief.Image = Nothing
        Me.csOnOff_MasterDämmerTief.Location = New System.Drawing.Point(262, 109)
        Me.csOnOff_MasterDämmerTief.Margin = New System.Windows.Forms.Padding(10, 5, 30, 5)
        Me.csOnOff_MasterDämmerTief.Name = "csOnOff_MasterDämmerTief"
        Me.csOnOff_MasterDämmerTief.Size = New System.Drawing.Size(213, 39)
        Me.csOnOff_MasterDämmerTief.TabIndex = 6
        Me.csOnOff_MasterDämmerTief.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterDämmerTief.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterDämmerTief.TextLabel = "Dämmerung Tief"
        Me.csOnOff_MasterDämmerTief.TriStateMode = False
        Me.csOnOff_MasterDämmerTief.TriVal = 0
        Me.csOnOff_MasterDämmerTief.Value = False
        '
        'csOnOff_MasterSonneHoch
        '
        Me.csOnOff_MasterSonneHoch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterSonneHoch.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterSonneHoch.Border = 3
        Me.csOnOff_MasterSonneHoch.Image = Nothing
        Me.csOnOff_MasterSonneHoch.Location = New System.Drawing.Point(30, 158)
        Me.csOnOff_MasterSonneHoch.Margin = New System.Windows.Forms.Padding(30, 5, 10, 5)
        Me.csOnOff_MasterSonneHoch.Name = "csOnOff_MasterSonneHoch"
        Me.csOnOff_MasterSonneHoch.Size = New System.Drawing.Size(212, 39)
        Me.csOnOff_MasterSonneHoch.TabIndex = 3
        Me.csOnOff_MasterSonneHoch.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterSonneHoch.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterSonneHoch.TextLabel = "Verschattung Hoch"
        Me.csOnOff_MasterSonneHoch.TriStateMode = False
        Me.csOnOff_MasterSonneHoch.TriVal = 0
        Me.csOnOff_MasterSonneHoch.Value = False
        '
        'csOnOff_MasterEisWind
        '
        Me.csOnOff_MasterEisWind.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterEisWind.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterEisWind.Border = 3
        Me.csOnOff_MasterEisWind.Image = Nothing
        Me.csOnOff_MasterEisWind.Location = New System.Drawing.Point(262, 60)
        Me.csOnOff_MasterEisWind.Margin = New System.Windows.Forms.Padding(10, 5, 30, 5)
        Me.csOnOff_MasterEisWind.Name = "csOnOff_MasterEisWind"
        Me.csOnOff_MasterEisWind.Size = New System.Drawing.Size(213, 39)
        Me.csOnOff_MasterEisWind.TabIndex = 5
        Me.csOnOff_MasterEisWind.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterEisWind.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterEisWind.TextLabel = "Wind/Eis"
        Me.csOnOff_MasterEisWind.TriStateMode = False
        Me.csOnOff_MasterEisWind.TriVal = 0
        Me.csOnOff_MasterEisWind.Value = False
        '
        'csOnOff_MasterLicht
        '
        Me.csOnOff_MasterLicht.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterLicht.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterLicht.Border = 3
        Me.csOnOff_MasterLicht.Image = Nothing
        Me.csOnOff_MasterLicht.Location = New System.Drawing.Point(30, 207)
        Me.csOnOff_MasterLicht.Margin = New System.Windows.Forms.Padding(30, 5, 10, 5)
        Me.csOnOff_MasterLicht.Name = "csOnOff_MasterLicht"
        Me.csOnOff_MasterLicht.Size = New System.Drawing.Size(212, 39)
        Me.csOnOff_MasterLicht.TabIndex = 4
        Me.csOnOff_MasterLicht.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterLicht.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterLicht.TextLabel = "Automatik Licht"
        Me.csOnOff_MasterLicht.TriStateMode = False
        Me.csOnOff_MasterLicht.TriVal = 0
        Me.csOnOff_MasterLicht.Value = False
        '
        'csOnOff_MasterMacro
        '
        Me.csOnOff_MasterMacro.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterMacro.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterMacro.Border = 3
        Me.csOnOff_MasterMacro.Image = Nothing
        Me.csOnOff_MasterMacro.Location = New System.Drawing.Point(30, 256)
        Me.csOnOff_MasterMacro.Margin = New System.Windows.Forms.Padding(30, 5, 10, 5)
        Me.csOnOff_MasterMacro.Name = "csOnOff_MasterMacro"
        Me.csOnOff_MasterMacro.Size = New System.Drawing.Size(212, 39)
        Me.csOnOff_MasterMacro.TabIndex = 20
        Me.csOnOff_MasterMacro.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterMacro.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterMacro.TextLabel = "Automatik Macros"
        Me.csOnOff_MasterMacro.TriStateMode = False
        Me.csOnOff_MasterMacro.TriVal = 0
        Me.csOnOff_MasterMacro.Value = False
        '
        'csOnOff_MasterSchaltplan
        '
        Me.csOnOff_MasterSchaltplan.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MasterSchaltplan.BackColor = System.Drawing.Color.DimGray
        Me.csOnOff_MasterSchaltplan.Border = 3
        Me.csOnOff_MasterSchaltplan.Image = Nothing
        Me.csOnOff_MasterSchaltplan.Location = New System.Drawing.Point(262, 256)
        Me.csOnOff_MasterSchaltplan.Margin = New System.Windows.Forms.Padding(10, 5, 30, 5)
        Me.csOnOff_MasterSchaltplan.Name = "csOnOff_MasterSchaltplan"
        Me.csOnOff_MasterSchaltplan.Size = New System.Drawing.Size(213, 39)
        Me.csOnOff_MasterSchaltplan.TabIndex = 21
        Me.csOnOff_MasterSchaltplan.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_MasterSchaltplan.TextFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MasterSchaltplan.TextLabel = "Automatik Schaltplan"
        Me.csOnOff_MasterSchaltplan.TriStateMode = False
        Me.csOnOff_MasterSchaltplan.TriVal = 0
        Me.csOnOff_MasterSchaltplan.Value = False
        '
        'csHausMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausMaster"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ManRollPanel.ResumeLayout(False)
        Me.ManRollPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ManRollPanel As System.Windows.Forms.Panel
    Friend WithEvents rbManFassadeNord As System.Windows.Forms.RadioButton
    Friend WithEvents rbManFassadeOst As System.Windows.Forms.RadioButton
    Friend WithEvents rbManRaum As System.Windows.Forms.RadioButton
    Friend WithEvents rbManFassadeSüd As System.Windows.Forms.RadioButton
    Friend WithEvents LabManRaum As System.Windows.Forms.Label
    Friend WithEvents rbManFassadeWest As System.Windows.Forms.RadioButton
    Friend WithEvents rbManEtage As System.Windows.Forms.RadioButton
    Friend WithEvents LabManEtage As System.Windows.Forms.Label
    Friend WithEvents LabManuell As System.Windows.Forms.Label
    Friend WithEvents btn_ManTief As System.Windows.Forms.Button
    Friend WithEvents rbManHaus As System.Windows.Forms.RadioButton
    Friend WithEvents btn_ManHoch As System.Windows.Forms.Button
    Friend WithEvents btn_ManVerschatten As System.Windows.Forms.Button
    Friend WithEvents csOnOff_MasterAutomatik As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterFenster As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterZeit As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterDämmerHoch As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterSonneTief As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterDämmerTief As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterSonneHoch As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterEisWind As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterLicht As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterMacro As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_MasterSchaltplan As DalmeRex.csOnOff_Button
End Class
