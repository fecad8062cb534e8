Imports System.Drawing.Drawing2D

''' <summary>
''' Handlers for the designer controls of the house editor and the remaining picture box events
''' (MouseUp, Resize), the context menu and the property panel of the selected object.
''' </summary>
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

#Region "Picture box"

    ''' <summary>
    ''' Ends whatever drag handleNavigation started. The auto-mover timer and the value-edit flag
    ''' are stopped on every release. Only the drag and navigation modes listed below fall back to
    ''' None. Drawing, measuring and inserting modes stay as they are, so those commands carry on
    ''' across a mouse release.
    ''' </summary>
    Private Sub m_PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseUp
        Try
            TimerAutoMover.Stop()
            m_ObjectValueEditActiv = False
            Select Case m_WorkingMode
                Case eWorkingMode.BeginMoving, eWorkingMode.Moving, eWorkingMode.BeginPointMoving, eWorkingMode.PointMoving,
                     eWorkingMode.ScrollingX, eWorkingMode.ScrollingY, eWorkingMode.Zooming
                    m_WorkingMode = eWorkingMode.None
                ' The finished rotation becomes the new starting angle, so the next wind rose drag
                ' continues from where this one ended.
                Case eWorkingMode.WindRoseRotating
                    m_WindRoseRotationOld = m_WindRoseRotation
                    m_WorkingMode = eWorkingMode.None
            End Select
            ' A selection box changes which objects are selected, so the list and the property
            ' panel are refreshed once the box ends. This happens only in edit mode. Both calls
            ' after Then belong to the single-line If.
            If m_SelectingBoxActiv Then
                m_SelectingBoxActiv = False
                If m_EditMode Then RefreshGrafikListbox(-1) : RefreshPropertyPanel()
            End If
            ' The rectangle and the snap marker are cleared on every release, so neither is drawn
            ' again by the Invalidate below.
            m_SelectingBox = Rectangle.Empty
            m_SnapPointActiv = False
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        Catch ex As Exception
            ' Errors are handed to storeException, so a failure inside the handler does not escape
            ' the mouse event.
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_PicBox_Resize(sender As Object, e As EventArgs) Handles m_PicBox.Resize
        ' The bounds of the origin are worked out again for the new size of the picture box before
        ' the plan is repainted.
        setOriginBounds()
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Edit mode, left button: a click on the scroll bars, the zoom bar or the wind rose starts
    ''' that drag; on a point of the selected object a point move; on a selected object a move.
    ''' </summary>
    Private Sub handleNavigation(ByVal button As MouseButtons)
        ' The order of the tests sets priority. Scroll bars come first, then the zoom bar, then
        ' the wind rose, then the selected objects. A click on a scroll bar that lies over an
        ' object therefore scrolls and does not move the object.
        Try
            ' Only a plain left click with no command running gets this far. Any held modifier key
            ' leaves the click to other handling, such as the Ctrl and Shift right drags named in
            ' the help text.
            If button <> MouseButtons.Left OrElse m_WorkingMode <> eWorkingMode.None Then Exit Sub
            If Control.ModifierKeys <> Keys.None Then Exit Sub
            ' The overlay controls are hit-tested with m_MouseDownPosNoZoom. The plan objects
            ' further down are tested with m_MouseDownPos.
            Dim p As PointF = m_MouseDownPosNoZoom
            ' The scroll bars are only hit-tested when m_Zoom is above 1. At zoom 1 or less a
            ' click in their area falls through to the later tests.
            If m_Zoom > 1 AndAlso m_ScrollBarX.IsVisible(p) Then
                m_WorkingMode = eWorkingMode.ScrollingX
            ElseIf m_Zoom > 1 AndAlso m_ScrollBarY.IsVisible(p) Then
                m_WorkingMode = eWorkingMode.ScrollingY
            ElseIf m_ZoomBar.IsVisible(p) Then
                ' Zooming centres on the middle of the picture box. For an 800x600 box that is
                ' (400, 300). For a width of 801, CInt(400.5) rounds to the even 400.
                m_ZoomCenter = New Point(CInt(m_PicBox.Width / 2), CInt(m_PicBox.Height / 2))
                m_WorkingMode = eWorkingMode.Zooming
            ElseIf m_WindRose.Path.IsVisible(p) Then
                ' The rotation at the start of the drag is saved as the reference for the new
                ' drag.
                m_WindRoseRotationOld = m_WindRoseRotation
                m_WorkingMode = eWorkingMode.WindRoseRotating
            ElseIf getSelectedObjectCount() > 0 Then
                Dim obj As tGrafikObject = getFirstSelectedObject()
                ' Text objects always get -1, so their points can never be dragged. For other
                ' objects getSelectedObjectPoint gives the index of the path point under the
                ' mouse, and a negative value means no point was hit.
                Dim idx As Integer = If(obj.isText, -1, getSelectedObjectPoint(obj.Path, m_MouseDownPos))
                ' A point move needs exactly one selected object. With several objects selected,
                ' even a click on a point falls through to moving the whole selection.
                If idx >= 0 AndAlso getSelectedObjectCount() = 1 Then
                    m_ActivPoint = idx
                    ' The centre of the single object is taken before the point moves, so it still
                    ' describes the object's shape before the drag.
                    m_SingleObjectCenter = getObjectCenter(obj)
                    m_WorkingMode = eWorkingMode.BeginPointMoving
                Else
                    ' A move starts only when the click lands on one of the selected objects, and
                    ' the first match ends the search. A click beside every selected object leaves
                    ' the mode at None.
                    For Each go As tGrafikObject In GrafikObjects(m_Etage)
                        If go.Selected AndAlso isPointOnObject(go, m_MouseDownPos) Then
                            m_ActivPoint = -1
                            m_WorkingMode = eWorkingMode.BeginMoving
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Edit mode, right click without a modifier and no running command: the context menu.
    ''' </summary>
    Private Sub handleContextPicBox(ByVal e As MouseEventArgs)
        ' The context menu opens only for a right click with no modifier while no command is
        ' running. It is shown at e.Location in picture-box coordinates.
        If e.Button <> MouseButtons.Right OrElse m_WorkingMode <> eWorkingMode.None OrElse Control.ModifierKeys <> Keys.None Then Exit Sub
        If m_ContextMenu IsNot Nothing Then m_ContextMenu.Show(m_PicBox, e.Location)
    End Sub

    ''' <summary>
    ''' Plan view click: selects the object under the mouse. True when an object was hit.
    ''' </summary>
    Private Function PicBox_MouseClick() As Boolean
        ' The object under the mouse, or -1 for empty space, goes straight to setActivObject. A
        ' miss therefore also reaches setActivObject with -1. The result is True only when both
        ' the hit index and the active index that follows are non-negative.
        Dim i As Integer = getClickPosObject(m_MouseDownPos, 0)
        setActivObject(i)
        Return i >= 0 AndAlso m_ActivObjectIndex >= 0
    End Function

    ''' <summary>
    ''' Each item's ID is its position in the texts array cast to eContextMenuItem. The order of the
    ''' texts must therefore match the enum values. Inserting a text in the middle would shift the
    ''' action of every later entry.
    ''' </summary>
    Private Shared Function createPicContextItems() As sPicContextItem()
        Dim texts() As String = {"Alles auswählen", "Räume auswählen", "Fenster auswählen", "Lichter auswählen", "Auswahl umkehren",
                                 "Kopieren", "Einfügen", "Ausschneiden", "Löschen", "Nach vorne", "Nach hinten",
                                 "Drehen/Verschieben", "Links drehen", "Rechts drehen", "Vergrößern", "Verkleinern",
                                 "Horizontal spiegeln", "Vertikal spiegeln", "Rückgängig", "Wiederholen", "Messen", "Ins Raster rücken"}
        Dim items(texts.Length - 1) As sPicContextItem
        For i As Integer = 0 To texts.Length - 1
            items(i) = New sPicContextItem With {.ID = CType(i, eContextMenuItem), .Text = texts(i), .Img = Nothing}
        Next
        Return items
    End Function

    ''' <summary>
    ''' The selection is replaced, not added to. With all = True every object is selected whatever
    ''' typ is. Otherwise matching objects are selected and all others are cleared, so "Räume
    ''' auswählen" deselects windows and lights.
    ''' </summary>
    Private Sub selectAllOfType(ByVal typ As eHausObjType, ByVal all As Boolean)
        For Each go As tGrafikObject In GrafikObjects(m_Etage)
            go.Selected = all OrElse go.HausObjectTyp = typ
        Next
    End Sub

    ''' <summary>
    ''' Runs the action stored in the item's Tag. The keyboard shortcuts in txt_Dummy_KeyDown also
    ''' come through here. After every action the selection centre, the list, the property panel and
    ''' the plan are refreshed, even when the action changed nothing.
    ''' </summary>
    Private Sub contextMenu_Click(sender As Object, e As EventArgs)
        Try
            ' The sender must be a ToolStripMenuItem whose Tag converts to eContextMenuItem. Any
            ' other sender throws, and the Catch below takes it.
            Dim id As eContextMenuItem = CType(CType(sender, ToolStripMenuItem).Tag, eContextMenuItem)
            Select Case id
                Case eContextMenuItem.SelectAll : selectAllOfType(eHausObjType.None, True)
                Case eContextMenuItem.SelectRooms : selectAllOfType(eHausObjType.Raum, False)
                Case eContextMenuItem.SelectWindows : selectAllOfType(eHausObjType.Fenster, False)
                Case eContextMenuItem.SelectLights : selectAllOfType(eHausObjType.Licht, False)
                Case eContextMenuItem.InvertSelect
                    For Each go As tGrafikObject In GrafikObjects(m_Etage) : go.Selected = Not go.Selected : Next
                Case eContextMenuItem.Copy, eContextMenuItem.Cut
                    ' Copy replaces the whole clipboard with clones of the selected objects of
                    ' this floor. The source floor is noted, and the offset is reset, so the first
                    ' paste after a copy lands 20 units away.
                    ClipBoardObject.Clear()
                    For Each go As tGrafikObject In GrafikObjects(m_Etage)
                        If go.Selected Then ClipBoardObject.Add(go.Clone)
                    Next
                    m_CopyEtage = m_Etage
                    m_PasteOffset = 0
                    ' Cut copies first and then deletes through the delete button's handler. The
                    ' clones must be taken before the objects are removed.
                    If id = eContextMenuItem.Cut Then btn_ObjectDel_Click(Nothing, Nothing)
                Case eContextMenuItem.Paste
                    ' Each paste raises the offset by 20 before placing. The first paste shifts by
                    ' 20, the second by 40, the third by 60, so repeated pastes do not cover each
                    ' other.
                    m_PasteOffset += 20
                    ' The existing objects are deselected, so afterwards only the pasted copies
                    ' are selected.
                    For Each go As tGrafikObject In GrafikObjects(m_Etage) : go.Selected = False : Next
                    For Each src As tGrafikObject In ClipBoardObject
                        ' Each paste clones the clipboard entry again, so the clipboard stays
                        ' unchanged and can be pasted any number of times.
                        Dim go As tGrafikObject = src.Clone
                        ' Only graphic objects keep their name; rooms, windows and lights get a new
                        ' one because each name has its own parameters.
                        If go.HausObjectTyp <> eHausObjType.Grafik OrElse go.Name = "" Then go.Name = getFreeObjectName(go.HausObjectTyp.ToString, True)
                        Using m As New Matrix
                            ' The offset applies only when pasting onto the floor the objects were
                            ' copied from. On another floor they keep their exact position. For
                            ' example, a third paste on the same floor moves the path by (60, 60).
                            m.Translate(If(m_CopyEtage = m_Etage, m_PasteOffset, 0), If(m_CopyEtage = m_Etage, m_PasteOffset, 0))
                            go.Path.Transform(m)
                        End Using
                        go.Selected = True
                        GrafikObjects(m_Etage).Add(go)
                    Next
                    ' The pasted objects may carry names that need parameters, so the parameter
                    ' lists are tidied before the save timer restarts.
                    TidyParameter()
                    RestartTimerSaveSettings()
                Case eContextMenuItem.Delete : btn_ObjectDel_Click(Nothing, Nothing)
                Case eContextMenuItem.StepToFront : moveObjectZ(eMoveZDir.ToFront)
                Case eContextMenuItem.StepToBack : moveObjectZ(eMoveZDir.ToBack)
                Case eContextMenuItem.RotateMove
                    Dim o As tGrafikObject = getFirstSelectedObject()
                    If o IsNot Nothing Then
                        ' The toggle follows the first selected object. A text switches text
                        ' rotation mode, and any other object switches image rotation mode.
                        If o.isText Then m_TextRotateMode = Not m_TextRotateMode Else m_ImageRotateMode = Not m_ImageRotateMode
                    End If
                ' Left rotation passes the negated m_RotationStep, right rotation the positive
                ' one.
                Case eContextMenuItem.RotateLeft : TransformObject(eRotateFlipZoom.Rotate, -CInt(m_RotationStep), False)
                Case eContextMenuItem.RotateRight : TransformObject(eRotateFlipZoom.Rotate, CInt(m_RotationStep), False)
                ' Scaling up and down both pass 10 as the amount. Flipping passes 0.
                Case eContextMenuItem.ScaleUp : TransformObject(eRotateFlipZoom.ZoomPlus, 10, False)
                Case eContextMenuItem.ScaleDown : TransformObject(eRotateFlipZoom.ZoomMinus, 10, False)
                Case eContextMenuItem.FlipHorizontal : TransformObject(eRotateFlipZoom.FlipX, 0, False)
                Case eContextMenuItem.FlipVertikal : TransformObject(eRotateFlipZoom.FlipY, 0, False)
                ' Undo steps back with -1 and redo forward with +1 on the current floor.
                Case eContextMenuItem.Undo : restoreUndo(-1)
                Case eContextMenuItem.Redo : restoreUndo(1)
                Case eContextMenuItem.Measure : btn_Measure_Click(Nothing, Nothing)
                Case eContextMenuItem.ToGrid : btn_ToGrid_Click(Nothing, Nothing)
            End Select
            ' The centre of the selection is computed again because most actions above move, add
            ' or remove selected objects.
            m_SelectedObjectCenter = getSelectedObjectCenter()
            RefreshGrafikListbox(-1)
            RefreshPropertyPanel()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the stored copy of an object back in place of the object with the same name.
    ''' </summary>
    Private Sub restoreUndo(ByVal dir As Integer)
        ' Undo.Restore gives the stored copy for this floor and direction, or Nothing when there
        ' is none, and then nothing changes.
        Dim go As tGrafikObject = Undo.Restore(m_Etage, dir)
        If go Is Nothing Then Exit Sub
        ' Objects are matched by Name. A match is replaced in place, so it keeps its position in
        ' the list and in the drawing order. A name with no match, such as a deleted object, is
        ' appended at the end of the list.
        Dim i As Integer = GrafikObjects(m_Etage).FindIndex(Function(o) o.Name = go.Name)
        If i >= 0 Then GrafikObjects(m_Etage)(i) = go Else GrafikObjects(m_Etage).Add(go)
        TidyParameter()
        RestartTimerSaveSettings()
    End Sub

