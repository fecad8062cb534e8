<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartup))
        Me.LabProzess = New System.Windows.Forms.Label()
        Me.LabCopyRight = New System.Windows.Forms.Label()
        Me.LabVersion = New System.Windows.Forms.Label()
        Me.CsProgressBar1 = New csProgressBar()
        Me.csLstStartUp = New csStartUpListBox()
        Me.SuspendLayout()
        '
        'LabProzess
        '
        Me.LabProzess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabProzess.AutoSize = True
        Me.LabProzess.BackColor = System.Drawing.Color.Gray
        Me.LabProzess.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabProzess.ForeColor = System.Drawing.Color.White
        Me.LabProzess.Location = New System.Drawing.Point(13, 229)
        Me.LabProzess.Name = "LabProzess"
        Me.LabProzess.Size = New System.Drawing.Size(11, 16)
        Me.LabProzess.TabIndex = 1
        Me.LabProzess.Text = "-"
        Me.LabProzess.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabCopyRight
        '
        Me.LabCopyRight.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabCopyRight.BackColor = System.Drawing.Color.Gray
        Me.LabCopyRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabCopyRight.ForeColor = System.Drawing.Color.White
        Me.LabCopyRight.Location = New System.Drawing.Point(232, 227)
        Me.LabCopyRight.Name = "LabCopyRight"
        Me.LabCopyRight.Size = New System.Drawing.Size(247, 20)
        Me.LabCopyRight.TabIndex = 2
        Me.LabCopyRight.Text = "'© Copyright by Jan Beispiel"
        Me.LabCopyRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabVersion
        '
        Me.LabVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabVersion.BackColor = System.Drawing.Color.Gray
        Me.LabVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVersion.ForeColor = System.Drawing.Color.White
        Me.LabVersion.Location = New System.Drawing.Point(591, 229)
        Me.LabVersion.Name = "LabVersion"
        Me.LabVersion.Size = New System.Drawing.Size(118, 16)
        Me.LabVersion.TabIndex = 3
        Me.LabVersion.Text = "Version 0.0.0"
        Me.LabVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CsProgressBar1
        '
        Me.CsProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsProgressBar1.Color = System.Drawing.Color.LimeGreen
        Me.CsProgressBar1.flatStyle = False
        Me.CsProgressBar1.Location = New System.Drawing.Point(1, 249)
        Me.CsProgressBar1.Margin = New System.Windows.Forms.Padding(1)
        Me.CsProgressBar1.Maximum = 100
        Me.CsProgressBar1.Minimum = 0
        Me.CsProgressBar1.Name = "CsProgressBar1"
        Me.CsProgressBar1.showValue = True
        Me.CsProgressBar1.Size = New System.Drawing.Size(719, 27)
        Me.CsProgressBar1.TabIndex = 7
        Me.CsProgressBar1.Value = 0.0!
        '
        'csLstStartUp
        '
        Me.csLstStartUp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csLstStartUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.csLstStartUp.ForeColor = System.Drawing.Color.White
        Me.csLstStartUp.Location = New System.Drawing.Point(1, 1)
        Me.csLstStartUp.Margin = New System.Windows.Forms.Padding(1)
        Me.csLstStartUp.Name = "csLstStartUp"
        Me.csLstStartUp.Padding = New System.Windows.Forms.Padding(5)
        Me.csLstStartUp.Size = New System.Drawing.Size(719, 225)
        Me.csLstStartUp.TabIndex = 8
        '
        'frmStartup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(721, 278)
        Me.Controls.Add(Me.CsProgressBar1)
        Me.Controls.Add(Me.LabVersion)
        Me.Controls.Add(Me.LabProzess)
        Me.Controls.Add(Me.LabCopyRight)
        Me.Controls.Add(Me.csLstStartUp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStartup"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "none"
        Me.Text = "DalmeRex"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabProzess As Label
    Friend WithEvents LabCopyRight As Label
    Friend WithEvents LabVersion As Label
    Friend WithEvents CsProgressBar1 As csProgressBar
    Friend WithEvents csLstStartUp As csStartUpListBox
End Class
