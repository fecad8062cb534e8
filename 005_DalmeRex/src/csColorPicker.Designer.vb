<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csColorPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(csColorPicker))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRed = New System.Windows.Forms.TextBox()
        Me.PicColorWheel = New System.Windows.Forms.PictureBox()
        Me.PicAnimColor = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGreen = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBlue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tpl = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.sldBrightness = New DalmeRex.csSlider()
        Me.cboAnimation = New DalmeRex.csComboBox()
        Me.sldDuration = New DalmeRex.csSlider()
        CType(Me.PicColorWheel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAnimColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(314, 52)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "R"
        '
        'txtRed
        '
        Me.txtRed.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRed.Location = New System.Drawing.Point(332, 49)
        Me.txtRed.Margin = New System.Windows.Forms.Padding(2)
        Me.txtRed.Name = "txtRed"
        Me.txtRed.Size = New System.Drawing.Size(41, 21)
        Me.txtRed.TabIndex = 3
        Me.txtRed.Text = "0"
        Me.txtRed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PicColorWheel
        '
        Me.PicColorWheel.Location = New System.Drawing.Point(3, 3)
        Me.PicColorWheel.Name = "PicColorWheel"
        Me.tpl.SetRowSpan(Me.PicColorWheel, 5)
        Me.PicColorWheel.Size = New System.Drawing.Size(144, 144)
        Me.PicColorWheel.TabIndex = 4
        Me.PicColorWheel.TabStop = False
        '
        'PicAnimColor
        '
        Me.PicAnimColor.BackColor = System.Drawing.Color.Black
        Me.PicAnimColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicAnimColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicAnimColor.Location = New System.Drawing.Point(207, 83)
        Me.PicAnimColor.Margin = New System.Windows.Forms.Padding(5)
        Me.PicAnimColor.Name = "PicAnimColor"
        Me.PicAnimColor.Size = New System.Drawing.Size(98, 26)
        Me.PicAnimColor.TabIndex = 5
        Me.PicAnimColor.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.tpl.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Location = New System.Drawing.Point(154, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Animation:"
        '
        'txtGreen
        '
        Me.txtGreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGreen.Location = New System.Drawing.Point(331, 85)
        Me.txtGreen.Margin = New System.Windows.Forms.Padding(1)
        Me.txtGreen.Name = "txtGreen"
        Me.txtGreen.Size = New System.Drawing.Size(43, 21)
        Me.txtGreen.TabIndex = 9
        Me.txtGreen.Text = "0"
        Me.txtGreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(314, 88)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "G"
        '
        'txtBlue
        '
        Me.txtBlue.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBlue.Location = New System.Drawing.Point(331, 121)
        Me.txtBlue.Margin = New System.Windows.Forms.Padding(1)
        Me.txtBlue.Name = "txtBlue"
        Me.txtBlue.Size = New System.Drawing.Size(43, 21)
        Me.txtBlue.TabIndex = 11
        Me.txtBlue.Text = "0"
        Me.txtBlue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(314, 124)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "B"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(156, 88)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Farbe:"
        '
        'tpl
        '
        Me.tpl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tpl.ColumnCount = 6
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tpl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tpl.Controls.Add(Me.btnSet, 5, 1)
        Me.tpl.Controls.Add(Me.sldBrightness, 1, 4)
        Me.tpl.Controls.Add(Me.PicColorWheel, 0, 0)
        Me.tpl.Controls.Add(Me.cboAnimation, 1, 1)
        Me.tpl.Controls.Add(Me.sldDuration, 1, 2)
        Me.tpl.Controls.Add(Me.PicAnimColor, 2, 3)
        Me.tpl.Controls.Add(Me.txtRed, 4, 2)
        Me.tpl.Controls.Add(Me.txtGreen, 4, 3)
        Me.tpl.Controls.Add(Me.txtBlue, 4, 4)
        Me.tpl.Controls.Add(Me.Label1, 3, 2)
        Me.tpl.Controls.Add(Me.Label4, 3, 3)
        Me.tpl.Controls.Add(Me.Label5, 3, 4)
        Me.tpl.Controls.Add(Me.Label2, 1, 0)
        Me.tpl.Controls.Add(Me.Label6, 1, 3)
        Me.tpl.Location = New System.Drawing.Point(0, 0)
        Me.tpl.Margin = New System.Windows.Forms.Padding(0)
        Me.tpl.Name = "tpl"
        Me.tpl.RowCount = 5
        Me.tpl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.tpl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tpl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tpl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tpl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tpl.Size = New System.Drawing.Size(400, 150)
        Me.tpl.TabIndex = 13
        '
        'btnSet
        '
        Me.btnSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSet.Location = New System.Drawing.Point(377, 19)
        Me.btnSet.Margin = New System.Windows.Forms.Padding(2, 3, 2, 6)
        Me.btnSet.Name = "btnSet"
        Me.tpl.SetRowSpan(Me.btnSet, 4)
        Me.btnSet.Size = New System.Drawing.Size(21, 125)
        Me.btnSet.TabIndex = 17
        Me.btnSet.Text = "➜" & ChrW(&HFE0E)
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'sldBrightness
        '
        Me.tpl.SetColumnSpan(Me.sldBrightness, 2)
        Me.sldBrightness.Dif = 1.0!
        Me.sldBrightness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sldBrightness.Extention = ""
        Me.sldBrightness.Image = Nothing
        Me.sldBrightness.Location = New System.Drawing.Point(155, 119)
        Me.sldBrightness.Margin = New System.Windows.Forms.Padding(5)
        Me.sldBrightness.Maximum = 255
        Me.sldBrightness.Minimum = 0
        Me.sldBrightness.MinimumSize = New System.Drawing.Size(23, 23)
        Me.sldBrightness.Name = "sldBrightness"
        Me.sldBrightness.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sldBrightness.ShowImage = True
        Me.sldBrightness.ShowTrackLine = False
        Me.sldBrightness.ShowValue = True
        Me.sldBrightness.Size = New System.Drawing.Size(150, 26)
        Me.sldBrightness.TabIndex = 15
        Me.sldBrightness.ThumbSize = 40
        Me.sldBrightness.Value = 150.0!
        Me.sldBrightness.ValueFormat = ""
        '
        'cboAnimation
        '
        Me.tpl.SetColumnSpan(Me.cboAnimation, 4)
        Me.cboAnimation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboAnimation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAnimation.FormattingEnabled = True
        Me.cboAnimation.ItemColor = CType(resources.GetObject("cboAnimation.ItemColor"), System.Collections.Generic.List(Of System.Drawing.Color))
        Me.cboAnimation.ItemEnabled = CType(resources.GetObject("cboAnimation.ItemEnabled"), System.Collections.Generic.List(Of Boolean))
        Me.cboAnimation.Location = New System.Drawing.Point(153, 19)
        Me.cboAnimation.Name = "cboAnimation"
        Me.cboAnimation.Size = New System.Drawing.Size(219, 22)
        Me.cboAnimation.TabIndex = 0
        '
        'sldDuration
        '
        Me.tpl.SetColumnSpan(Me.sldDuration, 2)
        Me.sldDuration.Dif = 1.0!
        Me.sldDuration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sldDuration.Extention = " sec"
        Me.sldDuration.Image = Nothing
        Me.sldDuration.Location = New System.Drawing.Point(155, 47)
        Me.sldDuration.Margin = New System.Windows.Forms.Padding(5)
        Me.sldDuration.Maximum = 100
        Me.sldDuration.Minimum = 0
        Me.sldDuration.MinimumSize = New System.Drawing.Size(23, 23)
        Me.sldDuration.Name = "sldDuration"
        Me.sldDuration.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.sldDuration.ShowImage = True
        Me.sldDuration.ShowTrackLine = False
        Me.sldDuration.ShowValue = True
        Me.sldDuration.Size = New System.Drawing.Size(150, 26)
        Me.sldDuration.TabIndex = 1
        Me.sldDuration.ThumbSize = 50
        Me.sldDuration.Value = 15.0!
        Me.sldDuration.ValueFormat = ""
        '
        'csColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tpl)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximumSize = New System.Drawing.Size(800, 150)
        Me.MinimumSize = New System.Drawing.Size(300, 150)
        Me.Name = "csColorPicker"
        Me.Size = New System.Drawing.Size(400, 150)
        CType(Me.PicColorWheel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAnimColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpl.ResumeLayout(False)
        Me.tpl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboAnimation As csComboBox
    Friend WithEvents sldDuration As csSlider
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRed As System.Windows.Forms.TextBox
    Friend WithEvents PicColorWheel As System.Windows.Forms.PictureBox
    Friend WithEvents PicAnimColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGreen As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBlue As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tpl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents sldBrightness As csSlider
    Friend WithEvents btnSet As System.Windows.Forms.Button

End Class
