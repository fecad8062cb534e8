<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausFenster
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_SichtSchutzRoll = New System.Windows.Forms.Label()
        Me.csUpDown_SichtSchutzRoll = New DalmeRex.csSlider()
        Me.csOnOff_FensterAufRollHoch = New DalmeRex.csOnOff_Button()
        Me.csUpDown_FensterAufZT = New DalmeRex.csSlider()
        Me.csOnOff_SichtSchutzRoll = New DalmeRex.csOnOff_Button()
        Me.csOnOff_RegenRollTief = New DalmeRex.csOnOff_Button()
        Me.csUpDown_RegenPos = New DalmeRex.csSlider()
        Me.csUpDown_RegenZT = New DalmeRex.csSlider()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_SichtSchutzRoll, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_SichtSchutzRoll, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_FensterAufRollHoch, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_FensterAufZT, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_SichtSchutzRoll, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.csOnOff_RegenRollTief, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RegenPos, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.csUpDown_RegenZT, 0, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.TabIndex = 17
        Me.TableLayoutPanel1.Tag = "ColBg_1"
        '
        'Lab_SichtSchutzRoll
        '
        Me.Lab_SichtSchutzRoll.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_SichtSchutzRoll.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_SichtSchutzRoll.Location = New System.Drawing.Point(40, 401)
        Me.Lab_SichtSchutzRoll.Margin = New System.Windows.Forms.Padding(40, 5, 5, 5)
        Me.Lab_SichtSchutzRoll.Name = "Lab_SichtSchutzRoll"
        Me.Lab_SichtSchutzRoll.Size = New System.Drawing.Size(279, 44)
        Me.Lab_SichtSchutzRoll.TabIndex = 41
        Me.Lab_SichtSchutzRoll.Text = "Behang schließen wenn bei einsetzender Dämmerung ein Licht eingeschaltet wird"
        '
        'csUpDown_SichtSchutzRoll
        '
        Me.csUpDown_SichtSchutzRoll.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_SichtSchutzRoll.Dif = 1.0!
        Me.csUpDown_SichtSchutzRoll.Extention = "Lux"
        Me.csUpDown_SichtSchutzRoll.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_SichtSchutzRoll.Image = Nothing
        Me.csUpDown_SichtSchutzRoll.Location = New System.Drawing.Point(15, 341)
        Me.csUpDown_SichtSchutzRoll.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_SichtSchutzRoll.Maximum = 999
        Me.csUpDown_SichtSchutzRoll.Minimum = 3
        Me.csUpDown_SichtSchutzRoll.Name = "csUpDown_SichtSchutzRoll"
        Me.csUpDown_SichtSchutzRoll.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_SichtSchutzRoll.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_SichtSchutzRoll.ShowImage = True
        Me.csUpDown_SichtSchutzRoll.ShowTrackLine = False
        Me.csUpDown_SichtSchutzRoll.ShowValue = True
        Me.csUpDown_SichtSchutzRoll.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_SichtSchutzRoll.TabIndex = 42
        Me.csUpDown_SichtSchutzRoll.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_SichtSchutzRoll.ThumbSize = 80
        Me.csUpDown_SichtSchutzRoll.Value = 50.0!
        Me.csUpDown_SichtSchutzRoll.ValueFormat = ""
        '
        'csOnOff_FensterAufRollHoch
        '
        Me.csOnOff_FensterAufRollHoch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_FensterAufRollHoch.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_FensterAufRollHoch.Border = 3
        Me.csOnOff_FensterAufRollHoch.Image = Nothing
        Me.csOnOff_FensterAufRollHoch.Location = New System.Drawing.Point(15, 10)
        Me.csOnOff_FensterAufRollHoch.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_FensterAufRollHoch.Name = "csOnOff_FensterAufRollHoch"
        Me.csOnOff_FensterAufRollHoch.Size = New System.Drawing.Size(480, 40)
        Me.csOnOff_FensterAufRollHoch.TabIndex = 35
        Me.csOnOff_FensterAufRollHoch.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_FensterAufRollHoch.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_FensterAufRollHoch.TextLabel = "Fenster offen -> Rollladen hoch"
        Me.csOnOff_FensterAufRollHoch.TriStateMode = False
        Me.csOnOff_FensterAufRollHoch.TriVal = 0
        Me.csOnOff_FensterAufRollHoch.Value = False
        '
        'csUpDown_FensterAufZT
        '
        Me.csUpDown_FensterAufZT.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_FensterAufZT.Dif = 1.0!
        Me.csUpDown_FensterAufZT.Extention = "min"
        Me.csUpDown_FensterAufZT.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_FensterAufZT.Image = Nothing
        Me.csUpDown_FensterAufZT.Location = New System.Drawing.Point(15, 61)
        Me.csUpDown_FensterAufZT.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_FensterAufZT.Maximum = 60
        Me.csUpDown_FensterAufZT.Minimum = 0
        Me.csUpDown_FensterAufZT.Name = "csUpDown_FensterAufZT"
        Me.csUpDown_FensterAufZT.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_FensterAufZT.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_FensterAufZT.ShowImage = True
        Me.csUpDown_FensterAufZT.ShowTrackLine = False
        Me.csUpDown_FensterAufZT.ShowValue = True
        Me.csUpDown_FensterAufZT.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_FensterAufZT.TabIndex = 36
        Me.csUpDown_FensterAufZT.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_FensterAufZT.ThumbSize = 80
        Me.csUpDown_FensterAufZT.Value = 15.0!
        Me.csUpDown_FensterAufZT.ValueFormat = ""
        '
        'csOnOff_SichtSchutzRoll
        '
        Me.csOnOff_SichtSchutzRoll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_SichtSchutzRoll.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_SichtSchutzRoll.Border = 3
        Me.csOnOff_SichtSchutzRoll.Image = Nothing
        Me.csOnOff_SichtSchutzRoll.Location = New System.Drawing.Point(15, 290)
        Me.csOnOff_SichtSchutzRoll.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_SichtSchutzRoll.Name = "csOnOff_SichtSchutzRoll"
        Me.csOnOff_SichtSchutzRoll.Size = New System.Drawing.Size(480, 40)
        Me.csOnOff_SichtSchutzRoll.TabIndex = 40
        Me.csOnOff_SichtSchutzRoll.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_SichtSchutzRoll.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_SichtSchutzRoll.TextLabel = "Sichtschutz bei Licht"
        Me.csOnOff_SichtSchutzRoll.TriStateMode = False
        Me.csOnOff_SichtSchutzRoll.TriVal = 0
        Me.csOnOff_SichtSchutzRoll.Value = False
        '
        'csOnOff_RegenRollTief
        '
        Me.csOnOff_RegenRollTief.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_RegenRollTief.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_RegenRollTief.Border = 3
        Me.csOnOff_RegenRollTief.Image = Nothing
        Me.csOnOff_RegenRollTief.Location = New System.Drawing.Point(15, 122)
        Me.csOnOff_RegenRollTief.Margin = New System.Windows.Forms.Padding(15, 10, 10, 5)
        Me.csOnOff_RegenRollTief.Name = "csOnOff_RegenRollTief"
        Me.csOnOff_RegenRollTief.Size = New System.Drawing.Size(480, 40)
        Me.csOnOff_RegenRollTief.TabIndex = 37
        Me.csOnOff_RegenRollTief.Tag = "ColBg_1;ColFg_1"
        Me.csOnOff_RegenRollTief.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_RegenRollTief.TextLabel = "Fenster offen und Regen -> Roll tief"
        Me.csOnOff_RegenRollTief.TriStateMode = False
        Me.csOnOff_RegenRollTief.TriVal = 0
        Me.csOnOff_RegenRollTief.Value = False
        '
        'csUpDown_RegenPos
        '
        Me.csUpDown_RegenPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RegenPos.Dif = 1.0!
        Me.csUpDown_RegenPos.Extention = "%"
        Me.csUpDown_RegenPos.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RegenPos.Image = Nothing
        Me.csUpDown_RegenPos.Location = New System.Drawing.Point(15, 229)
        Me.csUpDown_RegenPos.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RegenPos.Maximum = 100
        Me.csUpDown_RegenPos.Minimum = 0
        Me.csUpDown_RegenPos.Name = "csUpDown_RegenPos"
        Me.csUpDown_RegenPos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RegenPos.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RegenPos.ShowImage = True
        Me.csUpDown_RegenPos.ShowTrackLine = False
        Me.csUpDown_RegenPos.ShowValue = True
        Me.csUpDown_RegenPos.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RegenPos.TabIndex = 39
        Me.csUpDown_RegenPos.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RegenPos.ThumbSize = 80
        Me.csUpDown_RegenPos.Value = 75.0!
        Me.csUpDown_RegenPos.ValueFormat = ""
        '
        'csUpDown_RegenZT
        '
        Me.csUpDown_RegenZT.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDown_RegenZT.Dif = 1.0!
        Me.csUpDown_RegenZT.Extention = "min"
        Me.csUpDown_RegenZT.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_RegenZT.Image = Nothing
        Me.csUpDown_RegenZT.Location = New System.Drawing.Point(15, 173)
        Me.csUpDown_RegenZT.Margin = New System.Windows.Forms.Padding(15, 5, 10, 5)
        Me.csUpDown_RegenZT.Maximum = 60
        Me.csUpDown_RegenZT.Minimum = 0
        Me.csUpDown_RegenZT.Name = "csUpDown_RegenZT"
        Me.csUpDown_RegenZT.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDown_RegenZT.Padding = New System.Windows.Forms.Padding(5)
        Me.csUpDown_RegenZT.ShowImage = True
        Me.csUpDown_RegenZT.ShowTrackLine = False
        Me.csUpDown_RegenZT.ShowValue = True
        Me.csUpDown_RegenZT.Size = New System.Drawing.Size(480, 45)
        Me.csUpDown_RegenZT.TabIndex = 38
        Me.csUpDown_RegenZT.Tag = "ColBg_1;ColFg_1"
        Me.csUpDown_RegenZT.ThumbSize = 80
        Me.csUpDown_RegenZT.Value = 5.0!
        Me.csUpDown_RegenZT.ValueFormat = ""
        '
        'csHausFenster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csHausFenster"
        Me.Size = New System.Drawing.Size(505, 454)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Lab_SichtSchutzRoll As System.Windows.Forms.Label
    Friend WithEvents csUpDown_SichtSchutzRoll As DalmeRex.csSlider
    Friend WithEvents csOnOff_FensterAufRollHoch As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_FensterAufZT As DalmeRex.csSlider
    Friend WithEvents csOnOff_SichtSchutzRoll As DalmeRex.csOnOff_Button
    Friend WithEvents csOnOff_RegenRollTief As DalmeRex.csOnOff_Button
    Friend WithEvents csUpDown_RegenPos As DalmeRex.csSlider
    Friend WithEvents csUpDown_RegenZT As DalmeRex.csSlider

End Class
