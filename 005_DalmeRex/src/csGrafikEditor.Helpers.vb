Imports System.Drawing.Drawing2D

''' <summary>
''' The private helpers that the other pieces of csGrafikEditor call: selection, coordinates, paths,
''' parameters and the timer handlers that New() wires.
''' </summary>
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

#Region "Selektion"

    ''' <summary>
    ''' Walks the floor's list from the start and returns the first selected object in list order.
    ''' Nothing is returned when the floor index is out of range, when nothing is selected, or when
    ''' an exception was stored.
    ''' </summary>
    Private Function getFirstSelectedObject() As tGrafikObject
        Try
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Return Nothing
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                If go.Selected Then Return go
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the selected objects on the floor shown. An out-of-range floor gives 0, and an
    ''' exception gives the count reached so far.
    ''' </summary>
    Private Function getSelectedObjectCount() As Integer
        Dim cnt As Integer = 0
        Try
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Return 0
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                If go.Selected Then cnt += 1
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return cnt
    End Function

    ''' <summary>
    ''' Makes the object with this index on the floor shown the only selected one; -1 clears the
    ''' selection. The parent is told through SelectedObjectChanged.
    ''' </summary>
    Public Sub setActivObject(ByVal index As Integer)
        ' Leaves with no event and no repaint when the floor index is out of range.
        Try
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Exit Sub
            ' Every object is deselected first, so the object picked below is the only selected
            ' one. The active point and both rotate modes are reset with it.
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                go.Selected = False
            Next
            m_ActivPoint = -1
            m_ImageRotateMode = False
            m_TextRotateMode = False
            If isinLimit(index, 0, GrafikObjects(m_Etage).Count - 1) Then
                Dim go As tGrafikObject = GrafikObjects(m_Etage)(index)
                ' In edit mode every object can be picked, in the plan view only selectable ones.
                If m_EditMode OrElse go.Selectable Then
                    go.Selected = True
                    m_ActivObjectIndex = index
                    m_ActivObjectTyp = go.HausObjectTyp
                    m_ActivParameterID = getParameterIDbyName(go.HausObjectTyp, go.Name)
                    ' The single-object centre is only updated here. When the pick fails, the
                    ' previous value stays.
                    m_SingleObjectCenter = getObjectCenter(go)
                Else
                    ' index is set to -1 so that the shared block below clears the active type and
                    ' parameter ID.
                    index = -1
                End If
            Else
                index = -1
            End If
            If index = -1 Then
                m_ActivObjectIndex = -1
                m_ActivObjectTyp = eHausObjType.None
                m_ActivParameterID = -1
            End If
            ' The selection centre is recomputed after the selection flags change, because
            ' getSelectedObjectCenter reads those flags.
            m_SelectedObjectCenter = getSelectedObjectCenter()
            ' In edit mode the list box and the property panel show the selection, so no blinking
            ' is needed. In the plan view a selected object blinks from step 0, and no selection
            ' stops the timer.
            If m_EditMode Then
                TimerObjBlink.Stop()
                RefreshGrafikListbox(m_ActivObjectIndex)
                RefreshPropertyPanel()
            ElseIf m_ActivObjectIndex >= 0 Then
                m_BlinkIndex = 0
                TimerObjBlink.Start()
            Else
                TimerObjBlink.Stop()
            End If
            ' The event is raised only after all active fields are set, so handlers read a
            ' consistent type and parameter ID.
            RaiseEvent SelectedObjectChanged(m_ActivObjectTyp, m_ActivParameterID)
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the paths of all selected objects into one temporary path and returns the centre of
    ''' its bounds. For example, bounds of 0..10 and 20..30 in X with 0..10 in Y give the centre
    ''' (15, 5). PointF.Empty comes back when nothing with points is selected.
    ''' </summary>
    Private Function getSelectedObjectCenter() As PointF
        Try
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Return PointF.Empty
            Using gp As New GraphicsPath
                For Each go As tGrafikObject In GrafikObjects(m_Etage)
                    If go.Selected AndAlso go.Path.PointCount > 0 Then gp.AddPath(go.Path, False)
                Next
                If gp.PointCount = 0 Then Return PointF.Empty
                Dim r As RectangleF = gp.GetBounds
                Return New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return PointF.Empty
    End Function

    ''' <summary>
    ''' True as soon as one selected object on the floor shown is fixed.
    ''' </summary>
    Private Function isFixedObjectInSelection() As Boolean
        For Each go As tGrafikObject In GrafikObjects(m_Etage)
            If go.Selected AndAlso go.Fixed Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns True only when the user answers Yes. Callers then go on and clear the fixed flag.
    ''' </summary>
    Private Function showFixedMessage() As Boolean
        Return MessageBox.Show("Das Objekt ist fixiert. Fixierung aufheben?", "Fixiert", MessageBoxButtons.YesNo) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' Index of the topmost object under the point on the floor shown, or -1. With objects already
    ''' selected, a selected object under the point wins. Restricted selection (chk_Selection)
    ''' skips the types whose box is unchecked.
    ''' </summary>
    Private Function getClickPosObject(ByVal pt As PointF, ByRef sel As Integer) As Integer
        ' sel > 0 gives a first pass over the selected objects only, from the top of the list (its
        ' end) down. A selected object that lies under other objects can therefore still be
        ' grabbed. This pass ignores the type filter.
        Try
            Dim list As List(Of tGrafikObject) = GrafikObjects(m_Etage)
            If sel > 0 Then
                For i As Integer = list.Count - 1 To 0 Step -1
                    If list(i).Selected AndAlso isPointOnObject(list(i), pt) Then Return i
                Next
            End If
            ' The second pass returns the topmost object that passes isTypeSelectable and lies
            ' under the point.
            For i As Integer = list.Count - 1 To 0 Step -1
                If isTypeSelectable(list(i)) AndAlso isPointOnObject(list(i), pt) Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Outside edit mode only the object's own Selectable flag counts. In edit mode, with the
    ''' restriction box unchecked, every type can be picked. Any type other than room, window or
    ''' light follows the graphic checkbox.
    ''' </summary>
    Private Function isTypeSelectable(ByVal go As tGrafikObject) As Boolean
        If Not m_EditMode Then Return go.Selectable
        If Not chk_Selection.Checked Then Return True
        Select Case go.HausObjectTyp
            Case eHausObjType.Raum : Return chk_SelectRaum.Checked
            Case eHausObjType.Fenster : Return chk_SelectFenster.Checked
            Case eHausObjType.Licht : Return chk_SelectLicht.Checked
            Case Else : Return chk_SelectGrafik.Checked
        End Select
    End Function

    ''' <summary>
    ''' Images, texts, filled and closed shapes also count when the point falls inside their area.
    ''' Every object is then tested against its outline.
    ''' </summary>
    Private Function isPointOnObject(ByVal go As tGrafikObject, ByVal pt As PointF) As Boolean
        If go.Path Is Nothing OrElse go.Path.PointCount = 0 Then Return False
        If go.isImage OrElse go.isText OrElse go.Filled OrElse go.Closed Then
            If go.Path.IsVisible(pt) Then Return True
        End If
        ' The outline is tested with a pen at least 6 wide, taken from the width of the object's
        ' first pen. Thin lines can therefore be hit within about 3 units on either side.
        Using p As New Pen(Color.Black, Math.Max(go.Pen(0).Width, 6))
            Return go.Path.IsOutlineVisible(pt, p)
        End Using
    End Function

    Private Function getMouseMovePosObject(ByVal pt As PointF) As tGrafikObject
        ' sel = 0 skips the selected-first pass, so hovering always reports the topmost selectable
        ' object.
        Dim i As Integer = getClickPosObject(pt, 0)
        If i < 0 Then Return Nothing
        Return GrafikObjects(m_Etage)(i)
    End Function

    ''' <summary>
    ''' The segment of the object outline that runs closest to the point, as a path for the info
    ''' display.
    ''' </summary>
    Private Function getPathSegment(ByVal go As tGrafikObject, ByVal pt As PointF) As GraphicsPath
        ' Tests each edge from point n to point n+1 as its own path and returns the first edge
        ' within the pen width of pt. The caller owns the returned path and must dispose it. Edges
        ' that are not hit are disposed here.
        Try
            Dim pts() As PointF = go.Path.PathPoints
            If pts.Length < 2 Then Return Nothing
            Using p As New Pen(Color.Black, Math.Max(go.Pen(0).Width, 6))
                For n As Integer = 0 To pts.Length - 1
                    ' The last point wraps to the first one. This closing edge is tested only for
                    ' closed objects, because an open line stops at its last point.
                    Dim j As Integer = If(n = pts.Length - 1, 0, n + 1)
                    If j = 0 AndAlso Not go.Closed Then Exit For
                    Dim gp As New GraphicsPath
                    gp.AddLine(pts(n), pts(j))
                    If gp.IsOutlineVisible(pt, p) Then Return gp
                    gp.Dispose()
                Next
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Index of the path point within the snap distance of pt, or -1.
    ''' </summary>
    Private Function getSelectedObjectPoint(ByVal path As GraphicsPath, ByVal pt As PointF) As Integer
        ' The first point within the tolerance, in path order, is returned, not the nearest one.
        Try
            Dim pts() As PointF = path.PathPoints
            ' The tolerance is at least 8, is divided by the zoom and is never enlarged below zoom
            ' 1. For example, snap grid 10 at zoom 2 gives 5 plan units.
            Dim tol As Single = Math.Max(m_SnapGrid, 8) / Math.Max(m_Zoom, 1)
            For i As Integer = 0 To pts.Length - 1
                If getPointDistance(pts(i), pt) <= tol Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Converts both corners of the rubber band from screen to plan coordinates. Then each object
    ''' on the floor is set to selected or not selected.
    ''' </summary>
    Private Sub selectObjectsInBox()
        Try
            Dim p1 As PointF = getPointZoom(New PointF(m_SelectingBox.Left, m_SelectingBox.Top), m_Origin, m_Zoom)
            Dim p2 As PointF = getPointZoom(New PointF(m_SelectingBox.Right, m_SelectingBox.Bottom), m_Origin, m_Zoom)
            Dim box As RectangleF = RectangleF.FromLTRB(p1.X, p1.Y, p2.X, p2.Y)
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                ' An object is selected only when its whole bounding box lies inside the box and
                ' its type may be picked. This assignment also deselects every other object.
                go.Selected = isTypeSelectable(go) AndAlso box.Contains(go.Path.GetBounds)
            Next
            m_SelectedObjectCenter = getSelectedObjectCenter()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Orders the corners so that a drag up or to the left still gives a positive size. For
    ''' example, (50,40) and (10,10) give X 10, Y 10, width 40, height 30.
    ''' </summary>
    Private Function getRectangleFromPoints(ByVal p1 As PointF, ByVal p2 As PointF) As Rectangle
        Return Rectangle.Round(RectangleF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y)))
    End Function

#End Region

#Region "Koordinaten"

    ''' <summary>
    ''' Screen point of the picture box to plan coordinates: plan = screen / zoom + origin.
    ''' </summary>
    Private Function getPointZoom(ByVal p As PointF, ByVal origin As PointF, ByVal zoom As Single) As PointF
        ' A zoom of 0 or below is treated as 1, so the division can not fail. For example, screen
        ' (200,100) at zoom 2 with origin (50,0) gives plan (150,50).
        If zoom <= 0 Then zoom = 1
        Return New PointF(p.X / zoom + origin.X, p.Y / zoom + origin.Y)
    End Function

    ''' <summary>
    ''' Rounds to the working grid; with snapping on, a point of another object within the snap
    ''' distance wins.
    ''' </summary>
    Private Function Point2Grid(ByVal p As PointF) As PointF
        ' m_SnapPointActiv is reset on every call, so it reports only this call's result.
        Try
            m_SnapPointActiv = False
            ' Object snapping needs edit mode, the snap checkbox, a positive snap distance and a
            ' valid floor. In every other case only the grid rounding below applies.
            If m_EditMode AndAlso chk_Snap.Checked AndAlso m_SnapGrid > 0 AndAlso isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then
                ' The search starts with the snap distance as the limit, so only points at that
                ' distance or closer count. Because the test is <=, a later point at an equal
                ' distance replaces an earlier one.
                Dim best As Single = m_SnapGrid
                Dim bestPt As PointF
                For Each go As tGrafikObject In GrafikObjects(m_Etage)
                    ' Selected objects are skipped. An object being moved or drawn therefore can
                    ' not snap to its own points.
                    If go.Selected Then Continue For
                    If Not isSnapType(go) Then Continue For
                    For Each sp As PointF In go.Path.PathPoints
                        Dim d As Single = getPointDistance(sp, p)
                        If d <= best Then best = d : bestPt = sp : m_SnapPointActiv = True
                    Next
                Next
                If m_SnapPointActiv Then
                    ' m_SnapPoints keeps only the winning point.
                    m_SnapPoints.Clear()
                    m_SnapPoints.Add(bestPt)
                    Return bestPt
                End If
            End If
            ' The grid is at least 1. Math.Round rounds halves to even, so with grid 10, 24 gives
            ' 20, 25 gives 20 and 35 gives 40.
            Dim grid As Integer = Math.Max(m_Grid, 1)
            Return New PointF(CSng(Math.Round(p.X / grid) * grid), CSng(Math.Round(p.Y / grid) * grid))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' When an exception occurs, the point is returned unrounded.
        Return p
    End Function

    ''' <summary>
    ''' Decides from the snap checkboxes whether the points of this object type can attract others.
    ''' Graphic objects are split into images and lines.
    ''' </summary>
    Private Function isSnapType(ByVal go As tGrafikObject) As Boolean
        Select Case go.HausObjectTyp
            Case eHausObjType.Raum : Return chk_SnapRaum.Checked
            Case eHausObjType.Fenster : Return chk_SnapFenster.Checked
            Case eHausObjType.Licht : Return chk_SnapLicht.Checked
            Case Else
                If go.isImage Then Return chk_SnapGrafikImage.Checked
                Return chk_SnapGrafikLines.Checked
        End Select
    End Function

    Private Shared Function getPointAngle(ByVal pt1 As PointF, ByVal pt2 As PointF) As Single
        ' Atan2 gives the signed angle of the vector from pt1 to pt2. The Y axis points down on
        ' screen, so positive angles turn clockwise.
        Dim a As Double = Math.Atan2(pt2.Y - pt1.Y, pt2.X - pt1.X) * iRad
        ' Adding 360 before Mod folds a negative result into the range 0 up to 360. For example,
        ' -90 becomes 270.
        Return CSng((360 + a) Mod 360)
    End Function

    Private Shared Function getPointDistance(ByVal pt1 As PointF, ByVal pt2 As PointF) As Single
        Return CSng(Math.Sqrt((pt1.X - pt2.X) ^ 2 + (pt1.Y - pt2.Y) ^ 2))
    End Function

    ''' <summary>
    ''' Centre of the path's bounding box. PointF.Empty is returned for a missing object, a missing
    ''' path or an empty path.
    ''' </summary>
    Private Shared Function getObjectCenter(ByVal go As tGrafikObject) As PointF
        If go Is Nothing OrElse go.Path Is Nothing OrElse go.Path.PointCount = 0 Then Return PointF.Empty
        Dim r As RectangleF = go.Path.GetBounds
        Return New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
    End Function

    ''' <summary>
    ''' Images are stored as four corner points. The side from 0 to 1 is the width and the side from
    ''' 0 to 3 is the height, which stays true after rotation, where the bounding box would grow.
    ''' With fewer points the bounds are used instead.
    ''' </summary>
    Private Function getImageSizefromObject(ByVal go As tGrafikObject) As Size
        Dim pts() As PointF = go.Path.PathPoints
        If pts.Length < 4 Then Return Size.Round(go.Path.GetBounds.Size)
        Return New Size(CInt(getPointDistance(pts(0), pts(1))), CInt(getPointDistance(pts(0), pts(3))))
    End Function

    ''' <summary>
    ''' Keeps the origin such that the plan can not be pushed out of the picture box.
    ''' </summary>
    Private Sub setOriginBounds()
        Try
            ' The zoom is clamped here as well, because the bounds below depend on it.
            If m_Zoom < m_MinZoom Then m_Zoom = m_MinZoom
            If m_Zoom > m_MaxZoom Then m_Zoom = m_MaxZoom
            If m_PicBox Is Nothing Then Exit Sub
            ' The visible plan width is Width / zoom. For example, 800 px at zoom 2 gives maxX =
            ' 400, so the origin stays in 0..400 and the view stays inside 0..800. At zoom 1 or
            ' below, maxX is 0 or less and the origin is pinned to 0.
            Dim maxX As Single = m_PicBox.Width - m_PicBox.Width / m_Zoom
            Dim maxY As Single = m_PicBox.Height - m_PicBox.Height / m_Zoom
            m_Origin = New PointF(Math.Max(0, Math.Min(m_Origin.X, maxX)), Math.Max(0, Math.Min(m_Origin.Y, maxY)))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Right or left drag with Ctrl: the vertical mouse move zooms around the mouse-down point.
    ''' </summary>
    Private Sub setZoom()
        ' Every pixel the mouse moves up multiplies the zoom by 1.01. For example, 100 px up gives
        ' about 2.7 times the zoom at mouse-down, and moving down shrinks it.
        Dim z As Single = m_ZoomOld * CSng(Math.Pow(1.01, m_MouseDownPosNoZoom.Y - m_MouseMovePosNoZoom.Y))
        setLimit(z, m_MinZoom, m_MaxZoom)
        ' The plan point under the mouse-down position is taken with the old origin and zoom. The
        ' new origin is then solved from plan = screen / zoom + origin, so that this point stays
        ' under the cursor.
        Dim fix As PointF = getPointZoom(m_MouseDownPosNoZoom, m_OriginOld, m_ZoomOld)
        m_Zoom = z
        m_Origin = New PointF(fix.X - m_MouseDownPosNoZoom.X / m_Zoom, fix.Y - m_MouseDownPosNoZoom.Y / m_Zoom)
    End Sub

    ''' <summary>
    ''' Drag with Shift (edit mode) or Ctrl (plan view): moves the plan with the mouse.
    ''' </summary>
    Private Sub setOrigin()
        ' The drag in screen pixels is divided by the zoom to give plan units, and the origin
        ' moves against it. For example, a 100 px drag to the right at zoom 2 moves the origin 50
        ' units to the left, so the plan follows the mouse.
        m_Origin = New PointF(m_OriginOld.X - (m_MouseMovePosNoZoom.X - m_MouseDownPosNoZoom.X) / m_Zoom,
                              m_OriginOld.Y - (m_MouseMovePosNoZoom.Y - m_MouseDownPosNoZoom.Y) / m_Zoom)
    End Sub

    ''' <summary>
    ''' Goes back to the smallest zoom at origin 0,0, ends any working mode and repaints.
    ''' </summary>
    Public Sub ResetView()
        m_Zoom = m_MinZoom
        m_Origin = PointF.Empty
        m_WorkingMode = eWorkingMode.None
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

#End Region

#Region "Objekte bearbeiten"

    ''' <summary>
    ''' Rebuilds the object path from a point list: images get the four corners, closed figures a
    ''' polygon, open figures a line.
    ''' </summary>
    Private Sub editGraficsPath(ByVal go As tGrafikObject, ByVal points As List(Of PointF))
        Try
            ' A missing or empty list leaves the path as it is, because the reset below would
            ' otherwise leave the object with no points.
            If points Is Nothing OrElse points.Count = 0 Then Exit Sub
            go.Path.Reset()
            If points.Count = 1 Then
                ' A single point becomes a zero-length line, so the path still has one point for
                ' hit tests and centre calculations.
                go.Path.AddLine(points(0), points(0))
            ElseIf go.Closed AndAlso points.Count > 2 Then
                go.Path.AddPolygon(points.ToArray)
            Else
                go.Path.AddLines(points.ToArray)
            End If
            ' Windows recompute their sun angle because it depends on their geometry.
            If go.HausObjectTyp = eHausObjType.Fenster Then setFensterSonneWinkel(go)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rotates, flips or zooms every selected object around the selection centre (single object:
    ''' its own centre). Value is degrees for Rotate, percent for the zooms.
    ''' </summary>
    Private Sub TransformObject(ByVal mode As eRotateFlipZoom, ByVal value As Integer, ByVal single_ As Boolean)
        Try
            ' If the selection contains a fixed object and the user answers No, nothing is
            ' changed.
            If isFixedObjectInSelection() Then
                If Not showFixedMessage() Then Exit Sub
            End If
            ' The centre is fixed once before the loop, so every selected object turns or scales
            ' around the same point.
            Dim center As PointF = If(single_, m_SingleObjectCenter, getSelectedObjectCenter())
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                If Not go.Selected Then Continue For
                ' Every transformed object, fixed or not, leaves with its fixed flag cleared.
                go.Fixed = False
                Using m As New Matrix
                    Select Case mode
                        Case eRotateFlipZoom.Rotate
                            m.RotateAt(value, center)
                            ' Texts also keep their rotation as a number. For flips and zooms only
                            ' the text location moves.
                            If go.isText Then go.GrafikText.Rotation += value
                        Case eRotateFlipZoom.FlipX
                            ' Matrix operations prepend by default, so each point is first moved
                            ' by minus the centre, then mirrored or scaled, then moved back. The
                            ' centre itself does not move.
                            m.Translate(center.X, center.Y) : m.Scale(-1, 1) : m.Translate(-center.X, -center.Y)
                        Case eRotateFlipZoom.FlipY
                            m.Translate(center.X, center.Y) : m.Scale(1, -1) : m.Translate(-center.X, -center.Y)
                        Case eRotateFlipZoom.ZoomPlus, eRotateFlipZoom.ZoomMinus
                            ' value is a percentage. For example, 10 gives 1.1 for ZoomPlus and
                            ' 1/1.1 (about 0.909) for ZoomMinus, so Plus then Minus gives back the
                            ' original size.
                            Dim f As Single = 1 + value / 100.0F
                            If mode = eRotateFlipZoom.ZoomMinus Then f = 1 / f
                            m.Translate(center.X, center.Y) : m.Scale(f, f) : m.Translate(-center.X, -center.Y)
                    End Select
                    ' Text objects move only their location point, and GrafikText_Changed is then
                    ' called. All other objects have their path transformed.
                    If go.isText Then
                        Dim loc() As PointF = {go.GrafikText.Location}
                        m.TransformPoints(loc)
                        go.GrafikText.Location = loc(0)
                        go.GrafikText_Changed()
                    Else
                        go.Path.Transform(m)
                    End If
                End Using
                If go.HausObjectTyp = eHausObjType.Fenster Then setFensterSonneWinkel(go)
            Next
            ' The selection centre is recomputed and a delayed save is started after the change.
            m_SelectedObjectCenter = getSelectedObjectCenter()
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scales the path around the given centre by the same translate, scale and translate order. A
    ''' factor that is NaN, infinite, zero or negative leaves the path unchanged.
    ''' </summary>
    Private Sub zoomImgBounds(ByVal go As tGrafikObject, ByVal factor As Single, ByVal center As PointF)
        If Single.IsNaN(factor) OrElse Single.IsInfinity(factor) OrElse factor <= 0 Then Exit Sub
        Using m As New Matrix
            m.Translate(center.X, center.Y)
            m.Scale(factor, factor)
            m.Translate(-center.X, -center.Y)
            go.Path.Transform(m)
        End Using
    End Sub

    ''' <summary>
    ''' Tries prefix1, prefix2 and so on, and returns the first name for which no parameter exists.
    ''' Unless allFloors is set, no object on the floor shown may use that name either. For example,
    ''' with Raum1 taken the result is Raum2. The loop ends only when a free name is found.
    ''' </summary>
    Private Function getFreeObjectName(ByVal prefix As String, ByVal allFloors As Boolean) As String
        Dim n As Integer = 1
        Do
            Dim name As String = prefix & n.ToString
            If Not ParameterExists(name) Then
                If allFloors OrElse Not GrafikObjects(m_Etage).Exists(Function(o) o.Name = name) Then Return name
            End If
            n += 1
        Loop
    End Function

    ''' <summary>
    ''' One more than the largest group ID on any floor, so IDs start at 1 when no object has a
    ''' positive group.
    ''' </summary>
    Private Function getFreeGroupID() As Integer
        Dim id As Integer = 0
        For Each list As List(Of tGrafikObject) In GrafikObjects
            For Each go As tGrafikObject In list
                If go.GroupID > id Then id = go.GroupID
            Next
        Next
        Return id + 1
    End Function

    ''' <summary>
    ''' Searches the floors in order and returns the first object with this name. etage is set only
    ''' when a match is found and otherwise keeps the caller's value.
    ''' </summary>
    Private Function getGrafikObjByName(ByVal name As String, ByRef etage As Integer) As tGrafikObject
        For e As Integer = 0 To GrafikObjects.Count - 1
            For Each go As tGrafikObject In GrafikObjects(e)
                If go.Name = name Then
                    etage = e
                    Return go
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The object centre lies in the room or on its outline, widened by the allowed outside
    ''' space (txt_maxObjectOutSideSpace).
    ''' </summary>
    Private Function isGrafikInSide(ByVal room As tGrafikObject, ByVal go As tGrafikObject) As Boolean
        ' A point inside the room's area counts at once.
        If room Is Nothing OrElse go Is Nothing Then Return False
        Dim c As PointF = getObjectCenter(go)
        If room.Path.IsVisible(c) Then Return True
        ' The pen is twice the allowed outside space wide, so points up to that distance on either
        ' side of the outline count. For example, 20 gives a pen 40 wide. The width is never below
        ' 1.
        Using p As New Pen(Color.Black, Math.Max(1, 2 * m_maxObjectOutSideSpace))
            Return room.Path.IsOutlineVisible(c, p)
        End Using
    End Function

    ''' <summary>
    ''' Returns the first named room on that floor, in list order, that contains the object. The
    ''' object itself and rooms without a name are skipped.
    ''' </summary>
    Private Function getRoomObjectAt(ByVal etage As Integer, ByVal go As tGrafikObject) As tGrafikObject
        For Each r As tGrafikObject In GrafikObjects(etage)
            If r IsNot go AndAlso r.HausObjectTyp = eHausObjType.Raum AndAlso r.Name <> "" AndAlso isGrafikInSide(r, go) Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the room of a window or light: automatically the room it lies in, otherwise the room
    ''' chosen in cbo_ParentRoom.
    ''' </summary>
    Private Sub setParentRoom(ByVal go As tGrafikObject, ByVal auto As Boolean)
        Try
            If go Is Nothing Then Exit Sub
            Dim raum As String
            If auto Then
                Dim r As tGrafikObject = getRoomObjectAt(m_Etage, go)
                ' In automatic mode an object outside every room keeps its current room.
                If r Is Nothing Then Exit Sub
                raum = r.Name
            Else
                ' In manual mode the combo text is taken as it is. The empty first entry clears
                ' the room.
                raum = cbo_ParentRoom.Text
            End If
            Dim id As Integer = getParameterIDbyName(go.HausObjectTyp, go.Name)
            If id < 0 Then Exit Sub
            ' Only windows and lights carry a room. Other types leave before anything is saved.
            Select Case go.HausObjectTyp
                Case eHausObjType.Fenster : FensterPar(id).Raum = raum
                Case eHausObjType.Licht : LichtPar(id).Raum = raum
                Case Else : Exit Sub
            End Select
            ' The combo box shows the room of the selected object, so it is updated only for that
            ' object.
            If go.Selected Then cbo_ParentRoom.Text = raum
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Compass direction from outside into the room through the window (the angle check_Sun
    ''' compares with the azimuth of getSunPosition, which counts from south). Plan up is north
    ''' when the wind rose is not turned.
    ''' </summary>
    Private Sub setFensterSonneWinkel(ByVal go As tGrafikObject)
        Try
            If go Is Nothing OrElse go.HausObjectTyp <> eHausObjType.Fenster Then Exit Sub
            ' The window's floor is looked up by name, because windows on other floors are also
            ' recomputed when the wind rose turns.
            Dim c As PointF = getObjectCenter(go)
            Dim etage As Integer = m_Etage
            getGrafikObjByName(go.Name, etage)
            Dim r As tGrafikObject = If(isinLimit(etage, 0, GrafikObjects.Count - 1), getRoomObjectAt(etage, go), Nothing)
            Dim planAngle As Single
            ' With a room, the angle points from the window centre to the room centre. Without
            ' one, it is set at right angles to the first edge of the window.
            If r IsNot Nothing Then
                planAngle = getPointAngle(c, getObjectCenter(r))
            Else
                Dim pts() As PointF = go.Path.PathPoints
                If pts.Length < 2 Then Exit Sub
                planAngle = getPointAngle(pts(0), pts(1)) + 90
            End If
            ' +90 turns the screen angle so that plan up gives 0. For example, a room straight
            ' above the window gives 270 + 90 = 360, which is 0, and a room to the right gives 90.
            ' +720 keeps the value positive before Mod.
            go.FensterWinkel = (planAngle + 90 - m_WindRoseRotation + 720) Mod 360
            Dim id As Integer = getParameterIDbyName(eHausObjType.Fenster, go.Name)
            If id >= 0 Then FensterPar(id).WindowSunAngle = go.FensterWinkel
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setWindRoseRotation()
        Try
            ' The rose is rebuilt from its rectangle each time, so the rotation is absolute and
            ' does not add up over calls.
            m_WindRose.Path.Reset()
            m_WindRose.Path.AddRectangle(m_WindRoseRect)
            Using m As New Matrix
                m.RotateAt(m_WindRoseRotation, m_WindRoseCenter)
                m_WindRose.Path.Transform(m)
            End Using
            ' Every window on every floor is recomputed, because its sun angle depends on the rose
            ' rotation.
            For Each list As List(Of tGrafikObject) In GrafikObjects
                For Each go As tGrafikObject In list
                    If go.HausObjectTyp = eHausObjType.Fenster Then setFensterSonneWinkel(go)
                Next
            Next
            RaiseEvent RotationChanged(m_WindRoseRotation)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Parameter"

    ''' <summary>
    ''' Index of the parameter with exactly this name in the list of its type, or -1. Types without
    ''' a parameter list also give -1.
    ''' </summary>
    Private Function getParameterIDbyName(ByVal typ As eHausObjType, ByVal name As String) As Integer
        Select Case typ
            Case eHausObjType.Raum : Return RaumPar.FindIndex(Function(p) p.Name = name)
            Case eHausObjType.Fenster : Return FensterPar.FindIndex(Function(p) p.Name = name)
            Case eHausObjType.Licht : Return LichtPar.FindIndex(Function(p) p.Name = name)
            Case eHausObjType.Grafik : Return GrafikPar.FindIndex(Function(p) p.Name = name)
        End Select
        Return -1
    End Function

    ''' <summary>
    ''' Window and light parameters have their timer switched off before they are removed from the
    ''' list.
    ''' </summary>
    Private Sub removeParameter(ByVal go As tGrafikObject)
        Try
            Dim id As Integer = getParameterIDbyName(go.HausObjectTyp, go.Name)
            If id < 0 Then Exit Sub
            Select Case go.HausObjectTyp
                Case eHausObjType.Raum : RaumPar.RemoveAt(id)
                Case eHausObjType.Fenster
                    FensterPar(id).TimerEnabled = False
                    FensterPar.RemoveAt(id)
                Case eHausObjType.Licht
                    LichtPar(id).TimerEnabled = False
                    LichtPar.RemoveAt(id)
                Case eHausObjType.Grafik : GrafikPar.RemoveAt(id)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the parameter lists in line with the plan: every room, window and light object has
    ''' its parameter (name in the plan's case, floor and sun angle updated), parameters without an
    ''' object are dropped, and GrafikPar lists the graphic objects that show a sensor or actor.
    ''' </summary>
    Public Sub TidyParameter()
        Try
            ' names collects the object names by type: 0 for rooms, 1 for windows, 2 for lights.
            ' Parameters whose name is not collected are removed at the end.
            Dim names(2) As List(Of String)
            For t As Integer = 0 To 2 : names(t) = New List(Of String) : Next
            ' GrafikPar is rebuilt from scratch on each call.
            GrafikPar.Clear()
            For e As Integer = 0 To GrafikObjects.Count - 1
                For Each go As tGrafikObject In GrafikObjects(e)
                    Select Case go.HausObjectTyp
                        Case eHausObjType.Raum
                            Dim rp As clRaumParameter = getRaumPar4Name(go.Name)
                            If rp Is Nothing Then rp = New clRaumParameter(go.Name) : RaumPar.Add(rp)
                            ' The name is set again, so the parameter always carries the object's
                            ' spelling and the floor it is on.
                            rp.Name = go.Name : rp.Etage = e
                            names(0).Add(go.Name)
                        Case eHausObjType.Fenster
                            Dim fp As clFensterParameter = getFensterPar4Name(go.Name)
                            If fp Is Nothing Then fp = New clFensterParameter With {.Name = go.Name} : FensterPar.Add(fp)
                            fp.Name = go.Name : fp.Etage = e
                            fp.WindowSunAngle = go.FensterWinkel
                            names(1).Add(go.Name)
                        Case eHausObjType.Licht
                            Dim lp As clLichtParameter = getLichtPar4Name(go.Name)
                            If lp Is Nothing Then lp = New clLichtParameter With {.Name = go.Name} : LichtPar.Add(lp)
                            lp.Name = go.Name : lp.Etage = e
                            names(2).Add(go.Name)
                        Case Else
                            ' "---" means no sensor or actor. Only objects with at least one of
                            ' them get a parameter, and "---" is stored as an empty string.
                            If go.AktorName <> "---" OrElse go.SensorName <> "---" Then
                                GrafikPar.Add(New clGrafikParameter With {.Name = go.Name, .Etage = e,
                                              .Aktor = If(go.AktorName = "---", "", go.AktorName),
                                              .Sensor = If(go.SensorName = "---", "", go.SensorName)})
                            End If
                    End Select
                Next
            Next
            ' Rooms can be removed directly. Windows and lights must first have their timers
            ' switched off.
            RaumPar.RemoveAll(Function(p) Not names(0).Contains(p.Name))
            ' FindAll returns a separate list, so removing from FensterPar inside this loop is
            ' allowed.
            For Each fp In FensterPar.FindAll(Function(p) Not names(1).Contains(p.Name))
                fp.TimerEnabled = False
                FensterPar.Remove(fp)
            Next
            For Each lp In LichtPar.FindAll(Function(p) Not names(2).Contains(p.Name))
                lp.TimerEnabled = False
                LichtPar.Remove(lp)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Room list of the "belongs to room" box, and the objects of the active room.
    ''' </summary>
    Public Sub RefreshRaumParListBox()
        Try
            cbo_ParentRoom.Items.Clear()
            ' The empty first entry allows an object to belong to no room.
            cbo_ParentRoom.Items.Add("")
            For Each rp As clRaumParameter In RaumPar
                cbo_ParentRoom.Items.Add(rp.Name)
            Next
            lst_RaumChild.Items.Clear()
            ' The child list is filled only while a room with a valid parameter ID is active.
            If m_ActivObjectTyp = eHausObjType.Raum AndAlso isinLimit(m_ActivParameterID, 0, RaumPar.Count - 1) Then
                Dim raum As String = RaumPar(m_ActivParameterID).Name
                For Each fp In FensterPar.FindAll(Function(p) p.Raum = raum) : lst_RaumChild.Items.Add(fp.Name) : Next
                For Each lp In LichtPar.FindAll(Function(p) p.Raum = raum) : lst_RaumChild.Items.Add(lp.Name) : Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Timer"

    ''' <summary>
    ''' Stop followed by Start restarts the interval. A burst of edits therefore saves only once,
    ''' after the timer runs out undisturbed.
    ''' </summary>
    Private Sub RestartTimerSaveSettings()
        TimerSaveSettings.Stop()
        TimerSaveSettings.Start()
    End Sub

    Private Sub TimerSaveSettings_Tick(sender As Object, e As EventArgs)
        ' The timer is stopped first, so each restart leads to exactly one save.
        TimerSaveSettings.Stop()
        ' Saved through writeReg, which keeps the licence and "save settings" rules.
        writeReg(False)
        RaiseEvent ParametersChanged()
    End Sub

    Private Sub set_BlinkParameter(ByVal speed As Integer, ByVal steps As Integer)
        m_BlinkSpeed = speed
        ' There is at least one step. For example, speed 5 gives 200 ms, and speeds above 20 still
        ' give 50 ms.
        m_BlinkSteps = Math.Max(steps, 1)
        ' Speed 0 to 20: 0 is the slowest (250 ms per step), 20 the fastest (50 ms).
        TimerObjBlink.Interval = Math.Max(50, 250 - speed * 10)
    End Sub

    ''' <summary>
    ''' One blink step of the selected object; after a full cycle the blinking pauses for as many
    ''' steps.
    ''' </summary>
    Private Sub TimerObjBlink_Tick(sender As Object, e As EventArgs)
        ' Guards against a step count below 1 set elsewhere.
        If m_BlinkSteps < 1 Then m_BlinkSteps = 10
        ' During the pause only the counter moves and nothing is repainted. After m_BlinkSteps
        ' ticks the blinking resumes.
        If m_TimerObjBlinkPause Then
            m_TimerObjBlinkPauseCnt += 1
            If m_TimerObjBlinkPauseCnt >= m_BlinkSteps Then m_TimerObjBlinkPause = False : m_TimerObjBlinkPauseCnt = 0
            Exit Sub
        End If
        m_BlinkIndex += 1
        ' The active phase runs 2 × m_BlinkSteps ticks. For example, with 3 steps the index runs 1
        ' to 5 and is reset to 0 on the sixth tick, followed by 3 pause ticks.
        If m_BlinkIndex >= 2 * m_BlinkSteps Then
            m_BlinkIndex = 0
            m_TimerObjBlinkPause = True
        End If
        If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Repeats the z-order step while the list up/down button is held.
    ''' </summary>
    Private Sub TimerUpDownMover_Tick(sender As Object, e As EventArgs)
        ' Moves the selection one more step in the direction stored when the button was pressed.
        moveObjectZ(m_moveObjectZDir)
    End Sub

    ''' <summary>
    ''' Moves the first selected object on the floor shown by the integer value of dir within the
    ''' list. A move past either end does nothing, so holding the button stops at the top or the
    ''' bottom.
    ''' </summary>
    Private Sub moveObjectZ(ByVal dir As eMoveZDir)
        Try
            Dim list As List(Of tGrafikObject) = GrafikObjects(m_Etage)
            Dim i As Integer = list.FindIndex(Function(o) o.Selected)
            If i < 0 Then Exit Sub
            Dim j As Integer = i + CInt(dir)
            If Not isinLimit(j, 0, list.Count - 1) Then Exit Sub
            Dim go As tGrafikObject = list(i)
            ' The object is removed and inserted again at the target index. For example, A,B,C
            ' with A moving +1 gives B,A,C.
            list.RemoveAt(i)
            list.Insert(j, go)
            m_ActivObjectIndex = j
            RefreshGrafikListbox(j)
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
            RestartTimerSaveSettings()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub TimerUpdateSunPosition_Tick(sender As Object, e As EventArgs)
        Try
            ' The current time is passed to getSunPosition. The result is stored and announced,
            ' and the plan is repainted.
            Dim sp As tSunPosition = getSunPosition(Now)
            m_SunHeight = sp.Height
            m_SunAzimut = sp.Azimut
            RaiseEvent SunPositionChanged(m_SunHeight, m_SunAzimut)
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' While dragging or measuring near the edge of the picture box, the plan scrolls along.
    ''' </summary>
    Private Sub TimerAutoMover_Tick(sender As Object, e As EventArgs)
        Try
            ' The timer stops as soon as no mouse button is held or there is no picture box.
            If m_PicBox Is Nothing OrElse Control.MouseButtons = MouseButtons.None Then TimerAutoMover.Stop() : Exit Sub
            Dim p As Point = m_PicBox.PointToClient(Control.MousePosition)
            Const border As Integer = 15
            Dim dx As Single = 0, dy As Single = 0
            ' Within 15 px of an edge the plan moves 5 screen pixels per tick. Dividing by the
            ' zoom turns this into plan units.
            If p.X < border Then dx = -5 Else If p.X > m_PicBox.Width - border Then dx = 5
            If p.Y < border Then dy = -5 Else If p.Y > m_PicBox.Height - border Then dy = 5
            ' The timer stops once the mouse has left the border zone.
            If dx = 0 AndAlso dy = 0 Then TimerAutoMover.Stop() : Exit Sub
            m_Origin = New PointF(m_Origin.X + dx / m_Zoom, m_Origin.Y + dy / m_Zoom)
            ' The scrolled origin is clamped again so the plan can not move out of view.
            setOriginBounds()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
