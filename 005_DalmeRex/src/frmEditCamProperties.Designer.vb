<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditCamProperties
    Inherits BaseForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.grb_WebCamLicht = New System.Windows.Forms.GroupBox()
        Me.btn_WebCamLichtDel = New System.Windows.Forms.Button()
        Me.btn_WebCamLichtAdd = New System.Windows.Forms.Button()
        Me.cbo_WebCamLicht = New System.Windows.Forms.ComboBox()
        Me.grp_WebCamProperties = New System.Windows.Forms.GroupBox()
        Me.chk_WebCamShowName = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabWebCamPwd = New System.Windows.Forms.Label()
        Me.txt_WebCamPwd = New System.Windows.Forms.TextBox()
        Me.LabWebCamUser = New System.Windows.Forms.Label()
        Me.cbo_WebCamRaum = New System.Windows.Forms.ComboBox()
        Me.txt_WebCamUser = New System.Windows.Forms.TextBox()
        Me.LabWebCamRaum = New System.Windows.Forms.Label()
        Me.LabWebCamName = New System.Windows.Forms.Label()
        Me.btn_WebCamIPInfo = New System.Windows.Forms.Button()
        Me.txt_WebCamName = New System.Windows.Forms.TextBox()
        Me.txt_WebCamHost = New System.Windows.Forms.TextBox()
        Me.btn_ScanNetwork = New System.Windows.Forms.Button()
        Me.grb_WebCamFenster = New System.Windows.Forms.GroupBox()
        Me.btn_WebCamFensterDel = New System.Windows.Forms.Button()
        Me.btn_WebCamFensterAdd = New System.Windows.Forms.Button()
        Me.cbo_WebCamFenster = New System.Windows.Forms.ComboBox()
        Me.chk_WebCamHistoryOnOff = New System.Windows.Forms.CheckBox()
        Me.grp_WebCamHistory = New System.Windows.Forms.GroupBox()
        Me.LabWebCamHistoryPath = New System.Windows.Forms.Label()
        Me.txt_WebCamHistoryPath = New System.Windows.Forms.TextBox()
        Me.LabWebCamCompareInfoHeader = New System.Windows.Forms.Label()
        Me.txt_WebCamHistoryInterval = New System.Windows.Forms.TextBox()
        Me.LabWebCamCompareInfo = New System.Windows.Forms.Label()
        Me.LabWebCamHistoryCount = New System.Windows.Forms.Label()
        Me.txt_WebCamCompareLevel = New System.Windows.Forms.TextBox()
        Me.txt_WebCamHistoryCount = New System.Windows.Forms.TextBox()
        Me.chk_WebCamCompare = New System.Windows.Forms.CheckBox()
        Me.btn_WebCamHistoryPath = New System.Windows.Forms.Button()
        Me.btn_WebCamHistoryTime = New System.Windows.Forms.Button()
        Me.LabWebCamHistoryInterval = New System.Windows.Forms.Label()
        Me.LabWebCamPropHeader = New System.Windows.Forms.Label()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_Ok = New System.Windows.Forms.Button()
        Me.grb_WebCamLicht.SuspendLayout()
        Me.grp_WebCamProperties.SuspendLayout()
        Me.grb_WebCamFenster.SuspendLayout()
        Me.grp_WebCamHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'grb_WebCamLicht
        '
        Me.grb_WebCamLicht.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grb_WebCamLicht.BackColor = System.Drawing.Color.Transparent
        Me.grb_WebCamLicht.Controls.Add(Me.btn_WebCamLichtDel)
        Me.grb_WebCamLicht.Controls.Add(Me.btn_WebCamLichtAdd)
        Me.grb_WebCamLicht.Controls.Add(Me.cbo_WebCamLicht)
        Me.grb_WebCamLicht.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grb_WebCamLicht.Location = New System.Drawing.Point(327, 218)
        Me.grb_WebCamLicht.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grb_WebCamLicht.Name = "grb_WebCamLicht"
        Me.grb_WebCamLicht.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grb_WebCamLicht.Size = New System.Drawing.Size(308, 98)
        Me.grb_WebCamLicht.TabIndex = 83
        Me.grb_WebCamLicht.TabStop = False
        Me.grb_WebCamLicht.Tag = "ColBg_3"
        Me.grb_WebCamLicht.Text = "Virtuelle Licht"
        '
        'btn_WebCamLichtDel
        '
        Me.btn_WebCamLichtDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamLichtDel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebCamLichtDel.Location = New System.Drawing.Point(186, 59)
        Me.btn_WebCamLichtDel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamLichtDel.Name = "btn_WebCamLichtDel"
        Me.btn_WebCamLichtDel.Size = New System.Drawing.Size(107, 30)
        Me.btn_WebCamLichtDel.TabIndex = 76
        Me.btn_WebCamLichtDel.Tag = ""
        Me.btn_WebCamLichtDel.Text = "Löschen"
        Me.btn_WebCamLichtDel.UseVisualStyleBackColor = True
        '
        'btn_WebCamLichtAdd
        '
        Me.btn_WebCamLichtAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamLichtAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebCamLichtAdd.Location = New System.Drawing.Point(69, 59)
        Me.btn_WebCamLichtAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamLichtAdd.Name = "btn_WebCamLichtAdd"
        Me.btn_WebCamLichtAdd.Size = New System.Drawing.Size(110, 30)
        Me.btn_WebCamLichtAdd.TabIndex = 75
        Me.btn_WebCamLichtAdd.Tag = ""
        Me.btn_WebCamLichtAdd.Text = "Hinzufügen"
        Me.btn_WebCamLichtAdd.UseVisualStyleBackColor = True
        '
        'cbo_WebCamLicht
        '
        Me.cbo_WebCamLicht.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_WebCamLicht.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_WebCamLicht.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_WebCamLicht.FormattingEnabled = True
        Me.cbo_WebCamLicht.Location = New System.Drawing.Point(10, 23)
        Me.cbo_WebCamLicht.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbo_WebCamLicht.Name = "cbo_WebCamLicht"
        Me.cbo_WebCamLicht.Size = New System.Drawing.Size(282, 24)
        Me.cbo_WebCamLicht.TabIndex = 74
        '
        'grp_WebCamProperties
        '
        Me.grp_WebCamProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_WebCamProperties.BackColor = System.Drawing.Color.Transparent
        Me.grp_WebCamProperties.Controls.Add(Me.chk_WebCamShowName)
        Me.grp_WebCamProperties.Controls.Add(Me.Label6)
        Me.grp_WebCamProperties.Controls.Add(Me.LabWebCamPwd)
        Me.grp_WebCamProperties.Controls.Add(Me.txt_WebCamPwd)
        Me.grp_WebCamProperties.Controls.Add(Me.LabWebCamUser)
        Me.grp_WebCamProperties.Controls.Add(Me.cbo_WebCamRaum)
        Me.grp_WebCamProperties.Controls.Add(Me.txt_WebCamUser)
        Me.grp_WebCamProperties.Controls.Add(Me.LabWebCamRaum)
        Me.grp_WebCamProperties.Controls.Add(Me.LabWebCamName)
        Me.grp_WebCamProperties.Controls.Add(Me.btn_WebCamIPInfo)
        Me.grp_WebCamProperties.Controls.Add(Me.txt_WebCamName)
        Me.grp_WebCamProperties.Controls.Add(Me.txt_WebCamHost)
        Me.grp_WebCamProperties.Controls.Add(Me.btn_ScanNetwork)
        Me.grp_WebCamProperties.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_WebCamProperties.Location = New System.Drawing.Point(6, 33)
        Me.grp_WebCamProperties.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grp_WebCamProperties.Name = "grp_WebCamProperties"
        Me.grp_WebCamProperties.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grp_WebCamProperties.Size = New System.Drawing.Size(629, 173)
        Me.grp_WebCamProperties.TabIndex = 82
        Me.grp_WebCamProperties.TabStop = False
        Me.grp_WebCamProperties.Tag = "ColBg_3"
        '
        'chk_WebCamShowName
        '
        Me.chk_WebCamShowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_WebCamShowName.AutoSize = True
        Me.chk_WebCamShowName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_WebCamShowName.Location = New System.Drawing.Point(494, 138)
        Me.chk_WebCamShowName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk_WebCamShowName.Name = "chk_WebCamShowName"
        Me.chk_WebCamShowName.Size = New System.Drawing.Size(120, 19)
        Me.chk_WebCamShowName.TabIndex = 74
        Me.chk_WebCamShowName.Tag = "ColFg_1"
        Me.chk_WebCamShowName.Text = "Namen anzeigen"
        Me.chk_WebCamShowName.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 20)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 15)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Hostname:"
        '
        'LabWebCamPwd
        '
        Me.LabWebCamPwd.AutoSize = True
        Me.LabWebCamPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamPwd.Location = New System.Drawing.Point(7, 106)
        Me.LabWebCamPwd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamPwd.Name = "LabWebCamPwd"
        Me.LabWebCamPwd.Size = New System.Drawing.Size(62, 15)
        Me.LabWebCamPwd.TabIndex = 49
        Me.LabWebCamPwd.Text = "Passwort:"
        '
        'txt_WebCamPwd
        '
        Me.txt_WebCamPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebCamPwd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamPwd.Location = New System.Drawing.Point(93, 103)
        Me.txt_WebCamPwd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamPwd.Name = "txt_WebCamPwd"
        Me.txt_WebCamPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_WebCamPwd.Size = New System.Drawing.Size(520, 21)
        Me.txt_WebCamPwd.TabIndex = 48
        '
        'LabWebCamUser
        '
        Me.LabWebCamUser.AutoSize = True
        Me.LabWebCamUser.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamUser.Location = New System.Drawing.Point(7, 77)
        Me.LabWebCamUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamUser.Name = "LabWebCamUser"
        Me.LabWebCamUser.Size = New System.Drawing.Size(58, 15)
        Me.LabWebCamUser.TabIndex = 47
        Me.LabWebCamUser.Text = "Benutzer:"
        '
        'cbo_WebCamRaum
        '
        Me.cbo_WebCamRaum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_WebCamRaum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_WebCamRaum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_WebCamRaum.FormattingEnabled = True
        Me.cbo_WebCamRaum.Location = New System.Drawing.Point(138, 134)
        Me.cbo_WebCamRaum.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbo_WebCamRaum.Name = "cbo_WebCamRaum"
        Me.cbo_WebCamRaum.Size = New System.Drawing.Size(329, 24)
        Me.cbo_WebCamRaum.TabIndex = 73
        '
        'txt_WebCamUser
        '
        Me.txt_WebCamUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebCamUser.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamUser.Location = New System.Drawing.Point(93, 74)
        Me.txt_WebCamUser.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamUser.Name = "txt_WebCamUser"
        Me.txt_WebCamUser.Size = New System.Drawing.Size(520, 21)
        Me.txt_WebCamUser.TabIndex = 46
        '
        'LabWebCamRaum
        '
        Me.LabWebCamRaum.AutoSize = True
        Me.LabWebCamRaum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamRaum.Location = New System.Drawing.Point(7, 138)
        Me.LabWebCamRaum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamRaum.Name = "LabWebCamRaum"
        Me.LabWebCamRaum.Size = New System.Drawing.Size(97, 15)
        Me.LabWebCamRaum.TabIndex = 72
        Me.LabWebCamRaum.Text = "gehört zu Raum:"
        '
        'LabWebCamName
        '
        Me.LabWebCamName.AutoSize = True
        Me.LabWebCamName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamName.Location = New System.Drawing.Point(7, 48)
        Me.LabWebCamName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamName.Name = "LabWebCamName"
        Me.LabWebCamName.Size = New System.Drawing.Size(44, 15)
        Me.LabWebCamName.TabIndex = 38
        Me.LabWebCamName.Text = "Name:"
        '
        'btn_WebCamIPInfo
        '
        Me.btn_WebCamIPInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamIPInfo.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamIPInfo.Location = New System.Drawing.Point(585, 13)
        Me.btn_WebCamIPInfo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamIPInfo.Name = "btn_WebCamIPInfo"
        Me.btn_WebCamIPInfo.Size = New System.Drawing.Size(30, 30)
        Me.btn_WebCamIPInfo.TabIndex = 67
        Me.btn_WebCamIPInfo.Text = "i"
        Me.btn_WebCamIPInfo.UseVisualStyleBackColor = True
        '
        'txt_WebCamName
        '
        Me.txt_WebCamName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebCamName.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamName.Location = New System.Drawing.Point(93, 45)
        Me.txt_WebCamName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamName.Name = "txt_WebCamName"
        Me.txt_WebCamName.Size = New System.Drawing.Size(520, 21)
        Me.txt_WebCamName.TabIndex = 36
        '
        'txt_WebCamHost
        '
        Me.txt_WebCamHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebCamHost.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_WebCamHost.Location = New System.Drawing.Point(93, 16)
        Me.txt_WebCamHost.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamHost.Name = "txt_WebCamHost"
        Me.txt_WebCamHost.Size = New System.Drawing.Size(326, 21)
        Me.txt_WebCamHost.TabIndex = 66
        '
        'btn_ScanNetwork
        '
        Me.btn_ScanNetwork.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ScanNetwork.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ScanNetwork.Location = New System.Drawing.Point(427, 13)
        Me.btn_ScanNetwork.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_ScanNetwork.Name = "btn_ScanNetwork"
        Me.btn_ScanNetwork.Size = New System.Drawing.Size(153, 30)
        Me.btn_ScanNetwork.TabIndex = 60
        Me.btn_ScanNetwork.Text = "Netzwerk scannen"
        Me.btn_ScanNetwork.UseVisualStyleBackColor = True
        '
        'grb_WebCamFenster
        '
        Me.grb_WebCamFenster.BackColor = System.Drawing.Color.Transparent
        Me.grb_WebCamFenster.Controls.Add(Me.btn_WebCamFensterDel)
        Me.grb_WebCamFenster.Controls.Add(Me.btn_WebCamFensterAdd)
        Me.grb_WebCamFenster.Controls.Add(Me.cbo_WebCamFenster)
        Me.grb_WebCamFenster.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grb_WebCamFenster.Location = New System.Drawing.Point(6, 218)
        Me.grb_WebCamFenster.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grb_WebCamFenster.Name = "grb_WebCamFenster"
        Me.grb_WebCamFenster.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grb_WebCamFenster.Size = New System.Drawing.Size(309, 98)
        Me.grb_WebCamFenster.TabIndex = 81
        Me.grb_WebCamFenster.TabStop = False
        Me.grb_WebCamFenster.Tag = "ColBg_3"
        Me.grb_WebCamFenster.Text = "Virtuelle Fenster"
        '
        'btn_WebCamFensterDel
        '
        Me.btn_WebCamFensterDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamFensterDel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebCamFensterDel.Location = New System.Drawing.Point(187, 59)
        Me.btn_WebCamFensterDel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamFensterDel.Name = "btn_WebCamFensterDel"
        Me.btn_WebCamFensterDel.Size = New System.Drawing.Size(107, 30)
        Me.btn_WebCamFensterDel.TabIndex = 76
        Me.btn_WebCamFensterDel.Tag = ""
        Me.btn_WebCamFensterDel.Text = "Löschen"
        Me.btn_WebCamFensterDel.UseVisualStyleBackColor = True
        '
        'btn_WebCamFensterAdd
        '
        Me.btn_WebCamFensterAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamFensterAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebCamFensterAdd.Location = New System.Drawing.Point(70, 59)
        Me.btn_WebCamFensterAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamFensterAdd.Name = "btn_WebCamFensterAdd"
        Me.btn_WebCamFensterAdd.Size = New System.Drawing.Size(110, 30)
        Me.btn_WebCamFensterAdd.TabIndex = 75
        Me.btn_WebCamFensterAdd.Tag = ""
        Me.btn_WebCamFensterAdd.Text = "Hinzufügen"
        Me.btn_WebCamFensterAdd.UseVisualStyleBackColor = True
        '
        'cbo_WebCamFenster
        '
        Me.cbo_WebCamFenster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_WebCamFenster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_WebCamFenster.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_WebCamFenster.FormattingEnabled = True
        Me.cbo_WebCamFenster.Location = New System.Drawing.Point(10, 23)
        Me.cbo_WebCamFenster.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbo_WebCamFenster.Name = "cbo_WebCamFenster"
        Me.cbo_WebCamFenster.Size = New System.Drawing.Size(283, 24)
        Me.cbo_WebCamFenster.TabIndex = 74
        '
        'chk_WebCamHistoryOnOff
        '
        Me.chk_WebCamHistoryOnOff.AutoSize = True
        Me.chk_WebCamHistoryOnOff.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_WebCamHistoryOnOff.Location = New System.Drawing.Point(16, 327)
        Me.chk_WebCamHistoryOnOff.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk_WebCamHistoryOnOff.Name = "chk_WebCamHistoryOnOff"
        Me.chk_WebCamHistoryOnOff.Size = New System.Drawing.Size(116, 19)
        Me.chk_WebCamHistoryOnOff.TabIndex = 78
        Me.chk_WebCamHistoryOnOff.Tag = "ColFg_1"
        Me.chk_WebCamHistoryOnOff.Text = "Bilder speichern"
        Me.chk_WebCamHistoryOnOff.UseVisualStyleBackColor = True
        '
        'grp_WebCamHistory
        '
        Me.grp_WebCamHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_WebCamHistory.BackColor = System.Drawing.Color.Transparent
        Me.grp_WebCamHistory.Controls.Add(Me.LabWebCamHistoryPath)
        Me.grp_WebCamHistory.Controls.Add(Me.txt_WebCamHistoryPath)
        Me.grp_WebCamHistory.Controls.Add(Me.LabWebCamCompareInfoHeader)
        Me.grp_WebCamHistory.Controls.Add(Me.txt_WebCamHistoryInterval)
        Me.grp_WebCamHistory.Controls.Add(Me.LabWebCamCompareInfo)
        Me.grp_WebCamHistory.Controls.Add(Me.LabWebCamHistoryCount)
        Me.grp_WebCamHistory.Controls.Add(Me.txt_WebCamCompareLevel)
        Me.grp_WebCamHistory.Controls.Add(Me.txt_WebCamHistoryCount)
        Me.grp_WebCamHistory.Controls.Add(Me.chk_WebCamCompare)
        Me.grp_WebCamHistory.Controls.Add(Me.btn_WebCamHistoryPath)
        Me.grp_WebCamHistory.Controls.Add(Me.btn_WebCamHistoryTime)
        Me.grp_WebCamHistory.Controls.Add(Me.LabWebCamHistoryInterval)
        Me.grp_WebCamHistory.Enabled = False
        Me.grp_WebCamHistory.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_WebCamHistory.Location = New System.Drawing.Point(6, 342)
        Me.grp_WebCamHistory.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grp_WebCamHistory.Name = "grp_WebCamHistory"
        Me.grp_WebCamHistory.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.grp_WebCamHistory.Size = New System.Drawing.Size(629, 107)
        Me.grp_WebCamHistory.TabIndex = 80
        Me.grp_WebCamHistory.TabStop = False
        Me.grp_WebCamHistory.Tag = "ColBg_3"
        '
        'LabWebCamHistoryPath
        '
        Me.LabWebCamHistoryPath.AutoSize = True
        Me.LabWebCamHistoryPath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamHistoryPath.Location = New System.Drawing.Point(7, 18)
        Me.LabWebCamHistoryPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamHistoryPath.Name = "LabWebCamHistoryPath"
        Me.LabWebCamHistoryPath.Size = New System.Drawing.Size(73, 15)
        Me.LabWebCamHistoryPath.TabIndex = 51
        Me.LabWebCamHistoryPath.Text = "Speicherort:"
        '
        'txt_WebCamHistoryPath
        '
        Me.txt_WebCamHistoryPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebCamHistoryPath.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamHistoryPath.Location = New System.Drawing.Point(93, 15)
        Me.txt_WebCamHistoryPath.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamHistoryPath.Name = "txt_WebCamHistoryPath"
        Me.txt_WebCamHistoryPath.Size = New System.Drawing.Size(479, 21)
        Me.txt_WebCamHistoryPath.TabIndex = 50
        '
        'LabWebCamCompareInfoHeader
        '
        Me.LabWebCamCompareInfoHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabWebCamCompareInfoHeader.AutoSize = True
        Me.LabWebCamCompareInfoHeader.Enabled = False
        Me.LabWebCamCompareInfoHeader.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamCompareInfoHeader.Location = New System.Drawing.Point(428, 82)
        Me.LabWebCamCompareInfoHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamCompareInfoHeader.Name = "LabWebCamCompareInfoHeader"
        Me.LabWebCamCompareInfoHeader.Size = New System.Drawing.Size(129, 15)
        Me.LabWebCamCompareInfoHeader.TabIndex = 71
        Me.LabWebCamCompareInfoHeader.Text = "Aktuelle Bild-Differenz:"
        '
        'txt_WebCamHistoryInterval
        '
        Me.txt_WebCamHistoryInterval.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamHistoryInterval.Location = New System.Drawing.Point(93, 48)
        Me.txt_WebCamHistoryInterval.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamHistoryInterval.Name = "txt_WebCamHistoryInterval"
        Me.txt_WebCamHistoryInterval.Size = New System.Drawing.Size(61, 21)
        Me.txt_WebCamHistoryInterval.TabIndex = 53
        Me.txt_WebCamHistoryInterval.Text = "60"
        Me.txt_WebCamHistoryInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabWebCamCompareInfo
        '
        Me.LabWebCamCompareInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabWebCamCompareInfo.AutoSize = True
        Me.LabWebCamCompareInfo.Enabled = False
        Me.LabWebCamCompareInfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamCompareInfo.Location = New System.Drawing.Point(582, 82)
        Me.LabWebCamCompareInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamCompareInfo.Name = "LabWebCamCompareInfo"
        Me.LabWebCamCompareInfo.Size = New System.Drawing.Size(28, 15)
        Me.LabWebCamCompareInfo.TabIndex = 57
        Me.LabWebCamCompareInfo.Text = "100"
        '
        'LabWebCamHistoryCount
        '
        Me.LabWebCamHistoryCount.AutoSize = True
        Me.LabWebCamHistoryCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamHistoryCount.Location = New System.Drawing.Point(222, 52)
        Me.LabWebCamHistoryCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamHistoryCount.Name = "LabWebCamHistoryCount"
        Me.LabWebCamHistoryCount.Size = New System.Drawing.Size(74, 15)
        Me.LabWebCamHistoryCount.TabIndex = 56
        Me.LabWebCamHistoryCount.Text = "max. Anzahl:"
        '
        'txt_WebCamCompareLevel
        '
        Me.txt_WebCamCompareLevel.Enabled = False
        Me.txt_WebCamCompareLevel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamCompareLevel.Location = New System.Drawing.Point(310, 77)
        Me.txt_WebCamCompareLevel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamCompareLevel.Name = "txt_WebCamCompareLevel"
        Me.txt_WebCamCompareLevel.Size = New System.Drawing.Size(75, 21)
        Me.txt_WebCamCompareLevel.TabIndex = 70
        Me.txt_WebCamCompareLevel.Text = "10"
        Me.txt_WebCamCompareLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_WebCamHistoryCount
        '
        Me.txt_WebCamHistoryCount.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_WebCamHistoryCount.Location = New System.Drawing.Point(310, 48)
        Me.txt_WebCamHistoryCount.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_WebCamHistoryCount.Name = "txt_WebCamHistoryCount"
        Me.txt_WebCamHistoryCount.Size = New System.Drawing.Size(75, 21)
        Me.txt_WebCamHistoryCount.TabIndex = 55
        Me.txt_WebCamHistoryCount.Text = "100"
        Me.txt_WebCamHistoryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_WebCamCompare
        '
        Me.chk_WebCamCompare.AutoSize = True
        Me.chk_WebCamCompare.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_WebCamCompare.Location = New System.Drawing.Point(10, 80)
        Me.chk_WebCamCompare.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk_WebCamCompare.Name = "chk_WebCamCompare"
        Me.chk_WebCamCompare.Size = New System.Drawing.Size(253, 19)
        Me.chk_WebCamCompare.TabIndex = 68
        Me.chk_WebCamCompare.Tag = "ColFg_1"
        Me.chk_WebCamCompare.Text = "Nur Bilder speichern mit Differenz größer:"
        Me.chk_WebCamCompare.UseVisualStyleBackColor = True
        '
        'btn_WebCamHistoryPath
        '
        Me.btn_WebCamHistoryPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamHistoryPath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebCamHistoryPath.Location = New System.Drawing.Point(580, 14)
        Me.btn_WebCamHistoryPath.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamHistoryPath.Name = "btn_WebCamHistoryPath"
        Me.btn_WebCamHistoryPath.Size = New System.Drawing.Size(35, 27)
        Me.btn_WebCamHistoryPath.TabIndex = 57
        Me.btn_WebCamHistoryPath.Text = "..."
        Me.btn_WebCamHistoryPath.UseVisualStyleBackColor = True
        '
        'btn_WebCamHistoryTime
        '
        Me.btn_WebCamHistoryTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamHistoryTime.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamHistoryTime.Location = New System.Drawing.Point(398, 46)
        Me.btn_WebCamHistoryTime.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_WebCamHistoryTime.Name = "btn_WebCamHistoryTime"
        Me.btn_WebCamHistoryTime.Size = New System.Drawing.Size(218, 30)
        Me.btn_WebCamHistoryTime.TabIndex = 62
        Me.btn_WebCamHistoryTime.Text = "Zeitbereich wählen"
        Me.btn_WebCamHistoryTime.UseVisualStyleBackColor = True
        '
        'LabWebCamHistoryInterval
        '
        Me.LabWebCamHistoryInterval.AutoSize = True
        Me.LabWebCamHistoryInterval.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamHistoryInterval.Location = New System.Drawing.Point(7, 52)
        Me.LabWebCamHistoryInterval.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamHistoryInterval.Name = "LabWebCamHistoryInterval"
        Me.LabWebCamHistoryInterval.Size = New System.Drawing.Size(167, 15)
        Me.LabWebCamHistoryInterval.TabIndex = 54
        Me.LabWebCamHistoryInterval.Text = "Interval                              (sec):"
        '
        'LabWebCamPropHeader
        '
        Me.LabWebCamPropHeader.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabWebCamPropHeader.AutoSize = True
        Me.LabWebCamPropHeader.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabWebCamPropHeader.Location = New System.Drawing.Point(217, 9)
        Me.LabWebCamPropHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabWebCamPropHeader.Name = "LabWebCamPropHeader"
        Me.LabWebCamPropHeader.Size = New System.Drawing.Size(220, 22)
        Me.LabWebCamPropHeader.TabIndex = 79
        Me.LabWebCamPropHeader.Text = "Kamera Eigenschaften"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Cancel.Location = New System.Drawing.Point(525, 455)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(110, 35)
        Me.btn_Cancel.TabIndex = 85
        Me.btn_Cancel.Text = "Abbruch"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_Ok
        '
        Me.btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ok.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Ok.Location = New System.Drawing.Point(409, 455)
        Me.btn_Ok.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.Size = New System.Drawing.Size(110, 35)
        Me.btn_Ok.TabIndex = 84
        Me.btn_Ok.Text = "Ok"
        Me.btn_Ok.UseVisualStyleBackColor = True
        '
        'frmEditCamProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(644, 496)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Ok)
        Me.Controls.Add(Me.grb_WebCamLicht)
        Me.Controls.Add(Me.grp_WebCamProperties)
        Me.Controls.Add(Me.grb_WebCamFenster)
        Me.Controls.Add(Me.chk_WebCamHistoryOnOff)
        Me.Controls.Add(Me.grp_WebCamHistory)
        Me.Controls.Add(Me.LabWebCamPropHeader)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(660, 535)
        Me.Name = "frmEditCamProperties"
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_3"
        Me.TopMost = True
        Me.grb_WebCamLicht.ResumeLayout(False)
        Me.grp_WebCamProperties.ResumeLayout(False)
        Me.grp_WebCamProperties.PerformLayout()
        Me.grb_WebCamFenster.ResumeLayout(False)
        Me.grp_WebCamHistory.ResumeLayout(False)
        Me.grp_WebCamHistory.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grb_WebCamLicht As GroupBox
    Friend WithEvents btn_WebCamLichtDel As Button
    Friend WithEvents btn_WebCamLichtAdd As Button
    Friend WithEvents cbo_WebCamLicht As ComboBox
    Friend WithEvents grp_WebCamProperties As GroupBox
    Friend WithEvents chk_WebCamShowName As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents LabWebCamPwd As Label
    Friend WithEvents txt_WebCamPwd As TextBox
    Friend WithEvents LabWebCamUser As Label
    Friend WithEvents cbo_WebCamRaum As ComboBox
    Friend WithEvents txt_WebCamUser As TextBox
    Friend WithEvents LabWebCamRaum As Label
    Friend WithEvents LabWebCamName As Label
    Friend WithEvents btn_WebCamIPInfo As Button
    Friend WithEvents txt_WebCamName As TextBox
    Friend WithEvents txt_WebCamHost As TextBox
    Friend WithEvents btn_ScanNetwork As Button
    Friend WithEvents grb_WebCamFenster As GroupBox
    Friend WithEvents btn_WebCamFensterDel As Button
    Friend WithEvents btn_WebCamFensterAdd As Button
    Friend WithEvents cbo_WebCamFenster As ComboBox
    Friend WithEvents chk_WebCamHistoryOnOff As CheckBox
    Friend WithEvents grp_WebCamHistory As GroupBox
    Friend WithEvents LabWebCamHistoryPath As Label
    Friend WithEvents txt_WebCamHistoryPath As TextBox
    Friend WithEvents LabWebCamCompareInfoHeader As Label
    Friend WithEvents txt_WebCamHistoryInterval As TextBox
    Friend WithEvents LabWebCamCompareInfo As Label
    Friend WithEvents LabWebCamHistoryCount As Label
    Friend WithEvents txt_WebCamCompareLevel As TextBox
    Friend WithEvents txt_WebCamHistoryCount As TextBox
    Friend WithEvents chk_WebCamCompare As CheckBox
    Friend WithEvents btn_WebCamHistoryPath As Button
    Friend WithEvents btn_WebCamHistoryTime As Button
    Friend WithEvents LabWebCamHistoryInterval As Label
    Friend WithEvents LabWebCamPropHeader As Label
    Friend WithEvents btn_Cancel As Button
    Friend WithEvents btn_Ok As Button
End Class
