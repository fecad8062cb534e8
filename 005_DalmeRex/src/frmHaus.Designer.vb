<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHaus
    Inherits BaseForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PanelHausImage = New System.Windows.Forms.Panel()
        Me.Img_Haus = New System.Windows.Forms.PictureBox()
        Me.rb_HausSettingsSettings = New csRadioButton()
        Me.rb_HausSettingsWindow = New csRadioButton()
        Me.rb_HausSettingsLight = New csRadioButton()
        Me.rb_HausSettingsWindIce = New csRadioButton()
        Me.rb_HausSettingsDusk = New csRadioButton()
        Me.rb_HausSettingsSun = New csRadioButton()
        Me.rb_HausSettingsTimer = New csRadioButton()
        Me.rb_HausSettingsHand = New csRadioButton()
        Me.csHausInfo = New csHausInfo()
        Me.csHausMaster = New csHausMaster()
        Me.rb_HausEtageEG = New csRadioButton()
        Me.rb_HausEtageOG = New csRadioButton()
        Me.rb_HausEtageUG = New csRadioButton()
        Me.csHausWindEis = New csHausWindEis()
        Me.csHausLicht = New csHausLicht()
        Me.csHausZeit = New csHausZeit()
        Me.csHausEditor = New csGrafikEditor()
        Me.rb_HausSettingsSimulator = New csRadioButton()
        Me.PanelHausImage.SuspendLayout()
        CType(Me.Img_Haus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelHausImage
        '
        Me.PanelHausImage.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.PanelHausImage.BackColor = System.Drawing.Color.DarkGray
        Me.PanelHausImage.Controls.Add(Me.Img_Haus)
        Me.PanelHausImage.Location = New System.Drawing.Point(8, 52)
        Me.PanelHausImage.Name = "PanelHausImage"
        Me.PanelHausImage.Size = New System.Drawing.Size(815, 590)
        Me.PanelHausImage.TabIndex = 0
        Me.PanelHausImage.Tag = "ColBg_1"
        '
        'Img_Haus
        '
        Me.Img_Haus.BackColor = System.Drawing.Color.DimGray
        Me.Img_Haus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Img_Haus.Location = New System.Drawing.Point(0, 0)
        Me.Img_Haus.Margin = New System.Windows.Forms.Padding(0)
        Me.Img_Haus.Name = "Img_Haus"
        Me.Img_Haus.Size = New System.Drawing.Size(815, 590)
        Me.Img_Haus.TabIndex = 0
        Me.Img_Haus.TabStop = False
        Me.Img_Haus.Tag = "ColBg_1"
        '
        'rb_HausSettingsSettings
        '
        Me.rb_HausSettingsSettings.Activate = False
        Me.rb_HausSettingsSettings.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsSettings.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsSettings.BackImage = Nothing
        Me.rb_HausSettingsSettings.Image = Nothing
        Me.rb_HausSettingsSettings.Location = New System.Drawing.Point(1317, 0)
        Me.rb_HausSettingsSettings.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsSettings.Name = "rb_HausSettingsSettings"
        Me.rb_HausSettingsSettings.Opacity = 0.25!
        Me.rb_HausSettingsSettings.RadioGroup = 1
        Me.rb_HausSettingsSettings.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsSettings.TabIndex = 35
        Me.rb_HausSettingsSettings.Value = False
        '
        'rb_HausSettingsWindow
        '
        Me.rb_HausSettingsWindow.Activate = False
        Me.rb_HausSettingsWindow.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsWindow.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsWindow.BackImage = Nothing
        Me.rb_HausSettingsWindow.Image = Nothing
        Me.rb_HausSettingsWindow.Location = New System.Drawing.Point(1195, 0)
        Me.rb_HausSettingsWindow.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsWindow.Name = "rb_HausSettingsWindow"
        Me.rb_HausSettingsWindow.Opacity = 0.25!
        Me.rb_HausSettingsWindow.RadioGroup = 1
        Me.rb_HausSettingsWindow.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsWindow.TabIndex = 34
        Me.rb_HausSettingsWindow.Value = False
        '
        'rb_HausSettingsLight
        '
        Me.rb_HausSettingsLight.Activate = False
        Me.rb_HausSettingsLight.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsLight.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsLight.BackImage = Nothing
        Me.rb_HausSettingsLight.Image = Nothing
        Me.rb_HausSettingsLight.Location = New System.Drawing.Point(1134, 0)
        Me.rb_HausSettingsLight.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsLight.Name = "rb_HausSettingsLight"
        Me.rb_HausSettingsLight.Opacity = 0.25!
        Me.rb_HausSettingsLight.RadioGroup = 1
        Me.rb_HausSettingsLight.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsLight.TabIndex = 33
        Me.rb_HausSettingsLight.Value = False
        '
        'rb_HausSettingsWindIce
        '
        Me.rb_HausSettingsWindIce.Activate = False
        Me.rb_HausSettingsWindIce.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsWindIce.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsWindIce.BackImage = Nothing
        Me.rb_HausSettingsWindIce.Image = Nothing
        Me.rb_HausSettingsWindIce.Location = New System.Drawing.Point(1073, 0)
        Me.rb_HausSettingsWindIce.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsWindIce.Name = "rb_HausSettingsWindIce"
        Me.rb_HausSettingsWindIce.Opacity = 0.25!
        Me.rb_HausSettingsWindIce.RadioGroup = 1
        Me.rb_HausSettingsWindIce.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsWindIce.TabIndex = 32
        Me.rb_HausSettingsWindIce.Value = False
        '
        'rb_HausSettingsDusk
        '
        Me.rb_HausSettingsDusk.Activate = False
        Me.rb_HausSettingsDusk.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsDusk.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsDusk.BackImage = Nothing
        Me.rb_HausSettingsDusk.Image = Nothing
        Me.rb_HausSettingsDusk.Location = New System.Drawing.Point(1012, 0)
        Me.rb_HausSettingsDusk.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsDusk.Name = "rb_HausSettingsDusk"
        Me.rb_HausSettingsDusk.Opacity = 0.25!
        Me.rb_HausSettingsDusk.RadioGroup = 1
        Me.rb_HausSettingsDusk.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsDusk.TabIndex = 31
        Me.rb_HausSettingsDusk.Value = False
        '
        'rb_HausSettingsSun
        '
        Me.rb_HausSettingsSun.Activate = False
        Me.rb_HausSettingsSun.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsSun.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsSun.BackImage = Nothing
        Me.rb_HausSettingsSun.Image = Nothing
        Me.rb_HausSettingsSun.Location = New System.Drawing.Point(951, 0)
        Me.rb_HausSettingsSun.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsSun.Name = "rb_HausSettingsSun"
        Me.rb_HausSettingsSun.Opacity = 0.25!
        Me.rb_HausSettingsSun.RadioGroup = 1
        Me.rb_HausSettingsSun.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsSun.TabIndex = 30
        Me.rb_HausSettingsSun.Value = False
        '
        'rb_HausSettingsTimer
        '
        Me.rb_HausSettingsTimer.Activate = False
        Me.rb_HausSettingsTimer.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsTimer.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsTimer.BackImage = Nothing
        Me.rb_HausSettingsTimer.Image = Nothing
        Me.rb_HausSettingsTimer.Location = New System.Drawing.Point(890, 0)
        Me.rb_HausSettingsTimer.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsTimer.Name = "rb_HausSettingsTimer"
        Me.rb_HausSettingsTimer.Opacity = 0.25!
        Me.rb_HausSettingsTimer.RadioGroup = 1
        Me.rb_HausSettingsTimer.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsTimer.TabIndex = 29
        Me.rb_HausSettingsTimer.Value = False
        '
        'rb_HausSettingsHand
        '
        Me.rb_HausSettingsHand.Activate = False
        Me.rb_HausSettingsHand.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsHand.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsHand.BackImage = Nothing
        Me.rb_HausSettingsHand.Image = Nothing
        Me.rb_HausSettingsHand.Location = New System.Drawing.Point(829, 0)
        Me.rb_HausSettingsHand.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsHand.Name = "rb_HausSettingsHand"
        Me.rb_HausSettingsHand.Opacity = 0.25!
        Me.rb_HausSettingsHand.RadioGroup = 1
        Me.rb_HausSettingsHand.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsHand.TabIndex = 28
        Me.rb_HausSettingsHand.Value = True
        '
        'csHausInfo
        '
        Me.csHausInfo.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.csHausInfo.Location = New System.Drawing.Point(829, 511)
        Me.csHausInfo.Name = "csHausInfo"
        Me.csHausInfo.Size = New System.Drawing.Size(543, 130)
        Me.csHausInfo.TabIndex = 27
        '
        'csHausMaster
        '
        Me.csHausMaster.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.csHausMaster.Location = New System.Drawing.Point(829, 52)
        Me.csHausMaster.Name = "csHausMaster"
        Me.csHausMaster.Size = New System.Drawing.Size(543, 454)
        Me.csHausMaster.TabIndex = 26
        '
        'rb_HausEtageEG
        '
        Me.rb_HausEtageEG.Activate = False
        Me.rb_HausEtageEG.BackColor = System.Drawing.Color.Silver
        Me.rb_HausEtageEG.BackImage = Nothing
        Me.rb_HausEtageEG.Image = Nothing
        Me.rb_HausEtageEG.Location = New System.Drawing.Point(88, 5)
        Me.rb_HausEtageEG.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.rb_HausEtageEG.Name = "rb_HausEtageEG"
        Me.rb_HausEtageEG.Opacity = 0.25!
        Me.rb_HausEtageEG.RadioGroup = 0
        Me.rb_HausEtageEG.Size = New System.Drawing.Size(65, 42)
        Me.rb_HausEtageEG.TabIndex = 13
        Me.rb_HausEtageEG.Value = False
        '
        'rb_HausEtageOG
        '
        Me.rb_HausEtageOG.Activate = False
        Me.rb_HausEtageOG.BackColor = System.Drawing.Color.Silver
        Me.rb_HausEtageOG.BackImage = Nothing
        Me.rb_HausEtageOG.Image = Nothing
        Me.rb_HausEtageOG.Location = New System.Drawing.Point(8, 5)
        Me.rb_HausEtageOG.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.rb_HausEtageOG.Name = "rb_HausEtageOG"
        Me.rb_HausEtageOG.Opacity = 0.25!
        Me.rb_HausEtageOG.RadioGroup = 0
        Me.rb_HausEtageOG.Size = New System.Drawing.Size(65, 42)
        Me.rb_HausEtageOG.TabIndex = 4
        Me.rb_HausEtageOG.Value = True
        '
        'rb_HausEtageUG
        '
        Me.rb_HausEtageUG.Activate = False
        Me.rb_HausEtageUG.BackColor = System.Drawing.Color.Silver
        Me.rb_HausEtageUG.BackImage = Nothing
        Me.rb_HausEtageUG.Image = Nothing
        Me.rb_HausEtageUG.Location = New System.Drawing.Point(168, 5)
        Me.rb_HausEtageUG.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.rb_HausEtageUG.Name = "rb_HausEtageUG"
        Me.rb_HausEtageUG.Opacity = 0.25!
        Me.rb_HausEtageUG.RadioGroup = 0
        Me.rb_HausEtageUG.Size = New System.Drawing.Size(65, 42)
        Me.rb_HausEtageUG.TabIndex = 14
        Me.rb_HausEtageUG.Value = False
        '
        'csHausWindEis
        '
        Me.csHausWindEis.Location = New System.Drawing.Point(0, 0)
        Me.csHausWindEis.Name = "csHausWindEis"
        Me.csHausWindEis.Size = New System.Drawing.Size(505, 454)
        Me.csHausWindEis.TabIndex = 0
        '
        'csHausLicht
        '
        Me.csHausLicht.Location = New System.Drawing.Point(0, 0)
        Me.csHausLicht.Name = "csHausLicht"
        Me.csHausLicht.Size = New System.Drawing.Size(505, 454)
        Me.csHausLicht.TabIndex = 0
        '
        'csHausZeit
        '
        Me.csHausZeit.BackColor = System.Drawing.Color.DarkGray
        Me.csHausZeit.Location = New System.Drawing.Point(0, 0)
        Me.csHausZeit.Margin = New System.Windows.Forms.Padding(0)
        Me.csHausZeit.Name = "csHausZeit"
        Me.csHausZeit.Size = New System.Drawing.Size(505, 454)
        Me.csHausZeit.TabIndex = 0
        Me.csHausZeit.Tag = "ColBg_1"
        '
        'csHausEditor
        '
        Me.csHausEditor.EditMode = False
        Me.csHausEditor.Etage = 0
        Me.csHausEditor.Location = New System.Drawing.Point(0, 0)
        Me.csHausEditor.MinimumSize = New System.Drawing.Size(520, 560)
        Me.csHausEditor.Name = "csHausEditor"
        Me.csHausEditor.ShowControllerError = True
        Me.csHausEditor.showInfoBox = True
        Me.csHausEditor.ShowSonnenEinfallsWinkel = True
        Me.csHausEditor.SingleProgrammMode = False
        Me.csHausEditor.Size = New System.Drawing.Size(671, 585)
        Me.csHausEditor.TabIndex = 0
        Me.csHausEditor.Tag = "ColBg_0"
        '
        'rb_HausSettingsSimulator
        '
        Me.rb_HausSettingsSimulator.Activate = False
        Me.rb_HausSettingsSimulator.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.rb_HausSettingsSimulator.BackColor = System.Drawing.Color.Silver
        Me.rb_HausSettingsSimulator.BackImage = Nothing
        Me.rb_HausSettingsSimulator.Image = Nothing
        Me.rb_HausSettingsSimulator.Location = New System.Drawing.Point(1256, 0)
        Me.rb_HausSettingsSimulator.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rb_HausSettingsSimulator.Name = "rb_HausSettingsSimulator"
        Me.rb_HausSettingsSimulator.Opacity = 0.25!
        Me.rb_HausSettingsSimulator.RadioGroup = 1
        Me.rb_HausSettingsSimulator.Size = New System.Drawing.Size(55, 50)
        Me.rb_HausSettingsSimulator.TabIndex = 36
        Me.rb_HausSettingsSimulator.Value = False
        '
        'frmHaus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1378, 647)
        Me.Controls.Add(Me.rb_HausSettingsSimulator)
        Me.Controls.Add(Me.rb_HausSettingsSettings)
        Me.Controls.Add(Me.rb_HausSettingsWindow)
        Me.Controls.Add(Me.rb_HausSettingsLight)
        Me.Controls.Add(Me.rb_HausSettingsWindIce)
        Me.Controls.Add(Me.rb_HausSettingsDusk)
        Me.Controls.Add(Me.rb_HausSettingsSun)
        Me.Controls.Add(Me.rb_HausSettingsTimer)
        Me.Controls.Add(Me.rb_HausSettingsHand)
        Me.Controls.Add(Me.csHausInfo)
        Me.Controls.Add(Me.csHausMaster)
        Me.Controls.Add(Me.rb_HausEtageEG)
        Me.Controls.Add(Me.rb_HausEtageOG)
        Me.Controls.Add(Me.rb_HausEtageUG)
        Me.Controls.Add(Me.PanelHausImage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmHaus"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Haus"
        Me.PanelHausImage.ResumeLayout(False)
        CType(Me.Img_Haus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelHausImage As Panel
    Friend WithEvents Img_Haus As PictureBox
    Friend WithEvents rb_HausEtageOG As csRadioButton
    Friend WithEvents rb_HausEtageEG As csRadioButton
    Friend WithEvents rb_HausEtageUG As csRadioButton
    Friend WithEvents csHausMaster As csHausMaster
    Friend WithEvents csHausInfo As csHausInfo
    Friend WithEvents rb_HausSettingsTimer As csRadioButton
    Friend WithEvents rb_HausSettingsSun As csRadioButton
    Friend WithEvents rb_HausSettingsDusk As csRadioButton
    Friend WithEvents rb_HausSettingsWindIce As csRadioButton
    Friend WithEvents rb_HausSettingsLight As csRadioButton
    Friend WithEvents rb_HausSettingsWindow As csRadioButton
    Friend WithEvents rb_HausSettingsSettings As csRadioButton
    Friend WithEvents rb_HausSettingsHand As csRadioButton
    Friend WithEvents rb_HausSettingsSimulator As csRadioButton
    Friend WithEvents csHausZeit As csHausZeit
    Friend WithEvents csHausWindEis As csHausWindEis
    Friend WithEvents csHausLicht As csHausLicht
    Friend WithEvents csHausEditor As csGrafikEditor
End Class
