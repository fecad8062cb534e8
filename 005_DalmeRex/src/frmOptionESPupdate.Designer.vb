<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOptionESPupdate
  Inherits clsMoveForm

  'Form overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.btn_Start = New System.Windows.Forms.Button()
    Me.tb_Message = New System.Windows.Forms.TextBox()
    Me.LabHeader = New System.Windows.Forms.Label()
    Me.ProgBar1 = New DalmeRex.csProgressBar()
    Me.btn_Exit = New System.Windows.Forms.Button()
    Me.LV_BinaryFiles = New DalmeRex.csListView()
    Me.Lab_BinaryFile = New System.Windows.Forms.Label()
    Me.TPLmain = New System.Windows.Forms.TableLayoutPanel()
    Me.Lab_Comment = New System.Windows.Forms.Label()
    Me.TV_ControllerInfo = New System.Windows.Forms.TreeView()
    Me.SplitterMain = New System.Windows.Forms.Splitter()
    Me.TPLmain.SuspendLayout()
    Me.SuspendLayout()
    '
    'btn_Start
    '
    Me.btn_Start.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.btn_Start.Location = New System.Drawing.Point(297, 494)
    Me.btn_Start.Margin = New System.Windows.Forms.Padding(4)
    Me.btn_Start.Name = "btn_Start"
    Me.btn_Start.Size = New System.Drawing.Size(120, 33)
    Me.btn_Start.TabIndex = 0
    Me.btn_Start.Text = "Start"
    Me.btn_Start.UseVisualStyleBackColor = True
    '
    'tb_Message
    '
    Me.TPLmain.SetColumnSpan(Me.tb_Message, 2)
    Me.tb_Message.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tb_Message.Location = New System.Drawing.Point(324, 228)
    Me.tb_Message.Margin = New System.Windows.Forms.Padding(1, 3, 3, 0)
    Me.tb_Message.Multiline = True
    Me.tb_Message.Name = "tb_Message"
    Me.tb_Message.Size = New System.Drawing.Size(477, 202)
    Me.tb_Message.TabIndex = 2
    '
    'LabHeader
    '
    Me.LabHeader.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.LabHeader.AutoSize = True
    Me.LabHeader.Font = New System.Drawing.Font("Arial", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabHeader.ForeColor = System.Drawing.Color.White
    Me.LabHeader.Location = New System.Drawing.Point(323, 12)
    Me.LabHeader.Name = "LabHeader"
    Me.LabHeader.Size = New System.Drawing.Size(179, 24)
    Me.LabHeader.TabIndex = 3
    Me.LabHeader.Tag = "ColFg_1"
    Me.LabHeader.Text = "Firmware Update"
    '
    'ProgBar1
    '
    Me.ProgBar1.Color = System.Drawing.Color.LimeGreen
    Me.TPLmain.SetColumnSpan(Me.ProgBar1, 4)
    Me.ProgBar1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ProgBar1.flatStyle = True
    Me.ProgBar1.Location = New System.Drawing.Point(3, 430)
    Me.ProgBar1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
    Me.ProgBar1.Maximum = 100
    Me.ProgBar1.Minimum = 0
    Me.ProgBar1.Name = "ProgBar1"
    Me.ProgBar1.showValue = False
    Me.ProgBar1.Size = New System.Drawing.Size(798, 5)
    Me.ProgBar1.TabIndex = 5
    Me.ProgBar1.Value = 0!
    '
    'btn_Exit
    '
    Me.btn_Exit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.btn_Exit.Location = New System.Drawing.Point(425, 494)
    Me.btn_Exit.Margin = New System.Windows.Forms.Padding(4)
    Me.btn_Exit.Name = "btn_Exit"
    Me.btn_Exit.Size = New System.Drawing.Size(120, 33)
    Me.btn_Exit.TabIndex = 6
    Me.btn_Exit.Text = "Exit"
    Me.btn_Exit.UseVisualStyleBackColor = True
    '
    'LV_BinaryFiles
    '
    Me.LV_BinaryFiles.ButtonColumnEnabled = True
    Me.LV_BinaryFiles.ButtonColumnIndex = -1
    Me.TPLmain.SetColumnSpan(Me.LV_BinaryFiles, 2)
    Me.LV_BinaryFiles.Dock = System.Windows.Forms.DockStyle.Fill
    Me.LV_BinaryFiles.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.LV_BinaryFiles.HideSelection = False
    Me.LV_BinaryFiles.LinkColumnEnabled = True
    Me.LV_BinaryFiles.LinkColumnIndex = -1
    Me.LV_BinaryFiles.Location = New System.Drawing.Point(324, 3)
    Me.LV_BinaryFiles.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
    Me.LV_BinaryFiles.Name = "LV_BinaryFiles"
    Me.LV_BinaryFiles.OwnerDraw = True
    Me.LV_BinaryFiles.Size = New System.Drawing.Size(477, 199)
    Me.LV_BinaryFiles.TabIndex = 10
    Me.LV_BinaryFiles.UseCompatibleStateImageBehavior = False
    Me.LV_BinaryFiles.View = System.Windows.Forms.View.Details
    Me.LV_BinaryFiles.WifiSignalColumnIndex = -1
    '
    'Lab_BinaryFile
    '
    Me.Lab_BinaryFile.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.Lab_BinaryFile.AutoSize = True
    Me.Lab_BinaryFile.Location = New System.Drawing.Point(326, 207)
    Me.Lab_BinaryFile.Name = "Lab_BinaryFile"
    Me.Lab_BinaryFile.Size = New System.Drawing.Size(106, 16)
    Me.Lab_BinaryFile.TabIndex = 12
    Me.Lab_BinaryFile.Text = "Firmware Datei: -"
    '
    'TPLmain
    '
    Me.TPLmain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TPLmain.ColumnCount = 4
    Me.TPLmain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.6288!))
    Me.TPLmain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.TPLmain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.34863!))
    Me.TPLmain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.02257!))
    Me.TPLmain.Controls.Add(Me.Lab_Comment, 3, 1)
    Me.TPLmain.Controls.Add(Me.TV_ControllerInfo, 0, 0)
    Me.TPLmain.Controls.Add(Me.ProgBar1, 0, 3)
    Me.TPLmain.Controls.Add(Me.LV_BinaryFiles, 2, 0)
    Me.TPLmain.Controls.Add(Me.tb_Message, 2, 2)
    Me.TPLmain.Controls.Add(Me.Lab_BinaryFile, 2, 1)
    Me.TPLmain.Controls.Add(Me.SplitterMain, 1, 0)
    Me.TPLmain.Location = New System.Drawing.Point(12, 48)
    Me.TPLmain.Name = "TPLmain"
    Me.TPLmain.RowCount = 4
    Me.TPLmain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TPLmain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.TPLmain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TPLmain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
    Me.TPLmain.Size = New System.Drawing.Size(804, 435)
    Me.TPLmain.TabIndex = 13
    '
    'Lab_Comment
    '
    Me.Lab_Comment.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.Lab_Comment.AutoSize = True
    Me.Lab_Comment.Location = New System.Drawing.Point(790, 207)
    Me.Lab_Comment.Name = "Lab_Comment"
    Me.Lab_Comment.Size = New System.Drawing.Size(11, 16)
    Me.Lab_Comment.TabIndex = 15
    Me.Lab_Comment.Text = "-"
    '
    'TV_ControllerInfo
    '
    Me.TV_ControllerInfo.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TV_ControllerInfo.Location = New System.Drawing.Point(3, 3)
    Me.TV_ControllerInfo.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
    Me.TV_ControllerInfo.Name = "TV_ControllerInfo"
    Me.TPLmain.SetRowSpan(Me.TV_ControllerInfo, 3)
    Me.TV_ControllerInfo.Size = New System.Drawing.Size(311, 427)
    Me.TV_ControllerInfo.TabIndex = 14
    '
    'SplitterMain
    '
    Me.SplitterMain.BackColor = System.Drawing.Color.DimGray
    Me.SplitterMain.Cursor = System.Windows.Forms.Cursors.VSplit
    Me.SplitterMain.Location = New System.Drawing.Point(316, 3)
    Me.SplitterMain.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
    Me.SplitterMain.MinExtra = 120
    Me.SplitterMain.MinSize = 120
    Me.SplitterMain.Name = "SplitterMain"
    Me.TPLmain.SetRowSpan(Me.SplitterMain, 3)
    Me.SplitterMain.Size = New System.Drawing.Size(6, 424)
    Me.SplitterMain.TabIndex = 16
    Me.SplitterMain.TabStop = False
    '
    'frmOptionESPupdate
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.DimGray
    Me.ClientSize = New System.Drawing.Size(828, 536)
    Me.Controls.Add(Me.TPLmain)
    Me.Controls.Add(Me.btn_Exit)
    Me.Controls.Add(Me.LabHeader)
    Me.Controls.Add(Me.btn_Start)
    Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "frmOptionESPupdate"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Tag = "ignore"
    Me.TPLmain.ResumeLayout(False)
    Me.TPLmain.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btn_Start As Button
  Friend WithEvents tb_Message As TextBox
  Friend WithEvents LabHeader As Label
  Friend WithEvents ProgBar1 As csProgressBar
  Friend WithEvents btn_Exit As Button
  Friend WithEvents LV_BinaryFiles As csListView
  Friend WithEvents Lab_BinaryFile As Label
  Friend WithEvents TPLmain As TableLayoutPanel
  Friend WithEvents SplitterMain As Splitter
  Friend WithEvents TV_ControllerInfo As TreeView
  Friend WithEvents Lab_Comment As Label
End Class
