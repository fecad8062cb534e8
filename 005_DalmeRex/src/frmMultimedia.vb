' Holds the multimedia form's designer-managed fields: four csRadioButton selectors, labels within
' table layouts for radio station details, media and macro settings controls, a timer, a tooltip
' and an array of clTVContextItem entries.
Imports System.Security.Policy
Imports Accord.Video
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports System.Xml.Serialization

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMultimedia
    Inherits DalmeRex.BaseForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses, anywhere in the partial class, receive these
    ''' controls' events.
    ''' </summary>
    Friend WithEvents rbMediaPhoto As csRadioButton
    Friend WithEvents rbMediaRadio As csRadioButton
    Friend WithEvents rbMacroSettings As csRadioButton
    Friend WithEvents rbMediaSettings As csRadioButton
    Friend WithEvents Lab_RadioTitle As Label
    Friend WithEvents Lab_RadioGenre As Label
    Friend WithEvents tlpRadioInfo As TableLayoutPanel
    Friend WithEvents Label20 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Lab_RadioDescription As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Lab_RadioBitRate As Label
    Friend WithEvents Lab_RadioStation As Label
    Friend WithEvents Label22 As Label
    ''' <summary>
    ''' A LinkLabel rather than a plain Label, so it can raise LinkClicked.
    ''' </summary>
    Friend WithEvents Lab_RadioHomePage As LinkLabel
    Friend WithEvents PanelRadio As TableLayoutPanel

    Private ttp As ToolTip

    Private Const MacroTab As Integer = 4
    Private Const SetupTab As Integer = 5

    Friend WithEvents ctlMediaSettings As csMediaSettings
    Friend WithEvents ctlMacroSettings As csMacroSettings
    ''' <summary>
    ''' Declared WithEvents, so its Tick event can be bound with a Handles clause.
    ''' </summary>
    Friend WithEvents m_TimerEQView As Timer

    ''' <summary>
    ''' Stays Nothing until assigned, so code reading it must allow for that.
    ''' </summary>
    Private TVContextItems As clTVContextItem()
End Class
