' Holds the editor control's fields and its state-backed properties, plus its construction,
' load-time setup and drag-and-drop on the main picture box. Zoom and origin properties read and
' write the sheet at curSheet, so each sheet keeps its own view, and most of them fall back to
' neutral values when no sheet exists. The constructor sets m_CtrlInitialized last, and
' CurrentSheet ignores changes until then. Load fills the help texts, initializes tools and
' library, makes sure at least one sheet exists, then configures timers and colors. Dropped text
' or files become objects placed at the grid point under the cursor and are recorded for undo.
Imports DalmeRex.modSchaltplan
Imports DalmeRex.csSchaltplanEditor
Imports DalmeRex.modWlanSim
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DalmeRex.csClass3D
Imports DalmeRex.cls3DFile
Imports DalmeRex.clsGCode
Imports System.Drawing.Printing
Imports DalmeRex.clGCodeExecuteList
Imports CommonTools
Imports DalmeRex.modLanguage
Imports DalmeRex.clHMI
Imports DalmeRex.modSerial
Imports DalmeRex.modAudio

Partial Public Class csSchaltplanEditor
    Inherits UserControl

#Region "Properties / Felder"
    Public Property SingleProgrammMode As Boolean
    Private sheetEditMode As eSheetEditMode
    Private m_Dragging As Boolean
    Private m_DraggingTimer As Timer
    Private m_DraggingImage As Bitmap
    Private m_DragCursor As Cursor
    ''' <summary>
    ''' Native HICON behind m_DragCursor; a handle from Bitmap.GetHicon is not freed by the garbage
    ''' collector, hence the DestroyIcon import below.
    ''' </summary>
    Private m_DragCursorIcon As IntPtr = IntPtr.Zero
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Sheet area in drawing units; Load fits the view to it when it has to create the first sheet
    ''' itself.
    ''' </summary>
    Public SheetRect As New Rectangle(0, 0, 1485, 1050)
    Private sheetView As Bitmap
    Private m_LastTabPressed As Boolean
    Private m_ShowToolTips As Boolean = True
    Private m_ToolTip As ToolTip
    Private m_PushCompMode As ePushCompMode = ePushCompMode.Springback
    Private m_ShowObjectID As Boolean = False
    Private m_ShowSheetGrid As Boolean = True

    Private m_RefreshInProgress As Boolean
    Public Sheets As New BindingList(Of clSheet)
    Private WithEvents ClipBoardComponentObjects As New BindingList(Of clComponentObject)
    Public ClipBoardWireObjects As New List(Of clWireObject)
    Public ClipBoardTextBoxObjects As New List(Of clTextBoxObject)
    Public ClipBoardStringObjects As New List(Of clStringObject)
    Private m_ProjectName As String = "Schaltplan Beispiel1"
    ''' <summary>
    ''' Index fields here use -1 to mean that no wire, segment or text box is active.
    ''' </summary>
    Private m_ActiveWireObject As Integer = -1
    Private m_ActiveWireSegment As Integer = -1
    Private m_ActiveTextBoxObject As Integer = -1
    Private m_ActiveTextBoxSegment As Integer = -1
    Private m_SelectingBox As New Rectangle(-2, -2, 1, 1)
    Private m_SelectingBoxMode As eSelectingBoxMode = eSelectingBoxMode.Touching
    Private m_SelectedCompType As eCompType = eCompType._None
    Private m_SelectedObjects As New clSelectedObjects
    Private WithEvents m_TimerSaveSettings As New Timer
    Private WithEvents m_TimerAutoMover As New Timer    'damit die Bildlauftaste gedrückt gehalten werden kann

    Private m_HelpTextBoard As New List(Of String)
    Private m_HelpTextComp As New List(Of String)

    Private m_Defaults As New clDefaults
    Private m_EditMode As Boolean = True
    ''' <summary>
    ''' New String(n - 1) gives n slots in VB, one per enum value, so an enum with 5 values yields
    ''' indices 0 to 4.
    ''' </summary>
    Private CompDescription As String() = New String([Enum].GetValues(GetType(eCompType)).Length - 1) {}
    Private ToolDescription As String() = New String([Enum].GetValues(GetType(eSchTools)).Length - 1) {}
    Private LibCompTypes As List(Of sCompTypes)
    Private m_LibY As Integer = 0
    Private m_LibYOld As Integer = 0
    Private m_LibDragDropInfo As String = ""
    Private m_LibObjectBounds As New RectangleF(0, 0, 1, 1)
    Private m_LibScrollBar As New GraphicsPath
    Private m_LibScrollBarSlider As New GraphicsPath
    Private m_LibInfo As String = ""
    Private m_HooverBrush As SolidBrush = New SolidBrush(Color.FromArgb(194, 224, 255))   'hellblau
    Private m_HooverPen As Pen = New Pen(Color.FromArgb(51, 153, 255))
    Private WithEvents m_LibTipTimer As New Timer

    Private m_ToolsObjects As New List(Of sToolsObject)
    Private SheetStripRectPath As New List(Of GraphicsPath)
    Private SheetStripTextPath As New List(Of GraphicsPath)


    Private Property m_Cursor As System.Windows.Forms.Cursor
        Get
            Return m_PicBox.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            ' Compares first so the picture box is repainted only when the cursor really changes.
            If m_PicBox.Cursor <> Value Then
                m_PicBox.Cursor = Value
                m_PicBox.Invalidate()
            End If
        End Set
    End Property
    Private Property m_Zoom As Single
        Get
            ' With no sheets the getter reports 1 and the setter does nothing, so zoom math never
            ' indexes an empty list.
            If Sheets.Count = 0 Then Return 1
            Return Sheets(curSheet).Zoom
        End Get
        Set(ByVal Value As Single)
            If Sheets.Count = 0 Then Exit Property
            ' Value passes through setLimit with m_MinZoom and m_MaxZoom before it is stored on
            ' the current sheet.
            setLimit(Value, m_MinZoom, m_MaxZoom)
            Sheets(curSheet).Zoom = Value
        End Set
    End Property
    Private Property m_ZoomOld As Single
        Get
            If Sheets.Count = 0 Then Return 1
            Return Sheets(curSheet).ZoomOld
        End Get
        Set(ByVal Value As Single)
            If Sheets.Count = 0 Then Exit Property
            Sheets(curSheet).ZoomOld = Value
        End Set
    End Property
    Private Property m_Origin As PointF
        Get
            ' With no sheets the origin reads as (0, 0).
            If Sheets.Count = 0 Then Return New PointF With {.X = 0, .Y = 0}
            Return Sheets(curSheet).Origin
        End Get
        Set(ByVal Value As PointF)
            If Sheets.Count = 0 Then Exit Property
            Sheets(curSheet).Origin = New PointF With {.X = Value.X, .Y = Value.Y}
        End Set
    End Property
    Private Property m_OriginOld As PointF
        Get
            ' Precondition: Sheets must contain curSheet, because this property has no empty-list
            ' fallback.
            Return Sheets(curSheet).OriginOld
        End Get
        Set(ByVal Value As PointF)
            Sheets(curSheet).OriginOld = Value
        End Set
    End Property
    Private Property CurrentSheet As Integer
        Get
            Return curSheet
        End Get
        Set(ByVal Value As Integer)
            ' Values are ignored before the constructor finishes and when outside 0..Count-1. With
            ' 3 sheets, 3 is dropped and 2 is accepted, followed by a repaint and a tool refresh.
            If m_CtrlInitialized = False Then Exit Property
            If isinLimit(Value, 0, Sheets.Count - 1) Then
                curSheet = Value
                m_PicBox.Invalidate()
                setToolsEnabled()
            End If
        End Set
    End Property
    Public Property EditMode As Boolean
        Get
            Return m_EditMode
        End Get
        Set(ByVal Value As Boolean)
            ' Tool and library enabled states both depend on edit mode, so both are refreshed.
            m_EditMode = Value
            setToolsEnabled()
            setLibEnabled()
        End Set
    End Property
    Public Property ProjectName As String
        Get
            Return m_ProjectName
        End Get
        Set(ByVal value As String)
            m_ProjectName = value
        End Set
    End Property
    Public Overrides Property BackColor As Color
        Get
            Return m_BackColor
        End Get
        Set(value As Color)
            Try
                ' Until m_PicBox exists the whole assignment is dropped, m_BackColor included.
                ' Afterwards the color goes to the three picture boxes, the status strip and each
                ' of its items.
                If IsNothing(m_PicBox) Then Exit Property
                m_BackColor = value
                m_PicBox.BackColor = m_BackColor
                m_PicLib.BackColor = m_BackColor
                m_PicTools.BackColor = m_BackColor
                m_PicBox.Invalidate()
                m_PicLib.Invalidate()
                m_PicTools.Invalidate()
                m_StatusStrip.BackColor = m_BackColor
                For i As Integer = 0 To m_StatusStrip.Items.Count - 1
                    m_StatusStrip.Items(i).BackColor = m_BackColor
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public Overrides Property ForeColor As Color
        Get
            Return m_ForeColor
        End Get
        Set(value As Color)
            ' No null check here, unlike BackColor, so m_StatusStrip must already exist.
            m_ForeColor = value
            m_StatusStrip.ForeColor = m_ForeColor
            For i As Integer = 0 To m_StatusStrip.Items.Count - 1
                m_StatusStrip.Items(i).ForeColor = m_ForeColor
            Next
        End Set
    End Property
    Public Property SaveRequired As Boolean
        Get
            Return m_SaveRequired
        End Get
        Set(value As Boolean)
            m_SaveRequired = value
            setToolsEnabled()
            ' Pending changes run the save timer; clearing the flag stops it.
            m_TimerSaveSettings.Enabled = m_SaveRequired
        End Set
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
        m_ImgAchtung = My.Resources.Resources.Achtung
        m_PicBox.AllowDrop = True
        m_PicLib.AllowDrop = True
        modSecurity.License = modSecurity.getLicense()
        ' Set last so CurrentSheet accepts changes only after components, image and license are in
        ' place.
        m_CtrlInitialized = True
    End Sub

    Private Sub csSchaltplanEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'help-text-liste initialisieren:
            m_HelpTextBoard.Add("Bildausschnitt bewegen: Pfeiltasten oder rechte Maustaste.")
            m_HelpTextBoard.Add("Zoomen: Plus, Minus, Mausrad oder Strg + rechte Maustaste.")
            m_HelpTextBoard.Add("Doppelklick oder Taste 0 passt alle Objekte in Bildausschnitt.")

            m_HelpTextComp.Add("Doppelklick oder Eingabetaste öffnet Eigenschaftendialog.")
            m_HelpTextComp.Add("Leer-Taste ändert Aktiv-Zustand (nur Sensor).")
            m_HelpTextComp.Add("Mit Plus/Minus-Tasten Anzahl Eingänge verändern(Und, Oder, XOder).")
            m_HelpTextComp.Add("M-Taste spiegelt Bauteil.")
            m_HelpTextComp.Add("Mit Plus/Minus-Tasten Analogen Sensorwert ändern.")
            m_HelpTextComp.Add("Mit Pfeiltasten Bildausschnitt oder selektierte Objekte bewegen.")
            m_HelpTextComp.Add("Ctrl-A alles markieren.")
            m_HelpTextComp.Add("Ctrl-C kopieren.")
            m_HelpTextComp.Add("Ctrl-V einfügen.")

            ' Tools and library are initialized before any sheet is created or selected.
            ToolsInit()
            LibInit()
            ' Sheets loaded by loadObjectsFromReg before the control was shown are kept.
            If Sheets.Count = 0 Then
                ' The handler is attached before the sheet is added, then the view is fitted to
                ' SheetRect.
                Dim neusheet As New clSheet("Blatt 1")
                AddHandler neusheet.ListChanged, AddressOf Sheet_ListChanged
                Sheets.Add(neusheet)
                setZoomFrame(SheetRect, 1)
            Else
                ' Preloaded sheets get the change handler's processing once by calling it directly
                ' with the list as sender and no event arguments.
                Sheet_ListChanged(Sheets, Nothing)
            End If
            SheetStripUpdate()
            ' 60000 ms is one minute. Both timers stay stopped until SaveRequired or the
            ' auto-mover enables them; the auto-mover then ticks every 20 ms, about 50 times a
            ' second.
            m_TimerSaveSettings.Interval = 60000
            m_TimerSaveSettings.Stop()
            m_TimerAutoMover.Interval = 20
            m_TimerAutoMover.Stop()

            ' Going through the overridden property spreads the color to all panels; the main
            ' picture box is then set to AppWorkspace on its own.
            BackColor = SystemColors.Control
            If Not m_PicBox Is Nothing Then m_PicBox.BackColor = SystemColors.AppWorkspace
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles m_PicBox.DragDrop
        Try
            ' Drops are ignored outside edit mode.
            If EditMode = False Then Exit Sub
            If (e.Data.GetDataPresent(DataFormats.Text)) Then
                Dim pt As PointF
                pt = CType(m_PicBox.PointToClient(New Point(e.X, e.Y)), PointF)
                ' Moves the point by half the drag image. With the cursor at (300, 200) and a 40 x
                ' 20 image this gives (280, 190), so the image ends up centered under the cursor.
                ' The point is then converted to sheet coordinates with the current origin and
                ' zoom and snapped to the grid.
                Dim pt2 As New PointF With {.X = pt.X - m_DragDropImage.Width / 2, .Y = pt.Y - m_DragDropImage.Height / 2}
                pt = Point2Grid(getPointZoom(pt2, m_Origin, m_Zoom))
                ' Clears the old selection before importing; getSelectedObjects below rebuilds the
                ' selection list.
                setAllSelectStatus(False)
                Dim tmp As String = CType(e.Data.GetData(DataFormats.Text), String)
                ' Only components are auto-connected after import. Text that checkDropData
                ' classifies as any other type is neither imported nor stored for undo.
                Select Case checkDropData(tmp)
                    Case eObjectType.Component
                        DragDropImport(tmp, pt.X, pt.Y)
                        autoConnectComponent()
                        UndoStore(True)
                    Case eObjectType.TextBox
                        DragDropImport(tmp, pt.X, pt.Y)
                        UndoStore(True)
                    Case eObjectType.StringObject
                        DragDropImport(tmp, pt.X, pt.Y)
                        UndoStore(True)
                End Select
            ElseIf (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
                Dim files() As String = CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
                ' All dropped files are imported first, then stored as one undo step.
                For Each file As String In files
                    ImportObjects(file)
                Next
                UndoStore(True)
            End If
            ' Runs for every drop, so selection, tool states and the picture stay in step even
            ' when nothing was imported.
            getSelectedObjects()
            setToolsEnabled()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub m_PicBox_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles m_PicBox.DragEnter
        Try
            If (e.Data.GetDataPresent(DataFormats.Text)) Then
                ' Text is accepted only if checkDropData recognizes it. Its All effect is what
                ' GiveFeedback checks before drawing the image cursor; file drops get Copy and
                ' keep the default cursor.
                Select Case checkDropData(CType(e.Data.GetData(System.Windows.Forms.DataFormats.Text), String))
                    Case eObjectType.None
                        e.Effect = System.Windows.Forms.DragDropEffects.None
                    Case Else
                        e.Effect = System.Windows.Forms.DragDropEffects.All
                End Select
            ElseIf (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
                e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Else
                e.Effect = System.Windows.Forms.DragDropEffects.None
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub m_PicBox_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles m_PicBox.GiveFeedback
        Try ' Überprüfen ob das effekt für das verschieben deklariert wurde
            ' Each feedback call builds a new cursor from the drag image. The previous cursor and
            ' icon are released only after the new one is current, so the shown cursor never uses
            ' a freed handle. On the first call there is no old icon to destroy.
            If e.Effect = DragDropEffects.All Then
                e.UseDefaultCursors = False
                Dim oldCursor As Cursor = m_DragCursor
                Dim oldIcon As IntPtr = m_DragCursorIcon
                m_DragCursorIcon = CType(m_DragDropImage, Bitmap).GetHicon
                m_DragCursor = New Cursor(m_DragCursorIcon)
                Cursor.Current = m_DragCursor
                If oldCursor IsNot Nothing Then oldCursor.Dispose()
                If oldIcon <> IntPtr.Zero Then DestroyIcon(oldIcon)
            End If

        Catch Exception As Exception
            storeException(Exception)
        End Try
    End Sub

End Class
