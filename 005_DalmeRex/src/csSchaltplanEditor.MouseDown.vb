' Handles the mouse entering, double-clicking and pressing on the schematic picture box of the
' editor control. Both click handlers turn the pixel location into unsnapped drawing coordinates
' using zoom and origin, then into grid-snapped coordinates, and keep all three in class fields
' that other handlers in the class share. MouseDown dispatches on the current working mode: when
' idle it hit-tests objects and picks the next mode, while insert, paste and wire modes are
' confirmed with the left button or cancelled with the right. Exceptions go to storeException
' instead of propagating.
Option Explicit On
Option Strict On

Partial Public Class csSchaltplanEditor

    Inherits System.Windows.Forms.UserControl

#Region "Deklarationen"

    ''' <summary>
    ''' Both fields stay Nothing until LupeCursor is first read; after that they are reused for the
    ''' life of the control.
    ''' </summary>
    Private m_LupeIcon As Icon = Nothing
    Private m_LupeCursor As Cursor = Nothing
    ''' <summary>
    ''' One magnifier cursor for all uses. The icon is kept with it, because the cursor does not
    ''' own the icon's handle and the icon frees that handle when it is collected.
    ''' </summary>
    Private ReadOnly Property LupeCursor As Cursor
        Get
            ' In a single-line If, every colon-joined statement belongs to the Then part, so the
            ' icon is loaded and the cursor built only on the first read, and later reads return
            ' the same cursor.
            If m_LupeCursor Is Nothing Then m_LupeIcon = My.Resources.Resources.Lupe : m_LupeCursor = New Cursor(m_LupeIcon.Handle)
            Return m_LupeCursor
        End Get
    End Property

#End Region

