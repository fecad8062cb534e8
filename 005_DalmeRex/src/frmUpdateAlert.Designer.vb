<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateAlert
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
        Me.PanelRunUpdate = New System.Windows.Forms.Panel()
        Me.btnCancelUpdate = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.csProgBarUpdate = New DalmeRex.csProgressBar()
        Me.PanelRunUpdate.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelRunUpdate
        '
        Me.PanelRunUpdate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelRunUpdate.Controls.Add(Me.btnCancelUpdate)
        Me.PanelRunUpdate.Controls.Add(Me.Label11)
        Me.PanelRunUpdate.Controls.Add(Me.csProgBarUpdate)
        Me.PanelRunUpdate.Location = New System.Drawing.Point(3, 4)
        Me.PanelRunUpdate.Name = "PanelRunUpdate"
        Me.PanelRunUpdate.Size = New System.Drawing.Size(668, 167)
        Me.PanelRunUpdate.TabIndex = 84
        Me.PanelRunUpdate.Tag = "ColBg_1"
        '
        'btnCancelUpdate
        '
        Me.btnCancelUpdate.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancelUpdate.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelUpdate.Location = New System.Drawing.Point(274, 116)
        Me.btnCancelUpdate.Name = "btnCancelUpdate"
        Me.btnCancelUpdate.Size = New System.Drawing.Size(121, 38)
        Me.btnCancelUpdate.TabIndex = 2
        Me.btnCancelUpdate.Text = "Abrechen"
        Me.btnCancelUpdate.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(210, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(255, 24)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "System wird aktualisiert!"
        '
        'csProgBarUpdate
        '
        Me.csProgBarUpdate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.csProgBarUpdate.Color = System.Drawing.Color.LimeGreen
        Me.csProgBarUpdate.flatStyle = True
        Me.csProgBarUpdate.Location = New System.Drawing.Point(10, 63)
        Me.csProgBarUpdate.Margin = New System.Windows.Forms.Padding(10)
        Me.csProgBarUpdate.Maximum = 100
        Me.csProgBarUpdate.Minimum = 0
        Me.csProgBarUpdate.Name = "csProgBarUpdate"
        Me.csProgBarUpdate.showValue = False
        Me.csProgBarUpdate.Size = New System.Drawing.Size(648, 40)
        Me.csProgBarUpdate.TabIndex = 0
        Me.csProgBarUpdate.Value = 0!
        '
        'frmUpdateAlert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(675, 175)
        Me.Controls.Add(Me.PanelRunUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmUpdateAlert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmUpdateAlert"
        Me.TopMost = True
        Me.PanelRunUpdate.ResumeLayout(False)
        Me.PanelRunUpdate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelRunUpdate As Panel
    Friend WithEvents btnCancelUpdate As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents csProgBarUpdate As csProgressBar
End Class
