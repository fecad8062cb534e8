<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausSimulator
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
        Me.components = New System.ComponentModel.Container()
        Me.SimulationDeviceImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.txt_Info = New System.Windows.Forms.RichTextBox()
        Me.PanelDevices = New System.Windows.Forms.Panel()
        Me.LV_Devices = New DalmeRex.csListView()
        Me.PanelSensors = New System.Windows.Forms.Panel()
        Me.LV_Sensors = New DalmeRex.csListView()
        Me.PanelTimeProg = New System.Windows.Forms.Panel()
        Me.TimeControlSimulator = New DalmeRex.csTimeControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.sldSimLightness = New DalmeRex.csSlider()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.sldSimDelay = New DalmeRex.csSlider()
        Me.sldTimeDif = New DalmeRex.csSlider()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.csOnOff_SimUrlaub = New DalmeRex.csOnOff_Button()
        Me.csRB_Options = New DalmeRex.csRadioButton()
        Me.csRB_TimeProg = New DalmeRex.csRadioButton()
        Me.csRB_Sensors = New DalmeRex.csRadioButton()
        Me.csRB_Devices = New DalmeRex.csRadioButton()
        Me.csOnOff_Simulator = New DalmeRex.csOnOff_Button()
        Me.PanelDevices.SuspendLayout()
        Me.PanelSensors.SuspendLayout()
        Me.PanelTimeProg.SuspendLayout()
        Me.PanelOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'SimulationDeviceImageList
        '
        Me.SimulationDeviceImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.SimulationDeviceImageList.ImageSize = New System.Drawing.Size(30, 30)
        Me.SimulationDeviceImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'txt_Info
        '
        Me.txt_Info.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Info.BackColor = System.Drawing.Color.DarkGray
        Me.txt_Info.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Info.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Info.ForeColor = System.Drawing.Color.White
        Me.txt_Info.Location = New System.Drawing.Point(266, 41)
        Me.txt_Info.Name = "txt_Info"
        Me.txt_Info.Size = New System.Drawing.Size(225, 46)
        Me.txt_Info.TabIndex = 45
        Me.txt_Info.Tag = "ColBg_1;ColFg_1"
        Me.txt_Info.Text = ""
        '
        'PanelDevices
        '
        Me.PanelDevices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDevices.Controls.Add(Me.LV_Devices)
        Me.PanelDevices.Location = New System.Drawing.Point(15, 103)
        Me.PanelDevices.Name = "PanelDevices"
        Me.PanelDevices.Size = New System.Drawing.Size(475, 336)
        Me.PanelDevices.TabIndex = 46
        Me.PanelDevices.Tag = "ColBg_1"
        '
        'LV_Devices
        '
        Me.LV_Devices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LV_Devices.ButtonColumnEnabled = True
        Me.LV_Devices.ButtonColumnIndex = -1
        Me.LV_Devices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Devices.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Devices.HeaderFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Devices.HideSelection = False
        Me.LV_Devices.LinkColumnEnabled = True
        Me.LV_Devices.LinkColumnIndex = -1
        Me.LV_Devices.Location = New System.Drawing.Point(0, 0)
        Me.LV_Devices.MinimumSize = New System.Drawing.Size(100, 0)
        Me.LV_Devices.Name = "LV_Devices"
        Me.LV_Devices.OwnerDraw = True
        Me.LV_Devices.Size = New System.Drawing.Size(475, 336)
        Me.LV_Devices.TabIndex = 37
        Me.LV_Devices.TimeProgColumnIndex = -1
        Me.LV_Devices.UseCompatibleStateImageBehavior = False
        Me.LV_Devices.View = System.Windows.Forms.View.Details
        Me.LV_Devices.WifiSignalColumnIndex = -1
        '
        'PanelSensors
        '
        Me.PanelSensors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSensors.Controls.Add(Me.LV_Sensors)
        Me.PanelSensors.Location = New System.Drawing.Point(116, 46)
        Me.PanelSensors.Name = "PanelSensors"
        Me.PanelSensors.Size = New System.Drawing.Size(349, 248)
        Me.PanelSensors.TabIndex = 47
        Me.PanelSensors.Tag = "ColBg_1"
        '
        'LV_Sensors
        '
        Me.LV_Sensors.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LV_Sensors.ButtonColumnEnabled = True
        Me.LV_Sensors.ButtonColumnIndex = -1
        Me.LV_Sensors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Sensors.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Sensors.HeaderFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Sensors.HideSelection = False
        Me.LV_Sensors.LinkColumnEnabled = True
        Me.LV_Sensors.LinkColumnIndex = -1
        Me.LV_Sensors.Location = New System.Drawing.Point(0, 0)
        Me.LV_Sensors.MinimumSize = New System.Drawing.Size(100, 0)
        Me.LV_Sensors.Name = "LV_Sensors"
        Me.LV_Sensors.OwnerDraw = True
        Me.LV_Sensors.Size = New System.Drawing.Size(349, 248)
        Me.LV_Sensors.TabIndex = 42
        Me.LV_Sensors.Tag = ""
        Me.LV_Sensors.TimeProgColumnIndex = -1
        Me.LV_Sensors.UseCompatibleStateImageBehavior = False
        Me.LV_Sensors.View = System.Windows.Forms.View.Details
        Me.LV_Sensors.WifiSignalColumnIndex = -1
        '
        'PanelTimeProg
        '
        Me.PanelTimeProg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelTimeProg.Controls.Add(Me.TimeControlSimulator)
        Me.PanelTimeProg.Location = New System.Drawing.Point(297, 33)
        Me.PanelTimeProg.Name = "PanelTimeProg"
        Me.PanelTimeProg.Size = New System.Drawing.Size(304, 253)
        Me.PanelTimeProg.TabIndex = 48
        Me.PanelTimeProg.Tag = "ColBg_2"
        '
        'TimeControlSimulator
        '
        Me.TimeControlSimulator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TimeControlSimulator.Location = New System.Drawing.Point(0, 0)
        Me.TimeControlSimulator.Name = "TimeControlSimulator"
        Me.TimeControlSimulator.Size = New System.Drawing.Size(304, 253)
        Me.TimeControlSimulator.TabIndex = 0
        Me.TimeControlSimulator.Tag = "ColBg_2;ColFg_1"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.PanelOptions.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(164, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 19)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Optionen"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zeitliche Abweichung"
        '
        'PanelOptions
        '
        Me.PanelOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOptions.ColumnCount = 3
        Me.PanelOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.PanelOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.PanelOptions.Controls.Add(Me.Label9, 2, 4)
        Me.PanelOptions.Controls.Add(Me.Label8, 0, 4)
        Me.PanelOptions.Controls.Add(Me.Label7, 2, 3)
        Me.PanelOptions.Controls.Add(Me.sldSimLightness, 1, 3)
        Me.PanelOptions.Controls.Add(Me.Label6, 0, 3)
        Me.PanelOptions.Controls.Add(Me.Label3, 0, 2)
        Me.PanelOptions.Controls.Add(Me.sldSimDelay, 1, 2)
        Me.PanelOptions.Controls.Add(Me.Label1, 0, 1)
        Me.PanelOptions.Controls.Add(Me.Label2, 0, 0)
        Me.PanelOptions.Controls.Add(Me.sldTimeDif, 1, 1)
        Me.PanelOptions.Controls.Add(Me.Label4, 2, 1)
        Me.PanelOptions.Controls.Add(Me.Label5, 2, 2)
        Me.PanelOptions.Controls.Add(Me.csOnOff_SimUrlaub, 1, 4)
        Me.PanelOptions.Location = New System.Drawing.Point(273, 22)
        Me.PanelOptions.Name = "PanelOptions"
        Me.PanelOptions.RowCount = 5
        Me.PanelOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.PanelOptions.Size = New System.Drawing.Size(407, 261)
        Me.PanelOptions.TabIndex = 38
        Me.PanelOptions.Tag = "ColBg_2"
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(252, 210)
        Me.Label9.Margin = New System.Windows.Forms.Padding(5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 46)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Simulation nur im Urlaub anwenden"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 225)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 15)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Urlaubs-Modus"
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(252, 155)
        Me.Label7.Margin = New System.Windows.Forms.Padding(5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 45)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Aktionen nur ausführen wenn Sonne-Nord kleiner eingestellter Wert ist."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sldSimLightness
        '
        Me.sldSimLightness.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldSimLightness.Dif = CType(100.0!, Single)
        Me.sldSimLightness.Extention = " Lux"
        Me.sldSimLightness.Image = Nothing
        Me.sldSimLightness.Location = New System.Drawing.Point(113, 157)
        Me.sldSimLightness.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.sldSimLightness.Maximum = 5000
        Me.sldSimLightness.Minimum = 100
        Me.sldSimLightness.MinimumSize = New System.Drawing.Size(20, 20)
        Me.sldSimLightness.Name = "sldSimLightness"
        Me.sldSimLightness.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sldSimLightness.Padding = New System.Windows.Forms.Padding(4)
        Me.sldSimLightness.ShowImage = True
        Me.sldSimLightness.ShowTrackLine = False
        Me.sldSimLightness.ShowValue = True
        Me.sldSimLightness.Size = New System.Drawing.Size(124, 40)
        Me.sldSimLightness.TabIndex = 8
        Me.sldSimLightness.ThumbSize = 80
        Me.sldSimLightness.Value = 500.0!
        Me.sldSimLightness.ValueFormat = ""
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 170)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 15)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Limit Helligkeit"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 30)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Pausieren nach Sensor-Event"
        '
        'sldSimDelay
        '
        Me.sldSimDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldSimDelay.Dif = CType(1.0!, Single)
        Me.sldSimDelay.Extention = " Stunden"
        Me.sldSimDelay.Image = Nothing
        Me.sldSimDelay.Location = New System.Drawing.Point(113, 102)
        Me.sldSimDelay.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.sldSimDelay.Maximum = 100
        Me.sldSimDelay.Minimum = 1
        Me.sldSimDelay.MinimumSize = New System.Drawing.Size(20, 20)
        Me.sldSimDelay.Name = "sldSimDelay"
        Me.sldSimDelay.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sldSimDelay.Padding = New System.Windows.Forms.Padding(4)
        Me.sldSimDelay.ShowImage = True
        Me.sldSimDelay.ShowTrackLine = False
        Me.sldSimDelay.ShowValue = True
        Me.sldSimDelay.Size = New System.Drawing.Size(124, 40)
        Me.sldSimDelay.TabIndex = 3
        Me.sldSimDelay.ThumbSize = 80
        Me.sldSimDelay.Value = 1.0!
        Me.sldSimDelay.ValueFormat = ""
        '
        'sldTimeDif
        '
        Me.sldTimeDif.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldTimeDif.Dif = CType(1.0!, Single)
        Me.sldTimeDif.Extention = " min"
        Me.sldTimeDif.Image = Nothing
        Me.sldTimeDif.Location = New System.Drawing.Point(113, 47)
        Me.sldTimeDif.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.sldTimeDif.Maximum = 30
        Me.sldTimeDif.Minimum = 0
        Me.sldTimeDif.MinimumSize = New System.Drawing.Size(20, 20)
        Me.sldTimeDif.Name = "sldTimeDif"
        Me.sldTimeDif.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sldTimeDif.Padding = New System.Windows.Forms.Padding(4)
        Me.sldTimeDif.ShowImage = True
        Me.sldTimeDif.ShowTrackLine = False
        Me.sldTimeDif.ShowValue = True
        Me.sldTimeDif.Size = New System.Drawing.Size(124, 40)
        Me.sldTimeDif.TabIndex = 1
        Me.sldTimeDif.ThumbSize = 80
        Me.sldTimeDif.Value = 0.0!
        Me.sldTimeDif.ValueFormat = ""
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(252, 45)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 45)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Verhindern Sie Regelmäßigkeiten in dem die Schaltzeiten variieren."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(252, 100)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 45)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Bei Aktivität ausgewählter Sensoren den Simulator für diese Zeit deaktivieren."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'csOnOff_SimUrlaub
        '
        Me.csOnOff_SimUrlaub.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_SimUrlaub.BackColor = System.Drawing.Color.DarkGray
        Me.csOnOff_SimUrlaub.Border = 3
        Me.csOnOff_SimUrlaub.Image = Nothing
        Me.csOnOff_SimUrlaub.Location = New System.Drawing.Point(113, 214)
        Me.csOnOff_SimUrlaub.Name = "csOnOff_SimUrlaub"
        Me.csOnOff_SimUrlaub.Size = New System.Drawing.Size(131, 38)
        Me.csOnOff_SimUrlaub.TabIndex = 10
        Me.csOnOff_SimUrlaub.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_SimUrlaub.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_SimUrlaub.TextLabel = "Urlaub"
        Me.csOnOff_SimUrlaub.TriStateMode = False
        Me.csOnOff_SimUrlaub.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_SimUrlaub.Value = False
        '
        'csRB_Options
        '
        Me.csRB_Options.Activate = False
        Me.csRB_Options.BackColor = System.Drawing.Color.Silver
        Me.csRB_Options.BackImage = Nothing
        Me.csRB_Options.Image = Nothing
        Me.csRB_Options.Location = New System.Drawing.Point(178, 57)
        Me.csRB_Options.Name = "csRB_Options"
        Me.csRB_Options.Opacity = 0.25!
        Me.csRB_Options.RadioGroup = 0
        Me.csRB_Options.Size = New System.Drawing.Size(45, 40)
        Me.csRB_Options.TabIndex = 54
        Me.csRB_Options.Tag = "ColBg_1"
        Me.csRB_Options.Value = False
        '
        'csRB_TimeProg
        '
        Me.csRB_TimeProg.Activate = False
        Me.csRB_TimeProg.BackColor = System.Drawing.Color.Silver
        Me.csRB_TimeProg.BackImage = Nothing
        Me.csRB_TimeProg.Image = Nothing
        Me.csRB_TimeProg.Location = New System.Drawing.Point(127, 57)
        Me.csRB_TimeProg.Name = "csRB_TimeProg"
        Me.csRB_TimeProg.Opacity = 0.25!
        Me.csRB_TimeProg.RadioGroup = 0
        Me.csRB_TimeProg.Size = New System.Drawing.Size(45, 40)
        Me.csRB_TimeProg.TabIndex = 53
        Me.csRB_TimeProg.Tag = "ColBg_1"
        Me.csRB_TimeProg.Value = False
        '
        'csRB_Sensors
        '
        Me.csRB_Sensors.Activate = False
        Me.csRB_Sensors.BackColor = System.Drawing.Color.Silver
        Me.csRB_Sensors.BackImage = Nothing
        Me.csRB_Sensors.Image = Nothing
        Me.csRB_Sensors.Location = New System.Drawing.Point(76, 57)
        Me.csRB_Sensors.Name = "csRB_Sensors"
        Me.csRB_Sensors.Opacity = 0.25!
        Me.csRB_Sensors.RadioGroup = 0
        Me.csRB_Sensors.Size = New System.Drawing.Size(45, 40)
        Me.csRB_Sensors.TabIndex = 52
        Me.csRB_Sensors.Tag = "ColBg_1"
        Me.csRB_Sensors.Value = False
        '
        'csRB_Devices
        '
        Me.csRB_Devices.Activate = False
        Me.csRB_Devices.BackColor = System.Drawing.Color.Silver
        Me.csRB_Devices.BackImage = Nothing
        Me.csRB_Devices.Image = Nothing
        Me.csRB_Devices.Location = New System.Drawing.Point(25, 57)
        Me.csRB_Devices.Name = "csRB_Devices"
        Me.csRB_Devices.Opacity = 0.25!
        Me.csRB_Devices.RadioGroup = 0
        Me.csRB_Devices.Size = New System.Drawing.Size(45, 40)
        Me.csRB_Devices.TabIndex = 51
        Me.csRB_Devices.Tag = "ColBg_1"
        Me.csRB_Devices.Value = False
        '
        'csOnOff_Simulator
        '
        Me.csOnOff_Simulator.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_Simulator.Border = 3
        Me.csOnOff_Simulator.Image = Nothing
        Me.csOnOff_Simulator.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_Simulator.Margin = New System.Windows.Forms.Padding(13, 9, 9, 4)
        Me.csOnOff_Simulator.Name = "csOnOff_Simulator"
        Me.csOnOff_Simulator.Size = New System.Drawing.Size(246, 40)
        Me.csOnOff_Simulator.TabIndex = 36
        Me.csOnOff_Simulator.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_Simulator.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Simulator.TextLabel = "Anwesenheits Simulator"
        Me.csOnOff_Simulator.TriStateMode = False
        Me.csOnOff_Simulator.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_Simulator.Value = False
        '
        'csHausSimulator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.PanelOptions)
        Me.Controls.Add(Me.csRB_Options)
        Me.Controls.Add(Me.csRB_TimeProg)
        Me.Controls.Add(Me.csRB_Sensors)
        Me.Controls.Add(Me.csRB_Devices)
        Me.Controls.Add(Me.PanelTimeProg)
        Me.Controls.Add(Me.PanelSensors)
        Me.Controls.Add(Me.PanelDevices)
        Me.Controls.Add(Me.txt_Info)
        Me.Controls.Add(Me.csOnOff_Simulator)
        Me.Name = "csHausSimulator"
        Me.Size = New System.Drawing.Size(501, 449)
        Me.Tag = "ColBg_1"
        Me.PanelDevices.ResumeLayout(False)
        Me.PanelSensors.ResumeLayout(False)
        Me.PanelTimeProg.ResumeLayout(False)
        Me.PanelOptions.ResumeLayout(False)
        Me.PanelOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents csOnOff_Simulator As csOnOff_Button
    Friend WithEvents SimulationDeviceImageList As ImageList
    Friend WithEvents txt_Info As RichTextBox
    Friend WithEvents PanelDevices As Panel
    Friend WithEvents PanelSensors As Panel
    Friend WithEvents PanelTimeProg As Panel
    Friend WithEvents TimeControlSimulator As csTimeControl
    Friend WithEvents csRB_Devices As csRadioButton
    Friend WithEvents csRB_Sensors As csRadioButton
    Friend WithEvents csRB_TimeProg As csRadioButton
    Friend WithEvents csRB_Options As csRadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents sldTimeDif As csSlider
    Friend WithEvents PanelOptions As TableLayoutPanel
    Friend WithEvents sldSimDelay As csSlider
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents sldSimLightness As csSlider
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents csOnOff_SimUrlaub As csOnOff_Button
    Friend WithEvents LV_Devices As csListView
    Friend WithEvents LV_Sensors As csListView
End Class
