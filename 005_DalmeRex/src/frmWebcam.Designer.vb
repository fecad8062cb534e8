<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWeb
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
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
        Me.PanelWebUserAdd = New System.Windows.Forms.Panel()
        Me.btn_WebUserAddCancel = New System.Windows.Forms.Button()
        Me.btn_WebUserAddOk = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.chk_WebUserControlAllow = New System.Windows.Forms.CheckBox()
        Me.txt_WebUserPwd2 = New System.Windows.Forms.TextBox()
        Me.txt_WebUserPwd = New System.Windows.Forms.TextBox()
        Me.txt_WebUserName = New System.Windows.Forms.TextBox()
        Me.Lab_WebTimeOut = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btn_WebUserEdit = New System.Windows.Forms.Button()
        Me.btn_WebUserDelete = New System.Windows.Forms.Button()
        Me.btn_WebUserAdd = New System.Windows.Forms.Button()
        Me.lst_WebUser = New System.Windows.Forms.ListBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.PanelWebProg0 = New System.Windows.Forms.Panel()
        Me.btn_WebCamStart = New System.Windows.Forms.Button()
        Me.btn_WebCamStop = New System.Windows.Forms.Button()
        Me.btn_WebCamEdit = New System.Windows.Forms.Button()
        Me.btn_WebCamDelete = New System.Windows.Forms.Button()
        Me.btn_WebCamAdd = New System.Windows.Forms.Button()
        Me.LV_WebCam = New DalmeRex.csListView()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.PanelWeb = New System.Windows.Forms.Panel()
        Me.PanelCamPreview = New System.Windows.Forms.Panel()
        Me.PanelWebProg1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lst_WebRequests = New DalmeRex.csListBox()
        Me.csOnOff_WebServer = New DalmeRex.csOnOff_Button()
        Me.csUpDownWebTimeOut = New DalmeRex.csSlider()
        Me.optWeb1 = New DalmeRex.csRadioButton()
        Me.optWeb0 = New DalmeRex.csRadioButton()
        Me.PanelWebUserAdd.SuspendLayout()
        Me.PanelWebProg0.SuspendLayout()
        Me.PanelWeb.SuspendLayout()
        Me.PanelWebProg1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelWebUserAdd
        '
        Me.PanelWebUserAdd.BackColor = System.Drawing.Color.Silver
        Me.PanelWebUserAdd.Controls.Add(Me.btn_WebUserAddCancel)
        Me.PanelWebUserAdd.Controls.Add(Me.btn_WebUserAddOk)
        Me.PanelWebUserAdd.Controls.Add(Me.Label52)
        Me.PanelWebUserAdd.Controls.Add(Me.Label53)
        Me.PanelWebUserAdd.Controls.Add(Me.Label54)
        Me.PanelWebUserAdd.Controls.Add(Me.Label51)
        Me.PanelWebUserAdd.Controls.Add(Me.chk_WebUserControlAllow)
        Me.PanelWebUserAdd.Controls.Add(Me.txt_WebUserPwd2)
        Me.PanelWebUserAdd.Controls.Add(Me.txt_WebUserPwd)
        Me.PanelWebUserAdd.Controls.Add(Me.txt_WebUserName)
        Me.PanelWebUserAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelWebUserAdd.Location = New System.Drawing.Point(199, 10)
        Me.PanelWebUserAdd.MaximumSize = New System.Drawing.Size(1000, 150)
        Me.PanelWebUserAdd.MinimumSize = New System.Drawing.Size(200, 150)
        Me.PanelWebUserAdd.Name = "PanelWebUserAdd"
        Me.PanelWebUserAdd.Size = New System.Drawing.Size(353, 150)
        Me.PanelWebUserAdd.TabIndex = 45
        Me.PanelWebUserAdd.Tag = "ColBg_3"
        Me.PanelWebUserAdd.Visible = False
        '
        'btn_WebUserAddCancel
        '
        Me.btn_WebUserAddCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_WebUserAddCancel.Location = New System.Drawing.Point(260, 110)
        Me.btn_WebUserAddCancel.Name = "btn_WebUserAddCancel"
        Me.btn_WebUserAddCancel.Size = New System.Drawing.Size(69, 28)
        Me.btn_WebUserAddCancel.TabIndex = 28
        Me.btn_WebUserAddCancel.Text = "Abbruch"
        Me.btn_WebUserAddCancel.UseVisualStyleBackColor = True
        '
        'btn_WebUserAddOk
        '
        Me.btn_WebUserAddOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btn_WebUserAddOk.Location = New System.Drawing.Point(190, 110)
        Me.btn_WebUserAddOk.Name = "btn_WebUserAddOk"
        Me.btn_WebUserAddOk.Size = New System.Drawing.Size(64, 28)
        Me.btn_WebUserAddOk.TabIndex = 27
        Me.btn_WebUserAddOk.Text = "Ok"
        Me.btn_WebUserAddOk.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(7, 84)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(62, 15)
        Me.Label52.TabIndex = 26
        Me.Label52.Text = "Passwort:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(7, 59)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(62, 15)
        Me.Label53.TabIndex = 25
        Me.Label53.Text = "Passwort:"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(7, 36)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(44, 15)
        Me.Label54.TabIndex = 24
        Me.Label54.Text = "Name:"
        '
        'Label51
        '
        Me.Label51.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(125, 10)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(110, 16)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "Neuer Benutzer:"
        '
        'chk_WebUserControlAllow
        '
        Me.chk_WebUserControlAllow.AutoSize = True
        Me.chk_WebUserControlAllow.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_WebUserControlAllow.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chk_WebUserControlAllow.Location = New System.Drawing.Point(7, 114)
        Me.chk_WebUserControlAllow.Name = "chk_WebUserControlAllow"
        Me.chk_WebUserControlAllow.Size = New System.Drawing.Size(164, 19)
        Me.chk_WebUserControlAllow.TabIndex = 22
        Me.chk_WebUserControlAllow.Tag = "ColBg_3;ColFg_1"
        Me.chk_WebUserControlAllow.Text = "Web-Steuerung erlauben"
        Me.chk_WebUserControlAllow.UseVisualStyleBackColor = True
        '
        'txt_WebUserPwd2
        '
        Me.txt_WebUserPwd2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebUserPwd2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_WebUserPwd2.Location = New System.Drawing.Point(71, 80)
        Me.txt_WebUserPwd2.Name = "txt_WebUserPwd2"
        Me.txt_WebUserPwd2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_WebUserPwd2.Size = New System.Drawing.Size(273, 21)
        Me.txt_WebUserPwd2.TabIndex = 21
        '
        'txt_WebUserPwd
        '
        Me.txt_WebUserPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebUserPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_WebUserPwd.Location = New System.Drawing.Point(71, 55)
        Me.txt_WebUserPwd.Name = "txt_WebUserPwd"
        Me.txt_WebUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_WebUserPwd.Size = New System.Drawing.Size(273, 21)
        Me.txt_WebUserPwd.TabIndex = 20
        '
        'txt_WebUserName
        '
        Me.txt_WebUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebUserName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_WebUserName.Location = New System.Drawing.Point(71, 31)
        Me.txt_WebUserName.Name = "txt_WebUserName"
        Me.txt_WebUserName.Size = New System.Drawing.Size(273, 21)
        Me.txt_WebUserName.TabIndex = 19
        '
        'Lab_WebTimeOut
        '
        Me.Lab_WebTimeOut.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Lab_WebTimeOut.AutoSize = True
        Me.Lab_WebTimeOut.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_WebTimeOut.Location = New System.Drawing.Point(438, 195)
        Me.Lab_WebTimeOut.Name = "Lab_WebTimeOut"
        Me.Lab_WebTimeOut.Size = New System.Drawing.Size(134, 15)
        Me.Lab_WebTimeOut.TabIndex = 62
        Me.Lab_WebTimeOut.Text = "TimeOut für Webzugriff:"
        '
        'Label55
        '
        Me.Label55.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label55.AutoSize = True
        Me.PanelWebProg1.SetColumnSpan(Me.Label55, 2)
        Me.Label55.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(20, 252)
        Me.Label55.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(114, 15)
        Me.Label55.TabIndex = 50
        Me.Label55.Text = "Anmelde-Versuche:"
        '
        'btn_WebUserEdit
        '
        Me.btn_WebUserEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_WebUserEdit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebUserEdit.Location = New System.Drawing.Point(430, 108)
        Me.btn_WebUserEdit.Name = "btn_WebUserEdit"
        Me.btn_WebUserEdit.Size = New System.Drawing.Size(150, 29)
        Me.btn_WebUserEdit.TabIndex = 43
        Me.btn_WebUserEdit.Text = "Bearbeiten"
        Me.btn_WebUserEdit.UseVisualStyleBackColor = True
        '
        'btn_WebUserDelete
        '
        Me.btn_WebUserDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_WebUserDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebUserDelete.Location = New System.Drawing.Point(430, 143)
        Me.btn_WebUserDelete.Name = "btn_WebUserDelete"
        Me.btn_WebUserDelete.Size = New System.Drawing.Size(150, 29)
        Me.btn_WebUserDelete.TabIndex = 42
        Me.btn_WebUserDelete.Text = "Löschen"
        Me.btn_WebUserDelete.UseVisualStyleBackColor = True
        '
        'btn_WebUserAdd
        '
        Me.btn_WebUserAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_WebUserAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WebUserAdd.Location = New System.Drawing.Point(430, 73)
        Me.btn_WebUserAdd.Name = "btn_WebUserAdd"
        Me.btn_WebUserAdd.Size = New System.Drawing.Size(150, 29)
        Me.btn_WebUserAdd.TabIndex = 41
        Me.btn_WebUserAdd.Text = "Neu"
        Me.btn_WebUserAdd.UseVisualStyleBackColor = True
        '
        'lst_WebUser
        '
        Me.lst_WebUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_WebUser.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_WebUser.FormattingEnabled = True
        Me.lst_WebUser.ItemHeight = 15
        Me.lst_WebUser.Location = New System.Drawing.Point(20, 73)
        Me.lst_WebUser.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lst_WebUser.Name = "lst_WebUser"
        Me.PanelWebProg1.SetRowSpan(Me.lst_WebUser, 5)
        Me.lst_WebUser.Size = New System.Drawing.Size(356, 174)
        Me.lst_WebUser.TabIndex = 40
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(20, 52)
        Me.Label42.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(58, 15)
        Me.Label42.TabIndex = 39
        Me.Label42.Text = "Benutzer:"
        '
        'PanelWebProg0
        '
        Me.PanelWebProg0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWebProg0.BackColor = System.Drawing.Color.DarkGray
        Me.PanelWebProg0.Controls.Add(Me.btn_WebCamStart)
        Me.PanelWebProg0.Controls.Add(Me.btn_WebCamStop)
        Me.PanelWebProg0.Controls.Add(Me.btn_WebCamEdit)
        Me.PanelWebProg0.Controls.Add(Me.btn_WebCamDelete)
        Me.PanelWebProg0.Controls.Add(Me.btn_WebCamAdd)
        Me.PanelWebProg0.Controls.Add(Me.LV_WebCam)
        Me.PanelWebProg0.Controls.Add(Me.Label33)
        Me.PanelWebProg0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelWebProg0.Location = New System.Drawing.Point(640, 52)
        Me.PanelWebProg0.Name = "PanelWebProg0"
        Me.PanelWebProg0.Size = New System.Drawing.Size(632, 590)
        Me.PanelWebProg0.TabIndex = 8
        Me.PanelWebProg0.Tag = "ColBg_1"
        '
        'btn_WebCamStart
        '
        Me.btn_WebCamStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamStart.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamStart.Location = New System.Drawing.Point(403, 540)
        Me.btn_WebCamStart.Name = "btn_WebCamStart"
        Me.btn_WebCamStart.Size = New System.Drawing.Size(105, 30)
        Me.btn_WebCamStart.TabIndex = 55
        Me.btn_WebCamStart.Text = "Start Camera"
        Me.btn_WebCamStart.UseVisualStyleBackColor = True
        '
        'btn_WebCamStop
        '
        Me.btn_WebCamStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamStop.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamStop.Location = New System.Drawing.Point(514, 540)
        Me.btn_WebCamStop.Name = "btn_WebCamStop"
        Me.btn_WebCamStop.Size = New System.Drawing.Size(105, 30)
        Me.btn_WebCamStop.TabIndex = 54
        Me.btn_WebCamStop.Text = "Stop Camera"
        Me.btn_WebCamStop.UseVisualStyleBackColor = True
        '
        'btn_WebCamEdit
        '
        Me.btn_WebCamEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamEdit.Enabled = False
        Me.btn_WebCamEdit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamEdit.Location = New System.Drawing.Point(110, 540)
        Me.btn_WebCamEdit.Name = "btn_WebCamEdit"
        Me.btn_WebCamEdit.Size = New System.Drawing.Size(98, 30)
        Me.btn_WebCamEdit.TabIndex = 40
        Me.btn_WebCamEdit.Text = "Bearbeiten"
        Me.btn_WebCamEdit.UseVisualStyleBackColor = True
        '
        'btn_WebCamDelete
        '
        Me.btn_WebCamDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamDelete.Enabled = False
        Me.btn_WebCamDelete.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamDelete.Location = New System.Drawing.Point(212, 540)
        Me.btn_WebCamDelete.Name = "btn_WebCamDelete"
        Me.btn_WebCamDelete.Size = New System.Drawing.Size(78, 30)
        Me.btn_WebCamDelete.TabIndex = 39
        Me.btn_WebCamDelete.Text = "Löschen"
        Me.btn_WebCamDelete.UseVisualStyleBackColor = True
        '
        'btn_WebCamAdd
        '
        Me.btn_WebCamAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WebCamAdd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_WebCamAdd.Location = New System.Drawing.Point(22, 540)
        Me.btn_WebCamAdd.Name = "btn_WebCamAdd"
        Me.btn_WebCamAdd.Size = New System.Drawing.Size(82, 30)
        Me.btn_WebCamAdd.TabIndex = 37
        Me.btn_WebCamAdd.Text = "Neu"
        Me.btn_WebCamAdd.UseVisualStyleBackColor = True
        '
        'LV_WebCam
        '
        Me.LV_WebCam.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_WebCam.FullRowSelect = True
        Me.LV_WebCam.HeaderFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_WebCam.HideSelection = False
        Me.LV_WebCam.Location = New System.Drawing.Point(22, 31)
        Me.LV_WebCam.Name = "LV_WebCam"
        Me.LV_WebCam.OwnerDraw = True
        Me.LV_WebCam.Size = New System.Drawing.Size(597, 503)
        Me.LV_WebCam.TabIndex = 35
        Me.LV_WebCam.UseCompatibleStateImageBehavior = False
        Me.LV_WebCam.View = System.Windows.Forms.View.Details
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(22, 15)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(63, 15)
        Me.Label33.TabIndex = 31
        Me.Label33.Text = "Kamera's:"
        '
        'PanelWeb
        '
        Me.PanelWeb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWeb.BackColor = System.Drawing.Color.DarkGray
        Me.PanelWeb.Controls.Add(Me.PanelCamPreview)
        Me.PanelWeb.Location = New System.Drawing.Point(8, 52)
        Me.PanelWeb.Name = "PanelWeb"
        Me.PanelWeb.Size = New System.Drawing.Size(625, 590)
        Me.PanelWeb.TabIndex = 18
        Me.PanelWeb.Tag = "ColBg_1"
        '
        'PanelCamPreview
        '
        Me.PanelCamPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCamPreview.Location = New System.Drawing.Point(4, 31)
        Me.PanelCamPreview.Name = "PanelCamPreview"
        Me.PanelCamPreview.Size = New System.Drawing.Size(618, 552)
        Me.PanelCamPreview.TabIndex = 33
        Me.PanelCamPreview.Tag = "ColBg_1"
        '
        'PanelWebProg1
        '
        Me.PanelWebProg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWebProg1.BackColor = System.Drawing.Color.DarkGray
        Me.PanelWebProg1.ColumnCount = 2
        Me.PanelWebProg1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.PanelWebProg1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.PanelWebProg1.Controls.Add(Me.lst_WebRequests, 0, 8)
        Me.PanelWebProg1.Controls.Add(Me.csOnOff_WebServer, 0, 0)
        Me.PanelWebProg1.Controls.Add(Me.Label55, 0, 7)
        Me.PanelWebProg1.Controls.Add(Me.Label42, 0, 1)
        Me.PanelWebProg1.Controls.Add(Me.lst_WebUser, 0, 2)
        Me.PanelWebProg1.Controls.Add(Me.csUpDownWebTimeOut, 1, 6)
        Me.PanelWebProg1.Controls.Add(Me.btn_WebUserAdd, 1, 2)
        Me.PanelWebProg1.Controls.Add(Me.btn_WebUserEdit, 1, 3)
        Me.PanelWebProg1.Controls.Add(Me.btn_WebUserDelete, 1, 4)
        Me.PanelWebProg1.Controls.Add(Me.Lab_WebTimeOut, 1, 5)
        Me.PanelWebProg1.Location = New System.Drawing.Point(571, 20)
        Me.PanelWebProg1.Name = "PanelWebProg1"
        Me.PanelWebProg1.RowCount = 9
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PanelWebProg1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PanelWebProg1.Size = New System.Drawing.Size(632, 590)
        Me.PanelWebProg1.TabIndex = 64
        Me.PanelWebProg1.Tag = "ColBg_1"
        '
        'lst_WebRequests
        '
        Me.lst_WebRequests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_WebRequests.BackColor = System.Drawing.Color.White
        Me.lst_WebRequests.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_WebRequests.Capacity = 1000
        Me.PanelWebProg1.SetColumnSpan(Me.lst_WebRequests, 2)
        Me.lst_WebRequests.Enabled = False
        Me.lst_WebRequests.EnsureLastItemVisible = True
        Me.lst_WebRequests.Filter = ""
        Me.lst_WebRequests.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_WebRequests.Location = New System.Drawing.Point(20, 273)
        Me.lst_WebRequests.Margin = New System.Windows.Forms.Padding(20, 3, 20, 20)
        Me.lst_WebRequests.Name = "lst_WebRequests"
        Me.lst_WebRequests.PauseLayout = False
        Me.lst_WebRequests.ReadOnly = True
        Me.lst_WebRequests.Size = New System.Drawing.Size(592, 297)
        Me.lst_WebRequests.TabIndex = 71
        Me.lst_WebRequests.Text = ""
        Me.lst_WebRequests.WordWrap = False
        '
        'csOnOff_WebServer
        '
        Me.csOnOff_WebServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.csOnOff_WebServer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.csOnOff_WebServer.Border = 3
        Me.csOnOff_WebServer.Enabled = False
        Me.csOnOff_WebServer.Image = Nothing
        Me.csOnOff_WebServer.Location = New System.Drawing.Point(20, 13)
        Me.csOnOff_WebServer.Margin = New System.Windows.Forms.Padding(20, 3, 3, 2)
        Me.csOnOff_WebServer.Name = "csOnOff_WebServer"
        Me.csOnOff_WebServer.Size = New System.Drawing.Size(213, 35)
        Me.csOnOff_WebServer.TabIndex = 70
        Me.csOnOff_WebServer.Tag = "ColFg_1;ColBg_1"
        Me.csOnOff_WebServer.TextFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.csOnOff_WebServer.TextLabel = "WebServer Aus"
        Me.csOnOff_WebServer.TriStateMode = False
        Me.csOnOff_WebServer.TriVal = 0
        Me.csOnOff_WebServer.Value = False
        '
        'csUpDownWebTimeOut
        '
        Me.csUpDownWebTimeOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.csUpDownWebTimeOut.Dif = 1.0!
        Me.csUpDownWebTimeOut.Extention = "min"
        Me.csUpDownWebTimeOut.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.csUpDownWebTimeOut.Image = Nothing
        Me.csUpDownWebTimeOut.Location = New System.Drawing.Point(382, 214)
        Me.csUpDownWebTimeOut.Margin = New System.Windows.Forms.Padding(3, 0, 20, 0)
        Me.csUpDownWebTimeOut.Maximum = 60
        Me.csUpDownWebTimeOut.Minimum = 0
        Me.csUpDownWebTimeOut.MinimumSize = New System.Drawing.Size(20, 20)
        Me.csUpDownWebTimeOut.Name = "csUpDownWebTimeOut"
        Me.csUpDownWebTimeOut.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.csUpDownWebTimeOut.Padding = New System.Windows.Forms.Padding(2)
        Me.csUpDownWebTimeOut.ShowImage = True
        Me.csUpDownWebTimeOut.ShowTrackLine = False
        Me.csUpDownWebTimeOut.ShowValue = True
        Me.csUpDownWebTimeOut.Size = New System.Drawing.Size(230, 32)
        Me.csUpDownWebTimeOut.TabIndex = 61
        Me.csUpDownWebTimeOut.Tag = "ColFg_1;ColBg_1"
        Me.csUpDownWebTimeOut.ThumbSize = 60
        Me.csUpDownWebTimeOut.Value = 10.0!
        Me.csUpDownWebTimeOut.ValueFormat = ""
        '
        'optWeb1
        '
        Me.optWeb1.Activate = False
        Me.optWeb1.BackColor = System.Drawing.Color.Silver
        Me.optWeb1.BackImage = Nothing
        Me.optWeb1.Image = Nothing
        Me.optWeb1.Location = New System.Drawing.Point(80, 1)
        Me.optWeb1.Name = "optWeb1"
        Me.optWeb1.Opacity = 0.25!
        Me.optWeb1.RadioGroup = 0
        Me.optWeb1.Size = New System.Drawing.Size(55, 50)
        Me.optWeb1.TabIndex = 7
        Me.optWeb1.Value = False
        '
        'optWeb0
        '
        Me.optWeb0.Activate = False
        Me.optWeb0.BackColor = System.Drawing.Color.Silver
        Me.optWeb0.BackImage = Nothing
        Me.optWeb0.Image = Nothing
        Me.optWeb0.Location = New System.Drawing.Point(8, 1)
        Me.optWeb0.Name = "optWeb0"
        Me.optWeb0.Opacity = 0.25!
        Me.optWeb0.RadioGroup = 0
        Me.optWeb0.Size = New System.Drawing.Size(55, 50)
        Me.optWeb0.TabIndex = 6
        Me.optWeb0.Value = True
        '
        'frmWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1280, 647)
        Me.Controls.Add(Me.PanelWebProg0)
        Me.Controls.Add(Me.PanelWeb)
        Me.Controls.Add(Me.optWeb1)
        Me.Controls.Add(Me.optWeb0)
        Me.Controls.Add(Me.PanelWebUserAdd)
        Me.Controls.Add(Me.PanelWebProg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmWeb"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.Tag = "ColBg_0"
        Me.Text = "WebCam"
        Me.PanelWebUserAdd.ResumeLayout(False)
        Me.PanelWebUserAdd.PerformLayout()
        Me.PanelWebProg0.ResumeLayout(False)
        Me.PanelWebProg0.PerformLayout()
        Me.PanelWeb.ResumeLayout(False)
        Me.PanelWebProg1.ResumeLayout(False)
        Me.PanelWebProg1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optWeb1 As DalmeRex.csRadioButton
    Friend WithEvents optWeb0 As DalmeRex.csRadioButton
    Friend WithEvents PanelWebProg0 As System.Windows.Forms.Panel
    Friend WithEvents PanelWebUserAdd As System.Windows.Forms.Panel
    Friend WithEvents btn_WebUserAddCancel As System.Windows.Forms.Button
    Friend WithEvents btn_WebUserAddOk As System.Windows.Forms.Button
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents chk_WebUserControlAllow As System.Windows.Forms.CheckBox
    Friend WithEvents txt_WebUserPwd2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_WebUserPwd As System.Windows.Forms.TextBox
    Friend WithEvents txt_WebUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents btn_WebUserEdit As System.Windows.Forms.Button
    Friend WithEvents btn_WebUserDelete As System.Windows.Forms.Button
    Friend WithEvents btn_WebUserAdd As System.Windows.Forms.Button
    Friend WithEvents lst_WebUser As System.Windows.Forms.ListBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btn_WebCamEdit As System.Windows.Forms.Button
    Friend WithEvents btn_WebCamDelete As System.Windows.Forms.Button
    Friend WithEvents btn_WebCamAdd As System.Windows.Forms.Button
    Friend WithEvents LV_WebCam As DalmeRex.csListView
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PanelWeb As System.Windows.Forms.Panel
    Friend WithEvents Lab_WebTimeOut As System.Windows.Forms.Label
    Friend WithEvents csUpDownWebTimeOut As DalmeRex.csSlider
    Friend WithEvents csOnOff_WebServer As DalmeRex.csOnOff_Button
    Friend WithEvents lst_WebRequests As DalmeRex.csListBox
    Friend WithEvents btn_WebCamStop As System.Windows.Forms.Button
    Friend WithEvents btn_WebCamStart As System.Windows.Forms.Button
    Friend WithEvents PanelWebProg1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelCamPreview As System.Windows.Forms.Panel
End Class