#End Region

#Region "Tastatur (txt_Dummy)"

    Private Sub txt_Dummy_GotFocus(sender As Object, e As EventArgs) Handles txt_Dummy.GotFocus
        ' txt_Dummy holds the keyboard focus for the plan. While it has focus the plan is marked
        ' as focused and draws its border line.
        m_PicBoxFocus = True
        m_ShowBorderLine = True
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    Private Sub txt_Dummy_LostFocus(sender As Object, e As EventArgs) Handles txt_Dummy.LostFocus
        ' Losing the focus removes the border line again on the next repaint.
        m_PicBoxFocus = False
        m_ShowBorderLine = False
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Keys of the plan in edit mode: arrows move the selection by one grid step, Delete deletes,
    ''' Escape ends the running command, Ctrl+A/C/X/V/Z/Y as in the context menu.
    ''' </summary>
    Private Sub txt_Dummy_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Dummy.KeyDown
        Try
            ' The modifier state is tracked on both KeyDown and KeyUp, so it is current for the
            ' mouse handlers.
            m_ModifierKeyPressed = e.Control OrElse e.Shift
            ' Keys are suppressed before the edit mode check, so no keystroke ever reaches the
            ' hidden text box, in view mode too.
            e.SuppressKeyPress = True
            If Not m_EditMode Then Exit Sub
            Dim dx As Single = 0, dy As Single = 0
            ' One arrow press moves by one grid step, at least 1 unit. A grid of 0 gives a step of
            ' 1, and a grid of 10 gives 10.
            Dim stp As Integer = Math.Max(m_Grid, 1)
            Select Case e.KeyCode
                Case Keys.Left : dx = -stp
                Case Keys.Right : dx = stp
                Case Keys.Up : dy = -stp
                Case Keys.Down : dy = stp
                Case Keys.Delete : btn_ObjectDel_Click(Nothing, Nothing)
                Case Keys.Escape
                    ' Escape drops the running command, ends measuring, discards an unfinished
                    ' drawing object and shows the general help text.
                    m_WorkingMode = eWorkingMode.None
                    m_MeasureActiv = False
                    m_newDrawingObject = Nothing
                    showHelp(eWorkingMode.None, False)
                Case Keys.A, Keys.C, Keys.X, Keys.V, Keys.Z, Keys.Y
                    If e.Control Then
                        ' Ctrl+A, C, X, V, Z and Y are mapped to the matching menu items. A
                        ' temporary ToolStripMenuItem carries the item in its Tag, so shortcuts
                        ' and the context menu share one code path and its refresh. Without Ctrl
                        ' these letters do nothing.
                        Dim map As New Dictionary(Of Keys, eContextMenuItem) From {{Keys.A, eContextMenuItem.SelectAll}, {Keys.C, eContextMenuItem.Copy},
                            {Keys.X, eContextMenuItem.Cut}, {Keys.V, eContextMenuItem.Paste}, {Keys.Z, eContextMenuItem.Undo}, {Keys.Y, eContextMenuItem.Redo}}
                        contextMenu_Click(New ToolStripMenuItem With {.Tag = map(e.KeyCode)}, EventArgs.Empty)
                    End If
            End Select
            If dx <> 0 OrElse dy <> 0 Then
                ' Only selected objects that are not Fixed move. Each one is stored for undo
                ' before its path is translated. With grid 10 and Left, each one shifts by (-10,
                ' 0).
                For Each go As tGrafikObject In GrafikObjects(m_Etage)
                    If go.Selected AndAlso Not go.Fixed Then
                        Undo.Store(m_Etage, go)
                        Using m As New Matrix
                            m.Translate(dx, dy)
                            go.Path.Transform(m)
                        End Using
                        ' A text object also moves its GrafikText.Location along with its path.
                        If go.isText Then go.GrafikText.Location = New PointF(go.GrafikText.Location.X + dx, go.GrafikText.Location.Y + dy)
                        ' The sun angle of a window depends on its position, so it is worked out
                        ' again after every move.
                        setFensterSonneWinkel(go)
                    End If
                Next
                m_SelectedObjectCenter = getSelectedObjectCenter()
                RestartTimerSaveSettings()
            End If
            ' The plan is repainted after every key in edit mode, even when the key changed
            ' nothing.
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_Dummy_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Dummy.KeyUp
        ' Releasing Ctrl or Shift clears the flag set in KeyDown.
        m_ModifierKeyPressed = e.Control OrElse e.Shift
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Mouse wheel zooms around the mouse position.
    ''' </summary>
    Private Sub txt_Dummy_MouseWheel(sender As Object, e As MouseEventArgs) Handles txt_Dummy.MouseWheel
        Try
            If m_PicBox Is Nothing Then Exit Sub
            ' The wheel event comes from txt_Dummy, so e.Location would be relative to the text
            ' box. The cursor position is therefore converted to picture-box coordinates.
            Dim p As Point = m_PicBox.PointToClient(Control.MousePosition)
            ' fix is the plan point under the mouse before zooming, and it stays under the mouse
            ' after zooming.
            Dim fix As PointF = getPointZoom(p, m_Origin, m_Zoom)
            ' Each wheel notch multiplies the zoom by 1.1 or divides it by 1.1, depending on the
            ' sign of Delta.
            Dim z As Single = m_Zoom * If(e.Delta > 0, 1.1F, 1 / 1.1F)
            ' The new zoom goes through setLimit with m_MinZoom and m_MaxZoom before it is
            ' applied.
            setLimit(z, m_MinZoom, m_MaxZoom)
            m_Zoom = z
            ' The new origin makes the same pixel show fix again. If fix is (100, 50) at mouse
            ' position (100, 50) and the zoom becomes 1.1, the origin becomes (100 - 90.91, 50 -
            ' 45.45), which is (9.09, 4.55).
            m_Origin = New PointF(fix.X - p.X / m_Zoom, fix.Y - p.Y / m_Zoom)
            setOriginBounds()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Objekte anlegen"

    Private Sub btn_AddObject_Click(sender As Object, e As EventArgs) Handles btn_AddObject.Click
        ' Starting a new drawing clears the active object first. The cross cursor is kept in
        ' m_Cursor and also applied to the picture box.
        setActivObject(-1)
        m_WorkingMode = eWorkingMode.BeginDraw
        m_newDrawingObject = New tDrawingObject
        m_Cursor = Cursors.Cross
        If m_PicBox IsNot Nothing Then m_PicBox.Cursor = m_Cursor
        showHelp(eWorkingMode.BeginDraw, False)
    End Sub

    Private Sub btn_AddImage_Click(sender As Object, e As EventArgs) Handles btn_AddImage.Click
        Try
            ' The file dialog opens in IconPath and offers the common image formats, with a
            ' fallback entry for all files.
            Using dlg As New OpenFileDialog With {.InitialDirectory = IconPath, .Filter = "Bilder|*.png;*.jpg;*.jpeg;*.bmp;*.gif;*.ico|Alle|*.*"}
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                addImageObject(dlg.FileName)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' New graphic image object in the centre of the view; it then follows the mouse until the
    ''' next left click (InsertImage).
    ''' </summary>
    Private Sub addImageObject(ByVal file As String)
        ' An image that cannot be loaded returns Nothing, and then no object is created.
        Dim img As Image = ImageFromFile(file)
        If img Is Nothing Then Exit Sub
        Dim go As New tGrafikObject With {.isImage = True, .Name = getFreeObjectName("Bild", False)}
        go.HausObjectTyp = eHausObjType.Grafik
        ' All three slots (off, on, standard) start with the same image and path. ObjectBox_Click
        ' can later change each slot separately.
        For n As Integer = 0 To 2
            go.Img(n) = New tGrafikObject.tObjImage With {.Image = img, .Path = file}
        Next
        ' The centre of the view is converted to plan coordinates. The image rectangle is centred
        ' on it at pixel size. A 200x100 image at centre (500, 400) gives the rectangle (400, 350,
        ' 200, 100).
        Dim c As PointF = getPointZoom(New PointF(m_PicBox.Width / 2.0F, m_PicBox.Height / 2.0F), m_Origin, m_Zoom)
        go.Path.AddRectangle(New RectangleF(c.X - img.Width / 2.0F, c.Y - img.Height / 2.0F, img.Width, img.Height))
        GrafikObjects(m_Etage).Add(go)
        ' The new object was appended, so its index is the last one in the floor's list.
        setActivObject(GrafikObjects(m_Etage).Count - 1)
        ' InsertImage mode lets the mouse handlers carry the image around until it is placed or
        ' discarded.
        m_WorkingMode = eWorkingMode.InsertImage
        showHelp(eWorkingMode.InsertImage, False)
        RestartTimerSaveSettings()
    End Sub

    Private Sub btn_AddText_Click(sender As Object, e As EventArgs) Handles btn_AddText.Click
        Try
            Dim go As New tGrafikObject With {.Name = getFreeObjectName("Text", False)}
            go.HausObjectTyp = eHausObjType.Grafik
            go.isText = True
            ' The text starts at the centre of the view in plan coordinates. It takes the colour
            ' of the colour box and the text of the text box, or "Text" when that box is empty.
            go.GrafikText.Location = getPointZoom(New PointF(m_PicBox.Width / 2.0F, m_PicBox.Height / 2.0F), m_Origin, m_Zoom)
            go.GrafikText.Color = Pic_GrafikTextColor.BackColor
            go.GrafikText.Text = If(txt_GrafikTextString.Text <> "", txt_GrafikTextString.Text, "Text")
            ' GrafikText_Changed runs once all text fields are set, just as forSelectedTexts calls
            ' it after each text change.
            go.GrafikText_Changed()
            GrafikObjects(m_Etage).Add(go)
            setActivObject(GrafikObjects(m_Etage).Count - 1)
            m_WorkingMode = eWorkingMode.InsertText
            showHelp(eWorkingMode.InsertText, False)
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_Measure_Click(sender As Object, e As EventArgs) Handles btn_Measure.Click
        ' One button both starts and ends measuring. The working mode and the red marking of the
        ' button follow the flag.
        m_MeasureActiv = Not m_MeasureActiv
        m_WorkingMode = If(m_MeasureActiv, eWorkingMode.BeginMeasuring, eWorkingMode.None)
        btn_Measure.ForeColor = If(m_MeasureActiv, Color.Red, SystemColors.ControlText)
        showHelp(m_WorkingMode, False)
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' The colour scheme may reset the button colour; while measuring it stays marked red.
    ''' </summary>
    Private Sub btn_Measure_ForeColorChanged(sender As Object, e As EventArgs) Handles btn_Measure.ForeColorChanged
        ' Setting red raises this event once more. The condition is then false, so the handler
        ' does not loop.
        If m_MeasureActiv AndAlso btn_Measure.ForeColor <> Color.Red Then btn_Measure.ForeColor = Color.Red
    End Sub

    Private Sub btn_ShowHelp_Click(sender As Object, e As EventArgs) Handles btn_ShowHelp.Click
        ' The help button only switches the help on or off. The text stays that of the current
        ' working mode.
        showHelp(m_WorkingMode, True)
    End Sub

    ''' <summary>
    ''' Help text for the running command, drawn in the plan; toggle switches it on and off.
    ''' </summary>
    Private Sub showHelp(ByVal mode As eWorkingMode, ByVal toggle As Boolean)
        ' toggle flips visibility only. The text is always chosen for mode, so a mode change
        ' updates the help without showing or hiding it.
        If toggle Then m_isHelpVisible = Not m_isHelpVisible
        Select Case mode
            Case eWorkingMode.BeginDraw : m_HelpText = "Linke Maustaste: ersten Punkt setzen" & vbNewLine & "Rechte Maustaste/Esc: abbrechen"
            Case eWorkingMode.Drawing : m_HelpText = "Linke Maustaste: nächsten Punkt setzen" & vbNewLine & "Rechte Maustaste/Esc: Objekt fertigstellen"
            Case eWorkingMode.InsertImage : m_HelpText = "Bild mit der Maus platzieren" & vbNewLine & "Linke Maustaste: ablegen, Rechte Maustaste: verwerfen"
            Case eWorkingMode.InsertText : m_HelpText = "Text mit der Maus platzieren" & vbNewLine & "Linke Maustaste: ablegen, Rechte Maustaste: verwerfen"
            ' The three measuring modes share one text.
            Case eWorkingMode.BeginMeasuring, eWorkingMode.Measuring, eWorkingMode.FinishMeasuring
                m_HelpText = "Linke Maustaste: Start- und Endpunkt der Strecke" & vbNewLine & "Rechte Maustaste: Messen beenden"
            ' None and every other mode, such as moving or zooming, get the general help for
            ' selecting, zooming and the context menu.
            Case Else
                m_HelpText = "Klick: Objekt wählen, Ziehen: Auswahlrahmen/verschieben" & vbNewLine &
                             "Doppelklick: Punkt einfügen/entfernen, Bild/Text drehen" & vbNewLine &
                             "Strg+Rechts ziehen: Zoom, Umschalt+Rechts ziehen: verschieben" & vbNewLine &
                             "Rechte Maustaste: Kontextmenü, Strg+Doppelklick: Ansicht zurücksetzen"
        End Select
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub
    ''' <summary>
    ''' The help text drawn in the plan, set by showHelp.
    ''' </summary>
    Private m_HelpText As String = ""

