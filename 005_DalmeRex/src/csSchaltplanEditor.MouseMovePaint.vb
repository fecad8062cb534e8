' Handles the editor picture box: mouse move, mouse up, paint and resize. Mouse move turns the
' pixel position into three positions: pixel, world (via getPointZoom with m_Origin and m_Zoom)
' and grid-snapped world. A right drag pans or zooms. Otherwise the handler dispatches on
' m_WorkingMode to move or place objects, grow a selection or zoom box, or hit-test for status
' text and cursor shape. Mouse up stops the auto-mover timer and finishes the active mode, mostly
' resetting m_WorkingMode to None. Paint draws the current sheet from these same fields, so each
' handler ends by invalidating the picture box.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports DalmeRex.modSchaltplan
Imports DalmeRex.modTools
Imports DalmeRex.modPublic

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Runs on every mouse move. Pan and zoom measure from the mouse-down pixel position and from
    ''' m_OriginOld/m_ZoomOld, so each event recomputes the view from the press instead of adding
    ''' small steps.
    ''' </summary>
    Private Sub m_PicBox_MouseMove(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseMove
        Try
            ' Every branch below indexes Sheets(curSheet), so nothing is done while no sheet
            ' exists.
            If Sheets.Count = 0 Then Exit Sub

            ' The pixel position is kept unscaled for pan, zoom and on-screen rectangles. The
            ' world position (NoGrid) is used for hit tests and free placement, and the snapped
            ' one for grid-bound objects.
            m_MouseMovePosNoZoom = CType(e.Location, PointF)
            m_MouseMovePosNoGrid = getPointZoom(m_MouseMovePosNoZoom, m_Origin, m_Zoom)
            Dim oldMousePosition As PointF = m_MouseMovePos
            m_MouseMovePos = Point2Grid(m_MouseMovePosNoGrid)           'mouseposition an grid ausrichten
            ' True only when the snapped position changes. Modes that check it skip work while the
            ' mouse moves inside one grid cell.
            Dim updateTimer As Boolean = (Not oldMousePosition.Equals(m_MouseMovePos))  'timer für motion only updaten, wenn Mouse bewegt

            If e.Button = MouseButtons.Right Then
                If ModifierKeys = Keys.None Then                    'Pan
                    ' The pixel delta since the press is divided by the zoom to get world units.
                    ' Example: zoom 2 and a 100 px drag to the right raise the origin X by 50.
                    m_Origin = New PointF(m_OriginOld.X + (m_MouseMovePosNoZoom.X - m_MouseDownPosNoZoom.X) / m_Zoom,
                                          m_OriginOld.Y + (m_MouseMovePosNoZoom.Y - m_MouseDownPosNoZoom.Y) / m_Zoom)
                    m_PicBox.Invalidate()
                    Exit Sub
                ElseIf ModifierKeys = Keys.Control Then             'Zoom
                    ' Dragging up raises the zoom, and 300 px of vertical drag adds the whole old
                    ' zoom. Example: old zoom 1 and a 150 px upward drag give 1.5.
                    m_Zoom = m_ZoomOld + (m_MouseDownPosNoZoom.Y - m_MouseMovePosNoZoom.Y) / 300 * m_ZoomOld
                    ' The origin is recomputed and the view repainted only when setLimit returns
                    ' True for the new zoom against m_MinZoom/m_MaxZoom.
                    If setLimit(m_Zoom, m_MinZoom, m_MaxZoom) Then
                        ' Rescales the origin about m_ZoomCenter. Example: center X 100, old
                        ' origin X 0, zoom going from 1 to 2 gives 100*1/2-100 = -50.
                        m_Origin = New PointF((m_ZoomCenter.X + m_OriginOld.X) * m_ZoomOld / m_Zoom - m_ZoomCenter.X, (m_ZoomCenter.Y + m_OriginOld.Y) * m_ZoomOld / m_Zoom - m_ZoomCenter.Y)
                        m_PicBox.Invalidate()
                    End If
                    ' Both right-drag actions leave here, so no working mode is handled during a
                    ' plain or Ctrl right drag. Other modifier combinations fall through to the
                    ' mode handling.
                    Exit Sub
                End If
            End If
            ' The pen width is the hit-test tolerance for IsOutlineVisible on wires and text box
            ' borders. The pen is disposed at ExitProc, or just before the early exit in the
            ' selection-box branch.
            Dim emptyPen As New Pen(Brushes.Black, m_MaxZoom)       'Breite für hittest beim mousemove
            ' Only the None mode fills this, so every other mode blanks the status label at
            ' ExitProc.
            Dim newStatusStripText As String = ""                   'Statusmeldung für unten

            Select Case m_WorkingMode
                Case eWorkingMode.ClipBoardPaste
                    'Paste und cut

                    setAllSelectStatus(False)                       'alle angewählten Objekte deselektieren
                    ' The clipboard lists are passed to MoveGroup on each move. Paint draws them
                    ' as a preview while the mode stays ClipBoardPaste, and mouse up with the left
                    ' button pastes them.
                    MoveGroup(ClipBoardComponentObjects, ClipBoardWireObjects, ClipBoardTextBoxObjects, ClipBoardStringObjects)    'Moved das ClipBoard Objekt
                    ' The auto-mover timer is restarted on each move and stopped at the start of
                    ' mouse up.
                    m_TimerAutoMover.Start()                        'autoMover starten.. 
                    m_PicBox.Invalidate()
                Case eWorkingMode.InsertComponent
                    If updateTimer Then                             'fängt on mousemove an zu prüfen ob Location sich ändert
                        ' The object being inserted must be the last component in the list. With
                        ' an empty list the index is -1 and the exception goes to the catch block.
                        Dim newComp As clComponentObject = Sheets(curSheet).Component(Sheets(curSheet).Component.Count - 1)
                        Dim bounds As RectangleF = newComp.BodyPath.GetBounds
                        ' Centers the body on the cursor, then snaps. Example: cursor (100,100)
                        ' and bounds 40x20 give (80,90) before snapping.
                        Dim newLocation As PointF = Point2Grid(New PointF(m_MouseMovePos.X - bounds.Width / 2, m_MouseMovePos.Y - bounds.Height / 2))
                        ' None places the component directly. Walkaround takes the position
                        ' VerifyComponentLocation returns. Any other push mode places it and then
                        ' calls PushComponents with its index.
                        Select Case m_PushCompMode
                            Case ePushCompMode.None
                                newComp.Location = newLocation
                            Case ePushCompMode.Walkaround
                                newComp.Location = VerifyComponentLocation(Sheets(curSheet).Component.Count - 1, newLocation)
                            Case Else
                                newComp.Location = newLocation
                                m_PushCompIndex = Sheets(curSheet).Component.Count - 1
                                PushComponents(m_PushCompIndex)
                        End Select
                        ' PrevPos is the base that later moves add the drag delta to, so it
                        ' follows the placement.
                        newComp.PrevPos = newComp.Location
                        ' Each mode writes an item it read back into the sheet list after changing
                        ' it.
                        Sheets(curSheet).Component(Sheets(curSheet).Component.Count - 1) = newComp
                        m_TimerAutoMover.Start()
                        m_PicBox.Invalidate()
                    End If
                Case eWorkingMode.InsertTextBox
                    ' Unlike component insertion, this runs on every move without the updateTimer
                    ' check. It needs at least one text box.
                    Dim newTextBox As clTextBoxObject = Sheets(curSheet).TextBox(Sheets(curSheet).TextBox.Count - 1)
                    Dim bounds As RectangleF = newTextBox.BodyPath.GetBounds
                    newTextBox.Location = Point2Grid(New PointF(m_MouseMovePos.X - bounds.Width / 2, m_MouseMovePos.Y - bounds.Height / 2))
                    newTextBox.PrevPos = newTextBox.Location
                    Sheets(curSheet).TextBox(Sheets(curSheet).TextBox.Count - 1) = newTextBox
                    m_TimerAutoMover.Start()
                    m_PicBox.Invalidate()
                Case eWorkingMode.MoveComponent                         'Bewege aktuelle Komponente zu neuem Platz
                    ' Moves only during a left drag, and only when the snapped position has
                    ' changed.
                    If e.Button = MouseButtons.Left And updateTimer Then
                        For j As Integer = 0 To m_SelectedObjects.Components.Count - 1
                            Dim Comp As Integer = m_SelectedObjects.Components.Item(j)
                            Dim cllComp As clComponentObject = Sheets(curSheet).Component.Item(Comp)       'Hole aktuelle Komponente aus liste
                            ' PrevPos plus the snapped delta since the press, so repeated events
                            ' don't drift. Example: PrevPos (40,60), press (100,100), now (120,90)
                            ' give (60,50).
                            Dim newLocation As PointF = Point2Grid(New PointF(cllComp.PrevPos.X + m_MouseMovePos.X - m_MouseDownPos.X,
                                                                   cllComp.PrevPos.Y + m_MouseMovePos.Y - m_MouseDownPos.Y))

                            ' With several components selected the push modes are ignored and each
                            ' one is simply moved.
                            If m_SelectedObjects.Components.Count > 1 Then                                                       'bewegt mehrere Objekte
                                cllComp.Location = newLocation                                  'Komponenten einfach bewegen
                            Else
                                Select Case m_PushCompMode
                                    Case ePushCompMode.None
                                        cllComp.Location = newLocation
                                    Case ePushCompMode.Walkaround
                                        cllComp.Location = VerifyComponentLocation(Comp, newLocation)        'Walkaround kollisionerkennung
                                    Case Else
                                        cllComp.Location = newLocation                           'aktuelle Position in samples uebernehmen
                                        m_PushCompIndex = Comp
                                        PushComponents(m_PushCompIndex)
                                End Select
                            End If
                            ' The wires of each moved component get the same snapped delta. The
                            ' trailing True is passed through to moveComponentWires.
                            moveComponentWires(Comp, m_MouseMovePos.X - m_MouseDownPos.X, m_MouseMovePos.Y - m_MouseDownPos.Y, True)
                            Sheets(curSheet).Component.Item(Comp) = cllComp
                        Next

                        ' Selected text boxes follow the drag with snapping. Every text box is
                        ' written back, changed or not.
                        For j As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                            Dim TextBox As clTextBoxObject = Sheets(curSheet).TextBox(j)
                            If TextBox.Selected Then TextBox.Location = Point2Grid(New PointF(TextBox.PrevPos.X + m_MouseMovePos.X - m_MouseDownPos.X,
                                                             TextBox.PrevPos.Y + m_MouseMovePos.Y - m_MouseDownPos.Y))
                            Sheets(curSheet).TextBox(j) = TextBox
                        Next

                        ' Selected strings move by the snapped delta but their own position is not
                        ' snapped.
                        For j As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                            Dim txtStr As clStringObject = Sheets(curSheet).TextString(j)
                            If txtStr.Selected Then
                                txtStr.Location = New PointF(txtStr.PrevPos.X + m_MouseMovePos.X - m_MouseDownPos.X,
                                                                 txtStr.PrevPos.Y + m_MouseMovePos.Y - m_MouseDownPos.Y)
                                Sheets(curSheet).TextString(j) = txtStr
                            End If

                        Next
                        m_TimerAutoMover.Start()
                        m_PicBox.Invalidate()
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.CopyObjects
                    ' Once the drag passes m_MaxZoom world units on either axis, the copy turns
                    ' into a paste preview. A shorter drag ends in the CopyObjects branch of mouse
                    ' up.
                    If Math.Abs(m_MouseDownPos.X - m_MouseMovePos.X) > m_MaxZoom Or
                        Math.Abs(m_MouseDownPos.Y - m_MouseMovePos.Y) > m_MaxZoom Then
                        m_WorkingMode = eWorkingMode.ClipBoardPaste
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.MoveTextBox
                    ' Selected text boxes move from PrevPos by the snapped delta. No updateTimer
                    ' check is made here.
                    If e.Button = MouseButtons.Left Then
                        For j As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                            Dim TextBox As clTextBoxObject = Sheets(curSheet).TextBox(j)
                            If TextBox.Selected Then
                                TextBox.Location = Point2Grid(New PointF(TextBox.PrevPos.X + m_MouseMovePos.X - m_MouseDownPos.X,
                                                            TextBox.PrevPos.Y + m_MouseMovePos.Y - m_MouseDownPos.Y))
                                ' For each selected box with MoveCompsInside set,
                                ' moveSelectedObjects gets the same delta. With several such boxes
                                ' it is called once per box.
                                If TextBox.MoveCompsInside Then moveSelectedObjects(m_MouseMovePos.X - m_MouseDownPos.X, m_MouseMovePos.Y - m_MouseDownPos.Y, False)
                                Sheets(curSheet).TextBox(j) = TextBox
                            End If
                        Next
                        m_TimerAutoMover.Start()
                        m_PicBox.Invalidate()
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.MoveTextBoxBorder
                    'Border Segment bewegen
                    moveTextBoxSegment(Sheets(curSheet).TextBox(m_ActiveTextBoxObject), m_ActiveTextBoxSegment, m_MouseMovePos)
                    ' The border drag runs on every move, with no button or grid-change check. It
                    ' uses the text box index and segment held in m_ActiveTextBoxObject and
                    ' m_ActiveTextBoxSegment.
                    m_TimerAutoMover.Start()
                    m_PicBox.Invalidate()
                    '*****************************************************************************************
                Case eWorkingMode.MoveString
                    'String bewegen
                    If e.Button = MouseButtons.Left Then
                        ' Strings use the unsnapped world delta, so they move freely rather than
                        ' in grid steps.
                        For j As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                            Dim txt As clStringObject = Sheets(curSheet).TextString(j)
                            If txt.Selected Then
                                txt.Location = New PointF(txt.PrevPos.X + m_MouseMovePosNoGrid.X - m_MouseDownPosNoGrid.X,
                                                           txt.PrevPos.Y + m_MouseMovePosNoGrid.Y - m_MouseDownPosNoGrid.Y)
                                Sheets(curSheet).TextString(j) = txt
                            End If
                        Next
                        m_TimerAutoMover.Start()
                        m_PicBox.Invalidate()
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.InsertString
                    ' The new string is the last one in the list. It is centered on the unsnapped
                    ' world position using its rounded path bounds.
                    Dim txt As clStringObject = Sheets(curSheet).TextString(Sheets(curSheet).TextString.Count - 1)
                    Dim BoundsR As Rectangle = Rectangle.Round(txt.StringPath.GetBounds)
                    txt.Location = New PointF(CSng(m_MouseMovePosNoGrid.X - BoundsR.Width / 2), CSng(m_MouseMovePosNoGrid.Y - BoundsR.Height / 2))
                    txt.PrevPos = txt.Location
                    Sheets(curSheet).TextString(Sheets(curSheet).TextString.Count - 1) = txt
                    m_TimerAutoMover.Start()
                    m_PicBox.Invalidate()
                    'Insert String
                    '*****************************************************************************************
                Case eWorkingMode.MoveWireSegment
                    ' The segment is moved only when the snapped position changes.
                    If updateTimer Then
                        'Moving WireSegment
                        moveWireSegment(Sheets(curSheet).Wire(m_ActiveWireObject), m_ActiveWireSegment, m_MouseMovePos)
                        m_TimerAutoMover.Start()
                        m_PicBox.Invalidate()
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.BeginWire
                    ' Only repaints, so the snap cursor drawn by Paint follows the mouse.
                    m_PicBox.Invalidate()
                    '*****************************************************************************************
                Case eWorkingMode.DrawWire
                    ' swapWireDirection is called on every move while a wire is drawn.
                    swapWireDirection()
                    m_TimerAutoMover.Start()
                    m_PicBox.Invalidate()
                    '*****************************************************************************************
                Case eWorkingMode.ZoomFrame
                    If e.Button = MouseButtons.Left Then
                        ' The zoom box is kept in pixel coordinates, which Paint draws without
                        ' transformation.
                        If m_SetLupeActiv Then 'Draw the Rectangle
                            m_SelectingBox = Rectangle.Round(getRectangleFromPoints(m_MouseDownPosNoZoom, m_MouseMovePosNoZoom))
                            m_PicBox.Invalidate()
                        End If
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.None                                  'bei draw frame
                    ' During a left drag with the selection box active, the box and the selection
                    ' are updated on every move. The status text ends up empty.
                    If e.Button = MouseButtons.Left Then
                        If m_SelectingBoxActiv Then                     'select frame
                            m_SelectingBox = Rectangle.Round(getRectangleFromPoints(m_MouseDownPosNoZoom, m_MouseMovePosNoZoom))
                            ' Shift chooses Touching, anything else Overlap. Paint draws Touching
                            ' in green and Overlap in blue.
                            If ModifierKeys = Keys.Shift Then       'Touching
                                m_SelectingBoxMode = eSelectingBoxMode.Touching
                            Else                                    'overlap
                                m_SelectingBoxMode = eSelectingBoxMode.Overlap
                            End If

                            selectObjectsInBox()                        'Alle Komponenten anhand der Selectbox auswählen
                            m_PicBox.Invalidate()
                            ' The early exit skips ExitProc, so the pen is disposed here.
                            emptyPen.Dispose()
                            Exit Sub
                        End If
                    End If
                    ' Ctrl shows SizeAll and Ctrl+Shift the magnifier cursor.
                    If ModifierKeys = Keys.Control Then             'zoom frame
                        m_Cursor = Cursors.SizeAll
                    ElseIf ModifierKeys = (Keys.Control Or Keys.Shift) Then 'zoom frame
                        m_Cursor = LupeCursor
                    End If
                    ' Default status text: the world position and the zoom with two decimals, kept
                    ' when nothing below is hit.
                    newStatusStripText = String.Format("{0}    Zoom:{1}", m_MouseMovePosNoGrid, Format(m_Zoom, "0.00"))
                    ' Components are tested first and in list order. The first hit jumps to
                    ' ExitProc, so components win over wires, pins and text boxes.
                    For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                        Dim cComp As clComponentObject = Sheets(curSheet).Component(i)      'hole aktuelle component 
                        Dim CompTypeName As String = ""
                        ' Only Sensor and Aktor components get a name suffix in the status text.
                        Select Case cComp.CompType
                            Case eCompType.Sensor
                                CompTypeName = String.Format(" ({0})", cComp.SensorName)
                            Case eCompType.Aktor
                                CompTypeName = String.Format(" ({0})", cComp.AktorName)
                        End Select
                        ' IsVisible tests the filled body in world coordinates, so any point
                        ' inside the body counts, not just its outline.
                        If cComp.BodyPath.IsVisible(m_MouseMovePosNoGrid) Then       'testen ob die komponente angekl. wurde
                            newStatusStripText = String.Format("Component-ID: {0}", cComp.ID) &
                                                 String.Format("    Typ: {0}", cComp.CompType.ToString & CompTypeName) &
                                                 String.Format("    Location: {0}", cComp.Location)
                            If m_EditMode Then m_Cursor = Cursors.SizeAll
                            GoTo ExitProc
                        End If
                    Next
                    For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1           'überprüfe ob ein wire linie angeklickt wurde
                        Dim cWire As clWireObject = Sheets(curSheet).Wire(i)          'WireObject öffnen 

                        ' A wire counts as hit when the cursor is within the pen width of its
                        ' line.
                        If cWire.LinePath.IsOutlineVisible(m_MouseMovePosNoGrid, emptyPen) Then 'testen ob zuFrameende ein Objekt angekl. wurde
                            ' Reads Nodes(0) and Nodes(1), so a hit wire needs at least two nodes.
                            newStatusStripText = String.Format("Netz-ID: {0} ", cWire.NetID) &
                                                     String.Format("von: {0}.{1} ", cWire.Nodes(0).ComponentID, cWire.Nodes(0).Pin) &
                                                     String.Format("nach: {0}.{1} ", cWire.Nodes(1).ComponentID, cWire.Nodes(1).Pin) &
                                                     String.Format("Wert: {0} ", cWire.Value) &
                                                     String.Format("Typ: {0} ", cWire.SignalType) &
                                                     If(cWire.ConnectionError, "Fehler!", "")
                            If m_EditMode Then
                                ' In edit mode each segment is tested on its own to choose the
                                ' resize cursor. A segment with equal X ends is vertical and gets
                                ' SizeWE, any other gets SizeNS.
                                For j As Integer = 0 To cWire.LinePath.PointCount - 2
                                    ' The temporary one-segment path is disposed on both the hit
                                    ' and the miss branch.
                                    Dim linePath As New GraphicsPath         'Teil Linienpfad erstellen
                                    linePath.AddLine(cWire.LinePath.PathPoints(j), cWire.LinePath.PathPoints(j + 1))
                                    If linePath.IsOutlineVisible(m_MouseMovePosNoGrid, emptyPen) Then
                                        If linePath.PathPoints(0).X = linePath.PathPoints(1).X Then
                                            m_Cursor = Cursors.SizeWE
                                        Else
                                            m_Cursor = Cursors.SizeNS
                                        End If
                                        linePath.Dispose()
                                        Exit For
                                    End If
                                    linePath.Dispose()
                                Next
                            End If
                            GoTo ExitProc
                        End If
                    Next

                    ' Pins and text boxes are hit-tested only in edit mode.
                    If m_EditMode Then
                        For Each cComp As clComponentObject In Sheets(curSheet).Component             'Loop über alle Komponenten
                            For pin As Integer = 0 To cComp.PinCount - 1                                   'loop alle pins
                                Dim compPin As clComponentPin = cComp(pin)  'hole pin vom Array
                                ' Only connectable pins are tested.
                                If compPin.Connectable Then                          'Wenn OutPin
                                    Dim pinPfad As New GraphicsPath                      'PinPfad
                                    ' A fixed 20x20 circle starting at the pin position minus
                                    ' m_MaxZoom. Example: a pin at (50,50) with m_MaxZoom 10 spans
                                    ' 40 to 60.
                                    pinPfad.AddEllipse(New RectangleF(compPin.Location.X - m_MaxZoom,
                                                            compPin.Location.Y - m_MaxZoom, 20, 20)) 'vergrößerter punkt
                                    If pinPfad.IsVisible(m_MouseMovePosNoGrid) Then 'testen ob pin angekl. wurde
                                        m_Cursor = Cursors.Cross
                                        newStatusStripText = String.Format("Pin: {0}.{1}", cComp.ID, pin) &
                                                     String.Format("    IO-Typ: {0}", compPin.IO) &
                                                     String.Format("    Netz-ID:{0}", compPin.NetID) &
                                                     String.Format("    Location: {0}", compPin.Location)
                                        pinPfad.Dispose()
                                        GoTo ExitProc
                                    End If
                                    pinPfad.Dispose()
                                End If
                            Next
                        Next

                        For j As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                            Dim TextBox As clTextBoxObject = Sheets(curSheet).TextBox(j)

                            ' The border is tested before the interior. Segments 0 and 2 get
                            ' SizeNS, 1 and 3 get SizeWE, and a hit inside SelectPath gets
                            ' SizeAll.
                            If TextBox.BodyPath.IsOutlineVisible(m_MouseMovePosNoGrid, emptyPen) Then 'testen ob die Textbox linie angeklickt wurde
                                Select Case getTextBoxSegment(TextBox, m_MouseMovePosNoGrid)
                                    Case 0, 2
                                        m_Cursor = Cursors.SizeNS
                                    Case 1, 3
                                        m_Cursor = Cursors.SizeWE
                                End Select
                                GoTo ExitProc
                            ElseIf TextBox.SelectPath.IsVisible(m_MouseMovePosNoGrid) Then 'testen ob die Textbox angeklickt wurde
                                m_Cursor = Cursors.SizeAll
                                GoTo ExitProc
                            End If
                        Next
                    End If
                    ' Reached only in None mode when nothing was hit.
                    m_Cursor = Cursors.Default
            End Select

' Reached by GoTo on a hit or by leaving the Select. It disposes the pen and writes the status
' text.
ExitProc:
            emptyPen.Dispose()
            m_StatusStrip.Items(0).Text = newStatusStripText
        Catch ex As Exception
            ' Errors are handed to storeException and not rethrown, so a failing move leaves the
            ' editor running.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finishes whatever the press and drag started. Afterwards the net double-click selection, the
    ''' selected-object refresh and the focus change run for every mode.
    ''' </summary>
    Private Sub m_PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseUp
        Try
            If Sheets.Count = 0 Then Exit Sub
            ' Set only when some text box changed, so UndoStore is not called for a click that
            ' moved nothing.
            Dim pushMove As Boolean = False 'notwendig um in UndoStore den letzen Undo Schritt zu überschreiben
            ' Stopped for every mode before any mode handling.
            m_TimerAutoMover.Stop()                                 'vibrieren timer stoppen
            Select Case m_WorkingMode
                Case eWorkingMode.ZoomFrame
                    ' Uses the world positions of the press and of the last move, not the release
                    ' point.
                    setZoomFrame(m_MouseDownPosNoGrid, m_MouseMovePosNoGrid)                                'current lupe tool to Origin and Zom 
                    ' An off-screen 1x1 rectangle leaves no visible box if it is drawn again.
                    m_SelectingBox = New Rectangle(-2, -2, 1, 1)
                    m_SetLupeActiv = False
                    m_WorkingMode = eWorkingMode.None
                Case eWorkingMode.DrawWire
                    ' A wire is added only when the release happens on an active snap point.
                    If m_SnapPointActiv Then addWire(False)
                Case eWorkingMode.MoveTextBox
                    ' Stores the new positions as the base for the next drag.
                    setObjectsPreviousData()
                    m_WorkingMode = eWorkingMode.None
                Case eWorkingMode.MoveComponent, eWorkingMode.MoveWireSegment, eWorkingMode.MoveString
                    ' When the snapped release position equals the press position, the action was
                    ' a click, so the object under the unsnapped press point is selected.
                    If m_MouseDownPos = Point2Grid(getPointZoom(CType(e.Location, PointF), m_Origin, m_Zoom)) Then selectSingleObjectAtLocation(m_MouseDownPosNoGrid)
                    setObjectsPreviousData()
                    m_WorkingMode = eWorkingMode.None
                    '*****************************************************************************************
                Case eWorkingMode.CopyObjects
                    ' Released before the drag threshold, so no paste preview started. The
                    ' clipboard is cleared and checkCompDoubleAktor runs.
                    ClipBoardObjectsClear()
                    checkCompDoubleAktor()
                    m_WorkingMode = eWorkingMode.None
                Case eWorkingMode.MoveTextBoxBorder                 'wenn textbox border Segment bewegt wurde UndoStore mit overwrite true. Overwrite whether to replace an existing state or to create a new one. False to create a new state; true to replace an existing state
                    For i As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                        Dim TextBox As clTextBoxObject = Sheets(curSheet).TextBox(i)
                        ' A box counts as changed when its location or size differs from the
                        ' stored previous values. Those values are then updated.
                        If TextBox.Location.Equals(TextBox.PrevPos) = False Or TextBox.Size.Equals(TextBox.PrevSize) = False Then
                            pushMove = True
                            TextBox.PrevPos = TextBox.Location
                            TextBox.PrevSize = TextBox.Size
                            Sheets(curSheet).TextBox(i) = TextBox
                        End If
                    Next
                    If pushMove Then UndoStore(True)
                    m_WorkingMode = eWorkingMode.None                                           'working mode zurück setzen
                Case eWorkingMode.ClipBoardPaste
                    ' Only a left release pastes. Any other button leaves the paste preview
                    ' active.
                    If e.Button = MouseButtons.Left Then
                        ClipBoardPaste()                                    'pease clipboard
                        m_WorkingMode = eWorkingMode.None
                    End If
                    '*****************************************************************************************
                Case eWorkingMode.None                                  'bei draw frame
                    ' Runs the selection a final time with the last box, then hides and
                    ' deactivates it.
                    If m_SelectingBoxActiv Then                     'select frame
                        selectObjectsInBox()                        'Alle Komponenten anhand der Selectbox auswählen
                        m_SelectingBox = New Rectangle(-2, -2, 1, 1)
                        m_SelectingBoxActiv = False
                    End If
                    If ModifierKeys = Keys.Control Then             'zoom frame
                        m_Cursor = LupeCursor
                    Else                                            'default cursor
                        m_Cursor = Cursors.Default
                    End If
                    ' The pan and zoom baseline read by mouse move is taken here, only when the
                    ' mode was None.
                    m_OriginOld = m_Origin
                    m_ZoomOld = m_Zoom
            End Select

            ' Any positive m_DoubleClickNetID selects that net's wires on every release.
            If m_DoubleClickNetID > 0 Then selectNetIDWire(m_DoubleClickNetID)

            ' Cleared for every mode, so Paint stops drawing the selection box.
            m_SelectingBoxActiv = False

            m_PicBox.Invalidate()
            ' Refreshes the selection after any mode may have changed it.
            getSelectedObjects()
            txtDummy.Focus()                                            'kein cntrl s
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Draws in layers, with later calls on top: sheet, text boxes, components, wires, strings,
    ''' clipboard preview, the wire being drawn, the selection box and the snap cursor.
    ''' </summary>
    Private Sub m_PicBox_Paint(sender As Object, e As PaintEventArgs) Handles m_PicBox.Paint
        Try
            Dim Graph As Graphics = e.Graphics
            Graph.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' Nothing is drawn while SystemBoot is set or no sheet exists.
            If SystemBoot Then Exit Sub
            If Sheets.Count = 0 Then Exit Sub

            DrawSheet(Graph, curSheet, m_Origin, m_Zoom, True)                                                  'Draw AktPage
            DrawTextBoxObjects(Graph, Sheets(curSheet).TextBox, m_Origin, m_Zoom)                               'Draw text boxes
            DrawComponentObjects(Graph, Sheets(curSheet).Component, m_Origin, m_Zoom)                           'Draw components
            DrawWireObjects(Graph, Sheets(curSheet).Wire, m_Origin, m_Zoom, False)                              'draw wire objects
            DrawStringObjects(Graph, Sheets(curSheet).TextString, m_Origin, m_Zoom)      'draw string objects
            ' Paste preview objects are drawn over the sheet with the same origin and zoom.
            If m_WorkingMode = eWorkingMode.ClipBoardPaste Then 'In Clipboard kopierte Objekte um die maus zeichnen
                DrawTextBoxObjects(Graph, ClipBoardTextBoxObjects, m_Origin, m_Zoom)                            'Draw selected textBoxObjects in Clipboard
                DrawComponentObjects(Graph, ClipBoardComponentObjects, m_Origin, m_Zoom)                   'Draw selected components in Clipboard
                DrawWireObjects(Graph, ClipBoardWireObjects, m_Origin, m_Zoom, False)                  'Draw selected wires in Clipboard
                DrawStringObjects(Graph, ClipBoardStringObjects, m_Origin, m_Zoom) 'draw selected string objects in Clipboard
            End If

            If Not IsNothing(newWireObject) Then                    'wenn newWire <> nothing
                ' A segment line needs at least two points. The stored points are in world units
                ' and getZoomPath maps them to the screen.
                If newWireObject.Points.Count > 1 Then         'zeichne neue Segmentlinie
                    ' The width scales with the zoom, so the preview keeps a constant world
                    ' thickness.
                    Dim nwp As New Pen(Brushes.Blue, 2 * m_Zoom)
                    Dim nwl As New GraphicsPath
                    nwl.AddLines(newWireObject.Points.ToArray)
                    Graph.DrawPath(nwp, getZoomPath(nwl, m_Origin, m_Zoom))
                    nwl.Dispose()
                    nwp.Dispose()
                End If
            End If

            ' m_SelectingBox is in pixel coordinates, so it is drawn directly. The zoom box reuses
            ' whatever color m_SelectingBoxMode last held.
            If m_SelectingBoxActiv Or m_SetLupeActiv Then
                Dim clr As Color
                If m_SelectingBoxMode = eSelectingBoxMode.Overlap Then clr = Color.Blue Else clr = Color.Green
                Dim sbp As New Pen(clr, 1)
                ' An alpha of 25 out of 255 gives a faint fill under the opaque outline.
                Dim sbb As New SolidBrush(Color.FromArgb(25, clr))
                Graph.FillRectangle(sbb, m_SelectingBox)
                Graph.DrawRectangle(sbp, m_SelectingBox)
                sbp.Dispose()
                sbb.Dispose()
            End If

            Select Case m_WorkingMode
                ' The snap cursor is drawn only while a wire is started or drawn.
                Case eWorkingMode.DrawWire, eWorkingMode.BeginWire
                    DrawSnapCursor(Graph)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints on resize. When the status strip has more than one item, its first label gets 40%
    ''' of the picture box width and ValueTracker is made 2 px narrower. Example: width 1000 gives
    ''' 400 and 398.
    ''' </summary>
    Private Sub m_PicBox_Resize(sender As Object, e As EventArgs) Handles m_PicBox.Resize
        Try
            m_PicBox.Invalidate()
            If m_StatusStrip.Items.Count > 1 Then
                m_StatusStrip.Items(0).Width = CInt(m_PicBox.Width * 0.4)
                ValueTracker.Width = m_StatusStrip.Items(0).Width - 2
                ValueTracker.Location = m_StatusStrip.Location
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
