<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csOptionKennLinie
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
        Me.Lab_KennLinieHelp = New System.Windows.Forms.Label()
        Me.btn_KennLinieDel = New System.Windows.Forms.Button()
        Me.btn_KennLinieAdd = New System.Windows.Forms.Button()
        Me.btn_SaveKennlinie = New System.Windows.Forms.Button()
        Me.cbo_Kennlinie = New System.Windows.Forms.ComboBox()
        Me.csKennLinienViewer = New DalmeRex.csKennLinie()
        Me.SuspendLayout()
        '
        'Lab_KennLinieHelp
        '
        Me.Lab_KennLinieHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_KennLinieHelp.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Lab_KennLinieHelp.Location = New System.Drawing.Point(647, 82)
        Me.Lab_KennLinieHelp.Name = "Lab_KennLinieHelp"
        Me.Lab_KennLinieHelp.Size = New System.Drawing.Size(141, 252)
        Me.Lab_KennLinieHelp.TabIndex = 28
        Me.Lab_KennLinieHelp.Text = "Hilfe:"
        '
        'btn_KennLinieDel
        '
        Me.btn_KennLinieDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_KennLinieDel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_KennLinieDel.Location = New System.Drawing.Point(678, 50)
        Me.btn_KennLinieDel.Name = "btn_KennLinieDel"
        Me.btn_KennLinieDel.Size = New System.Drawing.Size(110, 25)
        Me.btn_KennLinieDel.TabIndex = 27
        Me.btn_KennLinieDel.Text = "Löschen"
        Me.btn_KennLinieDel.UseVisualStyleBackColor = True
        '
        'btn_KennLinieAdd
        '
        Me.btn_KennLinieAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_KennLinieAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_KennLinieAdd.Location = New System.Drawing.Point(678, 19)
        Me.btn_KennLinieAdd.Name = "btn_KennLinieAdd"
        Me.btn_KennLinieAdd.Size = New System.Drawing.Size(110, 25)
        Me.btn_KennLinieAdd.TabIndex = 26
        Me.btn_KennLinieAdd.Text = "Hinzufügen"
        Me.btn_KennLinieAdd.UseVisualStyleBackColor = True
        '
        'btn_SaveKennlinie
        '
        Me.btn_SaveKennlinie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SaveKennlinie.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveKennlinie.Location = New System.Drawing.Point(678, 364)
        Me.btn_SaveKennlinie.Name = "btn_SaveKennlinie"
        Me.btn_SaveKennlinie.Size = New System.Drawing.Size(110, 25)
        Me.btn_SaveKennlinie.TabIndex = 25
        Me.btn_SaveKennlinie.Text = "Übernehmen"
        Me.btn_SaveKennlinie.UseVisualStyleBackColor = True
        '
        'cbo_Kennlinie
        '
        Me.cbo_Kennlinie.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Kennlinie.FormattingEnabled = True
        Me.cbo_Kennlinie.Location = New System.Drawing.Point(63, 20)
        Me.cbo_Kennlinie.Name = "cbo_Kennlinie"
        Me.cbo_Kennlinie.Size = New System.Drawing.Size(250, 23)
        Me.cbo_Kennlinie.TabIndex = 24
        '
        'csKennLinienViewer
        '
        Me.csKennLinienViewer.AllowDrop = True
        Me.csKennLinienViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csKennLinienViewer.BackgroundGradientAngle = 60
        Me.csKennLinienViewer.BackgroundGradientEndColor = System.Drawing.Color.Gainsboro
        Me.csKennLinienViewer.BackgroundGradientStartColor = System.Drawing.Color.White
        Me.csKennLinienViewer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csKennLinienViewer.Location = New System.Drawing.Point(5, 47)
        Me.csKennLinienViewer.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.csKennLinienViewer.Name = "csKennLinienViewer"
        Me.csKennLinienViewer.Padding = New System.Windows.Forms.Padding(0, 0, 5, 3)
        Me.csKennLinienViewer.Size = New System.Drawing.Size(677, 349)
        Me.csKennLinienViewer.TabIndex = 29
        Me.csKennLinienViewer.Tag = "ColBg_2"
        '
        'csOptionKennLinie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Lab_KennLinieHelp)
        Me.Controls.Add(Me.btn_KennLinieDel)
        Me.Controls.Add(Me.btn_KennLinieAdd)
        Me.Controls.Add(Me.btn_SaveKennlinie)
        Me.Controls.Add(Me.cbo_Kennlinie)
        Me.Controls.Add(Me.csKennLinienViewer)
        Me.Name = "csOptionKennLinie"
        Me.Size = New System.Drawing.Size(800, 400)
        Me.Tag = "ColBg_2"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lab_KennLinieHelp As System.Windows.Forms.Label
    Friend WithEvents btn_KennLinieDel As System.Windows.Forms.Button
    Friend WithEvents btn_KennLinieAdd As System.Windows.Forms.Button
    Friend WithEvents btn_SaveKennlinie As System.Windows.Forms.Button
    Friend WithEvents cbo_Kennlinie As System.Windows.Forms.ComboBox
    Friend WithEvents csKennLinienViewer As DalmeRex.csKennLinie

End Class
