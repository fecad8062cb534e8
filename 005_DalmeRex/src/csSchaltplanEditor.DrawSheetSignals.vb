' Draws a schematic sheet with its paper, grid, zoned border and title block, and handles the
' signal events raised by the sheet's components. Shapes are built in sheet coordinates and passed
' through getZoomPath with Origin and Zoom before being drawn, so the overlay helpers (shadows,
' snap cursor) work in screen space. Output-port changes fan out either by NetID over the wires of
' every sheet and then into matching component inports, or, for Signal_Out, straight to Signal_In
' components whose SensorName equals the sender's AktorName. Faults in every routine are passed to
' storeException rather than thrown to the caller.
Imports System.ComponentModel
Imports DalmeRex.modSchaltplan
Imports DalmeRex.modPicture
Imports System.Drawing.Drawing2D
Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

#Region " Zeichen- und Hilfsfunktionen "
    ''' <summary>
    ''' Renders one sheet: optional paper and grid first, then the double border with zone ticks and
    ''' labels, then the title block. SheetNumber indexes Sheets directly. Nothing is drawn while
    ''' SystemBoot is set or while there are no sheets.
    ''' </summary>
    Private Sub DrawSheet(ByRef g As Graphics, SheetNumber As Integer, Origin As PointF, Zoom As Single, DrawPaper As Boolean)
        Try
            If SystemBoot Then Exit Sub
            If Sheets.Count = 0 Then Exit Sub
            Dim SheetMargin As Integer = 10

            ' Body edges lie 10 units inside SheetRect and frame edges a further 15 inside the
            ' body. With SheetRect.X = 0, BodyStart is 10 and FrameStart is 25; the 15-unit strip
            ' between them holds the zone ticks and labels.
            Dim BodyStart As Integer = SheetRect.X + SheetMargin
            Dim FrameStart As Integer = CInt(BodyStart + 1.5 * SheetMargin)
            Dim BodyEnd As Integer = SheetRect.Right - SheetMargin
            Dim FrameEnd As Integer = CInt(BodyEnd - 1.5 * SheetMargin)
            Dim BodyTop As Integer = SheetRect.Top + SheetMargin
            Dim FrameTop As Integer = CInt(BodyTop + 1.5 * SheetMargin)
            Dim BodyBottom As Integer = SheetRect.Bottom - SheetMargin
            Dim FrameBottom As Integer = CInt(BodyBottom - 1.5 * SheetMargin)

            If DrawPaper Then
                'Draw Paper
                Dim PaperPathBrush As New SolidBrush(Color.FromArgb(192, Color.White))
                ' The paper rectangle is zoomed first, so its bounds are in screen space for the
                ' border and the 15*Zoom shadow. The shadow is painted before the translucent
                ' white fill.
                Dim pa As New GraphicsPath
                pa.AddRectangle(SheetRect)
                pa = getZoomPath(pa, Origin, Zoom)
                Dim recBound As RectangleF = pa.GetBounds
                DrawBodyBorder(g, recBound, Zoom, Color.White, Color.Black)
                DrawObjectsShadow(g, recBound, 15.0F * Zoom)
                g.FillPath(PaperPathBrush, pa)
                PaperPathBrush.Dispose()
                pa.Dispose()

                If m_ShowSheetGrid AndAlso Zoom > 0.5F Then

                    Dim gr1 As New GraphicsPath
                    Dim gr2 As New GraphicsPath
                    ' gr1 holds lines every 40 units (h and w step by 4, times 10), drawn thin and
                    ' faint. gr2 holds the lines offset by 20 units, midway between them, drawn
                    ' thicker and brighter. Loop limits come from the absolute BodyBottom and
                    ' BodyEnd values.
                    For h As Integer = 0 To CInt(BodyBottom / 10) Step 4
                        gr1.StartFigure()
                        gr1.AddLine(New PointF(BodyStart, BodyTop + h * 10), New PointF(BodyEnd, BodyTop + h * 10))
                    Next
                    For w As Integer = 0 To CInt(BodyEnd / 10) - 5 Step 4
                        gr1.StartFigure()
                        gr1.AddLine(New PointF(BodyStart + w * 10, BodyTop), New PointF(BodyStart + w * 10, BodyBottom))
                    Next
                    For h As Integer = 0 To CInt(BodyBottom / 10) - 2 Step 4
                        gr2.StartFigure()
                        gr2.AddLine(New PointF(BodyStart, BodyTop + (h + 2) * 10), New PointF(BodyEnd, BodyTop + (h + 2) * 10))
                    Next
                    For w As Integer = 0 To CInt(BodyEnd / 10) - 5 Step 4
                        gr2.StartFigure()
                        gr2.AddLine(New PointF(BodyStart + (w + 2) * 10, BodyTop), New PointF(BodyStart + (w + 2) * 10, BodyBottom))
                    Next

                    Using p1 As New Pen(Color.FromArgb(80, Color.White), CSng(0.6 * Zoom)), z1 As GraphicsPath = getZoomPath(gr1, Origin, Zoom)
                        g.DrawPath(p1, z1)
                    End Using
                    Using p2 As New Pen(Color.FromArgb(100, Color.White), CSng(1.2 * Zoom)), z2 As GraphicsPath = getZoomPath(gr2, Origin, Zoom)
                        g.DrawPath(p2, z2)
                    End Using
                    gr1.Dispose()
                    gr2.Dispose()

                End If
            End If

            ' RectCount_Y (8) sets the number of zones across the width, labelled 1 to 8.
            ' RectCount_X (6) sets the number down the height, labelled A to F.
            Dim RectCount_X As Integer = 6
            Dim RectCount_Y As Integer = 8
            ' The title block is 450 wide, and its height is taken from UndoLimit.
            Dim TitleSize As New Size(450, UndoLimit)

            Dim FontFam As New FontFamily("Arial")
            Dim FontStyle As FontStyle = FontStyle.Regular
            Dim Size As Single = 12

            Dim LeftFramePen As New Pen(Color.FromArgb(50, 50, 50), Zoom)
            Dim RightFramePen As New Pen(Color.FromArgb(50, 50, 50), 3 * Zoom)
            Dim TextBrush As New SolidBrush(Color.FromArgb(50, 50, 50))

            Dim FramePath As New GraphicsPath
            Dim TextPath As New GraphicsPath
            ' The inner Finally releases the paths, pens, brush and font family even when drawing
            ' throws. The outer Catch then logs the fault.
            Try
            DrawZoomedObject(g, New Rectangle(BodyStart, BodyTop, BodyEnd - BodyStart, BodyBottom - BodyTop), LeftFramePen, Origin, Zoom)
            DrawZoomedObject(g, New Rectangle(FrameStart, FrameTop, FrameEnd - FrameStart, FrameBottom - FrameTop), RightFramePen, Origin, Zoom)
            ' Zone pitch: a body 800 wide gives w1 = 100, so ticks fall at BodyStart+100, +200 and
            ' so on. Labels are centred near x1 + 50.
            Dim w1 As Integer = CInt((BodyEnd - BodyStart) / RectCount_Y)
            Dim w2 As Integer = CInt((BodyBottom - BodyTop) / RectCount_X)
            Dim x1, y1 As Integer
            For i As Integer = 0 To RectCount_Y - 1
                x1 = BodyStart + i * w1
                ' No tick for i = 0, because that position coincides with the body's own edge.
                If i > 0 Then
                    FramePath.StartFigure()
                    FramePath.AddLine(New PointF(x1, BodyTop), New PointF(x1, FrameTop))
                    FramePath.StartFigure()
                    FramePath.AddLine(New PointF(x1, FrameBottom), New PointF(x1, BodyBottom))
                End If
                TextPath.AddString((i + 1).ToString, FontFam, FontStyle, Size, New PointF(CSng(x1 + w1 / 2), CSng(BodyTop + 1)), StringFormat.GenericDefault)
                TextPath.AddString((i + 1).ToString, FontFam, FontStyle, Size, New PointF(CSng(x1 + w1 / 2), CSng(FrameBottom + 1)), StringFormat.GenericDefault)
            Next
            For i As Integer = 0 To RectCount_X - 1
                y1 = BodyTop + i * w2
                If i > 0 Then
                    FramePath.StartFigure()
                    FramePath.AddLine(New PointF(BodyStart, y1), New PointF(FrameStart, y1))
                    FramePath.StartFigure()
                    FramePath.AddLine(New PointF(FrameEnd, y1), New PointF(BodyEnd, y1))
                End If
                ' Chr(i + 65) gives A for i = 0 through F for i = 5. Each letter is placed in both
                ' the left and the right border strip.
                TextPath.AddString(Chr(i + 65).ToString, FontFam, FontStyle, Size, New PointF(CSng(BodyStart + 1), CSng(y1 + w2 / 2)), StringFormat.GenericDefault)
                TextPath.AddString(Chr(i + 65).ToString, FontFam, FontStyle, Size, New PointF(CSng(FrameEnd + 1), CSng(y1 + w2 / 2)), StringFormat.GenericDefault)
            Next
            FramePath.StartFigure()
            FramePath.AddLine(New PointF(CSng(FrameEnd - TitleSize.Width * 0.65), FrameBottom), New PointF(CSng(FrameEnd - TitleSize.Width * 0.65), CSng(FrameBottom - TitleSize.Height)))
            FramePath.StartFigure()
            FramePath.AddLine(New PointF(CSng(FrameEnd - TitleSize.Width * 0.125), FrameBottom), New PointF(CSng(FrameEnd - TitleSize.Width * 0.125), CSng(FrameBottom - TitleSize.Height)))
            FramePath.StartFigure()
            FramePath.AddLine(New PointF(CSng(FrameEnd - TitleSize.Width * 0.65), CSng(FrameBottom - TitleSize.Height / 2)), New PointF(FrameEnd, CSng(FrameBottom - TitleSize.Height / 2)))
            DrawZoomedObject(g, FramePath, LeftFramePen, Origin, Zoom)
            TextPath.AddString("DalmeRex", FontFam, CInt(FontStyle.Bold), 23, New PointF(CSng(FrameEnd - TitleSize.Width + 1), CSng(FrameBottom - TitleSize.Height * 0.9)), StringFormat.GenericDefault)
            TextPath.AddString("Ausgedruckt am: " & Format(Now, "yyyy-MM-dd"), FontFam, CInt(FontStyle.Regular), m_MaxZoom, New PointF(CSng(FrameEnd - TitleSize.Width + 12), CSng(FrameBottom - TitleSize.Height * 0.3)), StringFormat.GenericDefault)
            TextPath.AddString(Sheets(SheetNumber).Name, FontFam, CInt(FontStyle.Regular), Size, New PointF(CSng(FrameEnd - TitleSize.Width * 0.65 + 7), CSng(FrameBottom - TitleSize.Height * 0.4)), StringFormat.GenericDefault)

            ' The sheet number is shown 1-based, next to the total sheet count.
            TextPath.AddString("Blatt " & (SheetNumber + 1).ToString, FontFam, CInt(FontStyle.Regular), Size, New PointF(CSng(FrameEnd - UndoLimit), CSng(FrameBottom - TitleSize.Height * 0.85)), StringFormat.GenericDefault)
            TextPath.AddString("von  " & Sheets.Count.ToString, FontFam, CInt(FontStyle.Regular), Size, New PointF(CSng(FrameEnd - UndoLimit), CSng(FrameBottom - TitleSize.Height * 0.4)), StringFormat.GenericDefault)
            FillZoomedPath(g, TextPath, TextBrush, Origin, Zoom)

            ' After the thin divider lines are drawn, the path is reused for the title block's
            ' outer left and top edges. These are stroked with the thicker pen.
            FramePath.Reset()
            FramePath.AddLine(New PointF(CSng(FrameEnd - TitleSize.Width), FrameBottom), New PointF(CSng(FrameEnd - TitleSize.Width), CSng(FrameBottom - TitleSize.Height)))
            FramePath.AddLine(New PointF(CSng(FrameEnd - TitleSize.Width), CSng(FrameBottom - TitleSize.Height)), New PointF(FrameEnd, CSng(FrameBottom - TitleSize.Height)))
            DrawZoomedObject(g, FramePath, RightFramePen, Origin, Zoom)

            Finally
            FramePath.Dispose()
            TextPath.Dispose()
            LeftFramePen.Dispose()
            RightFramePen.Dispose()
            TextBrush.Dispose()
            FontFam.Dispose()
            End Try
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the rectangle in a path and defers to the path overload.
    ''' </summary>
    Private Sub DrawZoomedObject(g As Graphics, rec As Rectangle, Pen As Pen, Origin As PointF, Zoom As Single)
        Dim pa As New GraphicsPath
        pa.AddRectangle(rec)
        DrawZoomedObject(g, pa, Pen, Origin, Zoom)
    End Sub
    ''' <summary>
    ''' Zooms the path into screen space, strokes it, and disposes the path that getZoomPath
    ''' returned.
    ''' </summary>
    Private Sub DrawZoomedObject(g As Graphics, pa As GraphicsPath, Pen As Pen, Origin As PointF, Zoom As Single)
        pa = getZoomPath(pa, Origin, Zoom)
        g.DrawPath(Pen, pa)
        pa.Dispose()
    End Sub
    ''' <summary>
    ''' Counterpart of DrawZoomedObject that fills instead of stroking. The result of getZoomPath is
    ''' disposed after use.
    ''' </summary>
    Private Sub FillZoomedPath(g As Graphics, pa As GraphicsPath, Brush As SolidBrush, Origin As PointF, Zoom As Single)
        pa = getZoomPath(pa, Origin, Zoom)
        g.FillPath(Brush, pa)
        pa.Dispose()
    End Sub
    ''' <summary>
    ''' Casts a drop shadow to the lower right of a screen-space rectangle. It builds two
    ''' quadrilaterals, one along the bottom edge and one along the right edge, each sheared by
    ''' ShadowWidth.
    ''' </summary>
    Private Sub DrawObjectsShadow(ByRef g As Graphics, BodyRec As RectangleF, ShadowWidth As Single)
        Try
            Dim pa As New GraphicsPath
            Dim pa1 As New GraphicsPath

            pa.AddPolygon(New PointF() {New PointF(BodyRec.Left, BodyRec.Bottom), New PointF(BodyRec.Right, BodyRec.Bottom),
                                        New PointF(BodyRec.Right + ShadowWidth, BodyRec.Bottom + ShadowWidth), New PointF(BodyRec.Left + ShadowWidth, BodyRec.Bottom + ShadowWidth)})
            pa1.AddPolygon(New PointF() {New PointF(BodyRec.Right, BodyRec.Top), New PointF(BodyRec.Right, BodyRec.Bottom),
                                        New PointF(BodyRec.Right + ShadowWidth, BodyRec.Bottom + ShadowWidth), New PointF(BodyRec.Right + ShadowWidth, BodyRec.Top + ShadowWidth)})

            Dim dc As Color = Color.FromArgb(180, Color.Black)
            Dim lc As Color = Color.FromArgb(10, Color.Black)
            ' Both gradients run from black at alpha 180 to black at alpha 10 across the shadow
            ' width. The bottom one fades downward and the right one fades rightward. Each span is
            ' widened by 1 so the fade covers the whole strip.
            Dim lb As New LinearGradientBrush(New PointF(BodyRec.Right, BodyRec.Bottom - 1), New PointF(BodyRec.Right, BodyRec.Bottom + ShadowWidth + 1), dc, lc)
            Dim lb1 As New LinearGradientBrush(New PointF(BodyRec.Right - 1, BodyRec.Bottom), New PointF(BodyRec.Right + ShadowWidth + 1, BodyRec.Bottom), dc, lc)

            g.FillPath(lb, pa)
            g.FillPath(lb1, pa1)
            pa.Dispose()
            pa1.Dispose()
            lb.Dispose()
            lb1.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shadow for a single edge pt0 to pt1. The edge is swept diagonally by ShadowWidth into a
    ''' quadrilateral.
    ''' </summary>
    Private Sub DrawObjectsShadow(ByRef g As Graphics, pt0 As PointF, pt1 As PointF, ShadowWidth As Single)
        Try
            Dim pt3 As New PointF(pt1.X + ShadowWidth, pt1.Y + ShadowWidth)
            Dim pt2 As New PointF(pt0.X + ShadowWidth, pt0.Y + ShadowWidth)

            Dim dc As Color = Color.FromArgb(180, Color.Black)
            Dim lc As Color = Color.FromArgb(10, Color.Black)
            Dim pa As GraphicsPath = New GraphicsPath
            ' Adding 90 degrees to the edge angle makes the fade run perpendicular to the edge
            ' instead of along it.
            Dim angle As Single = getPointAngle(pt0, pt1) + 90.0F
            Dim rec As New RectangleF(pt0.X - 1, pt0.Y - 1, pt3.X - pt0.X + 2, pt3.Y - pt0.Y + 2)
            Dim lb As LinearGradientBrush = New LinearGradientBrush(rec, dc, lc, angle)
            pa.AddPolygon(New PointF() {pt0, pt1, pt3, pt2})
            g.FillPath(lb, pa)
            pa.Dispose()
            lb.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fakes a soft wire shadow by redrawing a clone of the path six times. The translation
    ''' accumulates, so with Zoom = 2 the copies sit 1, 2, … 6 units down and right, each in a very
    ''' faint pen. The caller's path is left untransformed.
    ''' </summary>
    Private Sub DrawObjectsShadow(ByRef g As Graphics, WirePath As GraphicsPath, Zoom As Single)
        Try
            Dim pen As New Pen(Color.FromArgb(25, Color.Black), 2.0F * Zoom)
            Dim matrix As New Matrix
            matrix.Translate(0.5F * Zoom, 0.5F * Zoom)
            Dim pa As GraphicsPath = CType(WirePath.Clone, GraphicsPath)
            For i As Integer = 0 To 5
                pa.Transform(matrix)
                g.DrawPath(pen, pa)
            Next
            matrix.Dispose()
            pa.Dispose()
            pen.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a circle with a cross at the snap point, only while a snap point is active. The
    ''' 30-unit size is in screen units and does not scale with zoom. The white strokes go over the
    ''' black ones to give an outlined look.
    ''' </summary>
    Private Sub DrawSnapCursor(g As Graphics)
        Try
            If Not m_SnapPointActiv Then Exit Sub
            Dim pen As New Pen(Brushes.Black, 3.5F)
            Dim pen1 As New Pen(Brushes.White, 1.75F)
            Dim pt As PointF = getZoomPoint(m_SnapPoint, m_Origin, m_Zoom)
            Dim rec As New RectangleF(pt.X - 15, pt.Y - 15, 30, 30)
            Dim p0 As New PointF(pt.X - 15, pt.Y - 15)
            Dim p1 As New PointF(pt.X + 15, pt.Y + 15)
            Dim p2 As New PointF(pt.X - 15, pt.Y + 15)
            Dim p3 As New PointF(pt.X + 15, pt.Y - 15)
            g.DrawEllipse(pen, rec)
            g.DrawLine(pen, p0, p1)
            g.DrawLine(pen, p2, p3)
            g.DrawEllipse(pen1, rec)
            g.DrawLine(pen1, p0, p1)
            g.DrawLine(pen1, p2, p3)
            pen.Dispose()
            pen1.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region '#Region " Zeichen- und Hilfsfunktionen "
#Region "Schaltplan Events"

    ''' <summary>
    ''' Event forwarders. Actor, motor and macro requests pass on only with a non-empty name and
    ''' once SystemReady is set. Messages and audio messages need only SystemReady.
    ''' </summary>
    Private Sub Component_AktorChanged(AktorName As String, Value As Integer)
        If AktorName <> "" AndAlso SystemReady Then RaiseEvent ExecuteAktor(AktorName, Value)
    End Sub
    Private Sub Component_MotorChanged(AktorName As String, Value As Integer)
        If AktorName <> "" AndAlso SystemReady Then RaiseEvent ExecuteMotor(AktorName, Value)
    End Sub
    Private Sub Component_MacroChanged(MacroName As String)
        If MacroName <> "" AndAlso SystemReady Then RaiseEvent ExecuteMacro(MacroName)
    End Sub
    Private Sub Component_MessageChanged(Message As String, SourceID As Integer)
        If SystemReady Then RaiseEvent ExecuteMessage(Message, SourceID)
    End Sub
    Private Sub Component_AudioMessage(AudioMsg As clAudioMessage)
        If SystemReady Then RaiseEvent ExecuteAudioMessage(AudioMsg)
    End Sub
    ''' <summary>
    ''' Repaints only the component's zoomed body area instead of the whole picture box.
    ''' </summary>
    Private Sub Component_needRefresh(Component As clComponentObject)
        Try
            Dim region As New Region(getZoomPath(Component.BodyPath, m_Origin, m_Zoom))
            m_PicBox.Invalidate(region)
            region.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Overloads Sub Component_OutPortChanged(Component As clComponentObject, NetID As Integer, Value As Single, SignalType As eSignalType)
        ' ack is a Static local, so its count survives between calls and rises with each nested
        ' call while a signal is still propagating. It drops again when a call ends, on any
        ' path. Above 200, the call shows a message box and stops forwarding.
        Static ack As Integer
        Dim ByPasser As Boolean
        Dim counted As Boolean
        Try
            ' The status strip shows the depth before this call is counted.
            m_StatusStrip.Items(2).Text = "Prozesse: " & ack.ToString
            ack += 1
            counted = True
            If ack > 200 Then
                MessageBox.Show("Zu viele Aktionen, evtl. Endlosschleife eingebaut?", "Fehler", MessageBoxButtons.OK)
                Exit Sub
            End If
            'Den Ausgang setzen und den Wert weiterleiten an alle angeschlossenen Objekte mit der selben NetID
            Select Case Component.CompType
                ' Signal_Out carries no wire net. Its value goes to pin 0 of every Signal_In on
                ' any sheet whose SensorName equals this component's AktorName.
                Case eCompType.Signal_Out
                    'Zusätzlich notwendig da aktor Name und Signal_In Sensor Name die Kommunikation übernehmen.
                    'der Output des "Senders" muss sich auf die "Empfänger" auswirken.
                    For s As Integer = 0 To Sheets.Count - 1
                        For c As Integer = 0 To Sheets(s).Component.Count - 1
                            Dim comp As clComponentObject = Sheets(s).Component(c)
                            If comp.CompType = eCompType.Signal_In AndAlso (comp.SensorName = Component.AktorName) Then
                                comp.setPinValue(0, Value)
                            End If
                        Next
                    Next
                ' Every wire on every sheet that carries NetID gets the value and signal type, and
                ' is written back into its list.
                Case Else
                    For s As Integer = 0 To Sheets.Count - 1
                        For w As Integer = 0 To Sheets(s).Wire.Count - 1 'Alle Wires
                            If Sheets(s).Wire(w).NetID = NetID Then
                                Dim wire As clWireObject = Sheets(s).Wire(w)
                                wire.Value = Value
                                wire.SignalType = SignalType
                                Sheets(s).Wire(w) = wire
                                ' runApplicationSignal matches only by the wire's NetID and copies
                                ' its Value and SignalType. These are identical for all wires of
                                ' this net, so the first match already updates every inport on the
                                ' net.
                                If Not ByPasser Then
                                    runApplicationSignal(Sheets(s).Wire(w))
                                    ByPasser = True ' find just one Path, at first not all!
                                End If
                            End If
                        Next
                    Next
            End Select
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        Finally
            If counted Then ack -= 1
        End Try
    End Sub
    ''' <summary>
    ''' Pushes a wire's value and signal type into every component inport on any sheet whose NetID
    ''' matches. Each component is stored back after its inports are scanned.
    ''' </summary>
    Private Sub runApplicationSignal(Wire As clWireObject)
        Try
            For s As Integer = 0 To Sheets.Count - 1
                For c As Integer = 0 To Sheets(s).Component.Count - 1
                    Dim Comp As clComponentObject = Sheets(s).Component(c)
                    For p As Integer = 0 To Comp.InportCount - 1
                        If Comp.Inport(p).NetID = Wire.NetID Then
                            Dim inport As clComponentPin = Comp.Inport(p)
                            inport.Value = Wire.Value
                            inport.SignalType = Wire.SignalType
                            Comp.Inport(p) = inport
                        End If
                    Next
                    Sheets(s).Component(c) = Comp
                Next
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the component by ID and assigns NetID to the pin named by the node. Unknown IDs are
    ''' ignored. The pin is copied, changed and stored back.
    ''' </summary>
    Private Sub setCompPinNetID(Node As tNode, NetID As Integer)
        Try
            Dim Component As clComponentObject = getCompObj4ID(Node.ComponentID)
            If IsNothing(Component) Then Exit Sub
            Dim Pin As clComponentPin = Component.Pins(Node.Pin)
            Pin.NetID = NetID
            Component.Pins(Node.Pin) = Pin
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same ID lookup, then the value is set through the component's own setPinValue.
    ''' </summary>
    Private Sub setCompPinValue(Node As tNode, Value As Single)
        Try
            Dim Component As clComponentObject = getCompObj4ID(Node.ComponentID)
            If IsNothing(Component) Then Exit Sub
            Component.setPinValue(Node.Pin, Value)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Edit-mode only, on the current sheet. Each selected Potentiometer or Signal_In has its
    ''' output nudged by dif, switched to Analog and rounded to two decimals. For example, 0.35 plus
    ''' 0.1 gives 0.45. Other selected types are left alone.
    ''' </summary>
    Private Sub setSelectedCompPinValue(dif As Single)
        Try
            If Not m_EditMode Then Exit Sub
            For c As Integer = 0 To Sheets(curSheet).Component.Count - 1 'hochzählen über alle Components von Sheets(curSheet).Components
                Dim Comp As clComponentObject = Sheets(curSheet).Component(c)
                'Ist es selektiert
                If Comp.Selected Then
                    Select Case Comp.CompType
                        Case eCompType.Potentiometer, eCompType.Signal_In
                            Dim pin As clComponentPin = Comp.Outport
                            pin.SignalType = eSignalType.Analog
                            pin.Value = CSng(Math.Round(pin.Value + dif, 2))
                            Comp.Outport = pin
                            Sheets(curSheet).Component(c) = Comp
                    End Select
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region '#Region "Schaltplan Events"
#Region "Schaltplan Functions"
    ''' <summary>
    ''' Re-routes the last two points of the wire being drawn so that it bends toward the mouse.
    ''' This needs at least three points.
    ''' </summary>
    Private Sub swapWireDirection()
        Try
            Dim num As Integer = newWireObject.Points.Count - 1 'Letzten punkt retten
            If num > 1 Then
                ' With X direction the corner shares the Y of the point before it, so the
                ' horizontal leg comes first. For example, a previous point (10,10) and mouse
                ' (50,30) give the corner (50,10). Otherwise the vertical leg comes first and the
                ' corner is (10,30).
                If m_DrawDir.Dir = eDrawDir.X Then
                    newWireObject.Points(num - 1) = New PointF(m_MouseMovePos.X, newWireObject.Points(num - 2).Y)
                Else
                    newWireObject.Points(num - 1) = New PointF(newWireObject.Points(num - 2).X, m_MouseMovePos.Y)
                End If
                newWireObject.Points(num) = m_MouseMovePos
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses text box Index on the current sheet as a selection area. Components are tested by their
    ''' centre, and wires and text strings by the centre of their paths. Matches are marked
    ''' selected, while earlier selections are kept rather than cleared.
    ''' </summary>
    Private Sub selectObjectsInTextBox(Index As Integer)
        Try
            For c As Integer = 0 To Sheets(curSheet).Component.Count - 1  'Alle reinwünsche
                Dim point = getObjectCenter(Sheets(curSheet).Component(c)) 'Das Objekt Check
                If Sheets(curSheet).TextBox(Index).BodyPath.IsVisible(point) Then
                    Dim comp As clComponentObject = Sheets(curSheet).Component(c)
                    comp.Selected = True
                    Sheets(curSheet).Component(c) = comp
                End If
            Next
            For w As Integer = 0 To Sheets(curSheet).Wire.Count - 1 'Alle reinwünsche
                Dim point = getPathCenter(Sheets(curSheet).Wire(w).LinePath) 'Das Objekt Check
                If Sheets(curSheet).TextBox(Index).BodyPath.IsVisible(point) Then
                    Dim wire As clWireObject = Sheets(curSheet).Wire(w)
                    wire.Selected = True
                    Sheets(curSheet).Wire(w) = wire
                End If
            Next
            For t As Integer = 0 To Sheets(curSheet).TextString.Count - 1 'Alle reinwünsche
                Dim point = getPathCenter(Sheets(curSheet).TextString(t).StringPath) 'Das Objekt Check
                If Sheets(curSheet).TextBox(Index).BodyPath.IsVisible(point) Then
                    Dim text As clStringObject = Sheets(curSheet).TextString(t)
                    text.Selected = True
                    Sheets(curSheet).TextString(t) = text
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region '#Region "Schaltplan Functions"
End Class
