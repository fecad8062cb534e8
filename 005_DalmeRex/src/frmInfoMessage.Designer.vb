<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoMessage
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
        Me.LV_InfoMessage = New DalmeRex.csListView()
        Me.Column_Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Source = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.btn_ClearAll = New System.Windows.Forms.Button()
        Me.btn_ClearItem = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LV_InfoMessage
        '
        Me.LV_InfoMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_InfoMessage.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_Message, Me.Column_Time, Me.Column_Source})
        Me.LV_InfoMessage.FullRowSelect = True
        Me.LV_InfoMessage.HeaderFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LV_InfoMessage.HideSelection = False
        Me.LV_InfoMessage.Location = New System.Drawing.Point(14, 14)
        Me.LV_InfoMessage.MultiSelect = False
        Me.LV_InfoMessage.Name = "LV_InfoMessage"
        Me.LV_InfoMessage.OwnerDraw = True
        Me.LV_InfoMessage.Size = New System.Drawing.Size(806, 303)
        Me.LV_InfoMessage.TabIndex = 0
        Me.LV_InfoMessage.UseCompatibleStateImageBehavior = False
        Me.LV_InfoMessage.View = System.Windows.Forms.View.Details
        '
        'Column_Message
        '
        Me.Column_Message.Text = "Meldung"
        Me.Column_Message.Width = 600
        '
        'Column_Time
        '
        Me.Column_Time.Text = "Zeit"
        Me.Column_Time.Width = 120
        '
        'Column_Source
        '
        Me.Column_Source.Text = "Quelle"
        Me.Column_Source.Width = 80
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.Location = New System.Drawing.Point(714, 323)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(106, 30)
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "Schliessen"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'btn_ClearAll
        '
        Me.btn_ClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ClearAll.Location = New System.Drawing.Point(602, 323)
        Me.btn_ClearAll.Name = "btn_ClearAll"
        Me.btn_ClearAll.Size = New System.Drawing.Size(106, 30)
        Me.btn_ClearAll.TabIndex = 2
        Me.btn_ClearAll.Text = "Alle löschen"
        Me.btn_ClearAll.UseVisualStyleBackColor = True
        '
        'btn_ClearItem
        '
        Me.btn_ClearItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ClearItem.Location = New System.Drawing.Point(490, 323)
        Me.btn_ClearItem.Name = "btn_ClearItem"
        Me.btn_ClearItem.Size = New System.Drawing.Size(106, 30)
        Me.btn_ClearItem.TabIndex = 3
        Me.btn_ClearItem.Text = "Löschen"
        Me.btn_ClearItem.UseVisualStyleBackColor = True
        '
        'frmInfoMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(834, 361)
        Me.Controls.Add(Me.btn_ClearItem)
        Me.Controls.Add(Me.btn_ClearAll)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.LV_InfoMessage)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmInfoMessage"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_2"
        Me.Text = "Meldungen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents Column_Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Source As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_ClearAll As System.Windows.Forms.Button
    Friend WithEvents btn_ClearItem As System.Windows.Forms.Button
    Friend WithEvents LV_InfoMessage As DalmeRex.csListView
End Class
