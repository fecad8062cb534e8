<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOptionUrlaub
    Inherits DalmeRex.BaseForm

    'Form overrides dispose to clean up the component list.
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
        Me.Label60 = New System.Windows.Forms.Label()
        Me.dtp_UrlaubEnd = New System.Windows.Forms.DateTimePicker()
        Me.Lab_HeaderUrlaub = New System.Windows.Forms.Label()
        Me.btn_UrlaubOK = New System.Windows.Forms.Button()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.dtp_UrlaubStart = New System.Windows.Forms.DateTimePicker()
        Me.btn_UrlaubCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(12, 86)
        Me.Label60.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(24, 15)
        Me.Label60.TabIndex = 22
        Me.Label60.Text = "bis"
        '
        'dtp_UrlaubEnd
        '
        Me.dtp_UrlaubEnd.CalendarFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtp_UrlaubEnd.Location = New System.Drawing.Point(62, 84)
        Me.dtp_UrlaubEnd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtp_UrlaubEnd.Name = "dtp_UrlaubEnd"
        Me.dtp_UrlaubEnd.Size = New System.Drawing.Size(231, 21)
        Me.dtp_UrlaubEnd.TabIndex = 21
        '
        'Lab_HeaderUrlaub
        '
        Me.Lab_HeaderUrlaub.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Lab_HeaderUrlaub.AutoSize = True
        Me.Lab_HeaderUrlaub.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_HeaderUrlaub.Location = New System.Drawing.Point(108, 10)
        Me.Lab_HeaderUrlaub.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lab_HeaderUrlaub.Name = "Lab_HeaderUrlaub"
        Me.Lab_HeaderUrlaub.Size = New System.Drawing.Size(75, 24)
        Me.Lab_HeaderUrlaub.TabIndex = 20
        Me.Lab_HeaderUrlaub.Text = "Urlaub"
        '
        'btn_UrlaubOK
        '
        Me.btn_UrlaubOK.Location = New System.Drawing.Point(124, 119)
        Me.btn_UrlaubOK.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btn_UrlaubOK.Name = "btn_UrlaubOK"
        Me.btn_UrlaubOK.Size = New System.Drawing.Size(74, 26)
        Me.btn_UrlaubOK.TabIndex = 19
        Me.btn_UrlaubOK.Text = "Ok"
        Me.btn_UrlaubOK.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(12, 50)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(26, 15)
        Me.Label58.TabIndex = 17
        Me.Label58.Text = "von"
        '
        'dtp_UrlaubStart
        '
        Me.dtp_UrlaubStart.CalendarFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtp_UrlaubStart.Location = New System.Drawing.Point(62, 48)
        Me.dtp_UrlaubStart.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtp_UrlaubStart.Name = "dtp_UrlaubStart"
        Me.dtp_UrlaubStart.Size = New System.Drawing.Size(231, 21)
        Me.dtp_UrlaubStart.TabIndex = 16
        '
        'btn_UrlaubCancel
        '
        Me.btn_UrlaubCancel.Location = New System.Drawing.Point(209, 119)
        Me.btn_UrlaubCancel.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btn_UrlaubCancel.Name = "btn_UrlaubCancel"
        Me.btn_UrlaubCancel.Size = New System.Drawing.Size(85, 26)
        Me.btn_UrlaubCancel.TabIndex = 18
        Me.btn_UrlaubCancel.Text = "Abbruch"
        Me.btn_UrlaubCancel.UseVisualStyleBackColor = True
        '
        'frmOptionUrlaub
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(312, 159)
        Me.Controls.Add(Me.Label60)
        Me.Controls.Add(Me.dtp_UrlaubEnd)
        Me.Controls.Add(Me.Lab_HeaderUrlaub)
        Me.Controls.Add(Me.btn_UrlaubOK)
        Me.Controls.Add(Me.Label58)
        Me.Controls.Add(Me.dtp_UrlaubStart)
        Me.Controls.Add(Me.btn_UrlaubCancel)
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmOptionUrlaub"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ColBg_3"
        Me.Text = "Urlaub"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label60 As Label
    Friend WithEvents dtp_UrlaubEnd As DateTimePicker
    Friend WithEvents Lab_HeaderUrlaub As Label
    Friend WithEvents btn_UrlaubOK As Button
    Friend WithEvents Label58 As Label
    Friend WithEvents dtp_UrlaubStart As DateTimePicker
    Friend WithEvents btn_UrlaubCancel As Button
End Class
