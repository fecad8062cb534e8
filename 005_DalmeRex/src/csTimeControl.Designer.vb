<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csTimeControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso m_DayTimeTimer IsNot Nothing Then m_DayTimeTimer.Dispose()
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
        Me.PicBox = New System.Windows.Forms.PictureBox()
        Me.PanelButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_TimeProgAdd = New System.Windows.Forms.Button()
        Me.btn_TimeProgDel = New System.Windows.Forms.Button()
        Me.lab_TimeStep = New System.Windows.Forms.Label()
        Me.cbo_TimeStep = New System.Windows.Forms.ComboBox()
        Me.lab_Dusk = New System.Windows.Forms.Label()
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicBox
        '
        Me.PicBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicBox.Location = New System.Drawing.Point(0, 0)
        Me.PicBox.Name = "PicBox"
        Me.PicBox.Size = New System.Drawing.Size(478, 295)
        Me.PicBox.TabIndex = 0
        Me.PicBox.TabStop = False
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.btn_TimeProgAdd)
        Me.PanelButtons.Controls.Add(Me.btn_TimeProgDel)
        Me.PanelButtons.Controls.Add(Me.lab_TimeStep)
        Me.PanelButtons.Controls.Add(Me.cbo_TimeStep)
        Me.PanelButtons.Controls.Add(Me.lab_Dusk)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(0, 295)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(478, 30)
        Me.PanelButtons.TabIndex = 1
        Me.PanelButtons.WrapContents = False
        '
        'btn_TimeProgAdd
        '
        Me.btn_TimeProgAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_TimeProgAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_TimeProgAdd.Name = "btn_TimeProgAdd"
        Me.btn_TimeProgAdd.Size = New System.Drawing.Size(75, 25)
        Me.btn_TimeProgAdd.TabIndex = 0
        Me.btn_TimeProgAdd.Text = "Neu"
        Me.btn_TimeProgAdd.UseVisualStyleBackColor = True
        '
        'btn_TimeProgDel
        '
        Me.btn_TimeProgDel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_TimeProgDel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_TimeProgDel.Name = "btn_TimeProgDel"
        Me.btn_TimeProgDel.Size = New System.Drawing.Size(75, 25)
        Me.btn_TimeProgDel.TabIndex = 1
        Me.btn_TimeProgDel.Text = "Löschen"
        Me.btn_TimeProgDel.UseVisualStyleBackColor = True
        '
        'lab_TimeStep
        '
        Me.lab_TimeStep.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lab_TimeStep.Margin = New System.Windows.Forms.Padding(10, 2, 3, 2)
        Me.lab_TimeStep.Name = "lab_TimeStep"
        Me.lab_TimeStep.Size = New System.Drawing.Size(80, 25)
        Me.lab_TimeStep.TabIndex = 2
        Me.lab_TimeStep.Text = "Raster (min)"
        Me.lab_TimeStep.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbo_TimeStep
        '
        Me.cbo_TimeStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_TimeStep.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_TimeStep.Items.AddRange(New Object() {"1", "5", "10", "15", "30", "60"})
        Me.cbo_TimeStep.Margin = New System.Windows.Forms.Padding(3, 3, 3, 2)
        Me.cbo_TimeStep.Name = "cbo_TimeStep"
        Me.cbo_TimeStep.Size = New System.Drawing.Size(55, 23)
        Me.cbo_TimeStep.TabIndex = 3
        '
        'lab_Dusk
        '
        Me.lab_Dusk.AutoSize = True
        Me.lab_Dusk.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lab_Dusk.Margin = New System.Windows.Forms.Padding(10, 8, 3, 2)
        Me.lab_Dusk.Name = "lab_Dusk"
        Me.lab_Dusk.TabIndex = 4
        '
        'csTimeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicBox)
        Me.Controls.Add(Me.PanelButtons)
        Me.Name = "csTimeControl"
        Me.Size = New System.Drawing.Size(478, 325)
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PicBox As System.Windows.Forms.PictureBox
    Friend WithEvents PanelButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_TimeProgAdd As System.Windows.Forms.Button
    Friend WithEvents btn_TimeProgDel As System.Windows.Forms.Button
    Friend WithEvents lab_TimeStep As System.Windows.Forms.Label
    Friend WithEvents cbo_TimeStep As System.Windows.Forms.ComboBox
    Friend WithEvents lab_Dusk As System.Windows.Forms.Label
End Class
