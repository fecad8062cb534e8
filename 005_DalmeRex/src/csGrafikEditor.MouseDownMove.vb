' Handles double-click, button-press and move events on the editor's picture box. It runs a state
' machine over m_WorkingMode for drawing, inserting, measuring, moving, reshaping, scrolling and
' zooming floor-plan graphics. Each handler turns the raw screen location into snapped drawing
' coordinates with getPointZoom and Point2Grid, then branches on m_EditMode. MouseDown records the
' press position, origin and zoom that MouseMove measures every drag against, so a press must come
' before the moves that belong to it. Outside edit mode, clicks select house objects (rooms,
' windows, lights) or edit their values, and double-clicks raise events or ask a controller for
' feedback.
Imports System.Windows
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Math
Imports System.IO
Imports DalmeRex.modTools

Partial Public Class csGrafikEditor
    Inherits UserControl

    ''' <summary>
    ''' On a double-click: Ctrl resets the view. In single-program viewing it cycles the view state
    ''' of the selection. In edit mode it toggles a rotate mode for images and texts, or inserts or
    ''' removes a vertex on other shapes. Otherwise it raises object events and requests controller
    ''' feedback.
    ''' </summary>
    Private Sub m_PicBox_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_PicBox.MouseDoubleClick
        Try
            ' Ctrl+double-click is handled before the floor check, so the view can be reset even
            ' when m_Etage is not a valid index into GrafikObjects.
            If ModifierKeys = Keys.Control Then ResetView() : Return
            ' m_Etage indexes GrafikObjects, so a floor outside 0..Count-1 leaves nothing to act
            ' on.
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Return
            Dim activObject As tGrafikObject = getFirstSelectedObject()
            If activObject Is Nothing Then Return

            ' The first selected object advances its view index, and every other selected object
            ' on the floor copies that index. A multi-selection therefore always ends up showing
            ' the same state.
            If m_SingleProgrammMode And Not m_EditMode Then
                Call activObject.setNextViewIndex()
                For Each objekt As tGrafikObject In GrafikObjects(m_Etage)
                    If objekt.Selected Then
                        objekt.ViewIndex = activObject.ViewIndex
                    End If
                Next

            ElseIf m_EditMode Then
                ' Uses the position stored by MouseDown, which fires before the double-click,
                ' converted to the same snapped drawing coordinates the path points use.
                Dim st As PointF = Point2Grid(getPointZoom(m_MouseDownPosNoZoom, m_Origin, m_Zoom))
                ' The object is stored in Undo before any change below, including the rotate-mode
                ' toggles, so the edit can be reverted.
                If Not activObject.Path Is Nothing Then
                    'undo
                    Call Undo.Store(m_Etage, activObject)

                    ' Images and texts have no editable vertices; a double-click only flips a
                    ' rotate flag. For images, the PointMoving branch of MouseMove reads
                    ' m_ImageRotateMode to choose between rotating and scaling.
                    If activObject.isImage Then
                        m_ImageRotateMode = Not m_ImageRotateMode
                    ElseIf activObject.isText Then
                        m_TextRotateMode = Not m_TextRotateMode
                    Else
                        ' m_ActivPoint = -1 means no vertex is grabbed, so the double-click
                        ' inserts a point on a segment; otherwise it deletes the grabbed vertex.
                        If m_ActivPoint = -1 Then
                            'add point
                            If activObject.Fixed Then
                                ' A fixed object is not changed on this double-click. If
                                ' showFixedMessage returns True, the Fixed flag is cleared so that
                                ' a later double-click can insert the point.
                                activObject.Fixed = Not showFixedMessage()
                            Else
                                ' The hit tolerance is the larger of the snap grid and the
                                ' object's first pen width. For example, grid 5 and line width 8
                                ' give an 8-wide test pen, so a click within about 4 units of a
                                ' segment counts as a hit.
                                Dim w As Integer = m_SnapGrid
                                If activObject.Pen(0).Width > w Then w = CInt(activObject.Pen(0).Width)
                                Dim P As New Pen(Color.Black, w)
                                Dim L As List(Of PointF) = activObject.Path.PathPoints.ToList
                                ' An open figure with N points tests N-1 segments; a closed figure
                                ' tests N, including the closing segment.
                                For n As Integer = 0 To If(activObject.Closed, L.Count - 1, L.Count - 2)
                                    Dim j As Integer = n + 1
                                    ' On a closed figure j wraps to 0, so the segment from the last
                                    ' point back to the first is tested too.
                                    If j = L.Count Then j = 0
                                    ' Each segment goes into its own path, so IsOutlineVisible
                                    ' tests only that segment and the match tells exactly where to
                                    ' insert.
                                    Using path As New GraphicsPath()
                                        path.AddLine(L(n), L(j))
                                        If path.IsOutlineVisible(st, P) Then
                                            ' Inserting at j places the new vertex between n and
                                            ' j. For the closing segment j is 0, so the point
                                            ' becomes the new first vertex, which in a closed
                                            ' figure still lies between the old last and first
                                            ' points.
                                            L.Insert(j, st)
                                            editGraficsPath(activObject, L)
                                            m_ActivPoint = -1
                                            ' Only the first segment under the click gets the new
                                            ' point, even when segments overlap near a vertex.
                                            Exit For
                                        End If
                                    End Using
                                Next
                                P.Dispose()
                            End If
                        Else
                            'remove point
                            If activObject.Path.PointCount > 2 Then
                                ' This branch is reached only when the path has more than two
                                ' points, so a deletion always leaves at least two. m_ActivPoint
                                ' indexes PathPoints directly.
                                Dim L As List(Of PointF) = activObject.Path.PathPoints.ToList
                                L.RemoveAt(m_ActivPoint)
                                editGraficsPath(activObject, L)
                                ' The grabbed-vertex index is cleared because the point list has
                                ' shifted and the old index would now point at a different vertex.
                                m_ActivPoint = -1
                            End If
                        End If
                    End If
                End If
            Else
                ' Outside edit mode, Ctrl+double-click raises SimulateObjectEvent with the
                ' object's type and its parameter index looked up by name.
                If ModifierKeys = Keys.Control Then
                    RaiseEvent SimulateObjectEvent(activObject.HausObjectTyp, getParameterIDbyName(activObject.HausObjectTyp, activObject.Name))

                Else
                    Dim mc As clSMController = Nothing
                    ' parid is the object's index within its type's parameter list and is used
                    ' below to index FensterPar and LichtPar.
                    Dim parid As Integer = getParameterIDbyName(activObject.HausObjectTyp, activObject.Name)
                    RaiseEvent SelectedObjectDblClick(activObject.HausObjectTyp, parid)
                    ' Finds the controller to ask for feedback. A room uses the actor of the first
                    ' light parameter assigned to that room. A window prefers its motor actor and
                    ' falls back to its sensor. A light uses its own actor. Any other type leaves
                    ' mc as Nothing, so no feedback is requested.
                    Select Case activObject.HausObjectTyp
                        Case eHausObjType.Raum
                            For Each FP As clLichtParameter In LichtPar
                                If FP.Raum = activObject.Name Then
                                    mc = getSMController4AktorName(FP.Aktor)
                                    Exit For
                                End If
                            Next
                        Case eHausObjType.Fenster
                            If FensterPar(parid).hasMotor Then
                                mc = getSMController4AktorName(FensterPar(parid).Motor)
                            ElseIf FensterPar(parid).hasSensor Then
                                mc = getSMController4SensorName(FensterPar(parid).Sensor)
                            End If
                        Case eHausObjType.Licht
                            mc = getSMController4AktorName(LichtPar(parid).Aktor)
                    End Select
                    If Not mc Is Nothing Then mc.getFeedback()
                End If
            End If
            ' Repaints after every branch, so selection, view-index and path changes show
            ' immediately.
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Records the press state shared with MouseMove, then either advances the edit-mode state
    ''' machine or handles value and group selection outside edit mode.
    ''' </summary>
    Private Sub m_PicBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_PicBox.MouseDown
        Try
            ' The raw screen position is stored first; scrolling, zooming, selection-box drawing
            ' and the double-click handler all read it.
            m_MouseDownPosNoZoom = e.Location
            Dim mausIstLinks As Boolean = e.Button = Windows.Forms.MouseButtons.Left
            Dim mausIstRechts As Boolean = e.Button = Windows.Forms.MouseButtons.Right
            ' Snapped drawing coordinates are used for every edit-mode action below.
            Dim pktRaster As PointF = Point2Grid(getPointZoom(m_MouseDownPosNoZoom, m_Origin, m_Zoom))
            ' m_MouseDownPos is the drag anchor. The Moving branch of MouseMove advances it after
            ' each step, and the 15-unit selection-box threshold is measured from it.
            m_MouseDownPos = pktRaster
            m_MouseMovePos = m_MouseDownPos
            m_startMovePos = m_MouseDownPos
            ' Scrolling and zooming in MouseMove compute the new origin from these snapshots, so a
            ' drag is always relative to the state at the press rather than cumulative.
            m_OriginOld = m_Origin
            m_ZoomOld = m_Zoom
            ' The selection count is taken before this click changes the selection and is passed
            ' to getClickPosObject.
            Dim sel As Integer = getSelectedObjectCount()
            m_showRaumError = False
            m_RaumErrorObjects.Clear()

            ' Positions are recorded even when the floor index is invalid; only object handling is
            ' skipped.
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Return

            If m_EditMode Then
                Call handleNavigation(e.Button)
                Call handleContextPicBox(e)
                Select Case m_WorkingMode
                    ' The first left click starts a polyline with two identical points: the fixed
                    ' first vertex and a trailing rubber-band vertex that MouseMove keeps
                    ' replacing with the cursor position.
                    Case eWorkingMode.BeginDraw
                        If mausIstLinks Then
                            m_WorkingMode = eWorkingMode.Drawing
                            ' The width comes from the text box; text that cannot be parsed
                            ' throws, and the exception ends up in storeException.
                            m_newDrawingObject.Pen = New Pen(ObjectOffBox.BackColor, Single.Parse(txt_LineWidth.Text))
                            m_newDrawingObject.Points = New List(Of PointF)(New PointF() {pktRaster, pktRaster})
                            m_newDrawingObject.Closed = chk_ClosedFigure.Checked
                            ' A figure can only be filled when it is also closed.
                            m_newDrawingObject.Filled = chk_FilledFigure.Checked And m_newDrawingObject.Closed
                            Call showHelp(eWorkingMode.Drawing, False)
                        ElseIf mausIstRechts Or ModifierKeys = Keys.Escape Then
                            m_WorkingMode = eWorkingMode.None
                            m_newDrawingObject = Nothing
                            Call setActivObject(-1)
                            m_Cursor = Cursors.Default
                            m_PicBox.Cursor = m_Cursor
                            Call showHelp(eWorkingMode.None, False)
                        End If

                    Case eWorkingMode.Drawing
                        If mausIstLinks Then
                            ' Each further left click appends a new trailing point, so the
                            ' previous trailing point stays where the cursor was and becomes a
                            ' fixed vertex.
                            m_newDrawingObject.Points.Add(pktRaster)
                            Call showHelp(eWorkingMode.Drawing, False)
                        ElseIf mausIstRechts Or ModifierKeys = Keys.Escape Then
                            ' With chk_saveLastCmd checked, finishing a shape leaves the drawing
                            ' tool armed for the next one.
                            If chk_saveLastCmd.Checked = True Then
                                m_WorkingMode = eWorkingMode.BeginDraw
                            Else
                                m_Cursor = Cursors.Default
                                m_PicBox.Cursor = m_Cursor
                                m_WorkingMode = eWorkingMode.None
                            End If
                            ' Drops the rubber-band point. For example, clicks at A and B followed
                            ' by a right-click turn [A, B, cursor] into [A, B], which still
                            ' creates a two-point line.
                            m_newDrawingObject.Points.RemoveAt(m_newDrawingObject.Points.Count - 1)
                            ' A single remaining point is discarded without creating an object.
                            If m_newDrawingObject.Points.Count > 1 Then
                                Dim obj As New tGrafikObject
                                ' Pen 0 takes the off colour, and pens 1 and 2 take the on colour,
                                ' all with the drawn line width.
                                obj.Pen(0) = New clPen(ObjectOffBox.BackColor, m_newDrawingObject.Pen.Width)
                                obj.Pen(1) = New clPen(ObjectOnBox.BackColor, m_newDrawingObject.Pen.Width)
                                obj.Pen(2) = New clPen(ObjectOnBox.BackColor, m_newDrawingObject.Pen.Width)
                                obj.Name = getFreeObjectName("Grafik", False)
                                ' Fill and close need at least three points, so a two-point shape
                                ' always becomes an open line even if the boxes are checked.
                                obj.Filled = m_newDrawingObject.Filled And (m_newDrawingObject.Points.Count > 2)
                                obj.Closed = m_newDrawingObject.Closed And (m_newDrawingObject.Points.Count > 2)
                                Call editGraficsPath(obj, m_newDrawingObject.Points)
                                Call setParentRoom(obj, True)
                                GrafikObjects(m_Etage).Add(obj)
                                lst_GrafikObject.Items.Add(obj.Name)
                                ' The new object was appended last, so its index is Count - 1 and
                                ' it becomes the active object.
                                Call setActivObject(GrafikObjects(m_Etage).Count - 1)
                                Call showHelp(eWorkingMode.None, False)
                            End If
                            m_newDrawingObject = Nothing
                        End If

                    ' In these modes the inserted object is already in the floor list and follows
                    ' the cursor in MouseMove. A left click drops it where it is.
                    Case eWorkingMode.InsertImage, eWorkingMode.InsertText
                        If mausIstLinks Then
                            m_WorkingMode = eWorkingMode.None
                            Dim obj As tGrafikObject = getFirstSelectedObject()
                            If Not obj Is Nothing Then
                                obj.HausObjectTyp = eHausObjType.Grafik
                                ' The text anchor is moved to the path centre so the text sits
                                ' inside its frame at the drop position.
                                If obj.isText Then obj.GrafikText.Location = getObjectCenter(obj)
                                m_SelectedObjectCenter = pktRaster
                                Call setParentRoom(obj, True)
                            End If
                        ElseIf mausIstRechts Or ModifierKeys = Keys.Escape Then
                            ' Cancelling deletes the last object on the floor, which relies on the
                            ' object being inserted having been appended last.
                            GrafikObjects(m_Etage).RemoveAt(GrafikObjects(m_Etage).Count - 1)
                            Call setActivObject(-1)
                            Call RefreshGrafikListbox(-1)
                            m_WorkingMode = eWorkingMode.None
                        End If
                        m_Cursor = Cursors.Default
                        m_PicBox.Cursor = m_Cursor
                        Call showHelp(eWorkingMode.None, False)

                    ' Measuring cycle: BeginMeasuring starts a line on a left click. Measuring
                    ' freezes it on the next left click by switching to FinishMeasuring, after
                    ' which MouseMove stops updating the end point. FinishMeasuring starts a new
                    ' line on a left click. Any other button ends measuring.
                    Case eWorkingMode.BeginMeasuring
                        If mausIstLinks Then
                            m_WorkingMode = eWorkingMode.Measuring
                            m_MeasureLineStart = pktRaster
                            m_MeasureLineEnd = pktRaster
                        Else
                            m_WorkingMode = eWorkingMode.None
                            m_MeasureActiv = False
                        End If

                    Case eWorkingMode.Measuring
                        If mausIstLinks Then
                            m_WorkingMode = eWorkingMode.FinishMeasuring
                        Else
                            m_WorkingMode = eWorkingMode.None
                            m_MeasureActiv = False
                        End If

                    Case eWorkingMode.FinishMeasuring
                        If mausIstLinks Then
                            m_WorkingMode = eWorkingMode.Measuring
                            m_MeasureLineStart = pktRaster
                            m_MeasureLineEnd = pktRaster
                        Else
                            m_WorkingMode = eWorkingMode.None
                            m_MeasureActiv = False
                        End If

                    Case eWorkingMode.None
                        If mausIstLinks Then
                            Select Case Control.ModifierKeys
                                Case Keys.Control
                                Case Keys.Control Or Keys.Shift
                                Case Else
                                    'links click ohne modifier, auswahlpunkt setzen
                                    Dim i As Integer = getClickPosObject(pktRaster, sel)
                                    If i >= 0 Then
                                        m_lastObjectID = i
                                        m_SelectingBoxActiv = False
                                        ' Clicking an object that is already part of the selection
                                        ' keeps the whole selection, so a following drag moves
                                        ' every selected object; otherwise the clicked object
                                        ' alone becomes active.
                                        If Not (getSelectedObjectCount() > 0 And GrafikObjects(m_Etage)(i).Selected) Then
                                            Call setActivObject(m_lastObjectID)
                                        End If
                                        ' The centre is cached for later transforms and handle
                                        ' drawing.
                                        m_SelectedObjectCenter = getSelectedObjectCenter()
                                    Else
                                        'ausserhalb des Objekts geklickt
                                        Call setActivObject(-1)
                                    End If
                            End Select
                        ElseIf mausIstRechts Then
                            ' A right press only sets the cursor; the zoom for Ctrl and the pan
                            ' for Shift are applied while dragging in the None branch of
                            ' MouseMove.
                            Select Case Control.ModifierKeys
                                Case Keys.Control
                                    m_Cursor = New Cursor(My.Resources.Lupe.Handle)
                                    m_PicBox.Cursor = m_Cursor
                                Case Keys.Shift
                                    m_Cursor = Cursors.SizeAll
                                    m_PicBox.Cursor = m_Cursor
                            End Select
                        Else
                            ' Any other button, such as the middle one, clears the selection.
                            Call setActivObject(-1)
                        End If

                End Select
            Else
                ' Outside edit mode, PicBox_MouseClick reports whether an object was hit. On a
                ' plain click this result decides whether a left drag in MouseMove edits the
                ' object's values.
                Select Case Control.ModifierKeys
                    Case Keys.None
                        m_ObjectValueEditActiv = PicBox_MouseClick()
                    ' Shift+click selects every selectable object of the same type as the active
                    ' object and deselects all others.
                    Case Keys.Shift
                        If PicBox_MouseClick() Then
                            For i As Integer = 0 To GrafikObjects(m_Etage).Count - 1
                                Dim obj As tGrafikObject = GrafikObjects(m_Etage)(i)
                                If obj.HausObjectTyp = m_ActivObjectTyp Then
                                    obj.Selected = obj.Selectable
                                Else
                                    obj.Selected = False
                                End If
                                GrafikObjects(m_Etage)(i) = obj
                            Next
                        End If

                    ' Ctrl+click selects the windows or lights whose parameter lists the same room
                    ' as the active one. It needs a valid parameter index, and other object types
                    ' are ignored.
                    Case Keys.Control
                        If PicBox_MouseClick() Then
                            'alle Objekte vom selben Raum auswählen
                            If Not m_ActivParameterID < 0 Then
                                Select Case m_ActivObjectTyp
                                    Case eHausObjType.Fenster
                                        Dim Raum As String = FensterPar(m_ActivParameterID).Raum
                                        For Each g As tGrafikObject In GrafikObjects(m_Etage)
                                            ' Each candidate's parameter is looked up by name, so
                                            ' its Raum is compared in the type's own parameter
                                            ' list.
                                            If g.HausObjectTyp = m_ActivObjectTyp AndAlso FensterPar(getParameterIDbyName(eHausObjType.Fenster, g.Name)).Raum = Raum Then
                                                g.Selected = g.Selectable
                                            Else
                                                g.Selected = False
                                            End If
                                        Next
                                    Case eHausObjType.Licht
                                        Dim Raum As String = LichtPar(m_ActivParameterID).Raum
                                        For Each g As tGrafikObject In GrafikObjects(m_Etage)
                                            If g.HausObjectTyp = m_ActivObjectTyp AndAlso LichtPar(getParameterIDbyName(eHausObjType.Licht, g.Name)).Raum = Raum Then
                                                g.Selected = g.Selectable
                                            Else
                                                g.Selected = False
                                            End If
                                        Next
                                End Select
                            End If
                        End If
                End Select
            End If
            m_PicBox.Invalidate()
            ' Focus goes to txt_Dummy after every press, as it does when the mouse enters the
            ' picture box.
            txt_Dummy.Focus()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_PicBox_MouseEnter(sender As Object, e As EventArgs) Handles m_PicBox.MouseEnter
        txt_Dummy.Focus()
    End Sub

    ''' <summary>
    ''' Updates the current pointer position, then applies the drag or hover behaviour of the
    ''' current working mode. Outside edit mode it edits values, zooms or pans. At the end it
    ''' refreshes the hover info.
    ''' </summary>
    Private Sub m_PicBox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_PicBox.MouseMove
        Try
            m_MouseMovePosNoZoom = e.Location
            Dim pktRaster As PointF = Point2Grid(getPointZoom(m_MouseMovePosNoZoom, m_Origin, m_Zoom))
            m_MouseMovePos = pktRaster
            Dim mausIstLinks As Boolean = e.Button = Windows.Forms.MouseButtons.Left
            Dim mausIstRechts As Boolean = e.Button = Windows.Forms.MouseButtons.Right
            ' A left drag counts as a selection box only after moving more than 15 units from the
            ' press point; shorter movements are treated as clicks.
            m_SelectingBoxActiv = mausIstLinks AndAlso getPointDistance(m_MouseDownPos, m_MouseMovePos) > 15

            If m_EditMode Then
                Select Case m_WorkingMode
                    Case eWorkingMode.BeginDraw
                        m_PicBox.Invalidate()

                    ' Keeps the image centred on the cursor. The centre X is the midpoint of
                    ' points 0 and 1, and the centre Y is the midpoint of points 0 and 2. For
                    ' example, corners (0,0), (40,0), (40,20) and a cursor at (100,50) translate
                    ' the path by (80,40).
                    Case eWorkingMode.InsertImage
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        If Not obj Is Nothing AndAlso Not obj.Img(obj.ViewIndex).Image Is Nothing Then
                            Using mtx As New Matrix()
                                mtx.Translate(pktRaster.X - (obj.Path.PathPoints(0).X + obj.Path.PathPoints(1).X) / 2, pktRaster.Y - (obj.Path.PathPoints(0).Y + obj.Path.PathPoints(2).Y) / 2)
                                obj.Path.Transform(mtx)
                                m_PicBox.Invalidate()
                                RestartTimerSaveSettings()
                            End Using
                        End If

                    ' Same centring as for images; the text anchor is moved to the new path centre
                    ' as well.
                    Case eWorkingMode.InsertText
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        If Not obj Is Nothing AndAlso obj.GrafikText.Text <> "" Then
                            Using mtx As New Matrix()
                                mtx.Translate(pktRaster.X - (obj.Path.PathPoints(0).X + obj.Path.PathPoints(1).X) / 2, pktRaster.Y - (obj.Path.PathPoints(0).Y + obj.Path.PathPoints(2).Y) / 2)
                                obj.Path.Transform(mtx)
                                If obj.isText Then obj.GrafikText.Location = getObjectCenter(obj)
                                m_PicBox.Invalidate()
                                RestartTimerSaveSettings()
                            End Using
                        End If

                    ' Only the trailing rubber-band point follows the cursor; fixed vertices are
                    ' untouched until the next click.
                    Case eWorkingMode.Drawing
                        If Not IsNothing(m_newDrawingObject) Then
                            Dim idx As Integer = m_newDrawingObject.Points.Count - 1
                            m_newDrawingObject.Points(idx) = pktRaster
                            m_PicBox.Invalidate()
                            RestartTimerSaveSettings()
                        End If

                    ' The first movement after a grab switches to the active mode and stores one
                    ' undo snapshot, so a whole drag is reverted as one step. The geometry changes
                    ' from the next event on.
                    Case eWorkingMode.BeginMoving
                        m_WorkingMode = eWorkingMode.Moving
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        Call Undo.Store(m_Etage, obj)

                    Case eWorkingMode.BeginPointMoving
                        m_WorkingMode = eWorkingMode.PointMoving
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        Call Undo.Store(m_Etage, obj)

                    ' Adds the change in angle around the rose centre, between the press position
                    ' and the current position, to the rotation held before the drag. Adding 360
                    ' before Mod keeps the result non-negative. For example, old 30, press angle
                    ' 90 and current angle 120 give (360 + 30 + 30) Mod 360 = 60.
                    Case eWorkingMode.WindRoseRotating
                        Dim alpha As Single = getPointAngle(m_WindRoseCenter, m_MouseDownPosNoZoom)
                        Dim beta As Single = getPointAngle(m_WindRoseCenter, m_MouseMovePosNoZoom)
                        m_WindRoseRotation = (360 + m_WindRoseRotationOld + beta - alpha) Mod 360
                        Call setWindRoseRotation()
                        m_PicBox.Invalidate()
                        RestartTimerSaveSettings()

                    Case eWorkingMode.PointMoving
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        If Not obj Is Nothing AndAlso mausIstLinks Then
                            m_HooverObject = Nothing
                            ' For a fixed object nothing moves on this event; a confirmed
                            ' showFixedMessage only clears the flag.
                            If obj.Fixed Then
                                If showFixedMessage() Then
                                    obj.Fixed = False
                                End If
                            Else
                                If Not obj.Path Is Nothing Then
                                    If obj.isImage Then
                                        ' Rotates by the change in angle of the grabbed corner
                                        ' around the object's centre, rounded to whole degrees by
                                        ' CInt.
                                        If m_ImageRotateMode Then
                                            Dim alpha As Single = getPointAngle(obj.Path.PathPoints(m_ActivPoint), m_SingleObjectCenter)
                                            Dim beta As Single = getPointAngle(pktRaster, m_SingleObjectCenter)
                                            TransformObject(eRotateFlipZoom.Rotate, CInt(beta - alpha), True)
                                        Else
                                            ' Scales by the ratio of distances from the centre.
                                            ' For example, a corner 50 units away dragged to 75
                                            ' gives a factor of 1.5.
                                            Dim dLast As Single = getPointDistance(obj.Path.PathPoints(m_ActivPoint), m_SingleObjectCenter)
                                            Dim dNew As Single = getPointDistance(pktRaster, m_SingleObjectCenter)
                                            zoomImgBounds(obj, dNew / dLast, m_SingleObjectCenter)
                                        End If
                                    Else
                                        ' Other shapes simply get the grabbed vertex replaced by
                                        ' the cursor point, and the path is rebuilt.
                                        Dim l As New List(Of PointF)
                                        l = obj.Path.PathPoints.ToList()
                                        l(m_ActivPoint) = pktRaster
                                        editGraficsPath(obj, l)
                                    End If
                                End If
                            End If
                            m_PicBox.Invalidate()
                            RestartTimerSaveSettings()
                        End If

                    ' The move is incremental. Each event shifts the selection by the distance
                    ' from the anchor, then the anchor is set to the pointer. For example, anchor
                    ' (10,10) and pointer (14,12) shift by (4,2), and the anchor becomes (14,12).
                    Case eWorkingMode.Moving
                        If mausIstLinks Then
                            m_HooverObject = Nothing
                            Dim isOK As Boolean = False
                            Dim diffX As Single
                            Dim diffY As Single
                            ' When a fixed object is selected and the user confirms, diffX and
                            ' diffY stay 0. This event therefore only clears the Fixed flags, and
                            ' movement starts with the next event.
                            If isFixedObjectInSelection() Then
                                isOK = showFixedMessage()
                            Else
                                isOK = True
                                diffX = pktRaster.X - m_MouseDownPos.X
                                diffY = pktRaster.Y - m_MouseDownPos.Y
                            End If

                            If isOK Then
                                For Each obj As tGrafikObject In GrafikObjects(m_Etage)
                                    If obj.Selected Then
                                        obj.Fixed = False
                                        Using mtx As New Matrix()
                                            mtx.Translate(diffX, diffY)
                                            obj.Path.Transform(mtx)
                                            If obj.isText Then obj.GrafikText.Location = New PointF(obj.GrafikText.Location.X + diffX, obj.GrafikText.Location.Y + diffY)
                                            ' Resetting the anchor inside the loop still gives
                                            ' every selected object the same delta, because diffX
                                            ' and diffY were computed once before the loop.
                                            m_MouseDownPos = pktRaster
                                            Call setParentRoom(obj, True)
                                            Call setFensterSonneWinkel(obj)
                                        End Using
                                    End If
                                Next
                                TimerAutoMover.Start()
                            End If
                            m_SelectedObjectCenter = getSelectedObjectCenter()
                            m_PicBox.Invalidate()
                            RestartTimerSaveSettings()
                        End If

                    Case eWorkingMode.BeginMeasuring
                        TimerAutoMover.Start()
                        m_PicBox.Invalidate()

                    Case eWorkingMode.Measuring
                        m_MeasureLineEnd = pktRaster
                        TimerAutoMover.Start()
                        m_PicBox.Invalidate()

                    Case eWorkingMode.FinishMeasuring
                        m_PicBox.Invalidate()

                    ' The origin shifts by the screen drag distance times the zoom. For example,
                    ' dragging 20 pixels left at zoom 2 raises origin X by 40. setOriginBounds
                    ' then applies its bounds.
                    Case eWorkingMode.ScrollingX
                        m_Origin.X = m_OriginOld.X + (m_MouseDownPosNoZoom.X - m_MouseMovePosNoZoom.X) * m_Zoom
                        Call setOriginBounds()
                        m_PicBox.Invalidate()

                    Case eWorkingMode.ScrollingY
                        Dim r As RectangleF = m_ScrollBarY.GetBounds
                        m_Origin.Y = m_OriginOld.Y + (m_MouseDownPosNoZoom.Y - m_MouseMovePosNoZoom.Y) * m_Zoom
                        Call setOriginBounds()
                        m_PicBox.Invalidate()

                    ' Maps the pointer's height on the zoom bar to a zoom value. For example, bar
                    ' bottom 300 and height 240 with the pointer at Y 190 give (300 - 10 - 190) /
                    ' 200 * 10 = 5.
                    Case eWorkingMode.Zooming
                        Dim r As RectangleF = m_ZoomBar.GetBounds
                        m_Zoom = (r.Bottom - 10 - m_MouseMovePosNoZoom.Y) / (r.Height - 40) * 10
                        ' When setLimit returns True, the origin is rescaled around m_ZoomCenter
                        ' by the old-to-new zoom ratio. For example, centre X 100, old origin X 0,
                        ' old zoom 2 and new zoom 4 give (100 + 0) * 2 / 4 - 100 = -50.
                        If setLimit(m_Zoom, 1, 10) Then m_Origin = New PointF((m_ZoomCenter.X + m_OriginOld.X) * m_ZoomOld / m_Zoom - m_ZoomCenter.X, (m_ZoomCenter.Y + m_OriginOld.Y) * m_ZoomOld / m_Zoom - m_ZoomCenter.Y)
                        m_PicBox.Invalidate()

                    ' With no working mode: a right drag zooms with Ctrl or pans with Shift, and a
                    ' left drag draws and applies the selection box. With no button pressed, the
                    ' cursor is chosen by priority: scrollbars (only when zoomed in), zoom bar,
                    ' wind rose, then the first selected object's vertices or body.
                    Case eWorkingMode.None
                        m_Cursor = Cursors.Default
                        If mausIstRechts Then
                            Select Case Control.ModifierKeys
                                Case Keys.Control
                                    m_Cursor = New Cursor(My.Resources.Lupe.Handle)
                                    Call setZoom()
                                Case Keys.Shift
                                    m_Cursor = Cursors.SizeAll
                                    Call setOrigin()
                            End Select
                            setOriginBounds()
                            m_PicBox.Invalidate()
                        ElseIf mausIstLinks Then
                            ' The selection rectangle is kept in raw screen coordinates, built
                            ' from the press and current positions in either drag direction.
                            m_SelectingBox = getRectangleFromPoints(m_MouseMovePosNoZoom, m_MouseDownPosNoZoom)
                            If m_SelectingBoxActiv Then
                                Call selectObjectsInBox()
                            End If
                            m_PicBox.Invalidate()
                        Else
                            If m_ScrollBarX.IsVisible(m_MouseMovePosNoZoom) And m_Zoom > 1 Then
                                m_Cursor = Cursors.SizeWE
                            ElseIf m_ScrollBarY.IsVisible(m_MouseMovePosNoZoom) And m_Zoom > 1 Then
                                m_Cursor = Cursors.SizeNS
                            ElseIf m_ZoomBar.IsVisible(m_MouseMovePosNoZoom) Then
                                m_Cursor = New Cursor(My.Resources.Lupe.Handle)
                            ElseIf m_WindRose.Path.IsVisible(m_MouseMovePosNoZoom) Then
                                m_Cursor = Cursors.Hand
                            ElseIf getSelectedObjectCount() Then
                                Dim obj As tGrafikObject = getFirstSelectedObject()
                                ' The path is cloned so that widening does not alter the object.
                                ' Unfilled non-image shapes are widened by their line width, so
                                ' hovering over the stroke counts as being on the object.
                                Dim p As GraphicsPath = obj.Path.Clone
                                If Not obj.isImage And Not obj.Filled Then
                                    Dim pen As New Pen(Color.Black, obj.Pen(0).Width)
                                    p.Widen(pen)
                                    pen.Dispose()
                                End If
                                Dim pktCenter As PointF = getObjectCenter(obj)
                                ' Text objects never get resize cursors; for them only the move
                                ' cursor over the body applies.
                                Dim idx As Integer = getSelectedObjectPoint(obj.Path, m_MouseMovePos)
                                If idx >= 0 And Not obj.isText Then
                                    ' The cursor is picked from the vertex's angle around the
                                    ' object's centre: near horizontal gives SizeWE, near vertical
                                    ' SizeNS, and the diagonals SizeNWSE or SizeNESW. For example,
                                    ' 45 degrees gives SizeNWSE. At a shared boundary such as 20
                                    ' the earlier branch wins.
                                    Dim alpha As Single = getPointAngle(pktCenter, obj.Path.PathPoints(idx))
                                    If (alpha >= 0 AndAlso alpha <= 20) OrElse (alpha >= 160 AndAlso alpha <= 200) OrElse (alpha >= 340 AndAlso alpha <= 360) Then
                                        m_Cursor = Cursors.SizeWE

                                    ElseIf (alpha >= 70 AndAlso alpha <= 110) OrElse (alpha >= 250 AndAlso alpha <= 290) Then
                                        m_Cursor = Cursors.SizeNS

                                    ElseIf (alpha >= 20 AndAlso alpha <= 70) OrElse (alpha >= 200 AndAlso alpha <= 250) Then
                                        m_Cursor = Cursors.SizeNWSE

                                    ElseIf (alpha >= 110 AndAlso alpha <= 160) OrElse (alpha >= 290 AndAlso alpha <= 340) Then
                                        m_Cursor = Cursors.SizeNESW
                                    End If

                                ElseIf p.IsVisible(m_MouseMovePos) Then
                                    m_Cursor = Cursors.SizeAll
                                End If
                                p.Dispose()
                            End If
                        End If
                        m_PicBox.Cursor = m_Cursor
                End Select
            Else
                ' Outside edit mode only left drags have an effect here.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If m_ObjectValueEditActiv Then
                        Dim obj As tGrafikObject = getFirstSelectedObject()
                        ' The vertical drag distance is limited to 0..100. Value1 becomes 100
                        ' minus the distance, or Value2 becomes the distance with Shift. For
                        ' example, dragging down 30 sets Value1 to 70, and any upward drag sets it
                        ' to 100.
                        Dim v As Single = m_MouseMovePos.Y - m_MouseDownPos.Y
                        setLimit(v, 0, 100)
                        If ModifierKeys = Keys.Shift Then
                            obj.Value2 = CInt(v)
                        Else
                            obj.Value1 = CInt(100 - v)
                        End If
                    Else
                        ' Ctrl+Shift zooms and Ctrl pans. With any other modifiers the handler
                        ' returns here, which also skips the hover update below.
                        Select Case Control.ModifierKeys
                            Case Keys.Control Or Keys.Shift
                                setZoom()
                                setLimit(m_Zoom, 1, 10)
                            Case Keys.Control
                                setOrigin()
                            Case Else
                                Exit Sub
                        End Select
                        setOriginBounds()
                    End If
                    m_PicBox.Invalidate()
                End If
            End If

            ' Hover info clears the previous hover object and segment, then records the object and
            ' path segment under the pointer. It repaints when something was shown before or is
            ' shown now, so moving off an object also erases its highlight.
            If chk_ShowObjectInfo.Checked Then
                Dim doRefresh As Boolean = Not m_HooverObject.Line Is Nothing OrElse Not m_HooverObject.Obj Is Nothing
                If doRefresh Then
                    m_HooverObject.Line = Nothing
                    m_HooverObject.Obj = Nothing
                End If
                Dim o As tGrafikObject = getMouseMovePosObject(pktRaster)
                If Not o Is Nothing Then
                    m_HooverObject.Obj = o
                    m_HooverObject.Line = getPathSegment(o, pktRaster)
                    doRefresh = True
                End If
                If doRefresh Then m_PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
