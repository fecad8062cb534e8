Partial Class csDalmeRex
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_Grundeinstellung = New System.Windows.Forms.Button()
        Me.cbo_Adjust = New System.Windows.Forms.ComboBox()
        Me.cbo_AngleTime = New System.Windows.Forms.ComboBox()
        Me.cbo_Delay = New System.Windows.Forms.ComboBox()
        Me.cbo_DelayOff = New System.Windows.Forms.ComboBox()
        Me.cbo_DelayOn = New System.Windows.Forms.ComboBox()
        Me.cbo_DriveTime = New System.Windows.Forms.ComboBox()
        Me.cbo_TempTimer = New System.Windows.Forms.ComboBox()
        Me.cbo_Threshold = New System.Windows.Forms.ComboBox()
        Me.lab_Host = New System.Windows.Forms.Label()
        Me.Lab_HostHeader = New System.Windows.Forms.Label()
        Me.LabAngelTime = New System.Windows.Forms.Label()
        Me.LabDelayOff = New System.Windows.Forms.Label()
        Me.LabDelayOn = New System.Windows.Forms.Label()
        Me.LabDriveTime = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabVersion = New System.Windows.Forms.Label()
        Me.LabVersion2 = New System.Windows.Forms.Label()
        Me.LabWifiSignal = New System.Windows.Forms.Label()
        Me.LabWifiSignal2 = New System.Windows.Forms.Label()
        Me.PicBox = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.csColorPicker1 = New DalmeRex.csColorPicker()
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Grundeinstellung
        '
        Me.btn_Grundeinstellung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Grundeinstellung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Grundeinstellung.Location = New System.Drawing.Point(2, 167)
        Me.btn_Grundeinstellung.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Grundeinstellung.Name = "btn_Grundeinstellung"
        Me.btn_Grundeinstellung.Size = New System.Drawing.Size(60, 22)
        Me.btn_Grundeinstellung.TabIndex = 67
        Me.btn_Grundeinstellung.Text = "Default"
        Me.btn_Grundeinstellung.UseVisualStyleBackColor = True
        '
        'cbo_Adjust
        '
        Me.cbo_Adjust.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_Adjust.FormattingEnabled = True
        Me.cbo_Adjust.Location = New System.Drawing.Point(131, 213)
        Me.cbo_Adjust.Name = "cbo_Adjust"
        Me.cbo_Adjust.Size = New System.Drawing.Size(60, 21)
        Me.cbo_Adjust.TabIndex = 69
        '
        'cbo_AngleTime
        '
        Me.cbo_AngleTime.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_AngleTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_AngleTime.Enabled = False
        Me.cbo_AngleTime.FormattingEnabled = True
        Me.cbo_AngleTime.Location = New System.Drawing.Point(67, 168)
        Me.cbo_AngleTime.Name = "cbo_AngleTime"
        Me.cbo_AngleTime.Size = New System.Drawing.Size(58, 21)
        Me.cbo_AngleTime.TabIndex = 83
        '
        'cbo_Delay
        '
        Me.cbo_Delay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_Delay.FormattingEnabled = True
        Me.cbo_Delay.Location = New System.Drawing.Point(3, 213)
        Me.cbo_Delay.Name = "cbo_Delay"
        Me.cbo_Delay.Size = New System.Drawing.Size(58, 21)
        Me.cbo_Delay.TabIndex = 59
        '
        'cbo_DelayOff
        '
        Me.cbo_DelayOff.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_DelayOff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_DelayOff.Enabled = False
        Me.cbo_DelayOff.FormattingEnabled = True
        Me.cbo_DelayOff.Location = New System.Drawing.Point(131, 168)
        Me.cbo_DelayOff.Name = "cbo_DelayOff"
        Me.cbo_DelayOff.Size = New System.Drawing.Size(60, 21)
        Me.cbo_DelayOff.TabIndex = 111
        '
        'cbo_DelayOn
        '
        Me.cbo_DelayOn.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_DelayOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_DelayOn.Enabled = False
        Me.cbo_DelayOn.FormattingEnabled = True
        Me.cbo_DelayOn.Location = New System.Drawing.Point(131, 123)
        Me.cbo_DelayOn.Name = "cbo_DelayOn"
        Me.cbo_DelayOn.Size = New System.Drawing.Size(60, 21)
        Me.cbo_DelayOn.TabIndex = 113
        '
        'cbo_DriveTime
        '
        Me.cbo_DriveTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_DriveTime.Enabled = False
        Me.cbo_DriveTime.FormattingEnabled = True
        Me.cbo_DriveTime.Location = New System.Drawing.Point(67, 123)
        Me.cbo_DriveTime.Name = "cbo_DriveTime"
        Me.cbo_DriveTime.Size = New System.Drawing.Size(58, 21)
        Me.cbo_DriveTime.TabIndex = 81
        '
        'cbo_TempTimer
        '
        Me.cbo_TempTimer.FormattingEnabled = True
        Me.cbo_TempTimer.Location = New System.Drawing.Point(200, 38)
        Me.cbo_TempTimer.Name = "cbo_TempTimer"
        Me.cbo_TempTimer.Size = New System.Drawing.Size(58, 21)
        Me.cbo_TempTimer.TabIndex = 117
        '
        'cbo_Threshold
        '
        Me.cbo_Threshold.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_Threshold.FormattingEnabled = True
        Me.cbo_Threshold.Location = New System.Drawing.Point(67, 213)
        Me.cbo_Threshold.Name = "cbo_Threshold"
        Me.cbo_Threshold.Size = New System.Drawing.Size(58, 21)
        Me.cbo_Threshold.TabIndex = 60
        '
        'lab_Host
        '
        Me.lab_Host.AutoEllipsis = True
        Me.lab_Host.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.SetColumnSpan(Me.lab_Host, 3)
        Me.lab_Host.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Host.Location = New System.Drawing.Point(4, 23)
        Me.lab_Host.Margin = New System.Windows.Forms.Padding(4)
        Me.lab_Host.Name = "lab_Host"
        Me.lab_Host.Size = New System.Drawing.Size(186, 18)
        Me.lab_Host.TabIndex = 116
        Me.lab_Host.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lab_Host.UseMnemonic = False
        '
        'Lab_HostHeader
        '
        Me.Lab_HostHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_HostHeader.AutoSize = True
        Me.Lab_HostHeader.BackColor = System.Drawing.Color.Transparent
        Me.Lab_HostHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HostHeader.ForeColor = System.Drawing.Color.White
        Me.Lab_HostHeader.Location = New System.Drawing.Point(3, 5)
        Me.Lab_HostHeader.Name = "Lab_HostHeader"
        Me.Lab_HostHeader.Size = New System.Drawing.Size(53, 14)
        Me.Lab_HostHeader.TabIndex = 97
        Me.Lab_HostHeader.Text = "Wifi Host:"
        '
        'LabAngelTime
        '
        Me.LabAngelTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabAngelTime.AutoSize = True
        Me.LabAngelTime.BackColor = System.Drawing.Color.Transparent
        Me.LabAngelTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabAngelTime.ForeColor = System.Drawing.Color.White
        Me.LabAngelTime.Location = New System.Drawing.Point(67, 151)
        Me.LabAngelTime.Name = "LabAngelTime"
        Me.LabAngelTime.Size = New System.Drawing.Size(58, 14)
        Me.LabAngelTime.TabIndex = 103
        Me.LabAngelTime.Text = "Wendezeit"
        '
        'LabDelayOff
        '
        Me.LabDelayOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabDelayOff.AutoSize = True
        Me.LabDelayOff.BackColor = System.Drawing.Color.Transparent
        Me.LabDelayOff.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDelayOff.ForeColor = System.Drawing.Color.White
        Me.LabDelayOff.Location = New System.Drawing.Point(131, 151)
        Me.LabDelayOff.Name = "LabDelayOff"
        Me.LabDelayOff.Size = New System.Drawing.Size(53, 14)
        Me.LabDelayOff.TabIndex = 112
        Me.LabDelayOff.Text = "Delay Off"
        '
        'LabDelayOn
        '
        Me.LabDelayOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabDelayOn.AutoSize = True
        Me.LabDelayOn.BackColor = System.Drawing.Color.Transparent
        Me.LabDelayOn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDelayOn.ForeColor = System.Drawing.Color.White
        Me.LabDelayOn.Location = New System.Drawing.Point(131, 106)
        Me.LabDelayOn.Name = "LabDelayOn"
        Me.LabDelayOn.Size = New System.Drawing.Size(51, 14)
        Me.LabDelayOn.TabIndex = 114
        Me.LabDelayOn.Text = "Delay On"
        '
        'LabDriveTime
        '
        Me.LabDriveTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabDriveTime.AutoSize = True
        Me.LabDriveTime.BackColor = System.Drawing.Color.Transparent
        Me.LabDriveTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDriveTime.ForeColor = System.Drawing.Color.White
        Me.LabDriveTime.Location = New System.Drawing.Point(67, 106)
        Me.LabDriveTime.Name = "LabDriveTime"
        Me.LabDriveTime.Size = New System.Drawing.Size(46, 14)
        Me.LabDriveTime.TabIndex = 102
        Me.LabDriveTime.Text = "Fahrzeit"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(3, 196)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 14)
        Me.Label4.TabIndex = 106
        Me.Label4.Text = "Intervall"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(67, 196)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 14)
        Me.Label5.TabIndex = 107
        Me.Label5.Text = "Schwelle"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(131, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 14)
        Me.Label6.TabIndex = 108
        Me.Label6.Text = "Adjust"
        '
        'LabVersion
        '
        Me.LabVersion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabVersion.AutoSize = True
        Me.LabVersion.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabVersion, 2)
        Me.LabVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVersion.ForeColor = System.Drawing.Color.White
        Me.LabVersion.Location = New System.Drawing.Point(67, 51)
        Me.LabVersion.Name = "LabVersion"
        Me.LabVersion.Size = New System.Drawing.Size(19, 14)
        Me.LabVersion.TabIndex = 72
        Me.LabVersion.Text = "---"
        Me.LabVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabVersion2
        '
        Me.LabVersion2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabVersion2.AutoSize = True
        Me.LabVersion2.BackColor = System.Drawing.Color.Transparent
        Me.LabVersion2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVersion2.ForeColor = System.Drawing.Color.White
        Me.LabVersion2.Location = New System.Drawing.Point(3, 51)
        Me.LabVersion2.Name = "LabVersion2"
        Me.LabVersion2.Size = New System.Drawing.Size(47, 14)
        Me.LabVersion2.TabIndex = 71
        Me.LabVersion2.Text = "Version:"
        '
        'LabWifiSignal
        '
        Me.LabWifiSignal.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabWifiSignal.AutoSize = True
        Me.LabWifiSignal.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabWifiSignal, 2)
        Me.LabWifiSignal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWifiSignal.ForeColor = System.Drawing.Color.White
        Me.LabWifiSignal.Location = New System.Drawing.Point(67, 77)
        Me.LabWifiSignal.Name = "LabWifiSignal"
        Me.LabWifiSignal.Size = New System.Drawing.Size(19, 14)
        Me.LabWifiSignal.TabIndex = 99
        Me.LabWifiSignal.Text = "---"
        Me.LabWifiSignal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabWifiSignal2
        '
        Me.LabWifiSignal2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabWifiSignal2.AutoSize = True
        Me.LabWifiSignal2.BackColor = System.Drawing.Color.Transparent
        Me.LabWifiSignal2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWifiSignal2.ForeColor = System.Drawing.Color.White
        Me.LabWifiSignal2.Location = New System.Drawing.Point(3, 77)
        Me.LabWifiSignal2.Name = "LabWifiSignal2"
        Me.LabWifiSignal2.Size = New System.Drawing.Size(39, 14)
        Me.LabWifiSignal2.TabIndex = 98
        Me.LabWifiSignal2.Text = "Signal:"
        '
        'PicBox
        '
        Me.PicBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicBox.BackColor = System.Drawing.Color.Transparent
        Me.PicBox.Location = New System.Drawing.Point(0, 0)
        Me.PicBox.Name = "PicBox"
        Me.PicBox.Size = New System.Drawing.Size(580, 370)
        Me.PicBox.TabIndex = 0
        Me.PicBox.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_Adjust, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_DriveTime, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_HostHeader, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lab_Host, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_DelayOn, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_DelayOff, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabVersion2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabVersion, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabDelayOn, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_AngleTime, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabWifiSignal, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabDriveTime, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabWifiSignal2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Grundeinstellung, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_Threshold, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.LabDelayOff, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabAngelTime, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_Delay, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 8)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 65)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(194, 238)
        Me.TableLayoutPanel1.TabIndex = 118
        '
        'csColorPicker1
        '
        Me.csColorPicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csColorPicker1.Brightness = 0
        Me.csColorPicker1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csColorPicker1.LED = Nothing
        Me.csColorPicker1.Location = New System.Drawing.Point(204, 153)
        Me.csColorPicker1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.csColorPicker1.MaximumSize = New System.Drawing.Size(800, 150)
        Me.csColorPicker1.MinimumSize = New System.Drawing.Size(300, 150)
        Me.csColorPicker1.Name = "csColorPicker1"
        Me.csColorPicker1.Size = New System.Drawing.Size(372, 150)
        Me.csColorPicker1.TabIndex = 119
        '
        'csDalmeRex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Controls.Add(Me.csColorPicker1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cbo_TempTimer)
        Me.Controls.Add(Me.PicBox)
        Me.Name = "csDalmeRex"
        Me.Size = New System.Drawing.Size(580, 370)
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lab_Host As Label
    Friend WithEvents PicBox As PictureBox
    Private WithEvents btn_Grundeinstellung As Button
    Private WithEvents cbo_Adjust As ComboBox
    Private WithEvents cbo_AngleTime As ComboBox
    Private WithEvents cbo_Delay As ComboBox
    Private WithEvents cbo_DelayOff As ComboBox
    Private WithEvents cbo_DelayOn As ComboBox
    Private WithEvents cbo_DriveTime As ComboBox
    Private WithEvents cbo_TempTimer As ComboBox
End Class
