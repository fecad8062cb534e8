<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSchaltplan
    Inherits BaseForm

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
        Me.csSchaltplanEditor = New DalmeRex.csSchaltplanEditor()
        Me.btnViewMore = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'csSchaltplanEditor
        '
        Me.csSchaltplanEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csSchaltplanEditor.EditMode = True
        Me.csSchaltplanEditor.Location = New System.Drawing.Point(8, 4)
        Me.csSchaltplanEditor.Name = "csSchaltplanEditor"
        Me.csSchaltplanEditor.ProjectName = "Schaltplan Beispiel1"
        Me.csSchaltplanEditor.SaveRequired = False
        Me.csSchaltplanEditor.SingleProgrammMode = False
        Me.csSchaltplanEditor.Size = New System.Drawing.Size(1264, 638)
        Me.csSchaltplanEditor.TabIndex = 0
        Me.csSchaltplanEditor.Tag = "ColBg_1;ColFg_1"
        '
        'btnViewMore
        '
        Me.btnViewMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewMore.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnViewMore.Location = New System.Drawing.Point(1232, 619)
        Me.btnViewMore.Name = "btnViewMore"
        Me.btnViewMore.Size = New System.Drawing.Size(36, 23)
        Me.btnViewMore.TabIndex = 18
        Me.btnViewMore.Text = "+"
        Me.btnViewMore.UseVisualStyleBackColor = True
        '
        'frmSchaltplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.btnViewMore)
        Me.Controls.Add(Me.csSchaltplanEditor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmSchaltplan"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Schaltplan"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents csSchaltplanEditor As csSchaltplanEditor
    Friend WithEvents btnViewMore As Button
End Class
