<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsageDialog
    Inherits DalmeRex.BaseForm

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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.LV_ObjectUsage = New DalmeRex.csListView()
        Me.LabHeader = New System.Windows.Forms.Label()
        Me.slZoomLevel = New DalmeRex.csSlider()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnGoBack = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(447, 252)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 28)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'LV_ObjectUsage
        '
        Me.LV_ObjectUsage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_ObjectUsage.FullRowSelect = True
        Me.LV_ObjectUsage.HeaderFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_ObjectUsage.HideSelection = False
        Me.LV_ObjectUsage.Location = New System.Drawing.Point(12, 42)
        Me.LV_ObjectUsage.MultiSelect = False
        Me.LV_ObjectUsage.Name = "LV_ObjectUsage"
        Me.LV_ObjectUsage.OwnerDraw = True
        Me.LV_ObjectUsage.Size = New System.Drawing.Size(521, 204)
        Me.LV_ObjectUsage.TabIndex = 32
        Me.LV_ObjectUsage.UseCompatibleStateImageBehavior = False
        Me.LV_ObjectUsage.View = System.Windows.Forms.View.Details
        '
        'LabHeader
        '
        Me.LabHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabHeader.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabHeader.Location = New System.Drawing.Point(12, 9)
        Me.LabHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabHeader.Name = "LabHeader"
        Me.LabHeader.Size = New System.Drawing.Size(520, 22)
        Me.LabHeader.TabIndex = 33
        Me.LabHeader.Text = "Objekt Verwendung"
        Me.LabHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'slZoomLevel
        '
        Me.slZoomLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.slZoomLevel.Dif = 1!
        Me.slZoomLevel.Extention = ""
        Me.slZoomLevel.Image = Nothing
        Me.slZoomLevel.Location = New System.Drawing.Point(97, 254)
        Me.slZoomLevel.Maximum = 100
        Me.slZoomLevel.Minimum = 10
        Me.slZoomLevel.MinimumSize = New System.Drawing.Size(20, 20)
        Me.slZoomLevel.Name = "slZoomLevel"
        Me.slZoomLevel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.slZoomLevel.ShowImage = False
        Me.slZoomLevel.ShowTrackLine = False
        Me.slZoomLevel.ShowValue = True
        Me.slZoomLevel.Size = New System.Drawing.Size(253, 26)
        Me.slZoomLevel.TabIndex = 34
        Me.slZoomLevel.ThumbSize = 50
        Me.slZoomLevel.Value = 50.0!
        Me.slZoomLevel.ValueFormat = ""
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 258)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Zoom Level:"
        '
        'btnGoBack
        '
        Me.btnGoBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoBack.Location = New System.Drawing.Point(356, 252)
        Me.btnGoBack.Name = "btnGoBack"
        Me.btnGoBack.Size = New System.Drawing.Size(85, 28)
        Me.btnGoBack.TabIndex = 36
        Me.btnGoBack.Text = "Zurück"
        Me.btnGoBack.UseVisualStyleBackColor = True
        '
        'frmUsageDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(545, 289)
        Me.Controls.Add(Me.btnGoBack)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.slZoomLevel)
        Me.Controls.Add(Me.LabHeader)
        Me.Controls.Add(Me.LV_ObjectUsage)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsageDialog"
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_3"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents LabHeader As Label
    Friend WithEvents slZoomLevel As csSlider
    Friend WithEvents Label1 As Label
    Friend WithEvents btnGoBack As Button
    Friend WithEvents LV_ObjectUsage As DalmeRex.csListView
End Class
