<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csHausInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.Panel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chk_ShowInfoBox = New System.Windows.Forms.CheckBox
        Me.lab_InfoName = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lst_EventLog = New DalmeRex.csListBox
        Me.subPanelRaum = New System.Windows.Forms.Panel
        Me.csUpDown_InfoTemp = New DalmeRex.csUpDown_Button
        Me.Lab_RaumErrorObjects = New System.Windows.Forms.Label
        Me.Lab_RaumError = New System.Windows.Forms.Label
        Me.subPanelFenster = New System.Windows.Forms.Panel
        Me.csInfoRollWinkel = New DalmeRex.csSlider
        Me.csInfoRollPos = New DalmeRex.csSlider
        Me.subPanelLicht = New System.Windows.Forms.Panel
        Me.csOnOff_InfoLicht = New DalmeRex.csOnOff_Button
        Me.Panel1.SuspendLayout()
        Me.subPanelRaum.SuspendLayout()
        Me.subPanelFenster.SuspendLayout()
        Me.subPanelLicht.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.ColumnCount = 2
        Me.Panel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Panel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Panel1.Controls.Add(Me.chk_ShowInfoBox, 0, 2)
        Me.Panel1.Controls.Add(Me.lab_InfoName, 0, 0)
        Me.Panel1.Controls.Add(Me.Label5, 1, 0)
        Me.Panel1.Controls.Add(Me.lst_EventLog, 1, 1)
        Me.Panel1.Controls.Add(Me.subPanelRaum, 0, 1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RowCount = 3
        Me.Panel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Panel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Panel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.Panel1.Size = New System.Drawing.Size(650, 130)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Tag = "ColBg_1"
        '
        'chk_ShowInfoBox
        '
        Me.chk_ShowInfoBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_ShowInfoBox.AutoSize = True
        Me.chk_ShowInfoBox.Checked = True
        Me.chk_ShowInfoBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_ShowInfoBox.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ShowInfoBox.Location = New System.Drawing.Point(15, 108)
        Me.chk_ShowInfoBox.Margin = New System.Windows.Forms.Padding(15, 3, 3, 3)
        Me.chk_ShowInfoBox.Name = "chk_ShowInfoBox"
        Me.chk_ShowInfoBox.Size = New System.Drawing.Size(102, 19)
        Me.chk_ShowInfoBox.TabIndex = 17
        Me.chk_ShowInfoBox.Tag = "ColBg_1;ColFg_1"
        Me.chk_ShowInfoBox.Text = "Zeige Infobox"
        Me.chk_ShowInfoBox.UseVisualStyleBackColor = True
        '
        'lab_InfoName
        '
        Me.lab_InfoName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lab_InfoName.AutoSize = True
        Me.lab_InfoName.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.lab_InfoName.Location = New System.Drawing.Point(3, 3)
        Me.lab_InfoName.Name = "lab_InfoName"
        Me.lab_InfoName.Size = New System.Drawing.Size(34, 14)
        Me.lab_InfoName.TabIndex = 16
        Me.lab_InfoName.Tag = "ColFg_1"
        Me.lab_InfoName.Text = "Raum"
        Me.lab_InfoName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label5.Location = New System.Drawing.Point(328, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 14)
        Me.Label5.TabIndex = 13
        Me.Label5.Tag = "ColFg_1"
        Me.Label5.Text = "Eventliste:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lst_EventLog
        '
        Me.lst_EventLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_EventLog.BackColor = System.Drawing.Color.White
        Me.lst_EventLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_EventLog.Capacity = 1000
        Me.lst_EventLog.Enabled = False
        Me.lst_EventLog.EnsureLastItemVisible = True
        Me.lst_EventLog.Filter = ""
        Me.lst_EventLog.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lst_EventLog.Location = New System.Drawing.Point(328, 23)
        Me.lst_EventLog.Name = "lst_EventLog"
        Me.lst_EventLog.PauseLayout = False
        Me.lst_EventLog.ReadOnly = True
        Me.Panel1.SetRowSpan(Me.lst_EventLog, 2)
        Me.lst_EventLog.Size = New System.Drawing.Size(319, 104)
        Me.lst_EventLog.TabIndex = 31
        Me.lst_EventLog.Text = ""
        Me.lst_EventLog.WordWrap = False
        '
        'subPanelRaum
        '
        Me.subPanelRaum.BackColor = System.Drawing.SystemColors.ControlDark
        Me.subPanelRaum.Controls.Add(Me.csUpDown_InfoTemp)
        Me.subPanelRaum.Controls.Add(Me.Lab_RaumErrorObjects)
        Me.subPanelRaum.Controls.Add(Me.Lab_RaumError)
        Me.subPanelRaum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.subPanelRaum.Location = New System.Drawing.Point(0, 20)
        Me.subPanelRaum.Margin = New System.Windows.Forms.Padding(0)
        Me.subPanelRaum.Name = "subPanelRaum"
        Me.subPanelRaum.Size = New System.Drawing.Size(325, 85)
        Me.subPanelRaum.TabIndex = 5
        Me.subPanelRaum.Tag = "ColBg_1"
        '
        'csUpDown_InfoTemp
        '
        Me.csUpDown_InfoTemp.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csUpDown_InfoTemp.Border = 2
        Me.csUpDown_InfoTemp.Dif = 0.1!
        Me.csUpDown_InfoTemp.DirektInputEnabled = False
        Me.csUpDown_InfoTemp.Extention = "°"
        Me.csUpDown_InfoTemp.Image = Nothing
        Me.csUpDown_InfoTemp.Location = New System.Drawing.Point(20, 3)
        Me.csUpDown_InfoTemp.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.csUpDown_InfoTemp.Max = 100
        Me.csUpDown_InfoTemp.Min = 0
        Me.csUpDown_InfoTemp.Name = "csUpDown_InfoTemp"
        Me.csUpDown_InfoTemp.Size = New System.Drawing.Size(140, 36)
        Me.csUpDown_InfoTemp.TabIndex = 34
        Me.csUpDown_InfoTemp.Tag = "ColBg_1"
        Me.csUpDown_InfoTemp.TextFont = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDown_InfoTemp.Value = 0!
        Me.csUpDown_InfoTemp.ValueInLimit = CType(0, Short)
        Me.csUpDown_InfoTemp.ViewOnly = True
        '
        'Lab_RaumErrorObjects
        '
        Me.Lab_RaumErrorObjects.AutoSize = True
        Me.Lab_RaumErrorObjects.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Lab_RaumErrorObjects.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RaumErrorObjects.ForeColor = System.Drawing.Color.Red
        Me.Lab_RaumErrorObjects.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lab_RaumErrorObjects.Location = New System.Drawing.Point(17, 64)
        Me.Lab_RaumErrorObjects.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Lab_RaumErrorObjects.Name = "Lab_RaumErrorObjects"
        Me.Lab_RaumErrorObjects.Size = New System.Drawing.Size(55, 16)
        Me.Lab_RaumErrorObjects.TabIndex = 36
        Me.Lab_RaumErrorObjects.Tag = "red"
        Me.Lab_RaumErrorObjects.Text = "<none>"
        Me.Lab_RaumErrorObjects.Visible = False
        '
        'Lab_RaumError
        '
        Me.Lab_RaumError.AutoSize = True
        Me.Lab_RaumError.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Lab_RaumError.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_RaumError.ForeColor = System.Drawing.Color.Red
        Me.Lab_RaumError.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lab_RaumError.Location = New System.Drawing.Point(17, 44)
        Me.Lab_RaumError.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Lab_RaumError.Name = "Lab_RaumError"
        Me.Lab_RaumError.Size = New System.Drawing.Size(238, 16)
        Me.Lab_RaumError.TabIndex = 35
        Me.Lab_RaumError.Tag = "red"
        Me.Lab_RaumError.Text = "Objekte ausserhalb Raum gefunden!"
        Me.Lab_RaumError.Visible = False
        '
        'subPanelFenster
        '
        Me.subPanelFenster.BackColor = System.Drawing.SystemColors.ControlDark
        Me.subPanelFenster.Controls.Add(Me.csInfoRollWinkel)
        Me.subPanelFenster.Controls.Add(Me.csInfoRollPos)
        Me.subPanelFenster.Location = New System.Drawing.Point(6, 140)
        Me.subPanelFenster.Margin = New System.Windows.Forms.Padding(0)
        Me.subPanelFenster.Name = "subPanelFenster"
        Me.subPanelFenster.Size = New System.Drawing.Size(265, 90)
        Me.subPanelFenster.TabIndex = 6
        Me.subPanelFenster.Tag = "ColBg_1"
        '
        'csInfoRollWinkel
        '
        Me.csInfoRollWinkel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csInfoRollWinkel.Dif = 1.0!
        Me.csInfoRollWinkel.Extention = "%"
        Me.csInfoRollWinkel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csInfoRollWinkel.Image = Nothing
        Me.csInfoRollWinkel.Location = New System.Drawing.Point(15, 45)
        Me.csInfoRollWinkel.Margin = New System.Windows.Forms.Padding(15, 3, 10, 3)
        Me.csInfoRollWinkel.Maximum = 100
        Me.csInfoRollWinkel.Minimum = 0
        Me.csInfoRollWinkel.Name = "csInfoRollWinkel"
        Me.csInfoRollWinkel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csInfoRollWinkel.Padding = New System.Windows.Forms.Padding(3)
        Me.csInfoRollWinkel.ShowImage = True
        Me.csInfoRollWinkel.ShowTrackLine = False
        Me.csInfoRollWinkel.ShowValue = True
        Me.csInfoRollWinkel.Size = New System.Drawing.Size(240, 36)
        Me.csInfoRollWinkel.TabIndex = 36
        Me.csInfoRollWinkel.Tag = "ColBg_1;ColFg_1"
        Me.csInfoRollWinkel.ThumbSize = 60
        Me.csInfoRollWinkel.Value = 50.0!
        Me.csInfoRollWinkel.ValueFormat = ""
        '
        'csInfoRollPos
        '
        Me.csInfoRollPos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csInfoRollPos.Dif = 1.0!
        Me.csInfoRollPos.Extention = "%"
        Me.csInfoRollPos.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csInfoRollPos.Image = Nothing
        Me.csInfoRollPos.Location = New System.Drawing.Point(15, 3)
        Me.csInfoRollPos.Margin = New System.Windows.Forms.Padding(15, 3, 10, 3)
        Me.csInfoRollPos.Maximum = 100
        Me.csInfoRollPos.Minimum = 0
        Me.csInfoRollPos.Name = "csInfoRollPos"
        Me.csInfoRollPos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csInfoRollPos.Padding = New System.Windows.Forms.Padding(3)
        Me.csInfoRollPos.ShowImage = True
        Me.csInfoRollPos.ShowTrackLine = False
        Me.csInfoRollPos.ShowValue = True
        Me.csInfoRollPos.Size = New System.Drawing.Size(240, 36)
        Me.csInfoRollPos.TabIndex = 35
        Me.csInfoRollPos.Tag = "ColBg_1;ColFg_1"
        Me.csInfoRollPos.ThumbSize = 60
        Me.csInfoRollPos.Value = 50.0!
        Me.csInfoRollPos.ValueFormat = ""
        '
        'subPanelLicht
        '
        Me.subPanelLicht.BackColor = System.Drawing.SystemColors.ControlDark
        Me.subPanelLicht.Controls.Add(Me.csOnOff_InfoLicht)
        Me.subPanelLicht.Location = New System.Drawing.Point(285, 140)
        Me.subPanelLicht.Margin = New System.Windows.Forms.Padding(0)
        Me.subPanelLicht.Name = "subPanelLicht"
        Me.subPanelLicht.Size = New System.Drawing.Size(265, 90)
        Me.subPanelLicht.TabIndex = 7
        Me.subPanelLicht.Tag = "ColBg_1"
        '
        'csOnOff_InfoLicht
        '
        Me.csOnOff_InfoLicht.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_InfoLicht.BackColor = System.Drawing.Color.Gray
        Me.csOnOff_InfoLicht.Border = 3
        Me.csOnOff_InfoLicht.Image = Nothing
        Me.csOnOff_InfoLicht.Location = New System.Drawing.Point(20, 3)
        Me.csOnOff_InfoLicht.Margin = New System.Windows.Forms.Padding(20, 10, 3, 3)
        Me.csOnOff_InfoLicht.Name = "csOnOff_InfoLicht"
        Me.csOnOff_InfoLicht.Size = New System.Drawing.Size(235, 36)
        Me.csOnOff_InfoLicht.TabIndex = 17
        Me.csOnOff_InfoLicht.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_InfoLicht.TextFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csOnOff_InfoLicht.TextLabel = "Licht"
        Me.csOnOff_InfoLicht.TriStateMode = False
        Me.csOnOff_InfoLicht.TriVal = CType(0, Short)
        Me.csOnOff_InfoLicht.Value = False
        '
        'csHausInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.subPanelLicht)
        Me.Controls.Add(Me.subPanelFenster)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "csHausInfo"
        Me.Size = New System.Drawing.Size(679, 258)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.subPanelRaum.ResumeLayout(False)
        Me.subPanelRaum.PerformLayout()
        Me.subPanelFenster.ResumeLayout(False)
        Me.subPanelLicht.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chk_ShowInfoBox As System.Windows.Forms.CheckBox
    Friend WithEvents lab_InfoName As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents subPanelRaum As System.Windows.Forms.Panel
    Friend WithEvents csUpDown_InfoTemp As csUpDown_Button
    Friend WithEvents Lab_RaumErrorObjects As System.Windows.Forms.Label
    Friend WithEvents Lab_RaumError As System.Windows.Forms.Label
    Friend WithEvents lst_EventLog As csListBox
    Friend WithEvents csInfoRollPos As csSlider
    Friend WithEvents csInfoRollWinkel As csSlider
    Friend WithEvents subPanelFenster As System.Windows.Forms.Panel
    Friend WithEvents csOnOff_InfoLicht As csOnOff_Button
    Friend WithEvents subPanelLicht As System.Windows.Forms.Panel

End Class
