<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNetScanner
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
        Me.btn_Stop = New System.Windows.Forms.Button()
        Me.btn_Refresh = New System.Windows.Forms.Button()
        Me.btn_Ok = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.Lab_NetScanning = New System.Windows.Forms.Label()
        Me.LV_Network = New DalmeRex.csListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabelIP = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Filter = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btn_Stop
        '
        Me.btn_Stop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Stop.Enabled = False
        Me.btn_Stop.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Stop.Location = New System.Drawing.Point(506, 547)
        Me.btn_Stop.Name = "btn_Stop"
        Me.btn_Stop.Size = New System.Drawing.Size(62, 33)
        Me.btn_Stop.TabIndex = 61
        Me.btn_Stop.Text = "Stop"
        Me.btn_Stop.UseVisualStyleBackColor = True
        '
        'btn_Refresh
        '
        Me.btn_Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Refresh.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Refresh.Location = New System.Drawing.Point(407, 547)
        Me.btn_Refresh.Name = "btn_Refresh"
        Me.btn_Refresh.Size = New System.Drawing.Size(93, 33)
        Me.btn_Refresh.TabIndex = 60
        Me.btn_Refresh.Text = "Aktualisieren"
        Me.btn_Refresh.UseVisualStyleBackColor = True
        '
        'btn_Ok
        '
        Me.btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ok.Enabled = False
        Me.btn_Ok.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Ok.Location = New System.Drawing.Point(574, 547)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.Size = New System.Drawing.Size(62, 33)
        Me.btn_Ok.TabIndex = 59
        Me.btn_Ok.Text = "Ok"
        Me.btn_Ok.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Cancel.Location = New System.Drawing.Point(642, 547)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(74, 33)
        Me.btn_Cancel.TabIndex = 56
        Me.btn_Cancel.Text = "Abbruch"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'Lab_NetScanning
        '
        Me.Lab_NetScanning.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_NetScanning.AutoSize = True
        Me.Lab_NetScanning.BackColor = System.Drawing.Color.Silver
        Me.Lab_NetScanning.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NetScanning.Location = New System.Drawing.Point(262, 261)
        Me.Lab_NetScanning.Name = "Lab_NetScanning"
        Me.Lab_NetScanning.Padding = New System.Windows.Forms.Padding(10, 11, 10, 11)
        Me.Lab_NetScanning.Size = New System.Drawing.Size(221, 46)
        Me.Lab_NetScanning.TabIndex = 58
        Me.Lab_NetScanning.Text = "Scanne Netzwerk..."
        '
        'LV_Network
        '
        Me.LV_Network.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LV_Network.CheckBoxes = True
        Me.LV_Network.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Network.FullRowSelect = True
        Me.LV_Network.HeaderFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LV_Network.HideSelection = False
        Me.LV_Network.Location = New System.Drawing.Point(12, 34)
        Me.LV_Network.MultiSelect = False
        Me.LV_Network.Name = "LV_Network"
        Me.LV_Network.OwnerDraw = True
        Me.LV_Network.Size = New System.Drawing.Size(704, 505)
        Me.LV_Network.TabIndex = 55
        Me.LV_Network.UseCompatibleStateImageBehavior = False
        Me.LV_Network.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Scan Bereich:"
        '
        'LinkLabelIP
        '
        Me.LinkLabelIP.AutoSize = True
        Me.LinkLabelIP.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelIP.Location = New System.Drawing.Point(101, 11)
        Me.LinkLabelIP.Name = "LinkLabelIP"
        Me.LinkLabelIP.Size = New System.Drawing.Size(47, 16)
        Me.LinkLabelIP.TabIndex = 64
        Me.LinkLabelIP.TabStop = True
        Me.LinkLabelIP.Text = "1.1.1.1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(287, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Filter:"
        '
        'txt_Filter
        '
        Me.txt_Filter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Filter.Location = New System.Drawing.Point(332, 8)
        Me.txt_Filter.Name = "txt_Filter"
        Me.txt_Filter.Size = New System.Drawing.Size(146, 22)
        Me.txt_Filter.TabIndex = 66
        '
        'frmNetScanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(728, 586)
        Me.Controls.Add(Me.txt_Filter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LinkLabelIP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_Stop)
        Me.Controls.Add(Me.btn_Refresh)
        Me.Controls.Add(Me.btn_Ok)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.Lab_NetScanning)
        Me.Controls.Add(Me.LV_Network)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmNetScanner"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_3"
        Me.Text = "Netzwerk Scanner"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Stop As System.Windows.Forms.Button
    Friend WithEvents btn_Refresh As System.Windows.Forms.Button
    Friend WithEvents btn_Ok As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Lab_NetScanning As System.Windows.Forms.Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LinkLabelIP As LinkLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_Filter As TextBox
    Friend WithEvents LV_Network As csListView
End Class
