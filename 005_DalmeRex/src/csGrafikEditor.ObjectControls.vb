' Declares, for a UserControl, fields holding its child controls: buttons, text boxes, check
' boxes, a list box, combo boxes, labels, and controls of the types csOnOff_Button and csSlider.
' Every field is declared WithEvents, so any method of this class whose Handles clause names one
' of them is wired to that control's event automatically. Assigning another instance to a field
' moves that wiring to the new control, and assigning Nothing removes it. Each field starts as
' Nothing, so reading a member through it before a control is assigned throws a
' NullReferenceException.
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl


    Private WithEvents btn_ObjektlistEditName As Button
    Private WithEvents btn_delBackImage As Button
    Private WithEvents txt_ObjName As TextBox
    Private WithEvents Label2 As Label
    Private WithEvents txt_Rotate As TextBox
    Private WithEvents btn_setBackImage As Button
    Private WithEvents btn_AddImage As Button
    Private WithEvents chk_FilledFigure As CheckBox
    Private WithEvents btn_ToGrid As Button
    Private WithEvents btn_ObjectDel As Button
    Private WithEvents btn_AddObject As Button
    Private WithEvents btn_ObjektlistDown As Button
    Private WithEvents btn_ObjektlistUp As Button
    Private WithEvents lst_GrafikObject As ListBox
    Private WithEvents Label3 As Label
    Private WithEvents txt_Grid As TextBox
    Private WithEvents Lab_LineWidth As Label
    Private WithEvents txt_LineWidth As TextBox
    Private WithEvents chk_Fixed As CheckBox
    Private WithEvents chk_ClosedFigure As CheckBox
    Private WithEvents Lab_ObjectOff As Label
    Private WithEvents Lab_ObjectOn As Label
    Private WithEvents Lab_ObjectStd As Label
    Private WithEvents Label10 As Label
    Private WithEvents cbo_BackgroundLayout As ComboBox
    Private WithEvents lab_ParentRoom As Label
    Private WithEvents cbo_ParentRoom As ComboBox
    Private WithEvents csOnOff_HeizLuftCtrl As csOnOff_Button
    Private WithEvents btn_rwDalmeRexFenster As Button
    Private WithEvents csOnOff_isKontakt As csOnOff_Button
    Private WithEvents LabSensorFenster As Label
    Private WithEvents cbo_FensterSensor As ComboBox
    Private WithEvents csOnOff_isRoll As csOnOff_Button
    Private WithEvents LabAktorMotor As Label
    Private WithEvents cbo_RollAktor As ComboBox
    Private WithEvents Label28 As Label
    Private WithEvents cbo_VentilTyp As ComboBox
    Private WithEvents Label14 As Label
    Private WithEvents cbo_RaumSensor As ComboBox
    Private WithEvents Label21 As Label
    Private WithEvents cbo_RaumAktor As ComboBox
    Private WithEvents csOnOff_hatHeizung As csOnOff_Button
    Private WithEvents csUpDown_RollSysFahrZeit As csSlider


End Class
