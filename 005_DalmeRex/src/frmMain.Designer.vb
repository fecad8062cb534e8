<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btn_minimieren = New System.Windows.Forms.PictureBox()
        Me.Lab_Info = New System.Windows.Forms.Label()
        Me.btn_Help = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.rbHaus = New DalmeRex.csRadioButton()
        Me.rbHeizung = New DalmeRex.csRadioButton()
        Me.rbLüftung = New DalmeRex.csRadioButton()
        Me.rbDiagram = New DalmeRex.csRadioButton()
        Me.rbWeb = New DalmeRex.csRadioButton()
        Me.rbMultiMedia = New DalmeRex.csRadioButton()
        Me.rbWetter = New DalmeRex.csRadioButton()
        Me.rbSchaltplan = New DalmeRex.csRadioButton()
        Me.rbSpeech = New DalmeRex.csRadioButton()
        Me.rbOption = New DalmeRex.csRadioButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.btn_minimieren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_minimieren
        '
        Me.btn_minimieren.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_minimieren.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_minimieren.Location = New System.Drawing.Point(77, 5)
        Me.btn_minimieren.Margin = New System.Windows.Forms.Padding(5)
        Me.btn_minimieren.Name = "btn_minimieren"
        Me.btn_minimieren.Size = New System.Drawing.Size(63, 54)
        Me.btn_minimieren.TabIndex = 12
        Me.btn_minimieren.TabStop = False
        '
        'Lab_Info
        '
        Me.Lab_Info.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Lab_Info.AutoSize = True
        Me.Lab_Info.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Info.Location = New System.Drawing.Point(881, 20)
        Me.Lab_Info.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_Info.Name = "Lab_Info"
        Me.Lab_Info.Size = New System.Drawing.Size(163, 24)
        Me.Lab_Info.TabIndex = 13
        Me.Lab_Info.Text = "Demoversion..."
        Me.Lab_Info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Help
        '
        Me.btn_Help.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_Help.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_Help.Location = New System.Drawing.Point(5, 5)
        Me.btn_Help.Margin = New System.Windows.Forms.Padding(5)
        Me.btn_Help.Name = "btn_Help"
        Me.btn_Help.Size = New System.Drawing.Size(62, 54)
        Me.btn_Help.TabIndex = 17
        Me.btn_Help.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 11
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.rbHaus, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbHeizung, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_Info, 10, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbLüftung, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbDiagram, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbWeb, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbMultiMedia, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbWetter, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbSchaltplan, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbSpeech, 8, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbOption, 9, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1105, 64)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'rbHaus
        '
        Me.rbHaus.Activate = False
        Me.rbHaus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbHaus.BackColor = System.Drawing.Color.Silver
        Me.rbHaus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbHaus.BackImage = Nothing
        Me.rbHaus.Image = Nothing
        Me.rbHaus.Location = New System.Drawing.Point(3, 1)
        Me.rbHaus.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbHaus.Name = "rbHaus"
        Me.rbHaus.Opacity = 0.25!
        Me.rbHaus.RadioGroup = 0
        Me.rbHaus.Size = New System.Drawing.Size(76, 62)
        Me.rbHaus.TabIndex = 1
        Me.rbHaus.Tag = "rbHaus"
        Me.rbHaus.Value = True
        '
        'rbHeizung
        '
        Me.rbHeizung.Activate = False
        Me.rbHeizung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbHeizung.BackColor = System.Drawing.Color.Silver
        Me.rbHeizung.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbHeizung.BackImage = Nothing
        Me.rbHeizung.Image = Nothing
        Me.rbHeizung.Location = New System.Drawing.Point(85, 1)
        Me.rbHeizung.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbHeizung.Name = "rbHeizung"
        Me.rbHeizung.Opacity = 0.25!
        Me.rbHeizung.RadioGroup = 0
        Me.rbHeizung.Size = New System.Drawing.Size(76, 62)
        Me.rbHeizung.TabIndex = 2
        Me.rbHeizung.Tag = "rbHeizung"
        Me.rbHeizung.Value = False
        '
        'rbLüftung
        '
        Me.rbLüftung.Activate = False
        Me.rbLüftung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbLüftung.BackColor = System.Drawing.Color.Silver
        Me.rbLüftung.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbLüftung.BackImage = Nothing
        Me.rbLüftung.Image = Nothing
        Me.rbLüftung.Location = New System.Drawing.Point(167, 1)
        Me.rbLüftung.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbLüftung.Name = "rbLüftung"
        Me.rbLüftung.Opacity = 0.25!
        Me.rbLüftung.RadioGroup = 0
        Me.rbLüftung.Size = New System.Drawing.Size(76, 62)
        Me.rbLüftung.TabIndex = 3
        Me.rbLüftung.Tag = "rbLüftung"
        Me.rbLüftung.Value = False
        '
        'rbDiagram
        '
        Me.rbDiagram.Activate = False
        Me.rbDiagram.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbDiagram.BackColor = System.Drawing.Color.Silver
        Me.rbDiagram.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbDiagram.BackImage = Nothing
        Me.rbDiagram.Image = Nothing
        Me.rbDiagram.Location = New System.Drawing.Point(249, 1)
        Me.rbDiagram.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbDiagram.Name = "rbDiagram"
        Me.rbDiagram.Opacity = 0.25!
        Me.rbDiagram.RadioGroup = 0
        Me.rbDiagram.Size = New System.Drawing.Size(76, 62)
        Me.rbDiagram.TabIndex = 4
        Me.rbDiagram.Tag = "rbDiagram"
        Me.rbDiagram.Value = False
        '
        'rbWeb
        '
        Me.rbWeb.Activate = False
        Me.rbWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbWeb.BackColor = System.Drawing.Color.Silver
        Me.rbWeb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbWeb.BackImage = Nothing
        Me.rbWeb.Image = Nothing
        Me.rbWeb.Location = New System.Drawing.Point(495, 1)
        Me.rbWeb.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbWeb.Name = "rbWeb"
        Me.rbWeb.Opacity = 0.25!
        Me.rbWeb.RadioGroup = 0
        Me.rbWeb.Size = New System.Drawing.Size(76, 62)
        Me.rbWeb.TabIndex = 14
        Me.rbWeb.Tag = "rbWeb"
        Me.rbWeb.Value = False
        '
        'rbMultiMedia
        '
        Me.rbMultiMedia.Activate = False
        Me.rbMultiMedia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbMultiMedia.BackColor = System.Drawing.Color.Silver
        Me.rbMultiMedia.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbMultiMedia.BackImage = Nothing
        Me.rbMultiMedia.Image = Nothing
        Me.rbMultiMedia.Location = New System.Drawing.Point(331, 1)
        Me.rbMultiMedia.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbMultiMedia.Name = "rbMultiMedia"
        Me.rbMultiMedia.Opacity = 0.25!
        Me.rbMultiMedia.RadioGroup = 0
        Me.rbMultiMedia.Size = New System.Drawing.Size(76, 62)
        Me.rbMultiMedia.TabIndex = 5
        Me.rbMultiMedia.Tag = "rbMultiMedia"
        Me.rbMultiMedia.Value = False
        '
        'rbWetter
        '
        Me.rbWetter.Activate = False
        Me.rbWetter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbWetter.BackColor = System.Drawing.Color.Silver
        Me.rbWetter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbWetter.BackImage = Nothing
        Me.rbWetter.Image = Nothing
        Me.rbWetter.Location = New System.Drawing.Point(577, 1)
        Me.rbWetter.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbWetter.Name = "rbWetter"
        Me.rbWetter.Opacity = 0.25!
        Me.rbWetter.RadioGroup = 0
        Me.rbWetter.Size = New System.Drawing.Size(76, 62)
        Me.rbWetter.TabIndex = 7
        Me.rbWetter.Tag = "rbWetter"
        Me.rbWetter.Value = False
        '
        'rbSchaltplan
        '
        Me.rbSchaltplan.Activate = False
        Me.rbSchaltplan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbSchaltplan.BackColor = System.Drawing.Color.Silver
        Me.rbSchaltplan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbSchaltplan.BackImage = Nothing
        Me.rbSchaltplan.Image = Nothing
        Me.rbSchaltplan.Location = New System.Drawing.Point(413, 1)
        Me.rbSchaltplan.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbSchaltplan.Name = "rbSchaltplan"
        Me.rbSchaltplan.Opacity = 0.25!
        Me.rbSchaltplan.RadioGroup = 0
        Me.rbSchaltplan.Size = New System.Drawing.Size(76, 62)
        Me.rbSchaltplan.TabIndex = 6
        Me.rbSchaltplan.Tag = "rbSchaltplan"
        Me.rbSchaltplan.Value = False
        '
        'rbSpeech
        '
        Me.rbSpeech.Activate = False
        Me.rbSpeech.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbSpeech.BackColor = System.Drawing.Color.Silver
        Me.rbSpeech.BackImage = Nothing
        Me.rbSpeech.Image = Nothing
        Me.rbSpeech.Location = New System.Drawing.Point(659, 1)
        Me.rbSpeech.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbSpeech.Name = "rbSpeech"
        Me.rbSpeech.Opacity = 0.25!
        Me.rbSpeech.RadioGroup = 0
        Me.rbSpeech.Size = New System.Drawing.Size(76, 62)
        Me.rbSpeech.TabIndex = 15
        Me.rbSpeech.Tag = "rbSpeech"
        Me.rbSpeech.Value = False
        '
        'rbOption
        '
        Me.rbOption.Activate = False
        Me.rbOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbOption.BackColor = System.Drawing.Color.Silver
        Me.rbOption.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbOption.BackImage = Nothing
        Me.rbOption.Image = Nothing
        Me.rbOption.Location = New System.Drawing.Point(741, 1)
        Me.rbOption.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.rbOption.Name = "rbOption"
        Me.rbOption.Opacity = 0.25!
        Me.rbOption.RadioGroup = 0
        Me.rbOption.Size = New System.Drawing.Size(76, 62)
        Me.rbOption.TabIndex = 9
        Me.rbOption.Tag = "rbOption"
        Me.rbOption.Value = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Controls.Add(Me.btn_Help, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_minimieren, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1123, 4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(145, 64)
        Me.TableLayoutPanel2.TabIndex = 19
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 73)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1000, 60)
        Me.Name = "frmMain"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.Text = "DalmeRex"
        CType(Me.btn_minimieren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn_Help, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rbHaus As csRadioButton
    Friend WithEvents rbHeizung As csRadioButton
    Friend WithEvents rbLüftung As csRadioButton
    Friend WithEvents rbDiagram As csRadioButton
    Friend WithEvents rbMultiMedia As csRadioButton
    Friend WithEvents rbSchaltplan As csRadioButton
    Friend WithEvents rbWetter As csRadioButton
    Friend WithEvents rbOption As csRadioButton
    Friend WithEvents btn_minimieren As System.Windows.Forms.PictureBox
    Friend WithEvents Lab_Info As System.Windows.Forms.Label
    Friend WithEvents rbWeb As DalmeRex.csRadioButton
    Friend WithEvents btn_Help As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbSpeech As csRadioButton
End Class
