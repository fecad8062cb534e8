<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDiagramm
    Inherits DalmeRex.BaseForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btn_GraphAdd = New System.Windows.Forms.Button()
        Me.chk_ShowDetail = New System.Windows.Forms.CheckBox()
        Me.chk_ShowMinMax = New System.Windows.Forms.CheckBox()
        Me.btn_GraphDel = New System.Windows.Forms.Button()
        Me.LV_Graph = New DalmeRex.csListView()
        Me.btn_SaveGrafik2File = New System.Windows.Forms.Button()
        Me.btn_GraphEdit = New System.Windows.Forms.Button()
        Me.btn_AllOff = New System.Windows.Forms.Button()
        Me.btn_AllOn = New System.Windows.Forms.Button()
        Me.chk_Measure = New System.Windows.Forms.CheckBox()
        Me.PanelView = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelLegende = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_DataRecordCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.csDiagramm = New DalmeRex.csDiagramm()
        Me.PanelView.SuspendLayout()
        Me.PanelLegende.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_GraphAdd
        '
        Me.btn_GraphAdd.BackColor = System.Drawing.Color.Silver
        Me.btn_GraphAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_GraphAdd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_GraphAdd.Location = New System.Drawing.Point(3, 529)
        Me.btn_GraphAdd.Name = "btn_GraphAdd"
        Me.btn_GraphAdd.Size = New System.Drawing.Size(65, 29)
        Me.btn_GraphAdd.TabIndex = 22
        Me.btn_GraphAdd.Text = "Neu"
        Me.btn_GraphAdd.UseVisualStyleBackColor = True
        '
        'chk_ShowDetail
        '
        Me.chk_ShowDetail.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_ShowDetail.BackColor = System.Drawing.Color.Silver
        Me.chk_ShowDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_ShowDetail.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chk_ShowDetail.Location = New System.Drawing.Point(82, 38)
        Me.chk_ShowDetail.Name = "chk_ShowDetail"
        Me.chk_ShowDetail.Size = New System.Drawing.Size(73, 30)
        Me.chk_ShowDetail.TabIndex = 21
        Me.chk_ShowDetail.Tag = ""
        Me.chk_ShowDetail.Text = "Details"
        Me.chk_ShowDetail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_ShowDetail.UseVisualStyleBackColor = True
        '
        'chk_ShowMinMax
        '
        Me.chk_ShowMinMax.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_ShowMinMax.BackColor = System.Drawing.Color.Silver
        Me.chk_ShowMinMax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_ShowMinMax.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chk_ShowMinMax.Location = New System.Drawing.Point(161, 38)
        Me.chk_ShowMinMax.Name = "chk_ShowMinMax"
        Me.chk_ShowMinMax.Size = New System.Drawing.Size(74, 30)
        Me.chk_ShowMinMax.TabIndex = 20
        Me.chk_ShowMinMax.Tag = ""
        Me.chk_ShowMinMax.Text = "Min/Max"
        Me.chk_ShowMinMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_ShowMinMax.UseVisualStyleBackColor = True
        '
        'btn_GraphDel
        '
        Me.btn_GraphDel.BackColor = System.Drawing.Color.Silver
        Me.btn_GraphDel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_GraphDel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_GraphDel.Location = New System.Drawing.Point(169, 529)
        Me.btn_GraphDel.Name = "btn_GraphDel"
        Me.btn_GraphDel.Size = New System.Drawing.Size(66, 29)
        Me.btn_GraphDel.TabIndex = 19
        Me.btn_GraphDel.Text = "Löschen"
        Me.btn_GraphDel.UseVisualStyleBackColor = True
        '
        'LV_Graph
        '
        Me.LV_Graph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.LV_Graph.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LV_Graph.ButtonColumnEnabled = True
        Me.LV_Graph.ButtonColumnIndex = -1
        Me.LV_Graph.CheckBoxes = True
        Me.PanelLegende.SetColumnSpan(Me.LV_Graph, 3)
        Me.LV_Graph.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LV_Graph.HeaderFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LV_Graph.HideSelection = False
        Me.LV_Graph.LinkColumnEnabled = True
        Me.LV_Graph.LinkColumnIndex = -1
        Me.LV_Graph.Location = New System.Drawing.Point(3, 3)
        Me.LV_Graph.MultiSelect = False
        Me.LV_Graph.Name = "LV_Graph"
        Me.LV_Graph.OwnerDraw = True
        Me.LV_Graph.Size = New System.Drawing.Size(232, 465)
        Me.LV_Graph.TabIndex = 2
        Me.LV_Graph.Tag = "ColBg_2"
        Me.LV_Graph.TimeProgColumnIndex = -1
        Me.LV_Graph.UseCompatibleStateImageBehavior = False
        Me.LV_Graph.View = System.Windows.Forms.View.Details
        Me.LV_Graph.WifiSignalColumnIndex = -1
        '
        'btn_SaveGrafik2File
        '
        Me.btn_SaveGrafik2File.BackColor = System.Drawing.Color.Silver
        Me.PanelLegende.SetColumnSpan(Me.btn_SaveGrafik2File, 3)
        Me.btn_SaveGrafik2File.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_SaveGrafik2File.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_SaveGrafik2File.Location = New System.Drawing.Point(3, 494)
        Me.btn_SaveGrafik2File.Name = "btn_SaveGrafik2File"
        Me.btn_SaveGrafik2File.Size = New System.Drawing.Size(232, 29)
        Me.btn_SaveGrafik2File.TabIndex = 25
        Me.btn_SaveGrafik2File.Text = "Grafik in Datei speichern"
        Me.btn_SaveGrafik2File.UseVisualStyleBackColor = True
        '
        'btn_GraphEdit
        '
        Me.btn_GraphEdit.BackColor = System.Drawing.Color.Silver
        Me.btn_GraphEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_GraphEdit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_GraphEdit.Location = New System.Drawing.Point(74, 529)
        Me.btn_GraphEdit.Name = "btn_GraphEdit"
        Me.btn_GraphEdit.Size = New System.Drawing.Size(89, 29)
        Me.btn_GraphEdit.TabIndex = 24
        Me.btn_GraphEdit.Text = "Bearbeiten"
        Me.btn_GraphEdit.UseVisualStyleBackColor = True
        '
        'btn_AllOff
        '
        Me.btn_AllOff.BackColor = System.Drawing.Color.Silver
        Me.btn_AllOff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_AllOff.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_AllOff.Location = New System.Drawing.Point(3, 38)
        Me.btn_AllOff.Name = "btn_AllOff"
        Me.btn_AllOff.Size = New System.Drawing.Size(73, 30)
        Me.btn_AllOff.TabIndex = 30
        Me.btn_AllOff.Text = "Alle Aus"
        Me.btn_AllOff.UseVisualStyleBackColor = True
        '
        'btn_AllOn
        '
        Me.btn_AllOn.BackColor = System.Drawing.Color.Silver
        Me.btn_AllOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_AllOn.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_AllOn.Location = New System.Drawing.Point(3, 3)
        Me.btn_AllOn.Name = "btn_AllOn"
        Me.btn_AllOn.Size = New System.Drawing.Size(73, 29)
        Me.btn_AllOn.TabIndex = 29
        Me.btn_AllOn.Text = "Alle Ein"
        Me.btn_AllOn.UseVisualStyleBackColor = True
        '
        'chk_Measure
        '
        Me.chk_Measure.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Measure.BackColor = System.Drawing.Color.Silver
        Me.PanelView.SetColumnSpan(Me.chk_Measure, 2)
        Me.chk_Measure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_Measure.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chk_Measure.Location = New System.Drawing.Point(82, 3)
        Me.chk_Measure.Name = "chk_Measure"
        Me.chk_Measure.Size = New System.Drawing.Size(153, 29)
        Me.chk_Measure.TabIndex = 26
        Me.chk_Measure.Tag = ""
        Me.chk_Measure.Text = "Bereich messen"
        Me.chk_Measure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Measure.UseVisualStyleBackColor = True
        '
        'PanelView
        '
        Me.PanelView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelView.BackColor = System.Drawing.Color.DarkGray
        Me.PanelView.ColumnCount = 3
        Me.PanelView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.PanelView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.PanelView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.PanelView.Controls.Add(Me.chk_Measure, 1, 0)
        Me.PanelView.Controls.Add(Me.chk_ShowMinMax, 2, 1)
        Me.PanelView.Controls.Add(Me.btn_AllOff, 0, 1)
        Me.PanelView.Controls.Add(Me.chk_ShowDetail, 1, 1)
        Me.PanelView.Controls.Add(Me.btn_AllOn, 0, 0)
        Me.PanelView.Location = New System.Drawing.Point(1034, 570)
        Me.PanelView.Name = "PanelView"
        Me.PanelView.RowCount = 2
        Me.PanelView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelView.Size = New System.Drawing.Size(238, 71)
        Me.PanelView.TabIndex = 31
        Me.PanelView.Tag = "ColBg_1"
        '
        'PanelLegende
        '
        Me.PanelLegende.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLegende.BackColor = System.Drawing.Color.DarkGray
        Me.PanelLegende.ColumnCount = 3
        Me.PanelLegende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelLegende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelLegende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.PanelLegende.Controls.Add(Me.btn_SaveGrafik2File, 0, 2)
        Me.PanelLegende.Controls.Add(Me.btn_GraphDel, 2, 3)
        Me.PanelLegende.Controls.Add(Me.btn_GraphEdit, 1, 3)
        Me.PanelLegende.Controls.Add(Me.btn_GraphAdd, 0, 3)
        Me.PanelLegende.Controls.Add(Me.LV_Graph, 0, 0)
        Me.PanelLegende.Controls.Add(Me.Lab_DataRecordCount, 2, 1)
        Me.PanelLegende.Controls.Add(Me.Label3, 0, 1)
        Me.PanelLegende.Location = New System.Drawing.Point(1034, 4)
        Me.PanelLegende.Name = "PanelLegende"
        Me.PanelLegende.RowCount = 4
        Me.PanelLegende.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelLegende.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelLegende.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelLegende.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelLegende.Size = New System.Drawing.Size(238, 561)
        Me.PanelLegende.TabIndex = 32
        Me.PanelLegende.Tag = "ColBg_1"
        '
        'Lab_DataRecordCount
        '
        Me.Lab_DataRecordCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_DataRecordCount.AutoSize = True
        Me.Lab_DataRecordCount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_DataRecordCount.Location = New System.Drawing.Point(169, 473)
        Me.Lab_DataRecordCount.Name = "Lab_DataRecordCount"
        Me.Lab_DataRecordCount.Size = New System.Drawing.Size(14, 16)
        Me.Lab_DataRecordCount.TabIndex = 26
        Me.Lab_DataRecordCount.Text = "0"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.PanelLegende.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(42, 473)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 16)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Anzahl Datensätze:"
        '
        'csDiagramm
        '
        Me.csDiagramm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csDiagramm.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.csDiagramm.FontBold = True
        Me.csDiagramm.GraphLineWidth = 1
        Me.csDiagramm.GraphPosX = CType(0, Long)
        Me.csDiagramm.LabelSize = 10
        Me.csDiagramm.Location = New System.Drawing.Point(8, 4)
        Me.csDiagramm.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.csDiagramm.Measuring = False
        Me.csDiagramm.MinimumSize = New System.Drawing.Size(70, 40)
        Me.csDiagramm.Name = "csDiagramm"
        Me.csDiagramm.RedrawEnabled = True
        Me.csDiagramm.showDetail = False
        Me.csDiagramm.showMinMax = False
        Me.csDiagramm.ShowWorldView = True
        Me.csDiagramm.Size = New System.Drawing.Size(1020, 638)
        Me.csDiagramm.TabIndex = 0
        Me.csDiagramm.Tag = "ColBg_1;ColFg_1"
        Me.csDiagramm.Zoom = 1.0!
        '
        'frmDiagramm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.PanelLegende)
        Me.Controls.Add(Me.PanelView)
        Me.Controls.Add(Me.csDiagramm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmDiagramm"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "Diagramm"
        Me.PanelView.ResumeLayout(False)
        Me.PanelLegende.ResumeLayout(False)
        Me.PanelLegende.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents csDiagramm As DalmeRex.csDiagramm
    Friend WithEvents LV_Graph As DalmeRex.csListView
    Friend WithEvents btn_GraphDel As System.Windows.Forms.Button
    Friend WithEvents chk_ShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ShowMinMax As System.Windows.Forms.CheckBox
    Friend WithEvents btn_GraphAdd As System.Windows.Forms.Button
    Friend WithEvents btn_GraphEdit As System.Windows.Forms.Button
    Friend WithEvents btn_SaveGrafik2File As System.Windows.Forms.Button
    Friend WithEvents chk_Measure As System.Windows.Forms.CheckBox
    Friend WithEvents btn_AllOff As System.Windows.Forms.Button
    Friend WithEvents btn_AllOn As System.Windows.Forms.Button
    Friend WithEvents PanelLegende As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelView As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Lab_DataRecordCount As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
