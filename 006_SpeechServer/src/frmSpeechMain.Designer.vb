<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpeechMain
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
        Me.LstDevices = New System.Windows.Forms.ListBox()
        Me.LstWakeWords = New System.Windows.Forms.ListBox()
        Me.btn_Hide = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LstBrakeWords = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Lab_MicStatus = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.PanelRight = New System.Windows.Forms.Panel()
        Me.Lab_Busy = New System.Windows.Forms.Label()
        Me.TB_Result = New System.Windows.Forms.TextBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PanelLeft = New System.Windows.Forms.Panel()
        Me.chk_WakeWordDetect = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_SMServer = New System.Windows.Forms.TextBox()
        Me.Pic_AudioGraph = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Lab_FrameDelay = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PanelMain.SuspendLayout()
        Me.PanelRight.SuspendLayout()
        Me.PanelLeft.SuspendLayout()
        CType(Me.Pic_AudioGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstDevices
        '
        Me.LstDevices.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstDevices.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstDevices.FormattingEnabled = True
        Me.LstDevices.ItemHeight = 15
        Me.LstDevices.Location = New System.Drawing.Point(820, 26)
        Me.LstDevices.Name = "LstDevices"
        Me.LstDevices.Size = New System.Drawing.Size(154, 79)
        Me.LstDevices.TabIndex = 1
        '
        'LstWakeWords
        '
        Me.LstWakeWords.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstWakeWords.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstWakeWords.FormattingEnabled = True
        Me.LstWakeWords.ItemHeight = 15
        Me.LstWakeWords.Location = New System.Drawing.Point(820, 124)
        Me.LstWakeWords.Name = "LstWakeWords"
        Me.LstWakeWords.Size = New System.Drawing.Size(154, 94)
        Me.LstWakeWords.TabIndex = 2
        '
        'btn_Hide
        '
        Me.btn_Hide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Hide.Location = New System.Drawing.Point(820, 513)
        Me.btn_Hide.Name = "btn_Hide"
        Me.btn_Hide.Size = New System.Drawing.Size(154, 23)
        Me.btn_Hide.TabIndex = 3
        Me.btn_Hide.Text = "Hide"
        Me.btn_Hide.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(12, 513)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "DataReceived"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(118, 513)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 22)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "WakeWordDetect"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(224, 513)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 22)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "RunTranscription"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(330, 513)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 22)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "MicSleepChanged"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstBrakeWords
        '
        Me.LstBrakeWords.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstBrakeWords.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstBrakeWords.FormattingEnabled = True
        Me.LstBrakeWords.ItemHeight = 15
        Me.LstBrakeWords.Location = New System.Drawing.Point(820, 237)
        Me.LstBrakeWords.Name = "LstBrakeWords"
        Me.LstBrakeWords.Size = New System.Drawing.Size(154, 94)
        Me.LstBrakeWords.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(436, 518)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "MicStatus:"
        '
        'Lab_MicStatus
        '
        Me.Lab_MicStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_MicStatus.AutoSize = True
        Me.Lab_MicStatus.Location = New System.Drawing.Point(494, 518)
        Me.Lab_MicStatus.Name = "Lab_MicStatus"
        Me.Lab_MicStatus.Size = New System.Drawing.Size(48, 13)
        Me.Lab_MicStatus.TabIndex = 11
        Me.Lab_MicStatus.Text = "Sleeping"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(820, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Device"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(820, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Wakewords"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(820, 221)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Breakwords"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 15
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(200, 495)
        Me.ListBox1.TabIndex = 0
        '
        'PanelMain
        '
        Me.PanelMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMain.Controls.Add(Me.PanelRight)
        Me.PanelMain.Controls.Add(Me.Splitter1)
        Me.PanelMain.Controls.Add(Me.PanelLeft)
        Me.PanelMain.Location = New System.Drawing.Point(12, 12)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(802, 495)
        Me.PanelMain.TabIndex = 18
        '
        'PanelRight
        '
        Me.PanelRight.Controls.Add(Me.Lab_Busy)
        Me.PanelRight.Controls.Add(Me.TB_Result)
        Me.PanelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelRight.Location = New System.Drawing.Point(208, 0)
        Me.PanelRight.Name = "PanelRight"
        Me.PanelRight.Size = New System.Drawing.Size(594, 495)
        Me.PanelRight.TabIndex = 2
        '
        'Lab_Busy
        '
        Me.Lab_Busy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_Busy.AutoSize = True
        Me.Lab_Busy.BackColor = System.Drawing.Color.Silver
        Me.Lab_Busy.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Busy.Location = New System.Drawing.Point(154, 222)
        Me.Lab_Busy.Name = "Lab_Busy"
        Me.Lab_Busy.Padding = New System.Windows.Forms.Padding(15)
        Me.Lab_Busy.Size = New System.Drawing.Size(191, 54)
        Me.Lab_Busy.TabIndex = 24
        Me.Lab_Busy.Text = "Initialisierung..."
        '
        'TB_Result
        '
        Me.TB_Result.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Result.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_Result.Location = New System.Drawing.Point(0, 0)
        Me.TB_Result.Multiline = True
        Me.TB_Result.Name = "TB_Result"
        Me.TB_Result.Size = New System.Drawing.Size(594, 495)
        Me.TB_Result.TabIndex = 13
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 495)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'PanelLeft
        '
        Me.PanelLeft.Controls.Add(Me.ListBox1)
        Me.PanelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLeft.Location = New System.Drawing.Point(0, 0)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Size = New System.Drawing.Size(200, 495)
        Me.PanelLeft.TabIndex = 0
        '
        'chk_WakeWordDetect
        '
        Me.chk_WakeWordDetect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_WakeWordDetect.AutoSize = True
        Me.chk_WakeWordDetect.Location = New System.Drawing.Point(700, 517)
        Me.chk_WakeWordDetect.Name = "chk_WakeWordDetect"
        Me.chk_WakeWordDetect.Size = New System.Drawing.Size(114, 17)
        Me.chk_WakeWordDetect.TabIndex = 20
        Me.chk_WakeWordDetect.Text = "WakeWord detect"
        Me.chk_WakeWordDetect.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(820, 334)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "SM-Server"
        '
        'txt_SMServer
        '
        Me.txt_SMServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SMServer.Location = New System.Drawing.Point(820, 351)
        Me.txt_SMServer.Name = "txt_SMServer"
        Me.txt_SMServer.Size = New System.Drawing.Size(154, 20)
        Me.txt_SMServer.TabIndex = 22
        '
        'Pic_AudioGraph
        '
        Me.Pic_AudioGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pic_AudioGraph.BackColor = System.Drawing.Color.Silver
        Me.Pic_AudioGraph.Location = New System.Drawing.Point(820, 390)
        Me.Pic_AudioGraph.Name = "Pic_AudioGraph"
        Me.Pic_AudioGraph.Size = New System.Drawing.Size(154, 117)
        Me.Pic_AudioGraph.TabIndex = 23
        Me.Pic_AudioGraph.TabStop = False
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(820, 374)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(66, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Audio Daten"
        '
        'Lab_FrameDelay
        '
        Me.Lab_FrameDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_FrameDelay.AutoSize = True
        Me.Lab_FrameDelay.Location = New System.Drawing.Point(636, 518)
        Me.Lab_FrameDelay.Name = "Lab_FrameDelay"
        Me.Lab_FrameDelay.Size = New System.Drawing.Size(13, 13)
        Me.Lab_FrameDelay.TabIndex = 25
        Me.Lab_FrameDelay.Text = "0"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(564, 518)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Frame Delay:"
        '
        'frmSpeechMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(986, 541)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Lab_FrameDelay)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Pic_AudioGraph)
        Me.Controls.Add(Me.txt_SMServer)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chk_WakeWordDetect)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Lab_MicStatus)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LstBrakeWords)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_Hide)
        Me.Controls.Add(Me.LstWakeWords)
        Me.Controls.Add(Me.LstDevices)
        Me.MinimumSize = New System.Drawing.Size(16, 580)
        Me.Name = "frmSpeechMain"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Text = "UDP Server"
        Me.PanelMain.ResumeLayout(False)
        Me.PanelRight.ResumeLayout(False)
        Me.PanelRight.PerformLayout()
        Me.PanelLeft.ResumeLayout(False)
        CType(Me.Pic_AudioGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LstDevices As System.Windows.Forms.ListBox
    Friend WithEvents LstWakeWords As System.Windows.Forms.ListBox
    Friend WithEvents btn_Hide As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LstBrakeWords As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Lab_MicStatus As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents PanelRight As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PanelLeft As System.Windows.Forms.Panel
    Friend WithEvents TB_Result As System.Windows.Forms.TextBox
    Friend WithEvents chk_WakeWordDetect As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_SMServer As System.Windows.Forms.TextBox
    Friend WithEvents Lab_Busy As System.Windows.Forms.Label
    Friend WithEvents Pic_AudioGraph As PictureBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Lab_FrameDelay As Label
    Friend WithEvents Label12 As Label
End Class
