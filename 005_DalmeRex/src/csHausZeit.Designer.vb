<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausZeit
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
        Me.lab_ZeitProgHilfe = New System.Windows.Forms.Label()
        Me.csTimeProg = New DalmeRex.csTimeControl()
        Me.csOnOff_Zeit = New DalmeRex.csOnOff_Button()
        Me.SuspendLayout()
        '
        'lab_ZeitProgHilfe
        '
        Me.lab_ZeitProgHilfe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_ZeitProgHilfe.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_ZeitProgHilfe.Location = New System.Drawing.Point(267, 10)
        Me.lab_ZeitProgHilfe.Name = "lab_ZeitProgHilfe"
        Me.lab_ZeitProgHilfe.Size = New System.Drawing.Size(222, 41)
        Me.lab_ZeitProgHilfe.TabIndex = 2
        Me.lab_ZeitProgHilfe.Text = "Hilfe"
        '
        'csTimeProg
        '
        Me.csTimeProg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csTimeProg.Location = New System.Drawing.Point(14, 65)
        Me.csTimeProg.MinimumSize = New System.Drawing.Size(240, 170)
        Me.csTimeProg.Name = "csTimeProg"
        Me.csTimeProg.Size = New System.Drawing.Size(477, 376)
        Me.csTimeProg.TabIndex = 1
        Me.csTimeProg.Tag = "ColBg_2;ColFg_1"
        '
        'csOnOff_Zeit
        '
        Me.csOnOff_Zeit.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_Zeit.Border = 3
        Me.csOnOff_Zeit.Image = Nothing
        Me.csOnOff_Zeit.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_Zeit.Margin = New System.Windows.Forms.Padding(4)
        Me.csOnOff_Zeit.Name = "csOnOff_Zeit"
        Me.csOnOff_Zeit.Size = New System.Drawing.Size(240, 40)
        Me.csOnOff_Zeit.TabIndex = 0
        Me.csOnOff_Zeit.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_Zeit.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_Zeit.TextLabel = "Zeitprogramm Raum"
        Me.csOnOff_Zeit.TriStateMode = False
        Me.csOnOff_Zeit.TriVal = 0
        Me.csOnOff_Zeit.Value = False
        '
        'csHausZeit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.csOnOff_Zeit)
        Me.Controls.Add(Me.csTimeProg)
        Me.Controls.Add(Me.lab_ZeitProgHilfe)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "csHausZeit"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.Tag = "ColBg_1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lab_ZeitProgHilfe As System.Windows.Forms.Label
    Friend WithEvents csTimeProg As DalmeRex.csTimeControl
    Friend WithEvents csOnOff_Zeit As DalmeRex.csOnOff_Button

End Class
