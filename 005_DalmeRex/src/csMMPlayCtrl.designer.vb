<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csMMPlayCtrl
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
        Me.Panel_Control = New System.Windows.Forms.TableLayoutPanel()
        Me.csCmd_Next = New DalmeRex.csCmdButton()
        Me.chk_Loop = New System.Windows.Forms.CheckBox()
        Me.csCmd_Pause = New DalmeRex.csCmdButton()
        Me.csCmd_Play = New DalmeRex.csCmdButton()
        Me.mmSlider = New DalmeRex.csSlider()
        Me.csCmd_Stop = New DalmeRex.csCmdButton()
        Me.chk_RndPlay = New System.Windows.Forms.CheckBox()
        Me.lab_Duration = New System.Windows.Forms.Label()
        Me.csCmd_Prev = New DalmeRex.csCmdButton()
        Me.csCmd_Equalizer = New DalmeRex.csCmdButton()
        Me.Panel_Control.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Control
        '
        Me.Panel_Control.BackColor = System.Drawing.Color.Silver
        Me.Panel_Control.ColumnCount = 8
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.Panel_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.Panel_Control.Controls.Add(Me.csCmd_Next, 7, 2)
        Me.Panel_Control.Controls.Add(Me.chk_Loop, 0, 0)
        Me.Panel_Control.Controls.Add(Me.csCmd_Pause, 1, 2)
        Me.Panel_Control.Controls.Add(Me.csCmd_Play, 0, 2)
        Me.Panel_Control.Controls.Add(Me.mmSlider, 0, 1)
        Me.Panel_Control.Controls.Add(Me.csCmd_Stop, 3, 2)
        Me.Panel_Control.Controls.Add(Me.chk_RndPlay, 2, 0)
        Me.Panel_Control.Controls.Add(Me.lab_Duration, 4, 0)
        Me.Panel_Control.Controls.Add(Me.csCmd_Prev, 5, 2)
        Me.Panel_Control.Controls.Add(Me.csCmd_Equalizer, 7, 0)
        Me.Panel_Control.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Control.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Control.Name = "Panel_Control"
        Me.Panel_Control.RowCount = 3
        Me.Panel_Control.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.Panel_Control.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.Panel_Control.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Panel_Control.Size = New System.Drawing.Size(691, 192)
        Me.Panel_Control.TabIndex = 12
        Me.Panel_Control.Tag = "ColBg_2"
        '
        'csCmd_Next
        '
        Me.csCmd_Next.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csCmd_Next.BackColor = System.Drawing.Color.Gray
        Me.csCmd_Next.ClickRepeat = False
        Me.csCmd_Next.ClickRepeatDelay1 = 500
        Me.csCmd_Next.ClickRepeatDelay2 = 50
        Me.csCmd_Next.Location = New System.Drawing.Point(589, 115)
        Me.csCmd_Next.Name = "csCmd_Next"
        Me.csCmd_Next.Size = New System.Drawing.Size(65, 57)
        Me.csCmd_Next.TabIndex = 23
        Me.csCmd_Next.Tag = "ColBg_2"
        '
        'chk_Loop
        '
        Me.chk_Loop.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_Loop.AutoSize = True
        Me.Panel_Control.SetColumnSpan(Me.chk_Loop, 2)
        Me.chk_Loop.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Loop.Location = New System.Drawing.Point(15, 13)
        Me.chk_Loop.Margin = New System.Windows.Forms.Padding(15, 3, 3, 3)
        Me.chk_Loop.Name = "chk_Loop"
        Me.chk_Loop.Size = New System.Drawing.Size(117, 22)
        Me.chk_Loop.TabIndex = 13
        Me.chk_Loop.Tag = "ColBg_2;ColFg_1"
        Me.chk_Loop.Text = "Wiederholen"
        Me.chk_Loop.UseVisualStyleBackColor = True
        '
        'csCmd_Pause
        '
        Me.csCmd_Pause.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csCmd_Pause.BackColor = System.Drawing.Color.Gray
        Me.csCmd_Pause.ClickRepeat = False
        Me.csCmd_Pause.ClickRepeatDelay1 = 500
        Me.csCmd_Pause.ClickRepeatDelay2 = 50
        Me.Panel_Control.SetColumnSpan(Me.csCmd_Pause, 2)
        Me.csCmd_Pause.Location = New System.Drawing.Point(174, 115)
        Me.csCmd_Pause.Name = "csCmd_Pause"
        Me.csCmd_Pause.Size = New System.Drawing.Size(65, 57)
        Me.csCmd_Pause.TabIndex = 20
        Me.csCmd_Pause.Tag = "ColBg_2"
        '
        'csCmd_Play
        '
        Me.csCmd_Play.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csCmd_Play.BackColor = System.Drawing.Color.Gray
        Me.csCmd_Play.ClickRepeat = False
        Me.csCmd_Play.ClickRepeatDelay1 = 500
        Me.csCmd_Play.ClickRepeatDelay2 = 50
        Me.csCmd_Play.Location = New System.Drawing.Point(36, 115)
        Me.csCmd_Play.Name = "csCmd_Play"
        Me.csCmd_Play.Size = New System.Drawing.Size(65, 57)
        Me.csCmd_Play.TabIndex = 19
        Me.csCmd_Play.Tag = "ColBg_2"
        '
        'mmSlider
        '
        Me.Panel_Control.SetColumnSpan(Me.mmSlider, 8)
        Me.mmSlider.Dif = 1!
        Me.mmSlider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mmSlider.Extention = ""
        Me.mmSlider.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mmSlider.ForeColor = System.Drawing.Color.White
        Me.mmSlider.Image = Nothing
        Me.mmSlider.Location = New System.Drawing.Point(20, 52)
        Me.mmSlider.Margin = New System.Windows.Forms.Padding(20, 4, 20, 4)
        Me.mmSlider.Maximum = 300
        Me.mmSlider.Minimum = 0
        Me.mmSlider.MinimumSize = New System.Drawing.Size(20, 20)
        Me.mmSlider.Name = "mmSlider"
        Me.mmSlider.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.mmSlider.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.mmSlider.ShowImage = False
        Me.mmSlider.ShowTrackLine = True
        Me.mmSlider.ShowValue = True
        Me.mmSlider.Size = New System.Drawing.Size(651, 40)
        Me.mmSlider.TabIndex = 18
        Me.mmSlider.Tag = "ColBg_1;ColFg_1"
        Me.mmSlider.ThumbSize = 70
        Me.mmSlider.Value = 0!
        Me.mmSlider.ValueFormat = "00:00"
        '
        'csCmd_Stop
        '
        Me.csCmd_Stop.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csCmd_Stop.BackColor = System.Drawing.Color.Gray
        Me.csCmd_Stop.ClickRepeat = False
        Me.csCmd_Stop.ClickRepeatDelay1 = 500
        Me.csCmd_Stop.ClickRepeatDelay2 = 50
        Me.Panel_Control.SetColumnSpan(Me.csCmd_Stop, 2)
        Me.csCmd_Stop.Location = New System.Drawing.Point(312, 115)
        Me.csCmd_Stop.Name = "csCmd_Stop"
        Me.csCmd_Stop.Size = New System.Drawing.Size(65, 57)
        Me.csCmd_Stop.TabIndex = 21
        Me.csCmd_Stop.Tag = "ColBg_2"
        '
        'chk_RndPlay
        '
        Me.chk_RndPlay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_RndPlay.AutoSize = True
        Me.Panel_Control.SetColumnSpan(Me.chk_RndPlay, 2)
        Me.chk_RndPlay.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_RndPlay.Location = New System.Drawing.Point(210, 13)
        Me.chk_RndPlay.Name = "chk_RndPlay"
        Me.chk_RndPlay.Size = New System.Drawing.Size(78, 22)
        Me.chk_RndPlay.TabIndex = 15
        Me.chk_RndPlay.Tag = "ColBg_2;ColFg_1"
        Me.chk_RndPlay.Text = "Zufällig"
        Me.chk_RndPlay.UseVisualStyleBackColor = True
        '
        'lab_Duration
        '
        Me.lab_Duration.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lab_Duration.AutoSize = True
        Me.Panel_Control.SetColumnSpan(Me.lab_Duration, 3)
        Me.lab_Duration.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lab_Duration.Location = New System.Drawing.Point(348, 15)
        Me.lab_Duration.Margin = New System.Windows.Forms.Padding(3)
        Me.lab_Duration.Name = "lab_Duration"
        Me.lab_Duration.Size = New System.Drawing.Size(51, 18)
        Me.lab_Duration.TabIndex = 16
        Me.lab_Duration.Text = "Dauer"
        '
        'csCmd_Prev
        '
        Me.csCmd_Prev.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csCmd_Prev.BackColor = System.Drawing.Color.Gray
        Me.csCmd_Prev.ClickRepeat = False
        Me.csCmd_Prev.ClickRepeatDelay1 = 500
        Me.csCmd_Prev.ClickRepeatDelay2 = 50
        Me.Panel_Control.SetColumnSpan(Me.csCmd_Prev, 2)
        Me.csCmd_Prev.Location = New System.Drawing.Point(450, 115)
        Me.csCmd_Prev.Name = "csCmd_Prev"
        Me.csCmd_Prev.Size = New System.Drawing.Size(65, 57)
        Me.csCmd_Prev.TabIndex = 22
        Me.csCmd_Prev.Tag = "ColBg_2"
        '
        'csCmd_Equalizer
        '
        Me.csCmd_Equalizer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csCmd_Equalizer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csCmd_Equalizer.ClickRepeat = False
        Me.csCmd_Equalizer.ClickRepeatDelay1 = 500
        Me.csCmd_Equalizer.ClickRepeatDelay2 = 50
        Me.csCmd_Equalizer.Location = New System.Drawing.Point(631, 3)
        Me.csCmd_Equalizer.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.csCmd_Equalizer.Name = "csCmd_Equalizer"
        Me.csCmd_Equalizer.Size = New System.Drawing.Size(50, 42)
        Me.csCmd_Equalizer.TabIndex = 24
        Me.csCmd_Equalizer.Tag = "ColBg_2"
        '
        'csMMPlayCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel_Control)
        Me.Name = "csMMPlayCtrl"
        Me.Size = New System.Drawing.Size(691, 192)
        Me.Panel_Control.ResumeLayout(False)
        Me.Panel_Control.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel_Control As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents csCmd_Next As DalmeRex.csCmdButton
    Friend WithEvents chk_Loop As System.Windows.Forms.CheckBox
    Friend WithEvents csCmd_Prev As DalmeRex.csCmdButton
    Friend WithEvents chk_RndPlay As System.Windows.Forms.CheckBox
    Friend WithEvents csCmd_Stop As DalmeRex.csCmdButton
    Friend WithEvents lab_Duration As System.Windows.Forms.Label
    Friend WithEvents csCmd_Pause As DalmeRex.csCmdButton
    Friend WithEvents csCmd_Play As DalmeRex.csCmdButton
    Friend WithEvents mmSlider As DalmeRex.csSlider
    Friend WithEvents csCmd_Equalizer As DalmeRex.csCmdButton

End Class
