<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionEditAktor
    Inherits DalmeRex.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptionEditAktor))
        Me.cbo_AktorPort = New DalmeRex.csComboBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Lab_Aktor_Port = New System.Windows.Forms.Label()
        Me.Lab_Aktor_Funktion = New System.Windows.Forms.Label()
        Me.Lab_Aktor_Name = New System.Windows.Forms.Label()
        Me.lab_AktorErrorMsg = New System.Windows.Forms.Label()
        Me.cbo_AktorFunktion = New DalmeRex.csComboBox()
        Me.btn_AktorCancel = New System.Windows.Forms.Button()
        Me.btn_AktorOk = New System.Windows.Forms.Button()
        Me.txt_AktorName = New System.Windows.Forms.TextBox()
        Me.txt_IRCode = New System.Windows.Forms.TextBox()
        Me.txt_IRProtocol = New System.Windows.Forms.TextBox()
        Me.chk_IRread = New System.Windows.Forms.CheckBox()
        Me.tlp_IR = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_IRRepeat = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_IRBits = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.IR_Link = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lab_IRcode = New System.Windows.Forms.Label()
        Me.tlp_Port = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_Script = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_ScriptPath = New System.Windows.Forms.TextBox()
        Me.txt_ScriptParameter = New System.Windows.Forms.TextBox()
        Me.btn_ScriptOFD = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_EditScript = New System.Windows.Forms.Button()
        Me.tlp_Funktion = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_IR.SuspendLayout()
        Me.tlp_Port.SuspendLayout()
        Me.tlp_Script.SuspendLayout()
        Me.tlp_Funktion.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbo_AktorPort
        '
        Me.cbo_AktorPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_AktorPort.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbo_AktorPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_AktorPort.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_AktorPort.FormattingEnabled = True
        Me.cbo_AktorPort.ItemColor = CType(resources.GetObject("cbo_AktorPort.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cbo_AktorPort.ItemEnabled = CType(resources.GetObject("cbo_AktorPort.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cbo_AktorPort.Location = New System.Drawing.Point(3, 23)
        Me.cbo_AktorPort.Name = "cbo_AktorPort"
        Me.cbo_AktorPort.Size = New System.Drawing.Size(480, 22)
        Me.cbo_AktorPort.TabIndex = 71
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label67.Location = New System.Drawing.Point(9, 138)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(17, 15)
        Me.Label67.TabIndex = 70
        Me.Label67.Text = "3."
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label68.Location = New System.Drawing.Point(9, 85)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(17, 15)
        Me.Label68.TabIndex = 69
        Me.Label68.Text = "2."
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label69.Location = New System.Drawing.Point(9, 30)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(17, 15)
        Me.Label69.TabIndex = 68
        Me.Label69.Text = "1."
        '
        'Lab_Aktor_Port
        '
        Me.Lab_Aktor_Port.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Aktor_Port.AutoSize = True
        Me.Lab_Aktor_Port.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Aktor_Port.Location = New System.Drawing.Point(3, 2)
        Me.Lab_Aktor_Port.Name = "Lab_Aktor_Port"
        Me.Lab_Aktor_Port.Size = New System.Drawing.Size(29, 15)
        Me.Lab_Aktor_Port.TabIndex = 62
        Me.Lab_Aktor_Port.Text = "Port"
        '
        'Lab_Aktor_Funktion
        '
        Me.Lab_Aktor_Funktion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_Aktor_Funktion.AutoSize = True
        Me.Lab_Aktor_Funktion.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Aktor_Funktion.Location = New System.Drawing.Point(3, 2)
        Me.Lab_Aktor_Funktion.Name = "Lab_Aktor_Funktion"
        Me.Lab_Aktor_Funktion.Size = New System.Drawing.Size(54, 15)
        Me.Lab_Aktor_Funktion.TabIndex = 64
        Me.Lab_Aktor_Funktion.Text = "Funktion"
        '
        'Lab_Aktor_Name
        '
        Me.Lab_Aktor_Name.AutoSize = True
        Me.Lab_Aktor_Name.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Lab_Aktor_Name.Location = New System.Drawing.Point(33, 10)
        Me.Lab_Aktor_Name.Name = "Lab_Aktor_Name"
        Me.Lab_Aktor_Name.Size = New System.Drawing.Size(75, 15)
        Me.Lab_Aktor_Name.TabIndex = 61
        Me.Lab_Aktor_Name.Text = "Aktor-Name:"
        '
        'lab_AktorErrorMsg
        '
        Me.lab_AktorErrorMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_AktorErrorMsg.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_AktorErrorMsg.ForeColor = System.Drawing.Color.Red
        Me.lab_AktorErrorMsg.Location = New System.Drawing.Point(9, 168)
        Me.lab_AktorErrorMsg.Name = "lab_AktorErrorMsg"
        Me.lab_AktorErrorMsg.Size = New System.Drawing.Size(331, 41)
        Me.lab_AktorErrorMsg.TabIndex = 65
        Me.lab_AktorErrorMsg.Tag = "rot"
        Me.lab_AktorErrorMsg.Text = "ErrorMessage"
        Me.lab_AktorErrorMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lab_AktorErrorMsg.Visible = False
        '
        'cbo_AktorFunktion
        '
        Me.cbo_AktorFunktion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_AktorFunktion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbo_AktorFunktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_AktorFunktion.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_AktorFunktion.FormattingEnabled = True
        Me.cbo_AktorFunktion.ItemColor = CType(resources.GetObject("cbo_AktorFunktion.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cbo_AktorFunktion.ItemEnabled = CType(resources.GetObject("cbo_AktorFunktion.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cbo_AktorFunktion.Location = New System.Drawing.Point(3, 23)
        Me.cbo_AktorFunktion.Name = "cbo_AktorFunktion"
        Me.cbo_AktorFunktion.Size = New System.Drawing.Size(480, 22)
        Me.cbo_AktorFunktion.TabIndex = 63
        '
        'btn_AktorCancel
        '
        Me.btn_AktorCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_AktorCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AktorCancel.Location = New System.Drawing.Point(434, 177)
        Me.btn_AktorCancel.Name = "btn_AktorCancel"
        Me.btn_AktorCancel.Size = New System.Drawing.Size(80, 28)
        Me.btn_AktorCancel.TabIndex = 67
        Me.btn_AktorCancel.Text = "Abbrechen"
        Me.btn_AktorCancel.UseVisualStyleBackColor = True
        '
        'btn_AktorOk
        '
        Me.btn_AktorOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_AktorOk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AktorOk.Location = New System.Drawing.Point(355, 177)
        Me.btn_AktorOk.Name = "btn_AktorOk"
        Me.btn_AktorOk.Size = New System.Drawing.Size(73, 28)
        Me.btn_AktorOk.TabIndex = 66
        Me.btn_AktorOk.Text = "Ok"
        Me.btn_AktorOk.UseVisualStyleBackColor = True
        '
        'txt_AktorName
        '
        Me.txt_AktorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_AktorName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_AktorName.Location = New System.Drawing.Point(30, 27)
        Me.txt_AktorName.Name = "txt_AktorName"
        Me.txt_AktorName.Size = New System.Drawing.Size(483, 21)
        Me.txt_AktorName.TabIndex = 60
        '
        'txt_IRCode
        '
        Me.txt_IRCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRCode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRCode.Location = New System.Drawing.Point(3, 23)
        Me.txt_IRCode.Name = "txt_IRCode"
        Me.txt_IRCode.Size = New System.Drawing.Size(139, 22)
        Me.txt_IRCode.TabIndex = 72
        '
        'txt_IRProtocol
        '
        Me.txt_IRProtocol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRProtocol.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRProtocol.Location = New System.Drawing.Point(148, 23)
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
        'tlp_IR
        '
        Me.tlp_IR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_IR.ColumnCount = 5
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tlp_IR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlp_IR.Controls.Add(Me.txt_IRRepeat, 3, 1)
        Me.tlp_IR.Controls.Add(Me.Label5, 3, 0)
        Me.tlp_IR.Controls.Add(Me.txt_IRBits, 2, 1)
        Me.tlp_IR.Controls.Add(Me.Label4, 1, 0)
        Me.tlp_IR.Controls.Add(Me.IR_Link, 4, 0)
        Me.tlp_IR.Controls.Add(Me.Label2, 2, 0)
        Me.tlp_IR.Controls.Add(Me.Lab_IRcode, 0, 0)
        Me.tlp_IR.Controls.Add(Me.txt_IRCode, 0, 1)
        Me.tlp_IR.Controls.Add(Me.txt_IRProtocol, 1, 1)
        Me.tlp_IR.Controls.Add(Me.chk_IRread, 4, 1)
        Me.tlp_IR.Location = New System.Drawing.Point(46, 168)
        Me.tlp_IR.Name = "tlp_IR"
        Me.tlp_IR.RowCount = 2
        Me.tlp_IR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_IR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_IR.Size = New System.Drawing.Size(405, 50)
        Me.tlp_IR.TabIndex = 75
        Me.tlp_IR.Visible = False
        '
        'txt_IRRepeat
        '
        Me.txt_IRRepeat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRRepeat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRRepeat.Location = New System.Drawing.Point(263, 23)
        Me.txt_IRRepeat.Name = "txt_IRRepeat"
        Me.txt_IRRepeat.Size = New System.Drawing.Size(49, 21)
        Me.txt_IRRepeat.TabIndex = 84
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label5.Location = New System.Drawing.Point(263, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 15)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "Repeat"
        '
        'txt_IRBits
        '
        Me.txt_IRBits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_IRBits.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IRBits.Location = New System.Drawing.Point(208, 23)
        Me.txt_IRBits.Name = "txt_IRBits"
        Me.txt_IRBits.Size = New System.Drawing.Size(49, 21)
        Me.txt_IRBits.TabIndex = 82
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(148, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 15)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Protocol"
        '
        'IR_Link
        '
        Me.IR_Link.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IR_Link.AutoSize = True
        Me.IR_Link.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.IR_Link.Location = New System.Drawing.Point(318, 2)
        Me.IR_Link.Name = "IR_Link"
        Me.IR_Link.Size = New System.Drawing.Size(44, 15)
        Me.IR_Link.TabIndex = 80
        Me.IR_Link.TabStop = True
        Me.IR_Link.Text = "Codes"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(208, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 15)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "Bits"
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
        'tlp_Port
        '
        Me.tlp_Port.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_Port.ColumnCount = 1
        Me.tlp_Port.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Port.Controls.Add(Me.Lab_Aktor_Port, 0, 0)
        Me.tlp_Port.Controls.Add(Me.cbo_AktorPort, 0, 1)
        Me.tlp_Port.Location = New System.Drawing.Point(28, 113)
        Me.tlp_Port.Name = "tlp_Port"
        Me.tlp_Port.RowCount = 2
        Me.tlp_Port.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_Port.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Port.Size = New System.Drawing.Size(486, 50)
        Me.tlp_Port.TabIndex = 76
        '
        'tlp_Script
        '
        Me.tlp_Script.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_Script.ColumnCount = 4
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Script.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlp_Script.Controls.Add(Me.Label3, 0, 0)
        Me.tlp_Script.Controls.Add(Me.txt_ScriptPath, 2, 1)
        Me.tlp_Script.Controls.Add(Me.txt_ScriptParameter, 3, 1)
        Me.tlp_Script.Controls.Add(Me.btn_ScriptOFD, 1, 1)
        Me.tlp_Script.Controls.Add(Me.Label1, 3, 0)
        Me.tlp_Script.Controls.Add(Me.btn_EditScript, 0, 1)
        Me.tlp_Script.Location = New System.Drawing.Point(117, 9)
        Me.tlp_Script.Name = "tlp_Script"
        Me.tlp_Script.RowCount = 2
        Me.tlp_Script.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_Script.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Script.Size = New System.Drawing.Size(481, 50)
        Me.tlp_Script.TabIndex = 77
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
        Me.txt_ScriptPath.Location = New System.Drawing.Point(93, 23)
        Me.txt_ScriptPath.Name = "txt_ScriptPath"
        Me.txt_ScriptPath.Size = New System.Drawing.Size(285, 22)
        Me.txt_ScriptPath.TabIndex = 72
        '
        'txt_ScriptParameter
        '
        Me.txt_ScriptParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_ScriptParameter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ScriptParameter.Location = New System.Drawing.Point(384, 23)
        Me.txt_ScriptParameter.Name = "txt_ScriptParameter"
        Me.txt_ScriptParameter.Size = New System.Drawing.Size(94, 22)
        Me.txt_ScriptParameter.TabIndex = 79
        '
        'btn_ScriptOFD
        '
        Me.btn_ScriptOFD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ScriptOFD.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ScriptOFD.Location = New System.Drawing.Point(48, 23)
        Me.btn_ScriptOFD.Name = "btn_ScriptOFD"
        Me.btn_ScriptOFD.Size = New System.Drawing.Size(39, 24)
        Me.btn_ScriptOFD.TabIndex = 78
        Me.btn_ScriptOFD.Text = "..."
        Me.btn_ScriptOFD.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(384, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 80
        Me.Label1.Text = "Parameter"
        '
        'btn_EditScript
        '
        Me.btn_EditScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_EditScript.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EditScript.Location = New System.Drawing.Point(3, 23)
        Me.btn_EditScript.Name = "btn_EditScript"
        Me.btn_EditScript.Size = New System.Drawing.Size(39, 24)
        Me.btn_EditScript.TabIndex = 82
        Me.btn_EditScript.Text = "Neu"
        Me.btn_EditScript.UseVisualStyleBackColor = True
        '
        'tlp_Funktion
        '
        Me.tlp_Funktion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlp_Funktion.ColumnCount = 1
        Me.tlp_Funktion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlp_Funktion.Controls.Add(Me.Lab_Aktor_Funktion, 0, 0)
        Me.tlp_Funktion.Controls.Add(Me.cbo_AktorFunktion, 0, 1)
        Me.tlp_Funktion.Location = New System.Drawing.Point(28, 59)
        Me.tlp_Funktion.Name = "tlp_Funktion"
        Me.tlp_Funktion.RowCount = 2
        Me.tlp_Funktion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp_Funktion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Funktion.Size = New System.Drawing.Size(486, 50)
        Me.tlp_Funktion.TabIndex = 78
        '
        'frmOptionEditAktor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(534, 221)
        Me.Controls.Add(Me.tlp_Funktion)
        Me.Controls.Add(Me.tlp_Script)
        Me.Controls.Add(Me.tlp_Port)
        Me.Controls.Add(Me.tlp_IR)
        Me.Controls.Add(Me.Label67)
        Me.Controls.Add(Me.Label68)
        Me.Controls.Add(Me.Label69)
        Me.Controls.Add(Me.Lab_Aktor_Name)
        Me.Controls.Add(Me.lab_AktorErrorMsg)
        Me.Controls.Add(Me.btn_AktorCancel)
        Me.Controls.Add(Me.btn_AktorOk)
        Me.Controls.Add(Me.txt_AktorName)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(1000, 260)
        Me.MinimumSize = New System.Drawing.Size(420, 260)
        Me.Name = "frmOptionEditAktor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_3"
        Me.Text = "Edit Aktor"
        Me.tlp_IR.ResumeLayout(False)
        Me.tlp_IR.PerformLayout()
        Me.tlp_Port.ResumeLayout(False)
        Me.tlp_Port.PerformLayout()
        Me.tlp_Script.ResumeLayout(False)
        Me.tlp_Script.PerformLayout()
        Me.tlp_Funktion.ResumeLayout(False)
        Me.tlp_Funktion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbo_AktorPort As DalmeRex.csComboBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Lab_Aktor_Port As System.Windows.Forms.Label
    Friend WithEvents Lab_Aktor_Funktion As System.Windows.Forms.Label
    Friend WithEvents Lab_Aktor_Name As System.Windows.Forms.Label
    Friend WithEvents lab_AktorErrorMsg As System.Windows.Forms.Label
    Friend WithEvents btn_AktorCancel As System.Windows.Forms.Button
    Friend WithEvents btn_AktorOk As System.Windows.Forms.Button
    Friend WithEvents txt_AktorName As System.Windows.Forms.TextBox
    Friend WithEvents txt_IRCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_IRProtocol As System.Windows.Forms.TextBox
    Friend WithEvents chk_IRread As System.Windows.Forms.CheckBox
    Friend WithEvents tlp_IR As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lab_IRcode As System.Windows.Forms.Label
    Friend WithEvents tlp_Port As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents IR_Link As System.Windows.Forms.LinkLabel
    Friend WithEvents tlp_Script As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_ScriptPath As System.Windows.Forms.TextBox
    Friend WithEvents btn_ScriptOFD As System.Windows.Forms.Button
    Friend WithEvents cbo_AktorFunktion As DalmeRex.csComboBox
    Friend WithEvents txt_ScriptParameter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_EditScript As System.Windows.Forms.Button
    Friend WithEvents txt_IRBits As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_IRRepeat As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tlp_Funktion As System.Windows.Forms.TableLayoutPanel
End Class
