<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWetter
   Inherits BaseForm

   'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

   'Wird vom Windows Form-Designer benötigt.
   Private components As System.ComponentModel.IContainer

   'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
   'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
   'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
   <System.Diagnostics.DebuggerStepThrough()>
   Private Sub InitializeComponent()
      Me.PanelSettings = New System.Windows.Forms.Panel()
      Me.Panel2 = New System.Windows.Forms.Panel()
      Me.cboWetterRefreshInterval = New System.Windows.Forms.ComboBox()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.Label3 = New System.Windows.Forms.Label()
      Me.Label61 = New System.Windows.Forms.Label()
      Me.Panel1 = New System.Windows.Forms.Panel()
      Me.Label52 = New System.Windows.Forms.Label()
      Me.LinkOpenWeatherMap = New System.Windows.Forms.LinkLabel()
      Me.Label28 = New System.Windows.Forms.Label()
      Me.txt_WetterApiKey = New System.Windows.Forms.TextBox()
      Me.Label36 = New System.Windows.Forms.Label()
      Me.btn_SaveAuthKeys = New System.Windows.Forms.Button()
      Me.optWetter1 = New DalmeRex.csRadioButton()
      Me.optWetter0 = New DalmeRex.csRadioButton()
      Me.csWetter = New DalmeRex.csWetter()
      Me.PanelSettings.SuspendLayout()
      Me.Panel2.SuspendLayout()
      Me.Panel1.SuspendLayout()
      Me.SuspendLayout()
      '
      'PanelSettings
      '
      Me.PanelSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.PanelSettings.BackColor = System.Drawing.Color.DarkGray
      Me.PanelSettings.Controls.Add(Me.Panel2)
      Me.PanelSettings.Controls.Add(Me.Label61)
      Me.PanelSettings.Controls.Add(Me.Panel1)
      Me.PanelSettings.Location = New System.Drawing.Point(255, 24)
      Me.PanelSettings.Name = "PanelSettings"
      Me.PanelSettings.Size = New System.Drawing.Size(821, 325)
      Me.PanelSettings.TabIndex = 13
      Me.PanelSettings.Tag = "ColBg_1;ColFg_1"
      '
      'Panel2
      '
      Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Panel2.BackColor = System.Drawing.Color.LightGray
      Me.Panel2.Controls.Add(Me.cboWetterRefreshInterval)
      Me.Panel2.Controls.Add(Me.Label1)
      Me.Panel2.Controls.Add(Me.Label3)
      Me.Panel2.Location = New System.Drawing.Point(16, 161)
      Me.Panel2.Name = "Panel2"
      Me.Panel2.Size = New System.Drawing.Size(789, 50)
      Me.Panel2.TabIndex = 15
      Me.Panel2.Tag = "ColBg_3"
      '
      'cboWetterRefreshInterval
      '
      Me.cboWetterRefreshInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboWetterRefreshInterval.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cboWetterRefreshInterval.FormattingEnabled = True
      Me.cboWetterRefreshInterval.Location = New System.Drawing.Point(123, 12)
      Me.cboWetterRefreshInterval.Name = "cboWetterRefreshInterval"
      Me.cboWetterRefreshInterval.Size = New System.Drawing.Size(179, 23)
      Me.cboWetterRefreshInterval.TabIndex = 9
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.Location = New System.Drawing.Point(322, 15)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(50, 15)
      Me.Label1.TabIndex = 8
      Me.Label1.Text = "Minuten"
      '
      'Label3
      '
      Me.Label3.AutoSize = True
      Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label3.Location = New System.Drawing.Point(12, 16)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(96, 15)
      Me.Label3.TabIndex = 6
      Me.Label3.Text = "Update-Intervall:"
      '
      'Label61
      '
      Me.Label61.AutoSize = True
      Me.Label61.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label61.Location = New System.Drawing.Point(19, 28)
      Me.Label61.Name = "Label61"
      Me.Label61.Size = New System.Drawing.Size(100, 15)
      Me.Label61.TabIndex = 14
      Me.Label61.Text = "Authentifizierung:"
      '
      'Panel1
      '
      Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Panel1.BackColor = System.Drawing.Color.LightGray
      Me.Panel1.Controls.Add(Me.Label52)
      Me.Panel1.Controls.Add(Me.LinkOpenWeatherMap)
      Me.Panel1.Controls.Add(Me.Label28)
      Me.Panel1.Controls.Add(Me.txt_WetterApiKey)
      Me.Panel1.Controls.Add(Me.Label36)
      Me.Panel1.Controls.Add(Me.btn_SaveAuthKeys)
      Me.Panel1.Location = New System.Drawing.Point(16, 44)
      Me.Panel1.Name = "Panel1"
      Me.Panel1.Size = New System.Drawing.Size(789, 97)
      Me.Panel1.TabIndex = 13
      Me.Panel1.Tag = "ColBg_3"
      '
      'Label52
      '
      Me.Label52.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Label52.BackColor = System.Drawing.SystemColors.Info
      Me.Label52.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label52.Location = New System.Drawing.Point(528, 12)
      Me.Label52.Name = "Label52"
      Me.Label52.Size = New System.Drawing.Size(152, 21)
      Me.Label52.TabIndex = 19
      Me.Label52.Tag = "none"
      Me.Label52.Text = "Wettervorhersage"
      Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'LinkOpenWeatherMap
      '
      Me.LinkOpenWeatherMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.LinkOpenWeatherMap.AutoSize = True
      Me.LinkOpenWeatherMap.Location = New System.Drawing.Point(686, 16)
      Me.LinkOpenWeatherMap.Name = "LinkOpenWeatherMap"
      Me.LinkOpenWeatherMap.Size = New System.Drawing.Size(98, 13)
      Me.LinkOpenWeatherMap.TabIndex = 11
      Me.LinkOpenWeatherMap.TabStop = True
      Me.LinkOpenWeatherMap.Text = "Open WeatherMap"
      '
      'Label28
      '
      Me.Label28.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label28.Location = New System.Drawing.Point(121, 45)
      Me.Label28.Name = "Label28"
      Me.Label28.Size = New System.Drawing.Size(559, 40)
      Me.Label28.TabIndex = 8
      Me.Label28.Text = "Damit Sie die Funktionen Wettervorhersage nutzen können, benötigen Sie einen Auth" &
    "entifizierungs Schlüssel. Sie können diese über den Link anfordern."
      '
      'txt_WetterApiKey
      '
      Me.txt_WetterApiKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txt_WetterApiKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txt_WetterApiKey.Location = New System.Drawing.Point(123, 12)
      Me.txt_WetterApiKey.Name = "txt_WetterApiKey"
      Me.txt_WetterApiKey.Size = New System.Drawing.Size(399, 21)
      Me.txt_WetterApiKey.TabIndex = 7
      '
      'Label36
      '
      Me.Label36.AutoSize = True
      Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label36.Location = New System.Drawing.Point(12, 16)
      Me.Label36.Name = "Label36"
      Me.Label36.Size = New System.Drawing.Size(88, 15)
      Me.Label36.TabIndex = 6
      Me.Label36.Text = "Wetter Api-Key:"
      '
      'btn_SaveAuthKeys
      '
      Me.btn_SaveAuthKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btn_SaveAuthKeys.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.btn_SaveAuthKeys.Location = New System.Drawing.Point(688, 47)
      Me.btn_SaveAuthKeys.Name = "btn_SaveAuthKeys"
      Me.btn_SaveAuthKeys.Size = New System.Drawing.Size(93, 30)
      Me.btn_SaveAuthKeys.TabIndex = 5
      Me.btn_SaveAuthKeys.Text = "Speichern"
      Me.btn_SaveAuthKeys.UseVisualStyleBackColor = True
      '
      'optWetter1
      '
      Me.optWetter1.Activate = False
      Me.optWetter1.BackColor = System.Drawing.SystemColors.ControlDark
      Me.optWetter1.BackImage = Nothing
      Me.optWetter1.Image = Nothing
      Me.optWetter1.Location = New System.Drawing.Point(80, 1)
      Me.optWetter1.Name = "optWetter1"
      Me.optWetter1.Opacity = 0.25!
      Me.optWetter1.RadioGroup = 0
      Me.optWetter1.Size = New System.Drawing.Size(55, 50)
      Me.optWetter1.TabIndex = 12
      Me.optWetter1.Value = False
      '
      'optWetter0
      '
      Me.optWetter0.Activate = False
      Me.optWetter0.BackColor = System.Drawing.SystemColors.ControlDark
      Me.optWetter0.BackImage = Nothing
      Me.optWetter0.Image = Nothing
      Me.optWetter0.Location = New System.Drawing.Point(8, 1)
      Me.optWetter0.Name = "optWetter0"
      Me.optWetter0.Opacity = 0.25!
      Me.optWetter0.RadioGroup = 0
      Me.optWetter0.Size = New System.Drawing.Size(55, 50)
      Me.optWetter0.TabIndex = 11
      Me.optWetter0.Value = True
      '
      'csWetter
      '
      Me.csWetter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.csWetter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.csWetter.Geo_Lat = 0.0R
      Me.csWetter.Geo_Lon = 0.0R
      Me.csWetter.Location = New System.Drawing.Point(8, 52)
      Me.csWetter.Margin = New System.Windows.Forms.Padding(5)
      Me.csWetter.MinimumSize = New System.Drawing.Size(900, 250)
      Me.csWetter.Name = "csWetter"
      Me.csWetter.Size = New System.Drawing.Size(1264, 590)
      Me.csWetter.TabIndex = 10
      Me.csWetter.Tag = "ColBg_1;ColFg_1"
      '
      'frmWetter
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.Gray
      Me.ClientSize = New System.Drawing.Size(1280, 647)
      Me.Controls.Add(Me.PanelSettings)
      Me.Controls.Add(Me.optWetter1)
      Me.Controls.Add(Me.optWetter0)
      Me.Controls.Add(Me.csWetter)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.MinimumSize = New System.Drawing.Size(1000, 400)
      Me.Name = "frmWetter"
      Me.Opacity = 0R
      Me.ShowIcon = False
      Me.ShowInTaskbar = False
      Me.Tag = "ColBg_0"
      Me.Text = "Wetter"
      Me.PanelSettings.ResumeLayout(False)
      Me.PanelSettings.PerformLayout()
      Me.Panel2.ResumeLayout(False)
      Me.Panel2.PerformLayout()
      Me.Panel1.ResumeLayout(False)
      Me.Panel1.PerformLayout()
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents csWetter As DalmeRex.csWetter
   Friend WithEvents optWetter1 As csRadioButton
   Friend WithEvents optWetter0 As csRadioButton
   Friend WithEvents PanelSettings As System.Windows.Forms.Panel
   Friend WithEvents Label61 As System.Windows.Forms.Label
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents Label52 As System.Windows.Forms.Label
   Friend WithEvents LinkOpenWeatherMap As System.Windows.Forms.LinkLabel
   Friend WithEvents Label28 As System.Windows.Forms.Label
   Friend WithEvents txt_WetterApiKey As System.Windows.Forms.TextBox
   Friend WithEvents Label36 As System.Windows.Forms.Label
   Friend WithEvents btn_SaveAuthKeys As System.Windows.Forms.Button
   Friend WithEvents Panel2 As System.Windows.Forms.Panel
   Friend WithEvents cboWetterRefreshInterval As System.Windows.Forms.ComboBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
