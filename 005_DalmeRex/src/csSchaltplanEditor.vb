' Builds a schematic editor as a UserControl and declares the state its other partial parts share.
' InitializeComponent lays out the children. A 746×45 strip runs across the top. Below it, from
' left to right, are a 30-pixel sheet column, a main drawing area anchored on all sides, and a
' 125-pixel column on the right. A status strip with three labels and a hidden track bar share the
' bottom row, and two text boxes sit at negative x, outside the visible area. The constants and
' fields that follow hold angle conversion factors, zoom limits, mouse positions, mode flags and
' sheet-strip scroll state for the rest of the class.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows
Imports System.Windows.Forms

Imports Google.Cloud.TextToSpeech.V1
Imports Newtonsoft.Json

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class cleanup still runs if disposing the container
        ' throws.
        Try
            ' When disposing is False, the managed container is left alone and only MyBase.Dispose
            ' runs. TimerHelpText was created with Me.components, so it is released here.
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
        Me.components = New System.ComponentModel.Container()
        Me.m_PicBox = New System.Windows.Forms.PictureBox()
        Me.txtDummyLib = New System.Windows.Forms.TextBox()
        Me.txtDummy = New System.Windows.Forms.TextBox()
        Me.m_PicLib = New System.Windows.Forms.PictureBox()
        Me.TimerHelpText = New System.Windows.Forms.Timer(Me.components)
        Me.ValueTracker = New System.Windows.Forms.TrackBar()
        Me.m_PicTools = New System.Windows.Forms.PictureBox()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.m_StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.m_PicSheet = New System.Windows.Forms.PictureBox()
        CType(Me.m_PicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_PicLib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValueTracker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_PicTools, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_StatusStrip.SuspendLayout()
        CType(Me.m_PicSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm_PicBox
        '
        Me.m_PicBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_PicBox.Location = New System.Drawing.Point(23, 50)
        Me.m_PicBox.Name = "m_PicBox"
        Me.m_PicBox.Size = New System.Drawing.Size(598, 586)
        Me.m_PicBox.TabIndex = 11
        Me.m_PicBox.TabStop = False
        '
        'txtDummyLib
        '
        Me.txtDummyLib.Location = New System.Drawing.Point(-58, 176)
        Me.txtDummyLib.Name = "txtDummyLib"
        Me.txtDummyLib.Size = New System.Drawing.Size(49, 20)
        Me.txtDummyLib.TabIndex = 10
        '
        'txtDummy
        '
        Me.txtDummy.Location = New System.Drawing.Point(-55, 216)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(49, 20)
        Me.txtDummy.TabIndex = 9
        '
        'm_PicLib
        '
        Me.m_PicLib.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_PicLib.Location = New System.Drawing.Point(624, 50)
        Me.m_PicLib.Name = "m_PicLib"
        Me.m_PicLib.Size = New System.Drawing.Size(125, 586)
        Me.m_PicLib.TabIndex = 8
        Me.m_PicLib.TabStop = False
        '
        'TimerHelpText
        '
        Me.TimerHelpText.Interval = 7000
        '
        'ValueTracker
        '
        Me.ValueTracker.AutoSize = False
        Me.ValueTracker.Location = New System.Drawing.Point(3, 636)
        Me.ValueTracker.Name = "ValueTracker"
        Me.ValueTracker.Size = New System.Drawing.Size(342, 23)
        Me.ValueTracker.TabIndex = 13
        Me.ValueTracker.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ValueTracker.Visible = False
        '
        'm_PicTools
        '
        Me.m_PicTools.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_PicTools.Location = New System.Drawing.Point(3, 3)
        Me.m_PicTools.Name = "m_PicTools"
        Me.m_PicTools.Size = New System.Drawing.Size(746, 45)
        Me.m_PicTools.TabIndex = 16
        Me.m_PicTools.TabStop = False
        '
        'StatusLabel1
        '
        Me.StatusLabel1.AutoSize = False
        Me.StatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(300, 17)
        Me.StatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusLabel2
        '
        Me.StatusLabel2.AutoSize = False
        Me.StatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusLabel2.Name = "StatusLabel2"
        Me.StatusLabel2.Size = New System.Drawing.Size(218, 17)
        Me.StatusLabel2.Spring = True
        Me.StatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_StatusStrip
        '
        Me.m_StatusStrip.AutoSize = False
        Me.m_StatusStrip.BackColor = System.Drawing.SystemColors.Control
        Me.m_StatusStrip.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1, Me.StatusLabel2, Me.StatusLabel3})
        Me.m_StatusStrip.Location = New System.Drawing.Point(0, 636)
        Me.m_StatusStrip.Name = "m_StatusStrip"
        Me.m_StatusStrip.Size = New System.Drawing.Size(752, 22)
        Me.m_StatusStrip.SizingGrip = False
        Me.m_StatusStrip.Stretch = False
        Me.m_StatusStrip.TabIndex = 12
        '
        'StatusLabel3
        '
        Me.StatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusLabel3.Name = "StatusLabel3"
        Me.StatusLabel3.Size = New System.Drawing.Size(218, 17)
        Me.StatusLabel3.Spring = True
        Me.StatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_PicSheet
        '
        Me.m_PicSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.m_PicSheet.Location = New System.Drawing.Point(3, 50)
        Me.m_PicSheet.Name = "m_PicSheet"
        Me.m_PicSheet.Size = New System.Drawing.Size(30, 586)
        Me.m_PicSheet.TabIndex = 17
        Me.m_PicSheet.TabStop = False
        '
        'csSchaltplanEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.m_PicSheet)
        Me.Controls.Add(Me.m_PicTools)
        Me.Controls.Add(Me.ValueTracker)
        Me.Controls.Add(Me.m_PicBox)
        Me.Controls.Add(Me.txtDummyLib)
        Me.Controls.Add(Me.txtDummy)
        Me.Controls.Add(Me.m_PicLib)
        Me.Controls.Add(Me.m_StatusStrip)
        Me.Name = "csSchaltplanEditor"
        Me.Size = New System.Drawing.Size(752, 658)
        CType(Me.m_PicBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_PicLib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValueTracker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_PicTools, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_StatusStrip.ResumeLayout(False)
        Me.m_StatusStrip.PerformLayout()
        CType(Me.m_PicSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Anchored on all four sides, so this drawing area is the child that grows and shrinks with
    ''' the control.
    ''' </summary>
    Friend WithEvents m_PicBox As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' At x=-55 this TextBox lies left of the visible area, so it is never seen but is still a
    ''' focusable control.
    ''' </summary>
    Friend WithEvents txtDummy As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The designer sets Interval to 7000 ms (7 seconds) but leaves Enabled unset, so the timer
    ''' starts stopped.
    ''' </summary>
    Friend WithEvents TimerHelpText As System.Windows.Forms.Timer
    ''' <summary>
    ''' Hidden by default; it sits at y=636, the status strip's row, so when shown it covers 342 of
    ''' the strip's 752 pixels.
    ''' </summary>
    Friend WithEvents ValueTracker As System.Windows.Forms.TrackBar
    Friend WithEvents m_PicTools As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' StatusLabel1 has a fixed width of 300. StatusLabel2 and StatusLabel3 have Spring set, so
    ''' they split whatever width remains.
    ''' </summary>
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents m_StatusStrip As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' The 30-pixel column is anchored top, bottom and left, so it keeps its width and only
    ''' stretches vertically.
    ''' </summary>
    Friend WithEvents m_PicSheet As System.Windows.Forms.PictureBox
    Friend WithEvents StatusLabel3 As System.Windows.Forms.ToolStripStatusLabel

    '##################################################################################################################################################
    '## Compile Options ##
    '#####################

    Private Const RegistrySection As String = "Schematics"
    ''' <summary>
    ''' Multiply degrees by Rad to get radians, e.g. 90 * Rad = π/2 ≈ 1.5708. Multiply radians by
    ''' iRad to go back.
    ''' </summary>
    Private Const Rad As Double = Math.PI / 180
    Private Const iRad As Double = 180 / Math.PI
    Private Const UndoLimit As Integer = 50 '// Anzahl History Schritte
    Private Const m_ShadowWidth As Integer = 5
    ''' <summary>
    ''' Zoom is bounded between 0.1 and 10, a span of a factor of 100.
    ''' </summary>
    Private Const m_MinZoom As Single = 0.1
    Private Const m_MaxZoom As Single = 10
    '#####################

    '##################################################################################################################################################
    '## Private Fields ##
    '#####################
    Private m_CtrlInitialized As Boolean ' // Control initialized ?
    ''' <summary>
    ''' Pointer positions are kept as PointF, so fractional coordinates are preserved. Separate
    ''' Down/Move pairs exist for the NoZoom and NoGrid variants.
    ''' </summary>
    Private m_MouseDownPos As PointF
    Private m_MouseMovePos As PointF
    Private m_MouseCopyPos As PointF
    Private m_MouseDownPosNoZoom As PointF
    Private m_MouseMovePosNoZoom As PointF
    Private m_MouseDownPosNoGrid As PointF
    Private m_MouseMovePosNoGrid As PointF
    Private m_ZoomCenter As PointF
    Private m_ModifierKeyPressed As Boolean '// Shift, Ctrl or Alt Key was pressed
    Private m_DragDropImage As Image '// Das ist der Drag/ Drop Image
    ''' <summary>
    ''' m_SnapPoint is paired with the m_SnapPointActiv flag that follows it.
    ''' </summary>
    Private m_SnapPoint As PointF '// Snap to Point
    Private m_SnapPointActiv As Boolean
    Private m_PushCompIndex As Integer '// Push Component
    Private curSheet As Integer '// Index to Actual Sheet in View
    Private newWireObject As clNewWireObject
    Private m_WorkingMode As eWorkingMode
    Private m_DrawDir As tDrawDir
    Private m_SetLupeActiv As Boolean
    Private m_SelectingBoxActiv As Boolean
    Private m_DoubleClickNetID As Integer
    Private m_ImgAchtung As Image
    Private m_HelptextIndex As Integer '// Index of HelpText Array
    Private m_BackColor As Color '// Farbe für das Mainformular
    Private m_ForeColor As Color '// Farbe für das Mainformular
    Private m_SaveRequired As Boolean '// Situation, daher in die Statusliene einen Hinweis schreiben! Nun: Speichern!

    '#####################

    '##################################################################################################################################################
    '## Public Fields ##
    '###################
    '###################

    '##################################################################################################################################################
    '## Events ##
    '############
    Public Event ExecuteAktor As ExecuteAktorEventHandler
    ''' <summary>
    ''' Each event has its own handler delegate type, so a host can subscribe to each kind
    ''' separately.
    ''' </summary>
    Public Event ExecuteMotor As ExecuteMotorEventHandler
    Public Event ExecuteMacro As ExecuteMacroEventHandler
    Public Event ExecuteMessage As ExecuteMessageEventHandler
    Public Event ExecuteAudioMessage As ExecuteAudioMessageEventHandler
    Public Event AktorStatusRequest As AktorStatusRequestEventHandler
    Public Event SensorStatusRequest As SensorStatusRequestEventHandler
    '############

#Region "Deklaration Objekteigenschaften"
    '##################################################################################################################################################
    '## Property Lib
    '## Eine Component Library ist hier noch nicht geladen
    '## Component Libraries werden unter demselben Namen wie das Projekt gespeichert. Spezielle Files werden so gekennzeichnet: *.component.xml
    '## crPlatine.Comps   (Enthält alle Komponentenobjekte)
    '################
    Friend WithEvents m_PicLib As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Like txtDummy, placed at x=-58, outside the visible area.
    ''' </summary>
    Friend WithEvents txtDummyLib As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These auto-implemented private properties behave as plain per-instance storage for the
    ''' right-hand column's mouse and hover state.
    ''' </summary>
    Private Property m_LibHooverRec As RectangleF
    Private Property m_LibMouseDownPos As PointF
    Private Property m_LibMouseMovePos As PointF
    Private Property m_LibMouseDownPosNoZoom As PointF
    Private Property m_LibScrollBarLength As Integer
    Private Property m_LibTipShow As Boolean
    '###########

    '##################################################################################################################################################
    '## Toolbox 
    '## (Pseudo Komponenten die Aktionen auslösen)
    '###################
    '################

    '##################################################################################################################################################
    '## Print Dokument
    '## Handling Printing
    '###################
    Private m_curPrintPage As Integer
    '###################

    '##################################################################################################################################################
    '## Sheet PictureBox Funktionen
    '## 
    '###################
    Private SheetStripTextBottom As Integer
    ''' <summary>
    ''' Sheet-strip values are kept as Integer pixels. The old Y position and the mouse-down
    ''' position allow a drag offset to be computed, and SheetStripMouseMoved records whether any
    ''' movement happened since the press.
    ''' </summary>
    Private SheetStripTextLength As Integer
    Private SheetStripYPos As Integer
    Private SheetStripYPosOld As Integer
    Private SheetStripMouseDownPos As Integer
    Private SheetStripMouseMoved As Boolean
    '###################
#End Region
End Class
