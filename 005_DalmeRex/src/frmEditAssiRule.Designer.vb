<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditAssiRule
    Inherits BaseForm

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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkVoiceMessage = New System.Windows.Forms.CheckBox()
        Me.chkMacro = New System.Windows.Forms.CheckBox()
        Me.chkAktor = New System.Windows.Forms.CheckBox()
        Me.btnVoiceSpecialStringInsert = New System.Windows.Forms.Button()
        Me.LVSpecialStrings = New csListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LabSpecialStrings = New System.Windows.Forms.Label()
        Me.txtVoiceMessage = New System.Windows.Forms.TextBox()
        Me.LabRuleName = New System.Windows.Forms.Label()
        Me.txtRuleName = New System.Windows.Forms.TextBox()
        Me.cboMacro = New System.Windows.Forms.ComboBox()
        Me.chkAktorState = New System.Windows.Forms.CheckBox()
        Me.cboAktor = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.LabHeader = New System.Windows.Forms.Label()
        Me.LabAction = New System.Windows.Forms.Label()
        Me.LabInputText = New System.Windows.Forms.Label()
        Me.txtUserQuery = New System.Windows.Forms.TextBox()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.LabSource = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(496, 625)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkVoiceMessage
        '
        Me.chkVoiceMessage.AutoSize = True
        Me.chkVoiceMessage.Checked = True
        Me.chkVoiceMessage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVoiceMessage.Location = New System.Drawing.Point(16, 330)
        Me.chkVoiceMessage.Name = "chkVoiceMessage"
        Me.chkVoiceMessage.Size = New System.Drawing.Size(116, 20)
        Me.chkVoiceMessage.TabIndex = 35
        Me.chkVoiceMessage.Text = "Sprachausgabe"
        Me.chkVoiceMessage.UseVisualStyleBackColor = True
        '
        'chkMacro
        '
        Me.chkMacro.AutoSize = True
        Me.chkMacro.Checked = True
        Me.chkMacro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMacro.Location = New System.Drawing.Point(16, 294)
        Me.chkMacro.Name = "chkMacro"
        Me.chkMacro.Size = New System.Drawing.Size(62, 20)
        Me.chkMacro.TabIndex = 34
        Me.chkMacro.Text = "Macro"
        Me.chkMacro.UseVisualStyleBackColor = True
        '
        'chkAktor
        '
        Me.chkAktor.AutoSize = True
        Me.chkAktor.Checked = True
        Me.chkAktor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAktor.Location = New System.Drawing.Point(16, 258)
        Me.chkAktor.Name = "chkAktor"
        Me.chkAktor.Size = New System.Drawing.Size(57, 20)
        Me.chkAktor.TabIndex = 33
        Me.chkAktor.Text = "Aktor"
        Me.chkAktor.UseVisualStyleBackColor = True
        '
        'btnVoiceSpecialStringInsert
        '
        Me.btnVoiceSpecialStringInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVoiceSpecialStringInsert.Enabled = False
        Me.btnVoiceSpecialStringInsert.Location = New System.Drawing.Point(13, 594)
        Me.btnVoiceSpecialStringInsert.Name = "btnVoiceSpecialStringInsert"
        Me.btnVoiceSpecialStringInsert.Size = New System.Drawing.Size(70, 25)
        Me.btnVoiceSpecialStringInsert.TabIndex = 32
        Me.btnVoiceSpecialStringInsert.Text = "Einfügen"
        Me.btnVoiceSpecialStringInsert.UseVisualStyleBackColor = True
        '
        'LVSpecialStrings
        '
        Me.LVSpecialStrings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVSpecialStrings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVSpecialStrings.FullRowSelect = True
        Me.LVSpecialStrings.HeaderFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LVSpecialStrings.HideSelection = False
        Me.LVSpecialStrings.Location = New System.Drawing.Point(89, 440)
        Me.LVSpecialStrings.MultiSelect = False
        Me.LVSpecialStrings.Name = "LVSpecialStrings"
        Me.LVSpecialStrings.OwnerDraw = True
        Me.LVSpecialStrings.Size = New System.Drawing.Size(479, 179)
        Me.LVSpecialStrings.TabIndex = 31
        Me.LVSpecialStrings.UseCompatibleStateImageBehavior = False
        Me.LVSpecialStrings.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Variable"
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Beschreibung"
        Me.ColumnHeader2.Width = 275
        '
        'LabSpecialStrings
        '
        Me.LabSpecialStrings.AutoSize = True
        Me.LabSpecialStrings.Location = New System.Drawing.Point(15, 444)
        Me.LabSpecialStrings.Name = "LabSpecialStrings"
        Me.LabSpecialStrings.Size = New System.Drawing.Size(64, 16)
        Me.LabSpecialStrings.TabIndex = 30
        Me.LabSpecialStrings.Text = "Variablen:"
        Me.LabSpecialStrings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtVoiceMessage
        '
        Me.txtVoiceMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVoiceMessage.Location = New System.Drawing.Point(89, 356)
        Me.txtVoiceMessage.Margin = New System.Windows.Forms.Padding(4)
        Me.txtVoiceMessage.Multiline = True
        Me.txtVoiceMessage.Name = "txtVoiceMessage"
        Me.txtVoiceMessage.Size = New System.Drawing.Size(479, 77)
        Me.txtVoiceMessage.TabIndex = 28
        '
        'LabRuleName
        '
        Me.LabRuleName.AutoSize = True
        Me.LabRuleName.Location = New System.Drawing.Point(20, 56)
        Me.LabRuleName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabRuleName.Name = "LabRuleName"
        Me.LabRuleName.Size = New System.Drawing.Size(82, 16)
        Me.LabRuleName.TabIndex = 16
        Me.LabRuleName.Text = "Regel Name:"
        '
        'txtRuleName
        '
        Me.txtRuleName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRuleName.Location = New System.Drawing.Point(119, 53)
        Me.txtRuleName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRuleName.Name = "txtRuleName"
        Me.txtRuleName.Size = New System.Drawing.Size(452, 22)
        Me.txtRuleName.TabIndex = 0
        '
        'cboMacro
        '
        Me.cboMacro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMacro.FormattingEnabled = True
        Me.cboMacro.Location = New System.Drawing.Point(89, 292)
        Me.cboMacro.Name = "cboMacro"
        Me.cboMacro.Size = New System.Drawing.Size(401, 24)
        Me.cboMacro.TabIndex = 7
        '
        'chkAktorState
        '
        Me.chkAktorState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAktorState.AutoSize = True
        Me.chkAktorState.Location = New System.Drawing.Point(500, 259)
        Me.chkAktorState.Name = "chkAktorState"
        Me.chkAktorState.Size = New System.Drawing.Size(72, 20)
        Me.chkAktorState.TabIndex = 5
        Me.chkAktorState.Text = "Ein/Aus"
        Me.chkAktorState.UseVisualStyleBackColor = True
        '
        'cboAktor
        '
        Me.cboAktor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAktor.FormattingEnabled = True
        Me.cboAktor.Location = New System.Drawing.Point(89, 256)
        Me.cboAktor.Name = "cboAktor"
        Me.cboAktor.Size = New System.Drawing.Size(401, 24)
        Me.cboAktor.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(415, 625)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'LabHeader
        '
        Me.LabHeader.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabHeader.AutoSize = True
        Me.LabHeader.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabHeader.Location = New System.Drawing.Point(171, 4)
        Me.LabHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabHeader.Name = "LabHeader"
        Me.LabHeader.Size = New System.Drawing.Size(238, 22)
        Me.LabHeader.TabIndex = 3
        Me.LabHeader.Text = "Benutzerdefinierte Regel"
        '
        'LabAction
        '
        Me.LabAction.AutoSize = True
        Me.LabAction.Location = New System.Drawing.Point(20, 233)
        Me.LabAction.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabAction.Name = "LabAction"
        Me.LabAction.Size = New System.Drawing.Size(173, 16)
        Me.LabAction.TabIndex = 2
        Me.LabAction.Text = "folgende Aktionen ausführen:"
        '
        'LabInputText
        '
        Me.LabInputText.AutoSize = True
        Me.LabInputText.Location = New System.Drawing.Point(20, 91)
        Me.LabInputText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabInputText.Name = "LabInputText"
        Me.LabInputText.Size = New System.Drawing.Size(382, 16)
        Me.LabInputText.TabIndex = 1
        Me.LabInputText.Text = "wenn einer dieser Texte (pro Zeile) gesprochen wird (""*"" möglich):"
        '
        'txtUserQuery
        '
        Me.txtUserQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserQuery.Location = New System.Drawing.Point(16, 111)
        Me.txtUserQuery.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUserQuery.Multiline = True
        Me.txtUserQuery.Name = "txtUserQuery"
        Me.txtUserQuery.Size = New System.Drawing.Size(555, 80)
        Me.txtUserQuery.TabIndex = 1
        '
        'cboSource
        '
        Me.cboSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Location = New System.Drawing.Point(89, 201)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(401, 24)
        Me.cboSource.TabIndex = 36
        '
        'LabSource
        '
        Me.LabSource.AutoSize = True
        Me.LabSource.Location = New System.Drawing.Point(27, 205)
        Me.LabSource.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabSource.Name = "LabSource"
        Me.LabSource.Size = New System.Drawing.Size(48, 16)
        Me.LabSource.TabIndex = 37
        Me.LabSource.Text = "Quelle:"
        '
        'frmEditAssiRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(584, 662)
        Me.Controls.Add(Me.LabSource)
        Me.Controls.Add(Me.cboSource)
        Me.Controls.Add(Me.chkVoiceMessage)
        Me.Controls.Add(Me.chkMacro)
        Me.Controls.Add(Me.chkAktor)
        Me.Controls.Add(Me.btnVoiceSpecialStringInsert)
        Me.Controls.Add(Me.LVSpecialStrings)
        Me.Controls.Add(Me.LabSpecialStrings)
        Me.Controls.Add(Me.txtVoiceMessage)
        Me.Controls.Add(Me.LabRuleName)
        Me.Controls.Add(Me.txtRuleName)
        Me.Controls.Add(Me.cboMacro)
        Me.Controls.Add(Me.chkAktorState)
        Me.Controls.Add(Me.cboAktor)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.LabHeader)
        Me.Controls.Add(Me.LabAction)
        Me.Controls.Add(Me.LabInputText)
        Me.Controls.Add(Me.txtUserQuery)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 520)
        Me.Name = "frmEditAssiRule"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtUserQuery As TextBox
    Friend WithEvents LabInputText As Label
    Friend WithEvents LabAction As Label
    Friend WithEvents LabHeader As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents cboAktor As ComboBox
    Friend WithEvents chkAktorState As CheckBox
    Friend WithEvents cboMacro As ComboBox
    Friend WithEvents txtRuleName As TextBox
    Friend WithEvents LabRuleName As Label
    Friend WithEvents txtVoiceMessage As TextBox
    Friend WithEvents btnVoiceSpecialStringInsert As Button
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents LabSpecialStrings As Label
    Friend WithEvents chkAktor As CheckBox
    Friend WithEvents chkMacro As CheckBox
    Friend WithEvents chkVoiceMessage As CheckBox
    Friend WithEvents cboSource As ComboBox
    Friend WithEvents LabSource As Label
    Friend WithEvents LVSpecialStrings As csListView
End Class