#End Region

#Region "Objektliste"

    Private Sub btn_Objektlist_MouseDown(sender As Object, e As MouseEventArgs) Handles btn_ObjektlistDown.MouseDown, btn_ObjektlistUp.MouseDown
        ' The button's Tag holds the integer value of an eMoveZDir. One step is taken at once on
        ' the press. The timer is then started so holding the button can carry on, and MouseUp
        ' stops it.
        m_moveObjectZDir = CType(CInt(CType(sender, Button).Tag), eMoveZDir)
        moveObjectZ(m_moveObjectZDir)
        TimerUpDownMover.Start()
    End Sub

    Private Sub btn_Objektlist_MouseUp(sender As Object, e As MouseEventArgs) Handles btn_ObjektlistDown.MouseUp, btn_ObjektlistUp.MouseUp
        TimerUpDownMover.Stop()
    End Sub

    ''' <summary>
    ''' Renames the selected object and its parameters; names must be unique over all floors.
    ''' </summary>
    Private Sub btn_ObjektlistEditName_Click(sender As Object, e As EventArgs) Handles btn_ObjektlistEditName.Click
        ' The new name is checked by ParameterExists before anything is changed. The object is
        ' stored for undo under its old name.
        Try
            Dim go As tGrafikObject = getFirstSelectedObject()
            Dim newName As String = txt_ObjName.Text.Trim
            If go Is Nothing OrElse newName = "" OrElse newName = go.Name Then Exit Sub
            If ParameterExists(newName) Then
                MessageBox.Show(String.Format("Der Name '{0}' ist bereits vergeben.", newName), "Name")
                Exit Sub
            End If
            Dim oldName As String = go.Name
            Undo.Store(m_Etage, go)
            ' The parameter entry is looked up by the old name. When none exists, only the object
            ' itself is renamed.
            Dim id As Integer = getParameterIDbyName(go.HausObjectTyp, oldName)
            If id >= 0 Then
                Select Case go.HausObjectTyp
                    Case eHausObjType.Raum
                        RaumPar(id).Name = newName
                        ' Windows and lights refer to their room by name in Raum. Renaming a room
                        ' therefore updates every window and light parameter that pointed to the
                        ' old name, so they stay attached.
                        For Each fp In FensterPar.FindAll(Function(p) p.Raum = oldName) : fp.Raum = newName : Next
                        For Each lp In LichtPar.FindAll(Function(p) p.Raum = oldName) : lp.Raum = newName : Next
                    Case eHausObjType.Fenster : FensterPar(id).Name = newName
                    Case eHausObjType.Licht : LichtPar(id).Name = newName
                    Case eHausObjType.Grafik : GrafikPar(id).Name = newName
                End Select
            End If
            go.Name = newName
            ' The name box now matches the object's name, so the button is disabled until the text
            ' changes again.
            btn_ObjektlistEditName.Enabled = False
            RefreshGrafikListbox(m_ActivObjectIndex)
            RefreshRaumParListBox()
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_ObjName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_ObjName.KeyPress
        ' Enter in the name box renames at once. Handled keeps the Enter character away from the
        ' text box.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            btn_ObjektlistEditName_Click(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub txt_ObjName_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_ObjName.KeyUp
        Dim go As tGrafikObject = getFirstSelectedObject()
        ' The rename button is enabled only when an object is selected and the trimmed text is
        ' non-empty and differs from its name.
        btn_ObjektlistEditName.Enabled = go IsNot Nothing AndAlso txt_ObjName.Text.Trim <> "" AndAlso txt_ObjName.Text.Trim <> go.Name
    End Sub

    Private Sub Lab_ObjectCount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles Lab_ObjectCount.LinkClicked
        ' The count link selects every object of the floor.
        selectAllOfType(eHausObjType.None, True)
        RefreshGrafikListbox(-1)
        RefreshPropertyPanel()
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    Private Sub lst_GrafikObject_MouseDown(sender As Object, e As MouseEventArgs) Handles lst_GrafikObject.MouseDown
        ' The list takes the focus on a press, so its arrow and Delete keys go to
        ' lst_GrafikObject_KeyUp.
        lst_GrafikObject.Focus()
    End Sub

    ''' <summary>
    ''' The objects selected in the list become the selection of the plan.
    ''' </summary>
    Private Sub lst_GrafikObject_MouseUp(sender As Object, e As MouseEventArgs) Handles lst_GrafikObject.MouseUp
        Try
            ' A release that belongs to a double click is ignored, so the double-click handler
            ' alone decides what happens.
            If m_lst_GrafikObjectDblClickActiv Then Exit Sub
            ' With one list entry selected, setActivObject does the work. With several, list entry
            ' i is copied to object i of the floor, so the list order must match
            ' GrafikObjects(m_Etage).
            If lst_GrafikObject.SelectedIndices.Count = 1 Then
                setActivObject(lst_GrafikObject.SelectedIndex)
            Else
                For i As Integer = 0 To GrafikObjects(m_Etage).Count - 1
                    GrafikObjects(m_Etage)(i).Selected = lst_GrafikObject.GetSelected(i)
                Next
                m_SelectedObjectCenter = getSelectedObjectCenter()
                RefreshPropertyPanel()
                If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            End If
            ' Mono's TabControl takes the focus when its page turns; the list keeps the keys.
            If TabObjectType.Focused Then lst_GrafikObject.Focus()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Double click on a list entry shows the object in the middle of the view.
    ''' </summary>
    Private Sub lst_GrafikObject_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lst_GrafikObject.MouseDoubleClick
        Try
            ' The index comes from the click point, not from SelectedIndex. A click below the last
            ' entry gives a negative index and does nothing.
            Dim i As Integer = lst_GrafikObject.IndexFromPoint(e.Location)
            If i < 0 OrElse m_PicBox Is Nothing Then Exit Sub
            setActivObject(i)
            Dim c As PointF = getObjectCenter(GrafikObjects(m_Etage)(i))
            ' The origin is moved so the object's centre sits in the middle of the view. For a
            ' centre of (1000, 800), an 800x600 box and zoom 2, the origin becomes (1000 - 200,
            ' 800 - 150), which is (800, 650).
            m_Origin = New PointF(c.X - m_PicBox.Width / 2.0F / m_Zoom, c.Y - m_PicBox.Height / 2.0F / m_Zoom)
            setOriginBounds()
            ' The focus moves to the name box so the object shown can be renamed straight away.
            txt_ObjName.Focus()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The list is drawn by its owner (DrawMode OwnerDrawVariable): a square in the object's
    ''' colour, then its name; fixed objects in grey.
    ''' </summary>
    Private Sub lst_GrafikObject_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lst_GrafikObject.DrawItem
        Try
            ' The background is drawn first, so even an index out of range leaves a clean row.
            e.DrawBackground()
            If e.Index < 0 OrElse e.Index >= lst_GrafikObject.Items.Count Then Exit Sub
            Dim go As tGrafikObject = Nothing
            ' The object is found by the same index as the list item. When the floor or the index
            ' is out of range, go stays Nothing and only the text is drawn.
            If isinLimit(m_Etage, 0, GrafikObjects.Count - 1) AndAlso e.Index < GrafikObjects(m_Etage).Count Then go = GrafikObjects(m_Etage)(e.Index)
            ' The colour square fills the row height less 2 pixels on each side. A row 20 pixels
            ' high gets a 16x16 square at (X+2, Y+2), and the text starts 4 pixels to its right.
            Dim box As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, e.Bounds.Height - 4, e.Bounds.Height - 4)
            If go IsNot Nothing Then
                Using b As New SolidBrush(go.Pen(0).Color)
                    e.Graphics.FillRectangle(b, box)
                End Using
                e.Graphics.DrawRectangle(Pens.Gray, box)
            End If
            ' Selected rows use the highlight text colour. Otherwise Fixed objects are grey and
            ' all others use the row's own ForeColor.
            Dim col As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, If(go IsNot Nothing AndAlso go.Fixed, Color.Gray, e.ForeColor))
            TextRenderer.DrawText(e.Graphics, lst_GrafikObject.Items(e.Index).ToString, e.Font, New Point(box.Right + 4, e.Bounds.Y + 1), col)
            e.DrawFocusRectangle()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub lst_GrafikObject_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles lst_GrafikObject.MeasureItem
        ' Every row gets the list's fixed ItemHeight, so all rows are the same height although the
        ' list measures them one by one.
        e.ItemHeight = lst_GrafikObject.ItemHeight
    End Sub

    Private Sub lst_GrafikObject_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_GrafikObject.KeyUp
        Select Case e.KeyCode
            Case Keys.Delete : btn_ObjectDel_Click(Nothing, Nothing)
            Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                ' Navigation keys change the list selection, so the MouseUp logic is reused to
                ' pass it to the plan. That handler does not read its e argument, so Nothing is
                ' passed.
                lst_GrafikObject_MouseUp(sender, Nothing)
        End Select
    End Sub

#End Region

#Region "Farb-/Bildboxen"

    ''' <summary>
    ''' Click on the Off/On/Standard box: a colour for figures, an image for image objects, for the
    ''' slot in the box's Tag of every selected object.
    ''' </summary>
    Private Sub ObjectBox_Click(sender As Object, e As EventArgs) Handles ObjectOffBox.Click, ObjectOnBox.Click, ObjectStdBox.Click
        Try
            Dim box As PictureBox = CType(sender, PictureBox)
            ' The box's Tag gives the slot index, the same 0..2 index that RefreshPropertyPanel
            ' uses for the off, on and standard boxes.
            Dim index As Integer = CInt(box.Tag)
            Dim first As tGrafikObject = getFirstSelectedObject()
            ' The first selected object decides between the image dialog and the colour dialog.
            ' Each branch then changes only the selected objects of its own kind.
            If first IsNot Nothing AndAlso first.isImage Then
                Using dlg As New OpenFileDialog With {.InitialDirectory = IconPath, .Filter = "Bilder|*.png;*.jpg;*.jpeg;*.bmp;*.gif;*.ico|Alle|*.*"}
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    Dim img As Image = ImageFromFile(dlg.FileName)
                    For Each go As tGrafikObject In GrafikObjects(m_Etage)
                        If go.Selected AndAlso go.isImage Then
                            ' Each object is stored for undo before its slot is replaced, so a
                            ' change to several objects can be undone object by object.
                            Undo.Store(m_Etage, go)
                            go.Img(index) = New tGrafikObject.tObjImage With {.Image = img, .Path = dlg.FileName}
                        End If
                    Next
                    box.BackgroundImage = img
                End Using
            Else
                Using dlg As New ColorDialog With {.Color = box.BackColor, .FullOpen = True}
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    box.BackColor = dlg.Color
                    For Each go As tGrafikObject In GrafikObjects(m_Etage)
                        If go.Selected AndAlso Not go.isImage Then
                            Undo.Store(m_Etage, go)
                            ' Only the colour of the slot's pen is replaced. The new clPen keeps
                            ' the old pen's width.
                            go.Pen(index) = New clPen(dlg.Color, go.Pen(index).Width)
                        End If
                    Next
                End Using
            End If
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub ObjectBox_MouseLeave(sender As Object, e As EventArgs) Handles ObjectOffBox.MouseLeave, ObjectOnBox.MouseLeave, ObjectStdBox.MouseLeave
        ' The file name label is hidden as soon as the mouse leaves one of the three boxes.
        Lab_ObjectFileName.Visible = False
    End Sub

    ''' <summary>
    ''' Dragging a box with the left button starts the drag that swaps slots (ObjectBox_DragDrop)
    ''' or empties one (ObjectTrash_DragDrop); the data is the box name.
    ''' </summary>
    Private Sub ObjectBox_MouseMove(sender As Object, e As MouseEventArgs) Handles ObjectOffBox.MouseMove, ObjectOnBox.MouseMove, ObjectStdBox.MouseMove
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim box As PictureBox = CType(sender, PictureBox)
        ' The box name is the drag data, so the drop handlers can tell which slot the drag came
        ' from. DoDragDrop returns only once the drag ends.
        box.DoDragDrop(box.Name, DragDropEffects.All)
    End Sub

#End Region

#Region "Text-Objekte"

    Private Sub forSelectedTexts(ByVal action As Action(Of tGrafikObject))
        ' Nothing is written while RefreshPropertyPanel is filling the controls. Otherwise loading
        ' one text into the panel would write the panel values back into every selected text.
        If m_CtrlInitializing OrElse Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Exit Sub
        For Each go As tGrafikObject In GrafikObjects(m_Etage)
            ' Every selected text object gets the change, not only the first one.
            ' GrafikText_Changed follows each change.
            If go.Selected AndAlso go.isText Then
                action(go)
                go.GrafikText_Changed()
            End If
        Next
        ' The repaint and the save timer restart run even when no text was selected.
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        RestartTimerSaveSettings()
    End Sub

    Private Sub txt_GrafikTextString_TextChanged(sender As Object, e As EventArgs) Handles txt_GrafikTextString.TextChanged
        forSelectedTexts(Sub(go) go.GrafikText.Text = txt_GrafikTextString.Text)
    End Sub

    Private Sub cbo_GrafikTextFormat_TextChanged(sender As Object, e As EventArgs) Handles cbo_GrafikTextFormat.TextChanged
        forSelectedTexts(Sub(go) go.GrafikText.strFormat = cbo_GrafikTextFormat.Text)
    End Sub

    Private Sub sld_GrafikTextColorAlpha_Changed(sender As Object, e As EventArgs) Handles sld_GrafikTextColorAlpha.Changed
        ' The slider value is rounded to an Integer for the alpha value.
        forSelectedTexts(Sub(go) go.GrafikText.Alpha = CInt(sld_GrafikTextColorAlpha.Value))
    End Sub

    Private Sub Pic_GrafikTextColor_Click(sender As Object, e As EventArgs) Handles Pic_GrafikTextColor.Click
        ' The dialog opens with the current colour of the box. On OK both the box and every
        ' selected text get the new colour.
        Using dlg As New ColorDialog With {.Color = Pic_GrafikTextColor.BackColor, .FullOpen = True}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            Pic_GrafikTextColor.BackColor = dlg.Color
            forSelectedTexts(Sub(go) go.GrafikText.Color = dlg.Color)
        End Using
    End Sub

    Private Sub btn_GrafikTextFont_Click(sender As Object, e As EventArgs) Handles btn_GrafikTextFont.Click
        Dim first As tGrafikObject = getFirstSelectedObject()
        ' The dialog starts with the font of the first selected text, or Arial 48 when no text is
        ' selected.
        Using dlg As New FontDialog With {.Font = If(first IsNot Nothing AndAlso first.isText, first.GrafikText.Font, New Font("Arial", 48))}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The label shows the font name and size, such as "Arial 48".
            Lab_GrafikTextFont.Text = String.Format("{0} {1}", dlg.Font.Name, dlg.Font.Size)
            forSelectedTexts(Sub(go) go.GrafikText.Font = dlg.Font)
        End Using
    End Sub

#End Region

#Region "Eigenschaften Raum/Fenster/Licht/Grafik"

    Private Function activRaumPar() As clRaumParameter
        ' Returns the room parameter only when the panel is not being filled, the active object is
        ' a room and m_ActivParameterID is within RaumPar. Otherwise it returns Nothing, which
        ' turns the changePar calls below into no-ops.
        If m_CtrlInitializing OrElse m_ActivObjectTyp <> eHausObjType.Raum OrElse Not isinLimit(m_ActivParameterID, 0, RaumPar.Count - 1) Then Return Nothing
        Return RaumPar(m_ActivParameterID)
    End Function

    Private Function activFensterPar() As clFensterParameter
        ' Same rule as activRaumPar, for windows and FensterPar.
        If m_CtrlInitializing OrElse m_ActivObjectTyp <> eHausObjType.Fenster OrElse Not isinLimit(m_ActivParameterID, 0, FensterPar.Count - 1) Then Return Nothing
        Return FensterPar(m_ActivParameterID)
    End Function

    Private Function activLichtPar() As clLichtParameter
        ' Same rule as activRaumPar, for lights and LichtPar.
        If m_CtrlInitializing OrElse m_ActivObjectTyp <> eHausObjType.Licht OrElse Not isinLimit(m_ActivParameterID, 0, LichtPar.Count - 1) Then Return Nothing
        Return LichtPar(m_ActivParameterID)
    End Function

    ''' <summary>
    ''' Applies a change to the parameters of the active room, window or light, or to the
    ''' selected object (when there is one), and restarts the save timer.
    ''' </summary>
    Private Sub changePar(Of T As Class)(ByVal par As T, ByVal change As Action(Of T))
        ' A Nothing target, for example while the panel is being filled, leaves everything as it
        ' is and the save timer is not restarted.
        If par Is Nothing Then Exit Sub
        change(par)
        RestartTimerSaveSettings()
    End Sub

    Private Shared Function comboValue(ByVal cbo As ComboBox) As String
        ' "---" in a combo means "none", and it is stored as an empty string. RefreshPropertyPanel
        ' turns an empty string back into "---" for display.
        Return If(cbo.Text = "---", "", cbo.Text)
    End Function

    ''' <summary>
    ''' Fills the property tabs from the selected object and its parameters.
    ''' </summary>
    Private Sub RefreshPropertyPanel()
        ' The flag blocks nested calls and stops the change events that are raised while the
        ' controls are filled from writing back. Finally clears it even after an error or Exit
        ' Try.
        If m_CtrlInitializing Then Exit Sub
        m_CtrlInitializing = True
        Try
            Dim go As tGrafikObject = getFirstSelectedObject()
            Dim cnt As Integer = getSelectedObjectCount()
            ' The type tabs and the list order buttons need exactly one selected object. Deleting
            ' needs at least one.
            TabObjectType.Enabled = cnt = 1
            btn_ObjectDel.Enabled = cnt > 0
            btn_ObjektlistUp.Enabled = cnt = 1 : btn_ObjektlistDown.Enabled = cnt = 1
            Panel_GrafikType.Enabled = go IsNot Nothing AndAlso go.isText
            If go Is Nothing Then
                txt_ObjName.Text = ""
                ' Exit Try still runs the Finally block, so the initializing flag is cleared in
                ' this case too.
                Exit Try
            End If
            txt_ObjName.Text = go.Name
            btn_ObjektlistEditName.Enabled = False
            Lab_ObjektTyp.Text = If(go.isImage, "Bild", If(go.isText, "Text", "Polygon"))
            chk_Fixed.Checked = go.Fixed
            chk_Group.Checked = go.GroupID > 0
            chk_ClosedFigure.Checked = go.Closed
            chk_FilledFigure.Checked = go.Filled
            ' With several objects selected the line width shows "<...>", because only the first
            ' object's width would be known.
            txt_LineWidth.Text = If(cnt = 1, go.PenWidth.ToString, "<...>")
            If go.isImage Then
                Dim s As Size = getImageSizefromObject(go)
                txt_ImgWidth.Text = s.Width.ToString : txt_ImgHeight.Text = s.Height.ToString
            End If
            txt_ImgWidth.Enabled = go.isImage : txt_ImgHeight.Enabled = go.isImage
            txt_LineWidth.Enabled = Not go.isImage AndAlso Not go.isText
            Dim boxes() As PictureBox = {ObjectOffBox, ObjectOnBox, ObjectStdBox}
            ' Slot n of each object maps to box n, in the order off, on, standard. The images
            ' appear only for image objects.
            For n As Integer = 0 To 2
                boxes(n).BackColor = go.Pen(n).Color
                boxes(n).BackgroundImage = If(go.isImage, go.Img(n).Image, Nothing)
            Next
            ' A light effect ID outside the combo's items shows no selection.
            cbo_LightEffect.SelectedIndex = If(isinLimit(go.LightEffectID, 0, cbo_LightEffect.Items.Count - 1), go.LightEffectID, -1)
            ' The tab index is the enum value of the object type. The tab pages must therefore be
            ' in enum order, and TabObjectType_Click relies on the same mapping in reverse. Types
            ' below Raum leave the tab unchanged.
            If go.HausObjectTyp >= eHausObjType.Raum Then TabObjectType.SelectedIndex = CInt(go.HausObjectTyp)
            Select Case go.HausObjectTyp
                Case eHausObjType.Raum
                    Dim rp As clRaumParameter = getRaumPar4Name(go.Name)
                    If rp IsNot Nothing Then
                        csOnOff_hatHeizung.Value = rp.hatHeizung
                        cbo_RaumAktor.Text = If(rp.VentilName = "", "---", rp.VentilName)
                        cbo_VentilTyp.Text = rp.VentilTyp
                        cbo_RaumSensor.Text = If(rp.TempSensor = "", "---", rp.TempSensor)
                        cbo_RaumLeistung.Text = If(rp.Power.Sensor = "", "---", rp.Power.Sensor)
                        ' The audio combos are filled before their text is set, so the stored
                        ' device name can match an item of the list.
                        cbo_Audio_Click(cbo_Microphone, Nothing) : cbo_Microphone.Text = rp.Microphone
                        cbo_Audio_Click(cbo_Speaker, Nothing) : cbo_Speaker.Text = rp.Speaker
                        txt_NickNamesRaum.Text = String.Join(";", rp.Nicknames)
                        chk_Public.Checked = rp.isPublic
                    End If
                    cbo_RaumGraphName.Text = go.GraphName
                    ' For rooms, m_ActivParameterID is set here from the object's name, so
                    ' activRaumPar refers to this room once initializing ends.
                    m_ActivParameterID = getParameterIDbyName(eHausObjType.Raum, go.Name)
                    RefreshRaumParListBox()
                Case eHausObjType.Fenster
                    Dim fp As clFensterParameter = getFensterPar4Name(go.Name)
                    If fp IsNot Nothing Then
                        csOnOff_isKontakt.Value = fp.hasSensor
                        cbo_FensterSensor.Text = If(fp.Sensor = "", "---", fp.Sensor)
                        csOnOff_isRoll.Value = fp.hasMotor
                        cbo_RollAktor.Text = If(fp.Motor = "", "---", fp.Motor)
                        csOnOff_HeizLuftCtrl.Value = fp.HeatingAirCtrl
                        cbo_MotorMWG.Text = fp.Sys.MWG.ToString
                        csUpDown_RollSysFahrZeit.Value = fp.Sys.DriveTime
                        csUpDown_RollSysWinkelZeit.Value = fp.Sys.AngleTime
                        txt_NickNamesFenster.Text = String.Join(";", fp.NickNames)
                        chk_Public.Checked = fp.isPublic
                        cbo_ParentRoom.Text = fp.Raum
                    End If
                Case eHausObjType.Licht
                    Dim lp As clLichtParameter = getLichtPar4Name(go.Name)
                    If lp IsNot Nothing Then
                        cbo_LichtAktor.Text = If(lp.Aktor = "", "---", lp.Aktor)
                        cbo_LichtTyp.Text = lp.LichtTyp.ToString
                        csOnOff_isHauptLicht.Value = lp.isMainLight
                        cbo_LichtLeistung.Text = If(lp.Power.Sensor = "", "---", lp.Power.Sensor)
                        txt_NickNamesLicht.Text = String.Join(";", lp.NickNames)
                        chk_Public.Checked = lp.isPublic
                        cbo_ParentRoom.Text = lp.Raum
                    End If
                    cbo_LichtGraphName.Text = go.GraphName
                Case Else
                    cbo_GrafikAktor.Text = go.AktorName
                    cbo_GrafikSensor.Text = go.SensorName
                    If go.isText Then
                        txt_GrafikTextString.Text = go.GrafikText.Text
                        cbo_GrafikTextFormat.Text = go.GrafikText.strFormat
                        Pic_GrafikTextColor.BackColor = go.GrafikText.Color
                        sld_GrafikTextColorAlpha.Value = go.GrafikText.Alpha
                        Lab_GrafikTextFont.Text = String.Format("{0} {1}", go.GrafikText.Font.Name, go.GrafikText.Font.Size)
                    End If
            End Select
            ' The three Change handlers are called directly so the dependent controls are enabled
            ' to match the values just loaded.
            csOnOff_hatHeizung_Change(Nothing, Nothing)
            csOnOff_isKontakt_Change(Nothing, Nothing)
            csOnOff_isRoll_Change(Nothing, Nothing)
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            m_CtrlInitializing = False
        End Try
    End Sub

    ''' <summary>
    ''' The tab of the object type: clicking another tab turns the single selected object into a
    ''' room, window, light or plain graphic and gives it its parameters.
    ''' </summary>
    Private Sub TabObjectType_Click(sender As Object, e As EventArgs) Handles TabObjectType.Click
        Try
            ' The type can only be changed for exactly one selected object and not while the panel
            ' is being filled.
            If m_CtrlInitializing OrElse getSelectedObjectCount() <> 1 Then Exit Sub
            Dim go As tGrafikObject = getFirstSelectedObject()
            Dim typ As eHausObjType = CType(TabObjectType.SelectedIndex, eHausObjType)
            If go.HausObjectTyp = typ Then Exit Sub
            ' Images and texts cannot become rooms, windows or lights. The tab is switched back to
            ' the object's current type.
            If (typ = eHausObjType.Raum OrElse typ = eHausObjType.Fenster OrElse typ = eHausObjType.Licht) AndAlso (go.isImage OrElse go.isText) Then
                TabObjectType.SelectedIndex = CInt(go.HausObjectTyp)
                Exit Sub
            End If
            Undo.Store(m_Etage, go)
            ' The parameters of the old type are removed before the type changes, while the object
            ' still has its old type.
            removeParameter(go)
            go.HausObjectTyp = typ
            ' Rooms, windows and lights need a unique name for their parameters. An empty name, or
            ' one used by another object on any floor, is replaced by a free name based on the
            ' type.
            If typ <> eHausObjType.Grafik AndAlso (go.Name = "" OrElse ParameterExistsOtherObject(go)) Then go.Name = getFreeObjectName(typ.ToString, True)
            TidyParameter()
            setParentRoom(go, True)
            setFensterSonneWinkel(go)
            ' Selecting the object again refreshes the panel for its new type.
            setActivObject(GrafikObjects(m_Etage).IndexOf(go))
            RefreshRaumParListBox()
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Function ParameterExistsOtherObject(ByVal go As tGrafikObject) As Boolean
        ' All floors are searched. The object itself is excluded by reference, so only a different
        ' object with the same name counts.
        For Each list As List(Of tGrafikObject) In GrafikObjects
            For Each o As tGrafikObject In list
                If o IsNot go AndAlso o.Name = go.Name Then Return True
            Next
        Next
        Return False
    End Function

    Private Sub chk_Public_Click(sender As Object, e As EventArgs) Handles chk_Public.Click
        ' Only one of the three getters can return a parameter, since each checks
        ' m_ActivObjectTyp. The flag therefore goes to the active room, window or light.
        If activRaumPar() IsNot Nothing Then activRaumPar.isPublic = chk_Public.Checked
        If activFensterPar() IsNot Nothing Then activFensterPar.isPublic = chk_Public.Checked
        If activLichtPar() IsNot Nothing Then activLichtPar.isPublic = chk_Public.Checked
        RestartTimerSaveSettings()
    End Sub

    Private Sub chk_Selection_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Selection.CheckedChanged
        ' The per-type selection filters are usable only while selection filtering is on.
        chk_SelectRaum.Enabled = chk_Selection.Checked
        chk_SelectFenster.Enabled = chk_Selection.Checked
        chk_SelectLicht.Enabled = chk_Selection.Checked
        chk_SelectGrafik.Enabled = chk_Selection.Checked
    End Sub

    Private Sub chk_Snap_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Snap.CheckedChanged
        For Each c As Control In {chk_SnapRaum, chk_SnapFenster, chk_SnapLicht, chk_SnapGrafikLines, chk_SnapGrafikImage, txt_Snap, Lab_Snap}
            c.Enabled = chk_Snap.Checked
        Next
        ' Switching snapping clears any snap point still shown.
        m_SnapPointActiv = False
    End Sub

    ' ---- Raum ----

    Private Sub csOnOff_hatHeizung_Change(sender As Object, e As EventArgs) Handles csOnOff_hatHeizung.Change
        ' Without heating the valve actuator, valve type and temperature sensor cannot be chosen.
        cbo_RaumAktor.Enabled = csOnOff_hatHeizung.Value
        cbo_VentilTyp.Enabled = csOnOff_hatHeizung.Value
        cbo_RaumSensor.Enabled = csOnOff_hatHeizung.Value
    End Sub

    Private Sub csOnOff_hatHeizung_Click(sender As Object, e As EventArgs) Handles csOnOff_hatHeizung.Click
        changePar(activRaumPar(), Sub(rp) rp.hatHeizung = csOnOff_hatHeizung.Value)
    End Sub

    Private Sub cbo_RaumAktor_Click(sender As Object, e As EventArgs) Handles cbo_RaumAktor.Click, cbo_LichtAktor.Click, cbo_GrafikAktor.Click, cbo_RollAktor.Click
        ' The actuator list is reloaded when any of the four actuator combos is clicked, so the
        ' dropdown shows the current actuators.
        updateAktorList()
    End Sub

    Private Sub cbo_RaumSensor_Click(sender As Object, e As EventArgs) Handles cbo_RaumSensor.Click, cbo_FensterSensor.Click, cbo_GrafikSensor.Click, cbo_RaumLeistung.Click, cbo_LichtLeistung.Click
        ' The sensor list is reloaded for all five sensor and power combos in the same way.
        updateSensorList()
    End Sub

    Private Sub cbo_RaumAktor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RaumAktor.SelectedIndexChanged
        changePar(activRaumPar(), Sub(rp) rp.VentilName = comboValue(cbo_RaumAktor))
    End Sub

    Private Sub cbo_RaumSensor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RaumSensor.SelectedIndexChanged
        changePar(activRaumPar(), Sub(rp) rp.TempSensor = comboValue(cbo_RaumSensor))
    End Sub

    Private Sub cbo_RaumLeistung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RaumLeistung.SelectedIndexChanged
        ' Unlike comboValue, an empty text is stored as "---" for the power sensor.
        changePar(activRaumPar(), Sub(rp) rp.Power.Sensor = If(cbo_RaumLeistung.Text = "", "---", cbo_RaumLeistung.Text))
    End Sub

    Private Sub cbo_VentilTyp_Click(sender As Object, e As EventArgs) Handles cbo_VentilTyp.Click
        ' The valve types are filled on the first click only, while the list is still empty.
        If cbo_VentilTyp.Items.Count = 0 Then cbo_VentilTyp.Items.AddRange({"NO", "NC"})
    End Sub

    Private Sub cbo_VentilTyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_VentilTyp.SelectedIndexChanged
        changePar(activRaumPar(), Sub(rp) rp.VentilTyp = cbo_VentilTyp.Text)
    End Sub

    Private Sub cbo_Audio_Click(sender As Object, e As EventArgs) Handles cbo_Microphone.Click, cbo_Speaker.Click
        Dim cbo As ComboBox = CType(sender, ComboBox)
        ' The current text is kept so it can be restored after the list is filled again. The
        ' previous flag value is saved, not just False, because RefreshPropertyPanel calls this
        ' while it is already initializing.
        Dim txt As String = cbo.Text, init As Boolean = m_CtrlInitializing
        m_CtrlInitializing = True
        cbo.Items.Clear()
        ' The first entry is empty, so "no device" can be chosen.
        cbo.Items.Add("")
        For Each s As String In getAudioDeviceList()
            cbo.Items.Add(s)
        Next
        ' Putting the text back during the refill raises no parameter change, since the
        ' initializing flag makes activRaumPar return Nothing.
        cbo.Text = txt
        m_CtrlInitializing = init
    End Sub

    Private Sub cbo_Microphone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_Microphone.SelectedIndexChanged
        changePar(activRaumPar(), Sub(rp) rp.Microphone = cbo_Microphone.Text)
    End Sub

    Private Sub cbo_Speaker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_Speaker.SelectedIndexChanged
        changePar(activRaumPar(), Sub(rp) rp.Speaker = cbo_Speaker.Text)
    End Sub

    Private Sub cbo_GraphName_Click(sender As Object, e As EventArgs) Handles cbo_RaumGraphName.Click, cbo_LichtGraphName.Click
        ' Graph names come from the diagram form's csDiagramm. Without that form the list is left
        ' as it is.
        If public_frmDiagramm Is Nothing Then Exit Sub
        Dim names As New List(Of String)
        For i As Integer = 0 To public_frmDiagramm.csDiagramm.GraphCount - 1
            names.Add(public_frmDiagramm.csDiagramm.GraphName(i))
        Next
        RefreshGraphList(names)
    End Sub

    Private Sub cbo_GraphName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RaumGraphName.SelectedIndexChanged, cbo_LichtGraphName.SelectedIndexChanged
        If m_CtrlInitializing Then Exit Sub
        ' The graph name belongs to the object, not to its parameters, so it is written to the
        ' first selected object.
        changePar(getFirstSelectedObject(), Sub(go) go.GraphName = CType(sender, ComboBox).Text)
    End Sub

    Private Sub txt_NickNames_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_NickNamesRaum.KeyUp, txt_NickNamesFenster.KeyUp, txt_NickNamesLicht.KeyUp
        ' The text is split at ";", each part trimmed and empty parts dropped. " Küche; ;Kochen "
        ' gives the list Küche, Kochen. The list is written on every key release.
        Dim names As List(Of String) = Split(CType(sender, TextBox).Text, ";").Select(Function(s) s.Trim).Where(Function(s) s <> "").ToList
        If sender Is txt_NickNamesRaum AndAlso activRaumPar() IsNot Nothing Then activRaumPar.Nicknames = names
        If sender Is txt_NickNamesFenster AndAlso activFensterPar() IsNot Nothing Then activFensterPar.NickNames = names
        If sender Is txt_NickNamesLicht AndAlso activLichtPar() IsNot Nothing Then activLichtPar.NickNames = names
        RestartTimerSaveSettings()
    End Sub

    Private Sub csUpDown_RoomDarkness_Changed(sender As Object, e As EventArgs) Handles csUpDown_RoomDarkness.Changed
        ' The control shows a percentage and the plan uses a fraction. A value of 40 becomes 0.4.
        m_RoomDarkness = csUpDown_RoomDarkness.Value / 100
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    ' ---- Fenster ----

    Private Sub csOnOff_isKontakt_Change(sender As Object, e As EventArgs) Handles csOnOff_isKontakt.Change
        ' The contact sensor combo and its label are usable only while the window has a contact.
        cbo_FensterSensor.Enabled = csOnOff_isKontakt.Value
        LabSensorFenster.Enabled = csOnOff_isKontakt.Value
    End Sub

    Private Sub csOnOff_isKontakt_Click(sender As Object, e As EventArgs) Handles csOnOff_isKontakt.Click
        changePar(activFensterPar(), Sub(fp)
                                         fp.hasSensor = csOnOff_isKontakt.Value
                                         ' A window without a contact sensor is always marked
                                         ' closed.
                                         If Not fp.hasSensor Then fp.Closed = True
                                     End Sub)
    End Sub

    Private Sub cbo_FensterSensor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_FensterSensor.SelectedIndexChanged
        changePar(activFensterPar(), Sub(fp) fp.Sensor = comboValue(cbo_FensterSensor))
    End Sub

    Private Sub csOnOff_isRoll_Change(sender As Object, e As EventArgs) Handles csOnOff_isRoll.Change
        ' All blind motor controls, including the transfer button, are usable only while the
        ' window has a motor.
        For Each c As Control In {cbo_RollAktor, LabAktorMotor, cbo_MotorMWG, csUpDown_RollSysFahrZeit, csUpDown_RollSysWinkelZeit, btn_rwDalmeRexFenster}
            c.Enabled = csOnOff_isRoll.Value
        Next
    End Sub

    Private Sub csOnOff_isRoll_Click(sender As Object, e As EventArgs) Handles csOnOff_isRoll.Click
        changePar(activFensterPar(), Sub(fp) fp.hasMotor = csOnOff_isRoll.Value)
    End Sub

    Private Sub csOnOff_HeizLuftCtrl_Click(sender As Object, e As EventArgs) Handles csOnOff_HeizLuftCtrl.Click
        changePar(activFensterPar(), Sub(fp) fp.HeatingAirCtrl = csOnOff_HeizLuftCtrl.Value)
    End Sub

    Private Sub cbo_RollAktor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RollAktor.SelectedIndexChanged
        changePar(activFensterPar(), Sub(fp) fp.Motor = comboValue(cbo_RollAktor))
    End Sub

    Private Sub cbo_MotorMWG_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_MotorMWG.SelectedIndexChanged
        ' An empty text is skipped before Enum.Parse. The text must be the name of an
        ' eHimmelsrichtung member.
        If cbo_MotorMWG.Text = "" Then Exit Sub
        changePar(activFensterPar(), Sub(fp) fp.Sys.MWG = CType([Enum].Parse(GetType(eHimmelsrichtung), cbo_MotorMWG.Text), eHimmelsrichtung))
    End Sub

    ''' <summary>
    ''' Drive and angle time of the blind: stored in the window and sent to the motor's
    ''' controller (setMotorTime).
    ''' </summary>
    Private Sub csUpDown_RollSysTime_Click(sender As Object, e As MouseEventArgs) Handles csUpDown_RollSysFahrZeit.Click, csUpDown_RollSysWinkelZeit.Click
        Dim fp As clFensterParameter = activFensterPar()
        If fp Is Nothing Then Exit Sub
        ' The drive time is stored as an Integer and the angle time as the control's value. Both
        ' are set from both controls, whichever one was clicked.
        fp.Sys.DriveTime = CInt(csUpDown_RollSysFahrZeit.Value)
        fp.Sys.AngleTime = csUpDown_RollSysWinkelZeit.Value
        Dim aktor As clDalmeRex_Aktor = getAktor(fp.Motor)
        ' The times go to the controller only when the actuator is known and the window has a
        ' motor. The controller is the actuator's own, or else the one found by the actuator name.
        If aktor IsNot Nothing AndAlso fp.hasMotor Then
            RaiseEvent setMotorTime(If(aktor.Controller, getSMController4AktorName(fp.Motor)), aktor.Port, fp.Sys.DriveTime, fp.Sys.AngleTime)
        End If
        RestartTimerSaveSettings()
    End Sub

    ''' <summary>
    ''' "Ins Steuergerät übertragen": the window's motor ports (mode Motor, up and down) and its
    ''' drive times are written to the controller.
    ''' </summary>
    Private Sub btn_rwDalmeRexFenster_Click(sender As Object, e As EventArgs) Handles btn_rwDalmeRexFenster.Click
        Try
            Dim fp As clFensterParameter = activFensterPar()
            If fp Is Nothing OrElse Not fp.hasMotor Then Exit Sub
            Dim aktor As clDalmeRex_Aktor = getAktor(fp.Motor)
            If aktor Is Nothing Then Exit Sub
            Dim ctrl As clSMController = If(aktor.Controller, getSMController4AktorName(fp.Motor))
            If ctrl Is Nothing Then Exit Sub
            ' Every output port in motor mode whose MotorID matches the actuator's port is sent
            ' again with its own direction. The drive and angle times are sent after all ports.
            For n As Integer = 0 To ctrl.OutPort.Count - 1
                If ctrl.OutPort(n).Mode = eOutPortMode.Motor AndAlso ctrl.OutPort(n).MotorID = aktor.Port Then
                    RaiseEvent setPortMode(ctrl, True, n, eOutPortMode.Motor, aktor.Port, ctrl.OutPort(n).MotorDir)
                End If
            Next
            RaiseEvent setMotorTime(ctrl, aktor.Port, fp.Sys.DriveTime, fp.Sys.AngleTime)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' ---- Licht ----

    Private Sub cbo_LichtAktor_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_LichtAktor.DropDownClosed
        ' The light actuator is written when the dropdown closes, not on every index change.
        changePar(activLichtPar(), Sub(lp) lp.Aktor = comboValue(cbo_LichtAktor))
    End Sub

    Private Sub cbo_LichtLeistung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_LichtLeistung.SelectedIndexChanged
        ' As for rooms, an empty power sensor text is stored as "---".
        changePar(activLichtPar(), Sub(lp) lp.Power.Sensor = If(cbo_LichtLeistung.Text = "", "---", cbo_LichtLeistung.Text))
    End Sub

    Private Sub cbo_LichtTyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_LichtTyp.SelectedIndexChanged
        ' An empty text is skipped, and a non-empty one must be the name of an eLichtTyp member.
        If cbo_LichtTyp.Text = "" Then Exit Sub
        changePar(activLichtPar(), Sub(lp) lp.LichtTyp = CType([Enum].Parse(GetType(eLichtTyp), cbo_LichtTyp.Text), eLichtTyp))
    End Sub

    Private Sub csOnOff_isHauptLicht_Click(sender As Object, e As EventArgs) Handles csOnOff_isHauptLicht.Click
        changePar(activLichtPar(), Sub(lp) lp.isMainLight = csOnOff_isHauptLicht.Value)
    End Sub

    ''' <summary>
    ''' "Ins Steuergerät übertragen": the light's output port is set to on/off mode.
    ''' </summary>
    Private Sub btn_rwDalmeRexLicht_Click(sender As Object, e As EventArgs) Handles btn_rwDalmeRexLicht.Click
        Dim lp As clLichtParameter = activLichtPar()
        If lp Is Nothing Then Exit Sub
        Dim aktor As clDalmeRex_Aktor = getAktor(lp.Aktor)
        If aktor Is Nothing Then Exit Sub
        Dim ctrl As clSMController = If(aktor.Controller, getSMController4AktorName(lp.Aktor))
        If ctrl Is Nothing Then Exit Sub
        ' The actuator's port is set to on/off mode. 0 and eMotorDir.Up fill the motor arguments,
        ' which this mode does not use.
        RaiseEvent setPortMode(ctrl, True, aktor.Port, eOutPortMode.EinAus, 0, eMotorDir.Up)
    End Sub

    ' ---- Grafik ----

    Private Sub cbo_GrafikAktor_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_GrafikAktor.DropDownClosed
        ' The actuator name is stored on the object itself. TidyParameter runs right after, since
        ' the name can affect the parameter lists.
        If m_CtrlInitializing Then Exit Sub
        changePar(getFirstSelectedObject(), Sub(go)
                                                go.AktorName = cbo_GrafikAktor.Text
                                                TidyParameter()
                                            End Sub)
    End Sub

    Private Sub cbo_GrafikSensor_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_GrafikSensor.DropDownClosed
        ' Same as the actuator combo: the sensor name goes to the first selected object, then the
        ' parameters are tidied.
        If m_CtrlInitializing Then Exit Sub
        changePar(getFirstSelectedObject(), Sub(go)
                                                go.SensorName = cbo_GrafikSensor.Text
                                                TidyParameter()
                                            End Sub)
    End Sub

#End Region

End Class
