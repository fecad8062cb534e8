<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csOptionController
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_Controller = New System.Windows.Forms.Label()
        Me.Lab_Aktor = New System.Windows.Forms.Label()
        Me.Lab_Sensor = New System.Windows.Forms.Label()
        Me.LV_Controller = New DalmeRex.csListView()
        Me.LV_Aktor = New DalmeRex.csListView()
        Me.LV_Sensor = New DalmeRex.csListView()
        Me.flpController = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_ControllerAdd = New System.Windows.Forms.Button()
        Me.btn_ControllerEdit = New System.Windows.Forms.Button()
        Me.btn_ControllerDel = New System.Windows.Forms.Button()
        Me.btn_ControllerRead = New System.Windows.Forms.Button()
        Me.btn_ControllerComm = New System.Windows.Forms.Button()
        Me.btn_ControllerUpdate = New System.Windows.Forms.Button()
        Me.flpAktor = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_AktorAdd = New System.Windows.Forms.Button()
        Me.btn_AktorEdit = New System.Windows.Forms.Button()
        Me.btn_AktorDel = New System.Windows.Forms.Button()
        Me.flpSensor = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_SensorAdd = New System.Windows.Forms.Button()
        Me.btn_SensorEdit = New System.Windows.Forms.Button()
        Me.btn_SensorDel = New System.Windows.Forms.Button()
        Me.csRadar = New DalmeRex.csRadarControl()
        Me.tlpMain.SuspendLayout()
        Me.flpController.SuspendLayout()
        Me.flpAktor.SuspendLayout()
        Me.flpSensor.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.tlpMain.Controls.Add(Me.Lab_Controller, 0, 0)
        Me.tlpMain.Controls.Add(Me.LV_Controller, 0, 1)
        Me.tlpMain.Controls.Add(Me.flpController, 1, 1)
        Me.tlpMain.Controls.Add(Me.Lab_Aktor, 0, 2)
        Me.tlpMain.Controls.Add(Me.LV_Aktor, 0, 3)
        Me.tlpMain.Controls.Add(Me.flpAktor, 1, 3)
        Me.tlpMain.Controls.Add(Me.Lab_Sensor, 0, 4)
        Me.tlpMain.Controls.Add(Me.LV_Sensor, 0, 5)
        Me.tlpMain.Controls.Add(Me.flpSensor, 1, 5)
        Me.tlpMain.Controls.Add(Me.csRadar, 2, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.SetRowSpan(Me.csRadar, 6)
        Me.tlpMain.Size = New System.Drawing.Size(800, 560)
        Me.tlpMain.TabIndex = 0
        Me.tlpMain.Tag = "ColBg_2"
        '
        'Lab_Controller
        '
        Me.Lab_Controller.AutoSize = True
        Me.Lab_Controller.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Controller.Name = "Lab_Controller"
        Me.Lab_Controller.Text = "Controller:"
        '
        'Lab_Aktor
        '
        Me.Lab_Aktor.AutoSize = True
        Me.Lab_Aktor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Aktor.Name = "Lab_Aktor"
        Me.Lab_Aktor.Text = "Aktoren:"
        '
        'Lab_Sensor
        '
        Me.Lab_Sensor.AutoSize = True
        Me.Lab_Sensor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_Sensor.Name = "Lab_Sensor"
        Me.Lab_Sensor.Text = "Sensoren:"
        '
        'LV_Controller
        '
        Me.LV_Controller.CheckBoxes = True
        Me.LV_Controller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Controller.FullRowSelect = True
        Me.LV_Controller.HideSelection = False
        Me.LV_Controller.MultiSelect = False
        Me.LV_Controller.Name = "LV_Controller"
        Me.LV_Controller.TabIndex = 1
        '
        'LV_Aktor
        '
        Me.LV_Aktor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Aktor.FullRowSelect = True
        Me.LV_Aktor.HideSelection = False
        Me.LV_Aktor.MultiSelect = False
        Me.LV_Aktor.Name = "LV_Aktor"
        Me.LV_Aktor.TabIndex = 3
        '
        'LV_Sensor
        '
        Me.LV_Sensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Sensor.FullRowSelect = True
        Me.LV_Sensor.HideSelection = False
        Me.LV_Sensor.MultiSelect = False
        Me.LV_Sensor.Name = "LV_Sensor"
        Me.LV_Sensor.TabIndex = 5
        '
        'flpController
        '
        Me.flpController.Controls.Add(Me.btn_ControllerAdd)
        Me.flpController.Controls.Add(Me.btn_ControllerEdit)
        Me.flpController.Controls.Add(Me.btn_ControllerDel)
        Me.flpController.Controls.Add(Me.btn_ControllerRead)
        Me.flpController.Controls.Add(Me.btn_ControllerComm)
        Me.flpController.Controls.Add(Me.btn_ControllerUpdate)
        Me.flpController.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpController.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpController.Name = "flpController"
        Me.flpController.TabIndex = 2
        '
        'btn_ControllerAdd
        '
        Me.btn_ControllerAdd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerAdd.Name = "btn_ControllerAdd"
        Me.btn_ControllerAdd.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerAdd.Text = "Hinzufügen"
        Me.btn_ControllerAdd.UseVisualStyleBackColor = True
        '
        'btn_ControllerEdit
        '
        Me.btn_ControllerEdit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerEdit.Name = "btn_ControllerEdit"
        Me.btn_ControllerEdit.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerEdit.Text = "Bearbeiten"
        Me.btn_ControllerEdit.UseVisualStyleBackColor = True
        '
        'btn_ControllerDel
        '
        Me.btn_ControllerDel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerDel.Name = "btn_ControllerDel"
        Me.btn_ControllerDel.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerDel.Text = "Löschen"
        Me.btn_ControllerDel.UseVisualStyleBackColor = True
        '
        'btn_ControllerRead
        '
        Me.btn_ControllerRead.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerRead.Name = "btn_ControllerRead"
        Me.btn_ControllerRead.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerRead.Text = "Neu lesen"
        Me.btn_ControllerRead.UseVisualStyleBackColor = True
        '
        'btn_ControllerComm
        '
        Me.btn_ControllerComm.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerComm.Name = "btn_ControllerComm"
        Me.btn_ControllerComm.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerComm.Text = "Kommunikation"
        Me.btn_ControllerComm.UseVisualStyleBackColor = True
        '
        'btn_ControllerUpdate
        '
        Me.btn_ControllerUpdate.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ControllerUpdate.Name = "btn_ControllerUpdate"
        Me.btn_ControllerUpdate.Size = New System.Drawing.Size(110, 25)
        Me.btn_ControllerUpdate.Text = "Firmware"
        Me.btn_ControllerUpdate.UseVisualStyleBackColor = True
        '
        'flpAktor
        '
        Me.flpAktor.Controls.Add(Me.btn_AktorAdd)
        Me.flpAktor.Controls.Add(Me.btn_AktorEdit)
        Me.flpAktor.Controls.Add(Me.btn_AktorDel)
        Me.flpAktor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpAktor.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpAktor.Name = "flpAktor"
        Me.flpAktor.TabIndex = 4
        '
        'btn_AktorAdd
        '
        Me.btn_AktorAdd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_AktorAdd.Name = "btn_AktorAdd"
        Me.btn_AktorAdd.Size = New System.Drawing.Size(110, 25)
        Me.btn_AktorAdd.Text = "Hinzufügen"
        Me.btn_AktorAdd.UseVisualStyleBackColor = True
        '
        'btn_AktorEdit
        '
        Me.btn_AktorEdit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_AktorEdit.Name = "btn_AktorEdit"
        Me.btn_AktorEdit.Size = New System.Drawing.Size(110, 25)
        Me.btn_AktorEdit.Text = "Bearbeiten"
        Me.btn_AktorEdit.UseVisualStyleBackColor = True
        '
        'btn_AktorDel
        '
        Me.btn_AktorDel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_AktorDel.Name = "btn_AktorDel"
        Me.btn_AktorDel.Size = New System.Drawing.Size(110, 25)
        Me.btn_AktorDel.Text = "Löschen"
        Me.btn_AktorDel.UseVisualStyleBackColor = True
        '
        'flpSensor
        '
        Me.flpSensor.Controls.Add(Me.btn_SensorAdd)
        Me.flpSensor.Controls.Add(Me.btn_SensorEdit)
        Me.flpSensor.Controls.Add(Me.btn_SensorDel)
        Me.flpSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpSensor.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpSensor.Name = "flpSensor"
        Me.flpSensor.TabIndex = 6
        '
        'btn_SensorAdd
        '
        Me.btn_SensorAdd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_SensorAdd.Name = "btn_SensorAdd"
        Me.btn_SensorAdd.Size = New System.Drawing.Size(110, 25)
        Me.btn_SensorAdd.Text = "Hinzufügen"
        Me.btn_SensorAdd.UseVisualStyleBackColor = True
        '
        'btn_SensorEdit
        '
        Me.btn_SensorEdit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_SensorEdit.Name = "btn_SensorEdit"
        Me.btn_SensorEdit.Size = New System.Drawing.Size(110, 25)
        Me.btn_SensorEdit.Text = "Bearbeiten"
        Me.btn_SensorEdit.UseVisualStyleBackColor = True
        '
        'btn_SensorDel
        '
        Me.btn_SensorDel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_SensorDel.Name = "btn_SensorDel"
        Me.btn_SensorDel.Size = New System.Drawing.Size(110, 25)
        Me.btn_SensorDel.Text = "Löschen"
        Me.btn_SensorDel.UseVisualStyleBackColor = True
        '
        'csRadar
        '
        Me.csRadar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.csRadar.Name = "csRadar"
        Me.csRadar.Visible = False
        '
        'csOptionController
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "csOptionController"
        Me.Size = New System.Drawing.Size(800, 560)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.flpController.ResumeLayout(False)
        Me.flpAktor.ResumeLayout(False)
        Me.flpSensor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents Lab_Controller As Label
    Friend WithEvents Lab_Aktor As Label
    Friend WithEvents Lab_Sensor As Label
    Friend WithEvents LV_Controller As csListView
    Friend WithEvents LV_Aktor As csListView
    Friend WithEvents LV_Sensor As csListView
    Friend WithEvents flpController As FlowLayoutPanel
    Friend WithEvents btn_ControllerAdd As Button
    Friend WithEvents btn_ControllerEdit As Button
    Friend WithEvents btn_ControllerDel As Button
    Friend WithEvents btn_ControllerRead As Button
    Friend WithEvents btn_ControllerComm As Button
    Friend WithEvents btn_ControllerUpdate As Button
    Friend WithEvents flpAktor As FlowLayoutPanel
    Friend WithEvents btn_AktorAdd As Button
    Friend WithEvents btn_AktorEdit As Button
    Friend WithEvents btn_AktorDel As Button
    Friend WithEvents flpSensor As FlowLayoutPanel
    Friend WithEvents btn_SensorAdd As Button
    Friend WithEvents btn_SensorEdit As Button
    Friend WithEvents btn_SensorDel As Button
    Friend WithEvents csRadar As csRadarControl

End Class
