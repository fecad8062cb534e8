<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionComm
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
        Me.cbo_WifiReadMode = New System.Windows.Forms.ComboBox()
        Me.btn_CtrlComResetNameCache = New System.Windows.Forms.Button()
        Me.csProgBarSetControllerCom = New DalmeRex.csProgressBar()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.rb_ServerComHostName = New System.Windows.Forms.RadioButton()
        Me.rb_ServerComHostIP = New System.Windows.Forms.RadioButton()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.rb_CtrlComHostName = New System.Windows.Forms.RadioButton()
        Me.rb_CtrlComHostIP = New System.Windows.Forms.RadioButton()
        Me.chk_CtrlComSendControllers = New System.Windows.Forms.CheckBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.btn_CtrlComOk = New System.Windows.Forms.Button()
        Me.btn_CtrlComCancel = New System.Windows.Forms.Button()
        Me.txt_CtrlComServer = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Panel17.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbo_WifiReadMode
        '
        Me.cbo_WifiReadMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_WifiReadMode.FormattingEnabled = True
        Me.cbo_WifiReadMode.Location = New System.Drawing.Point(310, 48)
        Me.cbo_WifiReadMode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbo_WifiReadMode.Name = "cbo_WifiReadMode"
        Me.cbo_WifiReadMode.Size = New System.Drawing.Size(168, 23)
        Me.cbo_WifiReadMode.TabIndex = 98
        '
        'btn_CtrlComResetNameCache
        '
        Me.btn_CtrlComResetNameCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_CtrlComResetNameCache.Location = New System.Drawing.Point(264, 117)
        Me.btn_CtrlComResetNameCache.Margin = New System.Windows.Forms.Padding(4, 0, 4, 3)
        Me.btn_CtrlComResetNameCache.Name = "btn_CtrlComResetNameCache"
        Me.btn_CtrlComResetNameCache.Size = New System.Drawing.Size(215, 31)
        Me.btn_CtrlComResetNameCache.TabIndex = 97
        Me.btn_CtrlComResetNameCache.Text = "Namens Cache löschen"
        Me.btn_CtrlComResetNameCache.UseVisualStyleBackColor = True
        '
        'csProgBarSetControllerCom
        '
        Me.csProgBarSetControllerCom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csProgBarSetControllerCom.Color = System.Drawing.Color.LimeGreen
        Me.csProgBarSetControllerCom.Location = New System.Drawing.Point(8, 153)
        Me.csProgBarSetControllerCom.Margin = New System.Windows.Forms.Padding(5)
        Me.csProgBarSetControllerCom.Maximum = 100
        Me.csProgBarSetControllerCom.Minimum = 0
        Me.csProgBarSetControllerCom.Name = "csProgBarSetControllerCom"
        Me.csProgBarSetControllerCom.Size = New System.Drawing.Size(247, 30)
        Me.csProgBarSetControllerCom.TabIndex = 96
        Me.csProgBarSetControllerCom.Value = 0.0!
        Me.csProgBarSetControllerCom.Visible = False
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.rb_ServerComHostName)
        Me.Panel17.Controls.Add(Me.rb_ServerComHostIP)
        Me.Panel17.Location = New System.Drawing.Point(188, 76)
        Me.Panel17.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(124, 30)
        Me.Panel17.TabIndex = 95
        Me.Panel17.Tag = "ColBg_3"
        '
        'rb_ServerComHostName
        '
        Me.rb_ServerComHostName.AutoSize = True
        Me.rb_ServerComHostName.Location = New System.Drawing.Point(4, 3)
        Me.rb_ServerComHostName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.rb_ServerComHostName.Name = "rb_ServerComHostName"
        Me.rb_ServerComHostName.Size = New System.Drawing.Size(59, 19)
        Me.rb_ServerComHostName.TabIndex = 81
        Me.rb_ServerComHostName.Text = "Name"
        Me.rb_ServerComHostName.UseVisualStyleBackColor = True
        '
        'rb_ServerComHostIP
        '
        Me.rb_ServerComHostIP.AutoSize = True
        Me.rb_ServerComHostIP.Location = New System.Drawing.Point(74, 3)
        Me.rb_ServerComHostIP.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.rb_ServerComHostIP.Name = "rb_ServerComHostIP"
        Me.rb_ServerComHostIP.Size = New System.Drawing.Size(36, 19)
        Me.rb_ServerComHostIP.TabIndex = 80
        Me.rb_ServerComHostIP.Text = "IP"
        Me.rb_ServerComHostIP.UseVisualStyleBackColor = True
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.rb_CtrlComHostName)
        Me.Panel16.Controls.Add(Me.rb_CtrlComHostIP)
        Me.Panel16.Location = New System.Drawing.Point(188, 47)
        Me.Panel16.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(124, 30)
        Me.Panel16.TabIndex = 94
        Me.Panel16.Tag = "ColBg_3"
        '
        'rb_CtrlComHostName
        '
        Me.rb_CtrlComHostName.AutoSize = True
        Me.rb_CtrlComHostName.Location = New System.Drawing.Point(4, 3)
        Me.rb_CtrlComHostName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.rb_CtrlComHostName.Name = "rb_CtrlComHostName"
        Me.rb_CtrlComHostName.Size = New System.Drawing.Size(59, 19)
        Me.rb_CtrlComHostName.TabIndex = 72
        Me.rb_CtrlComHostName.Text = "Name"
        Me.rb_CtrlComHostName.UseVisualStyleBackColor = True
        '
        'rb_CtrlComHostIP
        '
        Me.rb_CtrlComHostIP.AutoSize = True
        Me.rb_CtrlComHostIP.Location = New System.Drawing.Point(74, 3)
        Me.rb_CtrlComHostIP.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.rb_CtrlComHostIP.Name = "rb_CtrlComHostIP"
        Me.rb_CtrlComHostIP.Size = New System.Drawing.Size(36, 19)
        Me.rb_CtrlComHostIP.TabIndex = 71
        Me.rb_CtrlComHostIP.Text = "IP"
        Me.rb_CtrlComHostIP.UseVisualStyleBackColor = True
        '
        'chk_CtrlComSendControllers
        '
        Me.chk_CtrlComSendControllers.AutoSize = True
        Me.chk_CtrlComSendControllers.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_CtrlComSendControllers.Checked = True
        Me.chk_CtrlComSendControllers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_CtrlComSendControllers.Location = New System.Drawing.Point(8, 121)
        Me.chk_CtrlComSendControllers.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk_CtrlComSendControllers.Name = "chk_CtrlComSendControllers"
        Me.chk_CtrlComSendControllers.Size = New System.Drawing.Size(165, 19)
        Me.chk_CtrlComSendControllers.TabIndex = 93
        Me.chk_CtrlComSendControllers.Tag = "ColFg_1"
        Me.chk_CtrlComSendControllers.Text = "An alle Controller senden"
        Me.chk_CtrlComSendControllers.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(134, 80)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(45, 15)
        Me.Label57.TabIndex = 92
        Me.Label57.Text = "Server:"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(111, 50)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(64, 15)
        Me.Label52.TabIndex = 91
        Me.Label52.Text = "Controller:"
        '
        'btn_CtrlComOk
        '
        Me.btn_CtrlComOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_CtrlComOk.Location = New System.Drawing.Point(264, 152)
        Me.btn_CtrlComOk.Margin = New System.Windows.Forms.Padding(4, 0, 4, 3)
        Me.btn_CtrlComOk.Name = "btn_CtrlComOk"
        Me.btn_CtrlComOk.Size = New System.Drawing.Size(105, 31)
        Me.btn_CtrlComOk.TabIndex = 90
        Me.btn_CtrlComOk.Text = "Anwenden"
        Me.btn_CtrlComOk.UseVisualStyleBackColor = True
        '
        'btn_CtrlComCancel
        '
        Me.btn_CtrlComCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_CtrlComCancel.Location = New System.Drawing.Point(373, 152)
        Me.btn_CtrlComCancel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 3)
        Me.btn_CtrlComCancel.Name = "btn_CtrlComCancel"
        Me.btn_CtrlComCancel.Size = New System.Drawing.Size(105, 31)
        Me.btn_CtrlComCancel.TabIndex = 89
        Me.btn_CtrlComCancel.Text = "Abbruch"
        Me.btn_CtrlComCancel.UseVisualStyleBackColor = True
        '
        'txt_CtrlComServer
        '
        Me.txt_CtrlComServer.Location = New System.Drawing.Point(312, 78)
        Me.txt_CtrlComServer.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_CtrlComServer.Name = "txt_CtrlComServer"
        Me.txt_CtrlComServer.Size = New System.Drawing.Size(166, 21)
        Me.txt_CtrlComServer.TabIndex = 88
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(133, 10)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(193, 18)
        Me.Label49.TabIndex = 87
        Me.Label49.Text = "Controller Kommunikation"
        '
        'frmOptionComm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(492, 196)
        Me.Controls.Add(Me.cbo_WifiReadMode)
        Me.Controls.Add(Me.btn_CtrlComResetNameCache)
        Me.Controls.Add(Me.csProgBarSetControllerCom)
        Me.Controls.Add(Me.Panel17)
        Me.Controls.Add(Me.Panel16)
        Me.Controls.Add(Me.chk_CtrlComSendControllers)
        Me.Controls.Add(Me.Label57)
        Me.Controls.Add(Me.Label52)
        Me.Controls.Add(Me.btn_CtrlComOk)
        Me.Controls.Add(Me.btn_CtrlComCancel)
        Me.Controls.Add(Me.txt_CtrlComServer)
        Me.Controls.Add(Me.Label49)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmOptionComm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_3"
        Me.Text = "Comunication"
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbo_WifiReadMode As ComboBox
    Friend WithEvents btn_CtrlComResetNameCache As Button
    Friend WithEvents csProgBarSetControllerCom As csProgressBar
    Friend WithEvents Panel17 As Panel
    Friend WithEvents rb_ServerComHostName As RadioButton
    Friend WithEvents rb_ServerComHostIP As RadioButton
    Friend WithEvents Panel16 As Panel
    Friend WithEvents rb_CtrlComHostName As RadioButton
    Friend WithEvents rb_CtrlComHostIP As RadioButton
    Friend WithEvents chk_CtrlComSendControllers As CheckBox
    Friend WithEvents Label57 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents btn_CtrlComOk As Button
    Friend WithEvents btn_CtrlComCancel As Button
    Friend WithEvents txt_CtrlComServer As TextBox
    Friend WithEvents Label49 As Label
End Class
