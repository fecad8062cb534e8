' Event handlers for the property panel of the graphic editor control. Each handler reads its
' control and applies the value to every selected object in GrafikObjects(m_Etage), or to
' m_newDrawingObject while in drawing mode. Most handlers call Undo.Store for each object before
' changing it, then invalidate m_PicBox and call RestartTimerSaveSettings. The three preview
' picture boxes use their Tag as the slot index into an object's Img and Pen arrays. Dragging one
' box onto another swaps two slots, and dropping a box on the trash clears that slot.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports System.Management
Imports System.Media
Imports System.Runtime.InteropServices
Imports DalmeRex.clsSerialWork
Imports DalmeRex.modRoom
Imports DalmeRex.modSetAllConfigurationsToController
Imports DalmeRex.modTimeTrigger
Imports DalmeRex.udpController
Imports DalmeRex.udpMaster2

Partial Public Class csGrafikEditor
    Inherits UserControl


    ''' <summary>
    ''' The source box is named by the drag text and the target box by sender, and each Tag picks a
    ''' slot. For example, with a source Tag of 1 and a target Tag of 2, every selected image object
    ''' swaps Img(1) with Img(2), and every selected figure swaps Pen(1).Color with Pen(2).Color.
    ''' </summary>
    Private Sub ObjectBox_DragDrop(sender As Object, e As DragEventArgs) Handles ObjectOffBox.DragDrop, ObjectOnBox.DragDrop, ObjectStdBox.DragDrop

        Try

            Dim ObjectBox As PictureBox = CType(sender, PictureBox)
            Dim index As Integer = CType(ObjectBox.Tag, Integer)

            Dim changed As Integer = 0
            Dim imageSwapped As Boolean = False
            Dim colorSwapped As Boolean = False
            ' The drag payload is the name of the source control as plain text, and any other text
            ' ends the handler in Case Else.
            Dim s As String = e.Data.GetData(DataFormats.Text).ToString()

            Dim srcBox As PictureBox
            Dim srcIndex As Integer

            Select Case s

                Case "ObjectOnBox"
                    srcBox = ObjectOnBox
                Case "ObjectOffBox"
                    srcBox = ObjectOffBox
                Case "ObjectStdBox"
                    srcBox = ObjectStdBox
                Case Else
                    Exit Sub
            End Select
            srcIndex = CType(srcBox.Tag, Integer)

            ' Dropping a box onto itself swaps nothing and is handled as a click on that box.
            If srcBox.Name = ObjectBox.Name Then
                ObjectBox_Click(sender, Nothing)
                Exit Sub
            End If

            For Each o In GrafikObjects(m_Etage)

                If o.Selected = True Then
                    ' The object is stored before the swap so that undo restores its earlier
                    ' slots.
                    Undo.Store(m_Etage, o)

                    If o.isImage Then

                        swap(o.Img(srcIndex).Path, o.Img(index).Path)
                        swap(o.Img(srcIndex).Image, o.Img(index).Image)

                        ' The preview boxes are swapped once after the loop.
                        imageSwapped = True
                    Else

                        swap(o.Pen(srcIndex).Color, o.Pen(index).Color)
                        colorSwapped = True

                    End If
                    changed += 1
                End If
            Next

            ' If this ran inside the loop, an even number of selected image objects would swap the
            ' preview images back to where they started.
            If imageSwapped Then swap(srcBox.BackgroundImage, ObjectBox.BackgroundImage)

            ' Runs once when no object or a figure was selected.
            If changed = 0 Or colorSwapped Then

                ' Or evaluates both sides, so when images and figures are both selected, the
                ' previews swap both their background images and their back colors.
                swap(srcBox.BackColor, ObjectBox.BackColor)
            End If
            ' The settings save timer is restarted after each change, as in the other handlers
            ' here.
            RestartTimerSaveSettings()

        Catch ex As Exception

            ' Errors are passed to storeException so that none escapes the event handler.
            storeException(ex, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Any text payload is accepted here, and the drop handlers check which box it names.
    ''' </summary>
    Private Sub ObjectBox_DragEnter(sender As Object, e As DragEventArgs) Handles ObjectOffBox.DragEnter, ObjectOnBox.DragEnter, ObjectStdBox.DragEnter, ObjectTrash.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.All
            Else
                e.Effect = DragDropEffects.None
            End If

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the image name stored in the hovered box's slot for the first selected object, and
    ''' leaves the label unchanged when nothing is selected.
    ''' </summary>
    Private Sub ObjectTrash_MouseEnter(sender As Object, e As System.EventArgs) Handles ObjectOffBox.MouseEnter, ObjectOnBox.MouseEnter, ObjectStdBox.MouseEnter
        Try

            Dim ObjectBox As PictureBox = CType(sender, PictureBox)
            Dim index As Integer = CType(ObjectBox.Tag, Integer)
            Dim o As tGrafikObject = getFirstSelectedObject()

            If o Is Nothing Then Exit Sub

            Lab_ObjectFileName.Text = o.Img(index).Name
            Lab_ObjectFileName.Visible = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Clears the slot of the dragged box in every selected image object by putting an empty
    ''' tObjImage in its place. Selected figures are stored in Undo but not changed.
    ''' </summary>
    Private Sub ObjectTrash_DragDrop(sender As Object, e As DragEventArgs) Handles ObjectTrash.DragDrop

        Try


            Dim s As String = e.Data.GetData(DataFormats.Text).ToString()
            Dim index As Integer
            Dim ObjectBox As PictureBox

            Select Case s
                Case "ObjectOnBox"
                    ObjectBox = ObjectOnBox

                Case "ObjectOffBox"
                    ObjectBox = ObjectOffBox

                Case "ObjectStdBox"
                    ObjectBox = ObjectStdBox
                Case Else
                    Exit Sub

            End Select

            index = CType(ObjectBox.Tag, Integer)

            For Each o In GrafikObjects(m_Etage)

                If o.Selected = True Then
                    Undo.Store(m_Etage, o)

                    If o.isImage Then
                        o.Img(index) = New tGrafikObject.tObjImage With {.Image = Nothing, .Path = Nothing}

                        ' The preview is cleared only when at least one selected object is an
                        ' image.
                        ObjectBox.BackgroundImage = Nothing
                    End If
                End If
            Next

            RestartTimerSaveSettings()
        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub txt_LineWidth_Click(sender As Object, e As EventArgs) Handles txt_LineWidth.Click
        Try

            ' When the box shows the placeholder "<...>", a click fills in the first selected
            ' object's pen width so it can be edited.
            If txt_LineWidth.Text = "<...>" Then
                Dim o As tGrafikObject = getFirstSelectedObject()
                If o IsNot Nothing Then txt_LineWidth.Text = o.PenWidth.ToString()
            End If

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_LineWidth_EnabledChanged(sender As Object, e As EventArgs) Handles txt_LineWidth.EnabledChanged
        Lab_LineWidth.Enabled = txt_LineWidth.Enabled
    End Sub


    Private Sub txt_LineWidth_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_LineWidth.KeyPress, txt_ImgWidth.KeyPress, txt_ImgHeight.KeyPress
        ' Key presses are filtered by onlyNumeric for the line width and image size boxes.
        onlyNumeric(e, "")
    End Sub

    Private Sub txt_LineWidth_KeyUp(sender As Object, e As EventArgs) Handles txt_LineWidth.KeyUp
        Try
            ' Val returns 0 for text that does not start with a number. For example, "abc" gives
            ' 0, which is then passed to setLimit with bounds 1 and 100.
            Dim penWidth As Integer = CInt(Val(txt_LineWidth.Text))
            setLimit(penWidth, 1, 100)

            ' In drawing mode only the object being drawn changes, and there is no undo entry,
            ' redraw or save.
            If m_WorkingMode = eWorkingMode.Drawing Then
                m_newDrawingObject.Pen.Width = penWidth

            Else

                For Each o In GrafikObjects(m_Etage)

                    If o.Selected = True Then

                        Undo.Store(m_Etage, o)

                        ' All three pens get the same width so that the width stays the same
                        ' whichever slot is drawn.
                        o.Pen(0).setWidth(penWidth)
                        o.Pen(1).setWidth(penWidth)
                        o.Pen(2).setWidth(penWidth)

                    End If
                Next

                If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
                RestartTimerSaveSettings()

            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles KeyUp of both size boxes. The path is moved so its center sits at the origin, turned
    ''' back by the object's angle, scaled along one local axis, then turned and moved back. This
    ''' resizes the image about its center and keeps its rotation.
    ''' </summary>
    Private Sub txt_ImgSize_TextChanged(sender As Object, e As EventArgs) Handles txt_ImgWidth.KeyUp, txt_ImgHeight.KeyUp

        Try
            Dim TxtBox As TextBox = CType(sender, TextBox)
            Dim newW As Integer = CInt(Val(txt_ImgWidth.Text))
            Dim newH As Integer = CInt(Val(txt_ImgHeight.Text))
            ' Both values are limited, although each key press uses only the one for the box named
            ' by its Tag.
            setLimit(newW, 15, 1000)
            setLimit(newH, 15, 1000)

            For Each go In GrafikObjects(m_Etage)

                If go.Selected AndAlso go.isImage Then
                    Undo.Store(m_Etage, go)

                    ' The angle is taken from the edge between the first two path points, the same
                    ' edge whose length serves as the width.
                    Dim angleRAD As Single = getPointAngle(go.Path.PathPoints(1), go.Path.PathPoints(0))
                    Dim objCenter As PointF = getObjectCenter(go)

                    Using m As New Drawing2D.Matrix()

                        m.Translate(-objCenter.X, -objCenter.Y, Drawing2D.MatrixOrder.Append)

                        'Drehwinkel auf die Zielfigur anwenden.
                        m.Rotate(-angleRAD, MatrixOrder.Append)
                        If CType(TxtBox.Tag, String) = "w" Then

                            'Breitenfaktor bestimmen
                            Dim w As Single = getPointDistance(go.Path.PathPoints(0), go.Path.PathPoints(1))

                            ' For example, a current width of 200 and an entered 300 give Sx =
                            ' 1.5, so a point 100 units right of the center ends up 150 units
                            ' right of it.
                            Dim Sx As Single = newW / w

                            m.Scale(Sx, 1, MatrixOrder.Append)
                        End If

                        If CType(TxtBox.Tag, String) = "h" Then

                            'Höhenfaktor bestimmen
                            Dim h As Single = getPointDistance(go.Path.PathPoints(0), go.Path.PathPoints(3))

                            Dim Sy As Single = newH / h

                            m.Scale(1, Sy, MatrixOrder.Append)
                        End If

                        m.Rotate(angleRAD, MatrixOrder.Append)
                        m.Translate(objCenter.X, objCenter.Y, MatrixOrder.Append)

                        go.Path.Transform(m)

                    End Using

                End If

            Next

            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub txt_ImgHeight_Click(sender As Object, e As EventArgs) Handles txt_ImgHeight.Click
        Try
            ' Same placeholder handling as the line width box, filled from the first selected
            ' object's image height.
            If txt_ImgHeight.Text = "<...>" Then
                Dim o As tGrafikObject = getFirstSelectedObject()
                If o IsNot Nothing Then txt_ImgHeight.Text = getImageSizefromObject(o).Height.ToString()
            End If

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub txt_ImgWidth_Click(sender As Object, e As EventArgs) Handles txt_ImgWidth.Click

        Try
            ' Fills the width placeholder from the first selected object's image width.
            If txt_ImgWidth.Text = "<...>" Then
                Dim o As tGrafikObject = getFirstSelectedObject()
                If o IsNot Nothing Then txt_ImgWidth.Text = getImageSizefromObject(o).Width.ToString()
            End If

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub txt_ImgHeight_EnabledChanged(sender As Object, e As EventArgs) Handles txt_ImgHeight.EnabledChanged
        Lab_ImgHeight.Enabled = txt_ImgHeight.Enabled
    End Sub
    Private Sub txt_ImgWidth_EnabledChanged(sender As Object, e As EventArgs) Handles txt_ImgWidth.EnabledChanged
        Lab_ImgWidth.Enabled = txt_ImgWidth.Enabled

    End Sub

    ''' <summary>
    ''' An edit to any of the three boxes rereads all three. Single.Parse throws on empty or
    ''' non-numeric rotate text, and the catch then skips the remaining steps, but m_SnapGrid and
    ''' m_Grid have already taken their new values.
    ''' </summary>
    Private Sub txt_SnapGridRot_TextChanged(sender As Object, e As EventArgs) Handles txt_Rotate.TextChanged, txt_Grid.TextChanged, txt_Snap.TextChanged
        Try
            m_SnapGrid = CInt(Val(txt_Snap.Text))
            m_Grid = CInt(Val(txt_Grid.Text))
            setLimit(m_Grid, 1, 100)
            m_RotationStep = Single.Parse(txt_Rotate.Text)
            ' Mod 360 keeps the step below a full turn, so 370 becomes 10. Results below 0.1,
            ' including 0 and negative entries such as -30, become 0.1.
            m_RotationStep = m_RotationStep Mod 360
            If m_RotationStep < 0.1 Then m_RotationStep = 0.1

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_Group_Click(sender As Object, e As EventArgs) Handles chk_Group.Click
        Try
            If chk_Group.Checked Then ' group Selected

                Dim AktSel As Integer

                ' All selected objects share one group ID from getFreeGroupID, and unchecking sets
                ' their GroupID back to 0. No undo entry is stored for either change.
                Dim FreeGroupID As Integer = getFreeGroupID()

                For Each go In GrafikObjects(m_Etage)

                    If go.Selected = True Then
                        go.GroupID = FreeGroupID
                        AktSel += 1
                    End If
                Next
            Else

                For Each go In GrafikObjects(m_Etage)

                    If go.Selected = True Then
                        go.GroupID = 0
                    End If
                Next

            End If

            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A filled figure must be closed, and the line width box is disabled while the filled option
    ''' is checked.
    ''' </summary>
    Private Sub chk_FilledFigure_CheckedChanged(sender As Object, e As EventArgs) Handles chk_FilledFigure.CheckedChanged
        txt_LineWidth.Enabled = Not chk_FilledFigure.Checked
        Lab_LineWidth.Enabled = txt_LineWidth.Enabled
        chk_ClosedFigure.Enabled = Not chk_FilledFigure.Checked

        ' Setting Checked raises chk_ClosedFigure_CheckedChanged, which keeps chk_FilledFigure
        ' enabled.
        If chk_FilledFigure.Checked Then chk_ClosedFigure.Checked = True
    End Sub

    ''' <summary>
    ''' Runs on Click, not on CheckedChanged, so setting Checked in code does not change the
    ''' objects' Fixed flag.
    ''' </summary>
    Private Sub chk_Fixed_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Fixed.Click
        Try
            For Each go In GrafikObjects(m_Etage)

                If go.Selected = True Then
                    Undo.Store(m_Etage, go)
                    go.Fixed = chk_Fixed.Checked
                End If
            Next

            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_ClosedFigure_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ClosedFigure.CheckedChanged
        ' Filling can only be chosen while the figure is closed.
        chk_FilledFigure.Enabled = chk_ClosedFigure.Checked

    End Sub


    ''' <summary>
    ''' Runs on a user click of either box, after their CheckedChanged handlers have adjusted the
    ''' linked boxes.
    ''' </summary>
    Private Sub FigureStyle_Changed(sender As Object, e As EventArgs) Handles chk_FilledFigure.Click, chk_ClosedFigure.Click
        Try
            If m_WorkingMode = eWorkingMode.Drawing Then
                m_newDrawingObject.Closed = chk_ClosedFigure.Checked
                m_newDrawingObject.Filled = chk_FilledFigure.Checked
            Else

                For Each go In GrafikObjects(m_Etage)

                    ' And evaluates both sides. Image objects are skipped because these flags
                    ' apply only to figures.
                    If go.Selected And Not go.isImage Then
                        Undo.Store(m_Etage, go)

                        go.Closed = chk_ClosedFigure.Checked
                        go.Filled = chk_FilledFigure.Checked

                        ' The path is rebuilt from its own points so that editGraficsPath can
                        ' apply the new closed and filled flags.
                        editGraficsPath(go, go.Path.PathPoints.ToList())

                    End If
                Next


            End If

            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub cbo_LightEffect_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_LightEffect.DropDownClosed
        Try
            ' SelectedIndex is used directly as LightEffectID, so no selection gives -1.
            Dim lightEffectID As Integer = cbo_LightEffect.SelectedIndex

            For Each go In GrafikObjects(m_Etage)

                If go.Selected = True Then
                    Undo.Store(m_Etage, go)
                    go.LightEffectID = lightEffectID
                End If
            Next

            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_LightEffect_EnabledChanged(sender As Object, e As EventArgs) Handles cbo_LightEffect.EnabledChanged
        Lab_LightEffect.Enabled = cbo_LightEffect.Enabled
    End Sub

    Private Sub cbo_ParentRoom_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_ParentRoom.DropDownClosed

        Try
            For Each go In GrafikObjects(m_Etage)
                If go.Selected = True Then
                    Undo.Store(m_Etage, go)
                    ' Each selected object is stored in Undo and then passed to setParentRoom with
                    ' False. This handler does not redraw or restart the save timer.
                    setParentRoom(go, False)
                End If
            Next

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_ParentRoom_EnabledChanged(sender As Object, e As EventArgs) Handles cbo_ParentRoom.EnabledChanged
        lab_ParentRoom.Enabled = cbo_ParentRoom.Enabled

    End Sub
    Private Sub btn_ToGrid_Click(sender As Object, e As EventArgs) Handles btn_ToGrid.Click

        Try
            For Each go In GrafikObjects(m_Etage)

                If go.Selected = True Then
                    Undo.Store(m_Etage, go)

                    Dim lp As New List(Of PointF)

                    Using GP As New GraphicsPath

                        ' A text object is snapped through the corners of its bounding rectangle,
                        ' so its path is rebuilt from those points rather than from its glyph
                        ' outline.
                        If go.isText Then
                            GP.AddRectangle(go.Path.GetBounds())
                        Else
                            GP.AddPath(go.Path, False)
                        End If

                        For i As Integer = 0 To GP.PathPoints.Count - 1

                            ' Each point is snapped on its own by Point2Grid.
                            lp.Add(Point2Grid(GP.PathPoints(i)))
                        Next

                    End Using


                    ' The path is emptied before editGraficsPath rebuilds it from the snapped
                    ' list, and SmoothPath then runs on the result.
                    go.Path.Reset()
                    editGraficsPath(go, lp)
                    go.SmoothPath()

                End If

            Next


            ' The active point index is reset because the rebuilt paths can have different points.
            m_ActivPoint = -1

            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ObjectDel_Click(sender As Object, e As EventArgs) Handles btn_ObjectDel.Click
        Try
            If chk_DeleteConfirm.Checked Then If MessageBox.Show("Ausgewählte(s) Objekt(e) löschen?", "Löschen", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' The loop runs backwards so that RemoveAt does not shift items not yet visited. For
            ' example, with items 1 and 2 of four selected, item 2 is removed first, then item 1.
            For i As Integer = GrafikObjects(m_Etage).Count - 1 To 0 Step -1

                If GrafikObjects(m_Etage)(i).Selected Then

                    ' Parameters are removed and the undo copy is stored before the object is
                    ' disposed and taken out of the list.
                    removeParameter(GrafikObjects(m_Etage)(i))


                    Undo.Store(m_Etage, GrafikObjects(m_Etage)(i))
                    GrafikObjects(m_Etage)(i).Dispose()
                    GrafikObjects(m_Etage).RemoveAt(i)

                End If
            Next
            ' The active object and the list box selection are both reset to -1 after deleting.
            setActivObject(-1)
            RefreshGrafikListbox(-1)
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()
        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub chk_ShowObjectInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ShowObjectInfo.CheckedChanged
        If chk_ShowObjectInfo.Checked = False Then
            ' Clearing the hover object stops its info from being drawn on the next paint.
            m_HooverObject = Nothing
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        End If
    End Sub

    Private Sub chk_ShowControllerError_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ShowControllerError.CheckedChanged
        m_ShowControllerError = chk_ShowControllerError.Checked
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    Private Sub txt_maxObjectOutSideSpace_TextChanged(sender As Object, e As EventArgs) Handles txt_maxObjectOutSideSpace.TextChanged
        Try
            ' Val returns 0 for non-numeric text, and no limit is applied to this value.
            m_maxObjectOutSideSpace = CInt(Val(txt_maxObjectOutSideSpace.Text))
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_OnlyNumeric_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Rotate.KeyPress, txt_Grid.KeyPress, txt_maxObjectOutSideSpace.KeyPress, txt_GraphPreviewHours.KeyPress, txt_Snap.KeyPress
        onlyNumeric(e, "")
    End Sub

    Private Sub btn_setBackImage_Click(sender As Object, e As EventArgs) Handles btn_setBackImage.Click

        Try
            Dim Bilddatei As String
            ' The dialog starts in IconPath, and the chosen file must exist before it is used.
            Dim FileSelectionDialog As New OpenFileDialog With {.InitialDirectory = IconPath}

            If Not FileSelectionDialog.ShowDialog() = DialogResult.OK Then Exit Sub
            Bilddatei = FileSelectionDialog.FileName

            If Bilddatei <> "" AndAlso FileIO.FileSystem.FileExists(Bilddatei) Then
                m_BackgroundImage(m_Etage).Path = Bilddatei

                If m_PicBox IsNot Nothing Then
                    ' The layout is set before the image. Without m_PicBox only the path is
                    ' stored, and no image is loaded.
                    m_PicBox.BackgroundImageLayout = m_BackgroundImage(m_Etage).ImageLayout
                    m_BackgroundImage(m_Etage).Image = ImageFromFile(m_BackgroundImage(m_Etage).Path)
                    m_PicBox.BackgroundImage = m_BackgroundImage(m_Etage).Image
                    m_PicBox.Invalidate()
                End If
                btn_delBackImage.Enabled = True

            End If

            RestartTimerSaveSettings()

        Catch ex As Exception

            storeException(ex, Nothing)
            ' Besides being stored, the error is shown to the user because it comes from an
            ' explicit file action.
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub cbo_BackgroundLayout_Click(sender As Object, e As EventArgs) Handles cbo_BackgroundLayout.Click
        ' A click restarts the save timer, but a change of selection does not.
        RestartTimerSaveSettings()
    End Sub


    Private Sub cbo_BackgroundLayout_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_BackgroundLayout.SelectedIndexChanged

        Try
            ' Indexes 0 to 4 are accepted. Only four layout names are matched, so Tile or any
            ' other text leaves the stored layout unchanged.
            If Not isinLimit(cbo_BackgroundLayout.SelectedIndex, 0, 4) Then Exit Sub

            If m_PicBox IsNot Nothing Then

                Select Case cbo_BackgroundLayout.Text
                    Case ImageLayout.Center.ToString
                        m_BackgroundImage(m_Etage).ImageLayout = ImageLayout.Center
                    Case ImageLayout.None.ToString
                        m_BackgroundImage(m_Etage).ImageLayout = ImageLayout.None
                    Case ImageLayout.Stretch.ToString
                        m_BackgroundImage(m_Etage).ImageLayout = ImageLayout.Stretch
                    Case ImageLayout.Zoom.ToString
                        m_BackgroundImage(m_Etage).ImageLayout = ImageLayout.Zoom
                End Select
                m_PicBox.BackgroundImageLayout = m_BackgroundImage(m_Etage).ImageLayout
            End If

        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub btn_delBackImage_Click(sender As Object, e As EventArgs) Handles btn_delBackImage.Click
        Try
            If chk_DeleteConfirm.Checked Then If MessageBox.Show("Hintergrundbild löschen?", "Hintergrundbild", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' Clearing the path and the image removes the background for the current m_Etage only.
            m_BackgroundImage(m_Etage).Path = ""
            m_BackgroundImage(m_Etage).Image = Nothing
            If m_PicBox IsNot Nothing Then m_PicBox.BackgroundImage = Nothing
            ' Disabling this button also disables the layout combo through
            ' btn_delBackImage_EnabledChanged.
            btn_delBackImage.Enabled = False
            RestartTimerSaveSettings()
        Catch ex As Exception

            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub btn_delBackImage_EnabledChanged(sender As Object, e As EventArgs) Handles btn_delBackImage.EnabledChanged
        cbo_BackgroundLayout.Enabled = btn_delBackImage.Enabled
    End Sub
    Private Sub csUpDown_ObjBlink_Click(sender As Object, e As MouseEventArgs) Handles csUpDown_ObjBlinkSpeed.Click, csUpDown_ObjBlinkSteps.Click
        ' The blink settings are written to the registry on Click, while the Changed handler
        ' applies them at once through set_BlinkParameter.
        writeRegistryValue("GraphikObjekte", "ObjBlinkSteps", CStr(csUpDown_ObjBlinkSteps.Value), False)
        writeRegistryValue("GraphikObjekte", "ObjBlinkSpeed", CStr(csUpDown_ObjBlinkSpeed.Value), False)

    End Sub

    Private Sub csUpDown_ObjBlink_Changed(sender As Object, e As EventArgs) Handles csUpDown_ObjBlinkSpeed.Changed, csUpDown_ObjBlinkSteps.Changed
        set_BlinkParameter(CInt(csUpDown_ObjBlinkSpeed.Value), CInt(csUpDown_ObjBlinkSteps.Value))
    End Sub


    Private Sub csUpDownRoomDarkness_Click(sender As Object, e As MouseEventArgs) Handles csUpDown_RoomDarkness.Click
        ' Writes the stored field m_RoomDarkness, not the control's Value, so the field must
        ' already hold the new value when the click arrives.
        writeRegistryValue("GraphikObjekte", "RoomDarkness", m_RoomDarkness.ToString, False)
    End Sub

End Class
