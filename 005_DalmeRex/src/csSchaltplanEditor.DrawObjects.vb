' Renders the schematic editor's elements onto a Graphics surface at a given origin and zoom:
' component blocks with their pins, wires grouped by net, text boxes and free strings. The
' component and text box routines draw from a clone whose paths are replaced by zoomed copies from
' getZoomPath, and the clone is disposed afterwards. Component drawing hands pins to DrawCompPin,
' bevel edges to DrawBodyBorder and library counts to DrawUsageCount, and relies on shared shadow
' and text-position helpers. Each routine catches its own exceptions and passes them to
' storeException, so a failure ends only that routine's drawing.
Option Explicit On
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Partial Public Class csSchaltplanEditor
    Inherits UserControl
    ''' <summary>
    ''' Draws one component in paint order: shadow strips, pin stubs, gradient body, usage count,
    ''' bevel border, error icon, selection frame, then the title and detail texts.
    ''' </summary>
    Private Sub DrawSingleComponentObject(ByRef g As Graphics, ByVal Component As clComponentObject, ByVal Origin As PointF, ByVal Zoom As Single)
        Try
            ' Works on a clone so that replacing BodyPath with its zoomed version leaves the
            ' stored component unchanged; the clone is disposed near the end.
            Dim c As clComponentObject = Component.Clone(True)
            If IsNothing(c) Then Exit Sub
            c.BodyPath = getZoomPath(c.BodyPath, Origin, Zoom)

            ' Pin stubs run horizontally from each port Location by this many model units: inports
            ' go +Length and the outport goes -Length. Mirror negates it, e.g. an inport at X=100
            ' spans 100→120 normally and 100→80 when mirrored.
            Dim Length As Integer = IIf(c.Mirror, -20, 20)

            ' Pins: 
            ' Pins should be drawn in reverse order to get the arrows right
            Dim rec As RectangleF = c.BodyPath.GetBounds
            ' rec comes from the already zoomed path, so it is in screen units; the shadow offset
            ' grows when selected, e.g. Zoom 2 gives 15 instead of 10.
            Dim sx As Single = IIf(c.Selected, 7.5 * Zoom, 5 * Zoom)
            ' The two shadow strips follow the right edge and then the bottom edge of the body
            ' bounds.
            Dim pt0 As PointF = New PointF(rec.Right, rec.Bottom)
            Dim pt1 As PointF = New PointF(rec.Right, rec.Top)
            'Pfad des Schattens:
            DrawObjectsShadow(g, pt0, pt1, sx)
            pt0 = New PointF(rec.Left, rec.Bottom)
            pt1 = New PointF(rec.Right, rec.Bottom)
            DrawObjectsShadow(g, pt0, pt1, sx)

            ' Pins are drawn before the body fill, so the body covers any part of a stub that
            ' overlaps it.
            For p As Integer = 0 To c.InportCount - 1
                DrawCompPin(g,
                            c.Inport(p).Location,
                            New PointF(c.Inport(p).Location.X + Length, c.Inport(p).Location.Y),
                            c.Inport(p),
                            c,
                            Origin,
                            Zoom)
            Next

            ' Geometry comes from the clone, but the Pin argument is the original component's
            ' Outport, which is where DrawCompPin reads value, signal type and name for the
            ' outport.
            DrawCompPin(g,
                        c.Outport.Location,
                        New PointF(c.Outport.Location.X - Length, c.Outport.Location.Y),
                        Component.Outport,
                        c,
                        Origin,
                        Zoom)
            ' Body:
            Dim BodyBrush As LinearGradientBrush
            Dim BodyColorLight As Color
            Dim BodyColorDark As Color
            ' Disabled components are grey. Kontakt, Taster, Aktor and Meldung switch from yellow
            ' to orange/red when their outport value is nonzero, and signals are green. The light
            ' and dark bevel colours come from getStrongColor with +0.8 and -0.8.
            If c.Enabled Then
                Select Case c.CompType
                    Case eCompType.Kontakt, eCompType.Taster, eCompType.Aktor, eCompType.Meldung
                        If c.Outport.Value <> 0 Then
                            BodyBrush = New LinearGradientBrush(rec, Color.Orange, Color.Red, 60.0F)
                            BodyColorLight = getStrongColor(Color.Orange, 0.8)
                            BodyColorDark = getStrongColor(Color.Red, -0.8)
                        Else
                            BodyBrush = New LinearGradientBrush(rec, Color.LightYellow, Color.Goldenrod, 60.0F)
                            BodyColorLight = getStrongColor(Color.LightYellow, 0.8)
                            BodyColorDark = getStrongColor(Color.Goldenrod, -0.8)
                        End If
                    Case eCompType.Signal_In, eCompType.Signal_Out
                        BodyBrush = New LinearGradientBrush(rec, Color.Lime, Color.Green, 60.0F)
                        BodyColorLight = getStrongColor(Color.Lime, 0.8)
                        BodyColorDark = getStrongColor(Color.Green, -0.8)
                    Case Else
                        BodyBrush = New LinearGradientBrush(rec, Color.LightYellow, Color.Goldenrod, 60.0F)
                        BodyColorLight = getStrongColor(Color.LightYellow, 0.8)
                        BodyColorDark = getStrongColor(Color.Goldenrod, -0.8)
                End Select
            Else
                BodyBrush = New LinearGradientBrush(rec, Color.FromArgb(230, 230, 230), Color.FromArgb(170, 170, 170), 60.0F)
                BodyColorLight = getStrongColor(Color.FromArgb(245, 245, 245), 0.8)
                BodyColorDark = getStrongColor(Color.FromArgb(120, 120, 120), -0.8)
            End If

            g.FillPath(BodyBrush, c.BodyPath)
            BodyBrush.Dispose()

            ' Only library components show how often they are used.
            If c.isLibComp Then
                DrawUsageCount(g, rec, Zoom, c.UsageCount)
            End If
            DrawBodyBorder(g, rec, Zoom, BodyColorLight, BodyColorDark)

            ' The warning image is a square 40*Zoom wide centred on the object, e.g. 60 px at Zoom
            ' 1.5.
            If c.PortError Then
                ' Draw error image:
                Dim ptc As PointF = getObjectCenter(c)
                Dim SizeL As Single = 40 * Zoom
                g.DrawImage(m_ImgAchtung, New Rectangle(ptc.X - SizeL / 2, ptc.Y - SizeL / 2, SizeL, SizeL))
            End If

            ' The selection frame encloses the first inport stub, the outport stub and the body,
            ' grown by 2 px on every side. This step indexes Inport(0), so it assumes the
            ' component has at least one inport.
            If c.Selected Then
                Dim PathGroesse As New Drawing2D.GraphicsPath()
                PathGroesse.AddPath(getZoomPath(c.Inport(0).Location,
                                        New PointF(c.Inport(0).Location.X + Length, c.Inport(0).Location.Y),
                                        Origin,
                                        Zoom),
                            False)
                PathGroesse.AddPath(getZoomPath(c.Outport.Location,
                                        New PointF(c.Outport.Location.X - Length, c.Outport.Location.Y),
                                        Origin,
                                        Zoom),
                            False)
                PathGroesse.AddPath(c.BodyPath, False)
                Dim Rect As Rectangle = Rectangle.Round(PathGroesse.GetBounds)
                PathGroesse.Dispose()
                Rect = New Rectangle(Rect.X - 2, Rect.Y - 2, Rect.Width + 4, Rect.Height + 4)
                g.DrawRectangle(Pens.White, Rect)
            End If
            'Texts :
            Dim Font1 As Font = New Font("Arial", 8 * Zoom, FontStyle.Bold)
            Dim Font2 As Font = New Font("Arial", 5 * Zoom, FontStyle.Regular)
            Dim Font4 As Font = New Font("Arial", 4 * Zoom, FontStyle.Regular)
            ' brush1 is a semi-transparent white (alpha 192) used for the offset halo behind each
            ' text; brush2 turns the detail text red on a port error.
            Dim brush1 As SolidBrush = New SolidBrush(Color.FromArgb(192, Color.White))
            Dim brush2 As SolidBrush = IIf(c.PortError, Brushes.Red, Brushes.Black)
            Dim Text1 As String = c.CompType.ToString
            Dim Text2 As String = ""

            ' The ID is printed at the body's top-left only when IDs are enabled, the ID is
            ' positive and Zoom exceeds 1.25.
            If m_ShowObjectID Then
                If c.ID > 0 AndAlso Zoom > 1.25 Then
                    Dim bez As SizeF = g.MeasureString("ID:", Font4)
                    g.DrawString($"ID:{c.ID}", Font4, brush2, rec.Location)
                End If
            End If

            ' Text1 is the bold title and defaults to the enum name; Text2 is the small detail
            ' line. Types without a case keep the enum name as title and no detail.
            Select Case c.CompType
                Case eCompType.Signal_Out
                    Text2 = c.AktorName
                    ' A named signal shows only its name; the generic title "Signal" appears only
                    ' when the name is empty.
                    Text1 = If(Text2 = "", "Signal", "")
                Case eCompType.Signal_In
                    Text2 = c.SensorName
                    Text1 = If(Text2 = "", "Signal", "")
                Case eCompType.Taster
                    Text1 = "Start"
                    Text2 = c.AktorName
                    If Text2 = "" Then Text2 = "Taster lange"
                Case eCompType.Sensor, eCompType.Kontakt
                    Text2 = c.SensorName
                    ' A name wider than the body is passed through BreakString.
                    If g.MeasureString(Text2, Font2).Width > rec.Width Then Text2 = BreakString(Text2)
                Case eCompType.Aktor, eCompType.Motor
                    Text2 = c.AktorName
                    If g.MeasureString(Text2, Font2).Width > rec.Width Then Text2 = BreakString(Text2)
                Case eCompType.Macro
                    Text2 = c.MacroName
                    If g.MeasureString(Text2, Font2).Width > rec.Width Then Text2 = BreakString(Text2)
                Case eCompType.Meldung
                    Text2 = c.Message
                    ' Messages wider than the body are cut to their first 18 characters plus
                    ' "...".
                    If g.MeasureString(Text2, Font2).Width > rec.Width Then Text2 = Mid(Text2, 1, 18) & "..."
                Case eCompType.DIF
                    Text2 = $"A: {getFormatedValue(c.Inport(0).Value)}" &
                            vbCrLf &
                            $"B: {getFormatedValue(c.Inport(1).Value)}"
                Case eCompType.Impuls
                    Text2 = "Ein: " & c.ImpulsOn.ToString & " sec" & vbCrLf &
                            "Aus: " & c.ImpulsOff.ToString & " sec"
                Case eCompType.Verz
                    Text1 = "Verzög."
                    ' A zero or negative on/off duration is shown as "Nein" rather than as a time.
                    Text2 = "Rest: " & getFormatedTime(c.VerzRest) & vbCrLf &
                                "Ein:  " & If(c.DurationOn > 0, getFormatedTime(c.DurationOn), "Nein") & vbCrLf &
                        "Aus:  " & If(c.DurationOff > 0, getFormatedTime(c.DurationOff), "Nein")
                Case eCompType.Zähler
                    Text2 = "Cnt: " & getFormatedValue(c.Counter) & vbCrLf &
                            "Max: " & getFormatedValue(c.CntMax)
                Case eCompType.AnaZähler
                    Text1 = "Analog" & vbCrLf & "Zähler"
                    Text2 = "Cnt: " & getFormatedValue(c.Counter) & vbCrLf &
                            "Max: " & getFormatedValue(c.CntMax)
                Case eCompType.ZeitZähler
                    Text1 = " Zeit-" & vbCrLf & "Zähler"
                    Text2 = "Zeit: " & getFormatedTime(c.Counter) & vbCrLf &
                            "Max:  " & getFormatedTime(c.tCntMax)
                Case eCompType.ZeitZählerAna
                    Text1 = " Zeit-" & vbCrLf & "Zähler" & vbCrLf & "Analog"
                    ' The analog time counter shows its outport value converted to Integer before
                    ' formatting.
                    Text2 = "Zeit: " & getFormatedTime(CInt(c.Outport.Value))
                Case eCompType.OP
                    Text2 = "Gain: " & getFormatedValue(c.Gain)
                Case eCompType.PWM
                    Text2 = $"Interval:   {c.PWMInterval.ToString} sec" & vbCrLf &
                            $"Pulsbreite: {Format(c.Inport(0).Value, "0")}%"
                Case eCompType.SMT
                    Text2 = "Max: " & getFormatedValue(c.SchwelleMax) & vbCrLf &
                            "Min: " & getFormatedValue(c.SchwelleMin)
                Case eCompType.P_Regler
                    Text1 = "    P" & vbCrLf & "Regler"
                    Text2 = "Gain: " & getFormatedValue(c.Gain)
                Case eCompType.I_Regler
                    Text1 = "     I" & vbCrLf & "Regler"
                    Text2 = "Zeit: " & getFormatedTime(c.ReglerTimeTn)
                Case eCompType.D_Regler
                    Text1 = "    D" & vbCrLf & "Regler"
                    Text2 = "Zeit: " & getFormatedTime(c.ReglerTimeTn)
                Case eCompType.AnaSwitch
                    Text1 = " Analog" & vbCrLf & "Schalter"
                    Text2 = If(c.Inport(2).Value <> 0, "B", "A") & " => O"
                Case eCompType.AnaControl
                    Text1 = "Analog" & vbCrLf & "Control"
                    Text2 = "Max: " & getFormatedValue(c.SchwelleMax) & vbCrLf &
                            "Min: " & getFormatedValue(c.SchwelleMin)
                Case eCompType.Multiplexer
                    Text1 = "Multi-" & vbCrLf & "plexer"
                Case eCompType.FS
                    Text1 = "Flanken" & vbCrLf & "Schalter"
                    Text2 = "steigend: " & If(c.EdgeUp, "Ein", "Aus") & vbCrLf &
                            "fallend:  " & If(c.EdgeDown, "Ein", "Aus")
            End Select

            Dim TextGr1 As SizeF = g.MeasureString(Text1, Font1)
            Dim TextGr2 As SizeF = g.MeasureString(Text2, Font2)
            Dim pos1 As PointF
            Dim pos2 As PointF
            ' getBodyTextPos returns pos1 and pos2 through its ByRef arguments, from the body
            ' bounds and both measured text sizes.
            getBodyTextPos(c.BodyPath.GetBounds, g.MeasureString(Text1, Font1), g.MeasureString(Text2, Font2), pos1, pos2)
            ' Each text is first drawn in the translucent white, shifted down-right by Zoom
            ' (title) or Zoom/2 (detail), then drawn again at the real position, giving a halo;
            ' e.g. at Zoom 2 the offsets are 2 px and 1 px.
            If Text1 <> "" Then
                g.DrawString(Text1, Font1, brush1, New PointF(pos1.X + Zoom, pos1.Y + Zoom))
                g.DrawString(Text1, Font1, Brushes.Black, pos1)
            End If
            If Text2 <> "" Then
                g.DrawString(Text2, Font2, brush1, New PointF(pos2.X + Zoom / 2, pos2.Y + Zoom / 2))
                g.DrawString(Text2, Font2, brush2, pos2)
            End If
            c.Dispose()
            Font1.Dispose()
            Font2.Dispose()
            Font4.Dispose()
            brush1.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one pin stub from pt0 to pt1 (model units) with its shadow, a state colour, an
    ''' optional text label and a white direction arrow.
    ''' </summary>
    Private Sub DrawCompPin(ByVal g As Graphics,
                            ByVal pt0 As PointF,
                            ByVal pt1 As PointF,
                            ByVal Pin As clComponentPin,
                            ByVal Comp As clComponentObject,
                            ByVal Origin As PointF,
                            ByVal Zoom As Single)
        Try
            ' Pins that cannot be connected are not drawn at all.
            If Not Pin.Connectable Then Exit Sub
            Dim wpOff1 As Pen = New Pen(Brushes.Black, 4 * Zoom)
            Dim wpOn1 As Pen = New Pen(Brushes.Red, 4 * Zoom)
            Dim wpMeas As Pen = New Pen(Brushes.Magenta, 4 * Zoom)

            Dim FontPin As Font = New Font("Arial", 7 * Zoom)
            Dim Path As Drawing2D.GraphicsPath = getZoomPath(pt0, pt1, Origin, Zoom)
            Dim Sx1 As Single = IIf(Comp.Selected, Zoom, 0.5 * Zoom)
            ' The shadow is sized from a widened clone of the line, so it matches the 4*Zoom
            ' stroke rather than the thin geometric path.
            Dim bPath As Drawing2D.GraphicsPath = Path.Clone
            bPath.Widen(wpOff1)
            DrawObjectsShadow(g, bPath.GetBounds, 4 * Zoom)
            bPath.Dispose()
            ' Analog pins are always magenta; digital pins are red when their value is nonzero and
            ' black otherwise.
            If Pin.SignalType = eSignalType.Analog Then
                g.DrawPath(wpMeas, Path)
            Else
                If Pin.Value <> 0 Then
                    g.DrawPath(wpOn1, Path)
                Else
                    g.DrawPath(wpOff1, Path)
                End If
            End If

            ' Text
            Dim pt0Z As PointF = Path.PathPoints(0)
            Dim pt1Z As PointF = Path.PathPoints(1)
            ' xm is the stub midpoint and x1 its far end; the arrow built below has its base at xm
            ' and its tip at x1.
            Dim xm As Single = (pt0Z.X + pt1Z.X) / 2
            Dim x1 As Single = pt1Z.X
            Dim t As String = ""
            ' For an outport xm and x1 are passed to swap, so the arrow tip lands at the midpoint.
            ' With stub 200→180 the base sits at 180 and the tip at 190, while an inport stub
            ' 100→120 gets base 110 and tip 120.
            If Pin.IO = eIOType.Outport Then
                swap(xm, x1)
                If Pin.SignalType = eSignalType.Analog Then
                    t = getFormatedValue(Pin.Value)
                Else
                    ' Digital outports show the absolute value; analog outports show the signed
                    ' value.
                    t = getFormatedValue(Math.Abs(Pin.Value))
                End If

            Else
                ' Inport labels depend on the component: motors show Inport(0) as a percentage and
                ' actors show 0 or 1 from Inport(0), for every inport; other types show the pin
                ' name when it is set.
                Select Case Comp.CompType
                    Case eCompType.Motor
                        t = Format(Comp.Inport(0).Value, "0") & "%"
                    Case eCompType.Aktor
                        t = If(Comp.Inport(0).Value <> 0, "1", "0")
                    Case Else
                        If Not IsNothing(Pin.Name) Then t = Pin.Name
                End Select

            End If
            Dim dx As Single
            ' Labels appear only above Zoom 0.8. They are placed 2 px beyond the stub's far end,
            ' on the side chosen by Mirror and pin direction, and 4*Zoom below the line.
            If Zoom > 0.8 Then
                Dim tl As Single = g.MeasureString(t, FontPin).Width
                If Comp.Mirror Then
                    If Pin.IO = eIOType.Outport Then
                        dx = pt1Z.X - tl - 2
                    Else
                        dx = pt1Z.X + 2
                    End If
                Else
                    If Pin.IO = eIOType.Outport Then
                        dx = pt1Z.X + 2
                    Else
                        dx = pt1Z.X - tl - 2
                    End If
                End If
                Dim dy As Single = pt0Z.Y + 4 * Zoom
                g.DrawString(t, FontPin, Brushes.Black, New PointF(dx, dy))
            End If


            ' The arrow's half height is a fifth of the zoomed stub length, e.g. a 20-unit stub at
            ' Zoom 2 is 40 px long, giving 8 px.
            Dim dxx3 As Single = Math.Abs(pt0Z.X - pt1Z.X) / 5
            Dim pa1 As PointF = New PointF(xm, pt0Z.Y - dxx3)
            Dim pa2 As PointF = New PointF(x1, pt1Z.Y)
            Dim pa3 As PointF = New PointF(xm, pt0Z.Y + dxx3)
            g.FillPolygon(Brushes.White, {pa1, pa2, pa3})
            FontPin.Dispose()
            Path.Dispose()
            wpOff1.Dispose()
            wpOn1.Dispose()
            wpMeas.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one merged wire per net of the current sheet, with shadow, selection outline, state
    ''' colour, junction dots and an optional net ID.
    ''' </summary>
    Private Sub DrawWireObjects(ByRef g As Graphics,
                                ByVal Wires As List(Of clWireObject),
                                ByVal Origin As PointF,
                                ByVal Zoom As Single,
                                ByVal PrintMode As Boolean)
        Try
            ' wireColor starts as the default Color when the pen and brush are created; both are
            ' recoloured for each wire before use.
            Dim wireColor As Color
            Dim blue As Color = Color.Blue
            Dim red As Color = Color.Red
            Dim magenta As Color = Color.Magenta
            Dim lime As Color = Color.Lime

            Dim wp As New Pen(wireColor, 2 * Zoom)
            Dim wpSelect As New Pen(Brushes.White, 5 * Zoom)
            Dim br As New SolidBrush(wireColor)
            wp.StartCap = Drawing2D.LineCap.Round
            wp.EndCap = Drawing2D.LineCap.Round
            wpSelect.StartCap = Drawing2D.LineCap.Round
            wpSelect.EndCap = Drawing2D.LineCap.Round
            Dim LabelLength As Single = 30 * Zoom
            Dim Font6 As Font = New Font("Arial", 4 * Zoom, FontStyle.Regular)
            Dim txtSize As SizeF = g.MeasureString("Netz:", Font6)
            Dim xoff As Single = 2 * Zoom
            Dim yoff As Single = -0.9 * txtSize.Height
            Dim DotSize As Single = 6 * Zoom
            ' The loop runs over the net IDs of Sheets(curSheet); for each one getWires4NetID
            ' selects that net's wires from Wires, and getSimpleNetWire combines them into a
            ' clNetObject that holds one wire plus its junction dots.
            Dim l As List(Of Integer) = getNetIdList(Sheets(curSheet))
            For Each netID As Integer In l
                Dim sn As clNetObject = getSimpleNetWire(getWires4NetID(Wires, netID), wp)
                If sn Is Nothing Then Continue For
                Dim wire As clWireObject = sn.wire
                If IsNothing(wire) Then Continue For

                wire.LinePath = getZoomPath(wire.LinePath, Origin, Zoom)
                ' Shadows are left out in print mode.
                If Not PrintMode Then DrawObjectsShadow(g, wire.LinePath, Zoom)
                ' The selection outline is a 5*Zoom white stroke drawn before the 2*Zoom coloured
                ' one, so it shows as a white rim around the wire.
                If wire.Selected Then g.DrawPath(wpSelect, wire.LinePath)
                ' Priority: a connection error gives lime plus error images, then analog gives
                ' magenta, then digital is red when nonzero and blue when zero.
                If wire.ConnectionError Then
                    wireColor = lime
                    DrawWireErrorImages(g, wire.LinePath, Zoom)
                Else
                    If wire.SignalType = eSignalType.Analog Then
                        wireColor = magenta
                    Else
                        If wire.Value <> 0 Then
                            wireColor = red
                        Else
                            wireColor = blue
                        End If
                    End If
                End If
                wp.Color = wireColor
                g.DrawPath(wp, wire.LinePath)
                br.Color = wireColor
                ' Junction dots are circles 6*Zoom in diameter, centred on the zoomed dot
                ' position.
                For Each pt As PointF In sn.dots
                    Dim ptZoom As PointF = getZoomPoint(pt, Origin, Zoom)
                    Dim rec As RectangleF = New RectangleF(ptZoom.X - DotSize / 2, ptZoom.Y - DotSize / 2, DotSize, DotSize)
                    g.FillEllipse(br, rec)
                Next

                ' The net ID is written next to whichever path endpoint has the smaller X, shifted
                ' right by 2*Zoom and raised by 0.9 of the text height.
                If m_ShowObjectID Then
                    If Zoom > 1.25 Then
                        Dim pt As PointF
                        Dim pts As PointF = wire.LinePath.PathPoints(0)
                        Dim pte As PointF = wire.LinePath.PathPoints(wire.LinePath.PointCount - 1)
                        If pts.X < pte.X Then
                            pt = New PointF(pts.X + xoff, pts.Y + yoff)
                        Else
                            pt = New PointF(pte.X + xoff, pte.Y + yoff)
                        End If
                        g.DrawString("ID:" & wire.NetID.ToString, Font6, Brushes.Black, pt)
                    End If
                End If


                ' The wire is disposed once its drawing is done.
                wire.Dispose()
            Next

            wp.Dispose()
            wpSelect.Dispose()
            br.Dispose()
            Font6.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a text box from a clone: the zoomed body and select paths are both filled with the
    ''' back colour, then come the bevel border, the centred text and an optional white selection
    ''' frame.
    ''' </summary>
    Private Sub DrawSingleTextBoxObject(ByRef g As Graphics, ByVal TextBox As clTextBoxObject, ByVal Origin As PointF, ByVal Zoom As Single)
        Try
            Dim ob As clTextBoxObject = TextBox.Clone(True)
            Dim BodyBrush As SolidBrush = New SolidBrush(ob.BackColor)
            Dim TextBrush As SolidBrush = New SolidBrush(ob.ForeColor)
            ob.BodyPath = getZoomPath(ob.BodyPath, Origin, Zoom)
            ob.SelectPath = getZoomPath(ob.SelectPath, Origin, Zoom)

            Dim rec As RectangleF = ob.BodyPath.GetBounds
            Dim sx As Single = IIf(ob.Selected, 7.5 * Zoom, 5 * Zoom)
            ' The shadow offset follows the same 7.5 vs 5 times Zoom rule as for components.
            DrawObjectsShadow(g, ob.BodyPath.GetBounds, sx)

            g.FillPath(BodyBrush, ob.BodyPath)

            g.FillPath(BodyBrush, ob.SelectPath)

            ' Body:
            Dim BodyColorLight As Color = getStrongColor(ob.BackColor, 0.8)
            Dim BodyColorDark As Color = getStrongColor(ob.BackColor, -0.8)
            DrawBodyBorder(g, rec, Zoom, BodyColorLight, BodyColorDark)

            Dim Font1 As Font = New Font("Arial", 14 * Zoom)
            Dim sB As SizeF = g.MeasureString(ob.Text, Font1)
            Dim Rec2 As RectangleF = ob.BodyPath.GetBounds

            ' The text is centred horizontally using its measured width and placed 2 px below the
            ' top edge, at 14*Zoom.
            Dim Pt As PointF = New PointF((Rec2.Left + Rec2.Right - sB.Width) / 2, Rec2.Top + 2)
            g.DrawString(ob.Text, Font1, TextBrush, Pt)
            If ob.Selected Then
                ' The selection frame is the body bounds grown by 2 px on every side.
                Dim rect As Rectangle = New Rectangle(Rec2.Left - 2, Rec2.Top - 2, Rec2.Width + 4, Rec2.Height + 4)
                g.DrawRectangle(Pens.White, rect)
            End If

            Font1.Dispose()
            BodyBrush.Dispose()
            TextBrush.Dispose()
            ob.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bevel effect: light lines along the left and top edges, dark lines along the right and
    ''' bottom edges, each Zoom/2 wide.
    ''' </summary>
    Private Sub DrawBodyBorder(g As Graphics, BodyRec As RectangleF, Zoom As Single, LightColor As Color, DarkColor As Color)
        Try
            Dim ptsLight As PointF() = {
              New PointF(BodyRec.Left, BodyRec.Bottom),
              New PointF(BodyRec.Left, BodyRec.Top),
              New PointF(BodyRec.Right, BodyRec.Top)}
            Dim ptsDark As PointF() = {
              New PointF(BodyRec.Right, BodyRec.Top),
              New PointF(BodyRec.Right, BodyRec.Bottom),
              New PointF(BodyRec.Left, BodyRec.Bottom)}
            Using pl As New Pen(LightColor, Zoom / 2), pd As New Pen(DarkColor, Zoom / 2)
                g.DrawLines(pl, ptsLight)
                g.DrawLines(pd, ptsDark)
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a polyline through consecutive points in one colour; with fewer than two points the
    ''' loop does not run and nothing is drawn.
    ''' </summary>
    Private Sub DrawBodyBorder(g As Graphics, pt As PointF(), Zoom As Single, Color As Color)
        Try
            Using p As New Pen(Color, Zoom / 2)
                For i As Integer = 0 To pt.Count - 2
                    g.DrawLine(p, pt(i), pt(i + 1))
                Next

            End Using

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the usage count as "(n)" at the body's top-left corner, inset 1 px, in a 6*Zoom font.
    ''' </summary>
    Private Sub DrawUsageCount(g As Graphics, BodyRec As RectangleF, Zoom As Single, UsageCount As Integer)
        Try
            Dim FontUsage As Font = New Font("Arial", 6 * Zoom)
            Dim BrushUsage As SolidBrush = New SolidBrush(Color.Black)
            Dim ptUsage As PointF = New PointF(BodyRec.Left + 1, BodyRec.Top + 1)
            g.DrawString($"({UsageCount})", FontUsage, BrushUsage, ptUsage)
            FontUsage.Dispose()
            BrushUsage.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DrawSingleStringObject catches its own exceptions, so one failing string does not stop the
    ''' rest of the list.
    ''' </summary>
    Private Sub DrawStringObjects(ByVal g As Graphics,
                                  ByVal Strings As List(Of clStringObject),
                                  ByVal Origin As PointF,
                                  ByVal Zoom As Single)
        Try
            For Each s As clStringObject In Strings
                DrawSingleStringObject(g, s, Origin, Zoom)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the string's font at Size*Zoom, fills the zoomed StringPath with the back colour,
    ''' draws the text at the zoomed Location over it, and outlines the path in white when selected.
    ''' </summary>
    Private Sub DrawSingleStringObject(ByVal g As Graphics,
                                       ByVal S As clStringObject,
                                       ByVal Origin As PointF,
                                       ByVal Zoom As Single)
        Try
            Dim p As PointF = getZoomPoint(S.Location, Origin, Zoom)
            Dim f As Font = New Font(S.Font.FontFamily, S.Font.Size * Zoom, S.Font.Style)
            Dim gp As Drawing2D.GraphicsPath = getZoomPath(S.StringPath, Origin, Zoom)
            Dim brush2 As SolidBrush = New SolidBrush(S.ForeColor)
            Dim brush1 As SolidBrush = New SolidBrush(S.BackColor)
            g.FillPath(brush1, gp)
            g.DrawString(S.Text, f, brush2, p)
            If S.Selected Then
                g.DrawPath(Pens.White, gp)
            End If
            gp.Dispose()
            f.Dispose()
            brush1.Dispose()
            brush2.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' As with strings, each text box catches its own errors in DrawSingleTextBoxObject, so the
    ''' loop continues past a failure.
    ''' </summary>
    Private Sub DrawTextBoxObjects(ByRef g As Graphics,
                                       ByVal TextBoxes As List(Of clTextBoxObject),
                                       ByVal Origin As PointF,
                                       ByVal Zoom As Single)
        Try
            For Each TB As clTextBoxObject In TextBoxes
                DrawSingleTextBoxObject(g, TB, Origin, Zoom)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class
