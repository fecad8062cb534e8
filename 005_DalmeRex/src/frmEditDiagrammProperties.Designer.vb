<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDiagrammProperties
    Inherits System.Windows.Forms.Form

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
        Me.PanelProperties = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelGraphColor = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_GraphName = New System.Windows.Forms.TextBox()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_Ok = New System.Windows.Forms.Button()
        Me.cbo_AktorList = New System.Windows.Forms.ComboBox()
        Me.cbo_SensorList = New System.Windows.Forms.ComboBox()
        Me.rb_Sensor = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rb_Aktor = New System.Windows.Forms.RadioButton()
        Me.cbo_RecordTime = New System.Windows.Forms.ComboBox()
        Me.PanelProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelProperties
        '
        Me.PanelProperties.BackColor = System.Drawing.Color.Silver
        Me.PanelProperties.ColumnCount = 2
        Me.PanelProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelProperties.Controls.Add(Me.Label1, 0, 1)
        Me.PanelProperties.Controls.Add(Me.PanelGraphColor, 1, 2)
        Me.PanelProperties.Controls.Add(Me.Label8, 0, 0)
        Me.PanelProperties.Controls.Add(Me.txt_GraphName, 1, 0)
        Me.PanelProperties.Controls.Add(Me.btn_Cancel, 1, 7)
        Me.PanelProperties.Controls.Add(Me.btn_Ok, 0, 7)
        Me.PanelProperties.Controls.Add(Me.cbo_AktorList, 0, 6)
        Me.PanelProperties.Controls.Add(Me.cbo_SensorList, 0, 4)
        Me.PanelProperties.Controls.Add(Me.rb_Sensor, 0, 3)
        Me.PanelProperties.Controls.Add(Me.Label6, 0, 2)
        Me.PanelProperties.Controls.Add(Me.rb_Aktor, 0, 5)
        Me.PanelProperties.Controls.Add(Me.cbo_RecordTime, 1, 1)
        Me.PanelProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelProperties.Location = New System.Drawing.Point(0, 0)
        Me.PanelProperties.Name = "PanelProperties"
        Me.PanelProperties.RowCount = 8
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.PanelProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelProperties.Size = New System.Drawing.Size(274, 286)
        Me.PanelProperties.TabIndex = 34
        Me.PanelProperties.Tag = "ColBg_3"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 15)
        Me.Label1.TabIndex = 38
        Me.Label1.Tag = "ColFg_1"
        Me.Label1.Text = "Aufzeichnungsdauer:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelGraphColor
        '
        Me.PanelGraphColor.BackColor = System.Drawing.Color.Maroon
        Me.PanelGraphColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelGraphColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelGraphColor.Location = New System.Drawing.Point(140, 73)
        Me.PanelGraphColor.Name = "PanelGraphColor"
        Me.PanelGraphColor.Size = New System.Drawing.Size(131, 29)
        Me.PanelGraphColor.TabIndex = 36
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(90, 10)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 15)
        Me.Label8.TabIndex = 35
        Me.Label8.Tag = "ColFg_1"
        Me.Label8.Text = "Name:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_GraphName
        '
        Me.txt_GraphName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_GraphName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GraphName.Location = New System.Drawing.Point(140, 6)
        Me.txt_GraphName.Name = "txt_GraphName"
        Me.txt_GraphName.Size = New System.Drawing.Size(131, 22)
        Me.txt_GraphName.TabIndex = 0
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Cancel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Cancel.Location = New System.Drawing.Point(142, 250)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(5)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(127, 31)
        Me.btn_Cancel.TabIndex = 12
        Me.btn_Cancel.Text = "Abbrechen"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_Ok
        '
        Me.btn_Ok.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Ok.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_Ok.Location = New System.Drawing.Point(5, 250)
        Me.btn_Ok.Margin = New System.Windows.Forms.Padding(5)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.Size = New System.Drawing.Size(127, 31)
        Me.btn_Ok.TabIndex = 11
        Me.btn_Ok.Text = "Ok"
        Me.btn_Ok.UseVisualStyleBackColor = True
        '
        'cbo_AktorList
        '
        Me.cbo_AktorList.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PanelProperties.SetColumnSpan(Me.cbo_AktorList, 2)
        Me.cbo_AktorList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_AktorList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_AktorList.FormattingEnabled = True
        Me.cbo_AktorList.Location = New System.Drawing.Point(3, 213)
        Me.cbo_AktorList.Name = "cbo_AktorList"
        Me.cbo_AktorList.Size = New System.Drawing.Size(268, 24)
        Me.cbo_AktorList.Sorted = True
        Me.cbo_AktorList.TabIndex = 10
        '
        'cbo_SensorList
        '
        Me.PanelProperties.SetColumnSpan(Me.cbo_SensorList, 2)
        Me.cbo_SensorList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_SensorList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_SensorList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SensorList.FormattingEnabled = True
        Me.cbo_SensorList.Location = New System.Drawing.Point(3, 143)
        Me.cbo_SensorList.Name = "cbo_SensorList"
        Me.cbo_SensorList.Size = New System.Drawing.Size(268, 24)
        Me.cbo_SensorList.Sorted = True
        Me.cbo_SensorList.TabIndex = 8
        '
        'rb_Sensor
        '
        Me.rb_Sensor.AutoSize = True
        Me.rb_Sensor.Checked = True
        Me.rb_Sensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rb_Sensor.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.rb_Sensor.Location = New System.Drawing.Point(10, 108)
        Me.rb_Sensor.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rb_Sensor.Name = "rb_Sensor"
        Me.rb_Sensor.Size = New System.Drawing.Size(124, 29)
        Me.rb_Sensor.TabIndex = 7
        Me.rb_Sensor.TabStop = True
        Me.rb_Sensor.Tag = "ColBg_3;ColFg_1"
        Me.rb_Sensor.Text = "Sensor"
        Me.rb_Sensor.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(92, 80)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Tag = "ColFg_1"
        Me.Label6.Text = "Farbe:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rb_Aktor
        '
        Me.rb_Aktor.AutoSize = True
        Me.rb_Aktor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rb_Aktor.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.rb_Aktor.Location = New System.Drawing.Point(10, 178)
        Me.rb_Aktor.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rb_Aktor.Name = "rb_Aktor"
        Me.rb_Aktor.Size = New System.Drawing.Size(124, 29)
        Me.rb_Aktor.TabIndex = 9
        Me.rb_Aktor.Tag = "ColBg_3;ColFg_1"
        Me.rb_Aktor.Text = "Aktor"
        Me.rb_Aktor.UseVisualStyleBackColor = True
        '
        'cbo_RecordTime
        '
        Me.cbo_RecordTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_RecordTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_RecordTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_RecordTime.FormattingEnabled = True
        Me.cbo_RecordTime.Location = New System.Drawing.Point(140, 40)
        Me.cbo_RecordTime.Name = "cbo_RecordTime"
        Me.cbo_RecordTime.Size = New System.Drawing.Size(131, 24)
        Me.cbo_RecordTime.TabIndex = 37
        '
        'frmEditDiagrammProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(274, 286)
        Me.Controls.Add(Me.PanelProperties)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditDiagrammProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PanelProperties.ResumeLayout(False)
        Me.PanelProperties.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelProperties As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents PanelGraphColor As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_GraphName As TextBox
    Friend WithEvents btn_Cancel As Button
    Friend WithEvents btn_Ok As Button
    Friend WithEvents cbo_AktorList As ComboBox
    Friend WithEvents cbo_SensorList As ComboBox
    Friend WithEvents rb_Sensor As RadioButton
    Friend WithEvents Label6 As Label
    Friend WithEvents rb_Aktor As RadioButton
    Friend WithEvents cbo_RecordTime As ComboBox
End Class
