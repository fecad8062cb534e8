' Implements a vertical sheet tab strip, zoom and pan of the drawing canvas, per-sheet undo
' snapshots and tooltip drawing for the schematic editor control. SheetStripUpdate rebuilds one
' rectangle path and one rotated text path per sheet into SheetStripRectPath and
' SheetStripTextPath, and the paint and mouse handlers index these lists by sheet position, so it
' must run again after the sheet list, a name or the strip size changes. Strip scrolling is shared
' across the mouse handlers through SheetStripYPos, the baseline SheetStripYPosOld and the press
' position SheetStripMouseDownPos. The zoom routines treat a screen point as (world + m_Origin) *
' m_Zoom. UndoStore and UndoRecall exchange cloned copies of the current sheet's four object
' lists.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports DalmeRex.modTools
Imports DalmeRex.modSchaltplan
Imports System.ComponentModel
Imports System.IO.Compression

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl



#Region "blatt management"
#End Region

#Region "SheetStrip Behavior"

    ''' <summary>
    ''' Lays the tabs out top to bottom starting one pixel below the scroll offset SheetStripYPos,
    ''' so changing that offset and calling this again scrolls every tab together.
    ''' </summary>
    Private Sub SheetStripUpdate()

        Try

            Dim SheetStripFont As New System.Drawing.FontFamily("Arial")
            Dim SheetStripFontStyle As System.Drawing.FontStyle = Drawing.FontStyle.Regular
            Dim SheetStripFontSize As Single = 13.0
            Dim SheetStripFontReg As New Font(SheetStripFont, SheetStripFontSize, SheetStripFontStyle)
            Dim y As Integer = SheetStripYPos + 1
            Dim PosTem As Integer
            Dim SizeTem As Drawing.SizeF

            ' The total tab length is accumulated from zero below; setSheetStripOrigin and the
            ' Resize handler use it to bound scrolling.
            SheetStripTextLength = 0

            ' Old paths are disposed before the lists are cleared, because each call creates a new
            ' set.
            For Each pa As GraphicsPath In SheetStripRectPath
                pa.Dispose()
            Next
            For Each pa As GraphicsPath In SheetStripTextPath
                pa.Dispose()
            Next
            SheetStripRectPath.Clear()
            SheetStripTextPath.Clear()

            For Each sh As clSheet In Sheets

                Dim strTemp As String = sh.Name

                ' -------------------- Hier wird der Text vorbereitet
                Dim InstMatrix As New Matrix
                Dim InstText As New System.Drawing.Drawing2D.GraphicsPath

                ' This first pass only measures the unrotated text. After the -90 degree turn, its
                ' height becomes the horizontal extent, which is why the height centres it across
                ' the strip. Example: strip width 30 and text height 16 give PosTem = (30 - 16) /
                ' 2 - 1 = 6.
                InstText.AddString(strTemp, SheetStripFont, SheetStripFontStyle, SheetStripFontSize, New Point(0, 0), StringFormat.GenericDefault)

                SizeTem = InstText.GetBounds.Size
                PosTem = CInt((m_PicSheet.Width - SizeTem.Height) / 2) - 1

                InstText.Reset()
                ' Rotating by -90 degrees about p makes the text read bottom to top and extend
                ' upward from p. Placing p at y + text width + m_MaxZoom puts the text inside the
                ' tab that starts at y.
                Dim p As New PointF(PosTem, y + SizeTem.Width + m_MaxZoom)
                InstText.AddString(strTemp, SheetStripFont, SheetStripFontStyle, SheetStripFontSize, p, StringFormat.GenericDefault)

                InstMatrix.RotateAt(-90, p)

                InstText.Transform(InstMatrix)
                SheetStripTextPath.Add(InstText)

                InstText = New System.Drawing.Drawing2D.GraphicsPath
                ' Each tab is the text length plus 15 pixels tall, and the next tab starts 17
                ' pixels further down, leaving a 2 pixel gap. Example: a 60 pixel name gives a 75
                ' pixel tab, and y advances by 77.
                Dim rect As New Rectangle(0, y, m_PicSheet.Width - 1, CInt(SizeTem.Width + 15))
                InstText.AddRectangle(rect)

                SheetStripRectPath.Add(InstText)

                SheetStripTextLength += CInt(SizeTem.Width + 17)
                y += CInt(SizeTem.Width + 17)
            Next

            SheetStripTextBottom = y + 22

            SheetStripFontReg.Dispose()

            m_PicSheet.Invalidate()


        Catch ex As Exception
            storeException(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Scrolls the strip to the drag baseline plus dif. Nothing happens when all tabs fit in the
    ''' control's height.
    ''' </summary>
    Private Sub setSheetStripOrigin(dif As Integer)
        Try

            If SheetStripTextLength < m_PicSheet.Height Then Return

            SheetStripYPos = SheetStripYPosOld + dif

            ' The allowed offset runs from minus the overflow up to 0. Example: tabs 500 pixels
            ' long in a 300 pixel control allow offsets from -200 to 0.
            setLimit(SheetStripYPos, 0 - (SheetStripTextLength - m_PicSheet.Height), 0)

            SheetStripUpdate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Renames the sheet at curSheet when the double click lands on any tab. InputBox returns an
    ''' empty string on Cancel, so Cancel and empty input both leave the name unchanged.
    ''' </summary>
    Private Sub m_PicSheetStrip_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicSheet.MouseDoubleClick
        Try

            For i As Integer = 0 To SheetStripRectPath.Count - 1

                If SheetStripRectPath(i).IsVisible(e.Location) Then
                    Dim MsgResult As String
                    MsgResult = InputBox("Neuer Blatt Name:", "Blattnamen ändern", Sheets(curSheet).Name)

                    If MsgResult <> "" Then
                        ' The edited sheet is assigned back into Sheets. The strip is rebuilt
                        ' because the tab height depends on the new name's length.
                        Dim t As clSheet = Sheets(curSheet)
                        t.Name = MsgResult
                        Sheets(curSheet) = t

                        SheetStripUpdate()
                        m_PicSheet.Invalidate()
                        m_PicBox.Invalidate()
                        SaveRequired = True
                    End If
                    Exit For
                End If

            Next


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the press position and the current offset as the baseline that MouseMove's drag
    ''' distance is added to.
    ''' </summary>
    Private Sub m_PicSheetStrip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicSheet.MouseDown

        SheetStripMouseDownPos = e.Location.Y
        SheetStripYPosOld = SheetStripYPos
    End Sub

    ''' <summary>
    ''' Resets the baseline so the next drag or wheel step starts from where this one ended.
    ''' </summary>
    Private Sub m_PicSheetStrip_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicSheet.MouseUp
        Try
            SheetStripYPosOld = SheetStripYPos
            ' A drag of more than 20 pixels is treated as scrolling only and does not change the
            ' selected sheet.
            If SheetStripMouseMoved Then
                SheetStripMouseMoved = False
                Return
            End If

            ' Hit-tests the tab rectangles in list order, which matches sheet order, so the index
            ' found is the sheet index.
            For i As Integer = 0 To SheetStripRectPath.Count - 1

                If SheetStripRectPath(i).IsVisible(e.Location) Then

                    CurrentSheet = i
                    Exit For
                End If

            Next

            m_PicSheet.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicSheet_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicSheet.MouseWheel
        Try
            ' One standard wheel notch (Delta 120) scrolls 40 pixels. The baseline is updated
            ' afterwards so successive notches accumulate instead of all starting from the same
            ' origin.
            setSheetStripOrigin(e.Delta / 3)
            SheetStripYPosOld = SheetStripYPos

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicSheet_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicSheet.MouseMove
        Try

            ' Only left-button drags scroll. Scrolling follows the mouse at any distance, but only
            ' moves beyond 20 pixels mark the gesture as a drag.
            If e.Button = MouseButtons.Left Then
                If Abs(e.Location.Y - SheetStripMouseDownPos) > 20 Then SheetStripMouseMoved = True
                setSheetStripOrigin(e.Location.Y - SheetStripMouseDownPos)

            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicSheetStrip_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles m_PicSheet.Paint
        Try

            Dim g As Graphics = e.Graphics



            g.SmoothingMode = SmoothingMode.AntiAlias


            Dim FillBrush As New SolidBrush(Color.FromArgb(180, 180, 180))
            Dim FillBrushSel As New SolidBrush(Color.FromArgb(120, 120, 120))

            ' Border colours come from getStrongColor applied with +0.8 to the lighter fill and
            ' -0.8 to the darker fill.
            Dim LightBorder As Color = getStrongColor(FillBrush.Color, 0.8)
            Dim BorderBrush As Color = getStrongColor(FillBrushSel.Color, -0.8)

            ' Indexes the path lists by sheet number, so it relies on SheetStripUpdate having run
            ' since the sheet list last changed. Any out-of-range error goes to storeException.
            For i As Integer = 0 To Sheets.Count - 1

                ' The current sheet's tab uses the lighter fill with white text; every other tab
                ' uses the darker fill with black text.
                If curSheet = i Then

                    DrawSheetStripPath(g, SheetStripRectPath(i), FillBrush, LightBorder, BorderBrush)
                    g.FillPath(Brushes.White, SheetStripTextPath(i))


                Else

                    DrawSheetStripPath(g, SheetStripRectPath(i), FillBrushSel, LightBorder, BorderBrush)
                    g.FillPath(Brushes.Black, SheetStripTextPath(i))

                End If

            Next

            FillBrush.Dispose()
            FillBrushSel.Dispose()

            If SheetStripTextLength + UndoLimit > m_PicSheet.Height Then
                Dim FontSize As Integer = 14
                Dim scrlFont As New Font("Arial", FontSize, FontStyle.Bold)
                Dim scrlPosition As Integer = m_PicSheet.Width / 2 - FontSize / 2
                scrlFont.Dispose()
            End If


        Catch ex As Exception
            storeException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' The strip is rebuilt first so the tab length is known for the new size, then the offset is
    ''' bounded, then it is rebuilt again at the bounded offset.
    ''' </summary>
    Private Sub m_PicSheetStrip_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_PicSheet.Resize

        SheetStripUpdate()

        setLimit(SheetStripYPos, 0 - (SheetStripTextLength - m_PicSheet.Height), 0)

        ' When the tabs fit in the control, the lower bound passed to setLimit is positive. This
        ' line pins the offset back to 0 in that case.
        If SheetStripYPos > 0 Then SheetStripYPos = 0

        SheetStripUpdate()


    End Sub

    ''' <summary>
    ''' Expects a four-point rectangle path in AddRectangle order: top-left, top-right,
    ''' bottom-right, bottom-left. Light edges go on the left and top, dark edges on the right and
    ''' bottom, giving a raised look.
    ''' </summary>
    Private Sub DrawSheetStripPath(ByVal g As Graphics, pa As GraphicsPath, FillBrush As SolidBrush, LightBorder As Color, DarkBorder As Color)
        Try

            g.FillPath(FillBrush, pa)
            DrawBodyBorder(g, New PointF() {pa.PathPoints(3), pa.PathPoints(0), pa.PathPoints(1)}, 1, LightBorder)
            DrawBodyBorder(g, New PointF() {pa.PathPoints(1), pa.PathPoints(2), pa.PathPoints(3)}, 1, DarkBorder)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region

#Region "ZoomScreen behavior"
    ''' <summary>
    ''' Multiplies the zoom by a factor while keeping the world point at the canvas centre fixed on
    ''' screen.
    ''' </summary>
    Private Sub zoomScreen(Zoom As Single)
        Try


            ' The world point under the screen centre is screen / zoom - origin.
            m_ZoomCenter = New PointF(m_PicBox.Width / 2 / m_Zoom - m_Origin.X, m_PicBox.Height / 2 / m_Zoom - m_Origin.Y)

            m_Zoom *= Zoom

            If setLimit(m_Zoom, m_MinZoom, m_MaxZoom) Then
                ' Uses m_OriginOld and m_ZoomOld, which are set elsewhere. Solving (C + origin) *
                ' zoom = (C + m_OriginOld) * m_ZoomOld for the origin gives this formula. Example:
                ' old zoom 1, old origin 0, canvas 800 wide gives C = 400; zooming to 2 gives
                ' origin X = 400 * 1 / 2 - 400 = -200, and (400 - 200) * 2 = 400 keeps C at the
                ' centre.
                m_Origin = New PointF(((m_ZoomCenter.X + m_OriginOld.X) * m_ZoomOld / m_Zoom) - m_ZoomCenter.X, ((m_ZoomCenter.Y + m_OriginOld.Y) * m_ZoomOld / m_Zoom) - m_ZoomCenter.Y)
            End If

            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pans in world units, so the on-screen shift is the step times m_Zoom. Shift alone selects
    ''' the 20-unit step; Shift combined with any other modifier keeps the 5-unit step.
    ''' </summary>
    Private Sub moveScreen(XOffset As Single, YOffset As Single)
        Try


            Dim step_X As Integer = 5

            If ModifierKeys = Keys.Shift Then step_X = 20

            m_Origin = New PointF(m_Origin.X + (step_X * XOffset), m_Origin.Y + (step_X * YOffset))
            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zooms to the bounds of the selected components, wires, text boxes and strings, or to the
    ''' whole sheet.
    ''' </summary>
    Private Sub setZoomAllObjects(Optional ByVal EntrySheet As Boolean = False, Optional ByVal ZoomLevel As Single = 1.0)
        Try

            Dim pa1 As New GraphicsPath

            Dim Rect As Rectangle

            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1

                If Sheets(curSheet).Component(i).Selected Then
                    ' A line from the first inport to the outport is added so the port locations
                    ' count toward the bounds. This requires every selected component to have at
                    ' least one inport.
                    pa1.AddPath(Sheets(curSheet).Component(i).BodyPath, False)
                    'addlocations of links
                    pa1.AddLine(Sheets(curSheet).Component(i).Inport(0).Location, Sheets(curSheet).Component(i).Outport.Location)
                End If

            Next

            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                If Sheets(curSheet).Wire(i).Selected Then
                    pa1.AddPath(Sheets(curSheet).Wire(i).LinePath, False)
                End If
            Next

            For i As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                If Sheets(curSheet).TextBox(i).Selected = True Then
                    pa1.AddPath(Sheets(curSheet).TextBox(i).BodyPath, False)
                End If
            Next

            For i As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                If Sheets(curSheet).TextString(i).Selected = True Then
                    pa1.AddPath(Sheets(curSheet).TextString(i).StringPath, False)
                End If
            Next

            Rect = Rectangle.Round(pa1.GetBounds)

            pa1.Dispose()



            ' An empty path has zero-width bounds, so an empty selection falls back to SheetRect.
            ' So does a selection whose bounds are zero pixels wide.
            If EntrySheet Or Rect.Width = 0 Then
                setZoomFrame(SheetRect)
            Else
                setZoomFrame(Rect, ZoomLevel)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the rectangle spanned by two corner points through a line path, so the points may be
    ''' given in either order.
    ''' </summary>
    Private Sub setZoomFrame(pos1 As PointF, pos2 As PointF)
        Try
            Dim pa1 As New GraphicsPath

            Dim Rect As Rectangle

            pa1.AddLine(pos1, pos2)

            Rect = Rectangle.Round(pa1.GetBounds)

            pa1.Dispose()

            setZoomFrame(Rect)
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fits Rect into the canvas with a 10 pixel margin on each side, scaled by ZoomLevel, and
    ''' centres it. It does not repaint the canvas.
    ''' </summary>
    Private Sub setZoomFrame(Rect As Rectangle, Optional ByVal ZoomLevel As Single = 1.0)
        Try


            ' A zero-area rectangle would divide by zero below, so it is ignored.
            If Rect.Width * Rect.Height = 0 Then
                Return
            End If

            Dim fx As Single = ((m_PicBox.Width - 20) / Rect.Width)
            Dim fy As Single = ((m_PicBox.Height - 20) / Rect.Height)

            ' The smaller factor is used so both width and height fit.
            If fx < fy Then
                m_Zoom = fx * ZoomLevel
            Else
                m_Zoom = fy * ZoomLevel
            End If

            ' Centres the rectangle. Example: canvas 820 by 620 and Rect (100, 50, 400, 200) give
            ' fx 2 and fy 3, so zoom is 2. Origin X = (410 - 400) / 2 - 100 = -95, which puts the
            ' left edge at (100 - 95) * 2 = 10 pixels.
            m_Origin = New PointF((m_PicBox.Width / m_Zoom - Rect.Width) / 2 - Rect.Left, (m_PicBox.Height / m_Zoom - Rect.Height) / 2 - Rect.Top)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a cloned snapshot of the current sheet's components, wires, text boxes and strings
    ''' to that sheet's undo list. isSaveRequired lets callers record a snapshot without marking the
    ''' document changed.
    ''' </summary>
    Private Sub UndoStore(ByVal isSaveRequired As Boolean)

        Try


            Dim uo As New clUndoObject
            Dim comps As New List(Of clComponentObject)
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                comps.Add(Sheets(curSheet).Component(i).Clone(False))
            Next

            uo.Components = comps

            Dim wires As New List(Of clWireObject)
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                wires.Add(Sheets(curSheet).Wire(i).Clone(False))
            Next

            uo.Wires = wires

            Dim tboxes As New List(Of clTextBoxObject)
            For i As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                tboxes.Add(Sheets(curSheet).TextBox(i).Clone(False))
            Next

            uo.TextBoxes = tboxes

            Dim tstrings As New List(Of clStringObject)
            For i As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                tstrings.Add(Sheets(curSheet).TextString(i).Clone(False))
            Next

            uo.Strings = tstrings

            Sheets(curSheet).Undo.Data.Add(uo)


            Dim curUndo As clUndo = Sheets(curSheet).Undo

            ' Drops the oldest snapshots, disposing their cloned objects, until at most UndoLimit
            ' remain. Example: with a limit of 20, the 21st store removes entry 0 and leaves
            ' Pointer at 19.
            Do While curUndo.Data.Count > UndoLimit
                For j As Integer = 0 To curUndo.Data(0).Components.Count - 1
                    curUndo.Data(0).Components(j).Dispose()
                Next
                curUndo.Data(0).Components.Clear()

                For j As Integer = 0 To curUndo.Data(0).Wires.Count - 1
                    curUndo.Data(0).Wires(j).Dispose()
                Next
                curUndo.Data(0).Wires.Clear()

                For j As Integer = 0 To curUndo.Data(0).TextBoxes.Count - 1
                    curUndo.Data(0).TextBoxes(j).Dispose()
                Next
                curUndo.Data(0).TextBoxes.Clear()

                For j As Integer = 0 To curUndo.Data(0).Strings.Count - 1
                    curUndo.Data(0).Strings(j).Dispose()
                Next
                curUndo.Data(0).Strings.Clear()

                curUndo.Data.RemoveAt(0)
            Loop

            curUndo.Pointer = Sheets(curSheet).Undo.Data.Count - 1

            Sheets(curSheet).Undo = curUndo
            SaveRequired = isSaveRequired


        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the current sheet's contents with fresh clones of the snapshot at Undo.Pointer,
    ''' which callers must set to a valid index first. Cloning keeps the snapshot itself intact so
    ''' it can be recalled again.
    ''' </summary>
    Private Sub UndoRecall()
        Try

            Dim uo As clUndoObject = Sheets(curSheet).Undo.Data(Sheets(curSheet).Undo.Pointer)

            Dim sheet As clSheet = Sheets(curSheet)


            ' Handlers are detached before each component is disposed, so the editor keeps no
            ' subscriptions to discarded objects.
            For i As Integer = 0 To sheet.Component.Count - 1
                RemoveHandler sheet.Component.Item(i).OutPortChanged, AddressOf Component_OutPortChanged
                RemoveHandler sheet.Component(i).AktorChanged, AddressOf Component_AktorChanged
                RemoveHandler sheet.Component(i).MotorChanged, AddressOf Component_MotorChanged
                RemoveHandler sheet.Component(i).MacroChanged, AddressOf Component_MacroChanged
                RemoveHandler sheet.Component(i).MessageChanged, AddressOf Component_MessageChanged
                RemoveHandler sheet.Component(i).needRefresh, AddressOf Component_needRefresh
                RemoveHandler sheet.Component(i).AudioMessage, AddressOf Component_AudioMessage
                sheet.Component(i).Dispose()
            Next
            sheet.Component.Clear()


            ' Each restored component gets the same seven handlers that were removed above; wires,
            ' text boxes and strings get none.
            For i As Integer = 0 To uo.Components.Count - 1
                sheet.Component.Add(uo.Components(i).Clone(True))
                AddHandler sheet.Component.Item(sheet.Component.Count - 1).OutPortChanged, AddressOf Component_OutPortChanged
                AddHandler sheet.Component(sheet.Component.Count - 1).AktorChanged, AddressOf Component_AktorChanged
                AddHandler sheet.Component(sheet.Component.Count - 1).MotorChanged, AddressOf Component_MotorChanged
                AddHandler sheet.Component(sheet.Component.Count - 1).MacroChanged, AddressOf Component_MacroChanged
                AddHandler sheet.Component(sheet.Component.Count - 1).MessageChanged, AddressOf Component_MessageChanged
                AddHandler sheet.Component(sheet.Component.Count - 1).needRefresh, AddressOf Component_needRefresh
                AddHandler sheet.Component(sheet.Component.Count - 1).AudioMessage, AddressOf Component_AudioMessage
            Next

            For i As Integer = 0 To sheet.Wire.Count - 1
                sheet.Wire(i).Dispose()
            Next
            sheet.Wire.Clear()
            For i As Integer = 0 To uo.Wires.Count - 1
                sheet.Wire.Add(uo.Wires(i).Clone(True))
            Next

            For i As Integer = 0 To sheet.TextBox.Count - 1
                sheet.TextBox(i).Dispose()
            Next
            sheet.TextBox.Clear()
            For i As Integer = 0 To uo.TextBoxes.Count - 1
                sheet.TextBox.Add(uo.TextBoxes(i).Clone(True))
            Next

            For i As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                sheet.TextString(i).Dispose()
            Next
            Sheets(curSheet).TextString.Clear()
            For i As Integer = 0 To uo.Strings.Count - 1
                sheet.TextString.Add(uo.Strings(i).Clone(True))
            Next


            Sheets(curSheet) = sheet
            ' Sets the m_SaveRequired field directly, not the SaveRequired property that the other
            ' methods here assign.
            m_SaveRequired = True
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a word-wrapped box with a translucent beige fill, a white top-left edge and a dark
    ''' bottom-right edge. Empty text draws nothing.
    ''' </summary>
    Private Sub DrawToolTip(g As Graphics, txt As String, pos As PointF, anchor As eAlignment, maxWidth As Integer)
        Try
            If txt = "" Then Return

            Dim fNormal As New Font("Arial", 9, FontStyle.Regular)
            txt = WordWrap(txt, fNormal, maxWidth)

            Dim MSize As SizeF = g.MeasureString(txt, fNormal)
            Dim orig As Point
            ' Top places the box 2 pixels below pos; Bottom places it above pos. Any other
            ' alignment leaves the box at (0, 0).
            Select Case anchor
                Case eAlignment.Top
                    orig = New Point(pos.X, pos.Y + 2)
                Case eAlignment.Bottom
                    orig = New Point(pos.X, pos.Y - MSize.Height - 2)
            End Select

            ' The box is 4 pixels larger than the measured text, leaving 2 pixels of padding on
            ' each side.
            Dim rect As New Rectangle(orig.X, orig.Y, MSize.Width + 4, MSize.Height + 4)

            g.FillRectangle(New SolidBrush(Color.FromArgb(240, Color.Beige)), rect)
            DrawBodyBorder(g, New PointF() {New Point(rect.Left, rect.Bottom), rect.Location, New Point(rect.Right, rect.Top)}, 1, Color.White)
            DrawBodyBorder(g, New PointF() {New Point(rect.Left, rect.Bottom), New Point(rect.Right, rect.Bottom), New Point(rect.Right, rect.Top)}, 1, Color.FromArgb(25, 25, 25))

            g.DrawString(txt, fNormal, Brushes.Black, orig.X + 2, orig.Y + 2)

            fNormal.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws components in list order, so later entries paint over earlier ones.
    ''' </summary>
    Private Sub DrawComponentObjects(ByRef g As Graphics, Components As BindingList(Of clComponentObject), Origin As PointF, Zoom As Single)

        For Each cmp As clComponentObject In Components
            DrawSingleComponentObject(g, cmp, Origin, Zoom)
        Next

    End Sub


#End Region

End Class
