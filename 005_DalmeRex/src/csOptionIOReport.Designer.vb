<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csOptionIOReport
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
        Me.mainPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Lab_HostNameFilter = New System.Windows.Forms.Label()
        Me.btn_ClearSMList = New System.Windows.Forms.Button()
        Me.txt_CmdFilter = New System.Windows.Forms.TextBox()
        Me.chk_PauseProtokoll = New System.Windows.Forms.CheckBox()
        Me.cbo_HostFilter = New System.Windows.Forms.ComboBox()
        Me.Lab_CmdFilter = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.SplitterProtokoll2 = New System.Windows.Forms.Splitter()
        Me.PanelProtokollErr = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lst_SMError = New DalmeRex.csListBox()
        Me.PanelProtokollIn = New System.Windows.Forms.Panel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.lst_SMReceive = New DalmeRex.csListBox()
        Me.SplitterProtokoll1 = New System.Windows.Forms.Splitter()
        Me.PanelProtokollOut = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lst_SMSend = New DalmeRex.csListBox()
        Me.mainPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.PanelProtokollErr.SuspendLayout()
        Me.PanelProtokollIn.SuspendLayout()
        Me.PanelProtokollOut.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainPanel
        '
        Me.mainPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mainPanel.BackColor = System.Drawing.Color.Silver
        Me.mainPanel.ColumnCount = 1
        Me.mainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.mainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mainPanel.Controls.Add(Me.Panel2, 0, 1)
        Me.mainPanel.Controls.Add(Me.Panel8, 0, 0)
        Me.mainPanel.Location = New System.Drawing.Point(0, 0)
        Me.mainPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.mainPanel.Name = "mainPanel"
        Me.mainPanel.RowCount = 2
        Me.mainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.mainPanel.Size = New System.Drawing.Size(783, 346)
        Me.mainPanel.TabIndex = 22
        Me.mainPanel.Tag = "ColBg_2"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Lab_HostNameFilter)
        Me.Panel2.Controls.Add(Me.btn_ClearSMList)
        Me.Panel2.Controls.Add(Me.txt_CmdFilter)
        Me.Panel2.Controls.Add(Me.chk_PauseProtokoll)
        Me.Panel2.Controls.Add(Me.cbo_HostFilter)
        Me.Panel2.Controls.Add(Me.Lab_CmdFilter)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 316)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(783, 30)
        Me.Panel2.TabIndex = 11
        Me.Panel2.Tag = "ColBg_2"
        '
        'Lab_HostNameFilter
        '
        Me.Lab_HostNameFilter.AutoSize = True
        Me.Lab_HostNameFilter.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Lab_HostNameFilter.Location = New System.Drawing.Point(3, 8)
        Me.Lab_HostNameFilter.Name = "Lab_HostNameFilter"
        Me.Lab_HostNameFilter.Size = New System.Drawing.Size(59, 14)
        Me.Lab_HostNameFilter.TabIndex = 17
        Me.Lab_HostNameFilter.Text = "Host-Filter:"
        '
        'btn_ClearSMList
        '
        Me.btn_ClearSMList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ClearSMList.AutoSize = True
        Me.btn_ClearSMList.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_ClearSMList.Location = New System.Drawing.Point(679, 2)
        Me.btn_ClearSMList.Name = "btn_ClearSMList"
        Me.btn_ClearSMList.Size = New System.Drawing.Size(98, 25)
        Me.btn_ClearSMList.TabIndex = 19
        Me.btn_ClearSMList.Text = "Listen löschen"
        Me.btn_ClearSMList.UseVisualStyleBackColor = True
        '
        'txt_CmdFilter
        '
        Me.txt_CmdFilter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CmdFilter.Location = New System.Drawing.Point(335, 4)
        Me.txt_CmdFilter.Name = "txt_CmdFilter"
        Me.txt_CmdFilter.Size = New System.Drawing.Size(99, 22)
        Me.txt_CmdFilter.TabIndex = 29
        Me.txt_CmdFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_PauseProtokoll
        '
        Me.chk_PauseProtokoll.AutoSize = True
        Me.chk_PauseProtokoll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_PauseProtokoll.Location = New System.Drawing.Point(444, 7)
        Me.chk_PauseProtokoll.Name = "chk_PauseProtokoll"
        Me.chk_PauseProtokoll.Size = New System.Drawing.Size(62, 19)
        Me.chk_PauseProtokoll.TabIndex = 31
        Me.chk_PauseProtokoll.Text = "Pause"
        Me.chk_PauseProtokoll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_PauseProtokoll.UseVisualStyleBackColor = True
        '
        'cbo_HostFilter
        '
        Me.cbo_HostFilter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_HostFilter.FormattingEnabled = True
        Me.cbo_HostFilter.Location = New System.Drawing.Point(65, 3)
        Me.cbo_HostFilter.Name = "cbo_HostFilter"
        Me.cbo_HostFilter.Size = New System.Drawing.Size(212, 24)
        Me.cbo_HostFilter.TabIndex = 26
        '
        'Lab_CmdFilter
        '
        Me.Lab_CmdFilter.AutoSize = True
        Me.Lab_CmdFilter.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Lab_CmdFilter.Location = New System.Drawing.Point(276, 8)
        Me.Lab_CmdFilter.Name = "Lab_CmdFilter"
        Me.Lab_CmdFilter.Size = New System.Drawing.Size(58, 14)
        Me.Lab_CmdFilter.TabIndex = 30
        Me.Lab_CmdFilter.Text = "Cmd-Filter:"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Panel9)
        Me.Panel8.Controls.Add(Me.SplitterProtokoll1)
        Me.Panel8.Controls.Add(Me.PanelProtokollOut)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(783, 316)
        Me.Panel8.TabIndex = 12
        Me.Panel8.Tag = "ColBg_2"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.SplitterProtokoll2)
        Me.Panel9.Controls.Add(Me.PanelProtokollErr)
        Me.Panel9.Controls.Add(Me.PanelProtokollIn)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(186, 0)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(597, 316)
        Me.Panel9.TabIndex = 30
        Me.Panel9.Tag = "ColBg_2"
        '
        'SplitterProtokoll2
        '
        Me.SplitterProtokoll2.Location = New System.Drawing.Point(180, 0)
        Me.SplitterProtokoll2.Name = "SplitterProtokoll2"
        Me.SplitterProtokoll2.Size = New System.Drawing.Size(6, 316)
        Me.SplitterProtokoll2.TabIndex = 30
        Me.SplitterProtokoll2.TabStop = False
        Me.SplitterProtokoll2.Tag = "ColBg_2"
        '
        'PanelProtokollErr
        '
        Me.PanelProtokollErr.Controls.Add(Me.Label24)
        Me.PanelProtokollErr.Controls.Add(Me.lst_SMError)
        Me.PanelProtokollErr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelProtokollErr.Location = New System.Drawing.Point(180, 0)
        Me.PanelProtokollErr.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.PanelProtokollErr.Name = "PanelProtokollErr"
        Me.PanelProtokollErr.Size = New System.Drawing.Size(417, 316)
        Me.PanelProtokollErr.TabIndex = 30
        Me.PanelProtokollErr.Tag = "ColBg_2"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label24.Location = New System.Drawing.Point(3, 3)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 14)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Fehler:"
        '
        'lst_SMError
        '
        Me.lst_SMError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_SMError.BackColor = System.Drawing.Color.White
        Me.lst_SMError.Capacity = 300
        Me.lst_SMError.EnsureLastItemVisible = True
        Me.lst_SMError.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_SMError.Location = New System.Drawing.Point(5, 20)
        Me.lst_SMError.Margin = New System.Windows.Forms.Padding(5)
        Me.lst_SMError.Name = "lst_SMError"
        Me.lst_SMError.Size = New System.Drawing.Size(404, 291)
        Me.lst_SMError.TabIndex = 27
        '
        'PanelProtokollIn
        '
        Me.PanelProtokollIn.Controls.Add(Me.Label44)
        Me.PanelProtokollIn.Controls.Add(Me.lst_SMReceive)
        Me.PanelProtokollIn.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelProtokollIn.Location = New System.Drawing.Point(0, 0)
        Me.PanelProtokollIn.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelProtokollIn.Name = "PanelProtokollIn"
        Me.PanelProtokollIn.Size = New System.Drawing.Size(180, 316)
        Me.PanelProtokollIn.TabIndex = 29
        Me.PanelProtokollIn.Tag = "ColBg_2"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label44.Location = New System.Drawing.Point(0, 3)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(48, 14)
        Me.Label44.TabIndex = 11
        Me.Label44.Text = "Eingang:"
        '
        'lst_SMReceive
        '
        Me.lst_SMReceive.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_SMReceive.BackColor = System.Drawing.Color.White
        Me.lst_SMReceive.Capacity = 500
        Me.lst_SMReceive.EnsureLastItemVisible = True
        Me.lst_SMReceive.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_SMReceive.Location = New System.Drawing.Point(0, 20)
        Me.lst_SMReceive.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lst_SMReceive.Name = "lst_SMReceive"
        Me.lst_SMReceive.Size = New System.Drawing.Size(180, 291)
        Me.lst_SMReceive.TabIndex = 23
        '
        'SplitterProtokoll1
        '
        Me.SplitterProtokoll1.Location = New System.Drawing.Point(180, 0)
        Me.SplitterProtokoll1.Name = "SplitterProtokoll1"
        Me.SplitterProtokoll1.Size = New System.Drawing.Size(6, 316)
        Me.SplitterProtokoll1.TabIndex = 29
        Me.SplitterProtokoll1.TabStop = False
        Me.SplitterProtokoll1.Tag = "ColBg_2"
        '
        'PanelProtokollOut
        '
        Me.PanelProtokollOut.Controls.Add(Me.Label43)
        Me.PanelProtokollOut.Controls.Add(Me.lst_SMSend)
        Me.PanelProtokollOut.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelProtokollOut.Location = New System.Drawing.Point(0, 0)
        Me.PanelProtokollOut.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelProtokollOut.Name = "PanelProtokollOut"
        Me.PanelProtokollOut.Size = New System.Drawing.Size(180, 316)
        Me.PanelProtokollOut.TabIndex = 28
        Me.PanelProtokollOut.Tag = "ColBg_2"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label43.Location = New System.Drawing.Point(3, 3)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(54, 14)
        Me.Label43.TabIndex = 9
        Me.Label43.Text = "Ausgang:"
        '
        'lst_SMSend
        '
        Me.lst_SMSend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_SMSend.BackColor = System.Drawing.Color.White
        Me.lst_SMSend.Capacity = 500
        Me.lst_SMSend.EnsureLastItemVisible = True
        Me.lst_SMSend.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_SMSend.Location = New System.Drawing.Point(5, 20)
        Me.lst_SMSend.Margin = New System.Windows.Forms.Padding(5)
        Me.lst_SMSend.Name = "lst_SMSend"
        Me.lst_SMSend.Size = New System.Drawing.Size(175, 291)
        Me.lst_SMSend.TabIndex = 22
        '
        'csOptionIOReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.mainPanel)
        Me.Name = "csOptionIOReport"
        Me.Size = New System.Drawing.Size(783, 346)
        Me.Tag = "ColBg_2"
        Me.mainPanel.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.PanelProtokollErr.ResumeLayout(False)
        Me.PanelProtokollErr.PerformLayout()
        Me.PanelProtokollIn.ResumeLayout(False)
        Me.PanelProtokollIn.PerformLayout()
        Me.PanelProtokollOut.ResumeLayout(False)
        Me.PanelProtokollOut.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainPanel As TableLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Lab_HostNameFilter As Label
    Friend WithEvents btn_ClearSMList As Button
    Friend WithEvents txt_CmdFilter As TextBox
    Friend WithEvents chk_PauseProtokoll As CheckBox
    Friend WithEvents cbo_HostFilter As ComboBox
    Friend WithEvents Lab_CmdFilter As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Panel9 As Panel
    Friend WithEvents SplitterProtokoll2 As Splitter
    Friend WithEvents PanelProtokollErr As Panel
    Friend WithEvents Label24 As Label
    Friend WithEvents lst_SMError As csListBox
    Friend WithEvents PanelProtokollIn As Panel
    Friend WithEvents Label44 As Label
    Friend WithEvents lst_SMReceive As csListBox
    Friend WithEvents SplitterProtokoll1 As Splitter
    Friend WithEvents PanelProtokollOut As Panel
    Friend WithEvents Label43 As Label
    Friend WithEvents lst_SMSend As csListBox
End Class
