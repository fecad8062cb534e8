<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csVoiceSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(csVoiceSettings))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbo_Speaker = New DalmeRex.csComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.slRate = New DalmeRex.csSlider()
        Me.slPitch = New DalmeRex.csSlider()
        Me.slVolume = New DalmeRex.csSlider()
        Me.btnRefreshVoiceList = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 157)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 15)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Speed:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 105)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 15)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Tonhöhe:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 53)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Volume:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_Speaker, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.slRate, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.slPitch, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.slVolume, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRefreshVoiceList, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(440, 191)
        Me.TableLayoutPanel1.TabIndex = 41
        '
        'cbo_Speaker
        '
        Me.cbo_Speaker.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_Speaker.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbo_Speaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Speaker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbo_Speaker.FormattingEnabled = True
        Me.cbo_Speaker.ItemColor = CType(resources.GetObject("cbo_Speaker.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cbo_Speaker.ItemEnabled = CType(resources.GetObject("cbo_Speaker.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cbo_Speaker.Location = New System.Drawing.Point(68, 7)
        Me.cbo_Speaker.Margin = New System.Windows.Forms.Padding(3, 0, 2, 0)
        Me.cbo_Speaker.Name = "cbo_Speaker"
        Me.cbo_Speaker.Size = New System.Drawing.Size(320, 22)
        Me.cbo_Speaker.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 10)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 15)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Stimme:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'slRate
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.slRate, 2)
        Me.slRate.Dif = 0.25!
        Me.slRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.slRate.Extention = Nothing
        Me.slRate.ForeColor = System.Drawing.Color.White
        Me.slRate.Image = Nothing
        Me.slRate.Location = New System.Drawing.Point(68, 142)
        Me.slRate.Maximum = 4
        Me.slRate.Minimum = -1
        Me.slRate.MinimumSize = New System.Drawing.Size(20, 20)
        Me.slRate.Name = "slRate"
        Me.slRate.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.slRate.Padding = New System.Windows.Forms.Padding(2)
        Me.slRate.ShowImage = False
        Me.slRate.ShowTrackLine = True
        Me.slRate.ShowValue = True
        Me.slRate.Size = New System.Drawing.Size(369, 46)
        Me.slRate.TabIndex = 46
        Me.slRate.ThumbSize = 70
        Me.slRate.Value = 0!
        Me.slRate.ValueFormat = "0.00"
        '
        'slPitch
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.slPitch, 2)
        Me.slPitch.Dif = 1.0!
        Me.slPitch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.slPitch.Extention = Nothing
        Me.slPitch.ForeColor = System.Drawing.Color.White
        Me.slPitch.Image = Nothing
        Me.slPitch.Location = New System.Drawing.Point(68, 90)
        Me.slPitch.Maximum = 100
        Me.slPitch.Minimum = 0
        Me.slPitch.MinimumSize = New System.Drawing.Size(20, 20)
        Me.slPitch.Name = "slPitch"
        Me.slPitch.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.slPitch.Padding = New System.Windows.Forms.Padding(2)
        Me.slPitch.ShowImage = False
        Me.slPitch.ShowTrackLine = True
        Me.slPitch.ShowValue = True
        Me.slPitch.Size = New System.Drawing.Size(369, 46)
        Me.slPitch.TabIndex = 45
        Me.slPitch.ThumbSize = 70
        Me.slPitch.Value = 0!
        Me.slPitch.ValueFormat = ""
        '
        'slVolume
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.slVolume, 2)
        Me.slVolume.Dif = 1.0!
        Me.slVolume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.slVolume.Extention = Nothing
        Me.slVolume.ForeColor = System.Drawing.Color.White
        Me.slVolume.Image = Nothing
        Me.slVolume.Location = New System.Drawing.Point(68, 38)
        Me.slVolume.Maximum = 100
        Me.slVolume.Minimum = 0
        Me.slVolume.MinimumSize = New System.Drawing.Size(20, 20)
        Me.slVolume.Name = "slVolume"
        Me.slVolume.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.slVolume.Padding = New System.Windows.Forms.Padding(2)
        Me.slVolume.ShowImage = False
        Me.slVolume.ShowTrackLine = True
        Me.slVolume.ShowValue = True
        Me.slVolume.Size = New System.Drawing.Size(369, 46)
        Me.slVolume.TabIndex = 44
        Me.slVolume.ThumbSize = 70
        Me.slVolume.Value = 0!
        Me.slVolume.ValueFormat = ""
        '
        'btnRefreshVoiceList
        '
        Me.btnRefreshVoiceList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshVoiceList.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefreshVoiceList.Location = New System.Drawing.Point(393, 5)
        Me.btnRefreshVoiceList.Margin = New System.Windows.Forms.Padding(3, 5, 5, 5)
        Me.btnRefreshVoiceList.Name = "btnRefreshVoiceList"
        Me.btnRefreshVoiceList.Size = New System.Drawing.Size(42, 25)
        Me.btnRefreshVoiceList.TabIndex = 48
        Me.btnRefreshVoiceList.Text = "↻"
        Me.btnRefreshVoiceList.UseVisualStyleBackColor = True
        '
        'csVoiceSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "csVoiceSettings"
        Me.Size = New System.Drawing.Size(440, 191)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents slVolume As csSlider
    Friend WithEvents slRate As csSlider
    Friend WithEvents slPitch As csSlider
    Friend WithEvents cbo_Speaker As csComboBox
    Friend WithEvents btnRefreshVoiceList As Button
End Class
