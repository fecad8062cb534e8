<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csOptionPostcode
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Lab_CurrentGeoLat = New System.Windows.Forms.Label()
        Me.Lab_CurrentGeoLon = New System.Windows.Forms.Label()
        Me.CsLine1 = New DalmeRex.csLine()
        Me.btn_NewCityApply = New System.Windows.Forms.Button()
        Me.cbo_GeoDämmerungsVerhalten = New System.Windows.Forms.ComboBox()
        Me.lab_GeoDämmerungsverhalten = New System.Windows.Forms.LinkLabel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Lab_NewGeoLat = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Lab_NewGeoLon = New System.Windows.Forms.Label()
        Me.Lab_CurrentPostCode = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lab_GeoLon = New System.Windows.Forms.LinkLabel()
        Me.lab_GeoLat = New System.Windows.Forms.LinkLabel()
        Me.Lab_NewProvince = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txt_SearchOrt = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lst_subPostleitZahl = New System.Windows.Forms.ListBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lst_Postleitzahl = New System.Windows.Forms.ListBox()
        Me.Lab_NewCity = New System.Windows.Forms.Label()
        Me.Lab_NewPostCode = New System.Windows.Forms.Label()
        Me.Lab_CurrentCity = New System.Windows.Forms.Label()
        Me.Lab_CurrentProvince = New System.Windows.Forms.Label()
        Me.Lab_HeaderOrt1 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Lab_HeaderOrt2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_CurrentGeoLat, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_CurrentGeoLon, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CsLine1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_NewCityApply, 4, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.cbo_GeoDämmerungsVerhalten, 4, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.lab_GeoDämmerungsverhalten, 4, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label35, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_NewGeoLat, 5, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label34, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_NewGeoLon, 4, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_CurrentPostCode, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label33, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lab_GeoLon, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lab_GeoLat, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_NewProvince, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label29, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_SearchOrt, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label30, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lst_subPostleitZahl, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label31, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lst_Postleitzahl, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_NewCity, 4, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_NewPostCode, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_CurrentCity, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_CurrentProvince, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_HeaderOrt1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label32, 5, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 4, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Lab_HeaderOrt2, 4, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(11, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 13
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(895, 382)
        Me.TableLayoutPanel1.TabIndex = 27
        Me.TableLayoutPanel1.Tag = "ColBg_2"
        '
        'Lab_CurrentGeoLat
        '
        Me.Lab_CurrentGeoLat.BackColor = System.Drawing.Color.White
        Me.Lab_CurrentGeoLat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CurrentGeoLat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_CurrentGeoLat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CurrentGeoLat.Location = New System.Drawing.Point(781, 23)
        Me.Lab_CurrentGeoLat.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_CurrentGeoLat.Name = "Lab_CurrentGeoLat"
        Me.Lab_CurrentGeoLat.Size = New System.Drawing.Size(111, 19)
        Me.Lab_CurrentGeoLat.TabIndex = 33
        Me.Lab_CurrentGeoLat.Tag = "-"
        Me.Lab_CurrentGeoLat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_CurrentGeoLon
        '
        Me.Lab_CurrentGeoLon.BackColor = System.Drawing.Color.White
        Me.Lab_CurrentGeoLon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CurrentGeoLon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_CurrentGeoLon.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CurrentGeoLon.Location = New System.Drawing.Point(671, 23)
        Me.Lab_CurrentGeoLon.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_CurrentGeoLon.Name = "Lab_CurrentGeoLon"
        Me.Lab_CurrentGeoLon.Size = New System.Drawing.Size(104, 19)
        Me.Lab_CurrentGeoLon.TabIndex = 32
        Me.Lab_CurrentGeoLon.Tag = "-"
        Me.Lab_CurrentGeoLon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CsLine1
        '
        Me.CsLine1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsLine1.CausesValidation = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.CsLine1, 6)
        Me.CsLine1.Location = New System.Drawing.Point(4, 51)
        Me.CsLine1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CsLine1.Name = "CsLine1"
        Me.CsLine1.Size = New System.Drawing.Size(887, 3)
        Me.CsLine1.TabIndex = 27
        '
        'btn_NewCityApply
        '
        Me.btn_NewCityApply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.btn_NewCityApply, 2)
        Me.btn_NewCityApply.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btn_NewCityApply.Location = New System.Drawing.Point(671, 349)
        Me.btn_NewCityApply.Name = "btn_NewCityApply"
        Me.btn_NewCityApply.Size = New System.Drawing.Size(221, 30)
        Me.btn_NewCityApply.TabIndex = 10
        Me.btn_NewCityApply.Text = "Übernehmen"
        Me.btn_NewCityApply.UseVisualStyleBackColor = True
        '
        'cbo_GeoDämmerungsVerhalten
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbo_GeoDämmerungsVerhalten, 2)
        Me.cbo_GeoDämmerungsVerhalten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo_GeoDämmerungsVerhalten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_GeoDämmerungsVerhalten.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cbo_GeoDämmerungsVerhalten.FormattingEnabled = True
        Me.cbo_GeoDämmerungsVerhalten.Location = New System.Drawing.Point(671, 263)
        Me.cbo_GeoDämmerungsVerhalten.Name = "cbo_GeoDämmerungsVerhalten"
        Me.cbo_GeoDämmerungsVerhalten.Size = New System.Drawing.Size(221, 23)
        Me.cbo_GeoDämmerungsVerhalten.TabIndex = 17
        '
        'lab_GeoDämmerungsverhalten
        '
        Me.lab_GeoDämmerungsverhalten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lab_GeoDämmerungsverhalten.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lab_GeoDämmerungsverhalten, 2)
        Me.lab_GeoDämmerungsverhalten.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_GeoDämmerungsverhalten.Location = New System.Drawing.Point(671, 245)
        Me.lab_GeoDämmerungsverhalten.Name = "lab_GeoDämmerungsverhalten"
        Me.lab_GeoDämmerungsverhalten.Size = New System.Drawing.Size(137, 15)
        Me.lab_GeoDämmerungsverhalten.TabIndex = 21
        Me.lab_GeoDämmerungsverhalten.TabStop = True
        Me.lab_GeoDämmerungsverhalten.Text = "Dämmerungsverhalten:"
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(504, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(77, 15)
        Me.Label35.TabIndex = 29
        Me.Label35.Text = "Bundesland:"
        '
        'Lab_NewGeoLat
        '
        Me.Lab_NewGeoLat.BackColor = System.Drawing.Color.White
        Me.Lab_NewGeoLat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_NewGeoLat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewGeoLat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NewGeoLat.Location = New System.Drawing.Point(781, 213)
        Me.Lab_NewGeoLat.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewGeoLat.Name = "Lab_NewGeoLat"
        Me.Lab_NewGeoLat.Size = New System.Drawing.Size(111, 19)
        Me.Lab_NewGeoLat.TabIndex = 32
        Me.Lab_NewGeoLat.Tag = "-"
        Me.Lab_NewGeoLat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(337, 5)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(26, 15)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Ort:"
        '
        'Lab_NewGeoLon
        '
        Me.Lab_NewGeoLon.BackColor = System.Drawing.Color.White
        Me.Lab_NewGeoLon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_NewGeoLon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewGeoLon.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NewGeoLon.Location = New System.Drawing.Point(671, 213)
        Me.Lab_NewGeoLon.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewGeoLon.Name = "Lab_NewGeoLon"
        Me.Lab_NewGeoLon.Size = New System.Drawing.Size(104, 19)
        Me.Lab_NewGeoLon.TabIndex = 31
        Me.Lab_NewGeoLon.Tag = "-"
        Me.Lab_NewGeoLon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_CurrentPostCode
        '
        Me.Lab_CurrentPostCode.BackColor = System.Drawing.Color.White
        Me.Lab_CurrentPostCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CurrentPostCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_CurrentPostCode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CurrentPostCode.Location = New System.Drawing.Point(170, 23)
        Me.Lab_CurrentPostCode.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_CurrentPostCode.Name = "Lab_CurrentPostCode"
        Me.Lab_CurrentPostCode.Size = New System.Drawing.Size(161, 19)
        Me.Lab_CurrentPostCode.TabIndex = 28
        Me.Lab_CurrentPostCode.Tag = "-"
        Me.Lab_CurrentPostCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(170, 5)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(73, 15)
        Me.Label33.TabIndex = 27
        Me.Label33.Text = "Postleitzahl:"
        '
        'lab_GeoLon
        '
        Me.lab_GeoLon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lab_GeoLon.AutoSize = True
        Me.lab_GeoLon.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_GeoLon.Location = New System.Drawing.Point(781, 5)
        Me.lab_GeoLon.Name = "lab_GeoLon"
        Me.lab_GeoLon.Size = New System.Drawing.Size(77, 15)
        Me.lab_GeoLon.TabIndex = 19
        Me.lab_GeoLon.TabStop = True
        Me.lab_GeoLon.Text = "Längengrad:"
        '
        'lab_GeoLat
        '
        Me.lab_GeoLat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lab_GeoLat.AutoSize = True
        Me.lab_GeoLat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_GeoLat.Location = New System.Drawing.Point(671, 5)
        Me.lab_GeoLat.Name = "lab_GeoLat"
        Me.lab_GeoLat.Size = New System.Drawing.Size(74, 15)
        Me.lab_GeoLat.TabIndex = 20
        Me.lab_GeoLat.TabStop = True
        Me.lab_GeoLat.Text = "Breitengrad:"
        '
        'Lab_NewProvince
        '
        Me.Lab_NewProvince.BackColor = System.Drawing.Color.White
        Me.Lab_NewProvince.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lab_NewProvince, 2)
        Me.Lab_NewProvince.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewProvince.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NewProvince.Location = New System.Drawing.Point(671, 163)
        Me.Lab_NewProvince.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewProvince.Name = "Lab_NewProvince"
        Me.Lab_NewProvince.Size = New System.Drawing.Size(221, 19)
        Me.Lab_NewProvince.TabIndex = 23
        Me.Lab_NewProvince.Tag = "-"
        Me.Lab_NewProvince.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(3, 65)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(158, 15)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Suche Ort oder Postleitzahl:"
        '
        'txt_SearchOrt
        '
        Me.txt_SearchOrt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_SearchOrt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SearchOrt.Location = New System.Drawing.Point(170, 63)
        Me.txt_SearchOrt.Name = "txt_SearchOrt"
        Me.txt_SearchOrt.Size = New System.Drawing.Size(161, 21)
        Me.txt_SearchOrt.TabIndex = 4
        Me.txt_SearchOrt.Tag = "-"
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 95)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(119, 15)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "Orte in Deutschland:"
        '
        'lst_subPostleitZahl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lst_subPostleitZahl, 2)
        Me.lst_subPostleitZahl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_subPostleitZahl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_subPostleitZahl.FormattingEnabled = True
        Me.lst_subPostleitZahl.IntegralHeight = False
        Me.lst_subPostleitZahl.ItemHeight = 15
        Me.lst_subPostleitZahl.Location = New System.Drawing.Point(337, 113)
        Me.lst_subPostleitZahl.Name = "lst_subPostleitZahl"
        Me.TableLayoutPanel1.SetRowSpan(Me.lst_subPostleitZahl, 8)
        Me.lst_subPostleitZahl.Size = New System.Drawing.Size(328, 266)
        Me.lst_subPostleitZahl.TabIndex = 6
        '
        'Label31
        '
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(337, 95)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(141, 15)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "mögliche Postleitzahlen:"
        '
        'lst_Postleitzahl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lst_Postleitzahl, 2)
        Me.lst_Postleitzahl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_Postleitzahl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_Postleitzahl.FormattingEnabled = True
        Me.lst_Postleitzahl.IntegralHeight = False
        Me.lst_Postleitzahl.ItemHeight = 15
        Me.lst_Postleitzahl.Location = New System.Drawing.Point(3, 113)
        Me.lst_Postleitzahl.Name = "lst_Postleitzahl"
        Me.TableLayoutPanel1.SetRowSpan(Me.lst_Postleitzahl, 8)
        Me.lst_Postleitzahl.Size = New System.Drawing.Size(328, 266)
        Me.lst_Postleitzahl.TabIndex = 2
        '
        'Lab_NewCity
        '
        Me.Lab_NewCity.BackColor = System.Drawing.Color.White
        Me.Lab_NewCity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lab_NewCity, 2)
        Me.Lab_NewCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewCity.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NewCity.Location = New System.Drawing.Point(671, 138)
        Me.Lab_NewCity.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewCity.Name = "Lab_NewCity"
        Me.Lab_NewCity.Size = New System.Drawing.Size(221, 19)
        Me.Lab_NewCity.TabIndex = 22
        Me.Lab_NewCity.Tag = "-"
        Me.Lab_NewCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_NewPostCode
        '
        Me.Lab_NewPostCode.BackColor = System.Drawing.Color.White
        Me.Lab_NewPostCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lab_NewPostCode, 2)
        Me.Lab_NewPostCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_NewPostCode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_NewPostCode.Location = New System.Drawing.Point(671, 113)
        Me.Lab_NewPostCode.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_NewPostCode.Name = "Lab_NewPostCode"
        Me.Lab_NewPostCode.Size = New System.Drawing.Size(221, 19)
        Me.Lab_NewPostCode.TabIndex = 12
        Me.Lab_NewPostCode.Tag = "-"
        Me.Lab_NewPostCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_CurrentCity
        '
        Me.Lab_CurrentCity.BackColor = System.Drawing.Color.White
        Me.Lab_CurrentCity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CurrentCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_CurrentCity.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CurrentCity.Location = New System.Drawing.Point(337, 23)
        Me.Lab_CurrentCity.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_CurrentCity.Name = "Lab_CurrentCity"
        Me.Lab_CurrentCity.Size = New System.Drawing.Size(161, 19)
        Me.Lab_CurrentCity.TabIndex = 11
        Me.Lab_CurrentCity.Tag = "-"
        Me.Lab_CurrentCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_CurrentProvince
        '
        Me.Lab_CurrentProvince.BackColor = System.Drawing.Color.White
        Me.Lab_CurrentProvince.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lab_CurrentProvince.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lab_CurrentProvince.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_CurrentProvince.Location = New System.Drawing.Point(504, 23)
        Me.Lab_CurrentProvince.Margin = New System.Windows.Forms.Padding(3)
        Me.Lab_CurrentProvince.Name = "Lab_CurrentProvince"
        Me.Lab_CurrentProvince.Size = New System.Drawing.Size(161, 19)
        Me.Lab_CurrentProvince.TabIndex = 27
        Me.Lab_CurrentProvince.Tag = "-"
        Me.Lab_CurrentProvince.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lab_HeaderOrt1
        '
        Me.Lab_HeaderOrt1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Lab_HeaderOrt1.AutoSize = True
        Me.Lab_HeaderOrt1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HeaderOrt1.Location = New System.Drawing.Point(3, 25)
        Me.Lab_HeaderOrt1.Name = "Lab_HeaderOrt1"
        Me.Lab_HeaderOrt1.Size = New System.Drawing.Size(46, 15)
        Me.Lab_HeaderOrt1.TabIndex = 0
        Me.Lab_HeaderOrt1.Text = "Aktuell:"
        '
        'Label32
        '
        Me.Label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(781, 195)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(74, 15)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Breitengrad:"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(671, 195)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 15)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "Längengrad:"
        '
        'Lab_HeaderOrt2
        '
        Me.Lab_HeaderOrt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lab_HeaderOrt2.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lab_HeaderOrt2, 2)
        Me.Lab_HeaderOrt2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HeaderOrt2.Location = New System.Drawing.Point(671, 95)
        Me.Lab_HeaderOrt2.Name = "Lab_HeaderOrt2"
        Me.Lab_HeaderOrt2.Size = New System.Drawing.Size(63, 15)
        Me.Lab_HeaderOrt2.TabIndex = 8
        Me.Lab_HeaderOrt2.Text = "Neuer Ort:"
        '
        'csOptionPostcode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "csOptionPostcode"
        Me.Size = New System.Drawing.Size(916, 402)
        Me.Tag = "ColBg_2"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Lab_CurrentGeoLat As System.Windows.Forms.Label
    Friend WithEvents Lab_CurrentGeoLon As System.Windows.Forms.Label
    Friend WithEvents CsLine1 As DalmeRex.csLine
    Friend WithEvents btn_NewCityApply As System.Windows.Forms.Button
    Friend WithEvents cbo_GeoDämmerungsVerhalten As System.Windows.Forms.ComboBox
    Friend WithEvents lab_GeoDämmerungsverhalten As System.Windows.Forms.LinkLabel
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Lab_NewGeoLat As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Lab_NewGeoLon As System.Windows.Forms.Label
    Friend WithEvents Lab_CurrentPostCode As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lab_GeoLon As System.Windows.Forms.LinkLabel
    Friend WithEvents lab_GeoLat As System.Windows.Forms.LinkLabel
    Friend WithEvents Lab_NewProvince As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txt_SearchOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lst_subPostleitZahl As System.Windows.Forms.ListBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lst_Postleitzahl As System.Windows.Forms.ListBox
    Friend WithEvents Lab_NewCity As System.Windows.Forms.Label
    Friend WithEvents Lab_NewPostCode As System.Windows.Forms.Label
    Friend WithEvents Lab_CurrentCity As System.Windows.Forms.Label
    Friend WithEvents Lab_CurrentProvince As System.Windows.Forms.Label
    Friend WithEvents Lab_HeaderOrt1 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Lab_HeaderOrt2 As System.Windows.Forms.Label

End Class
