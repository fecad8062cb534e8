<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class csMediaSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(csMediaSettings))
        Me.PanelSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.MusicSource = New DalmeRex.csMMSelector()
        Me.VideoSource = New DalmeRex.csMMSelector()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PhotoSource = New DalmeRex.csMMSelector()
        Me.PanelSeperator2 = New System.Windows.Forms.Panel()
        Me.PanelSeperator1 = New System.Windows.Forms.Panel()
        Me.onoff_RemoteControl = New DalmeRex.csOnOff_Button()
        Me.cbo_IconTrayVolUp = New System.Windows.Forms.ComboBox()
        Me.cbo_IconTrayMute = New System.Windows.Forms.ComboBox()
        Me.cbo_IconTrayVolDown = New System.Windows.Forms.ComboBox()
        Me.imgIconTrayVolDown = New System.Windows.Forms.PictureBox()
        Me.imgIconTrayMute = New System.Windows.Forms.PictureBox()
        Me.imgIconTrayVolUp = New System.Windows.Forms.PictureBox()
        Me.onoff_ShowIconTrayButtons = New DalmeRex.csOnOff_Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btn_MediaReadAll = New DalmeRex.csImageBox()
        Me.PanelSettings.SuspendLayout()
        CType(Me.imgIconTrayVolDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIconTrayMute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIconTrayVolUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelSettings
        '
        Me.PanelSettings.BackColor = System.Drawing.Color.DarkGray
        Me.PanelSettings.ColumnCount = 5
        Me.PanelSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.PanelSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.PanelSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.PanelSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.PanelSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.PanelSettings.Controls.Add(Me.MusicSource, 0, 0)
        Me.PanelSettings.Controls.Add(Me.VideoSource, 0, 2)
        Me.PanelSettings.Controls.Add(Me.Panel1, 0, 5)
        Me.PanelSettings.Controls.Add(Me.PhotoSource, 0, 4)
        Me.PanelSettings.Controls.Add(Me.PanelSeperator2, 0, 3)
        Me.PanelSettings.Controls.Add(Me.PanelSeperator1, 0, 1)
        Me.PanelSettings.Controls.Add(Me.onoff_RemoteControl, 3, 7)
        Me.PanelSettings.Controls.Add(Me.cbo_IconTrayVolUp, 2, 6)
        Me.PanelSettings.Controls.Add(Me.cbo_IconTrayMute, 2, 7)
        Me.PanelSettings.Controls.Add(Me.cbo_IconTrayVolDown, 2, 8)
        Me.PanelSettings.Controls.Add(Me.imgIconTrayVolDown, 1, 8)
        Me.PanelSettings.Controls.Add(Me.imgIconTrayMute, 1, 7)
        Me.PanelSettings.Controls.Add(Me.imgIconTrayVolUp, 1, 6)
        Me.PanelSettings.Controls.Add(Me.onoff_ShowIconTrayButtons, 0, 6)
        Me.PanelSettings.Controls.Add(Me.Label12, 3, 6)
        Me.PanelSettings.Controls.Add(Me.btn_MediaReadAll, 4, 6)
        Me.PanelSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSettings.Location = New System.Drawing.Point(0, 0)
        Me.PanelSettings.Name = "PanelSettings"
        Me.PanelSettings.RowCount = 10
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.PanelSettings.Size = New System.Drawing.Size(785, 622)
        Me.PanelSettings.TabIndex = 29
        Me.PanelSettings.Tag = "ColBg_1"
        '
        'MusicSource
        '
        Me.MusicSource.BackColor = System.Drawing.Color.DarkGray
        Me.PanelSettings.SetColumnSpan(Me.MusicSource, 5)
        Me.MusicSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MusicSource.Location = New System.Drawing.Point(0, 0)
        Me.MusicSource.Margin = New System.Windows.Forms.Padding(0)
        Me.MusicSource.Name = "MusicSource"
        Me.MusicSource.Size = New System.Drawing.Size(785, 160)
        Me.MusicSource.TabIndex = 29
        Me.MusicSource.Tag = "ColBg_1"
        Me.MusicSource.Typ = DalmeRex.modMultimedia.mmType.Musik
        '
        'VideoSource
        '
        Me.VideoSource.BackColor = System.Drawing.Color.DarkGray
        Me.PanelSettings.SetColumnSpan(Me.VideoSource, 5)
        Me.VideoSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VideoSource.Location = New System.Drawing.Point(0, 165)
        Me.VideoSource.Margin = New System.Windows.Forms.Padding(0)
        Me.VideoSource.Name = "VideoSource"
        Me.VideoSource.Size = New System.Drawing.Size(785, 160)
        Me.VideoSource.TabIndex = 31
        Me.VideoSource.Tag = "ColBg_1"
        Me.VideoSource.Typ = DalmeRex.modMultimedia.mmType.Video
        '
        'Panel1
        '
        Me.PanelSettings.SetColumnSpan(Me.Panel1, 5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 490)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(785, 5)
        Me.Panel1.TabIndex = 66
        Me.Panel1.Tag = "ColBg_0"
        '
        'PhotoSource
        '
        Me.PhotoSource.BackColor = System.Drawing.Color.DarkGray
        Me.PanelSettings.SetColumnSpan(Me.PhotoSource, 5)
        Me.PhotoSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoSource.Location = New System.Drawing.Point(0, 330)
        Me.PhotoSource.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoSource.Name = "PhotoSource"
        Me.PhotoSource.Size = New System.Drawing.Size(785, 160)
        Me.PhotoSource.TabIndex = 30
        Me.PhotoSource.Tag = "ColBg_1"
        Me.PhotoSource.Typ = DalmeRex.modMultimedia.mmType.Photo
        '
        'PanelSeperator2
        '
        Me.PanelSettings.SetColumnSpan(Me.PanelSeperator2, 5)
        Me.PanelSeperator2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSeperator2.Location = New System.Drawing.Point(0, 325)
        Me.PanelSeperator2.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelSeperator2.Name = "PanelSeperator2"
        Me.PanelSeperator2.Size = New System.Drawing.Size(785, 5)
        Me.PanelSeperator2.TabIndex = 65
        Me.PanelSeperator2.Tag = "ColBg_0"
        '
        'PanelSeperator1
        '
        Me.PanelSettings.SetColumnSpan(Me.PanelSeperator1, 5)
        Me.PanelSeperator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSeperator1.Location = New System.Drawing.Point(0, 160)
        Me.PanelSeperator1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelSeperator1.Name = "PanelSeperator1"
        Me.PanelSeperator1.Size = New System.Drawing.Size(785, 5)
        Me.PanelSeperator1.TabIndex = 64
        Me.PanelSeperator1.Tag = "ColBg_0"
        '
        'onoff_RemoteControl
        '
        Me.onoff_RemoteControl.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.onoff_RemoteControl.BackColor = System.Drawing.SystemColors.ControlDark
        Me.onoff_RemoteControl.Border = 3
        Me.PanelSettings.SetColumnSpan(Me.onoff_RemoteControl, 2)
        Me.onoff_RemoteControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.onoff_RemoteControl.Image = Nothing
        Me.onoff_RemoteControl.Location = New System.Drawing.Point(590, 537)
        Me.onoff_RemoteControl.Margin = New System.Windows.Forms.Padding(2)
        Me.onoff_RemoteControl.Name = "onoff_RemoteControl"
        Me.onoff_RemoteControl.Padding = New System.Windows.Forms.Padding(1)
        Me.onoff_RemoteControl.Size = New System.Drawing.Size(193, 36)
        Me.onoff_RemoteControl.TabIndex = 67
        Me.onoff_RemoteControl.Tag = "ColBg_1;ColFg_1"
        Me.onoff_RemoteControl.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.onoff_RemoteControl.TextLabel = "Fernbedienung benutzen"
        Me.onoff_RemoteControl.TriStateMode = False
        Me.onoff_RemoteControl.TriVal = 0
        Me.onoff_RemoteControl.Value = False
        '
        'cbo_IconTrayVolUp
        '
        Me.cbo_IconTrayVolUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_IconTrayVolUp.Enabled = False
        Me.cbo_IconTrayVolUp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_IconTrayVolUp.FormattingEnabled = True
        Me.cbo_IconTrayVolUp.Location = New System.Drawing.Point(198, 503)
        Me.cbo_IconTrayVolUp.Name = "cbo_IconTrayVolUp"
        Me.cbo_IconTrayVolUp.Size = New System.Drawing.Size(286, 24)
        Me.cbo_IconTrayVolUp.TabIndex = 72
        '
        'cbo_IconTrayMute
        '
        Me.cbo_IconTrayMute.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_IconTrayMute.Enabled = False
        Me.cbo_IconTrayMute.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_IconTrayMute.FormattingEnabled = True
        Me.cbo_IconTrayMute.Location = New System.Drawing.Point(198, 543)
        Me.cbo_IconTrayMute.Name = "cbo_IconTrayMute"
        Me.cbo_IconTrayMute.Size = New System.Drawing.Size(286, 24)
        Me.cbo_IconTrayMute.TabIndex = 73
        '
        'cbo_IconTrayVolDown
        '
        Me.cbo_IconTrayVolDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_IconTrayVolDown.Enabled = False
        Me.cbo_IconTrayVolDown.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_IconTrayVolDown.FormattingEnabled = True
        Me.cbo_IconTrayVolDown.Location = New System.Drawing.Point(198, 583)
        Me.cbo_IconTrayVolDown.Name = "cbo_IconTrayVolDown"
        Me.cbo_IconTrayVolDown.Size = New System.Drawing.Size(286, 24)
        Me.cbo_IconTrayVolDown.TabIndex = 74
        '
        'imgIconTrayVolDown
        '
        Me.imgIconTrayVolDown.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.imgIconTrayVolDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.imgIconTrayVolDown.Location = New System.Drawing.Point(156, 579)
        Me.imgIconTrayVolDown.Name = "imgIconTrayVolDown"
        Me.imgIconTrayVolDown.Size = New System.Drawing.Size(32, 32)
        Me.imgIconTrayVolDown.TabIndex = 71
        Me.imgIconTrayVolDown.TabStop = False
        '
        'imgIconTrayMute
        '
        Me.imgIconTrayMute.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.imgIconTrayMute.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.imgIconTrayMute.Location = New System.Drawing.Point(156, 539)
        Me.imgIconTrayMute.Name = "imgIconTrayMute"
        Me.imgIconTrayMute.Size = New System.Drawing.Size(32, 32)
        Me.imgIconTrayMute.TabIndex = 70
        Me.imgIconTrayMute.TabStop = False
        '
        'imgIconTrayVolUp
        '
        Me.imgIconTrayVolUp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.imgIconTrayVolUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.imgIconTrayVolUp.Location = New System.Drawing.Point(156, 500)
        Me.imgIconTrayVolUp.Name = "imgIconTrayVolUp"
        Me.imgIconTrayVolUp.Size = New System.Drawing.Size(32, 29)
        Me.imgIconTrayVolUp.TabIndex = 69
        Me.imgIconTrayVolUp.TabStop = False
        '
        'onoff_ShowIconTrayButtons
        '
        Me.onoff_ShowIconTrayButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.onoff_ShowIconTrayButtons.Border = 3
        Me.onoff_ShowIconTrayButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.onoff_ShowIconTrayButtons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.onoff_ShowIconTrayButtons.Image = Nothing
        Me.onoff_ShowIconTrayButtons.Location = New System.Drawing.Point(2, 497)
        Me.onoff_ShowIconTrayButtons.Margin = New System.Windows.Forms.Padding(2)
        Me.onoff_ShowIconTrayButtons.Name = "onoff_ShowIconTrayButtons"
        Me.onoff_ShowIconTrayButtons.Padding = New System.Windows.Forms.Padding(1)
        Me.onoff_ShowIconTrayButtons.Size = New System.Drawing.Size(146, 36)
        Me.onoff_ShowIconTrayButtons.TabIndex = 68
        Me.onoff_ShowIconTrayButtons.Tag = "ColBg_1;ColFg_1"
        Me.onoff_ShowIconTrayButtons.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.onoff_ShowIconTrayButtons.TextLabel = "IconTray anzeigen"
        Me.onoff_ShowIconTrayButtons.TriStateMode = False
        Me.onoff_ShowIconTrayButtons.TriVal = 0
        Me.onoff_ShowIconTrayButtons.Value = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(611, 507)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 15)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Alles aktualisieren"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_MediaReadAll
        '
        Me.btn_MediaReadAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_MediaReadAll.BackColor = System.Drawing.Color.Gray
        Me.btn_MediaReadAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btn_MediaReadAll.Image = CType(resources.GetObject("btn_MediaReadAll.Image"), System.Drawing.Image)
        Me.btn_MediaReadAll.Location = New System.Drawing.Point(737, 497)
        Me.btn_MediaReadAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_MediaReadAll.Name = "btn_MediaReadAll"
        Me.btn_MediaReadAll.Size = New System.Drawing.Size(36, 35)
        Me.btn_MediaReadAll.TabIndex = 21
        Me.btn_MediaReadAll.Tag = "ColBg_1"
        Me.btn_MediaReadAll.Value = ""
        Me.btn_MediaReadAll.Value2 = ""
        '
        'csMediaSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelSettings)
        Me.Name = "csMediaSettings"
        Me.Size = New System.Drawing.Size(785, 622)
        Me.PanelSettings.ResumeLayout(False)
        Me.PanelSettings.PerformLayout()
        CType(Me.imgIconTrayVolDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIconTrayMute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIconTrayVolUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelSettings As TableLayoutPanel
    Friend WithEvents MusicSource As csMMSelector
    Friend WithEvents VideoSource As csMMSelector
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PhotoSource As csMMSelector
    Friend WithEvents PanelSeperator2 As Panel
    Friend WithEvents Label12 As Label
    Friend WithEvents btn_MediaReadAll As csImageBox
    Friend WithEvents PanelSeperator1 As Panel
    Friend WithEvents onoff_RemoteControl As csOnOff_Button
    Friend WithEvents onoff_ShowIconTrayButtons As csOnOff_Button
    Friend WithEvents imgIconTrayVolUp As PictureBox
    Friend WithEvents imgIconTrayMute As PictureBox
    Friend WithEvents imgIconTrayVolDown As PictureBox
    Friend WithEvents cbo_IconTrayVolUp As ComboBox
    Friend WithEvents cbo_IconTrayMute As ComboBox
    Friend WithEvents cbo_IconTrayVolDown As ComboBox
End Class
