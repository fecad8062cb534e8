<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausLicht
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.Panel()
        Me.AutoLichtPanel1 = New System.Windows.Forms.Panel()
        Me.csUpDown_LichtAutoCopyLux = New DalmeRex.csSlider()
        Me.csOnOff_LichtAutoCopyLux = New DalmeRex.csOnOff_Button()
        Me.Lab_SensorList = New System.Windows.Forms.Label()
        Me.Lab_AktorList = New System.Windows.Forms.Label()
        Me.cbo_FxSensorList = New System.Windows.Forms.ComboBox()
        Me.cbo_FxAktorList = New System.Windows.Forms.ComboBox()
        Me.csOnOff_LichtAutoCopyInvers = New DalmeRex.csOnOff_Button()
        Me.csOnOff_LichtAutoCopyAus = New DalmeRex.csOnOff_Button()
        Me.Lab_HilfeLichtCopy = New System.Windows.Forms.Label()
        Me.csOnOff_LichtAutoCopyEin = New DalmeRex.csOnOff_Button()
        Me.csOnOff_LichtAutoCopy = New DalmeRex.csOnOff_Button()
        Me.AutoLichtPanel0 = New System.Windows.Forms.Panel()
        Me.Lab_HilfeZeitLux2 = New System.Windows.Forms.Label()
        Me.Lab_HilfeZeitLux = New System.Windows.Forms.Label()
        Me.rb_LichtLuxOr = New System.Windows.Forms.RadioButton()
        Me.rb_LichtLuxAnd = New System.Windows.Forms.RadioButton()
        Me.csOnOff_LichtAutoLux = New DalmeRex.csOnOff_Button()
        Me.csUpDown_LichtAutoLux = New DalmeRex.csSlider()
        Me.csUpDown_LichtAutoZeit = New DalmeRex.csSlider()
        Me.csOnOff_LichtAutoZeit = New DalmeRex.csOnOff_Button()
        Me.rb_AutoLichtProg1 = New System.Windows.Forms.RadioButton()
        Me.rb_AutoLichtProg0 = New System.Windows.Forms.RadioButton()
        Me.csOnOff_LichtAutoMaster = New DalmeRex.csOnOff_Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.AutoLichtPanel1.SuspendLayout()
        Me.AutoLichtPanel0.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.Controls.Add(Me.AutoLichtPanel1)
        Me.TableLayoutPanel1.Controls.Add(Me.AutoLichtPanel0)
        Me.TableLayoutPanel1.Controls.Add(Me.rb_AutoLichtProg1)
        Me.TableLayoutPanel1.Controls.Add(Me.rb_AutoLichtProg0)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_LichtAutoMaster)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 10
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'AutoLichtPanel1
        '
        Me.AutoLichtPanel1.BackColor = System.Drawing.Color.Silver
        Me.AutoLichtPanel1.Controls.Add(Me.csUpDown_LichtAutoCopyLux)
        Me.AutoLichtPanel1.Controls.Add(Me.csOnOff_LichtAutoCopyLux)
        Me.AutoLichtPanel1.Controls.Add(Me.Lab_SensorList)
        Me.AutoLichtPanel1.Controls.Add(Me.Lab_AktorList)
        Me.AutoLichtPanel1.Controls.Add(Me.cbo_FxSensorList)
        Me.AutoLichtPanel1.Controls.Add(Me.cbo_FxAktorList)
        Me.AutoLichtPanel1.Controls.Add(Me.csOnOff_LichtAutoCopyInvers)
        Me.AutoLichtPanel1.Controls.Add(Me.csOnOff_LichtAutoCopyAus)
        Me.AutoLichtPanel1.Controls.Add(Me.Lab_HilfeLichtCopy)
        Me.AutoLichtPanel1.Controls.Add(Me.csOnOff_LichtAutoCopyEin)
        Me.AutoLichtPanel1.Controls.Add(Me.csOnOff_LichtAutoCopy)
        Me.AutoLichtPanel1.Location = New System.Drawing.Point(164, 59)
        Me.AutoLichtPanel1.Name = "AutoLichtPanel1"
        Me.AutoLichtPanel1.Size = New System.Drawing.Size(470, 328)
        Me.AutoLichtPanel1.TabIndex = 35
        Me.AutoLichtPanel1.Tag = "ColBg_2"
        Me.AutoLichtPanel1.Visible = False
        '
        'csUpDown_LichtAutoCopyLux
        '
        Me.csUpDown_LichtAutoCopyLux.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_LichtAutoCopyLux.Dif = 1.0!
        Me.csUpDown_LichtAutoCopyLux.Extention = "Lux"
        Me.csUpDown_LichtAutoCopyLux.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LichtAutoCopyLux.Image = Nothing
        Me.csUpDown_LichtAutoCopyLux.Location = New System.Drawing.Point(241, 233)
        Me.csUpDown_LichtAutoCopyLux.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.csUpDown_LichtAutoCopyLux.Maximum = 995
        Me.csUpDown_LichtAutoCopyLux.Minimum = 10
        Me.csUpDown_LichtAutoCopyLux.Name = "csUpDown_LichtAutoCopyLux"
        Me.csUpDown_LichtAutoCopyLux.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LichtAutoCopyLux.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_LichtAutoCopyLux.ShowImage = True
        Me.csUpDown_LichtAutoCopyLux.ShowTrackLine = False
        Me.csUpDown_LichtAutoCopyLux.ShowValue = True
        Me.csUpDown_LichtAutoCopyLux.Size = New System.Drawing.Size(218, 40)
        Me.csUpDown_LichtAutoCopyLux.TabIndex = 46
        Me.csUpDown_LichtAutoCopyLux.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_LichtAutoCopyLux.ThumbSize = 80
        Me.csUpDown_LichtAutoCopyLux.Value = 50.0!
        Me.csUpDown_LichtAutoCopyLux.ValueFormat = ""
        '
        'csOnOff_LichtAutoCopyLux
        '
        Me.csOnOff_LichtAutoCopyLux.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_LichtAutoCopyLux.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoCopyLux.Border = 3
        Me.csOnOff_LichtAutoCopyLux.Image = Nothing
        Me.csOnOff_LichtAutoCopyLux.Location = New System.Drawing.Point(241, 192)
        Me.csOnOff_LichtAutoCopyLux.Name = "csOnOff_LichtAutoCopyLux"
        Me.csOnOff_LichtAutoCopyLux.Size = New System.Drawing.Size(148, 37)
        Me.csOnOff_LichtAutoCopyLux.TabIndex = 45
        Me.csOnOff_LichtAutoCopyLux.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoCopyLux.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoCopyLux.TextLabel = "bei Dunkelheit"
        Me.csOnOff_LichtAutoCopyLux.TriStateMode = False
        Me.csOnOff_LichtAutoCopyLux.TriVal = 0
        Me.csOnOff_LichtAutoCopyLux.Value = False
        '
        'Lab_SensorList
        '
        Me.Lab_SensorList.AutoSize = True
        Me.Lab_SensorList.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_SensorList.Location = New System.Drawing.Point(16, 101)
        Me.Lab_SensorList.Name = "Lab_SensorList"
        Me.Lab_SensorList.Size = New System.Drawing.Size(64, 15)
        Me.Lab_SensorList.TabIndex = 44
        Me.Lab_SensorList.Text = "Sensoren:"
        '
        'Lab_AktorList
        '
        Me.Lab_AktorList.AutoSize = True
        Me.Lab_AktorList.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_AktorList.Location = New System.Drawing.Point(18, 55)
        Me.Lab_AktorList.Name = "Lab_AktorList"
        Me.Lab_AktorList.Size = New System.Drawing.Size(51, 15)
        Me.Lab_AktorList.TabIndex = 43
        Me.Lab_AktorList.Text = "Aktoren:"
        '
        'cbo_FxSensorList
        '
        Me.cbo_FxSensorList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_FxSensorList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_FxSensorList.FormattingEnabled = True
        Me.cbo_FxSensorList.Location = New System.Drawing.Point(16, 118)
        Me.cbo_FxSensorList.Name = "cbo_FxSensorList"
        Me.cbo_FxSensorList.Size = New System.Drawing.Size(332, 24)
        Me.cbo_FxSensorList.Sorted = True
        Me.cbo_FxSensorList.TabIndex = 42
        '
        'cbo_FxAktorList
        '
        Me.cbo_FxAktorList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_FxAktorList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_FxAktorList.FormattingEnabled = True
        Me.cbo_FxAktorList.Location = New System.Drawing.Point(16, 72)
        Me.cbo_FxAktorList.Name = "cbo_FxAktorList"
        Me.cbo_FxAktorList.Size = New System.Drawing.Size(332, 24)
        Me.cbo_FxAktorList.Sorted = True
        Me.cbo_FxAktorList.TabIndex = 41
        '
        'csOnOff_LichtAutoCopyInvers
        '
        Me.csOnOff_LichtAutoCopyInvers.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoCopyInvers.Border = 3
        Me.csOnOff_LichtAutoCopyInvers.Image = Nothing
        Me.csOnOff_LichtAutoCopyInvers.Location = New System.Drawing.Point(16, 234)
        Me.csOnOff_LichtAutoCopyInvers.Name = "csOnOff_LichtAutoCopyInvers"
        Me.csOnOff_LichtAutoCopyInvers.Size = New System.Drawing.Size(169, 37)
        Me.csOnOff_LichtAutoCopyInvers.TabIndex = 40
        Me.csOnOff_LichtAutoCopyInvers.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoCopyInvers.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoCopyInvers.TextLabel = "Aktion Invertieren"
        Me.csOnOff_LichtAutoCopyInvers.TriStateMode = False
        Me.csOnOff_LichtAutoCopyInvers.TriVal = 0
        Me.csOnOff_LichtAutoCopyInvers.Value = False
        '
        'csOnOff_LichtAutoCopyAus
        '
        Me.csOnOff_LichtAutoCopyAus.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoCopyAus.Border = 3
        Me.csOnOff_LichtAutoCopyAus.Image = Nothing
        Me.csOnOff_LichtAutoCopyAus.Location = New System.Drawing.Point(16, 192)
        Me.csOnOff_LichtAutoCopyAus.Name = "csOnOff_LichtAutoCopyAus"
        Me.csOnOff_LichtAutoCopyAus.Size = New System.Drawing.Size(169, 37)
        Me.csOnOff_LichtAutoCopyAus.TabIndex = 39
        Me.csOnOff_LichtAutoCopyAus.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoCopyAus.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoCopyAus.TextLabel = """Aus"" kopieren"
        Me.csOnOff_LichtAutoCopyAus.TriStateMode = False
        Me.csOnOff_LichtAutoCopyAus.TriVal = 0
        Me.csOnOff_LichtAutoCopyAus.Value = False
        '
        'Lab_HilfeLichtCopy
        '
        Me.Lab_HilfeLichtCopy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_HilfeLichtCopy.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HilfeLichtCopy.Location = New System.Drawing.Point(252, 21)
        Me.Lab_HilfeLichtCopy.Name = "Lab_HilfeLichtCopy"
        Me.Lab_HilfeLichtCopy.Size = New System.Drawing.Size(205, 50)
        Me.Lab_HilfeLichtCopy.TabIndex = 37
        Me.Lab_HilfeLichtCopy.Text = "Hilfe"
        '
        'csOnOff_LichtAutoCopyEin
        '
        Me.csOnOff_LichtAutoCopyEin.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoCopyEin.Border = 3
        Me.csOnOff_LichtAutoCopyEin.Image = Nothing
        Me.csOnOff_LichtAutoCopyEin.Location = New System.Drawing.Point(16, 150)
        Me.csOnOff_LichtAutoCopyEin.Name = "csOnOff_LichtAutoCopyEin"
        Me.csOnOff_LichtAutoCopyEin.Size = New System.Drawing.Size(169, 37)
        Me.csOnOff_LichtAutoCopyEin.TabIndex = 34
        Me.csOnOff_LichtAutoCopyEin.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoCopyEin.TextFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoCopyEin.TextLabel = """Ein"" kopieren"
        Me.csOnOff_LichtAutoCopyEin.TriStateMode = False
        Me.csOnOff_LichtAutoCopyEin.TriVal = 0
        Me.csOnOff_LichtAutoCopyEin.Value = False
        '
        'csOnOff_LichtAutoCopy
        '
        Me.csOnOff_LichtAutoCopy.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoCopy.Border = 3
        Me.csOnOff_LichtAutoCopy.Image = Nothing
        Me.csOnOff_LichtAutoCopy.Location = New System.Drawing.Point(16, 12)
        Me.csOnOff_LichtAutoCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.csOnOff_LichtAutoCopy.Name = "csOnOff_LichtAutoCopy"
        Me.csOnOff_LichtAutoCopy.Size = New System.Drawing.Size(232, 40)
        Me.csOnOff_LichtAutoCopy.TabIndex = 31
        Me.csOnOff_LichtAutoCopy.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoCopy.TextFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoCopy.TextLabel = "Schalt-Aktionen kopieren"
        Me.csOnOff_LichtAutoCopy.TriStateMode = False
        Me.csOnOff_LichtAutoCopy.TriVal = 0
        Me.csOnOff_LichtAutoCopy.Value = False
        '
        'AutoLichtPanel0
        '
        Me.AutoLichtPanel0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AutoLichtPanel0.BackColor = System.Drawing.Color.Silver
        Me.AutoLichtPanel0.Controls.Add(Me.Lab_HilfeZeitLux2)
        Me.AutoLichtPanel0.Controls.Add(Me.Lab_HilfeZeitLux)
        Me.AutoLichtPanel0.Controls.Add(Me.rb_LichtLuxOr)
        Me.AutoLichtPanel0.Controls.Add(Me.rb_LichtLuxAnd)
        Me.AutoLichtPanel0.Controls.Add(Me.csOnOff_LichtAutoLux)
        Me.AutoLichtPanel0.Controls.Add(Me.csUpDown_LichtAutoLux)
        Me.AutoLichtPanel0.Controls.Add(Me.csUpDown_LichtAutoZeit)
        Me.AutoLichtPanel0.Controls.Add(Me.csOnOff_LichtAutoZeit)
        Me.AutoLichtPanel0.Location = New System.Drawing.Point(14, 115)
        Me.AutoLichtPanel0.Margin = New System.Windows.Forms.Padding(14)
        Me.AutoLichtPanel0.Name = "AutoLichtPanel0"
        Me.AutoLichtPanel0.Size = New System.Drawing.Size(477, 325)
        Me.AutoLichtPanel0.TabIndex = 31
        Me.AutoLichtPanel0.Tag = "ColBg_2"
        '
        'Lab_HilfeZeitLux2
        '
        Me.Lab_HilfeZeitLux2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_HilfeZeitLux2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HilfeZeitLux2.Location = New System.Drawing.Point(281, 179)
        Me.Lab_HilfeZeitLux2.Name = "Lab_HilfeZeitLux2"
        Me.Lab_HilfeZeitLux2.Size = New System.Drawing.Size(173, 99)
        Me.Lab_HilfeZeitLux2.TabIndex = 38
        Me.Lab_HilfeZeitLux2.Text = "Hilfe"
        '
        'Lab_HilfeZeitLux
        '
        Me.Lab_HilfeZeitLux.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_HilfeZeitLux.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HilfeZeitLux.Location = New System.Drawing.Point(281, 21)
        Me.Lab_HilfeZeitLux.Name = "Lab_HilfeZeitLux"
        Me.Lab_HilfeZeitLux.Size = New System.Drawing.Size(178, 102)
        Me.Lab_HilfeZeitLux.TabIndex = 37
        Me.Lab_HilfeZeitLux.Text = "Hilfe"
        '
        'rb_LichtLuxOr
        '
        Me.rb_LichtLuxOr.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_LichtLuxOr.AutoSize = True
        Me.rb_LichtLuxOr.Checked = True
        Me.rb_LichtLuxOr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_LichtLuxOr.Location = New System.Drawing.Point(86, 131)
        Me.rb_LichtLuxOr.Name = "rb_LichtLuxOr"
        Me.rb_LichtLuxOr.Padding = New System.Windows.Forms.Padding(2)
        Me.rb_LichtLuxOr.Size = New System.Drawing.Size(52, 30)
        Me.rb_LichtLuxOr.TabIndex = 36
        Me.rb_LichtLuxOr.TabStop = True
        Me.rb_LichtLuxOr.Text = "Oder"
        Me.rb_LichtLuxOr.UseVisualStyleBackColor = True
        '
        'rb_LichtLuxAnd
        '
        Me.rb_LichtLuxAnd.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_LichtLuxAnd.AutoSize = True
        Me.rb_LichtLuxAnd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_LichtLuxAnd.Location = New System.Drawing.Point(27, 131)
        Me.rb_LichtLuxAnd.Name = "rb_LichtLuxAnd"
        Me.rb_LichtLuxAnd.Padding = New System.Windows.Forms.Padding(2)
        Me.rb_LichtLuxAnd.Size = New System.Drawing.Size(46, 30)
        Me.rb_LichtLuxAnd.TabIndex = 35
        Me.rb_LichtLuxAnd.Text = "Und"
        Me.rb_LichtLuxAnd.UseVisualStyleBackColor = True
        '
        'csOnOff_LichtAutoLux
        '
        Me.csOnOff_LichtAutoLux.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoLux.Border = 3
        Me.csOnOff_LichtAutoLux.Image = Nothing
        Me.csOnOff_LichtAutoLux.Location = New System.Drawing.Point(16, 164)
        Me.csOnOff_LichtAutoLux.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.csOnOff_LichtAutoLux.Name = "csOnOff_LichtAutoLux"
        Me.csOnOff_LichtAutoLux.Size = New System.Drawing.Size(262, 40)
        Me.csOnOff_LichtAutoLux.TabIndex = 34
        Me.csOnOff_LichtAutoLux.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoLux.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoLux.TextLabel = "Ausschalten nach Helligkeit"
        Me.csOnOff_LichtAutoLux.TriStateMode = False
        Me.csOnOff_LichtAutoLux.TriVal = 0
        Me.csOnOff_LichtAutoLux.Value = False
        '
        'csUpDown_LichtAutoLux
        '
        Me.csUpDown_LichtAutoLux.Dif = 1.0!
        Me.csUpDown_LichtAutoLux.Extention = "Lux"
        Me.csUpDown_LichtAutoLux.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LichtAutoLux.Image = Nothing
        Me.csUpDown_LichtAutoLux.Location = New System.Drawing.Point(16, 221)
        Me.csUpDown_LichtAutoLux.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.csUpDown_LichtAutoLux.Maximum = 995
        Me.csUpDown_LichtAutoLux.Minimum = 10
        Me.csUpDown_LichtAutoLux.Name = "csUpDown_LichtAutoLux"
        Me.csUpDown_LichtAutoLux.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LichtAutoLux.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_LichtAutoLux.ShowImage = True
        Me.csUpDown_LichtAutoLux.ShowTrackLine = False
        Me.csUpDown_LichtAutoLux.ShowValue = True
        Me.csUpDown_LichtAutoLux.Size = New System.Drawing.Size(262, 45)
        Me.csUpDown_LichtAutoLux.TabIndex = 33
        Me.csUpDown_LichtAutoLux.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_LichtAutoLux.ThumbSize = 80
        Me.csUpDown_LichtAutoLux.Value = 50.0!
        Me.csUpDown_LichtAutoLux.ValueFormat = ""
        '
        'csUpDown_LichtAutoZeit
        '
        Me.csUpDown_LichtAutoZeit.Dif = 1.0!
        Me.csUpDown_LichtAutoZeit.Extention = "min"
        Me.csUpDown_LichtAutoZeit.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csUpDown_LichtAutoZeit.Image = Nothing
        Me.csUpDown_LichtAutoZeit.Location = New System.Drawing.Point(16, 69)
        Me.csUpDown_LichtAutoZeit.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.csUpDown_LichtAutoZeit.Maximum = 120
        Me.csUpDown_LichtAutoZeit.Minimum = 1
        Me.csUpDown_LichtAutoZeit.Name = "csUpDown_LichtAutoZeit"
        Me.csUpDown_LichtAutoZeit.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_LichtAutoZeit.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_LichtAutoZeit.ShowImage = True
        Me.csUpDown_LichtAutoZeit.ShowTrackLine = False
        Me.csUpDown_LichtAutoZeit.ShowValue = True
        Me.csUpDown_LichtAutoZeit.Size = New System.Drawing.Size(262, 45)
        Me.csUpDown_LichtAutoZeit.TabIndex = 32
        Me.csUpDown_LichtAutoZeit.Tag = "ColBg_2;ColFg_1"
        Me.csUpDown_LichtAutoZeit.ThumbSize = 80
        Me.csUpDown_LichtAutoZeit.Value = 50.0!
        Me.csUpDown_LichtAutoZeit.ValueFormat = ""
        '
        'csOnOff_LichtAutoZeit
        '
        Me.csOnOff_LichtAutoZeit.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoZeit.Border = 3
        Me.csOnOff_LichtAutoZeit.Image = Nothing
        Me.csOnOff_LichtAutoZeit.Location = New System.Drawing.Point(16, 12)
        Me.csOnOff_LichtAutoZeit.Margin = New System.Windows.Forms.Padding(4)
        Me.csOnOff_LichtAutoZeit.Name = "csOnOff_LichtAutoZeit"
        Me.csOnOff_LichtAutoZeit.Size = New System.Drawing.Size(228, 40)
        Me.csOnOff_LichtAutoZeit.TabIndex = 31
        Me.csOnOff_LichtAutoZeit.Tag = "ColBg_2;ColFg_1"
        Me.csOnOff_LichtAutoZeit.TextFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoZeit.TextLabel = "Ausschalten nach Zeit"
        Me.csOnOff_LichtAutoZeit.TriStateMode = False
        Me.csOnOff_LichtAutoZeit.TriVal = 0
        Me.csOnOff_LichtAutoZeit.Value = False
        '
        'rb_AutoLichtProg1
        '
        Me.rb_AutoLichtProg1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_AutoLichtProg1.AutoSize = True
        Me.rb_AutoLichtProg1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_AutoLichtProg1.Location = New System.Drawing.Point(100, 75)
        Me.rb_AutoLichtProg1.Name = "rb_AutoLichtProg1"
        Me.rb_AutoLichtProg1.Padding = New System.Windows.Forms.Padding(2)
        Me.rb_AutoLichtProg1.Size = New System.Drawing.Size(74, 30)
        Me.rb_AutoLichtProg1.TabIndex = 33
        Me.rb_AutoLichtProg1.Tag = ""
        Me.rb_AutoLichtProg1.Text = "  Kopie  "
        Me.rb_AutoLichtProg1.UseVisualStyleBackColor = True
        '
        'rb_AutoLichtProg0
        '
        Me.rb_AutoLichtProg0.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb_AutoLichtProg0.AutoSize = True
        Me.rb_AutoLichtProg0.Checked = True
        Me.rb_AutoLichtProg0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_AutoLichtProg0.Location = New System.Drawing.Point(16, 75)
        Me.rb_AutoLichtProg0.Name = "rb_AutoLichtProg0"
        Me.rb_AutoLichtProg0.Padding = New System.Windows.Forms.Padding(2)
        Me.rb_AutoLichtProg0.Size = New System.Drawing.Size(72, 30)
        Me.rb_AutoLichtProg0.TabIndex = 32
        Me.rb_AutoLichtProg0.TabStop = True
        Me.rb_AutoLichtProg0.Tag = ""
        Me.rb_AutoLichtProg0.Text = "Zeit/Lux"
        Me.rb_AutoLichtProg0.UseVisualStyleBackColor = True
        '
        'csOnOff_LichtAutoMaster
        '
        Me.csOnOff_LichtAutoMaster.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_LichtAutoMaster.Border = 3
        Me.csOnOff_LichtAutoMaster.Image = Nothing
        Me.csOnOff_LichtAutoMaster.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_LichtAutoMaster.Margin = New System.Windows.Forms.Padding(4)
        Me.csOnOff_LichtAutoMaster.Name = "csOnOff_LichtAutoMaster"
        Me.csOnOff_LichtAutoMaster.Size = New System.Drawing.Size(187, 40)
        Me.csOnOff_LichtAutoMaster.TabIndex = 30
        Me.csOnOff_LichtAutoMaster.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_LichtAutoMaster.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_LichtAutoMaster.TextLabel = "Automatik Licht"
        Me.csOnOff_LichtAutoMaster.TriStateMode = False
        Me.csOnOff_LichtAutoMaster.TriVal = 0
        Me.csOnOff_LichtAutoMaster.Value = False
        '
        'csHausLicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausLicht"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.AutoLichtPanel1.ResumeLayout(False)
        Me.AutoLichtPanel1.PerformLayout()
        Me.AutoLichtPanel0.ResumeLayout(False)
        Me.AutoLichtPanel0.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.Panel
    Friend WithEvents AutoLichtPanel0 As System.Windows.Forms.Panel
    Friend WithEvents Lab_HilfeZeitLux2 As System.Windows.Forms.Label
    Friend WithEvents Lab_HilfeZeitLux As System.Windows.Forms.Label
    Friend WithEvents rb_LichtLuxOr As System.Windows.Forms.RadioButton
    Friend WithEvents rb_LichtLuxAnd As System.Windows.Forms.RadioButton
    Friend WithEvents csOnOff_LichtAutoLux As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_LichtAutoLux As DalmeRex.csSlider
    Friend WithEvents csUpDown_LichtAutoZeit As DalmeRex.csSlider
    Friend WithEvents csOnOff_LichtAutoZeit As DalmeRex.csOnOff_Button
    Friend WithEvents rb_AutoLichtProg1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_AutoLichtProg0 As System.Windows.Forms.RadioButton
    Friend WithEvents csOnOff_LichtAutoMaster As DalmeRex.csOnOff_Button
    Friend WithEvents AutoLichtPanel1 As System.Windows.Forms.Panel
    Friend WithEvents csUpDown_LichtAutoCopyLux As DalmeRex.csSlider
    Friend WithEvents csOnOff_LichtAutoCopyLux As DalmeRex.csOnOff_Button
    Friend WithEvents Lab_SensorList As System.Windows.Forms.Label
    Friend WithEvents Lab_AktorList As System.Windows.Forms.Label
    Friend WithEvents cbo_FxSensorList As System.Windows.Forms.ComboBox
    Friend WithEvents cbo_FxAktorList As System.Windows.Forms.ComboBox
    Friend WithEvents csOnOff_LichtAutoCopyInvers As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_LichtAutoCopyAus As DalmeRex.csOnOff_Button
    Friend WithEvents Lab_HilfeLichtCopy As System.Windows.Forms.Label
    Friend WithEvents csOnOff_LichtAutoCopyEin As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_LichtAutoCopy As DalmeRex.csOnOff_Button
End Class
