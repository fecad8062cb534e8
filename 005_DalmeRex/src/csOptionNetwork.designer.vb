Imports Microsoft.VisualBasic.CompilerServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csOptionNetwork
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
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.btn_SetScreenSize = New System.Windows.Forms.Button()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.txt_ScreenSizeBottom = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txt_ScreenSizeMiddle = New System.Windows.Forms.TextBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.txt_ScreenSizeTop = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txt_ScreenSizeWidth = New System.Windows.Forms.TextBox()
        Me.chk_AutoScreenSize = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chk_writeExceptions2File = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.txt_LocalIP3 = New System.Windows.Forms.TextBox()
        Me.txt_LocalIP2 = New System.Windows.Forms.TextBox()
        Me.txt_LocalIP1 = New System.Windows.Forms.TextBox()
        Me.txt_LocalIP0 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btn_RenewFirewallRule = New System.Windows.Forms.Button()
        Me.btn_RemoveFirewallRule = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.chk_ActivEtageUG = New System.Windows.Forms.CheckBox()
        Me.chk_ActivEtageEG = New System.Windows.Forms.CheckBox()
        Me.chk_ActivEtageOG = New System.Windows.Forms.CheckBox()
        Me.Lab_Admin = New System.Windows.Forms.Label()
        Me.Panel_AdminCommands = New System.Windows.Forms.Panel()
        Me.btn_OfflineWebPagePath = New System.Windows.Forms.Button()
        Me.btn_ShowDebugForm = New System.Windows.Forms.Button()
        Me.Lab_OfflineWebPagePath = New System.Windows.Forms.Label()
        Me.cbo_SendAdminHost = New System.Windows.Forms.ComboBox()
        Me.btn_createOfflineWebPage = New System.Windows.Forms.Button()
        Me.cbo_SendAdminValue = New System.Windows.Forms.ComboBox()
        Me.cbo_SendAdminCmd2 = New System.Windows.Forms.ComboBox()
        Me.cbo_SendAdminCmd1 = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txt_SendAdminValue = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txt_SendAdminCmd2 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txt_SendAdminCmd1 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btn_SendAdminCommand = New System.Windows.Forms.Button()
        Me.txt_SendAdminHost = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txt_KiloWattStundenPreis1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_KiloWattStundenPreis0 = New System.Windows.Forms.TextBox()
        Me.Panel10.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel_AdminCommands.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.LightGray
        Me.Panel10.Controls.Add(Me.btn_SetScreenSize)
        Me.Panel10.Controls.Add(Me.Panel13)
        Me.Panel10.Controls.Add(Me.Panel12)
        Me.Panel10.Controls.Add(Me.Panel11)
        Me.Panel10.Controls.Add(Me.Label51)
        Me.Panel10.Controls.Add(Me.txt_ScreenSizeWidth)
        Me.Panel10.Controls.Add(Me.chk_AutoScreenSize)
        Me.Panel10.Location = New System.Drawing.Point(346, 106)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(349, 153)
        Me.Panel10.TabIndex = 38
        Me.Panel10.Tag = "ColBg_3"
        '
        'btn_SetScreenSize
        '
        Me.btn_SetScreenSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SetScreenSize.Location = New System.Drawing.Point(256, 118)
        Me.btn_SetScreenSize.Name = "btn_SetScreenSize"
        Me.btn_SetScreenSize.Size = New System.Drawing.Size(84, 29)
        Me.btn_SetScreenSize.TabIndex = 83
        Me.btn_SetScreenSize.Text = "Übernehmen"
        Me.btn_SetScreenSize.UseVisualStyleBackColor = True
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.Gray
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel13.Controls.Add(Me.txt_ScreenSizeBottom)
        Me.Panel13.Controls.Add(Me.Label55)
        Me.Panel13.Location = New System.Drawing.Point(9, 120)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(220, 26)
        Me.Panel13.TabIndex = 82
        Me.Panel13.Tag = "ColBg_1"
        '
        'txt_ScreenSizeBottom
        '
        Me.txt_ScreenSizeBottom.Enabled = False
        Me.txt_ScreenSizeBottom.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScreenSizeBottom.Location = New System.Drawing.Point(117, 1)
        Me.txt_ScreenSizeBottom.Name = "txt_ScreenSizeBottom"
        Me.txt_ScreenSizeBottom.Size = New System.Drawing.Size(52, 21)
        Me.txt_ScreenSizeBottom.TabIndex = 81
        Me.txt_ScreenSizeBottom.Text = "0"
        Me.txt_ScreenSizeBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(58, 4)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(40, 15)
        Me.Label55.TabIndex = 80
        Me.Label55.Text = "Unten"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.Gray
        Me.Panel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel12.Controls.Add(Me.Label56)
        Me.Panel12.Controls.Add(Me.txt_ScreenSizeMiddle)
        Me.Panel12.Location = New System.Drawing.Point(9, 62)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(220, 57)
        Me.Panel12.TabIndex = 81
        Me.Panel12.Tag = "ColBg_1"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(61, 20)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(32, 15)
        Me.Label56.TabIndex = 80
        Me.Label56.Text = "Mitte"
        '
        'txt_ScreenSizeMiddle
        '
        Me.txt_ScreenSizeMiddle.Enabled = False
        Me.txt_ScreenSizeMiddle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScreenSizeMiddle.Location = New System.Drawing.Point(117, 18)
        Me.txt_ScreenSizeMiddle.Name = "txt_ScreenSizeMiddle"
        Me.txt_ScreenSizeMiddle.Size = New System.Drawing.Size(52, 21)
        Me.txt_ScreenSizeMiddle.TabIndex = 78
        Me.txt_ScreenSizeMiddle.Text = "0"
        Me.txt_ScreenSizeMiddle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Gray
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Controls.Add(Me.txt_ScreenSizeTop)
        Me.Panel11.Controls.Add(Me.Label54)
        Me.Panel11.Location = New System.Drawing.Point(9, 35)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(220, 26)
        Me.Panel11.TabIndex = 28
        Me.Panel11.Tag = "ColBg_1"
        '
        'txt_ScreenSizeTop
        '
        Me.txt_ScreenSizeTop.Enabled = False
        Me.txt_ScreenSizeTop.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScreenSizeTop.Location = New System.Drawing.Point(117, 1)
        Me.txt_ScreenSizeTop.Name = "txt_ScreenSizeTop"
        Me.txt_ScreenSizeTop.Size = New System.Drawing.Size(52, 21)
        Me.txt_ScreenSizeTop.TabIndex = 81
        Me.txt_ScreenSizeTop.Text = "0"
        Me.txt_ScreenSizeTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(58, 4)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(37, 15)
        Me.Label54.TabIndex = 80
        Me.Label54.Text = "Oben"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(238, 66)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(42, 15)
        Me.Label51.TabIndex = 79
        Me.Label51.Text = "Breite:"
        '
        'txt_ScreenSizeWidth
        '
        Me.txt_ScreenSizeWidth.Enabled = False
        Me.txt_ScreenSizeWidth.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScreenSizeWidth.Location = New System.Drawing.Point(285, 63)
        Me.txt_ScreenSizeWidth.Name = "txt_ScreenSizeWidth"
        Me.txt_ScreenSizeWidth.Size = New System.Drawing.Size(52, 21)
        Me.txt_ScreenSizeWidth.TabIndex = 77
        Me.txt_ScreenSizeWidth.Text = "0"
        Me.txt_ScreenSizeWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_AutoScreenSize
        '
        Me.chk_AutoScreenSize.AutoSize = True
        Me.chk_AutoScreenSize.Checked = True
        Me.chk_AutoScreenSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_AutoScreenSize.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_AutoScreenSize.Location = New System.Drawing.Point(9, 11)
        Me.chk_AutoScreenSize.Name = "chk_AutoScreenSize"
        Me.chk_AutoScreenSize.Size = New System.Drawing.Size(150, 19)
        Me.chk_AutoScreenSize.TabIndex = 3
        Me.chk_AutoScreenSize.Tag = "ColFg_1"
        Me.chk_AutoScreenSize.Text = "Automatisch Erkennen"
        Me.chk_AutoScreenSize.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(344, 90)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(108, 15)
        Me.Label45.TabIndex = 39
        Me.Label45.Text = "Bildschirmgrösse:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.Controls.Add(Me.chk_writeExceptions2File)
        Me.Panel1.Location = New System.Drawing.Point(193, 209)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(141, 49)
        Me.Panel1.TabIndex = 33
        Me.Panel1.Tag = "ColBg_3"
        '
        'chk_writeExceptions2File
        '
        Me.chk_writeExceptions2File.AutoSize = True
        Me.chk_writeExceptions2File.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_writeExceptions2File.Location = New System.Drawing.Point(9, 17)
        Me.chk_writeExceptions2File.Name = "chk_writeExceptions2File"
        Me.chk_writeExceptions2File.Size = New System.Drawing.Size(101, 19)
        Me.chk_writeExceptions2File.TabIndex = 3
        Me.chk_writeExceptions2File.Tag = "ColFg_1"
        Me.chk_writeExceptions2File.Text = "protokollieren"
        Me.chk_writeExceptions2File.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(193, 193)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 15)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Fehlermeldungen:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(17, 24)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(60, 15)
        Me.Label53.TabIndex = 36
        Me.Label53.Text = "Netzwerk:"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.LightGray
        Me.Panel7.Controls.Add(Me.txt_LocalIP3)
        Me.Panel7.Controls.Add(Me.txt_LocalIP2)
        Me.Panel7.Controls.Add(Me.txt_LocalIP1)
        Me.Panel7.Controls.Add(Me.txt_LocalIP0)
        Me.Panel7.Controls.Add(Me.Label39)
        Me.Panel7.Controls.Add(Me.Label36)
        Me.Panel7.Controls.Add(Me.Label28)
        Me.Panel7.Controls.Add(Me.Label27)
        Me.Panel7.Controls.Add(Me.btn_RenewFirewallRule)
        Me.Panel7.Controls.Add(Me.btn_RemoveFirewallRule)
        Me.Panel7.Location = New System.Drawing.Point(17, 40)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(678, 40)
        Me.Panel7.TabIndex = 35
        Me.Panel7.Tag = "ColBg_3"
        '
        'txt_LocalIP3
        '
        Me.txt_LocalIP3.Enabled = False
        Me.txt_LocalIP3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LocalIP3.Location = New System.Drawing.Point(626, 11)
        Me.txt_LocalIP3.Name = "txt_LocalIP3"
        Me.txt_LocalIP3.Size = New System.Drawing.Size(45, 21)
        Me.txt_LocalIP3.TabIndex = 80
        Me.txt_LocalIP3.Text = "1-254"
        Me.txt_LocalIP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_LocalIP2
        '
        Me.txt_LocalIP2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LocalIP2.Location = New System.Drawing.Point(585, 11)
        Me.txt_LocalIP2.Name = "txt_LocalIP2"
        Me.txt_LocalIP2.Size = New System.Drawing.Size(35, 21)
        Me.txt_LocalIP2.TabIndex = 79
        Me.txt_LocalIP2.Text = "1"
        Me.txt_LocalIP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_LocalIP1
        '
        Me.txt_LocalIP1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LocalIP1.Location = New System.Drawing.Point(544, 11)
        Me.txt_LocalIP1.Name = "txt_LocalIP1"
        Me.txt_LocalIP1.Size = New System.Drawing.Size(35, 21)
        Me.txt_LocalIP1.TabIndex = 78
        Me.txt_LocalIP1.Text = "1"
        Me.txt_LocalIP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_LocalIP0
        '
        Me.txt_LocalIP0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LocalIP0.Location = New System.Drawing.Point(503, 11)
        Me.txt_LocalIP0.Name = "txt_LocalIP0"
        Me.txt_LocalIP0.Size = New System.Drawing.Size(35, 21)
        Me.txt_LocalIP0.TabIndex = 76
        Me.txt_LocalIP0.Text = "192"
        Me.txt_LocalIP0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(619, 14)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(10, 15)
        Me.Label39.TabIndex = 83
        Me.Label39.Text = "."
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(577, 14)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(10, 15)
        Me.Label36.TabIndex = 82
        Me.Label36.Text = "."
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(537, 14)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(10, 15)
        Me.Label28.TabIndex = 81
        Me.Label28.Text = "."
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(391, 14)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(107, 15)
        Me.Label27.TabIndex = 77
        Me.Label27.Text = "lokaler IP-Bereich:"
        '
        'btn_RenewFirewallRule
        '
        Me.btn_RenewFirewallRule.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RenewFirewallRule.Location = New System.Drawing.Point(198, 8)
        Me.btn_RenewFirewallRule.Margin = New System.Windows.Forms.Padding(3, 12, 3, 0)
        Me.btn_RenewFirewallRule.Name = "btn_RenewFirewallRule"
        Me.btn_RenewFirewallRule.Size = New System.Drawing.Size(177, 26)
        Me.btn_RenewFirewallRule.TabIndex = 75
        Me.btn_RenewFirewallRule.Text = "Regel für Firewall erneuern"
        Me.btn_RenewFirewallRule.UseVisualStyleBackColor = True
        '
        'btn_RemoveFirewallRule
        '
        Me.btn_RemoveFirewallRule.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RemoveFirewallRule.Location = New System.Drawing.Point(15, 8)
        Me.btn_RemoveFirewallRule.Margin = New System.Windows.Forms.Padding(3, 12, 3, 0)
        Me.btn_RemoveFirewallRule.Name = "btn_RemoveFirewallRule"
        Me.btn_RemoveFirewallRule.Size = New System.Drawing.Size(177, 26)
        Me.btn_RemoveFirewallRule.TabIndex = 74
        Me.btn_RemoveFirewallRule.Text = "Regel für Firewall löschen"
        Me.btn_RemoveFirewallRule.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(18, 193)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 15)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Aktive Etagen"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.LightGray
        Me.Panel6.Controls.Add(Me.chk_ActivEtageUG)
        Me.Panel6.Controls.Add(Me.chk_ActivEtageEG)
        Me.Panel6.Controls.Add(Me.chk_ActivEtageOG)
        Me.Panel6.Location = New System.Drawing.Point(17, 209)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(164, 49)
        Me.Panel6.TabIndex = 32
        Me.Panel6.Tag = "ColBg_3"
        '
        'chk_ActivEtageUG
        '
        Me.chk_ActivEtageUG.AutoSize = True
        Me.chk_ActivEtageUG.Checked = True
        Me.chk_ActivEtageUG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_ActivEtageUG.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ActivEtageUG.Location = New System.Drawing.Point(115, 17)
        Me.chk_ActivEtageUG.Name = "chk_ActivEtageUG"
        Me.chk_ActivEtageUG.Size = New System.Drawing.Size(44, 19)
        Me.chk_ActivEtageUG.TabIndex = 2
        Me.chk_ActivEtageUG.Tag = "ColFg_1"
        Me.chk_ActivEtageUG.Text = "UG"
        Me.chk_ActivEtageUG.UseVisualStyleBackColor = True
        '
        'chk_ActivEtageEG
        '
        Me.chk_ActivEtageEG.AutoSize = True
        Me.chk_ActivEtageEG.Checked = True
        Me.chk_ActivEtageEG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_ActivEtageEG.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ActivEtageEG.Location = New System.Drawing.Point(65, 17)
        Me.chk_ActivEtageEG.Name = "chk_ActivEtageEG"
        Me.chk_ActivEtageEG.Size = New System.Drawing.Size(43, 19)
        Me.chk_ActivEtageEG.TabIndex = 1
        Me.chk_ActivEtageEG.Tag = "ColFg_1"
        Me.chk_ActivEtageEG.Text = "EG"
        Me.chk_ActivEtageEG.UseVisualStyleBackColor = True
        '
        'chk_ActivEtageOG
        '
        Me.chk_ActivEtageOG.AutoSize = True
        Me.chk_ActivEtageOG.Checked = True
        Me.chk_ActivEtageOG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_ActivEtageOG.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ActivEtageOG.Location = New System.Drawing.Point(15, 17)
        Me.chk_ActivEtageOG.Name = "chk_ActivEtageOG"
        Me.chk_ActivEtageOG.Size = New System.Drawing.Size(44, 19)
        Me.chk_ActivEtageOG.TabIndex = 0
        Me.chk_ActivEtageOG.Tag = "ColFg_1"
        Me.chk_ActivEtageOG.Text = "OG"
        Me.chk_ActivEtageOG.UseVisualStyleBackColor = True
        '
        'Lab_Admin
        '
        Me.Lab_Admin.AutoSize = True
        Me.Lab_Admin.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Admin.Location = New System.Drawing.Point(14, 266)
        Me.Lab_Admin.Name = "Lab_Admin"
        Me.Lab_Admin.Size = New System.Drawing.Size(45, 15)
        Me.Lab_Admin.TabIndex = 31
        Me.Lab_Admin.Text = "Admin:"
        Me.Lab_Admin.Visible = False
        '
        'Panel_AdminCommands
        '
        Me.Panel_AdminCommands.BackColor = System.Drawing.Color.LightGray
        Me.Panel_AdminCommands.Controls.Add(Me.btn_OfflineWebPagePath)
        Me.Panel_AdminCommands.Controls.Add(Me.btn_ShowDebugForm)
        Me.Panel_AdminCommands.Controls.Add(Me.Lab_OfflineWebPagePath)
        Me.Panel_AdminCommands.Controls.Add(Me.cbo_SendAdminHost)
        Me.Panel_AdminCommands.Controls.Add(Me.btn_createOfflineWebPage)
        Me.Panel_AdminCommands.Controls.Add(Me.cbo_SendAdminValue)
        Me.Panel_AdminCommands.Controls.Add(Me.cbo_SendAdminCmd2)
        Me.Panel_AdminCommands.Controls.Add(Me.cbo_SendAdminCmd1)
        Me.Panel_AdminCommands.Controls.Add(Me.Label23)
        Me.Panel_AdminCommands.Controls.Add(Me.txt_SendAdminValue)
        Me.Panel_AdminCommands.Controls.Add(Me.Label22)
        Me.Panel_AdminCommands.Controls.Add(Me.txt_SendAdminCmd2)
        Me.Panel_AdminCommands.Controls.Add(Me.Label21)
        Me.Panel_AdminCommands.Controls.Add(Me.txt_SendAdminCmd1)
        Me.Panel_AdminCommands.Controls.Add(Me.Label20)
        Me.Panel_AdminCommands.Controls.Add(Me.Label16)
        Me.Panel_AdminCommands.Controls.Add(Me.btn_SendAdminCommand)
        Me.Panel_AdminCommands.Controls.Add(Me.txt_SendAdminHost)
        Me.Panel_AdminCommands.Location = New System.Drawing.Point(17, 284)
        Me.Panel_AdminCommands.Name = "Panel_AdminCommands"
        Me.Panel_AdminCommands.Size = New System.Drawing.Size(678, 102)
        Me.Panel_AdminCommands.TabIndex = 30
        Me.Panel_AdminCommands.Tag = "ColBg_3"
        Me.Panel_AdminCommands.Visible = False
        '
        'btn_OfflineWebPagePath
        '
        Me.btn_OfflineWebPagePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OfflineWebPagePath.Location = New System.Drawing.Point(642, 71)
        Me.btn_OfflineWebPagePath.Name = "btn_OfflineWebPagePath"
        Me.btn_OfflineWebPagePath.Size = New System.Drawing.Size(27, 25)
        Me.btn_OfflineWebPagePath.TabIndex = 25
        Me.btn_OfflineWebPagePath.Text = "..."
        Me.btn_OfflineWebPagePath.UseVisualStyleBackColor = True
        '
        'btn_ShowDebugForm
        '
        Me.btn_ShowDebugForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ShowDebugForm.Location = New System.Drawing.Point(585, 13)
        Me.btn_ShowDebugForm.Name = "btn_ShowDebugForm"
        Me.btn_ShowDebugForm.Size = New System.Drawing.Size(84, 25)
        Me.btn_ShowDebugForm.TabIndex = 26
        Me.btn_ShowDebugForm.Text = "Debuging"
        Me.btn_ShowDebugForm.UseVisualStyleBackColor = True
        '
        'Lab_OfflineWebPagePath
        '
        Me.Lab_OfflineWebPagePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_OfflineWebPagePath.BackColor = System.Drawing.Color.White
        Me.Lab_OfflineWebPagePath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_OfflineWebPagePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_OfflineWebPagePath.Location = New System.Drawing.Point(438, 72)
        Me.Lab_OfflineWebPagePath.Name = "Lab_OfflineWebPagePath"
        Me.Lab_OfflineWebPagePath.Padding = New System.Windows.Forms.Padding(2)
        Me.Lab_OfflineWebPagePath.Size = New System.Drawing.Size(198, 21)
        Me.Lab_OfflineWebPagePath.TabIndex = 24
        Me.Lab_OfflineWebPagePath.Tag = "black"
        '
        'cbo_SendAdminHost
        '
        Me.cbo_SendAdminHost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SendAdminHost.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SendAdminHost.FormattingEnabled = True
        Me.cbo_SendAdminHost.Location = New System.Drawing.Point(10, 70)
        Me.cbo_SendAdminHost.Name = "cbo_SendAdminHost"
        Me.cbo_SendAdminHost.Size = New System.Drawing.Size(100, 23)
        Me.cbo_SendAdminHost.TabIndex = 23
        '
        'btn_createOfflineWebPage
        '
        Me.btn_createOfflineWebPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_createOfflineWebPage.Location = New System.Drawing.Point(517, 42)
        Me.btn_createOfflineWebPage.Name = "btn_createOfflineWebPage"
        Me.btn_createOfflineWebPage.Size = New System.Drawing.Size(152, 25)
        Me.btn_createOfflineWebPage.TabIndex = 23
        Me.btn_createOfflineWebPage.Text = "Erzeuge OffLine Websites"
        Me.btn_createOfflineWebPage.UseVisualStyleBackColor = True
        '
        'cbo_SendAdminValue
        '
        Me.cbo_SendAdminValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SendAdminValue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SendAdminValue.FormattingEnabled = True
        Me.cbo_SendAdminValue.Location = New System.Drawing.Point(329, 70)
        Me.cbo_SendAdminValue.Name = "cbo_SendAdminValue"
        Me.cbo_SendAdminValue.Size = New System.Drawing.Size(100, 23)
        Me.cbo_SendAdminValue.TabIndex = 21
        '
        'cbo_SendAdminCmd2
        '
        Me.cbo_SendAdminCmd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SendAdminCmd2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SendAdminCmd2.FormattingEnabled = True
        Me.cbo_SendAdminCmd2.Location = New System.Drawing.Point(222, 70)
        Me.cbo_SendAdminCmd2.Name = "cbo_SendAdminCmd2"
        Me.cbo_SendAdminCmd2.Size = New System.Drawing.Size(100, 23)
        Me.cbo_SendAdminCmd2.TabIndex = 20
        '
        'cbo_SendAdminCmd1
        '
        Me.cbo_SendAdminCmd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SendAdminCmd1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SendAdminCmd1.FormattingEnabled = True
        Me.cbo_SendAdminCmd1.Location = New System.Drawing.Point(116, 70)
        Me.cbo_SendAdminCmd1.Name = "cbo_SendAdminCmd1"
        Me.cbo_SendAdminCmd1.Size = New System.Drawing.Size(100, 23)
        Me.cbo_SendAdminCmd1.TabIndex = 19
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(357, 28)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(37, 15)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Value"
        '
        'txt_SendAdminValue
        '
        Me.txt_SendAdminValue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SendAdminValue.Location = New System.Drawing.Point(329, 44)
        Me.txt_SendAdminValue.Name = "txt_SendAdminValue"
        Me.txt_SendAdminValue.Size = New System.Drawing.Size(100, 21)
        Me.txt_SendAdminValue.TabIndex = 17
        Me.txt_SendAdminValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(253, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 15)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Cmd2"
        '
        'txt_SendAdminCmd2
        '
        Me.txt_SendAdminCmd2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SendAdminCmd2.Location = New System.Drawing.Point(222, 44)
        Me.txt_SendAdminCmd2.Name = "txt_SendAdminCmd2"
        Me.txt_SendAdminCmd2.Size = New System.Drawing.Size(100, 21)
        Me.txt_SendAdminCmd2.TabIndex = 15
        Me.txt_SendAdminCmd2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(148, 28)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(41, 15)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Cmd1"
        '
        'txt_SendAdminCmd1
        '
        Me.txt_SendAdminCmd1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SendAdminCmd1.Location = New System.Drawing.Point(116, 44)
        Me.txt_SendAdminCmd1.Name = "txt_SendAdminCmd1"
        Me.txt_SendAdminCmd1.Size = New System.Drawing.Size(100, 21)
        Me.txt_SendAdminCmd1.TabIndex = 13
        Me.txt_SendAdminCmd1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(45, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(33, 15)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Host"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(406, 15)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "ACHTUNG!   NUR FÜR EXPERTEN!      Commando an Controller senden"
        '
        'btn_SendAdminCommand
        '
        Me.btn_SendAdminCommand.Enabled = False
        Me.btn_SendAdminCommand.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SendAdminCommand.Location = New System.Drawing.Point(437, 42)
        Me.btn_SendAdminCommand.Name = "btn_SendAdminCommand"
        Me.btn_SendAdminCommand.Size = New System.Drawing.Size(71, 25)
        Me.btn_SendAdminCommand.TabIndex = 10
        Me.btn_SendAdminCommand.Text = "Senden"
        Me.btn_SendAdminCommand.UseVisualStyleBackColor = True
        '
        'txt_SendAdminHost
        '
        Me.txt_SendAdminHost.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SendAdminHost.Location = New System.Drawing.Point(10, 44)
        Me.txt_SendAdminHost.Name = "txt_SendAdminHost"
        Me.txt_SendAdminHost.Size = New System.Drawing.Size(100, 21)
        Me.txt_SendAdminHost.TabIndex = 8
        Me.txt_SendAdminHost.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(20, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 15)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Stromkosten:"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightGray
        Me.Panel3.Controls.Add(Me.Label40)
        Me.Panel3.Controls.Add(Me.Label41)
        Me.Panel3.Controls.Add(Me.txt_KiloWattStundenPreis1)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.txt_KiloWattStundenPreis0)
        Me.Panel3.Location = New System.Drawing.Point(17, 106)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(317, 50)
        Me.Panel3.TabIndex = 28
        Me.Panel3.Tag = "ColBg_3"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(263, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(47, 15)
        Me.Label40.TabIndex = 13
        Me.Label40.Text = "€ / kWh"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(168, 18)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(40, 15)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "Tarif2:"
        '
        'txt_KiloWattStundenPreis1
        '
        Me.txt_KiloWattStundenPreis1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_KiloWattStundenPreis1.Location = New System.Drawing.Point(211, 15)
        Me.txt_KiloWattStundenPreis1.Name = "txt_KiloWattStundenPreis1"
        Me.txt_KiloWattStundenPreis1.Size = New System.Drawing.Size(50, 21)
        Me.txt_KiloWattStundenPreis1.TabIndex = 11
        Me.txt_KiloWattStundenPreis1.Text = "0.15"
        Me.txt_KiloWattStundenPreis1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(107, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 15)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "€ / kWh"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 15)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Tarif1:"
        '
        'txt_KiloWattStundenPreis0
        '
        Me.txt_KiloWattStundenPreis0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_KiloWattStundenPreis0.Location = New System.Drawing.Point(55, 15)
        Me.txt_KiloWattStundenPreis0.Name = "txt_KiloWattStundenPreis0"
        Me.txt_KiloWattStundenPreis0.Size = New System.Drawing.Size(50, 21)
        Me.txt_KiloWattStundenPreis0.TabIndex = 8
        Me.txt_KiloWattStundenPreis0.Text = "0.30"
        Me.txt_KiloWattStundenPreis0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'csNetworkOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label53)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Lab_Admin)
        Me.Controls.Add(Me.Panel_AdminCommands)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "csNetworkOption"
        Me.Size = New System.Drawing.Size(731, 424)
        Me.Tag = "ColBg_2"
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel_AdminCommands.ResumeLayout(False)
        Me.Panel_AdminCommands.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel10 As Panel
    Friend WithEvents btn_SetScreenSize As Button
    Friend WithEvents Panel13 As Panel
    Friend WithEvents txt_ScreenSizeBottom As TextBox
    Friend WithEvents Label55 As Label
    Friend WithEvents Panel12 As Panel
    Friend WithEvents Label56 As Label
    Friend WithEvents txt_ScreenSizeMiddle As TextBox
    Friend WithEvents Panel11 As Panel
    Friend WithEvents txt_ScreenSizeTop As TextBox
    Friend WithEvents Label54 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents txt_ScreenSizeWidth As TextBox
    Friend WithEvents chk_AutoScreenSize As CheckBox
    Friend WithEvents Label45 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents chk_writeExceptions2File As CheckBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label53 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents txt_LocalIP3 As TextBox
    Friend WithEvents txt_LocalIP2 As TextBox
    Friend WithEvents txt_LocalIP1 As TextBox
    Friend WithEvents txt_LocalIP0 As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents btn_RenewFirewallRule As Button
    Friend WithEvents btn_RemoveFirewallRule As Button
    Friend WithEvents Label17 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents chk_ActivEtageUG As CheckBox
    Friend WithEvents chk_ActivEtageEG As CheckBox
    Friend WithEvents chk_ActivEtageOG As CheckBox
    Friend WithEvents Lab_Admin As Label
    Friend WithEvents Panel_AdminCommands As Panel
    Friend WithEvents btn_OfflineWebPagePath As Button
    Friend WithEvents btn_ShowDebugForm As Button
    Friend WithEvents Lab_OfflineWebPagePath As Label
    Friend WithEvents cbo_SendAdminHost As ComboBox
    Friend WithEvents btn_createOfflineWebPage As Button
    Friend WithEvents cbo_SendAdminValue As ComboBox
    Friend WithEvents cbo_SendAdminCmd2 As ComboBox
    Friend WithEvents cbo_SendAdminCmd1 As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents txt_SendAdminValue As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents txt_SendAdminCmd2 As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents txt_SendAdminCmd1 As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents btn_SendAdminCommand As Button
    Friend WithEvents txt_SendAdminHost As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents txt_KiloWattStundenPreis1 As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents txt_KiloWattStundenPreis0 As TextBox
End Class
