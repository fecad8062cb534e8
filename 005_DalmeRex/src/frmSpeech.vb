' Declares the designer half of a speech settings form built on BaseForm. It holds the form's
' controls as WithEvents fields, two private Boolean flags that start False, a constructor that
' builds the controls, and a Dispose override. Dispose frees the designer's component container
' only when called with disposing True, then always hands off to the base form.
Imports System.ComponentModel
Imports System.Security
Imports MetadataExtractor
Imports NAudio
Imports NAudio.CoreAudioApi
Imports NAudio.Wave
Imports Newtonsoft
Imports DalmeRex.clsGlobalMessages
Imports DalmeRex.clsSimpleJson

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmSpeech
    Inherits BaseForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class attach handlers to these controls, and
    ''' assigning a new control to a field moves the handlers to it automatically.
    ''' </summary>
    Friend WithEvents btnCopyRule As System.Windows.Forms.Button
    Friend WithEvents chkDebugLogging As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ClaudeTest As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LinkClaudeApi As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_ClaudeApiKey As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkSpeechOutputOnKeyBoard As System.Windows.Forms.CheckBox
    Friend WithEvents LabKeyBoardResponseDevice As System.Windows.Forms.Label
    Friend WithEvents cboKeyBoardResponseDevice As System.Windows.Forms.ComboBox
    Friend WithEvents LabCurrentAssistant As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cbo_AssistantModel As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseLocalIntent As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbSpeechGoogle As csRadioButton
    Friend WithEvents SpeechPanelGoogle As Panel
    Friend WithEvents GoogleDeviceImageList As ImageList
    Friend WithEvents Label20 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents btnGoogleHomeOut_Clear As Button
    Friend WithEvents btnGoogleHomeIn_Clear As Button
    Friend WithEvents lst_GoogleHomeIn As csListBox
    Friend WithEvents lst_GoogleHomeOut As csListBox
    Friend WithEvents Lab_SyncCount As Label
    Friend WithEvents PanelGoogleHome As csSplitTableLayout
    Friend WithEvents PanelSpeechMaster As csSplitTableLayout
    Friend WithEvents csOnOff_UserRules As csOnOff_Button
    Friend WithEvents btnGoogleHomeSync As Button
    Friend WithEvents LV_GoogleDevices As csListView

    Private m_checkByClick As Boolean = False
    Private m_LVRefresh As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so the control fields are filled before any handler or
    ''' caller uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container can be Nothing when no component needs it. When disposing
            ' is False, the call comes from the finalizer, where other managed objects must not be
            ' touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form's cleanup still runs if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
