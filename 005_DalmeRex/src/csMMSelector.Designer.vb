<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csMMSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(csMMSelector))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lstPath = New System.Windows.Forms.ListBox()
        Me.labSetup = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.ProgBar = New DalmeRex.csProgressBar()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNewPath = New DalmeRex.csImageBox()
        Me.btnDelPath = New DalmeRex.csImageBox()
        Me.btnRefresh = New DalmeRex.csImageBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lstPath, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.labSetup, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFilter, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgBar, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(442, 160)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lstPath
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstPath, 3)
        Me.lstPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPath.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPath.FormattingEnabled = True
        Me.lstPath.ItemHeight = 16
        Me.lstPath.Location = New System.Drawing.Point(12, 38)
        Me.lstPath.Margin = New System.Windows.Forms.Padding(12, 3, 3, 0)
        Me.lstPath.Name = "lstPath"
        Me.lstPath.Size = New System.Drawing.Size(427, 114)
        Me.lstPath.TabIndex = 3
        '
        'labSetup
        '
        Me.labSetup.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labSetup.AutoSize = True
        Me.labSetup.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSetup.Location = New System.Drawing.Point(12, 9)
        Me.labSetup.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.labSetup.Name = "labSetup"
        Me.labSetup.Size = New System.Drawing.Size(47, 16)
        Me.labSetup.TabIndex = 1
        Me.labSetup.Text = "Musik:"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(128, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Filter:"
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilter.Location = New System.Drawing.Point(178, 6)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(261, 22)
        Me.txtFilter.TabIndex = 18
        '
        'ProgBar
        '
        Me.ProgBar.BackColor = System.Drawing.Color.Transparent
        Me.ProgBar.Color = System.Drawing.Color.Blue
        Me.TableLayoutPanel1.SetColumnSpan(Me.ProgBar, 3)
        Me.ProgBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgBar.flatStyle = True
        Me.ProgBar.Location = New System.Drawing.Point(12, 152)
        Me.ProgBar.Margin = New System.Windows.Forms.Padding(12, 0, 3, 3)
        Me.ProgBar.Maximum = 100
        Me.ProgBar.Minimum = 0
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.showValue = False
        Me.ProgBar.Size = New System.Drawing.Size(427, 5)
        Me.ProgBar.TabIndex = 19
        Me.ProgBar.Value = 0!
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnNewPath, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnDelPath, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnRefresh, 0, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(445, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(55, 160)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'btnNewPath
        '
        Me.btnNewPath.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNewPath.BackColor = System.Drawing.Color.Gray
        Me.btnNewPath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNewPath.Image = CType(resources.GetObject("btnNewPath.Image"), System.Drawing.Image)
        Me.btnNewPath.Location = New System.Drawing.Point(9, 8)
        Me.btnNewPath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNewPath.Name = "btnNewPath"
        Me.btnNewPath.Size = New System.Drawing.Size(36, 36)
        Me.btnNewPath.TabIndex = 15
        Me.btnNewPath.Tag = "ColBg_1"
        Me.btnNewPath.Value = ""
        Me.btnNewPath.Value2 = ""
        '
        'btnDelPath
        '
        Me.btnDelPath.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDelPath.BackColor = System.Drawing.Color.Gray
        Me.btnDelPath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDelPath.Image = CType(resources.GetObject("btnDelPath.Image"), System.Drawing.Image)
        Me.btnDelPath.Location = New System.Drawing.Point(9, 61)
        Me.btnDelPath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDelPath.Name = "btnDelPath"
        Me.btnDelPath.Size = New System.Drawing.Size(36, 36)
        Me.btnDelPath.TabIndex = 16
        Me.btnDelPath.Tag = "ColBg_1"
        Me.btnDelPath.Value = ""
        Me.btnDelPath.Value2 = ""
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRefresh.BackColor = System.Drawing.Color.Gray
        Me.btnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(9, 115)
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(36, 36)
        Me.btnRefresh.TabIndex = 17
        Me.btnRefresh.Tag = "ColBg_1"
        Me.btnRefresh.Value = ""
        Me.btnRefresh.Value2 = ""
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'csMMSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csMMSelector"
        Me.Size = New System.Drawing.Size(500, 160)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labSetup As System.Windows.Forms.Label
    Friend WithEvents lstPath As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnNewPath As DalmeRex.csImageBox
    Friend WithEvents btnDelPath As DalmeRex.csImageBox
    Friend WithEvents btnRefresh As DalmeRex.csImageBox
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProgBar As DalmeRex.csProgressBar
End Class
