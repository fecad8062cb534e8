' Extends TableLayoutPanel so the user can drag the boundaries between columns and rows to resize
' them, and reports the resulting layout as JSON. Boundary positions are rebuilt from the column
' and row styles on each hit test. On mouse-down, the boundary that was hit is mapped to the
' nearest Percent track on each side. Mouse-move turns the pixel delta into new weights for that
' pair, and mouse-up raises OnCellResized with every style size. Boundaries that cannot form such
' a pair are collected when the handle is created and are skipped by hit testing. restoreLayout
' reads the same JSON back, and SetColumnWidth and SetRowHeight resize from code through the same
' ApplyResize path.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Newtonsoft.Json
Public Class csSplitTableLayout
    Inherits TableLayoutPanel
    ' ── drag state machine ───────────────────────────────────────────────────────
    Private Enum DragMode
        ''' <summary>
        ''' None means no drag is active, so mouse moves only update the cursor. Column and Row
        ''' select which styles collection and axis a drag works on.
        ''' </summary>
        None
        Column
        Row
    End Enum

    Private Const HIT_ZONE As Integer = 4 ' (+/- pixels for mouse hit test)
    ''' <summary>
    ''' Boundary indices that hit testing ignores, filled by setFixedColumnsRows. Boundary i lies
    ''' between track i and track i+1.
    ''' </summary>
    Private Property m_fixedColumns As New HashSet(Of Integer)
    Private Property m_fixedRows As New HashSet(Of Integer)

    Private m_drag As DragMode = DragMode.None
    ''' <summary>
    ''' The Percent tracks returned by getDragColumns or getDragRows for the grabbed boundary. They
    ''' need not be adjacent when Absolute tracks sit between them.
    ''' </summary>
    Private m_dragIndexA As Integer ' left/top index
    Private m_dragIndexB As Integer ' right/bottom index
    ''' <summary>
    ''' Every move recomputes from these mouse-down values rather than adding to the previous move,
    ''' so the pair's pixel total stays fixed for the whole drag.
    ''' </summary>
    Private m_dragStartPos As Integer ' mouse position at mouse-down
    Private m_dragStartSizeA As Single
    Private m_dragStartSizeB As Single

    ' ── public events ────────────────────────────────────────────────────────────
    ' Below is an event that we define, it does not already exist in the control 
    Public Event OnCellResized(data As String)

    ' Optional, but enforce code layer restraints on certain properties
    Private m_minCellSize As Integer = 40
    Private m_hitZone As Integer = 4

    ' ── public properties ───────────────────────────────────────────────────────
    <Category("Layout"), DefaultValue(40)>
    Public Property MinCellSize As Integer
        Get
            Return m_minCellSize
        End Get
        Set(value As Integer)
            ' Floor of 5 pixels. ApplyResize keeps each side of a resized pair at least this size.
            m_minCellSize = Math.Max(5, value)
        End Set
    End Property

    <Category("Layout"), DefaultValue(4)>
    Public Property SplitterHitZone As Integer
        Get
            Return m_hitZone
        End Get
        Set(value As Integer)
            ' Floor of 2 pixels. A boundary counts as hit when the pointer is within this many
            ' pixels on either side of it.
            m_hitZone = Math.Max(2, value)
        End Set
    End Property

    ' ── helper: column / row boundary pixels ─────────────────────────────────────

    ''' Returns absolute X positions of boundaries (0 .. ColumnCount-2), relative to client area.
    Private Function GetColumnBoundaries() As List(Of Integer)
        ' Running sum of column pixel widths, where entry i is the X of the boundary after column
        ' i. A table with n columns yields n-1 entries, and one column yields an empty list.
        ' Padding is not added to the sum.
        Dim result = New List(Of Integer)()
        Dim acc As Integer = 0
        For i As Integer = 0 To ColumnCount - 2
            acc += GetColumnPixelWidth(i)
            result.Add(acc)
        Next
        Return result
    End Function

    ''' Returns absolute Y positions of boundaries (0 .. RowCount-2).
    Private Function GetRowBoundaries() As List(Of Integer)
        Dim result = New List(Of Integer)()
        Dim acc As Integer = 0
        For i As Integer = 0 To RowCount - 2
            acc += GetRowPixelHeight(i)
            result.Add(acc)
        Next
        Return result
    End Function

    ''' Actual rendered pixel width for a column at design/run time.
    Private Function GetColumnPixelWidth(colIndex As Integer) As Integer
        ' Absolute columns return their stored width. Any other column gets a share of the space
        ' left after padding and Absolute columns, in proportion to its weight among all
        ' non-Absolute columns. Example: with a client width of 404, padding of 2 per side, one
        ' Absolute column of 100 and weights 30 and 70, the remaining space is 300 and the
        ' 30-weight column gets 90.
        Try
            Dim style = ColumnStyles(colIndex)
            If style.SizeType = SizeType.Absolute Then Return CInt(style.Width)

            ' Measure absolutely-sized tracks and total percent weight
            Dim absorbed As Single = 0
            Dim totalPct As Single = 0
            For i As Integer = 0 To ColumnCount - 1
                If ColumnStyles(i).SizeType = SizeType.Absolute Then absorbed += ColumnStyles(i).Width _
                Else totalPct += ColumnStyles(i).Width
            Next
            Dim remaining As Single = (ClientSize.Width - Padding.Horizontal) - absorbed
            ' When every style is Absolute there is nothing to share. An out-of-range index lands
            ' in the Catch and also yields 0.
            If totalPct = 0 Then Return 0
            Return CInt(style.Width / totalPct * remaining)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    Private Function GetRowPixelHeight(rowIndex As Integer) As Integer
        ' Same calculation as GetColumnPixelWidth, applied to row heights and vertical padding.
        Try
            Dim style = RowStyles(rowIndex)
            If style.SizeType = SizeType.Absolute Then Return CInt(style.Height)

            Dim absorbed As Single = 0
            Dim totalPct As Single = 0
            For i As Integer = 0 To RowCount - 1
                If RowStyles(i).SizeType = SizeType.Absolute Then absorbed += RowStyles(i).Height _
                Else totalPct += RowStyles(i).Height
            Next
            Dim remaining As Single = (ClientSize.Height - Padding.Vertical) - absorbed
            If totalPct = 0 Then Return 0
            Return CInt(style.Height / totalPct * remaining)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    ''' Finds the two percent-sized column indices that form a drag pair with a hit boundary.
    Private Function getDragColumns(colHit As Integer) As (Integer, Integer)
        ' Searches left from the hit boundary (including column colHit itself) and right from
        ' colHit+1 for the nearest Percent column, with -1 marking a side that has none. With
        ' Percent, Absolute, Percent, both boundaries map to (0, 2), so a drag resizes the outer
        ' columns while the Absolute one moves unchanged.
        Dim li As Integer = -1, ri As Integer = -1
        Try
            With ColumnStyles
                For i = colHit To 0 Step -1
                    If .Item(i).SizeType = SizeType.Percent Then
                        li = i
                        Exit For
                    End If
                Next
                For i = colHit + 1 To .Count - 1
                    If .Item(i).SizeType = SizeType.Percent Then
                        ri = i
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return (li, ri)
    End Function

    Private Function getDragRows(rowHit As Integer) As (Integer, Integer)
        ' Row counterpart of getDragColumns: ti is the nearest Percent row at or above the
        ' boundary, and bi is the nearest one below it. Either is -1 when none exists.
        Dim ti As Integer = -1, bi As Integer = -1
        Try
            With RowStyles
                For i = rowHit To 0 Step -1
                    If .Item(i).SizeType = SizeType.Percent Then
                        ti = i
                        Exit For
                    End If
                Next
                For i = rowHit + 1 To .Count - 1
                    If .Item(i).SizeType = SizeType.Percent Then
                        bi = i
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return (ti, bi)
    End Function

    ''' <summary>
    ''' Marks boundaries that must not respond to the mouse. A drag needs a Percent track on each
    ''' side, so boundaries with no Percent track before or after them, or tables with fewer than
    ''' two, are excluded.
    ''' </summary>
    Private Sub setFixedColumnsRows()
        Try
            ' ── build the dimension map ──────────────────────────────────────────────
            ' For every column index in the table determine whether it is fixed ---
            ' A column is fixed when:
            '   (A) both itself AND the column immediately to its right are Absolute, OR
            '   (B) every column to its right is also Absolute 
            m_fixedColumns.Clear()
            With ColumnStyles
                ' Counted once per call. With fewer than two Percent columns no boundary can have
                ' a Percent track on both sides, so every boundary gets marked.
                Dim pctCount As Integer = .Cast(Of ColumnStyle)().Where(Function(col) col.SizeType = SizeType.Percent).Count()
                ' A boundary may be added by several conditions, which the HashSet absorbs.
                For i = 0 To .Count - 2
                    ' condition A: current AND right-neighbour are both Absolute
                    If .Item(i).SizeType = SizeType.Absolute And .Item(i + 1).SizeType = SizeType.Absolute Then m_fixedColumns.Add(i)
                    ' condition B: all columns to the right are Absolute
                    Dim rightHasPct As Boolean = False
                    For j = i + 1 To .Count - 1
                        If .Item(j).SizeType = SizeType.Percent Then rightHasPct = True
                    Next
                    If Not rightHasPct Then m_fixedColumns.Add(i)
                    ' all columns up to and including this one are Absolute
                    Dim leftHasPct As Boolean = False
                    For j = 0 To i
                        If .Item(j).SizeType = SizeType.Percent Then leftHasPct = True
                    Next
                    ' Together with the right-side check, this means an unmarked boundary always
                    ' has a Percent column on each side, which getDragColumns needs to return two
                    ' valid indices.
                    If Not leftHasPct Then m_fixedColumns.Add(i)
                    ' Only ever one percent column at most?  Then all are fixed.
                    If pctCount < 2 Then m_fixedColumns.Add(i)
                Next
            End With
            ' Rows are marked by the same four conditions as columns.
            m_fixedRows.Clear()
            With RowStyles
                Dim pctCount As Integer = .Cast(Of RowStyle)().Where(Function(row) row.SizeType = SizeType.Percent).Count()
                For i = 0 To .Count - 2
                    If .Item(i).SizeType = SizeType.Absolute And .Item(i + 1).SizeType = SizeType.Absolute Then m_fixedRows.Add(i)
                    Dim belowHasPct As Boolean = False
                    For j = i + 1 To .Count - 1
                        If .Item(j).SizeType = SizeType.Percent Then belowHasPct = True
                    Next
                    If Not belowHasPct Then m_fixedRows.Add(i)
                    Dim aboveHasPct As Boolean = False
                    For j = 0 To i
                        If .Item(j).SizeType = SizeType.Percent Then aboveHasPct = True
                    Next
                    If Not aboveHasPct Then m_fixedRows.Add(i)
                    ' Only ever one percent row at most?  Then all are fixed.
                    If pctCount < 2 Then m_fixedRows.Add(i)
                Next
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first unmarked boundary within m_hitZone pixels of clientX, or -1 if there is
    ''' none. Boundaries are recomputed from the current styles on every call, so they follow
    ''' earlier drags.
    ''' </summary>
    Private Function HitTestColumn(clientX As Integer) As Integer
        Try
            Dim boundaries = GetColumnBoundaries()
            For i = 0 To boundaries.Count - 1
                If m_fixedColumns.Contains(i) Then Continue For
                If Math.Abs(clientX - boundaries(i)) <= m_hitZone Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same test along Y against the row boundaries.
    ''' </summary>
    Private Function HitTestRow(clientY As Integer) As Integer
        Try
            Dim boundaries = GetRowBoundaries()
            For i = 0 To boundaries.Count - 1
                If m_fixedRows.Contains(i) Then Continue For
                If Math.Abs(clientY - boundaries(i)) <= m_hitZone Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    Private Sub ApplyResize(isColumn As Boolean, leftOrTopIndex As Integer, rightOrBottomIndex As Integer, newSizeA As Single, newSizeB As Single)
        Try
            ' Guard: respect minimum size
            Dim total = newSizeA + newSizeB
            ' The pair's pixel total is held constant while each side is raised to the minimum. If
            ' both sides fall below it, the second line wins. Example: 30 and 170 with a minimum
            ' of 40 become 40 and 160.
            If newSizeA < m_minCellSize Then newSizeA = m_minCellSize : newSizeB = total - m_minCellSize
            If newSizeB < m_minCellSize Then newSizeB = m_minCellSize : newSizeA = total - m_minCellSize

            If isColumn Then
                Dim stA = ColumnStyles(leftOrTopIndex)
                Dim stB = ColumnStyles(rightOrBottomIndex)
                ' When both are Percent, the pixel sizes become a split of the pair's existing
                ' combined weight, so other columns keep their share. Example: weights 30 and 70
                ' with pixels 40 and 160 become 20 and 80.
                If stA.SizeType = SizeType.Percent AndAlso stB.SizeType = SizeType.Percent Then
                    Dim combined = stA.Width + stB.Width
                    stA.Width = newSizeA / total * combined
                    stB.Width = combined - stA.Width
                ElseIf stA.SizeType = SizeType.Absolute Then
                    stA.Width = newSizeA
                ElseIf stB.SizeType = SizeType.Absolute Then
                    stB.Width = newSizeB
                End If
            Else
                Dim stA = RowStyles(leftOrTopIndex)
                Dim stB = RowStyles(rightOrBottomIndex)
                ' Rows follow the same rules, using heights.
                If stA.SizeType = SizeType.Percent AndAlso stB.SizeType = SizeType.Percent Then
                    Dim combined = stA.Height + stB.Height
                    stA.Height = newSizeA / total * combined
                    stB.Height = combined - stA.Height
                ElseIf stA.SizeType = SizeType.Absolute Then
                    stA.Height = newSizeA
                ElseIf stB.SizeType = SizeType.Absolute Then
                    stB.Height = newSizeB
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub FireResizeEvents(isColumn As Boolean, leftOrTopIndex As Integer)
        Try
            Dim jss As String
            ' Every column width and row height is sent, not just the resized pair, rounded to
            ' whole numbers. Percent tracks give their weights and Absolute tracks give pixels,
            ' serialized as an object with X and Y arrays in the format restoreLayout reads.
            Dim obj As New LayoutData With {
                .X = Enumerable.Range(0, ColumnCount).Select(Function(i) CInt(ColumnStyles(i).Width)).ToArray(),
                .Y = Enumerable.Range(0, RowCount).Select(Function(i) CInt(RowStyles(i).Height)).ToArray()
            }
            jss = JsonConvert.SerializeObject(obj)
            RaiseEvent OnCellResized(jss)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' ── constructor / initialisation ─────────────────────────────────────────────
    Public Sub New()
        MyBase.New()
        ' BackColor = Color.Gray: sets visible gridline colour
        BackColor = Color.Gray
        ' The pixel-size calculations subtract this padding, so changing it shifts every computed
        ' boundary.
        Padding = New Padding(2)
    End Sub

    Private Sub csSplitTableLayout_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' Fixed boundaries are computed from the styles present at handle creation. Size types
        ' changed later are not reflected by this call.
        setFixedColumnsRows()
    End Sub

    Public Sub restoreLayout(jsonData As String)
        Try
            ' Empty or whitespace input leaves the layout untouched.
            If String.IsNullOrWhiteSpace(jsonData) Then Exit Sub
            Dim deserializedData As LayoutData = JsonConvert.DeserializeObject(Of LayoutData)(jsonData)
            ' restore column and row settings
            For a As Integer = 0 To deserializedData.X.Length - 1
                ' Only Percent tracks take the saved value, so Absolute sizes keep their current
                ' settings. An array longer than the style collection throws into the Catch after
                ' the earlier entries have been applied.
                If ColumnStyles(a).SizeType = SizeType.Percent Then ColumnStyles(a).Width = deserializedData.X(a)
            Next
            For a As Integer = 0 To deserializedData.Y.Length - 1
                If RowStyles(a).SizeType = SizeType.Percent Then RowStyles(a).Height = deserializedData.Y(a)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' PUBLIC API: set column pixel width by code
    Public Sub SetColumnWidth(colIndex As Integer, pixels As Integer)
        Try
            If colIndex < 0 OrElse colIndex >= ColumnCount Then Exit Sub
            ' Resize the neighbour to maintain width
            Dim nb = If(colIndex < ColumnCount - 1, colIndex + 1, colIndex - 1)
            Dim allocA As Single = GetColumnPixelWidth(colIndex)
            Dim allocB As Single = GetColumnPixelWidth(nb)
            ' Despite its name, nb_w is the target width for colIndex, and current_w is what the
            ' neighbour is left with. Example: with widths 200 and 300, a request of 250 gives
            ' colIndex 250 and the neighbour 250.
            Dim nb_w As Single = Math.Max(m_minCellSize, pixels)
            Dim current_w As Single = allocA + allocB - nb_w
            ' In both branches, the argument order puts colIndex on the side that receives nb_w,
            ' whether it lies left or right of its neighbour.
            If colIndex < nb Then
                ApplyResize(True, colIndex, colIndex + 1, nb_w, current_w)
                FireResizeEvents(True, colIndex)
            Else
                ApplyResize(True, nb, nb + 1, current_w, nb_w)
                FireResizeEvents(True, nb)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub SetRowHeight(rowIndex As Integer, pixels As Integer)
        Try
            If rowIndex < 0 OrElse rowIndex >= RowCount Then Exit Sub
            ' Same approach as SetColumnWidth: targetB is the height for rowIndex and targetA is
            ' the neighbour's remainder.
            Dim nb = If(rowIndex < RowCount - 1, rowIndex + 1, rowIndex - 1)
            Dim allocA As Single = GetRowPixelHeight(rowIndex)
            Dim allocB As Single = GetRowPixelHeight(nb)
            Dim targetB As Single = Math.Max(m_minCellSize, pixels)
            Dim targetA As Single = allocA + allocB - targetB
            If rowIndex < nb Then
                ApplyResize(False, rowIndex, rowIndex + 1, targetB, targetA)
                FireResizeEvents(False, rowIndex)
            Else
                ApplyResize(False, nb, nb + 1, targetA, targetB)
                FireResizeEvents(False, nb)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' ── mouse event overrides ────────────────────────────────────────────────────
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Try
            MyBase.OnMouseMove(e)
            ' While idle, the cursor shows which kind of boundary is under the pointer. Where a
            ' column and row boundary cross, it shows SizeAll.
            If m_drag = DragMode.None Then
                Dim ci = HitTestColumn(e.X)
                Dim ri = HitTestRow(e.Y)
                If ci >= 0 AndAlso ri >= 0 Then
                    Cursor = Cursors.SizeAll
                ElseIf ci >= 0 Then
                    Cursor = Cursors.SizeWE
                ElseIf ri >= 0 Then
                    Cursor = Cursors.SizeNS
                Else
                    Cursor = Cursors.Default
                End If
                Exit Sub
            End If
            If m_drag = DragMode.Column Then
                ' The screen cursor position is converted to client coordinates, and the delta
                ' from mouse-down grows A and shrinks B by the same amount. Example: start sizes
                ' of 120 and 180, moved 30 pixels right, become 150 and 150.
                Dim totalC As Single = (PointToClient(Cursor.Position)).X - m_dragStartPos
                ApplyResize(True, m_dragIndexA, m_dragIndexB,
                            m_dragStartSizeA + totalC,
                            m_dragStartSizeB - totalC)
            Else
                Dim totalR As Single = (PointToClient(Cursor.Position)).Y - m_dragStartPos
                ApplyResize(False, m_dragIndexA, m_dragIndexB,
                            m_dragStartSizeA + totalR,
                            m_dragStartSizeB - totalR)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Try
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim ci = HitTestColumn(e.X)
            Dim ri = HitTestRow(e.Y)

            ' Columns take priority when the pointer is on both kinds of boundary. Setting Capture
            ' keeps mouse moves arriving while the pointer is outside the control.
            If ci >= 0 Then
                m_drag = DragMode.Column
                Dim cols = getDragColumns(ci) ' returns the indexes of the columns, left, and right of where the control detected the user clicking the splitter
                m_dragIndexA = cols.Item1
                m_dragIndexB = cols.Item2
                m_dragStartPos = e.X
                ' Start sizes are stored in pixels, the unit ApplyResize expects.
                m_dragStartSizeA = GetColumnPixelWidth(m_dragIndexA)
                m_dragStartSizeB = GetColumnPixelWidth(m_dragIndexB)
                Capture = True
            ElseIf ri >= 0 Then
                m_drag = DragMode.Row
                Dim rows = getDragRows(ri) ' returns the indexes of the rows, above, and below where the control detected the user clicking the splitter
                m_dragIndexA = rows.Item1
                m_dragIndexB = rows.Item2
                m_dragStartPos = e.Y
                m_dragStartSizeA = GetRowPixelHeight(m_dragIndexA)
                m_dragStartSizeB = GetRowPixelHeight(m_dragIndexB)
                Capture = True
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        Try
            MyBase.OnMouseUp(e)
            If m_drag <> DragMode.None Then
                ' The event fires once, at the end of a drag, not on each move.
                FireResizeEvents(m_drag = DragMode.Column, m_dragIndexA)
            End If
            m_drag = DragMode.None
            Capture = False
            Cursor = Cursors.Default
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Try
            MyBase.OnMouseLeave(e)
            ' During a drag the resize cursor is kept when the pointer leaves the control.
            If m_drag = DragMode.None Then Cursor = Cursors.Default
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSplitTableLayout_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' A synthetic left mouse-up ends any drag and releases capture. It also raises
        ' OnCellResized if a drag was active.
        OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' Serialized shape for OnCellResized and restoreLayout. X holds one value per column and Y one
    ''' per row, in style order.
    ''' </summary>
    Public Class LayoutData
        Public Property X As Integer()
        Public Property Y As Integer()
    End Class

End Class
