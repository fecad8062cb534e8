' Handles keyboard, mouse-wheel, timer and slider input for the schematic editor control. Key
' presses arrive through the hidden txtDummy text box: its KeyDown handler maps shortcuts onto the
' current sheet, the selection and m_WorkingMode, then clears and refocuses the box so it keeps
' receiving keys. KeyDown, KeyUp and the mouse-wheel handler share the zoom baseline fields
' m_MouseDownPosNoZoom, m_OriginOld, m_ZoomOld and m_ZoomCenter. Two timers cycle the status-bar
' help text and pan the view while the mouse is near the picture box edge. The value slider writes
' into the output pin of the component whose ID is held in its Tag.
Imports System.ComponentModel

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

#Region "private Class attributes"
    '=========================

#End Region

#Region "public properties"
    '=======================


    Private Sub txtDummy_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDummy.KeyDown
        Try
            ' sch is True when nothing is selected. The arrow and plus/minus keys then pan or zoom
            ' the whole view; otherwise they act on the selection.
            Dim sch As Boolean = Not isAnyObjectSelected()
            ' While a selection box is being dragged, any key only re-evaluates the box: Shift
            ' gives Touching mode, anything else gives Overlap. The early exit skips the reset
            ' block at the end, so the box stays active.
            If Me.m_SelectingBoxActiv Then
                If Control.ModifierKeys = Keys.Shift Then
                    m_SelectingBoxMode = eSelectingBoxMode.Touching
                Else
                    m_SelectingBoxMode = eSelectingBoxMode.Overlap
                End If
                Me.selectObjectsInBox()
                m_PicBox.Invalidate()
                Exit Sub
            End If

            Select Case e.KeyCode

                Case Keys.Z
                    If e.Control And m_EditMode Then
                        Dim curUndo As clUndo = Sheets(Me.curSheet).Undo
                        ' The pointer is stepped back first and then checked against 0..Count-1.
                        ' UndoRecall runs only for an index inside the stored data, and setLimit
                        ' is then given the same bounds. For example, with 3 entries and the
                        ' pointer at 0, it becomes -1, no recall happens, and the limit call is
                        ' applied with the range 0..2.
                        curUndo.Pointer -= 1
                        Dim accessible As Boolean = isinLimit(Of Integer)(Sheets(Me.curSheet).Undo.Pointer, 0, Sheets(Me.curSheet).Undo.Data.Count - 1)
                        If accessible Then UndoRecall()
                        setLimit(Of Integer)(Sheets(Me.curSheet).Undo.Pointer, 0, Sheets(Me.curSheet).Undo.Data.Count - 1)
                    End If

                Case Keys.Y
                    If Me.m_EditMode AndAlso e.Control Then
                        Dim curUndo As clUndo = Sheets(Me.curSheet).Undo
                        ' Redo mirrors Ctrl+Z: the pointer moves forward, recall happens only
                        ' inside 0..Count-1, and the same bounds are passed to setLimit
                        ' afterwards.
                        curUndo.Pointer += 1
                        Dim accessible As Boolean = isinLimit(Of Integer)(Sheets(Me.curSheet).Undo.Pointer, 0, Sheets(Me.curSheet).Undo.Data.Count - 1)
                        If accessible Then UndoRecall()
                        setLimit(Of Integer)(Sheets(Me.curSheet).Undo.Pointer, 0, Sheets(Me.curSheet).Undo.Data.Count - 1)
                    End If

                Case Keys.I
                    If e.Control And m_EditMode Then ImportObjects()

                Case Keys.E
                    If e.Control Then ExportObjects()

                Case Keys.S
                    If e.Control Then saveObjectsToReg(False)

                Case Keys.C
                    If e.Control Then CopySelectedObjectsToClipBoard(Nothing)

                ' X without Control, or outside edit mode, mirrors the selection just as M does.
                ' Ctrl+X copies to the clipboard before removing, so the removed objects remain
                ' available for pasting.
                Case Keys.X
                    If Me.m_EditMode AndAlso e.Control Then
                        CopySelectedObjectsToClipBoard(Nothing)
                        removeObjects(True)
                    Else
                        Me.mirrorSelectedObjects()
                    End If

                Case Keys.V
                    If e.Control And m_EditMode Then
                        ' Clipboard components are reset before pasting. Paste mode is entered
                        ' only if at least one of the four clipboard lists holds objects; the
                        ' actual placement is left to that working mode.
                        For n As Integer = 0 To Me.ClipBoardComponentObjects.Count - 1
                            ClipBoardComponentObjects(n).ResetValue()
                        Next
                        If Me.ClipBoardComponentObjects.Count > 0 Or Me.ClipBoardWireObjects.Count > 0 Or Me.ClipBoardTextBoxObjects.Count > 0 Or Me.ClipBoardStringObjects.Count > 0 Then m_WorkingMode = eWorkingMode.ClipBoardPaste
                    End If
                    ' checkCompPinLogic runs for every V press, whether or not Control was held.
                    checkCompPinLogic()

                Case Keys.Delete
                    removeObjects(True)

                Case Keys.M
                    Me.mirrorSelectedObjects()

                Case Keys.Escape
                    ' Escape first stops the edge auto-pan timer and then undoes whatever the
                    ' current working mode was doing.
                    Me.m_TimerAutoMover.Stop()
                    With Me
                        Select Case m_WorkingMode

                            Case eWorkingMode.None
                                setAllSelectStatus(False)

                            Case eWorkingMode.InsertComponent
                                ' An insert mode has already appended the new object to the end of
                                ' its list, so cancelling removes the last element.
                                Sheets(Me.curSheet).Component.RemoveAt(Sheets(Me.curSheet).Component.Count - 1)

                            Case eWorkingMode.InsertTextBox
                                Sheets(Me.curSheet).TextBox.RemoveAt(Sheets(Me.curSheet).TextBox.Count - 1)

                            Case eWorkingMode.InsertString
                                Sheets(Me.curSheet).TextString.RemoveAt(Sheets(Me.curSheet).TextString.Count - 1)

                            Case eWorkingMode.MoveComponent
                                For n As Integer = 0 To Sheets(Me.curSheet).Component.Count - 1
                                    If Sheets(Me.curSheet).Component(n).Selected Then
                                        Dim comp As clComponentObject = Sheets(Me.curSheet).Component(n)
                                        ' Each selected component returns to PrevPos.
                                        ' moveComponentWires with a zero offset and True then
                                        ' re-routes the attached wires to match the restored
                                        ' position.
                                        comp.Location = comp.PrevPos
                                        Sheets(Me.curSheet).Component(n) = comp
                                        moveComponentWires(n, 0, 0, True)
                                    End If
                                Next

                            Case eWorkingMode.MoveTextBox
                                For n As Integer = 0 To Sheets(Me.curSheet).TextBox.Count - 1
                                    If Sheets(Me.curSheet).TextBox(n).Selected Then
                                        Dim txtBoxObj As clTextBoxObject = Sheets(Me.curSheet).TextBox(n)
                                        txtBoxObj.Location = txtBoxObj.PrevPos
                                        Sheets(Me.curSheet).TextBox(n) = txtBoxObj
                                        m_WorkingMode = eWorkingMode.None
                                    End If
                                Next

                            Case eWorkingMode.MoveString
                                For n As Integer = Sheets(Me.curSheet).TextString.Count - 1 To 0 Step -1
                                    If Sheets(Me.curSheet).TextString(n).Selected Then
                                        Dim strObj As clStringObject = Sheets(Me.curSheet).TextString(n)
                                        strObj.Location = strObj.PrevPos
                                        Sheets(Me.curSheet).TextString(n) = strObj
                                        m_WorkingMode = eWorkingMode.None
                                    End If
                                Next

                            Case eWorkingMode.DrawWire
                                newWireObject.Clear()

                            Case eWorkingMode.MoveWireSegment
                                ' Every wire on the sheet, selected or not, has its path rebuilt
                                ' from PrevLinePath, which drops any partial segment move.
                                For n As Integer = 0 To Sheets(Me.curSheet).Wire.Count - 1
                                    Dim wireObj As clWireObject = Sheets(Me.curSheet).Wire(n)
                                    wireObj.LinePath.Reset()
                                    wireObj.LinePath.AddPath(wireObj.PrevLinePath, False)
                                    Sheets(Me.curSheet).Wire(n) = wireObj
                                Next
                        End Select
                        ' Whatever the mode was, Escape always ends with the default cursor and no
                        ' working mode.
                        m_Cursor = Cursors.Default
                        m_WorkingMode = eWorkingMode.None
                    End With

                Case Keys.Space
                    Select Case m_WorkingMode
                        Case eWorkingMode.None
                            ' Space toggles the selected components when idle. While drawing a
                            ' wire it flips the drawing direction, both in m_DrawDir and on the
                            ' wire being drawn.
                            SwitchSelectedComponents()
                        Case eWorkingMode.DrawWire
                            m_DrawDir.Swap()
                            swapWireDirection()
                    End Select

                Case Keys.Return
                    editProperties()

                Case Keys.Add, Keys.Oemplus
                    If sch Then
                        ' Keyboard zoom scales by 2 percent per press, for example from 1.00 to
                        ' 1.02.
                        zoomScreen(1.02)
                    Else
                        Dim s As Single = 1
                        ' With a selection, the step passed to setSelectedCompPinValue depends on
                        ' the modifier held: Control gives m_MinZoom, Shift gives m_MaxZoom, and
                        ' anything else gives 1. The input count of the selected components also
                        ' changes by one.
                        Select Case Control.ModifierKeys
                            Case Keys.Control
                                s = m_MinZoom
                            Case Keys.Shift
                                s = m_MaxZoom
                        End Select
                        setSelectedCompPinValue(s)
                        Me.changeComponentInputCount(1)
                    End If

                Case Keys.Subtract, Keys.OemMinus
                    If sch Then
                        zoomScreen(0.98)
                    Else

                        Dim s As Single = 1
                        Select Case Control.ModifierKeys
                            Case Keys.Control
                                s = m_MinZoom
                            Case Keys.Shift
                                s = m_MaxZoom
                        End Select

                        ' The same modifier rule as for plus applies, with the step negated and
                        ' the input count lowered by one.
                        setSelectedCompPinValue(-s)
                        changeComponentInputCount(-1)
                    End If


                Case Keys.Back
                    With Me
                        Select Case m_WorkingMode

                            Case eWorkingMode.DrawWire
                                ' Backspace removes only the last point of the wire being drawn,
                                ' and never reduces it below three points.
                                If newWireObject.Points.Count > 3 Then
                                    newWireObject.Points.RemoveAt(newWireObject.Points.Count - 1)
                                End If

                            Case eWorkingMode.MoveWireSegment
                        End Select
                    End With

                Case Keys.A
                    If e.Control Then
                        setAllSelectStatus(True)
                    Else
                        ' Plain A toggles the enabled state of the components, passing whether
                        ' Shift is held. Ctrl+A selects everything.
                        ToggleCompEnabled(e.Shift)
                    End If

                Case Keys.Left
                    If sch Then
                        ' With no selection, arrows pan the view by 2 units in the key's opposite
                        ' screen direction. With a selection, they move the selected objects, and
                        ' the True flag is passed through to moveSelectedObjects.
                        moveScreen(2, 0)
                    Else
                        moveSelectedObjects(-10, 0, True)
                    End If

                Case Keys.Right
                    If sch Then
                        moveScreen(-2, 0)
                    Else
                        moveSelectedObjects(m_MaxZoom, 0, True)
                    End If

                Case Keys.Up
                    If sch Then
                        moveScreen(0, 2)
                    Else
                        moveSelectedObjects(0, -10, True)
                    End If

                Case Keys.Down
                    If sch Then
                        moveScreen(0, -2)
                    Else
                        moveSelectedObjects(0, m_MaxZoom, True)
                    End If

                Case Keys.NumPad0, Keys.D0
                    ' Both the number-row 0 and keypad 0 fit all objects into the view.
                    setZoomAllObjects(False, 1)

                Case Keys.G
                    m_ShowSheetGrid = Not m_ShowSheetGrid

                Case Keys.L
                    AlignObjects(eAlignment.Left)

                Case Keys.R
                    AlignObjects(eAlignment.Right)

                Case Keys.O
                    AlignObjects(eAlignment.Top)

                Case Keys.U
                    AlignObjects(eAlignment.Bottom)

                Case Keys.P
                    ' P steps to the next ePushCompMode value and wraps to the first after the
                    ' last. With three values and the current one at 2, the index becomes 3, which
                    ' exceeds 2, so it resets to 0. The cycle relies on the enum's values running
                    ' consecutively from 0. The tool strip is redrawn to show the new mode.
                    Dim index As Integer = CType(m_PushCompMode, Integer) + 1
                    If index > System.Enum.GetValues(GetType(ePushCompMode)).Length - 1 Then index = 0
                    Me.m_PushCompMode = CType(index, ePushCompMode)
                    Me.m_PicTools.Invalidate()

                Case Keys.F2
                    ' F2 only arms frame zoom by setting a cross cursor and the ZoomFrame mode;
                    ' the frame itself is handled elsewhere.
                    m_Cursor = Cursors.Cross
                    m_WorkingMode = eWorkingMode.ZoomFrame


                Case Keys.F4
                    m_ShowObjectID = Not m_ShowObjectID

                Case Keys.ControlKey
                    If Me.m_WorkingMode = eWorkingMode.None Then
                        ' KeyDown auto-repeats while Control is held, so m_ModifierKeyPressed
                        ' makes the baseline capture happen once per press. KeyUp clears the flag
                        ' again.
                        If m_ModifierKeyPressed = False Then
                            m_ModifierKeyPressed = True
                            m_MouseDownPosNoZoom = m_MouseMovePosNoZoom
                            m_OriginOld = m_Origin
                            m_ZoomOld = m_Zoom

                            ' The zoom centre is the mouse position converted to sheet
                            ' coordinates: screen divided by zoom, minus origin. For example,
                            ' mouse X 200 at zoom 2 with origin X 30 gives 200 / 2 - 30 = 70.
                            m_ZoomCenter = New PointF((m_MouseDownPosNoZoom.X / m_Zoom) - m_Origin.X, (m_MouseDownPosNoZoom.Y / m_Zoom) - m_Origin.Y)
                        End If
                    End If

                Case Keys.ShiftKey
                    ' Shift in idle mode leaves at once, skipping the reset block below, so a
                    ' pending selection box and the text box contents are kept.
                    If m_WorkingMode = eWorkingMode.None Then Exit Sub

            End Select

            ' Every handled key ends here. The selection box is cancelled, the hidden text box is
            ' emptied and refocused so the next key also reaches this handler, and the view and
            ' tool buttons are refreshed.
            m_SelectingBoxActiv = False
            txtDummy.Text = ""
            txtDummy.Focus()
            m_PicBox.Invalidate()
            setToolsEnabled()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txtDummy_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDummy.KeyUp
        Try
            ' As in KeyDown, releasing a key during a box drag only updates the box mode from
            ' Shift and reselects.
            If Me.m_SelectingBoxActiv Then
                If Control.ModifierKeys = Keys.Shift Then
                    m_SelectingBoxMode = eSelectingBoxMode.Touching
                Else
                    m_SelectingBoxMode = eSelectingBoxMode.Overlap
                End If
                Me.selectObjectsInBox()
                m_PicBox.Invalidate()
                Exit Sub
            End If

            Select Case e.KeyCode

                Case Keys.ShiftKey, Keys.ControlKey
                    ' The cursor follows the modifiers still held after the release: Shift plus
                    ' Control shows the magnifier cursor, Control alone shows the move cursor, and
                    ' anything else shows the default cursor.
                    If Control.ModifierKeys = Keys.Shift + Keys.Control Then
                        m_Cursor = LupeCursor

                    ElseIf Control.ModifierKeys = Keys.Control Then
                        m_Cursor = Cursors.SizeAll

                    Else
                        m_Cursor = Cursors.Default
                    End If

                    ' Releasing Control in idle mode re-captures the zoom baseline at the current
                    ' mouse position, using the same formula as the Control press.
                    If e.KeyCode = Keys.ControlKey AndAlso Me.m_WorkingMode = eWorkingMode.None Then
                        m_MouseDownPosNoZoom = m_MouseMovePosNoZoom
                        m_OriginOld = m_Origin
                        m_ZoomOld = m_Zoom
                        m_ZoomCenter = New PointF((m_MouseDownPosNoZoom.X / m_Zoom) - m_Origin.X, (m_MouseDownPosNoZoom.Y / m_Zoom) - m_Origin.Y)
                    End If

            End Select
            ' Clearing the flag on every key release lets the next Control press capture a fresh
            ' baseline.
            m_ModifierKeyPressed = False
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_PicBox_MouseWheel(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseWheel
        Try
            ' Each wheel notch changes zoom by 10 percent, and only the sign of Delta counts.
            Dim delta As Single = Math.Sign(e.Delta) * 0.1
            m_MouseDownPosNoZoom = m_MouseMovePosNoZoom
            Dim oldZoom As Single = m_Zoom

            m_ZoomCenter = New PointF((m_MouseDownPosNoZoom.X / oldZoom) - m_Origin.X, (m_MouseDownPosNoZoom.Y / oldZoom) - m_Origin.Y)

            m_Zoom = m_Zoom * (1 + delta)
            setLimit(Of Single)(m_Zoom, m_MinZoom, m_MaxZoom)
            ' The origin is recomputed so the sheet point under the mouse stays under it. Mouse X
            ' 200, zoom 1 and origin 0 give centre 200. Zooming to 1.1 gives origin 200 * 1 / 1.1
            ' - 200 = -18.18, and (200 - 18.18) * 1.1 = 200 again. The clamped zoom is used, so at
            ' a zoom limit the origin does not drift.
            m_Origin = New PointF(((m_ZoomCenter.X + m_Origin.X) * oldZoom / m_Zoom) - m_ZoomCenter.X, ((m_ZoomCenter.Y + m_Origin.Y) * oldZoom / m_Zoom) - m_ZoomCenter.Y)

            ' The baseline is updated so a later Control-based zoom or pan starts from the new
            ' view.
            m_OriginOld = m_Origin
            m_ZoomOld = m_Zoom

            m_StatusStrip.Items(0).Text = m_MouseMovePosNoGrid.ToString & "    Zoom:" & Format(m_Zoom, "0.00")
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub TimerHelpText_Tick(sender As Object, e As EventArgs) Handles TimerHelpText.Tick
        Try
            ' One index is shared by both help lists. It advances on every tick and wraps to 0
            ' past the end of whichever list applies. With no component type selected the board
            ' hints are shown; otherwise the component hints are shown.
            m_HelptextIndex += 1
            Select Case m_SelectedCompType

                Case eCompType._None
                    If m_HelptextIndex > Me.m_HelpTextBoard.Count - 1 Then m_HelptextIndex = 0
                    m_StatusStrip.Items(1).Text = Me.m_HelpTextBoard(m_HelptextIndex)

                Case Else
                    If m_HelptextIndex > Me.m_HelpTextComp.Count - 1 Then m_HelptextIndex = 0
                    m_StatusStrip.Items(1).Text = Me.m_HelpTextComp(m_HelptextIndex)

            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub TimerAutoMover_Tick(sender As Object, e As EventArgs) Handles m_TimerAutoMover.Tick
        Try
            Dim dirX As Integer = 0
            Dim dirY As Integer = 0
            ' Within 25 pixels of an edge the view pans 2 units away from that edge, once per
            ' tick. For example, mouse X 10 gives dirX 2, the same as pressing Left with nothing
            ' selected. Corners pan on both axes.
            Select Case m_MouseMovePosNoZoom.X
                Case Is < 25
                    dirX = 2
                Case Is > Me.m_PicBox.Width - 25
                    dirX = -2
            End Select
            Select Case m_MouseMovePosNoZoom.Y
                Case Is < 25
                    dirY = 2
                Case Is > Me.m_PicBox.Height - 25
                    dirY = -2
            End Select
            If dirX <> 0 Or dirY <> 0 Then moveScreen(dirX, dirY)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub ValueTracker_Scroll(sender As Object, e As EventArgs) Handles ValueTracker.Scroll
        Try
            ' The Tag holds the target component ID as text. A negative ID means the slider is not
            ' bound to any component, and an unknown ID finds no component, so nothing is written
            ' in either case.
            Dim idx As Integer = Val(CType(ValueTracker.Tag, String))
            If idx < 0 Then Exit Sub
            Dim cont As clComponentObject = getCompObj4ID(idx)
            If IsNothing(cont) Then Exit Sub
            ' The pin is read, its Value set from the slider and then written back through
            ' Outport. Setting SaveRequired marks the sheet as changed.
            Dim pin As clComponentPin = cont.Outport
            pin.Value = ValueTracker.Value
            cont.Outport = pin
            SaveRequired = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
#End Region

#Region "private Class EventHandler"
    '===================================

#End Region
End Class
