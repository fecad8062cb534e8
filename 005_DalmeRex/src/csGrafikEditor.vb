Option Strict Off      'Konvertieren ohne CType ist erlaubt

Imports System
Imports System.Globalization.CultureInfo
Imports System.Threading
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json.Linq


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class csGrafikEditor
   Inherits System.Windows.Forms.UserControl

   'Wird vom Windows Form-Designer benötigt.
   Private components As System.ComponentModel.IContainer

   Friend WithEvents Selection As TabPage
   Friend WithEvents PanelSelectObjects As TableLayoutPanel
   Friend WithEvents tlpGrafikList As TableLayoutPanel
   Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
   Friend WithEvents Panel1 As Panel
   Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
   Friend WithEvents Lab_ObjectCount As LinkLabel

   ''' <summary>
   ''' This is a plain Private field, not WithEvents, so it carries no Handles-clause handlers.
   ''' </summary>
   Private ttp As System.Windows.Forms.ToolTip

   ''' <summary>
   ''' Converts degrees to radians: 90 * Rad = Math.PI / 2, about 1.5708. Being a Const, it is fixed
   ''' when the code is compiled.
   ''' </summary>
   Private Const Rad As Double = Math.PI / 180
   ''' <summary>
   ''' The inverse of Rad, equal to 180 / Math.PI, converts radians to degrees: 1 * iRad is about
   ''' 57.2958 and Math.PI * iRad = 180.
   ''' </summary>
   Private Const iRad As Double = 1 / Rad
   Private Const m_ImageBorderWidth As Integer = 3
   ''' <summary>
   ''' The zoom bounds are Integer constants, while m_Zoom and m_ZoomOld are Single, so a comparison
   ''' converts the bound to Single.
   ''' </summary>
   Private Const m_MinZoom As Integer = 1
   Private Const m_MaxZoom As Integer = 10

   '======== Properties ===============================================================================
   ''' <summary>
   ''' Private auto-properties start with the type default: False for Boolean, 0 for numbers,
   ''' Nothing for lists, timers and paths. Any list must be created before items are added.
   ''' </summary>
   Private Property m_TimerObjBlinkPause As Boolean
   Private Property m_TimerObjBlinkPauseCnt As Integer
   ''' <summary>
   ''' Timer is unqualified while System.Threading is imported at file level. Which Timer type this
   ''' binds to decides whether ticks are raised on the UI thread or on a pool thread.
   ''' </summary>
   Private Property TimerObjBlink As Timer
   Private Property TimerUpDownMover As Timer
   Private Property TimerUpdateSunPosition As Timer
   Private Property TimerSaveSettings As Timer
   Private Property TimerAutoMover As Timer
   Private Property Undo As New clUndo
   ''' <summary>
   ''' Holds tGrafikObject references in a List.
   ''' </summary>
   Private Property ClipBoardObject As New List(Of tGrafikObject)
   Private Property m_lst_GrafikObjectDblClickActiv As Boolean
   Private Property m_PicBoxDrawBusy As Boolean
   Private Property m_PasteOffset As Integer
   Private Property m_ActivPoint As Integer
   Private Property m_Grid As Integer
   ''' <summary>
   ''' The zoomed and unzoomed positions are kept side by side as PointF, so fractional coordinates
   ''' survive.
   ''' </summary>
   Private Property m_MouseDownPos As PointF
   ''' <summary>
   ''' Paired with m_MouseDownPos, and likewise a PointF defaulting to (0, 0).
   ''' </summary>
   Private Property m_MouseMovePos As PointF
   Private Property m_MouseDownPosNoZoom As PointF
   Private Property m_MouseMovePosNoZoom As PointF
   Private Property m_startMovePos As PointF
   Private Property m_SnapGrid As Integer
   Private Property m_SnapPointActiv As Boolean
   ''' <summary>
   ''' Integer, default 0 until assigned.
   ''' </summary>
   Private Property m_SnapPointToggler As Integer
   Private Property m_SnapPoints As New List(Of PointF)
   ''' <summary>
   ''' A Single, so rotation increments smaller than one degree are possible.
   ''' </summary>
   Private Property m_RotationStep As Single
   Private Property m_EditMode As Boolean
   Private Property m_BlinkIndex As Integer
   Private Property m_BlinkSteps As Integer
   Private Property m_BlinkSpeed As Integer
   Private Property m_WorkingMode As eWorkingMode
   Private Property m_CopyEtage As Integer
   Private Property m_moveObjectZDir As eMoveZDir
   Private Property m_PicBoxFocus As Boolean
   ''' <summary>
   ''' Together with m_CtrlInitialized, this starts False, so both flags read False until code sets
   ''' them.
   ''' </summary>
   Private Property m_CtrlInitializing As Boolean
   Private Property m_CtrlInitialized As Boolean
   Private Property m_lastObjectID As Integer
   ''' <summary>
   ''' This is an integer Rectangle, while the mouse positions are PointF. Building it from those
   ''' positions truncates or rounds the fractional parts.
   ''' </summary>
   Private Property m_SelectingBox As Rectangle
   Private Property m_SelectingBoxActiv As Boolean
   Private Property m_SelectedObjectCenter As PointF
   Private Property m_SingleObjectCenter As PointF
   Private Property m_ImageRotateMode As Boolean
   Private Property m_TextRotateMode As Boolean
   Private Property m_ObjectValueEditActiv As Boolean
   Private Property m_ShowBorderLine As Boolean
   Private Property m_isHelpVisible As Boolean
   Private Property m_InfoBoxRect As Rectangle
   ''' <summary>
   ''' An auto-property of type Single starts at 0, below m_MinZoom, until code assigns a value.
   ''' Fractional zoom steps between the integer bounds are representable.
   ''' </summary>
   Private Property m_Zoom As Single
   Private Property m_ZoomOld As Single
   Private Property m_ZoomCenter As Point
   Private Property m_ModifierKeyPressed As Boolean
   Private Property m_MeasureActiv As Boolean
   Private Property m_PicBoxCenter As PointF
   ''' <summary>
   ''' Starts as Nothing; it is a separate list from the entries in GrafikObjects.
   ''' </summary>
   Private Property m_ObjectListFromPoint As List(Of tGrafikObject)
   Private Property m_maxObjectOutSideSpace As Integer
   Private Property m_RaumErrorObjects As New List(Of tRaumErrorObject)
   Private Property m_showRaumError As Boolean
   Private Property m_LightEffect As New List(Of tLightEffect)
   ''' <summary>
   ''' RectangleF, matching the floating-point coordinates used for drawing.
   ''' </summary>
   Private Property m_LightEffectRect As RectangleF
   ''' <summary>
   ''' GraphicsPath implements IDisposable and holds a native GDI+ object. The same applies to the
   ''' scroll bar and zoom bar paths below.
   ''' </summary>
   Private Property m_SunLightArrow As New GraphicsPath
   Private Property m_WindRose As New tGrafikObject
   Private Property m_WindRoseRect As RectangleF
   Private Property m_WindRoseCenter As PointF
   Private Property m_WindRoseRotation As Single
   Private Property m_WindRoseRotationOld As Single
   Private Property m_ScrollBarX As New GraphicsPath
   Private Property m_ScrollBarY As New GraphicsPath
   Private Property m_ZoomBar As New GraphicsPath
   Private Property m_ZoomBarText As GraphicsPath
   Private Property m_Cursor As Cursor
   Private Property m_ContextMenu As ContextMenuStrip

   ''' <summary>
   ''' This is a nested list with one inner list of tGrafikObject per outer entry. As a public
   ''' auto-property callers can replace either the outer list
   ''' or any inner list.
   ''' </summary>
   Public Property GrafikObjects As New List(Of List(Of tGrafikObject))

   '--------- background images ---------
   Private Property m_BackgroundImage As New List(Of clBackgroundImage)

   Private Property m_MeasureLineStart As PointF               'Messstrecke Start
   Private Property m_MeasureLineEnd As PointF                 'Messstrecke Ende

   ''' <summary>
   ''' This is a nested list, and each inner list must exist before lines are added to it.
   ''' </summary>
   Private Property m_RaumErrorLines As New List(Of List(Of tLine))

   '================ private Variabeln ============================================================

   'Zone für das verschieben des Grafikfensters mit der Maus
   Private m_Origin As PointF
   Private m_OriginOld As PointF                    'Letzter Punkt für das verschieben des Grafikfensters

   ''' <summary>
   ''' Declared as a value of type sHooverObject and initialized to that type's default.
   ''' </summary>
   Private m_HooverObject As sHooverObject         'Maus hovert über Objekt

   ''' <summary>
   ''' Declared as tDrawingObject and holds that type's default until assigned.
   ''' </summary>
   Private m_newDrawingObject As tDrawingObject    'Neues DrawingObject

   ''' <summary>
   ''' This array stays Nothing until it is dimensioned, so reading its Length or indexing it before
   ''' then throws.
   ''' </summary>
   Private PicContextItems() As sPicContextItem = createPicContextItems()

   '================ Events ====================================================================
   ' Definiert Event welches etwas ans Parent weitergibt

   ''' <summary>
   ''' Grafik Objekt wurde angewählt
   ''' </summary>
   Public Event SelectedObjectChanged As SelectedObjectChangedEventHandler

   ''' <summary>
   ''' Grafik Objekt wurde doppelt angeklickt um Wert zu setzen (Click on Right MouseButton)
   ''' </summary>
   Public Event SelectedObjectDblClick As SelectedObjectDblClickEventHandler

   ''' <summary>
   ''' Grafik Objekt soll simuliert werden (KLick on Left MouseButton)
   ''' </summary>
   Public Event SimulateObjectEvent As SimulateObjectEventEventHandler

   ''' <summary>
   ''' Rotationswinkel hat sich geändert
   ''' </summary>
   Public Event RotationChanged As RotationChangedEventHandler

   ''' <summary>
   ''' Grafikdaten des Objektes anfordern
   ''' </summary>
   Public Event getGraphData As getGraphDataEventHandler

   ''' <summary>
   ''' Sonnenstellung hat sich geändert
   ''' </summary>
   Public Event SunPositionChanged As SunPositionChangedEventHandler

   ''' <summary>
   ''' Verlasse die Grafikedit-seite
   ''' </summary>
   Public Event ParametersChanged As ParametersChangedEventHandler

   ''' <summary>
   ''' PortModus bei DalmeRexSteuerung setzten
   ''' </summary>
   Public Event setPortMode As setPortModeEventHandler

   ''' <summary>
   ''' Motorlaufzeit beim DalmeRexSystem verändert
   ''' </summary>
   Public Event setMotorTime As setMotorTimeEventHandler

End Class
