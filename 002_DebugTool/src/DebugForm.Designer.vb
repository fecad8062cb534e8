<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DebugForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DebugForm))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbMotor = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_Motor = New System.Windows.Forms.TextBox()
        Me.cmdRollReset = New System.Windows.Forms.Button()
        Me.txt_Winkel = New System.Windows.Forms.TextBox()
        Me.txt_RollPos = New System.Windows.Forms.TextBox()
        Me.cmdRollPos = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gbSystem = New System.Windows.Forms.GroupBox()
        Me.cmdIDBroadCast = New System.Windows.Forms.Button()
        Me.cmdPortStatus = New System.Windows.Forms.Button()
        Me.cmdKontaktStatus = New System.Windows.Forms.Button()
        Me.gbOutport = New System.Windows.Forms.GroupBox()
        Me.cmdDimmerRead = New System.Windows.Forms.Button()
        Me.cmdDimmen = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_DimVal = New System.Windows.Forms.TextBox()
        Me.chkOutPort = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_OutPort = New System.Windows.Forms.TextBox()
        Me.gbInfrared = New System.Windows.Forms.GroupBox()
        Me.Shape2 = New System.Windows.Forms.Panel()
        Me.Shape1 = New System.Windows.Forms.Panel()
        Me.cbo_InfraredCmd = New System.Windows.Forms.ComboBox()
        Me.cmdIRSend = New System.Windows.Forms.Button()
        Me.cmd_ClearList = New System.Windows.Forms.Button()
        Me.btnReadWattage = New System.Windows.Forms.Button()
        Me.chk_WP1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_ZirkPumpe = New System.Windows.Forms.CheckBox()
        Me.chk_LadePumpe = New System.Windows.Forms.CheckBox()
        Me.chk_HeizPumpe = New System.Windows.Forms.CheckBox()
        Me.chk_SolePumpe = New System.Windows.Forms.CheckBox()
        Me.chk_WP2 = New System.Windows.Forms.CheckBox()
        Me.cmdReadEEProm = New System.Windows.Forms.Button()
        Me.txt_ReadEEPromAddress = New System.Windows.Forms.TextBox()
        Me.txt_ReadController = New System.Windows.Forms.TextBox()
        Me.cmdReadController = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Host = New System.Windows.Forms.TextBox()
        Me.btn_Browser = New System.Windows.Forms.Button()
        Me.txt_UsedInPort = New System.Windows.Forms.TextBox()
        Me.btnUsedInPort = New System.Windows.Forms.Button()
        Me.txt_UsedOutPort = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnUsedOutPort = New System.Windows.Forms.Button()
        Me.btn_Bin2Dec_InPort = New System.Windows.Forms.Button()
        Me.btn_Bin2Dec_OutPort = New System.Windows.Forms.Button()
        Me.Panel_Bin2Dec = New System.Windows.Forms.Panel()
        Me.btn_Bin2DecOK = New System.Windows.Forms.Button()
        Me.btn_ResetIO = New System.Windows.Forms.Button()
        Me.btn_ResetAVR = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_WriteEEPromData = New System.Windows.Forms.TextBox()
        Me.cmdWriteEEProm = New System.Windows.Forms.Button()
        Me.txt_WriteEEPromAddress = New System.Windows.Forms.TextBox()
        Me.GrpBoxIOPort = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CsListBox3 = New DalmeRex.csListBox()
        Me.CsListBox2 = New DalmeRex.csListBox()
        Me.CsDalmeRex1 = New DalmeRex.csDalmeRex()
        Me.chk_SetSMServerPort = New System.Windows.Forms.CheckBox()
        Me.gbMotor.SuspendLayout()
        Me.gbSystem.SuspendLayout()
        Me.gbOutport.SuspendLayout()
        Me.gbInfrared.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_Bin2Dec.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GrpBoxIOPort.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(604, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Out:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(814, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "ReceiveData:"
        '
        'gbMotor
        '
        Me.gbMotor.Controls.Add(Me.Label8)
        Me.gbMotor.Controls.Add(Me.txt_Motor)
        Me.gbMotor.Controls.Add(Me.cmdRollReset)
        Me.gbMotor.Controls.Add(Me.txt_Winkel)
        Me.gbMotor.Controls.Add(Me.txt_RollPos)
        Me.gbMotor.Controls.Add(Me.cmdRollPos)
        Me.gbMotor.Controls.Add(Me.Label5)
        Me.gbMotor.Controls.Add(Me.Label4)
        Me.gbMotor.Location = New System.Drawing.Point(12, 402)
        Me.gbMotor.Name = "gbMotor"
        Me.gbMotor.Size = New System.Drawing.Size(166, 120)
        Me.gbMotor.TabIndex = 7
        Me.gbMotor.TabStop = False
        Me.gbMotor.Text = "Motor"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Motor:"
        '
        'txt_Motor
        '
        Me.txt_Motor.Location = New System.Drawing.Point(45, 34)
        Me.txt_Motor.Name = "txt_Motor"
        Me.txt_Motor.Size = New System.Drawing.Size(32, 20)
        Me.txt_Motor.TabIndex = 21
        Me.txt_Motor.Text = "0"
        Me.txt_Motor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdRollReset
        '
        Me.cmdRollReset.Location = New System.Drawing.Point(6, 87)
        Me.cmdRollReset.Name = "cmdRollReset"
        Me.cmdRollReset.Size = New System.Drawing.Size(73, 23)
        Me.cmdRollReset.TabIndex = 20
        Me.cmdRollReset.Text = "Reset"
        Me.cmdRollReset.UseVisualStyleBackColor = True
        '
        'txt_Winkel
        '
        Me.txt_Winkel.Location = New System.Drawing.Point(126, 60)
        Me.txt_Winkel.Name = "txt_Winkel"
        Me.txt_Winkel.Size = New System.Drawing.Size(32, 20)
        Me.txt_Winkel.TabIndex = 19
        Me.txt_Winkel.Text = "50"
        Me.txt_Winkel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_RollPos
        '
        Me.txt_RollPos.Location = New System.Drawing.Point(85, 60)
        Me.txt_RollPos.Name = "txt_RollPos"
        Me.txt_RollPos.Size = New System.Drawing.Size(32, 20)
        Me.txt_RollPos.TabIndex = 18
        Me.txt_RollPos.Text = "50"
        Me.txt_RollPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdRollPos
        '
        Me.cmdRollPos.Location = New System.Drawing.Point(6, 59)
        Me.cmdRollPos.Name = "cmdRollPos"
        Me.cmdRollPos.Size = New System.Drawing.Size(73, 23)
        Me.cmdRollPos.TabIndex = 17
        Me.cmdRollPos.Text = "Fahren"
        Me.cmdRollPos.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(122, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Winkel"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(88, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Pos"
        '
        'gbSystem
        '
        Me.gbSystem.Controls.Add(Me.cmdIDBroadCast)
        Me.gbSystem.Controls.Add(Me.cmdPortStatus)
        Me.gbSystem.Controls.Add(Me.cmdKontaktStatus)
        Me.gbSystem.Location = New System.Drawing.Point(184, 402)
        Me.gbSystem.Name = "gbSystem"
        Me.gbSystem.Size = New System.Drawing.Size(114, 120)
        Me.gbSystem.TabIndex = 8
        Me.gbSystem.TabStop = False
        Me.gbSystem.Text = "System"
        '
        'cmdIDBroadCast
        '
        Me.cmdIDBroadCast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIDBroadCast.Location = New System.Drawing.Point(9, 83)
        Me.cmdIDBroadCast.Name = "cmdIDBroadCast"
        Me.cmdIDBroadCast.Size = New System.Drawing.Size(97, 26)
        Me.cmdIDBroadCast.TabIndex = 11
        Me.cmdIDBroadCast.Text = "ID BroadCast"
        Me.cmdIDBroadCast.UseVisualStyleBackColor = True
        '
        'cmdPortStatus
        '
        Me.cmdPortStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPortStatus.Location = New System.Drawing.Point(9, 50)
        Me.cmdPortStatus.Name = "cmdPortStatus"
        Me.cmdPortStatus.Size = New System.Drawing.Size(97, 26)
        Me.cmdPortStatus.TabIndex = 10
        Me.cmdPortStatus.Text = "Port Status"
        Me.cmdPortStatus.UseVisualStyleBackColor = True
        '
        'cmdKontaktStatus
        '
        Me.cmdKontaktStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKontaktStatus.Location = New System.Drawing.Point(9, 18)
        Me.cmdKontaktStatus.Name = "cmdKontaktStatus"
        Me.cmdKontaktStatus.Size = New System.Drawing.Size(97, 26)
        Me.cmdKontaktStatus.TabIndex = 9
        Me.cmdKontaktStatus.Text = "Kontakt Status"
        Me.cmdKontaktStatus.UseVisualStyleBackColor = True
        '
        'gbOutport
        '
        Me.gbOutport.Controls.Add(Me.cmdDimmerRead)
        Me.gbOutport.Controls.Add(Me.cmdDimmen)
        Me.gbOutport.Controls.Add(Me.Label7)
        Me.gbOutport.Controls.Add(Me.txt_DimVal)
        Me.gbOutport.Controls.Add(Me.chkOutPort)
        Me.gbOutport.Controls.Add(Me.Label6)
        Me.gbOutport.Controls.Add(Me.txt_OutPort)
        Me.gbOutport.Location = New System.Drawing.Point(329, 402)
        Me.gbOutport.Name = "gbOutport"
        Me.gbOutport.Size = New System.Drawing.Size(165, 120)
        Me.gbOutport.TabIndex = 9
        Me.gbOutport.TabStop = False
        Me.gbOutport.Text = "Ausgang"
        '
        'cmdDimmerRead
        '
        Me.cmdDimmerRead.Location = New System.Drawing.Point(77, 62)
        Me.cmdDimmerRead.Name = "cmdDimmerRead"
        Me.cmdDimmerRead.Size = New System.Drawing.Size(78, 23)
        Me.cmdDimmerRead.TabIndex = 22
        Me.cmdDimmerRead.Text = "Lesen"
        Me.cmdDimmerRead.UseVisualStyleBackColor = True
        '
        'cmdDimmen
        '
        Me.cmdDimmen.Location = New System.Drawing.Point(77, 89)
        Me.cmdDimmen.Name = "cmdDimmen"
        Me.cmdDimmen.Size = New System.Drawing.Size(78, 23)
        Me.cmdDimmen.TabIndex = 21
        Me.cmdDimmen.Text = "Schreiben"
        Me.cmdDimmen.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Dimmerwert"
        '
        'txt_DimVal
        '
        Me.txt_DimVal.Location = New System.Drawing.Point(11, 90)
        Me.txt_DimVal.Name = "txt_DimVal"
        Me.txt_DimVal.Size = New System.Drawing.Size(60, 20)
        Me.txt_DimVal.TabIndex = 9
        Me.txt_DimVal.Text = "100"
        Me.txt_DimVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkOutPort
        '
        Me.chkOutPort.AutoSize = True
        Me.chkOutPort.Location = New System.Drawing.Point(83, 34)
        Me.chkOutPort.Name = "chkOutPort"
        Me.chkOutPort.Size = New System.Drawing.Size(64, 17)
        Me.chkOutPort.TabIndex = 8
        Me.chkOutPort.Text = "Ein/Aus"
        Me.chkOutPort.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Port"
        '
        'txt_OutPort
        '
        Me.txt_OutPort.Location = New System.Drawing.Point(39, 32)
        Me.txt_OutPort.Name = "txt_OutPort"
        Me.txt_OutPort.Size = New System.Drawing.Size(32, 20)
        Me.txt_OutPort.TabIndex = 6
        Me.txt_OutPort.Text = "0"
        Me.txt_OutPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbInfrared
        '
        Me.gbInfrared.Controls.Add(Me.Shape2)
        Me.gbInfrared.Controls.Add(Me.Shape1)
        Me.gbInfrared.Controls.Add(Me.cbo_InfraredCmd)
        Me.gbInfrared.Controls.Add(Me.cmdIRSend)
        Me.gbInfrared.Location = New System.Drawing.Point(12, 528)
        Me.gbInfrared.Name = "gbInfrared"
        Me.gbInfrared.Size = New System.Drawing.Size(220, 86)
        Me.gbInfrared.TabIndex = 10
        Me.gbInfrared.TabStop = False
        Me.gbInfrared.Text = "Infrared"
        '
        'Shape2
        '
        Me.Shape2.BackColor = System.Drawing.Color.Lime
        Me.Shape2.Location = New System.Drawing.Point(172, 46)
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Size = New System.Drawing.Size(35, 21)
        Me.Shape2.TabIndex = 28
        '
        'Shape1
        '
        Me.Shape1.BackColor = System.Drawing.Color.Lime
        Me.Shape1.Location = New System.Drawing.Point(172, 19)
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Size = New System.Drawing.Size(35, 21)
        Me.Shape1.TabIndex = 27
        '
        'cbo_InfraredCmd
        '
        Me.cbo_InfraredCmd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_InfraredCmd.FormattingEnabled = True
        Me.cbo_InfraredCmd.Location = New System.Drawing.Point(6, 19)
        Me.cbo_InfraredCmd.Name = "cbo_InfraredCmd"
        Me.cbo_InfraredCmd.Size = New System.Drawing.Size(160, 21)
        Me.cbo_InfraredCmd.TabIndex = 26
        '
        'cmdIRSend
        '
        Me.cmdIRSend.Location = New System.Drawing.Point(6, 46)
        Me.cmdIRSend.Name = "cmdIRSend"
        Me.cmdIRSend.Size = New System.Drawing.Size(160, 23)
        Me.cmdIRSend.TabIndex = 14
        Me.cmdIRSend.Text = "Send IR-Cmd"
        Me.cmdIRSend.UseVisualStyleBackColor = True
        '
        'cmd_ClearList
        '
        Me.cmd_ClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ClearList.Location = New System.Drawing.Point(982, 714)
        Me.cmd_ClearList.Name = "cmd_ClearList"
        Me.cmd_ClearList.Size = New System.Drawing.Size(140, 31)
        Me.cmd_ClearList.TabIndex = 11
        Me.cmd_ClearList.Text = "Clear"
        Me.cmd_ClearList.UseVisualStyleBackColor = True
        '
        'btnReadWattage
        '
        Me.btnReadWattage.Location = New System.Drawing.Point(393, 539)
        Me.btnReadWattage.Name = "btnReadWattage"
        Me.btnReadWattage.Size = New System.Drawing.Size(91, 25)
        Me.btnReadWattage.TabIndex = 18
        Me.btnReadWattage.Text = "Read Leistung"
        Me.btnReadWattage.UseVisualStyleBackColor = True
        '
        'chk_WP1
        '
        Me.chk_WP1.AutoSize = True
        Me.chk_WP1.Location = New System.Drawing.Point(6, 19)
        Me.chk_WP1.Name = "chk_WP1"
        Me.chk_WP1.Size = New System.Drawing.Size(50, 17)
        Me.chk_WP1.TabIndex = 19
        Me.chk_WP1.Text = "WP1"
        Me.chk_WP1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_ZirkPumpe)
        Me.GroupBox1.Controls.Add(Me.chk_LadePumpe)
        Me.GroupBox1.Controls.Add(Me.chk_HeizPumpe)
        Me.GroupBox1.Controls.Add(Me.chk_SolePumpe)
        Me.GroupBox1.Controls.Add(Me.chk_WP2)
        Me.GroupBox1.Controls.Add(Me.chk_WP1)
        Me.GroupBox1.Location = New System.Drawing.Point(238, 528)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(149, 86)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Heizung"
        '
        'chk_ZirkPumpe
        '
        Me.chk_ZirkPumpe.AutoSize = True
        Me.chk_ZirkPumpe.Location = New System.Drawing.Point(6, 64)
        Me.chk_ZirkPumpe.Name = "chk_ZirkPumpe"
        Me.chk_ZirkPumpe.Size = New System.Drawing.Size(44, 17)
        Me.chk_ZirkPumpe.TabIndex = 24
        Me.chk_ZirkPumpe.Text = "Zirk"
        Me.chk_ZirkPumpe.UseVisualStyleBackColor = True
        '
        'chk_LadePumpe
        '
        Me.chk_LadePumpe.AutoSize = True
        Me.chk_LadePumpe.Location = New System.Drawing.Point(62, 42)
        Me.chk_LadePumpe.Name = "chk_LadePumpe"
        Me.chk_LadePumpe.Size = New System.Drawing.Size(83, 17)
        Me.chk_LadePumpe.TabIndex = 23
        Me.chk_LadePumpe.Text = "LadePumpe"
        Me.chk_LadePumpe.UseVisualStyleBackColor = True
        '
        'chk_HeizPumpe
        '
        Me.chk_HeizPumpe.AutoSize = True
        Me.chk_HeizPumpe.Location = New System.Drawing.Point(62, 65)
        Me.chk_HeizPumpe.Name = "chk_HeizPumpe"
        Me.chk_HeizPumpe.Size = New System.Drawing.Size(80, 17)
        Me.chk_HeizPumpe.TabIndex = 22
        Me.chk_HeizPumpe.Text = "HeizPumpe"
        Me.chk_HeizPumpe.UseVisualStyleBackColor = True
        '
        'chk_SolePumpe
        '
        Me.chk_SolePumpe.AutoSize = True
        Me.chk_SolePumpe.Location = New System.Drawing.Point(62, 19)
        Me.chk_SolePumpe.Name = "chk_SolePumpe"
        Me.chk_SolePumpe.Size = New System.Drawing.Size(80, 17)
        Me.chk_SolePumpe.TabIndex = 21
        Me.chk_SolePumpe.Text = "SolePumpe"
        Me.chk_SolePumpe.UseVisualStyleBackColor = True
        '
        'chk_WP2
        '
        Me.chk_WP2.AutoSize = True
        Me.chk_WP2.Location = New System.Drawing.Point(6, 42)
        Me.chk_WP2.Name = "chk_WP2"
        Me.chk_WP2.Size = New System.Drawing.Size(50, 17)
        Me.chk_WP2.TabIndex = 20
        Me.chk_WP2.Text = "WP2"
        Me.chk_WP2.UseVisualStyleBackColor = True
        '
        'cmdReadEEProm
        '
        Me.cmdReadEEProm.Location = New System.Drawing.Point(6, 21)
        Me.cmdReadEEProm.Name = "cmdReadEEProm"
        Me.cmdReadEEProm.Size = New System.Drawing.Size(91, 25)
        Me.cmdReadEEProm.TabIndex = 22
        Me.cmdReadEEProm.Text = "Read EEProm"
        Me.cmdReadEEProm.UseVisualStyleBackColor = True
        '
        'txt_ReadEEPromAddress
        '
        Me.txt_ReadEEPromAddress.Location = New System.Drawing.Point(104, 24)
        Me.txt_ReadEEPromAddress.Name = "txt_ReadEEPromAddress"
        Me.txt_ReadEEPromAddress.Size = New System.Drawing.Size(40, 20)
        Me.txt_ReadEEPromAddress.TabIndex = 23
        Me.txt_ReadEEPromAddress.Text = "0"
        Me.txt_ReadEEPromAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ReadController
        '
        Me.txt_ReadController.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_ReadController.Location = New System.Drawing.Point(6, 82)
        Me.txt_ReadController.Name = "txt_ReadController"
        Me.txt_ReadController.Size = New System.Drawing.Size(40, 20)
        Me.txt_ReadController.TabIndex = 25
        Me.txt_ReadController.Text = "1"
        Me.txt_ReadController.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdReadController
        '
        Me.cmdReadController.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReadController.Location = New System.Drawing.Point(52, 79)
        Me.cmdReadController.Name = "cmdReadController"
        Me.cmdReadController.Size = New System.Drawing.Size(100, 25)
        Me.cmdReadController.TabIndex = 24
        Me.cmdReadController.Text = "Read All"
        Me.cmdReadController.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Host:"
        '
        'txt_Host
        '
        Me.txt_Host.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_Host.Location = New System.Drawing.Point(52, 21)
        Me.txt_Host.Name = "txt_Host"
        Me.txt_Host.Size = New System.Drawing.Size(100, 20)
        Me.txt_Host.TabIndex = 26
        Me.txt_Host.Text = "controller.example"
        Me.txt_Host.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Browser
        '
        Me.btn_Browser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Browser.Location = New System.Drawing.Point(52, 47)
        Me.btn_Browser.Name = "btn_Browser"
        Me.btn_Browser.Size = New System.Drawing.Size(100, 25)
        Me.btn_Browser.TabIndex = 28
        Me.btn_Browser.Text = "Browser"
        Me.btn_Browser.UseVisualStyleBackColor = True
        '
        'txt_UsedInPort
        '
        Me.txt_UsedInPort.Location = New System.Drawing.Point(91, 55)
        Me.txt_UsedInPort.Name = "txt_UsedInPort"
        Me.txt_UsedInPort.Size = New System.Drawing.Size(40, 20)
        Me.txt_UsedInPort.TabIndex = 30
        Me.txt_UsedInPort.Text = "0"
        Me.txt_UsedInPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnUsedInPort
        '
        Me.btnUsedInPort.Location = New System.Drawing.Point(6, 52)
        Me.btnUsedInPort.Name = "btnUsedInPort"
        Me.btnUsedInPort.Size = New System.Drawing.Size(79, 25)
        Me.btnUsedInPort.TabIndex = 29
        Me.btnUsedInPort.Text = "UsedInPort"
        Me.btnUsedInPort.UseVisualStyleBackColor = True
        '
        'txt_UsedOutPort
        '
        Me.txt_UsedOutPort.Location = New System.Drawing.Point(91, 24)
        Me.txt_UsedOutPort.Name = "txt_UsedOutPort"
        Me.txt_UsedOutPort.Size = New System.Drawing.Size(40, 20)
        Me.txt_UsedOutPort.TabIndex = 31
        Me.txt_UsedOutPort.Text = "0"
        Me.txt_UsedOutPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(109, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Addr"
        '
        'btnUsedOutPort
        '
        Me.btnUsedOutPort.Location = New System.Drawing.Point(6, 21)
        Me.btnUsedOutPort.Name = "btnUsedOutPort"
        Me.btnUsedOutPort.Size = New System.Drawing.Size(79, 25)
        Me.btnUsedOutPort.TabIndex = 33
        Me.btnUsedOutPort.Text = "UsedOutPort"
        Me.btnUsedOutPort.UseVisualStyleBackColor = True
        '
        'btn_Bin2Dec_InPort
        '
        Me.btn_Bin2Dec_InPort.Location = New System.Drawing.Point(137, 54)
        Me.btn_Bin2Dec_InPort.Name = "btn_Bin2Dec_InPort"
        Me.btn_Bin2Dec_InPort.Size = New System.Drawing.Size(24, 20)
        Me.btn_Bin2Dec_InPort.TabIndex = 34
        Me.btn_Bin2Dec_InPort.Text = "..."
        Me.btn_Bin2Dec_InPort.UseVisualStyleBackColor = True
        '
        'btn_Bin2Dec_OutPort
        '
        Me.btn_Bin2Dec_OutPort.Location = New System.Drawing.Point(137, 23)
        Me.btn_Bin2Dec_OutPort.Name = "btn_Bin2Dec_OutPort"
        Me.btn_Bin2Dec_OutPort.Size = New System.Drawing.Size(24, 20)
        Me.btn_Bin2Dec_OutPort.TabIndex = 35
        Me.btn_Bin2Dec_OutPort.Text = "..."
        Me.btn_Bin2Dec_OutPort.UseVisualStyleBackColor = True
        '
        'Panel_Bin2Dec
        '
        Me.Panel_Bin2Dec.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel_Bin2Dec.Controls.Add(Me.btn_Bin2DecOK)
        Me.Panel_Bin2Dec.Location = New System.Drawing.Point(506, 553)
        Me.Panel_Bin2Dec.Name = "Panel_Bin2Dec"
        Me.Panel_Bin2Dec.Size = New System.Drawing.Size(290, 47)
        Me.Panel_Bin2Dec.TabIndex = 36
        Me.Panel_Bin2Dec.Visible = False
        '
        'btn_Bin2DecOK
        '
        Me.btn_Bin2DecOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Bin2DecOK.Location = New System.Drawing.Point(245, 12)
        Me.btn_Bin2DecOK.Name = "btn_Bin2DecOK"
        Me.btn_Bin2DecOK.Size = New System.Drawing.Size(36, 25)
        Me.btn_Bin2DecOK.TabIndex = 35
        Me.btn_Bin2DecOK.Text = "Ok"
        Me.btn_Bin2DecOK.UseVisualStyleBackColor = True
        '
        'btn_ResetIO
        '
        Me.btn_ResetIO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_ResetIO.Location = New System.Drawing.Point(6, 81)
        Me.btn_ResetIO.Name = "btn_ResetIO"
        Me.btn_ResetIO.Size = New System.Drawing.Size(79, 25)
        Me.btn_ResetIO.TabIndex = 38
        Me.btn_ResetIO.Text = "Reset IO"
        Me.btn_ResetIO.UseVisualStyleBackColor = True
        '
        'btn_ResetAVR
        '
        Me.btn_ResetAVR.Location = New System.Drawing.Point(12, 709)
        Me.btn_ResetAVR.Name = "btn_ResetAVR"
        Me.btn_ResetAVR.Size = New System.Drawing.Size(79, 26)
        Me.btn_ResetAVR.TabIndex = 39
        Me.btn_ResetAVR.Text = "ResetAVR"
        Me.btn_ResetAVR.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txt_WriteEEPromData)
        Me.GroupBox2.Controls.Add(Me.cmdWriteEEProm)
        Me.GroupBox2.Controls.Add(Me.txt_WriteEEPromAddress)
        Me.GroupBox2.Controls.Add(Me.cmdReadEEProm)
        Me.GroupBox2.Controls.Add(Me.txt_ReadEEPromAddress)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 620)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 83)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "EEProm"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(156, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Data"
        '
        'txt_WriteEEPromData
        '
        Me.txt_WriteEEPromData.Location = New System.Drawing.Point(150, 55)
        Me.txt_WriteEEPromData.Name = "txt_WriteEEPromData"
        Me.txt_WriteEEPromData.Size = New System.Drawing.Size(40, 20)
        Me.txt_WriteEEPromData.TabIndex = 35
        Me.txt_WriteEEPromData.Text = "0"
        Me.txt_WriteEEPromData.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdWriteEEProm
        '
        Me.cmdWriteEEProm.Location = New System.Drawing.Point(6, 52)
        Me.cmdWriteEEProm.Name = "cmdWriteEEProm"
        Me.cmdWriteEEProm.Size = New System.Drawing.Size(91, 25)
        Me.cmdWriteEEProm.TabIndex = 33
        Me.cmdWriteEEProm.Text = "Write EEProm"
        Me.cmdWriteEEProm.UseVisualStyleBackColor = True
        '
        'txt_WriteEEPromAddress
        '
        Me.txt_WriteEEPromAddress.Location = New System.Drawing.Point(104, 55)
        Me.txt_WriteEEPromAddress.Name = "txt_WriteEEPromAddress"
        Me.txt_WriteEEPromAddress.Size = New System.Drawing.Size(40, 20)
        Me.txt_WriteEEPromAddress.TabIndex = 34
        Me.txt_WriteEEPromAddress.Text = "0"
        Me.txt_WriteEEPromAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GrpBoxIOPort
        '
        Me.GrpBoxIOPort.Controls.Add(Me.btnUsedOutPort)
        Me.GrpBoxIOPort.Controls.Add(Me.btnUsedInPort)
        Me.GrpBoxIOPort.Controls.Add(Me.txt_UsedInPort)
        Me.GrpBoxIOPort.Controls.Add(Me.btn_ResetIO)
        Me.GrpBoxIOPort.Controls.Add(Me.txt_UsedOutPort)
        Me.GrpBoxIOPort.Controls.Add(Me.btn_Bin2Dec_InPort)
        Me.GrpBoxIOPort.Controls.Add(Me.btn_Bin2Dec_OutPort)
        Me.GrpBoxIOPort.Location = New System.Drawing.Point(220, 620)
        Me.GrpBoxIOPort.Name = "GrpBoxIOPort"
        Me.GrpBoxIOPort.Size = New System.Drawing.Size(171, 112)
        Me.GrpBoxIOPort.TabIndex = 0
        Me.GrpBoxIOPort.TabStop = False
        Me.GrpBoxIOPort.Text = "IO-Port"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Host)
        Me.GroupBox4.Controls.Add(Me.btn_Browser)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.cmdReadController)
        Me.GroupBox4.Controls.Add(Me.txt_ReadController)
        Me.GroupBox4.Location = New System.Drawing.Point(397, 620)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(163, 112)
        Me.GroupBox4.TabIndex = 41
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Controller"
        '
        'CsListBox3
        '
        Me.CsListBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CsListBox3.BackColor = System.Drawing.Color.White
        Me.CsListBox3.Capacity = 1000
        Me.CsListBox3.EnsureLastItemVisible = True
        Me.CsListBox3.Location = New System.Drawing.Point(811, 20)
        Me.CsListBox3.Name = "CsListBox3"
        Me.CsListBox3.Size = New System.Drawing.Size(312, 688)
        Me.CsListBox3.TabIndex = 16
        Me.CsListBox3.ForeColor = System.Drawing.SystemColors.ControlText
        '
        'CsListBox2
        '
        Me.CsListBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CsListBox2.BackColor = System.Drawing.Color.White
        Me.CsListBox2.Capacity = 1000
        Me.CsListBox2.EnsureLastItemVisible = True
        Me.CsListBox2.Location = New System.Drawing.Point(601, 20)
        Me.CsListBox2.Name = "CsListBox2"
        Me.CsListBox2.Size = New System.Drawing.Size(204, 688)
        Me.CsListBox2.TabIndex = 15
        Me.CsListBox2.ForeColor = System.Drawing.SystemColors.ControlText
        '
        'CsDalmeRex1
        '
        Me.CsDalmeRex1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.CsDalmeRex1.Location = New System.Drawing.Point(12, 20)
        Me.CsDalmeRex1.MinimumSize = New System.Drawing.Size(540, 350)
        Me.CsDalmeRex1.Name = "CsDalmeRex1"
        Me.CsDalmeRex1.Size = New System.Drawing.Size(580, 360)
        Me.CsDalmeRex1.TabIndex = 0
        '
        'chk_SetSMServerPort
        '
        Me.chk_SetSMServerPort.AutoSize = True
        Me.chk_SetSMServerPort.Location = New System.Drawing.Point(396, 578)
        Me.chk_SetSMServerPort.Name = "chk_SetSMServerPort"
        Me.chk_SetSMServerPort.Size = New System.Drawing.Size(118, 17)
        Me.chk_SetSMServerPort.TabIndex = 42
        Me.chk_SetSMServerPort.Text = "Setze Server + Port"
        Me.chk_SetSMServerPort.UseVisualStyleBackColor = True
        '
        'DebugForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(1135, 755)
        Me.Controls.Add(Me.chk_SetSMServerPort)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GrpBoxIOPort)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btn_ResetAVR)
        Me.Controls.Add(Me.Panel_Bin2Dec)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnReadWattage)
        Me.Controls.Add(Me.CsListBox3)
        Me.Controls.Add(Me.CsListBox2)
        Me.Controls.Add(Me.cmd_ClearList)
        Me.Controls.Add(Me.gbInfrared)
        Me.Controls.Add(Me.gbOutport)
        Me.Controls.Add(Me.gbSystem)
        Me.Controls.Add(Me.gbMotor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CsDalmeRex1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(900, 760)
        Me.Name = "DebugForm"
        Me.Text = "DalmeRex - DebugTool"
        Me.gbMotor.ResumeLayout(False)
        Me.gbMotor.PerformLayout()
        Me.gbSystem.ResumeLayout(False)
        Me.gbOutport.ResumeLayout(False)
        Me.gbOutport.PerformLayout()
        Me.gbInfrared.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel_Bin2Dec.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GrpBoxIOPort.ResumeLayout(False)
        Me.GrpBoxIOPort.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CsDalmeRex1 As DalmeRex.csDalmeRex
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbMotor As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRollReset As System.Windows.Forms.Button
    Friend WithEvents txt_Winkel As System.Windows.Forms.TextBox
    Friend WithEvents txt_RollPos As System.Windows.Forms.TextBox
    Friend WithEvents cmdRollPos As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gbSystem As System.Windows.Forms.GroupBox
    Friend WithEvents gbOutport As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPortStatus As System.Windows.Forms.Button
    Friend WithEvents cmdKontaktStatus As System.Windows.Forms.Button
    Friend WithEvents cmdDimmen As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_DimVal As System.Windows.Forms.TextBox
    Friend WithEvents chkOutPort As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_OutPort As System.Windows.Forms.TextBox
    Friend WithEvents cmdDimmerRead As System.Windows.Forms.Button
    Friend WithEvents gbInfrared As System.Windows.Forms.GroupBox
    Friend WithEvents cmdIRSend As System.Windows.Forms.Button
    Friend WithEvents cmd_ClearList As System.Windows.Forms.Button
    Friend WithEvents cbo_InfraredCmd As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_Motor As System.Windows.Forms.TextBox
    Friend WithEvents CsListBox2 As DalmeRex.csListBox
    Friend WithEvents CsListBox3 As DalmeRex.csListBox
    Friend WithEvents Shape2 As System.Windows.Forms.Panel
    Friend WithEvents Shape1 As System.Windows.Forms.Panel
    Friend WithEvents cmdIDBroadCast As System.Windows.Forms.Button
    Friend WithEvents btnReadWattage As System.Windows.Forms.Button
    Friend WithEvents chk_WP1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_ZirkPumpe As System.Windows.Forms.CheckBox
    Friend WithEvents chk_LadePumpe As System.Windows.Forms.CheckBox
    Friend WithEvents chk_HeizPumpe As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SolePumpe As System.Windows.Forms.CheckBox
    Friend WithEvents chk_WP2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdReadEEProm As System.Windows.Forms.Button
    Friend WithEvents txt_ReadEEPromAddress As System.Windows.Forms.TextBox
    Friend WithEvents txt_ReadController As System.Windows.Forms.TextBox
    Friend WithEvents cmdReadController As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_Host As System.Windows.Forms.TextBox
    Friend WithEvents btn_Browser As System.Windows.Forms.Button
    Friend WithEvents txt_UsedInPort As System.Windows.Forms.TextBox
    Friend WithEvents btnUsedInPort As System.Windows.Forms.Button
    Friend WithEvents txt_UsedOutPort As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnUsedOutPort As System.Windows.Forms.Button
    Friend WithEvents btn_Bin2Dec_InPort As System.Windows.Forms.Button
    Friend WithEvents btn_Bin2Dec_OutPort As System.Windows.Forms.Button
    Friend WithEvents Panel_Bin2Dec As System.Windows.Forms.Panel
    Friend WithEvents btn_Bin2DecOK As System.Windows.Forms.Button
    Friend WithEvents btn_ResetIO As System.Windows.Forms.Button
    Friend WithEvents btn_ResetAVR As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBoxIOPort As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_WriteEEPromData As System.Windows.Forms.TextBox
    Friend WithEvents cmdWriteEEProm As System.Windows.Forms.Button
    Friend WithEvents txt_WriteEEPromAddress As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_SetSMServerPort As System.Windows.Forms.CheckBox

End Class
