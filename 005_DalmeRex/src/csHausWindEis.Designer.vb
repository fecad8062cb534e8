<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausWindEis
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.csUpDown_RollEisGrenzAus = New DalmeRex.csSlider()
        Me.csOnOff_RollWind = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollEisGrenzEin = New DalmeRex.csSlider()
        Me.csUpDown_RollWindGrenz = New DalmeRex.csSlider()
        Me.csOnOff_RollEis = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RollWindZoegerTief = New DalmeRex.csSlider()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollEisGrenzAus, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollWind, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollEisGrenzEin, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollWindGrenz, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RollEis, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RollWindZoegerTief, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 20
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'csUpDown_RollEisGrenzAus
        '
        Me.csUpDown_RollEisGrenzAus.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollEisGrenzAus.Dif = 1.0!
        Me.csUpDown_RollEisGrenzAus.Extention = "°C"
        Me.csUpDown_RollEisGrenzAus.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollEisGrenzAus.Image = Nothing
        Me.csUpDown_RollEisGrenzAus.Location = New System.Drawing.Point(15, 351)
        Me.csUpDown_RollEisGrenzAus.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollEisGrenzAus.Maximum = 10
        Me.csUpDown_RollEisGrenzAus.Minimum = -10
        Me.csUpDown_RollEisGrenzAus.Name = "csUpDown_RollEisGrenzAus"
        Me.csUpDown_RollEisGrenzAus.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollEisGrenzAus.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollEisGrenzAus.ShowImage = True
        Me.csUpDown_RollEisGrenzAus.ShowTrackLine = False
        Me.csUpDown_RollEisGrenzAus.ShowValue = True
        Me.csUpDown_RollEisGrenzAus.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RollEisGrenzAus.TabIndex = 34
        Me.csUpDown_RollEisGrenzAus.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollEisGrenzAus.ThumbSize = 70
        Me.csUpDown_RollEisGrenzAus.Value = -3.0!
        Me.csUpDown_RollEisGrenzAus.ValueFormat = ""
        '
        'csOnOff_RollWind
        '
        Me.csOnOff_RollWind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollWind.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollWind.Border = 3
        Me.csOnOff_RollWind.Image = Nothing
        Me.csOnOff_RollWind.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_RollWind.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollWind.Name = "csOnOff_RollWind"
        Me.csOnOff_RollWind.Size = New System.Drawing.Size(480, 40)
        Me.csOnOff_RollWind.TabIndex = 29
        Me.csOnOff_RollWind.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollWind.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollWind.TextLabel = "Wind"
        Me.csOnOff_RollWind.TriStateMode = False
        Me.csOnOff_RollWind.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_RollWind.Value = False
        '
        'csUpDown_RollEisGrenzEin
        '
        Me.csUpDown_RollEisGrenzEin.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollEisGrenzEin.Dif = 1.0!
        Me.csUpDown_RollEisGrenzEin.Extention = "°C"
        Me.csUpDown_RollEisGrenzEin.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollEisGrenzEin.Image = Nothing
        Me.csUpDown_RollEisGrenzEin.Location = New System.Drawing.Point(15, 283)
        Me.csUpDown_RollEisGrenzEin.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollEisGrenzEin.Maximum = 10
        Me.csUpDown_RollEisGrenzEin.Minimum = -10
        Me.csUpDown_RollEisGrenzEin.Name = "csUpDown_RollEisGrenzEin"
        Me.csUpDown_RollEisGrenzEin.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollEisGrenzEin.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollEisGrenzEin.ShowImage = True
        Me.csUpDown_RollEisGrenzEin.ShowTrackLine = False
        Me.csUpDown_RollEisGrenzEin.ShowValue = True
        Me.csUpDown_RollEisGrenzEin.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RollEisGrenzEin.TabIndex = 33
        Me.csUpDown_RollEisGrenzEin.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollEisGrenzEin.ThumbSize = 70
        Me.csUpDown_RollEisGrenzEin.Value = -3.0!
        Me.csUpDown_RollEisGrenzEin.ValueFormat = ""
        '
        'csUpDown_RollWindGrenz
        '
        Me.csUpDown_RollWindGrenz.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollWindGrenz.Dif = 1.0!
        Me.csUpDown_RollWindGrenz.Extention = "m/s"
        Me.csUpDown_RollWindGrenz.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollWindGrenz.Image = Nothing
        Me.csUpDown_RollWindGrenz.Location = New System.Drawing.Point(15, 79)
        Me.csUpDown_RollWindGrenz.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollWindGrenz.Maximum = 30
        Me.csUpDown_RollWindGrenz.Minimum = 1
        Me.csUpDown_RollWindGrenz.Name = "csUpDown_RollWindGrenz"
        Me.csUpDown_RollWindGrenz.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollWindGrenz.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollWindGrenz.ShowImage = True
        Me.csUpDown_RollWindGrenz.ShowTrackLine = False
        Me.csUpDown_RollWindGrenz.ShowValue = True
        Me.csUpDown_RollWindGrenz.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RollWindGrenz.TabIndex = 30
        Me.csUpDown_RollWindGrenz.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollWindGrenz.ThumbSize = 80
        Me.csUpDown_RollWindGrenz.Value = 15.0!
        Me.csUpDown_RollWindGrenz.ValueFormat = ""
        '
        'csOnOff_RollEis
        '
        Me.csOnOff_RollEis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RollEis.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RollEis.Border = 3
        Me.csOnOff_RollEis.Image = Nothing
        Me.csOnOff_RollEis.Location = New System.Drawing.Point(15, 214)
        Me.csOnOff_RollEis.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RollEis.Name = "csOnOff_RollEis"
        Me.csOnOff_RollEis.Size = New System.Drawing.Size(480, 40)
        Me.csOnOff_RollEis.TabIndex = 32
        Me.csOnOff_RollEis.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RollEis.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RollEis.TextLabel = "Eis"
        Me.csOnOff_RollEis.TriStateMode = False
        Me.csOnOff_RollEis.TriVal = DalmeRex.csOnOff_Button.triState.Zero
        Me.csOnOff_RollEis.Value = False
        '
        'csUpDown_RollWindZoegerTief
        '
        Me.csUpDown_RollWindZoegerTief.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RollWindZoegerTief.Dif = 1.0!
        Me.csUpDown_RollWindZoegerTief.Extention = "min"
        Me.csUpDown_RollWindZoegerTief.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RollWindZoegerTief.Image = Nothing
        Me.csUpDown_RollWindZoegerTief.Location = New System.Drawing.Point(15, 147)
        Me.csUpDown_RollWindZoegerTief.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RollWindZoegerTief.Maximum = 240
        Me.csUpDown_RollWindZoegerTief.Minimum = 0
        Me.csUpDown_RollWindZoegerTief.Name = "csUpDown_RollWindZoegerTief"
        Me.csUpDown_RollWindZoegerTief.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RollWindZoegerTief.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RollWindZoegerTief.ShowImage = True
        Me.csUpDown_RollWindZoegerTief.ShowTrackLine = False
        Me.csUpDown_RollWindZoegerTief.ShowValue = True
        Me.csUpDown_RollWindZoegerTief.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RollWindZoegerTief.TabIndex = 31
        Me.csUpDown_RollWindZoegerTief.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RollWindZoegerTief.ThumbSize = 80
        Me.csUpDown_RollWindZoegerTief.Value = 60.0!
        Me.csUpDown_RollWindZoegerTief.ValueFormat = ""
        '
        'csHausWindEis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausWindEis"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents csUpDown_RollEisGrenzAus As DalmeRex.csSlider
    Friend WithEvents csOnOff_RollWind As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_RollEisGrenzEin As DalmeRex.csSlider
    Friend WithEvents csUpDown_RollWindGrenz As DalmeRex.csSlider
    Friend WithEvents csOnOff_RollEis As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_RollWindZoegerTief As DalmeRex.csSlider

End Class
