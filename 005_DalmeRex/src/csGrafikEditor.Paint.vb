Imports System.Drawing.Drawing2D

''' <summary>
''' Drawing of the house plan into the picture box handed over by setPicBox.
''' </summary>
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Painting runs in two coordinate spaces. The plan objects, room errors, edit items and hover
    ''' outline are drawn under the zoom and origin transform. After the Restore, the wind rose, sun
    ''' arrow, navigation bars, selection box, help text, info box and focus border are drawn in
    ''' plain picture-box pixels. Any exception is handed to storeException, so a failed paint never
    ''' reaches the form.
    ''' </summary>
    Private Sub m_PicBox_Paint(sender As Object, e As PaintEventArgs) Handles m_PicBox.Paint
        ' A Paint raised while an earlier one is still running returns at once. The Finally below
        ' clears the flag, so neither an early exit nor an exception can leave painting blocked.
        If m_PicBoxDrawBusy Then Exit Sub
        m_PicBoxDrawBusy = True
        Try
            ' Exit Try jumps to the Finally, so the busy flag is also reset when the floor index
            ' does not address an entry of GrafikObjects.
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Exit Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' Zoom is clamped before it becomes the scale factor and the divisor of the pen widths
            ' below, so neither works with a zoom under m_MinZoom.
            If m_Zoom < m_MinZoom Then m_Zoom = m_MinZoom

            Dim state As GraphicsState = g.Save()
            ' With the default prepend order the translation is applied to a point first and the
            ' scale second, so a plan point p lands at (p - m_Origin) * m_Zoom. For example, zoom
            ' 2 and origin (100, 50) put plan point (150, 80) at pixel (100, 60).
            g.ScaleTransform(m_Zoom, m_Zoom)
            g.TranslateTransform(-m_Origin.X, -m_Origin.Y)

            ' Objects are drawn in list order, so later entries paint over earlier ones.
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                drawObject(g, go)
            Next
            If m_showRaumError Then drawRaumError(g)
            If m_EditMode Then drawEditItems(g)
            If m_HooverObject.Line IsNot Nothing Then
                ' The width is divided by the zoom so the hover outline stays about 4 screen
                ' pixels wide at any zoom.
                Using p As New Pen(Color.Orange, 4 / m_Zoom)
                    g.DrawPath(p, m_HooverObject.Line)
                End Using
            End If
            ' From here on the zoom and origin no longer apply; coordinates are pixels of the
            ' picture box.
            g.Restore(state)

            drawWindRose(g)
            If m_ShowSonnenEinfallsWinkel AndAlso m_SunHeight > 0 Then drawSunArrow(g)
            If m_EditMode Then
                drawNavigationBars(g)
                ' The selection rectangle is drawn after the Restore, so m_SelectingBox is taken
                ' in pixel coordinates. It only shows while no working mode is active.
                If m_SelectingBoxActiv AndAlso m_WorkingMode = eWorkingMode.None Then
                    Using p As New Pen(Color.DodgerBlue, 1) With {.DashStyle = DashStyle.Dash}
                        g.DrawRectangle(p, m_SelectingBox)
                    End Using
                End If
                If m_isHelpVisible AndAlso m_HelpText <> "" Then drawTextBox(g, m_HelpText, New PointF(10, m_PicBox.Height - 90))
            ElseIf m_showInfoBox Then
                drawInfoBox(g)
            End If
            ' The rectangle is inset by 1 and shortened by 3 so the 2-pixel pen stays inside the
            ' client area.
            If m_ShowBorderLine AndAlso m_PicBoxFocus Then
                Using p As New Pen(Color.DodgerBlue, 2)
                    g.DrawRectangle(p, 1, 1, m_PicBox.Width - 3, m_PicBox.Height - 3)
                End Using
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            m_PicBoxDrawBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' One object in its state (ViewIndex): image, text or figure. A selected object blinks in the
    ''' plan view; rooms without a light on are darkened by the room darkness, reduced by daylight.
    ''' </summary>
    Private Sub drawObject(ByVal g As Graphics, ByVal go As tGrafikObject)
        ' An object without path points draws nothing at all, including its darkening and error
        ' mark.
        If go.Path Is Nothing OrElse go.Path.PointCount = 0 Then Exit Sub
        ' Only view states 0 to 2 have pens and images; any other ViewIndex falls back to state 0.
        Dim vi As Integer = If(isinLimit(go.ViewIndex, 0, 2), go.ViewIndex, 0)
        ' Blink: the alpha runs down and up over m_BlinkSteps steps.
        Dim alpha As Integer = 255
        ' Blinking happens only in plan view. s runs from 0 to 2*steps-1, and alpha =
        ' 255*|steps-s|/steps falls to 0 and rises again. For example, with 5 steps, s=0 gives
        ' 255, s=5 gives 0 and s=8 gives 153. The clamp to 40 keeps the object from vanishing
        ' completely.
        If go.Selected AndAlso Not m_EditMode AndAlso m_BlinkSteps > 0 Then
            Dim s As Integer = m_BlinkIndex Mod (2 * m_BlinkSteps)
            alpha = CInt(255 * Math.Abs(m_BlinkSteps - s) / m_BlinkSteps)
            setLimit(alpha, 40, 255)
        End If

        If go.isImage Then
            Dim img As Image = go.Img(vi).Image
            ' A state without its own image shows the image of state 0.
            If img Is Nothing Then img = go.Img(0).Image
            Dim pts() As PointF = go.Path.PathPoints
            ' The three destination points map the image's top-left, top-right and bottom-left
            ' corners onto path points 0, 1 and 3. That needs at least four points; the fourth
            ' corner follows from the other three.
            If img IsNot Nothing AndAlso pts.Length >= 4 Then
                If alpha < 255 Then
                    Using ia As New Imaging.ImageAttributes
                        ' Matrix33 scales the alpha channel of every pixel, which fades the whole
                        ' image. This DrawImage overload takes whole-pixel points, hence the
                        ' rounding.
                        ia.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = alpha / 255.0F})
                        Dim dest() As Point = {Point.Round(pts(0)), Point.Round(pts(1)), Point.Round(pts(3))}
                        g.DrawImage(img, dest, New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel, ia)
                    End Using
                Else
                    g.DrawImage(img, New PointF() {pts(0), pts(1), pts(3)})
                End If
            End If
        ElseIf go.isText Then
            With go.GrafikText
                ' The text shows with the lower of its own alpha and the blink alpha.
                Using b As New SolidBrush(Color.FromArgb(Math.Min(.Alpha, alpha), .Color))
                    Dim st As GraphicsState = g.Save()
                    ' The text is translated to its location, then rotated, then drawn centred at
                    ' the new origin, so it turns around its own location. Save and Restore keep
                    ' the rotation from reaching the next object.
                    g.TranslateTransform(.Location.X, .Location.Y)
                    g.RotateTransform(.Rotation)
                    g.DrawString(.Text, .Font, b, PointF.Empty, StringFormatCenter)
                    g.Restore(st)
                End Using
            End With
        Else
            ' As with text, the pen colour keeps the lower of its own alpha and the blink alpha.
            Dim col As Color = Color.FromArgb(Math.Min(go.Pen(vi).Color.A, alpha), go.Pen(vi).Color)
            If go.Filled Then
                Using b As New SolidBrush(col)
                    g.FillPath(b, go.Path)
                End Using
            Else
                Using p As New Pen(col, go.Pen(vi).Width) With {.LineJoin = LineJoin.Round, .StartCap = LineCap.Round, .EndCap = LineCap.Round}
                    g.DrawPath(p, go.Path)
                End Using
            End If
        End If

        ' An unlit room gets a black overlay with alpha 255 * darkness * (1 - daylight), with
        ' daylight clamped to 0..1. For example, darkness 0.6 and daylight 0.25 give 255*0.6*0.75,
        ' which rounds to 115. Full daylight gives 0, and then nothing is drawn.
        If Not m_EditMode AndAlso go.HausObjectTyp = eHausObjType.Raum AndAlso Not isLightOnInRoom(go.Name) Then
            Dim dark As Integer = CInt(255 * m_RoomDarkness * (1 - Math.Min(1, Math.Max(0, m_SunLightness))))
            If dark > 0 Then
                Using b As New SolidBrush(Color.FromArgb(Math.Min(dark, 255), Color.Black))
                    g.FillPath(b, go.Path)
                End Using
            End If
        End If

        ' Every non-Grafik object whose controller is not alive gets a red cross 16 units wide
        ' over its centre. Its size and pen are not divided by the zoom, so the cross scales with
        ' the plan.
        If m_ShowControllerError AndAlso go.HausObjectTyp <> eHausObjType.Grafik AndAlso Not go.ControllerAlive Then
            Dim c As PointF = getObjectCenter(go)
            Using p As New Pen(Color.Red, 3)
                g.DrawLine(p, c.X - 8, c.Y - 8, c.X + 8, c.Y + 8)
                g.DrawLine(p, c.X - 8, c.Y + 8, c.X + 8, c.Y - 8)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The room counts as lit as soon as any light parameter with this room name is on. A room that
    ''' no light entry names counts as dark.
    ''' </summary>
    Private Function isLightOnInRoom(ByVal raum As String) As Boolean
        For Each lp As clLichtParameter In LichtPar
            If lp.Raum = raum AndAlso lp.OnOff Then Return True
        Next
        Return False
    End Function

    Private Sub drawRaumError(ByVal g As Graphics)
        Using p As New Pen(Color.Red, 3 / m_Zoom) With {.DashStyle = DashStyle.Dash}
            ' The error lines are stored per floor, while the error objects form one list that is
            ' filtered by their Etage field.
            For Each l As tLine In m_RaumErrorLines(m_Etage)
                g.DrawLine(p, l.Point1, l.Point2)
            Next
            For Each o As tRaumErrorObject In m_RaumErrorObjects
                If o.Etage = m_Etage AndAlso o.Path IsNot Nothing Then g.DrawPath(p, o.Path)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Edit mode: handles of the selected objects, the figure being drawn, the measuring line and
    ''' the snap point.
    ''' </summary>
    Private Sub drawEditItems(ByVal g As Graphics)
        ' The handle half-size is divided by the zoom, so handles are 8 screen pixels square at
        ' any zoom.
        Dim hs As Single = 4 / m_Zoom
        Using p As New Pen(Color.DodgerBlue, 1 / m_Zoom) With {.DashStyle = DashStyle.Dash},
              b As New SolidBrush(Color.White), ph As New Pen(Color.DodgerBlue, 1 / m_Zoom)
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                If Not go.Selected OrElse go.Path.PointCount = 0 Then Continue For
                g.DrawRectangle(p, Rectangle.Round(go.Path.GetBounds))
                ' Text objects get only their bounding box, without point handles.
                If go.isText Then Continue For
                Dim pts() As PointF = go.Path.PathPoints
                For i As Integer = 0 To pts.Length - 1
                    Dim r As New RectangleF(pts(i).X - hs, pts(i).Y - hs, 2 * hs, 2 * hs)
                    ' The handle whose index equals m_ActivPoint is filled red; all others are
                    ' white.
                    g.FillRectangle(If(i = m_ActivPoint, Brushes.Red, b), r)
                    g.DrawRectangle(ph, r.X, r.Y, r.Width, r.Height)
                Next
            Next
        End Using
        ' DrawLines needs at least two points, hence Count > 1. The figure being drawn uses the
        ' colour of the Off box and the width of its pen, or 1 when it has no pen.
        If (m_WorkingMode = eWorkingMode.Drawing) AndAlso m_newDrawingObject.Points IsNot Nothing AndAlso m_newDrawingObject.Points.Count > 1 Then
            Using p As New Pen(ObjectOffBox.BackColor, If(m_newDrawingObject.Pen IsNot Nothing, m_newDrawingObject.Pen.Width, 1))
                g.DrawLines(p, m_newDrawingObject.Points.ToArray)
            End Using
        End If
        If m_MeasureActiv AndAlso (m_WorkingMode = eWorkingMode.Measuring OrElse m_WorkingMode = eWorkingMode.FinishMeasuring) Then
            Using p As New Pen(Color.Red, 2 / m_Zoom) With {.EndCap = LineCap.ArrowAnchor, .StartCap = LineCap.ArrowAnchor}
                g.DrawLine(p, m_MeasureLineStart, m_MeasureLineEnd)
            End Using
            ' The distance is printed with one decimal at the midpoint of the line. The font size
            ' 10 / m_Zoom keeps the label about 10 points high on screen.
            Dim d As Single = getPointDistance(m_MeasureLineStart, m_MeasureLineEnd)
            Dim m As New PointF((m_MeasureLineStart.X + m_MeasureLineEnd.X) / 2, (m_MeasureLineStart.Y + m_MeasureLineEnd.Y) / 2)
            Using f As New Font("Arial", 10 / m_Zoom)
                g.DrawString(String.Format("{0:0.0}", d), f, Brushes.Red, m)
            End Using
        End If
        If m_SnapPointActiv AndAlso m_SnapPoints.Count > 0 Then
            Using p As New Pen(Color.Magenta, 2 / m_Zoom)
                ' Only the first snap point is marked, with a circle of radius 2*hs, which is 8
                ' screen pixels.
                g.DrawEllipse(p, m_SnapPoints(0).X - 2 * hs, m_SnapPoints(0).Y - 2 * hs, 4 * hs, 4 * hs)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Wind rose in the upper right corner, turned by the house rotation.
    ''' </summary>
    Private Sub drawWindRose(ByVal g As Graphics)
        Dim img As Image = m_WindRose.Img(0).Image
        Dim size As Single = 60
        ' The rose sits in a 60-pixel square, 10 pixels from the top and right edges. Its centre
        ' and rotation are recomputed only when this rectangle changes, which happens when the
        ' picture box width changes.
        Dim r As New RectangleF(m_PicBox.Width - size - 10, 10, size, size)
        If r <> m_WindRoseRect Then
            m_WindRoseRect = r
            m_WindRoseCenter = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
            setWindRoseRotation()
        End If
        Dim st As GraphicsState = g.Save()
        g.TranslateTransform(m_WindRoseCenter.X, m_WindRoseCenter.Y)
        g.RotateTransform(m_WindRoseRotation)
        If img IsNot Nothing Then
            ' The rose is drawn centred on the translated origin, so the rotation turns it around
            ' its own centre.
            g.DrawImage(img, -size / 2, -size / 2, size, size)
        Else
            Using p As New Pen(Color.Gray, 2), f As New Font("Arial", 9, FontStyle.Bold)
                g.DrawEllipse(p, -size / 2, -size / 2, size, size)
                g.DrawLine(p, 0, -size / 2, 0, size / 2)
                g.DrawLine(p, -size / 2, 0, size / 2, 0)
                g.DrawString("N", f, Brushes.Red, 0, -size / 2 + 8, StringFormatCenter)
            End Using
        End If
        g.Restore(st)
    End Sub

    ''' <summary>
    ''' Arrow towards the sun (SonnenWinkelHaus), in the lower left corner of the plan.
    ''' </summary>
    Private Sub drawSunArrow(ByVal g As Graphics)
        Dim st As GraphicsState = g.Save()
        ' The arrow path is defined around its own origin. It is moved to 60 pixels from the left
        ' and bottom edges and turned by SonnenWinkelHaus degrees.
        g.TranslateTransform(60, m_PicBox.Height - 60)
        g.RotateTransform(SonnenWinkelHaus)
        Using b As New SolidBrush(Color.FromArgb(200, Color.Gold)), p As New Pen(Color.DarkOrange, 1)
            g.FillPath(b, m_SunLightArrow)
            g.DrawPath(p, m_SunLightArrow)
        End Using
        g.Restore(st)
    End Sub

    ''' <summary>
    ''' Scroll bars (bottom, right) and zoom bar (left) of the edit mode; their paths are what the
    ''' mouse handlers test.
    ''' </summary>
    Private Sub drawNavigationBars(ByVal g As Graphics)
        Dim w As Single = m_PicBox.Width, h As Single = m_PicBox.Height
        Const t As Single = 10
        ' The three paths are rebuilt on every paint, so the mouse hit tests always match the
        ' current size, zoom and origin.
        m_ScrollBarX.Reset()
        m_ScrollBarY.Reset()
        m_ZoomBar.Reset()
        ' The thumb length is the visible share of the track. For example, width 500, zoom 2 and t
        ' 10 give (500-20)/2 = 240 pixels, never less than 20.
        Dim lenX As Single = Math.Max(20, (w - 2 * t) / m_Zoom)
        Dim lenY As Single = Math.Max(20, (h - 2 * t) / m_Zoom)
        ' The thumb position scales the origin into the free track. With w=500, zoom 2 and origin
        ' X 125, it is 10 + 125*2*(480-240)/500 = 130. Max(1, ...) keeps the divisor from being
        ' zero at zoom 1.
        m_ScrollBarX.AddRectangle(New RectangleF(t + m_Origin.X * m_Zoom * (w - 2 * t - lenX) / Math.Max(1, w * m_Zoom - w), h - t, lenX, t - 2))
        m_ScrollBarY.AddRectangle(New RectangleF(w - t, t + m_Origin.Y * m_Zoom * (h - 2 * t - lenY) / Math.Max(1, h * m_Zoom - h), t - 2, lenY))
        m_ZoomBar.AddRectangle(New RectangleF(2, 30, t, Math.Max(60, h / 3)))
        Using b As New SolidBrush(Color.FromArgb(120, Color.Gray)), bz As New SolidBrush(Color.FromArgb(200, Color.DodgerBlue))
            ' Both FillPath calls belong to the single-line If, so the scroll bars show only when
            ' zoomed in. Their paths still exist for hit testing.
            If m_Zoom > 1 Then g.FillPath(b, m_ScrollBarX) : g.FillPath(b, m_ScrollBarY)
            g.FillPath(b, m_ZoomBar)
            Dim r As RectangleF = m_ZoomBar.GetBounds
            ' The zoom marker rises by a tenth of the usable bar height per zoom unit. For
            ' example, bar height 200 and zoom 2 put it 10 + 0.2*160 = 42 pixels above the bar
            ' bottom.
            Dim y As Single = r.Bottom - 10 - (m_Zoom / 10) * (r.Height - 40)
            g.FillRectangle(bz, r.X - 2, y - 3, r.Width + 4, 6)
        End Using
    End Sub

    Private Sub drawTextBox(ByVal g As Graphics, ByVal text As String, ByVal pos As PointF)
        Using f As New Font("Arial", 9)
            Dim s As SizeF = g.MeasureString(text, f)
            ' The box adds 4 pixels of padding left and right and 3 pixels top and bottom around
            ' the measured text.
            Dim r As New RectangleF(pos.X, pos.Y, s.Width + 8, s.Height + 6)
            Using b As New SolidBrush(Color.FromArgb(200, Color.White))
                g.FillRectangle(b, r)
            End Using
            g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
            g.DrawString(text, f, Brushes.Black, pos.X + 4, pos.Y + 3)
        End Using
    End Sub

    ''' <summary>
    ''' Plan view: info box with the properties of the selected object (and the hovered one when
    ''' object info is on), with its preview graph when it names one.
    ''' </summary>
    Private Sub drawInfoBox(ByVal g As Graphics)
        ' The hovered object has priority over the first selected one. With neither, the stored
        ' box rectangle is emptied so no outdated rectangle stays behind.
        Dim go As tGrafikObject = If(m_HooverObject.Obj, getFirstSelectedObject())
        If go Is Nothing Then m_InfoBoxRect = Rectangle.Empty : Exit Sub
        Dim props As List(Of tProperty) = getObjectProperties(go)
        Using f As New Font("Arial", 9), fb As New Font("Arial", 9, FontStyle.Bold)
            Dim lineH As Single = f.GetHeight(g) + 2
            Dim w As Single = 0
            For Each p As tProperty In props
                ' Widths are measured in the bold font, so highlighted lines fit as well.
                w = Math.Max(w, g.MeasureString(p.Name & ": " & p.Value, fb).Width)
            Next
            ' "---" means no graph is assigned; any other name reserves 60 pixels for the preview.
            Dim graphH As Integer = If(go.GraphName <> "---", 60, 0)
            m_InfoBoxRect = New Rectangle(10, 10, CInt(w + 12), CInt(props.Count * lineH + 8 + graphH))
            Using b As New SolidBrush(Color.FromArgb(210, Color.White))
                g.FillRectangle(b, m_InfoBoxRect)
            End Using
            g.DrawRectangle(Pens.Gray, m_InfoBoxRect)
            Dim y As Single = m_InfoBoxRect.Y + 4
            For Each p As tProperty In props
                g.DrawString(p.Name & ": " & p.Value, If(p.HighLight, fb, f), If(p.HighLight, Brushes.DarkRed, Brushes.Black), m_InfoBoxRect.X + 6, y)
                y += lineH
            Next
            If graphH > 0 Then drawGraphPreview(g, go.GraphName, New Rectangle(m_InfoBoxRect.X + 4, CInt(y), m_InfoBoxRect.Width - 8, graphH - 6))
        End Using
    End Sub

    Private Sub drawGraphPreview(ByVal g As Graphics, ByVal graphName As String, ByVal r As Rectangle)
        Try
            Dim data As List(Of clGraphData) = Nothing
            Dim minVal As Integer, maxVal As Integer, col As Color = Color.Blue
            ' The data, value range and colour come back from the getGraphData handlers. Without
            ' data, with fewer than two samples, or with maxVal not above minVal, nothing is
            ' drawn.
            RaiseEvent getGraphData(graphName, data, minVal, maxVal, col)
            If data Is Nothing OrElse data.Count < 2 OrElse maxVal <= minVal Then Exit Sub
            ' The window covers the last `hours` hours before the newest sample, at least 1. TC is
            ' counted in days, hence hours / 24, and the span is never zero.
            Dim hours As Double = Math.Max(1, Val(txt_GraphPreviewHours.Text))
            Dim tEnd As Double = data.Last.TC, tStart As Double = tEnd - hours / 24
            Dim pts As New List(Of PointF)
            For Each d As clGraphData In data
                If d.TC < tStart Then Continue For
                ' For example, with a 24-hour window, a sample 12 hours before the last one lands
                ' at the middle of the width. minVal maps to the bottom edge and maxVal to the top
                ' edge.
                pts.Add(New PointF(CSng(r.X + (d.TC - tStart) / (tEnd - tStart) * r.Width), r.Bottom - (d.Value - minVal) / (maxVal - minVal) * r.Height))
            Next
            If pts.Count < 2 Then Exit Sub
            Using p As New Pen(col, 1.5F)
                g.DrawLines(p, pts.ToArray)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Function getObjectProperties(ByVal go As tGrafikObject) As List(Of tProperty)
        ' The name always comes first and is highlighted.
        Dim l As New List(Of tProperty) From {New tProperty("Name", go.Name, True)}
        Select Case go.HausObjectTyp
            Case eHausObjType.Raum
                Dim rp As clRaumParameter = getRaumPar4Name(go.Name)
                If rp IsNot Nothing Then
                    ' Temperature is shown only for rooms with a sensor. The heating line is
                    ' highlighted while the heating is on.
                    If rp.hasTempSensor Then l.Add(New tProperty("Temperatur", Format(rp.RaumTemp, "0.0°C")))
                    If rp.hatHeizung Then l.Add(New tProperty("Heizung", If(rp.HeatingIsOn, "Ein", "Aus"), rp.HeatingIsOn))
                End If
            Case eHausObjType.Fenster
                Dim fp As clFensterParameter = getFensterPar4Name(go.Name)
                If fp IsNot Nothing Then
                    l.Add(New tProperty("Raum", fp.Raum))
                    ' An open window is highlighted, as is a light that is on below.
                    If fp.hasSensor Then l.Add(New tProperty("Fenster", If(fp.Closed, "geschlossen", "offen"), Not fp.Closed))
                    If fp.hasMotor Then l.Add(New tProperty("Behang", String.Format("{0}% / {1}%", fp.CurPos, fp.CurAngle)))
                    l.Add(New tProperty("Ausrichtung", Format(go.FensterWinkel, "0°")))
                End If
            Case eHausObjType.Licht
                Dim lp As clLichtParameter = getLichtPar4Name(go.Name)
                If lp IsNot Nothing Then
                    l.Add(New tProperty("Raum", lp.Raum))
                    l.Add(New tProperty("Licht", If(lp.OnOff, "Ein", "Aus"), lp.OnOff))
                End If
            Case Else
                ' Other types list their actor and sensor unless they are set to "---".
                If go.AktorName <> "---" Then l.Add(New tProperty("Aktor", go.AktorName))
                If go.SensorName <> "---" Then l.Add(New tProperty("Sensor", go.SensorName))
        End Select
        Return l
    End Function

End Class
