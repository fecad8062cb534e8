Partial Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    Private WithEvents csUpDown_RollSysWinkelZeit As csSlider
    Private WithEvents btn_rwDalmeRexLicht As System.Windows.Forms.Button
    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents cbo_LichtAktor As System.Windows.Forms.ComboBox
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents chk_DeleteConfirm As System.Windows.Forms.CheckBox
    Private WithEvents txt_maxObjectOutSideSpace As System.Windows.Forms.TextBox
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents txt_ImgWidth As System.Windows.Forms.TextBox
    Private WithEvents txt_ImgHeight As System.Windows.Forms.TextBox
    Private WithEvents Lab_ImgHeight As System.Windows.Forms.Label
    Private WithEvents Lab_ImgWidth As System.Windows.Forms.Label
    Private WithEvents txt_Dummy As System.Windows.Forms.TextBox
    Private WithEvents csUpDown_ObjBlinkSpeed As csSlider
    Private WithEvents Label20 As System.Windows.Forms.Label
    Private WithEvents Label19 As System.Windows.Forms.Label
    Private WithEvents csUpDown_ObjBlinkSteps As csSlider
    Friend WithEvents ObjectOffBox As System.Windows.Forms.PictureBox
    Friend WithEvents ObjectOnBox As System.Windows.Forms.PictureBox
    Friend WithEvents ObjectStdBox As System.Windows.Forms.PictureBox
    Friend WithEvents btn_ShowHelp As System.Windows.Forms.PictureBox
    Private WithEvents chk_Group As System.Windows.Forms.CheckBox
    Private WithEvents chk_saveLastCmd As System.Windows.Forms.CheckBox
    Private WithEvents cbo_LightEffect As System.Windows.Forms.ComboBox
    Private WithEvents Lab_LightEffect As System.Windows.Forms.Label
    Private WithEvents cbo_RaumLeistung As System.Windows.Forms.ComboBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents cbo_LichtLeistung As System.Windows.Forms.ComboBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents chk_ShowObjectInfo As System.Windows.Forms.CheckBox
    Private WithEvents cbo_LichtGraphName As System.Windows.Forms.ComboBox
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents cbo_RaumGraphName As System.Windows.Forms.ComboBox
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents txt_GraphPreviewHours As System.Windows.Forms.TextBox
    Private WithEvents Lab_GraphPreviewHours As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents csUpDown_RoomDarkness As csSlider
    Friend WithEvents txt_NickNamesLicht As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txt_NickNamesFenster As System.Windows.Forms.TextBox
    Private WithEvents Label17 As System.Windows.Forms.Label
End Class
