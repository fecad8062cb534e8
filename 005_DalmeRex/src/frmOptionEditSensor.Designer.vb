<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionEditSensor
    Inherits DalmeRex.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptionEditSensor))
        Me.cbo_SensorPort = New DalmeRex.csComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cbo_SensorTarif = New System.Windows.Forms.ComboBox()
        Me.Lab_Tarif = New System.Windows.Forms.Label()
        Me.cbo_SensorFunktion = New DalmeRex.csComboBox()
        Me.Lab_Port = New System.Windows.Forms.Label()
        Me.btn_SensorCancel = New System.Windows.Forms.Button()
        Me.Lab_Funktion = New System.Windows.Forms.Label()
        Me.btn_SensorOk = New System.Windows.Forms.Button()
        Me.cbo_SensorKennLinie = New System.Windows.Forms.ComboBox()
        Me.Lab_Name = New System.Windows.Forms.Label()
        Me.Lab_Kennlinie = New System.Windows.Forms.Label()
        Me.txt_SensorName = New System.Windows.Forms.TextBox()
        Me.lab_SensorErrorMsg = New System.Windows.Forms.Label()
        Me.tlp_Port = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_IR = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_IRBits = New System.Windows.Forms.TextBox()
        Me.Lab_IRbits = New System.Windows.Forms.Label()
        Me.IR_Link = New System.Windows.Forms.LinkLabel()
        Me.Lab_IRprotocol = New System.Windows.Forms.Label()
        Me.Lab_IRcode = New System.Windows.Forms.Label()
        Me.txt_IRCode = New System.Windows.Forms.TextBox()
        Me.txt_IRProtocol = New System.Windows.Forms.TextBox()
        Me.chk_IRread = New System.Windows.Forms.CheckBox()
        Me.tpl_Funktion = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_Script = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_ScriptPath = New System.Windows.Forms.TextBox()
        Me.txt_ScriptParameter = New System.Windows.Forms.TextBox()
        Me.btn_ScriptOFD = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_EditScript = New System.Windows.Forms.Button()
        Me.tlp_Port.SuspendLayout()
        Me.tlp_IR.SuspendLayout()
        Me.tpl_Funktion.SuspendLayout()
        Me.tlp_Script.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbo_SensorPort
        '
        Me.cbo_SensorPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_SensorPort.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbo_SensorPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SensorPort.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SensorPort.FormattingEnabled = True
        Me.cbo_SensorPort.ItemColor = CType(resources.GetObject("cbo_SensorPort.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cbo_SensorPort.ItemEnabled = CType(resources.GetObject("cbo_SensorPort.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cbo_SensorPort.Location = New System.Drawing.Point(3, 23)
        Me.cbo_SensorPort.Name = "cbo_SensorPort"
        Me.cbo_SensorPort.Size = New System.Drawing.Size(240, 22)
        Me.cbo_SensorPort.TabIndex = 76
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label66.Location = New System.Drawing.Point(9, 138)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(17, 15)
        Me.Label66.TabIndex = 75
        Me.Label66.Text = "3."
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label65.Location = New System.Drawing.Point(9, 85)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(17, 15)
        Me.Label65.TabIndex = 74
        Me.Label65.Text = "2."
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label64.Location = New System.Drawing.Point(9, 30)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(17, 15)
        Me.Label64.TabIndex = 73
        Me.Label64.Text = "1."
        '
        'cbo_SensorTarif
        '
        Me.cbo_SensorTarif.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_SensorTarif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SensorTarif.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_SensorTarif.FormattingEnabled = True
        Me.cbo_SensorTarif.Location = New System.Drawing.Point(249, 23)
        Me.cbo_SensorTarif.Name = "cbo_SensorTarif"
        Me.cbo_SensorTarif.Size = New System.Drawing.Size(240, 23)
        Me.cbo_SensorTarif.TabIndex = 71
        '
        'Lab_Tarif
        '
        Me.Lab_Tarif.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Tarif.AutoSize = True
        Me.Lab_Tarif.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Tarif.Location = New System.Drawing.Point(249, 2)
        Me.Lab_Tarif.Name = "Lab_Tarif"
        Me.Lab_Tarif.Size = New System.Drawing.Size(30, 15)
        Me.Lab_Tarif.TabIndex = 72
        Me.Lab_Tarif.Text = "Tarif"
        '
        'cbo_SensorFunktion
        '
        Me.cbo_SensorFunktion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_SensorFunktion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbo_SensorFunktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SensorFunktion.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_SensorFunktion.FormattingEnabled = True
        Me.cbo_SensorFunktion.ItemColor = CType(resources.GetObject("cbo_SensorFunktion.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cbo_SensorFunktion.ItemEnabled = CType(resources.GetObject("cbo_SensorFunktion.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cbo_SensorFunktion.Location = New System.Drawing.Point(3, 23)
        Me.cbo_SensorFunktion.Name = "cbo_SensorFunktion"
        Me.cbo_SensorFunktion.Size = New System.Drawing.Size(240, 22)
        Me.cbo_SensorFunktion.TabIndex = 63
        '
        'Lab_Port
        '
        Me.Lab_Port.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Port.AutoSize = True
        Me.Lab_Port.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Port.Location = New System.Drawing.Point(3, 2)
        Me.Lab_Port.Name = "Lab_Port"
        Me.Lab_Port.Size = New System.Drawing.Size(29, 15)
        Me.Lab_Port.TabIndex = 65
        Me.Lab_Port.Text = "Port"
        '
        'btn_SensorCancel
        '
        Me.btn_SensorCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SensorCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SensorCancel.Location = New System.Drawing.Point(440, 177)
        Me.btn_SensorCancel.Name = "btn_SensorCancel"
        Me.btn_SensorCancel.Size = New System.Drawing.Size(80, 28)
        Me.btn_SensorCancel.TabIndex = 70
        Me.btn_SensorCancel.Text = "Abbrechen"
        Me.btn_SensorCancel.UseVisualStyleBackColor = True
        '
        'Lab_Funktion
        '
        Me.Lab_Funktion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Funktion.AutoSize = True
        Me.Lab_Funktion.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Funktion.Location = New System.Drawing.Point(3, 2)
        Me.Lab_Funktion.Name = "Lab_Funktion"
        Me.Lab_Funktion.Size = New System.Drawing.Size(54, 15)
        Me.Lab_Funktion.TabIndex = 66
        Me.Lab_Funktion.Text = "Funktion"
        '
        'btn_SensorOk
        '
        Me.btn_SensorOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SensorOk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SensorOk.Location = New System.Drawing.Point(361, 177)
        Me.btn_SensorOk.Name = "btn_SensorOk"
        Me.btn_SensorOk.Size = New System.Drawing.Size(73, 28)
        Me.btn_SensorOk.TabIndex = 69
        Me.btn_SensorOk.Text = "Ok"
        Me.btn_SensorOk.UseVisualStyleBackColor = True
        '
        'cbo_SensorKennLinie
        '
        Me.cbo_SensorKennLinie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_SensorKennLinie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SensorKennLinie.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_SensorKennLinie.FormattingEnabled = True
        Me.cbo_SensorKennLinie.Location = New System.Drawing.Point(249, 23)
        Me.cbo_SensorKennLinie.Name = "cbo_SensorKennLinie"
        Me.cbo_SensorKennLinie.Size = New System.Drawing.Size(240, 23)
        Me.cbo_SensorKennLinie.TabIndex = 67
        '
        'Lab_Name
        '
        Me.Lab_Name.AutoSize = True
        Me.Lab_Name.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Name.Location = New System.Drawing.Point(33, 10)
        Me.Lab_Name.Name = "Lab_Name"
        Me.Lab_Name.Size = New System.Drawing.Size(88, 15)
        Me.Lab_Name.TabIndex = 64
        Me.Lab_Name.Text = "Sensor-Name:"
        '
        'Lab_Kennlinie
        '
        Me.Lab_Kennlinie.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Kennlinie.AutoSize = True
        Me.Lab_Kennlinie.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Kennlinie.Location = New System.Drawing.Point(249, 2)
        Me.Lab_Kennlinie.Name = "Lab_Kennlinie"
        Me.Lab_Kennlinie.Size = New System.Drawing.Size(59, 15)
        Me.Lab_Kennlinie.TabIndex = 68
        Me.Lab_Kennlinie.Text = "Kennlinie"
        '
        'txt_SensorName
        '
        Me.txt_SensorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SensorName.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txt_SensorName.Location = New System.Drawing.Point(30, 27)
        Me.txt_SensorName.Name = "txt_SensorName"
        Me.txt_SensorName.Size = New System.Drawing.Size(489, 21)
        Me.txt_SensorName.TabIndex = 61
        '
        'lab_SensorErrorMsg
        '
        Me.lab_SensorErrorMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_SensorErrorMsg.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_SensorErrorMsg.ForeColor = System.Drawing.Color.Red
        Me.lab_SensorErrorMsg.Location = New System.Drawing.Point(9, 170)
        Me.lab_SensorErrorMsg.Name = "lab_SensorErrorMsg"
        Me.lab_SensorErrorMsg.Size = New System.Drawing.Size(340, 41)
        Me.lab_SensorErrorMsg.TabIndex = 62
        Me.lab_SensorErrorMsg.Tag = "rot"
        Me.lab_SensorErrorMsg.Text = "ErrorMessage"
        Me.lab_SensorErrorMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lab_SensorErrorMsg.Visible = False
        '
        'tlp_Port
        '
        Me.tlp_Port.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_Port.ColumnCount = 2
        Me.tlp_Port.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlp_Port.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlp_Port.Controls.Add(Me.Lab_Port, 0, 0)
        Me.tlp_Port.Controls.Add(Me.cbo_SensorPort, 0, 1)
        Me.tlp_Port.Controls.Add(Me.Lab_Tarif, 1, 0)
        Me.tlp_Port.Controls.Add(Me.cbo_SensorTarif, 1, 1)
        Me.tlp_Port.Location = New System.Drawing.Point(28, 113)
        Me.tlp_Port.Name = "tlp_Port"
        Me.tlp_Port.RowCount = 2
        Me.tlp_Port.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_Port.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Port.Size = New System.Drawing.Size(492, 50)
        Me.tlp_Port.TabIndex = 77
        '
        'tlp_IR
        '
        Me.tlp_IR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_IR.ColumnCount = 4
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlp_IR.Controls.Add(Me.txt_IRBits, 2, 1)
        Me.tlp_IR.Controls.Add(Me.Lab_IRbits, 2, 0)
        Me.tlp_IR.Controls.Add(Me.IR_Link, 3, 0)
        Me.tlp_IR.Controls.Add(Me.Lab_IRprotocol, 1, 0)
        Me.tlp_IR.Controls.Add(Me.Lab_IRcode, 0, 0)
        Me.tlp_IR.Controls.Add(Me.txt_IRCode, 0, 1)
        Me.tlp_IR.Controls.Add(Me.txt_IRProtocol, 1, 1)
        Me.tlp_IR.Controls.Add(Me.chk_IRread, 3, 1)
        Me.tlp_IR.Location = New System.Drawing.Point(46, 168)
        Me.tlp_IR.Name = "tlp_IR"
        Me.tlp_IR.RowCount = 2
        Me.tlp_IR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_IR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_IR.Size = New System.Drawing.Size(405, 50)
        Me.tlp_IR.TabIndex = 78
        Me.tlp_IR.Visible = False
        '
        'txt_IRBits
        '
        Me.txt_IRBits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRBits.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRBits.Location = New System.Drawing.Point(263, 23)
        Me.txt_IRBits.Name = "txt_IRBits"
        Me.txt_IRBits.Size = New System.Drawing.Size(49, 21)
        Me.txt_IRBits.TabIndex = 81
        '
        'Lab_IRbits
        '
        Me.Lab_IRbits.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_IRbits.AutoSize = True
        Me.Lab_IRbits.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_IRbits.Location = New System.Drawing.Point(263, 2)
        Me.Lab_IRbits.Name = "Lab_IRbits"
        Me.Lab_IRbits.Size = New System.Drawing.Size(28, 15)
        Me.Lab_IRbits.TabIndex = 80
        Me.Lab_IRbits.Text = "Bits"
        '
        'IR_Link
        '
        Me.IR_Link.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IR_Link.AutoSize = True
        Me.IR_Link.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.IR_Link.Location = New System.Drawing.Point(318, 2)
        Me.IR_Link.Name = "IR_Link"
        Me.IR_Link.Size = New System.Drawing.Size(44, 15)
        Me.IR_Link.TabIndex = 79
        Me.IR_Link.TabStop = True
        Me.IR_Link.Text = "Codes"
        '
        'Lab_IRprotocol
        '
        Me.Lab_IRprotocol.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_IRprotocol.AutoSize = True
        Me.Lab_IRprotocol.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_IRprotocol.Location = New System.Drawing.Point(203, 2)
        Me.Lab_IRprotocol.Name = "Lab_IRprotocol"
        Me.Lab_IRprotocol.Size = New System.Drawing.Size(52, 15)
        Me.Lab_IRprotocol.TabIndex = 77
        Me.Lab_IRprotocol.Text = "Protocol"
        '
        'Lab_IRcode
        '
        Me.Lab_IRcode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_IRcode.AutoSize = True
        Me.Lab_IRcode.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_IRcode.Location = New System.Drawing.Point(3, 2)
        Me.Lab_IRcode.Name = "Lab_IRcode"
        Me.Lab_IRcode.Size = New System.Drawing.Size(37, 15)
        Me.Lab_IRcode.TabIndex = 76
        Me.Lab_IRcode.Text = "Code"
        '
        'txt_IRCode
        '
        Me.txt_IRCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRCode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRCode.Location = New System.Drawing.Point(3, 23)
        Me.txt_IRCode.Name = "txt_IRCode"
        Me.txt_IRCode.Size = New System.Drawing.Size(194, 21)
        Me.txt_IRCode.TabIndex = 72
        '
        'txt_IRProtocol
        '
        Me.txt_IRProtocol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRProtocol.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRProtocol.Location = New System.Drawing.Point(203, 23)
        Me.txt_IRProtocol.Name = "txt_IRProtocol"
        Me.txt_IRProtocol.Size = New System.Drawing.Size(54, 21)
        Me.txt_IRProtocol.TabIndex = 73
        '
        'chk_IRread
        '
        Me.chk_IRread.AutoSize = True
        Me.chk_IRread.Checked = True
        Me.chk_IRread.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_IRread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_IRread.Location = New System.Drawing.Point(318, 23)
        Me.chk_IRread.Name = "chk_IRread"
        Me.chk_IRread.Size = New System.Drawing.Size(84, 24)
        Me.chk_IRread.TabIndex = 74
        Me.chk_IRread.Text = "IR-Empfang"
        Me.chk_IRread.UseVisualStyleBackColor = True
        '
        'tpl_Funktion
        '
        Me.tpl_Funktion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl_Funktion.ColumnCount = 2
        Me.tpl_Funktion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Funktion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpl_Funktion.Controls.Add(Me.Lab_Funktion, 0, 0)
        Me.tpl_Funktion.Controls.Add(Me.cbo_SensorFunktion, 0, 1)
        Me.tpl_Funktion.Controls.Add(Me.Lab_Kennlinie, 1, 0)
        Me.tpl_Funktion.Controls.Add(Me.cbo_SensorKennLinie, 1, 1)
        Me.tpl_Funktion.Location = New System.Drawing.Point(28, 59)
        Me.tpl_Funktion.Name = "tpl_Funktion"
        Me.tpl_Funktion.RowCount = 2
        Me.tpl_Funktion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpl_Funktion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpl_Funktion.Size = New System.Drawing.Size(492, 50)
        Me.tpl_Funktion.TabIndex = 79
        '
        'tlp_Script
        '
        Me.tlp_Script.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_Script.ColumnCount = 4
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.tlp_Script.Controls.Add(Me.Label3, 0, 0)
        Me.tlp_Script.Controls.Add(Me.btn_ScriptOFD, 1, 1)
        Me.tlp_Script.Controls.Add(Me.txt_ScriptPath, 0, 1)
        Me.tlp_Script.Controls.Add(Me.txt_ScriptParameter, 3, 1)
        Me.tlp_Script.Controls.Add(Me.btn_EditScript, 2, 1)
        Me.tlp_Script.Controls.Add(Me.Label1, 3, 0)
        Me.tlp_Script.Location = New System.Drawing.Point(127, 3)
        Me.tlp_Script.Name = "tlp_Script"
        Me.tlp_Script.RowCount = 2
        Me.tlp_Script.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_Script.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Script.Size = New System.Drawing.Size(480, 50)
        Me.tlp_Script.TabIndex = 80
        Me.tlp_Script.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.tlp_Script.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(3, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Script"
        '
        'txt_ScriptPath
        '
        Me.txt_ScriptPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_ScriptPath.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScriptPath.Location = New System.Drawing.Point(3, 23)
        Me.txt_ScriptPath.Name = "txt_ScriptPath"
        Me.txt_ScriptPath.Size = New System.Drawing.Size(264, 22)
        Me.txt_ScriptPath.TabIndex = 72
        '
        'txt_ScriptParameter
        '
        Me.txt_ScriptParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_ScriptParameter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScriptParameter.Location = New System.Drawing.Point(358, 23)
        Me.txt_ScriptParameter.Name = "txt_ScriptParameter"
        Me.txt_ScriptParameter.Size = New System.Drawing.Size(119, 22)
        Me.txt_ScriptParameter.TabIndex = 79
        '
        'btn_ScriptOFD
        '
        Me.btn_ScriptOFD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ScriptOFD.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ScriptOFD.Location = New System.Drawing.Point(273, 23)
        Me.btn_ScriptOFD.Name = "btn_ScriptOFD"
        Me.btn_ScriptOFD.Size = New System.Drawing.Size(29, 24)
        Me.btn_ScriptOFD.TabIndex = 78
        Me.btn_ScriptOFD.Text = "..."
        Me.btn_ScriptOFD.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(358, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 80
        Me.Label1.Text = "Parameter"
        '
        'btn_EditScript
        '
        Me.btn_EditScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_EditScript.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EditScript.Location = New System.Drawing.Point(308, 23)
        Me.btn_EditScript.Name = "btn_EditScript"
        Me.btn_EditScript.Size = New System.Drawing.Size(44, 24)
        Me.btn_EditScript.TabIndex = 82
        Me.btn_EditScript.Text = "Neu"
        Me.btn_EditScript.UseVisualStyleBackColor = True
        '
        'frmOptionEditSensor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(534, 221)
        Me.Controls.Add(Me.tlp_Script)
        Me.Controls.Add(Me.tlp_IR)
        Me.Controls.Add(Me.tlp_Port)
        Me.Controls.Add(Me.Label66)
        Me.Controls.Add(Me.Label65)
        Me.Controls.Add(Me.Label64)
        Me.Controls.Add(Me.btn_SensorCancel)
        Me.Controls.Add(Me.btn_SensorOk)
        Me.Controls.Add(Me.Lab_Name)
        Me.Controls.Add(Me.txt_SensorName)
        Me.Controls.Add(Me.lab_SensorErrorMsg)
        Me.Controls.Add(Me.tpl_Funktion)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(1000, 260)
        Me.MinimumSize = New System.Drawing.Size(470, 260)
        Me.Name = "frmOptionEditSensor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_3"
        Me.Text = "Edit Sensor"
        Me.tlp_Port.ResumeLayout(False)
        Me.tlp_Port.PerformLayout()
        Me.tlp_IR.ResumeLayout(False)
        Me.tlp_IR.PerformLayout()
        Me.tpl_Funktion.ResumeLayout(False)
        Me.tpl_Funktion.PerformLayout()
        Me.tlp_Script.ResumeLayout(False)
        Me.tlp_Script.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbo_SensorPort As csComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cbo_SensorTarif As System.Windows.Forms.ComboBox
    Friend WithEvents Lab_Tarif As System.Windows.Forms.Label
    Friend WithEvents cbo_SensorFunktion As csComboBox
    Friend WithEvents Lab_Port As System.Windows.Forms.Label
    Friend WithEvents btn_SensorCancel As System.Windows.Forms.Button
    Friend WithEvents Lab_Funktion As System.Windows.Forms.Label
    Friend WithEvents btn_SensorOk As System.Windows.Forms.Button
    Friend WithEvents cbo_SensorKennLinie As System.Windows.Forms.ComboBox
    Friend WithEvents Lab_Name As System.Windows.Forms.Label
    Friend WithEvents Lab_Kennlinie As System.Windows.Forms.Label
    Friend WithEvents txt_SensorName As System.Windows.Forms.TextBox
    Friend WithEvents lab_SensorErrorMsg As System.Windows.Forms.Label
    Friend WithEvents tlp_Port As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlp_IR As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Lab_IRprotocol As System.Windows.Forms.Label
    Friend WithEvents Lab_IRcode As System.Windows.Forms.Label
    Friend WithEvents txt_IRCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_IRProtocol As System.Windows.Forms.TextBox
    Friend WithEvents chk_IRread As System.Windows.Forms.CheckBox
    Friend WithEvents IR_Link As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_IRBits As System.Windows.Forms.TextBox
    Friend WithEvents Lab_IRbits As Label
    Friend WithEvents tpl_Funktion As TableLayoutPanel
    Friend WithEvents tlp_Script As TableLayoutPanel
    Friend WithEvents btn_EditScript As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_ScriptPath As TextBox
    Friend WithEvents btn_ScriptOFD As Button
    Friend WithEvents txt_ScriptParameter As TextBox
    Friend WithEvents Label1 As Label
End Class
