<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csMacroSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.PanelAmbiente = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_HilfeMacro = New System.Windows.Forms.Label()
        Me.PanelMacOption = New System.Windows.Forms.TableLayoutPanel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.csUpDown_MacDelay = New DalmeRex.csSlider()
        Me.csMacSunLessThen = New DalmeRex.csOnOff_Button()
        Me.csUpDown_MacSun = New DalmeRex.csSlider()
        Me.csOnOff_MacSun = New DalmeRex.csOnOff_Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.csOnOff_MacDelay = New DalmeRex.csOnOff_Button()
        Me.PanelMacEvent = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.csOnOff_MacEventOff = New DalmeRex.csOnOff_Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.csOnOff_MacEventOn = New DalmeRex.csOnOff_Button()
        Me.cbo_MacEventRemote = New System.Windows.Forms.ComboBox()
        Me.csRB_MacEventAktor = New DalmeRex.csRadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.csRB_MacEventSensor = New DalmeRex.csRadioButton()
        Me.cbo_MacEventAktor = New System.Windows.Forms.ComboBox()
        Me.csRB_MacEventRemote = New DalmeRex.csRadioButton()
        Me.cbo_MacEventSensor = New System.Windows.Forms.ComboBox()
        Me.btnSelectRemoteKey = New System.Windows.Forms.Button()
        Me.PanelMacAktor = New System.Windows.Forms.TableLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.csUpDown_MacActionMotorPos = New DalmeRex.csSlider()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cbo_MacActionMotor = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbo_MacActionIRcmd = New System.Windows.Forms.ComboBox()
        Me.csOnOff_MacActionLicht = New DalmeRex.csOnOff_Button()
        Me.cbo_MacActionLicht = New System.Windows.Forms.ComboBox()
        Me.csRB_MacActionMotor = New DalmeRex.csRadioButton()
        Me.csRB_MacActionLicht = New DalmeRex.csRadioButton()
        Me.csRB_MacActionIRcmd = New DalmeRex.csRadioButton()
        Me.csUpDown_MacActionMotorWinkel = New DalmeRex.csSlider()
        Me.csRB_MacActionRadio = New DalmeRex.csRadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbo_MacActionRadio = New System.Windows.Forms.ComboBox()
        Me.cbo_MacActionDevice = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.slider_MacActionVolume = New DalmeRex.csSlider()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnTestMacro = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.csLstMacAction = New DalmeRex.csListBox()
        Me.PanelAmbiente.SuspendLayout()
        Me.PanelMacOption.SuspendLayout()
        Me.PanelMacEvent.SuspendLayout()
        Me.PanelMacAktor.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelAmbiente
        '
        Me.PanelAmbiente.BackColor = System.Drawing.Color.DarkGray
        Me.PanelAmbiente.ColumnCount = 3
        Me.PanelAmbiente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.PanelAmbiente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.PanelAmbiente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.PanelAmbiente.Controls.Add(Me.Lab_HilfeMacro, 2, 0)
        Me.PanelAmbiente.Controls.Add(Me.PanelMacOption, 0, 3)
        Me.PanelAmbiente.Controls.Add(Me.PanelMacEvent, 0, 0)
        Me.PanelAmbiente.Controls.Add(Me.PanelMacAktor, 0, 2)
        Me.PanelAmbiente.Controls.Add(Me.btnTestMacro, 2, 1)
        Me.PanelAmbiente.Controls.Add(Me.Panel2, 2, 3)
        Me.PanelAmbiente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelAmbiente.Location = New System.Drawing.Point(0, 0)
        Me.PanelAmbiente.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelAmbiente.Name = "PanelAmbiente"
        Me.PanelAmbiente.RowCount = 4
        Me.PanelAmbiente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.PanelAmbiente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.0!))
        Me.PanelAmbiente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelAmbiente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 27.0!))
        Me.PanelAmbiente.Size = New System.Drawing.Size(804, 590)
        Me.PanelAmbiente.TabIndex = 10
        Me.PanelAmbiente.Tag = "ColBg_1"
        '
        'Lab_HilfeMacro
        '
        Me.Lab_HilfeMacro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_HilfeMacro.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Lab_HilfeMacro.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Lab_HilfeMacro.Location = New System.Drawing.Point(528, 12)
        Me.Lab_HilfeMacro.Margin = New System.Windows.Forms.Padding(6, 12, 12, 6)
        Me.Lab_HilfeMacro.Name = "Lab_HilfeMacro"
        Me.Lab_HilfeMacro.Size = New System.Drawing.Size(264, 135)
        Me.Lab_HilfeMacro.TabIndex = 11
        Me.Lab_HilfeMacro.Text = "Hilfe"
        '
        'PanelMacOption
        '
        Me.PanelMacOption.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacOption.BackColor = System.Drawing.Color.Silver
        Me.PanelMacOption.ColumnCount = 3
        Me.PanelAmbiente.SetColumnSpan(Me.PanelMacOption, 2)
        Me.PanelMacOption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.PanelMacOption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.PanelMacOption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelMacOption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelMacOption.Controls.Add(Me.Label22, 0, 0)
        Me.PanelMacOption.Controls.Add(Me.csUpDown_MacDelay, 1, 3)
        Me.PanelMacOption.Controls.Add(Me.csMacSunLessThen, 1, 1)
        Me.PanelMacOption.Controls.Add(Me.csUpDown_MacSun, 2, 1)
        Me.PanelMacOption.Controls.Add(Me.csOnOff_MacSun, 0, 1)
        Me.PanelMacOption.Controls.Add(Me.Label24, 1, 2)
        Me.PanelMacOption.Controls.Add(Me.csOnOff_MacDelay, 0, 3)
        Me.PanelMacOption.Location = New System.Drawing.Point(12, 436)
        Me.PanelMacOption.Margin = New System.Windows.Forms.Padding(12, 6, 0, 12)
        Me.PanelMacOption.Name = "PanelMacOption"
        Me.PanelMacOption.RowCount = 4
        Me.PanelMacOption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelMacOption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelMacOption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.PanelMacOption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelMacOption.Size = New System.Drawing.Size(510, 142)
        Me.PanelMacOption.TabIndex = 9
        Me.PanelMacOption.Tag = "ColBg_2"
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label22.AutoSize = True
        Me.PanelMacOption.SetColumnSpan(Me.Label22, 3)
        Me.Label22.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label22.ForeColor = System.Drawing.Color.Lime
        Me.Label22.Location = New System.Drawing.Point(3, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(84, 16)
        Me.Label22.TabIndex = 17
        Me.Label22.Tag = "-"
        Me.Label22.Text = "Bedingung"
        '
        'csUpDown_MacDelay
        '
        Me.csUpDown_MacDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacOption.SetColumnSpan(Me.csUpDown_MacDelay, 2)
        Me.csUpDown_MacDelay.Dif = 1.0!
        Me.csUpDown_MacDelay.Extention = "sec"
        Me.csUpDown_MacDelay.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_MacDelay.Image = Nothing
        Me.csUpDown_MacDelay.Location = New System.Drawing.Point(75, 97)
        Me.csUpDown_MacDelay.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.csUpDown_MacDelay.Maximum = 300
        Me.csUpDown_MacDelay.Minimum = 1
        Me.csUpDown_MacDelay.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_MacDelay.Name = "csUpDown_MacDelay"
        Me.csUpDown_MacDelay.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_MacDelay.Padding = New System.Windows.Forms.Padding(4)
        Me.csUpDown_MacDelay.ShowImage = True
        Me.csUpDown_MacDelay.ShowTrackLine = False
        Me.csUpDown_MacDelay.ShowValue = True
        Me.csUpDown_MacDelay.Size = New System.Drawing.Size(425, 38)
        Me.csUpDown_MacDelay.TabIndex = 27
        Me.csUpDown_MacDelay.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_MacDelay.ThumbSize = 70
        Me.csUpDown_MacDelay.Value = 30.0!
        Me.csUpDown_MacDelay.ValueFormat = ""
        '
        'csMacSunLessThen
        '
        Me.csMacSunLessThen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csMacSunLessThen.BackColor = System.Drawing.Color.Gray
        Me.csMacSunLessThen.Border = 3
        Me.csMacSunLessThen.Image = Nothing
        Me.csMacSunLessThen.Location = New System.Drawing.Point(77, 30)
        Me.csMacSunLessThen.Name = "csMacSunLessThen"
        Me.csMacSunLessThen.Size = New System.Drawing.Size(40, 40)
        Me.csMacSunLessThen.TabIndex = 32
        Me.csMacSunLessThen.Tag = "ColFg_1;ColBg_2"
        Me.csMacSunLessThen.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csMacSunLessThen.TextLabel = ""
        Me.csMacSunLessThen.TriStateMode = False
        Me.csMacSunLessThen.TriVal = 0
        Me.csMacSunLessThen.Value = False
        '
        'csUpDown_MacSun
        '
        Me.csUpDown_MacSun.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_MacSun.Dif = 1.0!
        Me.csUpDown_MacSun.Extention = "Lux"
        Me.csUpDown_MacSun.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_MacSun.Image = Nothing
        Me.csUpDown_MacSun.Location = New System.Drawing.Point(140, 31)
        Me.csUpDown_MacSun.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.csUpDown_MacSun.Maximum = 5000
        Me.csUpDown_MacSun.Minimum = 0
        Me.csUpDown_MacSun.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_MacSun.Name = "csUpDown_MacSun"
        Me.csUpDown_MacSun.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_MacSun.Padding = New System.Windows.Forms.Padding(4)
        Me.csUpDown_MacSun.ShowImage = True
        Me.csUpDown_MacSun.ShowTrackLine = False
        Me.csUpDown_MacSun.ShowValue = True
        Me.csUpDown_MacSun.Size = New System.Drawing.Size(360, 38)
        Me.csUpDown_MacSun.TabIndex = 26
        Me.csUpDown_MacSun.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_MacSun.ThumbSize = 70
        Me.csUpDown_MacSun.Value = 30.0!
        Me.csUpDown_MacSun.ValueFormat = ""
        '
        'csOnOff_MacSun
        '
        Me.csOnOff_MacSun.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csOnOff_MacSun.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_MacSun.Border = 3
        Me.csOnOff_MacSun.Image = Nothing
        Me.csOnOff_MacSun.Location = New System.Drawing.Point(12, 30)
        Me.csOnOff_MacSun.Name = "csOnOff_MacSun"
        Me.csOnOff_MacSun.Size = New System.Drawing.Size(40, 40)
        Me.csOnOff_MacSun.TabIndex = 29
        Me.csOnOff_MacSun.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_MacSun.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MacSun.TextLabel = ""
        Me.csOnOff_MacSun.TriStateMode = False
        Me.csOnOff_MacSun.TriVal = 0
        Me.csOnOff_MacSun.Value = False
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.PanelMacOption.SetColumnSpan(Me.Label24, 2)
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label24.Location = New System.Drawing.Point(68, 75)
        Me.Label24.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(70, 14)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "Verzögerung"
        '
        'csOnOff_MacDelay
        '
        Me.csOnOff_MacDelay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csOnOff_MacDelay.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_MacDelay.Border = 3
        Me.csOnOff_MacDelay.Image = Nothing
        Me.csOnOff_MacDelay.Location = New System.Drawing.Point(12, 96)
        Me.csOnOff_MacDelay.Name = "csOnOff_MacDelay"
        Me.csOnOff_MacDelay.Size = New System.Drawing.Size(40, 40)
        Me.csOnOff_MacDelay.TabIndex = 30
        Me.csOnOff_MacDelay.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_MacDelay.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MacDelay.TextLabel = ""
        Me.csOnOff_MacDelay.TriStateMode = False
        Me.csOnOff_MacDelay.TriVal = 0
        Me.csOnOff_MacDelay.Value = False
        '
        'PanelMacEvent
        '
        Me.PanelMacEvent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacEvent.BackColor = System.Drawing.Color.Silver
        Me.PanelMacEvent.ColumnCount = 4
        Me.PanelAmbiente.SetColumnSpan(Me.PanelMacEvent, 2)
        Me.PanelMacEvent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.PanelMacEvent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.PanelMacEvent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.PanelMacEvent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMacEvent.Controls.Add(Me.Label13, 1, 1)
        Me.PanelMacEvent.Controls.Add(Me.Label23, 3, 2)
        Me.PanelMacEvent.Controls.Add(Me.Label14, 1, 3)
        Me.PanelMacEvent.Controls.Add(Me.csOnOff_MacEventOff, 3, 5)
        Me.PanelMacEvent.Controls.Add(Me.Label15, 1, 5)
        Me.PanelMacEvent.Controls.Add(Me.csOnOff_MacEventOn, 3, 3)
        Me.PanelMacEvent.Controls.Add(Me.cbo_MacEventRemote, 1, 2)
        Me.PanelMacEvent.Controls.Add(Me.csRB_MacEventAktor, 0, 5)
        Me.PanelMacEvent.Controls.Add(Me.Label16, 0, 0)
        Me.PanelMacEvent.Controls.Add(Me.csRB_MacEventSensor, 0, 3)
        Me.PanelMacEvent.Controls.Add(Me.cbo_MacEventAktor, 1, 6)
        Me.PanelMacEvent.Controls.Add(Me.csRB_MacEventRemote, 0, 1)
        Me.PanelMacEvent.Controls.Add(Me.cbo_MacEventSensor, 1, 4)
        Me.PanelMacEvent.Controls.Add(Me.btnSelectRemoteKey, 2, 2)
        Me.PanelMacEvent.Location = New System.Drawing.Point(12, 12)
        Me.PanelMacEvent.Margin = New System.Windows.Forms.Padding(12, 12, 5, 5)
        Me.PanelMacEvent.Name = "PanelMacEvent"
        Me.PanelMacEvent.RowCount = 7
        Me.PanelAmbiente.SetRowSpan(Me.PanelMacEvent, 2)
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.PanelMacEvent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.PanelMacEvent.Size = New System.Drawing.Size(505, 177)
        Me.PanelMacEvent.TabIndex = 9
        Me.PanelMacEvent.Tag = "ColBg_2"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label13.Location = New System.Drawing.Point(58, 24)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(108, 14)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Taste Fernbedienung"
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label23.Location = New System.Drawing.Point(418, 59)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(69, 14)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Reagiert auf:"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label14.Location = New System.Drawing.Point(58, 74)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 14)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Sensor"
        '
        'csOnOff_MacEventOff
        '
        Me.csOnOff_MacEventOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MacEventOff.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_MacEventOff.Border = 3
        Me.csOnOff_MacEventOff.Enabled = False
        Me.csOnOff_MacEventOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.csOnOff_MacEventOff.Image = Nothing
        Me.csOnOff_MacEventOff.Location = New System.Drawing.Point(416, 132)
        Me.csOnOff_MacEventOff.Margin = New System.Windows.Forms.Padding(15, 0, 0, 5)
        Me.csOnOff_MacEventOff.Name = "csOnOff_MacEventOff"
        Me.PanelMacEvent.SetRowSpan(Me.csOnOff_MacEventOff, 2)
        Me.csOnOff_MacEventOff.Size = New System.Drawing.Size(74, 40)
        Me.csOnOff_MacEventOff.TabIndex = 23
        Me.csOnOff_MacEventOff.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_MacEventOff.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MacEventOff.TextLabel = "Aus"
        Me.csOnOff_MacEventOff.TriStateMode = False
        Me.csOnOff_MacEventOff.TriVal = 0
        Me.csOnOff_MacEventOff.Value = False
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label15.Location = New System.Drawing.Point(58, 124)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 14)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Aktor"
        '
        'csOnOff_MacEventOn
        '
        Me.csOnOff_MacEventOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_MacEventOn.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_MacEventOn.Border = 3
        Me.csOnOff_MacEventOn.Enabled = False
        Me.csOnOff_MacEventOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.csOnOff_MacEventOn.Image = Nothing
        Me.csOnOff_MacEventOn.Location = New System.Drawing.Point(416, 78)
        Me.csOnOff_MacEventOn.Margin = New System.Windows.Forms.Padding(15, 0, 0, 5)
        Me.csOnOff_MacEventOn.Name = "csOnOff_MacEventOn"
        Me.PanelMacEvent.SetRowSpan(Me.csOnOff_MacEventOn, 2)
        Me.csOnOff_MacEventOn.Size = New System.Drawing.Size(74, 40)
        Me.csOnOff_MacEventOn.TabIndex = 22
        Me.csOnOff_MacEventOn.Tag = "ColFg_1;ColBg_2"
        Me.csOnOff_MacEventOn.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MacEventOn.TextLabel = "Ein"
        Me.csOnOff_MacEventOn.TriStateMode = False
        Me.csOnOff_MacEventOn.TriVal = 0
        Me.csOnOff_MacEventOn.Value = False
        '
        'cbo_MacEventRemote
        '
        Me.cbo_MacEventRemote.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacEventRemote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacEventRemote.Enabled = False
        Me.cbo_MacEventRemote.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacEventRemote.FormattingEnabled = True
        Me.cbo_MacEventRemote.Location = New System.Drawing.Point(58, 43)
        Me.cbo_MacEventRemote.Name = "cbo_MacEventRemote"
        Me.cbo_MacEventRemote.Size = New System.Drawing.Size(304, 26)
        Me.cbo_MacEventRemote.Sorted = True
        Me.cbo_MacEventRemote.TabIndex = 9
        '
        'csRB_MacEventAktor
        '
        Me.csRB_MacEventAktor.Activate = False
        Me.csRB_MacEventAktor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacEventAktor.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacEventAktor.BackImage = Nothing
        Me.csRB_MacEventAktor.Image = Nothing
        Me.csRB_MacEventAktor.Location = New System.Drawing.Point(7, 130)
        Me.csRB_MacEventAktor.Name = "csRB_MacEventAktor"
        Me.csRB_MacEventAktor.Opacity = 0.25!
        Me.csRB_MacEventAktor.RadioGroup = 2
        Me.PanelMacEvent.SetRowSpan(Me.csRB_MacEventAktor, 2)
        Me.csRB_MacEventAktor.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacEventAktor.TabIndex = 14
        Me.csRB_MacEventAktor.Tag = "ColBg_2"
        Me.csRB_MacEventAktor.Value = False
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.PanelMacEvent.SetColumnSpan(Me.Label16, 2)
        Me.Label16.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(3, 3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(57, 16)
        Me.Label16.TabIndex = 17
        Me.Label16.Tag = "-"
        Me.Label16.Text = "Sensor"
        '
        'csRB_MacEventSensor
        '
        Me.csRB_MacEventSensor.Activate = False
        Me.csRB_MacEventSensor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacEventSensor.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacEventSensor.BackImage = Nothing
        Me.csRB_MacEventSensor.Image = Nothing
        Me.csRB_MacEventSensor.Location = New System.Drawing.Point(7, 78)
        Me.csRB_MacEventSensor.Name = "csRB_MacEventSensor"
        Me.csRB_MacEventSensor.Opacity = 0.25!
        Me.csRB_MacEventSensor.RadioGroup = 2
        Me.PanelMacEvent.SetRowSpan(Me.csRB_MacEventSensor, 2)
        Me.csRB_MacEventSensor.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacEventSensor.TabIndex = 11
        Me.csRB_MacEventSensor.Tag = "ColBg_2"
        Me.csRB_MacEventSensor.Value = False
        '
        'cbo_MacEventAktor
        '
        Me.cbo_MacEventAktor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacEvent.SetColumnSpan(Me.cbo_MacEventAktor, 2)
        Me.cbo_MacEventAktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacEventAktor.Enabled = False
        Me.cbo_MacEventAktor.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacEventAktor.FormattingEnabled = True
        Me.cbo_MacEventAktor.Location = New System.Drawing.Point(58, 145)
        Me.cbo_MacEventAktor.Name = "cbo_MacEventAktor"
        Me.cbo_MacEventAktor.Size = New System.Drawing.Size(340, 26)
        Me.cbo_MacEventAktor.Sorted = True
        Me.cbo_MacEventAktor.TabIndex = 15
        '
        'csRB_MacEventRemote
        '
        Me.csRB_MacEventRemote.Activate = False
        Me.csRB_MacEventRemote.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacEventRemote.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacEventRemote.BackImage = Nothing
        Me.csRB_MacEventRemote.Image = Nothing
        Me.csRB_MacEventRemote.Location = New System.Drawing.Point(7, 28)
        Me.csRB_MacEventRemote.Name = "csRB_MacEventRemote"
        Me.csRB_MacEventRemote.Opacity = 0.25!
        Me.csRB_MacEventRemote.RadioGroup = 2
        Me.PanelMacEvent.SetRowSpan(Me.csRB_MacEventRemote, 2)
        Me.csRB_MacEventRemote.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacEventRemote.TabIndex = 8
        Me.csRB_MacEventRemote.Tag = "ColBg_2"
        Me.csRB_MacEventRemote.Value = False
        '
        'cbo_MacEventSensor
        '
        Me.cbo_MacEventSensor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacEvent.SetColumnSpan(Me.cbo_MacEventSensor, 2)
        Me.cbo_MacEventSensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacEventSensor.Enabled = False
        Me.cbo_MacEventSensor.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacEventSensor.FormattingEnabled = True
        Me.cbo_MacEventSensor.Location = New System.Drawing.Point(58, 93)
        Me.cbo_MacEventSensor.Name = "cbo_MacEventSensor"
        Me.cbo_MacEventSensor.Size = New System.Drawing.Size(340, 26)
        Me.cbo_MacEventSensor.Sorted = True
        Me.cbo_MacEventSensor.TabIndex = 12
        '
        'btnSelectRemoteKey
        '
        Me.btnSelectRemoteKey.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSelectRemoteKey.Enabled = False
        Me.btnSelectRemoteKey.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectRemoteKey.Location = New System.Drawing.Point(368, 44)
        Me.btnSelectRemoteKey.Name = "btnSelectRemoteKey"
        Me.btnSelectRemoteKey.Size = New System.Drawing.Size(30, 26)
        Me.btnSelectRemoteKey.TabIndex = 25
        Me.btnSelectRemoteKey.Tag = "new"
        Me.btnSelectRemoteKey.Text = "..."
        Me.btnSelectRemoteKey.UseVisualStyleBackColor = True
        '
        'PanelMacAktor
        '
        Me.PanelMacAktor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMacAktor.BackColor = System.Drawing.Color.Silver
        Me.PanelMacAktor.ColumnCount = 4
        Me.PanelAmbiente.SetColumnSpan(Me.PanelMacAktor, 3)
        Me.PanelMacAktor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.PanelMacAktor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.47474!))
        Me.PanelMacAktor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.26262!))
        Me.PanelMacAktor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.26262!))
        Me.PanelMacAktor.Controls.Add(Me.Label17, 0, 0)
        Me.PanelMacAktor.Controls.Add(Me.Label20, 1, 1)
        Me.PanelMacAktor.Controls.Add(Me.csUpDown_MacActionMotorPos, 2, 5)
        Me.PanelMacAktor.Controls.Add(Me.Label19, 1, 3)
        Me.PanelMacAktor.Controls.Add(Me.cbo_MacActionMotor, 1, 6)
        Me.PanelMacAktor.Controls.Add(Me.Label21, 1, 5)
        Me.PanelMacAktor.Controls.Add(Me.cbo_MacActionIRcmd, 1, 4)
        Me.PanelMacAktor.Controls.Add(Me.csOnOff_MacActionLicht, 2, 1)
        Me.PanelMacAktor.Controls.Add(Me.cbo_MacActionLicht, 1, 2)
        Me.PanelMacAktor.Controls.Add(Me.csRB_MacActionMotor, 0, 5)
        Me.PanelMacAktor.Controls.Add(Me.csRB_MacActionLicht, 0, 1)
        Me.PanelMacAktor.Controls.Add(Me.csRB_MacActionIRcmd, 0, 3)
        Me.PanelMacAktor.Controls.Add(Me.csUpDown_MacActionMotorWinkel, 3, 5)
        Me.PanelMacAktor.Controls.Add(Me.csRB_MacActionRadio, 0, 7)
        Me.PanelMacAktor.Controls.Add(Me.Label1, 1, 7)
        Me.PanelMacAktor.Controls.Add(Me.cbo_MacActionRadio, 1, 8)
        Me.PanelMacAktor.Controls.Add(Me.cbo_MacActionDevice, 2, 8)
        Me.PanelMacAktor.Controls.Add(Me.Label2, 2, 7)
        Me.PanelMacAktor.Controls.Add(Me.slider_MacActionVolume, 3, 8)
        Me.PanelMacAktor.Controls.Add(Me.Label3, 3, 7)
        Me.PanelMacAktor.Location = New System.Drawing.Point(12, 200)
        Me.PanelMacAktor.Margin = New System.Windows.Forms.Padding(12, 6, 12, 6)
        Me.PanelMacAktor.Name = "PanelMacAktor"
        Me.PanelMacAktor.RowCount = 9
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.PanelMacAktor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelMacAktor.Size = New System.Drawing.Size(780, 224)
        Me.PanelMacAktor.TabIndex = 9
        Me.PanelMacAktor.Tag = "ColBg_2"
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(5, 0)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 15)
        Me.Label17.TabIndex = 17
        Me.Label17.Tag = "-"
        Me.Label17.Text = "Aktor"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label20.Location = New System.Drawing.Point(60, 15)
        Me.Label20.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 12)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Licht"
        '
        'csUpDown_MacActionMotorPos
        '
        Me.csUpDown_MacActionMotorPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_MacActionMotorPos.Dif = 1.0!
        Me.csUpDown_MacActionMotorPos.Enabled = False
        Me.csUpDown_MacActionMotorPos.Extention = "%"
        Me.csUpDown_MacActionMotorPos.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_MacActionMotorPos.Image = Nothing
        Me.csUpDown_MacActionMotorPos.Location = New System.Drawing.Point(404, 126)
        Me.csUpDown_MacActionMotorPos.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.csUpDown_MacActionMotorPos.Maximum = 100
        Me.csUpDown_MacActionMotorPos.Minimum = 0
        Me.csUpDown_MacActionMotorPos.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_MacActionMotorPos.Name = "csUpDown_MacActionMotorPos"
        Me.csUpDown_MacActionMotorPos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_MacActionMotorPos.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMacAktor.SetRowSpan(Me.csUpDown_MacActionMotorPos, 2)
        Me.csUpDown_MacActionMotorPos.ShowImage = True
        Me.csUpDown_MacActionMotorPos.ShowTrackLine = False
        Me.csUpDown_MacActionMotorPos.ShowValue = True
        Me.csUpDown_MacActionMotorPos.Size = New System.Drawing.Size(180, 38)
        Me.csUpDown_MacActionMotorPos.TabIndex = 25
        Me.csUpDown_MacActionMotorPos.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_MacActionMotorPos.ThumbSize = 60
        Me.csUpDown_MacActionMotorPos.Value = 30.0!
        Me.csUpDown_MacActionMotorPos.ValueFormat = ""
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label19.Location = New System.Drawing.Point(60, 67)
        Me.Label19.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 12)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "Multimedia"
        '
        'cbo_MacActionMotor
        '
        Me.cbo_MacActionMotor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacActionMotor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacActionMotor.Enabled = False
        Me.cbo_MacActionMotor.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacActionMotor.FormattingEnabled = True
        Me.cbo_MacActionMotor.Location = New System.Drawing.Point(58, 138)
        Me.cbo_MacActionMotor.Name = "cbo_MacActionMotor"
        Me.cbo_MacActionMotor.Size = New System.Drawing.Size(338, 26)
        Me.cbo_MacActionMotor.Sorted = True
        Me.cbo_MacActionMotor.TabIndex = 19
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label21.Location = New System.Drawing.Point(60, 119)
        Me.Label21.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 12)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Rollladen"
        '
        'cbo_MacActionIRcmd
        '
        Me.cbo_MacActionIRcmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacActionIRcmd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacActionIRcmd.Enabled = False
        Me.cbo_MacActionIRcmd.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacActionIRcmd.FormattingEnabled = True
        Me.cbo_MacActionIRcmd.Location = New System.Drawing.Point(58, 86)
        Me.cbo_MacActionIRcmd.Name = "cbo_MacActionIRcmd"
        Me.cbo_MacActionIRcmd.Size = New System.Drawing.Size(338, 26)
        Me.cbo_MacActionIRcmd.TabIndex = 12
        '
        'csOnOff_MacActionLicht
        '
        Me.csOnOff_MacActionLicht.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.csOnOff_MacActionLicht.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_MacActionLicht.Border = 3
        Me.csOnOff_MacActionLicht.Enabled = False
        Me.csOnOff_MacActionLicht.Image = Nothing
        Me.csOnOff_MacActionLicht.Location = New System.Drawing.Point(414, 21)
        Me.csOnOff_MacActionLicht.Margin = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.csOnOff_MacActionLicht.Name = "csOnOff_MacActionLicht"
        Me.PanelMacAktor.SetRowSpan(Me.csOnOff_MacActionLicht, 2)
        Me.csOnOff_MacActionLicht.Size = New System.Drawing.Size(40, 40)
        Me.csOnOff_MacActionLicht.TabIndex = 21
        Me.csOnOff_MacActionLicht.Tag = "ColFg_2;ColBg_2"
        Me.csOnOff_MacActionLicht.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_MacActionLicht.TextLabel = ""
        Me.csOnOff_MacActionLicht.TriStateMode = True
        Me.csOnOff_MacActionLicht.TriVal = 0
        Me.csOnOff_MacActionLicht.Value = False
        '
        'cbo_MacActionLicht
        '
        Me.cbo_MacActionLicht.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacActionLicht.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacActionLicht.Enabled = False
        Me.cbo_MacActionLicht.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacActionLicht.FormattingEnabled = True
        Me.cbo_MacActionLicht.Location = New System.Drawing.Point(58, 34)
        Me.cbo_MacActionLicht.Name = "cbo_MacActionLicht"
        Me.cbo_MacActionLicht.Size = New System.Drawing.Size(338, 26)
        Me.cbo_MacActionLicht.Sorted = True
        Me.cbo_MacActionLicht.TabIndex = 9
        '
        'csRB_MacActionMotor
        '
        Me.csRB_MacActionMotor.Activate = False
        Me.csRB_MacActionMotor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacActionMotor.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacActionMotor.BackImage = Nothing
        Me.csRB_MacActionMotor.Image = Nothing
        Me.csRB_MacActionMotor.Location = New System.Drawing.Point(7, 125)
        Me.csRB_MacActionMotor.Name = "csRB_MacActionMotor"
        Me.csRB_MacActionMotor.Opacity = 0.25!
        Me.csRB_MacActionMotor.RadioGroup = 2
        Me.PanelMacAktor.SetRowSpan(Me.csRB_MacActionMotor, 2)
        Me.csRB_MacActionMotor.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacActionMotor.TabIndex = 18
        Me.csRB_MacActionMotor.Tag = "ColBg_2"
        Me.csRB_MacActionMotor.Value = False
        '
        'csRB_MacActionLicht
        '
        Me.csRB_MacActionLicht.Activate = False
        Me.csRB_MacActionLicht.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacActionLicht.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacActionLicht.BackImage = Nothing
        Me.csRB_MacActionLicht.Image = Nothing
        Me.csRB_MacActionLicht.Location = New System.Drawing.Point(7, 21)
        Me.csRB_MacActionLicht.Name = "csRB_MacActionLicht"
        Me.csRB_MacActionLicht.Opacity = 0.25!
        Me.csRB_MacActionLicht.RadioGroup = 2
        Me.PanelMacAktor.SetRowSpan(Me.csRB_MacActionLicht, 2)
        Me.csRB_MacActionLicht.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacActionLicht.TabIndex = 8
        Me.csRB_MacActionLicht.Tag = "ColBg_2"
        Me.csRB_MacActionLicht.Value = False
        '
        'csRB_MacActionIRcmd
        '
        Me.csRB_MacActionIRcmd.Activate = False
        Me.csRB_MacActionIRcmd.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacActionIRcmd.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacActionIRcmd.BackImage = Nothing
        Me.csRB_MacActionIRcmd.Image = Nothing
        Me.csRB_MacActionIRcmd.Location = New System.Drawing.Point(7, 73)
        Me.csRB_MacActionIRcmd.Name = "csRB_MacActionIRcmd"
        Me.csRB_MacActionIRcmd.Opacity = 0.25!
        Me.csRB_MacActionIRcmd.RadioGroup = 2
        Me.PanelMacAktor.SetRowSpan(Me.csRB_MacActionIRcmd, 2)
        Me.csRB_MacActionIRcmd.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacActionIRcmd.TabIndex = 11
        Me.csRB_MacActionIRcmd.Tag = "ColBg_2"
        Me.csRB_MacActionIRcmd.Value = False
        '
        'csUpDown_MacActionMotorWinkel
        '
        Me.csUpDown_MacActionMotorWinkel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_MacActionMotorWinkel.Dif = 1.0!
        Me.csUpDown_MacActionMotorWinkel.Enabled = False
        Me.csUpDown_MacActionMotorWinkel.Extention = "%"
        Me.csUpDown_MacActionMotorWinkel.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_MacActionMotorWinkel.Image = Nothing
        Me.csUpDown_MacActionMotorWinkel.Location = New System.Drawing.Point(594, 126)
        Me.csUpDown_MacActionMotorWinkel.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.csUpDown_MacActionMotorWinkel.Maximum = 100
        Me.csUpDown_MacActionMotorWinkel.Minimum = 0
        Me.csUpDown_MacActionMotorWinkel.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDown_MacActionMotorWinkel.Name = "csUpDown_MacActionMotorWinkel"
        Me.csUpDown_MacActionMotorWinkel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_MacActionMotorWinkel.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMacAktor.SetRowSpan(Me.csUpDown_MacActionMotorWinkel, 2)
        Me.csUpDown_MacActionMotorWinkel.ShowImage = True
        Me.csUpDown_MacActionMotorWinkel.ShowTrackLine = False
        Me.csUpDown_MacActionMotorWinkel.ShowValue = True
        Me.csUpDown_MacActionMotorWinkel.Size = New System.Drawing.Size(181, 38)
        Me.csUpDown_MacActionMotorWinkel.TabIndex = 24
        Me.csUpDown_MacActionMotorWinkel.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_MacActionMotorWinkel.ThumbSize = 60
        Me.csUpDown_MacActionMotorWinkel.Value = 30.0!
        Me.csUpDown_MacActionMotorWinkel.ValueFormat = ""
        '
        'csRB_MacActionRadio
        '
        Me.csRB_MacActionRadio.Activate = False
        Me.csRB_MacActionRadio.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csRB_MacActionRadio.BackColor = System.Drawing.Color.Silver
        Me.csRB_MacActionRadio.BackImage = Nothing
        Me.csRB_MacActionRadio.Image = Nothing
        Me.csRB_MacActionRadio.Location = New System.Drawing.Point(7, 177)
        Me.csRB_MacActionRadio.Name = "csRB_MacActionRadio"
        Me.csRB_MacActionRadio.Opacity = 0.25!
        Me.csRB_MacActionRadio.RadioGroup = 2
        Me.PanelMacAktor.SetRowSpan(Me.csRB_MacActionRadio, 2)
        Me.csRB_MacActionRadio.Size = New System.Drawing.Size(40, 40)
        Me.csRB_MacActionRadio.TabIndex = 18
        Me.csRB_MacActionRadio.Tag = "ColBg_2"
        Me.csRB_MacActionRadio.Value = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(60, 171)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 12)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Radio Favoriten"
        '
        'cbo_MacActionRadio
        '
        Me.cbo_MacActionRadio.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacActionRadio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacActionRadio.Enabled = False
        Me.cbo_MacActionRadio.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacActionRadio.FormattingEnabled = True
        Me.cbo_MacActionRadio.Location = New System.Drawing.Point(58, 190)
        Me.cbo_MacActionRadio.Name = "cbo_MacActionRadio"
        Me.cbo_MacActionRadio.Size = New System.Drawing.Size(338, 26)
        Me.cbo_MacActionRadio.Sorted = True
        Me.cbo_MacActionRadio.TabIndex = 19
        '
        'cbo_MacActionDevice
        '
        Me.cbo_MacActionDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_MacActionDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_MacActionDevice.Enabled = False
        Me.cbo_MacActionDevice.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MacActionDevice.FormattingEnabled = True
        Me.cbo_MacActionDevice.Location = New System.Drawing.Point(409, 191)
        Me.cbo_MacActionDevice.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.cbo_MacActionDevice.Name = "cbo_MacActionDevice"
        Me.cbo_MacActionDevice.Size = New System.Drawing.Size(170, 24)
        Me.cbo_MacActionDevice.Sorted = True
        Me.cbo_MacActionDevice.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(404, 171)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 12)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Ausgabe"
        '
        'slider_MacActionVolume
        '
        Me.slider_MacActionVolume.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.slider_MacActionVolume.Dif = 1.0!
        Me.slider_MacActionVolume.Extention = ""
        Me.slider_MacActionVolume.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.slider_MacActionVolume.Image = Nothing
        Me.slider_MacActionVolume.Location = New System.Drawing.Point(599, 187)
        Me.slider_MacActionVolume.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.slider_MacActionVolume.Maximum = 100
        Me.slider_MacActionVolume.Minimum = 0
        Me.slider_MacActionVolume.MinimumSize = New System.Drawing.Size(20, 20)
        Me.slider_MacActionVolume.Name = "slider_MacActionVolume"
        Me.slider_MacActionVolume.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.slider_MacActionVolume.Padding = New System.Windows.Forms.Padding(2)
        Me.slider_MacActionVolume.ShowImage = False
        Me.slider_MacActionVolume.ShowTrackLine = True
        Me.slider_MacActionVolume.ShowValue = True
        Me.slider_MacActionVolume.Size = New System.Drawing.Size(171, 32)
        Me.slider_MacActionVolume.TabIndex = 29
        Me.slider_MacActionVolume.ThumbSize = 50
        Me.slider_MacActionVolume.Value = 20.0!
        Me.slider_MacActionVolume.ValueFormat = ""
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(594, 171)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 12)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Volume"
        '
        'btnTestMacro
        '
        Me.btnTestMacro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestMacro.Enabled = False
        Me.btnTestMacro.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestMacro.Location = New System.Drawing.Point(542, 158)
        Me.btnTestMacro.Margin = New System.Windows.Forms.Padding(20, 5, 12, 5)
        Me.btnTestMacro.Name = "btnTestMacro"
        Me.btnTestMacro.Size = New System.Drawing.Size(250, 31)
        Me.btnTestMacro.TabIndex = 12
        Me.btnTestMacro.Text = "Macro ausführen"
        Me.btnTestMacro.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.csLstMacAction)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(522, 436)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0, 6, 12, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.Size = New System.Drawing.Size(270, 142)
        Me.Panel2.TabIndex = 13
        Me.Panel2.Tag = "ColBg_2"
        '
        'csLstMacAction
        '
        Me.csLstMacAction.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csLstMacAction.BackColor = System.Drawing.SystemColors.Window
        Me.csLstMacAction.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.csLstMacAction.Capacity = 100
        Me.csLstMacAction.EnsureLastItemVisible = True
        Me.csLstMacAction.Filter = ""
        Me.csLstMacAction.Location = New System.Drawing.Point(8, 8)
        Me.csLstMacAction.Margin = New System.Windows.Forms.Padding(5)
        Me.csLstMacAction.Name = "csLstMacAction"
        Me.csLstMacAction.PauseLayout = False
        Me.csLstMacAction.ReadOnly = True
        Me.csLstMacAction.Size = New System.Drawing.Size(254, 126)
        Me.csLstMacAction.TabIndex = 33
        Me.csLstMacAction.Tag = "ColBg_3"
        Me.csLstMacAction.Text = ""
        Me.csLstMacAction.WordWrap = False
        '
        'csMacroSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelAmbiente)
        Me.Name = "csMacroSettings"
        Me.Size = New System.Drawing.Size(804, 590)
        Me.PanelAmbiente.ResumeLayout(False)
        Me.PanelMacOption.ResumeLayout(False)
        Me.PanelMacOption.PerformLayout()
        Me.PanelMacEvent.ResumeLayout(False)
        Me.PanelMacEvent.PerformLayout()
        Me.PanelMacAktor.ResumeLayout(False)
        Me.PanelMacAktor.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelAmbiente As TableLayoutPanel
    Friend WithEvents Lab_HilfeMacro As Label
    Friend WithEvents PanelMacOption As TableLayoutPanel
    Friend WithEvents Label22 As Label
    Friend WithEvents csUpDown_MacDelay As csSlider
    Friend WithEvents csMacSunLessThen As csOnOff_Button
    Friend WithEvents csUpDown_MacSun As csSlider
    Friend WithEvents csOnOff_MacSun As csOnOff_Button
    Friend WithEvents Label24 As Label
    Friend WithEvents csOnOff_MacDelay As csOnOff_Button
    Friend WithEvents PanelMacEvent As TableLayoutPanel
    Friend WithEvents btnSelectRemoteKey As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents csOnOff_MacEventOff As csOnOff_Button
    Friend WithEvents Label15 As Label
    Friend WithEvents csOnOff_MacEventOn As csOnOff_Button
    Friend WithEvents cbo_MacEventRemote As ComboBox
    Friend WithEvents csRB_MacEventAktor As csRadioButton
    Friend WithEvents Label16 As Label
    Friend WithEvents csRB_MacEventSensor As csRadioButton
    Friend WithEvents cbo_MacEventAktor As ComboBox
    Friend WithEvents csRB_MacEventRemote As csRadioButton
    Friend WithEvents cbo_MacEventSensor As ComboBox
    Friend WithEvents PanelMacAktor As TableLayoutPanel
    Friend WithEvents Label17 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents csUpDown_MacActionMotorWinkel As csSlider
    Friend WithEvents csUpDown_MacActionMotorPos As csSlider
    Friend WithEvents Label19 As Label
    Friend WithEvents cbo_MacActionMotor As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents cbo_MacActionIRcmd As ComboBox
    Friend WithEvents csOnOff_MacActionLicht As csOnOff_Button
    Friend WithEvents cbo_MacActionLicht As ComboBox
    Friend WithEvents csRB_MacActionMotor As csRadioButton
    Friend WithEvents csRB_MacActionLicht As csRadioButton
    Friend WithEvents csRB_MacActionIRcmd As csRadioButton
    Friend WithEvents btnTestMacro As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents csLstMacAction As csListBox
    Friend WithEvents csRB_MacActionRadio As csRadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents cbo_MacActionRadio As ComboBox
    Friend WithEvents cbo_MacActionDevice As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents slider_MacActionVolume As csSlider
    Friend WithEvents Label3 As Label
End Class
