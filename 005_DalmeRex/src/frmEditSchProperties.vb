' Declares the controls, dialogs and helper objects of a Windows Forms editing dialog that
' inherits from BaseForm, as one part of a partial class marked as designer-generated. Each
' WithEvents field lets any method in the class with a matching Handles clause receive that
' object's events, and assigning a new object to the field moves those handlers from the old
' object to the new one. Every field is Nothing until it is assigned, so code that runs before
' setup must not touch them. Friend access exposes all fields except components to the rest of the
' assembly.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditSchProperties
    Inherits BaseForm

    ''' <summary>
    ''' Private and without WithEvents, so only this class reaches the container and no events are
    ''' wired through it; it stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' A ColorDialog only returns a colour after ShowDialog reports OK, so callers should check
    ''' that result before reading its Color property.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LabInputCount As System.Windows.Forms.Label
    Friend WithEvents cboCompType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelForeColor As System.Windows.Forms.Label
    Friend WithEvents LabType As System.Windows.Forms.Label
    Friend WithEvents chkMoveComponentsInside As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TrackBar keeps its Value between Minimum and Maximum and throws
    ''' ArgumentOutOfRangeException for values outside them, so any value written here from stored
    ''' data must be clamped first.
    ''' </summary>
    Friend WithEvents TB_OpacityFore As System.Windows.Forms.TrackBar
    Friend WithEvents LabelOpacity As System.Windows.Forms.Label
    Friend WithEvents LabelHeader As System.Windows.Forms.Label
    Friend WithEvents txt_Text As System.Windows.Forms.TextBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents PanelTextBox As System.Windows.Forms.Panel
    Friend WithEvents ForeColorBox As System.Windows.Forms.PictureBox
    Friend WithEvents PanelComp As System.Windows.Forms.Panel
    Friend WithEvents LabSensorName As System.Windows.Forms.Label
    Friend WithEvents LabAktorName As System.Windows.Forms.Label
    Friend WithEvents cboInportCount As System.Windows.Forms.ComboBox
    Friend WithEvents cboSensorName As System.Windows.Forms.ComboBox
    Friend WithEvents LabSchwelleMax As System.Windows.Forms.Label
    Friend WithEvents cboAktorName As System.Windows.Forms.ComboBox
    Friend WithEvents LabSchwelleMin As System.Windows.Forms.Label
    Friend WithEvents chkMirror As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    ''' <summary>
    ''' This type comes from the application's own root namespace rather than the framework, so its
    ''' events and members are defined in the project itself.
    ''' </summary>
    Friend WithEvents CsTimeControl1 As DalmeRex.csTimeControl
    Friend WithEvents LabCounter As System.Windows.Forms.Label
    Friend WithEvents LabDurationOff As System.Windows.Forms.Label
    Friend WithEvents LabDurationOn As System.Windows.Forms.Label
    ''' <summary>
    ''' FontDialog, like ColorDialog, only carries a chosen Font when ShowDialog returns OK.
    ''' </summary>
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents btnFont As System.Windows.Forms.Button
    ''' <summary>
    ''' Same rules as TB_OpacityFore: assigned values must fall inside Minimum and Maximum.
    ''' </summary>
    Friend WithEvents TB_OpacityBack As System.Windows.Forms.TrackBar
    Friend WithEvents LabelBackColor As System.Windows.Forms.Label
    Friend WithEvents BackColorBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSetDefault As System.Windows.Forms.Button
    Friend WithEvents LabGain As System.Windows.Forms.Label
    Friend WithEvents LabValue As System.Windows.Forms.Label
    Friend WithEvents LabReglerTime As System.Windows.Forms.Label
    Friend WithEvents cboMotorName As System.Windows.Forms.ComboBox
    Friend WithEvents cboKontaktName As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCompDescription As System.Windows.Forms.TextBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents cboSignalName As System.Windows.Forms.ComboBox
    Friend WithEvents txtSignalNameNew As System.Windows.Forms.TextBox
    Friend WithEvents LabKontaktName As System.Windows.Forms.Label
    Friend WithEvents LabMotorName As System.Windows.Forms.Label
    Friend WithEvents LabSignalName As System.Windows.Forms.Label
    Friend WithEvents LabSignalNameNew As System.Windows.Forms.Label
    Friend WithEvents LabTimeCounter As System.Windows.Forms.Label
    Friend WithEvents LabImpulsOff As System.Windows.Forms.Label
    Friend WithEvents LabImpulsOn As System.Windows.Forms.Label
    Friend WithEvents LabPWMInterval As System.Windows.Forms.Label
    Friend WithEvents LabMacroName As System.Windows.Forms.Label
    Friend WithEvents cboMacroName As System.Windows.Forms.ComboBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents LabMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' Twelve fields of this project type follow through UpDownSchwelleMin, each declared
    ''' WithEvents, so one handler can list several of them in a single Handles clause.
    ''' </summary>
    Friend WithEvents UpDownReglerTime As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownImpulsOff As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownImpulsOn As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownDurationOff As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownDurationOn As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownTimeCounter As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownPWMInterval As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownCounter As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownValue As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownGain As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownSchwelleMax As DalmeRex.csUpDown_Button
    Friend WithEvents UpDownSchwelleMin As DalmeRex.csUpDown_Button
    ''' <summary>
    ''' Two fields of this project type, one for each direction of the edge, are declared in a row.
    ''' </summary>
    Friend WithEvents OnOff_EdgeDown As DalmeRex.csOnOff_Button
    Friend WithEvents OnOff_EdgeUp As DalmeRex.csOnOff_Button
    Friend WithEvents PanelVoiceOption As System.Windows.Forms.Panel
    Friend WithEvents chkVoiceActive As System.Windows.Forms.CheckBox
    Friend WithEvents LabVoiceRepeat As System.Windows.Forms.Label
    Friend WithEvents cboVoiceRepeat As System.Windows.Forms.ComboBox
    Friend WithEvents LabAlarmMedia As System.Windows.Forms.Label
    Friend WithEvents cboVoiceAlarmMedia As System.Windows.Forms.ComboBox
    Friend WithEvents btnPlayVoiceMedia As System.Windows.Forms.Button
    Friend WithEvents btnPlayAlarmMedia As System.Windows.Forms.Button
    Friend WithEvents LabVoicePause As System.Windows.Forms.Label
    Friend WithEvents cboVoicePause As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowMessage As System.Windows.Forms.CheckBox
    Friend WithEvents LabVoicePauseUnit As System.Windows.Forms.Label
    Friend WithEvents LabSpecialStrings As System.Windows.Forms.Label
    Friend WithEvents btnPlayMessageTest As System.Windows.Forms.Button
    ''' <summary>
    ''' A ColumnHeader only appears once it has been added to a ListView's Columns collection;
    ''' declaring it here does not attach it anywhere.
    ''' </summary>
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanelVoiceActionEvent As System.Windows.Forms.Panel
    Friend WithEvents LabVoiceActionEvent As System.Windows.Forms.Label
    Friend WithEvents chkVoiceActionEventOff As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoiceActionEventOn As System.Windows.Forms.CheckBox
    Friend WithEvents LabAudioDevice As System.Windows.Forms.Label
    Friend WithEvents btnVoiceSpecialStringInsert As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelMatchedAktorSensor As System.Windows.Forms.Panel
    Friend WithEvents btnMatchedAktorSensorListClose As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox items are plain objects displayed through ToString, so whatever is added here
    ''' controls the visible text.
    ''' </summary>
    Friend WithEvents lstMatchedAktorSensor As System.Windows.Forms.ListBox
    Friend WithEvents btnKontaktMatchCount As System.Windows.Forms.Button
    Friend WithEvents btnMotorMatchCount As System.Windows.Forms.Button
    Friend WithEvents btnAktorMatchCount As System.Windows.Forms.Button
    Friend WithEvents txtMessagePreview As System.Windows.Forms.TextBox
    Friend WithEvents chkMessagePreview As System.Windows.Forms.CheckBox
    Friend WithEvents csVoiceSettings As DalmeRex.csVoiceSettings
    Friend WithEvents btnSelectRemoteKey As System.Windows.Forms.Button
    ''' <summary>
    ''' Declared with a project control type rather than the framework ComboBox, so its selection
    ''' members come from that type.
    ''' </summary>
    Friend WithEvents cboAudioDevice As DalmeRex.csCheckComboBox
    ''' <summary>
    ''' Declared as the project's list view type; any columns shown come from ColumnHeader objects
    ''' added to it.
    ''' </summary>
    Friend WithEvents LVSpecialStrings As DalmeRex.csListView

    ''' <summary>
    ''' Info text for the different components
    ''' </summary>
    ''' <remarks></remarks>
    Friend CompDescription() As String

    ''' <summary>
    ''' Holds the Audio player object
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents m_Player As clsAudioPlayer

End Class