#Region "Mouse Down + Enter + DoubleClick"

    ''' <summary>
    ''' Clears any hover highlight left in the library panel by parking the rectangle at (-2,-2)
    ''' with size 1x1, outside the visible area, then repaints both side panels so they draw without
    ''' it.
    ''' </summary>
    Private Sub m_PicBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_PicBox.MouseEnter

        Try

            m_LibHooverRec = New Rectangle(-2, -2, 1, 1)
            m_PicLib.Invalidate()
            m_PicTools.Invalidate()
            txtDummy.Focus()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hit-tests in a fixed order (components, selected wires, text boxes, strings) and acts on the
    ''' first hit only. If nothing is hit, it calls setZoomAllObjects instead.
    ''' </summary>
    Private Sub m_PicBox_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicBox.MouseDoubleClick

        Try

            If e.Button <> MouseButtons.Left Then Exit Sub
            If Me.Sheets.Count = 0 Then Exit Sub
            ' Components, text boxes and strings are tested with the unsnapped point; wires are
            ' tested with the grid-snapped point.
            Me.m_MouseDownPosNoZoom = CType(e.Location, PointF)
            Me.m_MouseDownPosNoGrid = getPointZoom(Me.m_MouseDownPosNoZoom, Me.m_Origin, Me.m_Zoom)
            Me.m_MouseDownPos = Point2Grid(Me.m_MouseDownPosNoGrid)
            ' The 20-wide pen is the hit tolerance for wires: IsOutlineVisible accepts points
            ' within about half the pen width of the wire path. Every Exit Sub below still leaves
            ' through the Using block, so the pen is disposed on each path.
            Using PenCheck As Pen = New Pen(Brushes.Black, 20)

            For i As Integer = 0 To Me.Sheets(curSheet).Component.Count - 1
                If Me.Sheets(curSheet).Component(i).BodyPath.IsVisible(Me.m_MouseDownPosNoGrid) Then
                    Dim tComp As clComponentObject = Me.Sheets(curSheet).Component(i)
                    ' A Taster has its output set to 1. The pin is read into a local, changed and
                    ' assigned back through Outport, so the change takes effect whether or not the
                    ' property hands out a copy.
                    If tComp.CompType = eCompType.Taster Then
                        Dim tOut As clComponentPin = tComp.Outport
                        tOut.Value = 1
                        tComp.Outport = tOut
                    Else
                        ' After editing, the component is written back to its list slot.
                        ' moveComponentWires is then called with a zero offset for index i, so the
                        ' attached wires are processed without moving the component.
                        editProperties(tComp)
                        Me.Sheets(curSheet).Component(i) = tComp
                        moveComponentWires(i, 0, 0, True)
                    End If
                    Exit Sub
                End If
            Next

            ' Only selected wires count. WinForms raises MouseDown before MouseDoubleClick, and in
            ' edit mode that press has already selected the wire under the cursor.
            For i As Integer = 0 To Me.Sheets(curSheet).Wire.Count - 1
                If Me.Sheets(curSheet).Wire(i).Selected Then
                    If Me.Sheets(curSheet).Wire(i).LinePath.IsOutlineVisible(Me.m_MouseDownPos, PenCheck) Then
                        If Me.Sheets(curSheet).Wire(i).ConnectionError Then
                            MessageBox.Show(Me.Sheets(curSheet).Wire(i).ErrorMessage, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            ' MouseDown resets this to 0, so it holds the net of the latest
                            ' double-click only until the next press.
                            Me.m_DoubleClickNetID = Me.Sheets(curSheet).Wire(i).NetID
                        End If
                        Exit Sub
                    End If
                End If
            Next

            For i As Integer = 0 To Me.Sheets(curSheet).TextBox.Count - 1
                If Me.Sheets(curSheet).TextBox(i).SelectPath.IsVisible(Me.m_MouseDownPosNoGrid) Then
                    editProperties(Me.Sheets(curSheet).TextBox(i))
                    Exit Sub
                End If
            Next

            For i As Integer = 0 To Me.Sheets(curSheet).TextString.Count - 1
                If Me.Sheets(curSheet).TextString(i).StringPath.IsVisible(Me.m_MouseDownPosNoGrid) Then
                    editProperties(Me.Sheets(curSheet).TextString(i))
                    Exit Sub
                End If
            Next

            ' Reached only when no object contains the point.
            setZoomAllObjects(False, 1)
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub m_PicBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicBox.MouseDown

        Try

            ' Without sheets there is nothing to hit-test, and the help-text and repaint steps at
            ' the end are skipped as well.
            If Me.Sheets.Count = 0 Then Exit Sub
            Me.m_MouseDownPosNoZoom = CType(e.Location, PointF)
            Me.m_MouseDownPosNoGrid = getPointZoom(Me.m_MouseDownPosNoZoom, Me.m_Origin, Me.m_Zoom)
            Me.m_MouseDownPos = Point2Grid(Me.m_MouseDownPosNoGrid)
            Me.m_DoubleClickNetID = 0
            ' The move position starts at the press point, so later movement is measured from
            ' here. Origin and zoom are saved as they were at the press.
            Me.m_MouseMovePos = Me.m_MouseDownPos
            Me.m_MouseMovePosNoZoom = Me.m_MouseDownPosNoZoom
            Me.m_OriginOld = Me.m_Origin
            Me.m_ZoomOld = Me.m_Zoom
            Me.m_SelectedCompType = eCompType._None

            ' Clears the value tracker on every press; the component branch below shows it again
            ' for the clicked component.
            showValueTracker(Nothing)

            ' Outside edit mode the press goes on only when the working mode is ZoomFrame or the
            ' enum's default value (comparing an enum with Nothing tests for zero). This Exit Sub
            ' also skips the finishing steps at the end.
            If Not Me.m_EditMode And Me.m_WorkingMode <> eWorkingMode.ZoomFrame And Me.m_WorkingMode <> Nothing Then Exit Sub

            Select Case Me.m_WorkingMode

                Case eWorkingMode.ZoomFrame

                    Me.m_SetLupeActiv = True

                Case eWorkingMode.None

                    ' The check is for Ctrl alone. With Ctrl+Shift, ModifierKeys is not equal to
                    ' Keys.Control, so the press still takes this branch.
                    If e.Button = MouseButtons.Left And Control.ModifierKeys <> Keys.Control Then

                        Dim o As Object = getObjectFromLocation(Me.m_MouseDownPosNoGrid)
                        Dim newWorkingMode As eWorkingMode = eWorkingMode.None

                        ' A click on empty space clears the selection. A selection box starts only
                        ' in edit mode, and the finishing steps still run because of Exit Select.
                        If IsNothing(o) Then
                            setAllSelectStatus(False)
                            Me.m_SelectingBoxActiv = Me.m_EditMode
                            Me.m_WorkingMode = eWorkingMode.None
                            Exit Select
                        End If

                        ' Matches the exact runtime type, so an instance of a derived class would
                        ' match no case.
                        Select Case o.GetType

                            Case GetType(clComponentObject)

                                Dim tComp As clComponentObject = CType(o, clComponentObject)

                                If Not Me.m_EditMode And tComp.CompType = eCompType.Taster Then
                                    Dim tOut As clComponentPin = tComp.Outport
                                    tOut.Value = 1
                                    tComp.Outport = tOut
                                Else
                                    ' Clicking an object that is already selected, or holding
                                    ' Shift, keeps the current selection, so a group can be
                                    ' dragged together.
                                    If Not tComp.Selected And Control.ModifierKeys <> Keys.Shift Then
                                        setAllSelectStatus(False)
                                    End If
                                    tComp.Selected = Me.m_EditMode
                                    showValueTracker(tComp)
                                    o = tComp
                                    newWorkingMode = eWorkingMode.MoveComponent
                                End If

                            Case GetType(clComponentPin)

                                If Not Me.m_EditMode Then Exit Select
                                Dim tPin As clComponentPin = CType(o, clComponentPin)
                                ' The wire starts with three points at the pin: the start, a
                                ' corner and the free end. This matches the layout DrawWire keeps,
                                ' where the last point follows the mouse and the one before it is
                                ' the right-angle corner.
                                Me.newWireObject = New clNewWireObject
                                Me.newWireObject.Points.Add(tPin.Location)
                                Me.newWireObject.Points.Add(tPin.Location)
                                Me.newWireObject.Points.Add(tPin.Location)
                                Me.newWireObject.StartNode = getCompPin4Location(tPin.Location, tPin.Parent)
                                Me.newWireObject.StartNodeNetID = getCompPinNetID(Me.newWireObject.StartNode)
                                ' The first leg of a new wire runs along X.
                                Me.m_DrawDir.Dir = eDrawDir.X

                                If Me.m_EditMode Then
                                    Me.m_WorkingMode = eWorkingMode.DrawWire
                                End If

                            Case GetType(clWireObject)

                                If Not Me.m_EditMode Then Exit Select
                                Dim tWire As clWireObject = CType(o, clWireObject)
                                If Not tWire.Selected And Control.ModifierKeys <> Keys.Shift Then
                                    setAllSelectStatus(False)
                                End If

                                newWorkingMode = eWorkingMode.None
                                tWire.Selected = True
                                ' Remembers which segment of the wire lies under the snapped press
                                ' point.
                                Me.m_ActiveWireSegment = getWireSegment(tWire, Me.m_MouseDownPos)
                                newWorkingMode = eWorkingMode.MoveWireSegment
                                o = tWire

                            Case GetType(clTextBoxObject)

                                If Not Me.m_EditMode Then Exit Select
                                Dim tTextBox As clTextBoxObject = CType(o, clTextBoxObject)
                                If Not tTextBox.Selected And Control.ModifierKeys <> Keys.Shift Then
                                    setAllSelectStatus(False)
                                End If

                                ' A border index of 0 or more set before this press means a border
                                ' was grabbed, so the border is moved. Otherwise the whole box
                                ' moves, and with MoveCompsInside the objects inside
                                ' m_ActiveTextBoxObject are selected as well.
                                If Me.m_ActiveTextBoxSegment >= 0 Then
                                    newWorkingMode = eWorkingMode.MoveTextBoxBorder
                                Else
                                    newWorkingMode = eWorkingMode.MoveTextBox
                                    If tTextBox.MoveCompsInside Then
                                        selectObjectsInTextBox(Me.m_ActiveTextBoxObject)
                                    End If
                                End If

                                tTextBox.Selected = True
                                o = tTextBox

                            Case GetType(clStringObject)

                                If Not Me.m_EditMode Then Exit Select
                                Dim sString As clStringObject = CType(o, clStringObject)
                                If Not sString.Selected And Control.ModifierKeys <> Keys.Shift Then
                                    setAllSelectStatus(False)
                                End If

                                newWorkingMode = eWorkingMode.MoveString
                                sString.Selected = True
                                o = sString

                        End Select

                        ' Shift takes priority over the mode just chosen, even over DrawWire from
                        ' the pin case: the selection is copied and copy mode starts.
                        If Control.ModifierKeys = Keys.Shift Then
                            CopySelectedObjectsToClipBoard(Nothing)
                            Me.m_WorkingMode = eWorkingMode.CopyObjects
                            Exit Select
                        End If

                        ' The pin case has already set DrawWire directly. Otherwise the chosen
                        ' mode is adopted only in edit mode.
                        If Me.m_WorkingMode = eWorkingMode.DrawWire Then

                        Else
                            If Me.m_EditMode Then
                                Me.m_WorkingMode = newWorkingMode
                            End If
                        End If

                    ElseIf e.Button = MouseButtons.Right Then

                        If Control.ModifierKeys = Keys.Control Then
                            Me.m_Cursor = Me.LupeCursor
                            ' Pixel position divided by zoom, minus origin. For example, pixel
                            ' (200,100) at zoom 2 with origin (10,5) gives (90,45).
                            Me.m_ZoomCenter = New PointF(Me.m_MouseDownPosNoZoom.X / Me.m_Zoom - Me.m_Origin.X, Me.m_MouseDownPosNoZoom.Y / Me.m_Zoom - Me.m_Origin.Y)
                        Else
                            Me.m_Cursor = Cursors.SizeAll
                        End If

                    End If

                ' Left confirms the component: it is connected, an undo snapshot is stored and the
                ' mode returns to None. Right discards it, which relies on the pending component
                ' being the last entry in the list.
                Case eWorkingMode.InsertComponent

                    If e.Button = MouseButtons.Left Then
                        autoConnectComponent()
                        Me.UndoStore(True)
                        Me.m_WorkingMode = eWorkingMode.None
                    ElseIf e.Button = MouseButtons.Right Then
                        Me.Sheets(curSheet).Component.RemoveAt(Me.Sheets(curSheet).Component.Count - 1)
                        Me.m_WorkingMode = eWorkingMode.None
                    End If

                ' As with components, right removes the last text box, so it must be the pending
                ' one.
                Case eWorkingMode.InsertTextBox

                    If e.Button = MouseButtons.Left Then
                        Me.m_WorkingMode = eWorkingMode.None
                        Me.UndoStore(True)
                    ElseIf e.Button = MouseButtons.Right Then
                        Me.Sheets(curSheet).TextBox.RemoveAt(Me.Sheets(curSheet).TextBox.Count - 1)
                        Me.m_WorkingMode = eWorkingMode.None
                    End If

                ' Right removes the last string, so it must be the pending one.
                Case eWorkingMode.InsertString

                    If e.Button = MouseButtons.Left Then
                        Me.m_WorkingMode = eWorkingMode.None
                        Me.UndoStore(True)
                    ElseIf e.Button = MouseButtons.Right Then
                        Me.Sheets(curSheet).TextString.RemoveAt(Me.Sheets(curSheet).TextString.Count - 1)
                        Me.m_WorkingMode = eWorkingMode.None
                    End If

                ' Only the left button pastes, but any button ends paste mode.
                Case eWorkingMode.ClipBoardPaste

                    If e.Button = MouseButtons.Left Then
                        ClipBoardPaste()
                    End If
                    Me.m_WorkingMode = eWorkingMode.None

                Case eWorkingMode.BeginWire

                    ' A left press away from a snap point does nothing and leaves the editor in
                    ' BeginWire. Here the start node is resolved by location alone, with no parent
                    ' component.
                    If e.Button = MouseButtons.Left Then
                        If Me.m_SnapPointActiv Then
                            Me.newWireObject = New clNewWireObject
                            Me.newWireObject.Points.Add(Me.m_SnapPoint)
                            Me.newWireObject.Points.Add(Me.m_SnapPoint)
                            Me.newWireObject.Points.Add(Me.m_SnapPoint)
                            Me.newWireObject.StartNode = getCompPin4Location(Me.m_SnapPoint)
                            Me.newWireObject.StartNodeNetID = getCompPinNetID(Me.newWireObject.StartNode)
                            Me.m_DrawDir.Dir = eDrawDir.X
                            Me.m_WorkingMode = eWorkingMode.DrawWire
                        End If

                    ElseIf e.Button = MouseButtons.Right Then
                        Me.newWireObject.Clear()
                        Me.m_Cursor = Cursors.Default
                        Me.m_WorkingMode = eWorkingMode.None
                    End If

                Case eWorkingMode.DrawWire

                    If e.Button = MouseButtons.Left Then

                        If Me.m_SnapPointActiv Then
                            ' Ending on a snap point stores the wire, then processes the wires of
                            ' the component where it started.
                            addWire(True)
                            moveComponentWires(getComp4ID(Me.newWireObject.StartNode.ComponentID), 0, 0, True)
                        Else
                            ' Otherwise the press adds a bend. The last point becomes the new free
                            ' end, and the one before it becomes the right-angle corner.
                            Me.newWireObject.Points.Add(Me.m_MouseDownPos)
                            Me.newWireObject.Smooth()
                            Dim i As Integer = Me.newWireObject.Points.Count - 1
                            If i > 1 Then
                                If Me.m_DrawDir.Dir = eDrawDir.X Then
                                    ' For example, with Points(i-2) at (0,0), a click at (40,30)
                                    ' in X direction puts the corner at (40,0). The direction then
                                    ' swaps to vertical and the last point follows the current
                                    ' mouse position.
                                    Me.newWireObject.Points(i - 1) = New PointF(Me.m_MouseDownPos.X, Me.newWireObject.Points(i - 2).Y)
                                Else
                                    Me.newWireObject.Points(i - 1) = New PointF(Me.newWireObject.Points(i - 2).X, Me.m_MouseDownPos.Y)
                                End If
                                Me.m_DrawDir.Swap()
                                Me.newWireObject.Points(i) = Me.m_MouseMovePos
                            End If
                        End If

                    ElseIf e.Button = MouseButtons.Right Then

                        Me.newWireObject.Clear()
                        Me.m_Cursor = Cursors.Default
                        Me.m_WorkingMode = eWorkingMode.None

                    End If

            End Select

            ' Runs after every path that leaves through Exit Select or finishes the Select
            ' normally. The help text is refreshed at once, and the timer is restarted so it runs
            ' a full interval. The control is repainted, focus returns to txtDummy and the
            ' selection list is rebuilt.
            TimerHelpText_Tick(Nothing, Nothing)
            TimerHelpText.[Stop]()
            TimerHelpText.Start()
            Me.m_PicBox.Invalidate()
            Me.txtDummy.Focus()
            getSelectedObjects()

        Catch ex As Exception
            ' An exception also skips the finishing steps above.
            storeException(ex, Nothing)
        End Try

    End Sub

#End Region

End Class
