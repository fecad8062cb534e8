<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class csID3TagEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.labFiles = New System.Windows.Forms.Label()
        Me.progBar = New DalmeRex.csProgressBar()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkGenre = New System.Windows.Forms.CheckBox()
        Me.chkYear = New System.Windows.Forms.CheckBox()
        Me.chkAlbum = New System.Windows.Forms.CheckBox()
        Me.chkInterpret = New System.Windows.Forms.CheckBox()
        Me.labInterpret = New System.Windows.Forms.Label()
        Me.labAlbum = New System.Windows.Forms.Label()
        Me.labYear = New System.Windows.Forms.Label()
        Me.labGenre = New System.Windows.Forms.Label()
        Me.chkTitle = New System.Windows.Forms.CheckBox()
        Me.labTitle = New System.Windows.Forms.Label()
        Me.cboTitle = New System.Windows.Forms.ComboBox()
        Me.cboInterpret = New System.Windows.Forms.ComboBox()
        Me.cboAlbum = New System.Windows.Forms.ComboBox()
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.cboGenre = New System.Windows.Forms.ComboBox()
        Me.LabFileCount = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.labFiles, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.progBar, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSave, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkGenre, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkYear, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAlbum, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkInterpret, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.labInterpret, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.labAlbum, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.labYear, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.labGenre, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkTitle, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.labTitle, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboTitle, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboInterpret, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboAlbum, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboYear, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cboGenre, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabFileCount, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66944!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(570, 345)
        Me.TableLayoutPanel1.TabIndex = 0
        Me.TableLayoutPanel1.Tag = "ColBg_2"
        '
        'labFiles
        '
        Me.labFiles.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labFiles.AutoSize = True
        Me.labFiles.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labFiles.Location = New System.Drawing.Point(30, 305)
        Me.labFiles.Name = "labFiles"
        Me.labFiles.Size = New System.Drawing.Size(67, 19)
        Me.labFiles.TabIndex = 22
        Me.labFiles.Text = "Dateien"
        '
        'progBar
        '
        Me.progBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progBar.Color = System.Drawing.Color.LimeGreen
        Me.progBar.flatStyle = True
        Me.progBar.Location = New System.Drawing.Point(174, 302)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4)
        Me.progBar.Maximum = 100
        Me.progBar.Minimum = 0
        Me.progBar.Name = "progBar"
        Me.progBar.showValue = False
        Me.progBar.Size = New System.Drawing.Size(282, 25)
        Me.progBar.TabIndex = 21
        Me.progBar.Tag = "ColBg_2"
        Me.progBar.Value = 0!
        Me.progBar.Visible = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(470, 298)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(10, 0, 12, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 30)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Speichern"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkGenre
        '
        Me.chkGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkGenre.AutoSize = True
        Me.chkGenre.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenre.Location = New System.Drawing.Point(470, 246)
        Me.chkGenre.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.chkGenre.Name = "chkGenre"
        Me.chkGenre.Size = New System.Drawing.Size(97, 20)
        Me.chkGenre.TabIndex = 16
        Me.chkGenre.Tag = "ColBg_2;ColFg_1"
        Me.chkGenre.Text = "Anwenden"
        Me.chkGenre.UseVisualStyleBackColor = True
        '
        'chkYear
        '
        Me.chkYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkYear.AutoSize = True
        Me.chkYear.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkYear.Location = New System.Drawing.Point(470, 189)
        Me.chkYear.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.chkYear.Name = "chkYear"
        Me.chkYear.Size = New System.Drawing.Size(97, 20)
        Me.chkYear.TabIndex = 15
        Me.chkYear.Tag = "ColBg_2;ColFg_1"
        Me.chkYear.Text = "Anwenden"
        Me.chkYear.UseVisualStyleBackColor = True
        '
        'chkAlbum
        '
        Me.chkAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAlbum.AutoSize = True
        Me.chkAlbum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlbum.Location = New System.Drawing.Point(470, 132)
        Me.chkAlbum.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.chkAlbum.Name = "chkAlbum"
        Me.chkAlbum.Size = New System.Drawing.Size(97, 20)
        Me.chkAlbum.TabIndex = 14
        Me.chkAlbum.Tag = "ColBg_2;ColFg_1"
        Me.chkAlbum.Text = "Anwenden"
        Me.chkAlbum.UseVisualStyleBackColor = True
        '
        'chkInterpret
        '
        Me.chkInterpret.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInterpret.AutoSize = True
        Me.chkInterpret.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInterpret.Location = New System.Drawing.Point(470, 75)
        Me.chkInterpret.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.chkInterpret.Name = "chkInterpret"
        Me.chkInterpret.Size = New System.Drawing.Size(97, 20)
        Me.chkInterpret.TabIndex = 13
        Me.chkInterpret.Tag = "ColBg_2;ColFg_1"
        Me.chkInterpret.Text = "Anwenden"
        Me.chkInterpret.UseVisualStyleBackColor = True
        '
        'labInterpret
        '
        Me.labInterpret.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labInterpret.AutoSize = True
        Me.labInterpret.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labInterpret.Location = New System.Drawing.Point(24, 76)
        Me.labInterpret.Name = "labInterpret"
        Me.labInterpret.Size = New System.Drawing.Size(73, 19)
        Me.labInterpret.TabIndex = 1
        Me.labInterpret.Text = "Interpret"
        '
        'labAlbum
        '
        Me.labAlbum.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labAlbum.AutoSize = True
        Me.labAlbum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAlbum.Location = New System.Drawing.Point(39, 133)
        Me.labAlbum.Name = "labAlbum"
        Me.labAlbum.Size = New System.Drawing.Size(58, 19)
        Me.labAlbum.TabIndex = 2
        Me.labAlbum.Text = "Album"
        '
        'labYear
        '
        Me.labYear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labYear.AutoSize = True
        Me.labYear.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labYear.Location = New System.Drawing.Point(54, 190)
        Me.labYear.Name = "labYear"
        Me.labYear.Size = New System.Drawing.Size(43, 19)
        Me.labYear.TabIndex = 3
        Me.labYear.Text = "Jahr"
        '
        'labGenre
        '
        Me.labGenre.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labGenre.AutoSize = True
        Me.labGenre.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labGenre.Location = New System.Drawing.Point(42, 247)
        Me.labGenre.Name = "labGenre"
        Me.labGenre.Size = New System.Drawing.Size(55, 19)
        Me.labGenre.TabIndex = 4
        Me.labGenre.Text = "Genre"
        '
        'chkTitle
        '
        Me.chkTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTitle.AutoSize = True
        Me.chkTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTitle.Location = New System.Drawing.Point(470, 18)
        Me.chkTitle.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(97, 20)
        Me.chkTitle.TabIndex = 12
        Me.chkTitle.Tag = "ColBg_2;ColFg_1"
        Me.chkTitle.Text = "Anwenden"
        Me.chkTitle.UseVisualStyleBackColor = True
        '
        'labTitle
        '
        Me.labTitle.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.labTitle.AutoSize = True
        Me.labTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labTitle.Location = New System.Drawing.Point(56, 19)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(41, 19)
        Me.labTitle.TabIndex = 1
        Me.labTitle.Text = "Titel"
        '
        'cboTitle
        '
        Me.cboTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboTitle, 2)
        Me.cboTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTitle.FormattingEnabled = True
        Me.cboTitle.Location = New System.Drawing.Point(103, 16)
        Me.cboTitle.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cboTitle.Name = "cboTitle"
        Me.cboTitle.Size = New System.Drawing.Size(347, 24)
        Me.cboTitle.TabIndex = 6
        '
        'cboInterpret
        '
        Me.cboInterpret.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboInterpret, 2)
        Me.cboInterpret.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInterpret.FormattingEnabled = True
        Me.cboInterpret.Location = New System.Drawing.Point(103, 73)
        Me.cboInterpret.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cboInterpret.Name = "cboInterpret"
        Me.cboInterpret.Size = New System.Drawing.Size(347, 24)
        Me.cboInterpret.TabIndex = 7
        '
        'cboAlbum
        '
        Me.cboAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboAlbum, 2)
        Me.cboAlbum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAlbum.FormattingEnabled = True
        Me.cboAlbum.Location = New System.Drawing.Point(103, 130)
        Me.cboAlbum.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cboAlbum.Name = "cboAlbum"
        Me.cboAlbum.Size = New System.Drawing.Size(347, 24)
        Me.cboAlbum.TabIndex = 8
        '
        'cboYear
        '
        Me.cboYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboYear, 2)
        Me.cboYear.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYear.FormattingEnabled = True
        Me.cboYear.Location = New System.Drawing.Point(103, 187)
        Me.cboYear.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.Size = New System.Drawing.Size(347, 24)
        Me.cboYear.TabIndex = 9
        '
        'cboGenre
        '
        Me.cboGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboGenre, 2)
        Me.cboGenre.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGenre.FormattingEnabled = True
        Me.cboGenre.Location = New System.Drawing.Point(103, 244)
        Me.cboGenre.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cboGenre.Name = "cboGenre"
        Me.cboGenre.Size = New System.Drawing.Size(347, 24)
        Me.cboGenre.TabIndex = 10
        '
        'LabFileCount
        '
        Me.LabFileCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabFileCount.AutoSize = True
        Me.LabFileCount.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabFileCount.Location = New System.Drawing.Point(103, 306)
        Me.LabFileCount.Name = "LabFileCount"
        Me.LabFileCount.Size = New System.Drawing.Size(64, 18)
        Me.LabFileCount.TabIndex = 19
        Me.LabFileCount.Text = "0"
        '
        'csID3TagEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "csID3TagEditor"
        Me.Size = New System.Drawing.Size(570, 345)
        Me.Tag = "ColFg_1"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents labInterpret As Label
    Friend WithEvents labAlbum As Label
    Friend WithEvents labYear As Label
    Friend WithEvents labGenre As Label
    Friend WithEvents cboTitle As ComboBox
    Friend WithEvents cboInterpret As ComboBox
    Friend WithEvents cboAlbum As ComboBox
    Friend WithEvents cboYear As ComboBox
    Friend WithEvents cboGenre As ComboBox
    Friend WithEvents btnSave As Button
    Friend WithEvents chkGenre As CheckBox
    Friend WithEvents chkYear As CheckBox
    Friend WithEvents chkAlbum As CheckBox
    Friend WithEvents chkInterpret As CheckBox
    Friend WithEvents chkTitle As CheckBox
    Friend WithEvents LabFileCount As Label
    Friend WithEvents progBar As csProgressBar
    Friend WithEvents labTitle As Label
    Friend WithEvents labFiles As Label
End Class
