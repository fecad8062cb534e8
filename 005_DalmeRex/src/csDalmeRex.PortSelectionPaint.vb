' Builds and paints a picture of a controller's ports and manages which port is selected. Clamp
' and power-port shapes are laid out from the PicBox size and stored in m_Graphik* lists;
' PicBox_Paint then draws bands, ports, temperatures, the optional mapping overlay and clamps from
' those lists and SMController. The setActiv* methods load the chosen port's settings into the
' combo boxes and raise the matching *Clicked event. The showActiv* and clearIOSelection methods
' reset the shared m_Cur* indices and Selected flags before marking new ones, and then invalidate
' PicBox so the next paint shows them.
Imports System.Drawing.Drawing2D

Partial Public Class csDalmeRex
    Inherits UserControl

    Private Sub createPowerPortGraphics(ByVal adcport As ESP_PowerPorts_)
        Try
            ' Rebuilds the list from scratch, one entry per port in adcport.Port, so earlier
            ' shapes never pile up; only the port count of adcport is used.
            m_GraphikPowerPort.Clear()

            For i As Integer = 0 To adcport.Port.Count - 1
                Dim iPowerPort As New clPowerPortGraphics

                ' Ports run right to left, each step 2*PortOffset further left. Port 0's clamp
                ' starts 43 px from the right edge, and port 1's starts 43 + 2*PortOffset px from
                ' it; its 48x93 relay box sits 13 px further left at y = 70.
                iPowerPort.Clamp.AddEllipse(New Rectangle(PicBox.Width - 43 - i * 2 * PortOffset, 8, ClampDiameter, ClampDiameter))
                iPowerPort.Relais.AddRectangle(New Rectangle(PicBox.Width - 56 - i * 2 * PortOffset, 70, 48, 93))

                m_GraphikPowerPort.Add(iPowerPort)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub createGraphicObjects()
        Try
            ' Two supply clamps labelled 5V and 0V sit side by side on the bottom row, PortOffset
            ' apart, starting at x = 7.
            Dim iStr() As String = New String() {"5V", "0V"}
            Dim icolors() As Color

            ' New lists replace the old ones, so each call (for example on every resize) recreates
            ' the clamps at positions taken from the current PicBox size.
            m_Graphik5V = New List(Of clClampGraphics)
            For i As Integer = 0 To iStr.Length - 1
                Dim iClamp = New clClampGraphics With {.Color1 = Color.Silver, .Text = iStr(i)}
                iClamp.Clamp.AddEllipse(New Rectangle(7 + i * PortOffset, PicBox.Height - PortOffset, ClampDiameter, ClampDiameter))
                m_Graphik5V.Add(iClamp)
            Next

            m_GraphikCom = New List(Of clClampGraphics)
            iStr = New String() {"↑", "↓"}
            icolors = New Color() {Color.Lime, Color.Yellow}
            For i As Integer = 0 To iStr.Length - 1
                ' The two com clamps go on the top row at y = 8. ComDirection is the loop index,
                ' so the up-arrow clamp gets 0 and Lime, and the down-arrow clamp gets 1 and
                ' Yellow.
                Dim iClamp = New clClampGraphics With {.Color1 = Color.Silver, .Color2 = icolors(i), .ComDirection = i, .Text = iStr(i)}

                iClamp.Clamp.AddEllipse(New Rectangle(7 + i * PortOffset, 8, ClampDiameter, ClampDiameter))

                ' Lets a clamp ask for a repaint of only its own area through
                ' ClampGraphics_needRefresh, rather than the whole PicBox.
                AddHandler iClamp.needRefresh, AddressOf ClampGraphics_needRefresh

                m_GraphikCom.Add(iClamp)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub DrawText(ByVal g As Graphics, ByVal Text As String, ByVal rect As RectangleF, ByVal f As Font, ByVal Color As Color, Optional ByVal YOffset As Integer = 0, Optional ByVal XOffset As Integer = 0)
        Try
            Dim iTextSize As SizeF = g.MeasureString(Text, f)
            ' Centres the text in rect, then moves it right by XOffset and up by YOffset. Example:
            ' a 40-wide rect at Left 100 with 10-wide text gives x = 100 + 15 + XOffset.
            Dim iTextPt As PointF = New PointF(rect.Left + (rect.Width - iTextSize.Width) / 2 + XOffset, rect.Top + (rect.Height - iTextSize.Height) / 2 - YOffset)
            g.DrawString(Text, f, New SolidBrush(Color), iTextPt)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paints every clamp in the list as a filled, black-outlined circle with its label centred on
    ''' the circle's bounds.
    ''' </summary>
    Private Sub DrawClamp(ByVal g As Graphics, ByVal gp As List(Of clClampGraphics), ByVal f As Font, ByVal YOffset As Integer)
        Try
            For i As Integer = 0 To gp.Count - 1
                Dim iClearBrush1 As SolidBrush = New SolidBrush(gp(i).Color)

                'kreis
                g.FillPath(iClearBrush1, gp(i).Clamp)
                g.DrawPath(Pens.Black, gp(i).Clamp)

                Dim iTextSize As SizeF = g.MeasureString(gp(i).Text, f)
                Dim iRect As RectangleF = gp(i).Clamp.GetBounds
                ' The label is centred, then raised by YOffset and snapped to whole pixels.
                ' PicBox_Paint passes 33 for the bottom 5V/0V row, which lifts the label above the
                ' circle, and -32 for the top com row, which drops it below.
                g.DrawString(gp(i).Text, f, Brushes.Black, New PointF(CInt(iRect.Left + ((iRect.Width - iTextSize.Width) / 2)), CInt(iRect.Top + ((iRect.Height - iTextSize.Height) / 2) - YOffset)))
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub DrawWire(ByVal g As Graphics, ByVal pout As Integer, ByVal pin As Integer, ByVal pen As Pen)
        Try
            ' No wire is drawn unless both indices are in range and both ports are marked Used.
            ' This keeps the m_GraphikOutPort and m_GraphikInPort lookups below within the
            ' controller's port counts.
            If SMController Is Nothing OrElse
                isinLimit(pout, 0, SMController.OutPort.Count - 1) = False OrElse
                isinLimit(pin, 0, SMController.InPort.Count - 1) = False OrElse
                SMController.OutPort(pout).Used = False OrElse
                SMController.InPort(pin).Used = False Then
                Exit Sub
            End If


            Dim outp As PointF = getRectCenterBottom(m_GraphikOutPort(pout).MapPlug.GetBounds)
            Dim inp As PointF = getRectCenterTop(m_GraphikInPort(pin).MapPlug.GetBounds)

            ' The wire has three segments: down 5 px from the out-plug's bottom centre, a slant,
            ' then down 5 px into the in-plug's top centre. Example: out (100,200) and in (40,260)
            ' give (100,200), (100,205), (40,255), (40,260).
            Dim iPoints() As PointF = New PointF() {outp, _
                                                    New PointF(outp.X, outp.Y + 5), _
                                                    New PointF(inp.X, inp.Y - 5), _
                                                    inp}

            g.DrawLines(pen, iPoints)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function getRectCenterTop(ByVal rect As RectangleF) As PointF
        Return New PointF((rect.Left + rect.Right) / 2, rect.Top)
    End Function
    Private Function getRectCenterBottom(ByVal rect As RectangleF) As PointF
        Return New PointF((rect.Left + rect.Right) / 2, rect.Bottom)
    End Function


    ''' <summary>
    ''' Returns the first in-port whose IOMap names this out-port index. It returns -1 when none
    ''' does, when there is no controller, or on an exception.
    ''' </summary>
    Private Function getMappedInPort(ByVal OutPort As Integer) As Integer
        Try
            If SMController IsNot Nothing Then
                For i As Integer = 0 To SMController.InPort.Count - 1
                    If SMController.InPort(i).IOMap = OutPort Then Return i
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns the lowest out-port index that no in-port maps to, or -1. It calls getMappedInPort
    ''' for each out-port, so the cost grows with out-port count times in-port count.
    ''' </summary>
    Private Function getFreeOutPort() As Integer
        Try
            If SMController IsNot Nothing Then
                For i As Integer = 0 To SMController.OutPort.Count - 1
                    If getMappedInPort(i) < 0 Then Return i
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

    Private Sub setActivInport(ByVal Port As Integer)
        Try
            If SMController Is Nothing Then Exit Sub
            If isinLimit(Port, 0, SMController.InPort.Count - 1) = False Then Exit Sub

            ' The Zähler entry is enabled only when this port is already in Zähler mode and is the
            ' controller's CounterPort.
            cbo_InPortMode.ItemEnabled(eInPortMode.Zähler) = (SMController.InPort(Port).Mode = eInPortMode.Zähler And Port = SMController.CounterPort)
            cbo_InPortMode.Text = SMController.InPort(Port).Mode.ToString

            ' In-ports use none of the analog fields, so all three are disabled and threshold and
            ' delay are blanked.
            setAnalogComboEnableState(False, False, False)

            cbo_Threshold.Text = ""
            cbo_Delay.Text = ""

            RaiseEvent InPortClicked(Port)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub setActivOutport(ByVal Port As Integer)
        Try
            If SMController Is Nothing Then Exit Sub
            If isinLimit(Port, 0, SMController.OutPort.Count - 1) = False Then Exit Sub

            setAnalogComboEnableState(False, False, False)

            With SMController.OutPort(Port)
                ' The on/off delay fields apply only to Schalter mode; other modes show "0" with
                ' the fields disabled.
                Dim iOn As Boolean = (.Mode = eOutPortMode.Schalter)
                cbo_DelayOn.Enabled = iOn
                cbo_DelayOff.Enabled = iOn
                If iOn Then
                    cbo_DelayOn.Text = .DelayOn.ToString
                    cbo_DelayOff.Text = .DelayOff.ToString
                Else
                    cbo_DelayOn.Text = "0"
                    cbo_DelayOff.Text = "0"
                End If

                Dim iOnMotor = (.Mode = eOutPortMode.Motor)
                Dim iMotorID As Integer = -1
                cbo_DriveTime.Enabled = iOnMotor
                cbo_AngleTime.Enabled = iOnMotor
                If iOnMotor Then
                    ' Negative drive or angle times are written back onto the port as 30 and 0
                    ' before being shown.
                    If .DriveTime < 0 Then .DriveTime = 30
                    If .AngleTime < 0 Then .AngleTime = 0
                    cbo_DriveTime.Text = .DriveTime.ToString
                    ' Formats with one decimal and turns a comma into a dot, so 2.5 shows as "2.5"
                    ' even where the culture uses a comma separator.
                    cbo_AngleTime.Text = Replace(Format(.AngleTime, "0.0"), ",", ".")
                    ' iMotorID stays -1 for non-motor ports, and OutPortClicked passes it on as
                    ' such.
                    iMotorID = .MotorID
                Else
                    cbo_DriveTime.Text = "0"
                    cbo_AngleTime.Text = "0"
                End If

                ' The LED colour is pushed to the picker only when m_NeoPixel is set.
                If m_NeoPixel Then
                    csColorPicker1.LED = .LED
                End If

                ' Picks the entry that matches the port's mode, motor ID and direction;
                ' getPortModeIndex falls back to index 0.
                cbo_OutPortMode.SelectedIndex = getPortModeIndex(SMController.OutPort(Port))
                RaiseEvent OutPortClicked(Port, iMotorID)
            End With
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub setActivPowerport(ByVal Port As Integer)
        Try
            If SMController Is Nothing Then Exit Sub
            If isinLimit(Port, 0, SMController.PowerPort.Count - 1) = False Then Exit Sub

            ' Power ports use all three analog fields, each loaded from the port.
            setAnalogComboEnableState(True, True, True)

            With SMController.PowerPort(Port)
                cbo_Adjust.Text() = .Adjust.ToString
                cbo_Delay.Text() = .Delay.ToString
                cbo_Threshold.Text() = .Threshold.ToString
            End With

            RaiseEvent PowerPortClicked(Port)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub setActivADCport(ByVal Port As Integer)
        Try
            If SMController Is Nothing Then Exit Sub
            If isinLimit(Port, 0, SMController.ADCPort.Count - 1) = False Then Exit Sub

            ' ADC ports have no adjust value, so only delay and threshold are enabled and the
            ' adjust text is cleared.
            setAnalogComboEnableState(False, True, True)

            cbo_Adjust.Text() = ""
            cbo_Delay.Text() = SMController.ADCPort(Port).Delay.ToString
            cbo_Threshold.Text() = SMController.ADCPort(Port).Threshold.ToString

            RaiseEvent ADCPortClicked(Port)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub setAnalogComboEnableState(ByVal adjust As Boolean, ByVal delay As Boolean, ByVal threshold As Boolean)
        cbo_Adjust.Enabled = adjust
        cbo_Delay.Enabled = delay
        cbo_Threshold.Enabled = threshold
    End Sub

    ''' <summary>
    ''' Drops every current selection and resets each m_Cur* index to -1. MapSelected flags are left
    ''' alone and nothing is invalidated here; the showActiv* callers do that.
    ''' </summary>
    Private Sub clearIOSelection()
        Try
            m_CurInPort = -1
            m_CurOutPort = -1
            m_CurADCPort = -1
            m_CurPowerPort = -1

            For Each a In m_GraphikInPort
                a.Selected = False
            Next
            For Each a In m_GraphikOutPort
                a.Selected = False
            Next
            For Each a In m_GraphikADCPort
                a.Selected = False
            Next
            For Each a In m_GraphikPowerPort
                a.Selected = False
            Next

            setAnalogComboEnableState(False, False, False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub showActivMotor(ByVal Motor As Integer)
        Try
            clearIOSelection()

            If SMController IsNot Nothing Then
                For i As Integer = 0 To SMController.OutPort.Count - 1
                    ' Selects every out-port in Motor mode with this MotorID, so one motor can
                    ' highlight several ports. It walks SMController.OutPort but indexes
                    ' m_GraphikOutPort, so that list needs at least as many entries.
                    m_GraphikOutPort(i).Selected = (SMController.OutPort(i).MotorID = Motor And SMController.OutPort(i).Mode = eOutPortMode.Motor)
                Next

                PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub showActivOutPort(ByVal Port As Integer)
        Try
            clearIOSelection()

            For i As Integer = 0 To m_GraphikOutPort.Count - 1
                ' A Port outside the list leaves every out-port unselected.
                m_GraphikOutPort(i).Selected = (Port = i)
            Next

            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub showActivInport(ByVal Port As Integer)
        Try
            clearIOSelection()

            For i As Integer = 0 To m_GraphikInPort.Count - 1
                ' As with out-ports, an out-of-range Port selects nothing.
                m_GraphikInPort(i).Selected = (Port = i)
            Next

            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub ClampGraphics_needRefresh(ByRef sender As Object)
        Try
            Dim igp As clClampGraphics = sender
            ' Repaints only the clamp's bounds, rounded to whole pixels.
            PicBox.Invalidate(Rectangle.Round(igp.Clamp.GetBounds))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub fillPortModeCombo()
        Try
            cbo_OutPortMode.Items_Clear()

            For Each a In m_PortModeTypes
                ' A motor entry is disabled once some out-port already uses the same mode name, so
                ' each motor/direction choice can be assigned only once. Non-motor modes stay
                ' enabled.
                Dim iduplicate As Boolean = isUsedOutPortMode(a) And (a.PortMode = eOutPortMode.Motor)

                If a.PortMode = eOutPortMode.Motor Then
                    ' Motor entries are tinted with that motor's colour from m_MotorColor.
                    cbo_OutPortMode.Items_Add(a.Name, Not iduplicate, m_MotorColor(a.MotorID))
                Else
                    cbo_OutPortMode.Items_Add(a.Name, Not iduplicate)
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function isUsedOutPortMode(ByVal mode As clPortModeTyp) As Boolean
        Try
            If SMController Is Nothing Then Return False

            For Each a In SMController.OutPort
                If a IsNot Nothing Then
                    ' Builds a temporary mode type from the port's mode, motor ID and direction,
                    ' then compares by Name, so ports match when their names match.
                    Dim iport = New clPortModeTyp With {.PortMode = a.Mode, .MotorID = a.MotorID, .MotorDir = a.MotorDir}
                    If iport.Name = mode.Name Then Return True
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the first in-port whose map plug is selected, or -1 when none is.
    ''' </summary>
    Private Function getSelectedInPortConn() As Integer
        Try
            For i As Integer = 0 To m_GraphikInPort.Count - 1
                If m_GraphikInPort(i).MapSelected Then Return i
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

    Private Function getSelectedOutPortConn() As Integer
        Try
            For i As Integer = 0 To m_GraphikOutPort.Count - 1
                If m_GraphikOutPort(i).MapSelected Then Return i
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

    Private Sub setSelectedInPortConn(ByVal Index As Integer)
        Try
            For i As Integer = 0 To m_GraphikInPort.Count - 1
                ' Makes the map selection exclusive. An Index of -1 or out of range clears every
                ' plug.
                m_GraphikInPort(i).MapSelected = i = Index
            Next

            If SMController Is Nothing OrElse Not isinLimit(Index, 0, SMController.InPort.Count - 1) Then Exit Sub
            ' Only a Used port becomes the current in-port and has its settings loaded; an unused
            ' one stays plug-selected only.
            If SMController.InPort(Index).Used Then
                m_CurInPort = Index
                setActivInport(Index)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub setSelectedOutPortConn(ByVal Index As Integer)
        Try
            For i As Integer = 0 To m_GraphikOutPort.Count - 1
                m_GraphikOutPort(i).MapSelected = i = Index
            Next

            If SMController Is Nothing OrElse Not isinLimit(Index, 0, SMController.OutPort.Count - 1) Then Exit Sub
            ' Same rule for out-ports: the editors are loaded only for a Used port.
            If SMController.OutPort(Index).Used Then
                m_CurOutPort = Index
                setActivOutport(Index)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function getPortModeIndex(ByVal port As clControllerOutPort) As Integer
        Try
            For i As Integer = 0 To m_PortModeTypes.Count - 1
                ' A match needs mode, motor ID and direction all equal.
                If m_PortModeTypes(i).PortMode = port.Mode AndAlso m_PortModeTypes(i).MotorID = port.MotorID AndAlso m_PortModeTypes(i).MotorDir = port.MotorDir Then Return i
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return 0 'als Fallback 0
    End Function

    Private Sub PicBox_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PicBox.Paint
        Try
            ' m_DrawBusy blocks re-entrant paints. It is reset after the Try block, so an
            ' exception swallowed by the Catch still clears it.
            If SMController Is Nothing OrElse m_DrawBusy Then Exit Sub

            m_DrawBusy = True
            Me.BackColor = Color.FromArgb(255, 153, 153, 153)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' In power mode the light bands start 265 px in, and a vertical divider is drawn at
            ' that x; otherwise they span the full width.
            Dim iOffset As Integer = If(SMController.isPower, 265, 0)
            Dim iClearBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 224, 224, 224))
            g.FillRectangle(iClearBrush, iOffset, 0, PicBox.Width + 1, 63)
            ' The top band covers y 0 to 63 and the bottom band the last 63 px, with 2 px extra to
            ' reach the edge.
            g.FillRectangle(iClearBrush, iOffset, PicBox.Height - 63, PicBox.Width + 1, 65)

            Dim iDarkPen As System.Drawing.Pen = New System.Drawing.Pen(Brushes.DimGray, 1)
            ' Divider lines at y = 35 and 34 px above the bottom split each band.
            g.DrawLine(iDarkPen, New PointF(0, 35), New PointF(PicBox.Width, 35))
            g.DrawLine(iDarkPen, New PointF(0, PicBox.Height - 34), New PointF(PicBox.Width, PicBox.Height - 34))
            g.DrawRectangle(iDarkPen, New Rectangle(0, 0, PicBox.Width - 1, PicBox.Height - 1))
            g.DrawLine(iDarkPen, New PointF(iOffset, 0), New PointF(iOffset, PicBox.Height - 1))

            If SMController.TempPort.Count > 0 Then
                g.DrawString("Temp. Interval", Font8, New SolidBrush(Color.Black), New PointF(120, 42))
            End If

            If cbo_OutPortMode.Visible Then
                ' Labels are placed 38 px left of their combo, only while the combo is visible.
                g.DrawString("Mode", Font8, New SolidBrush(Color.White), New PointF(cbo_OutPortMode.Left - 38, cbo_OutPortMode.Top + 3))
            End If

            If cbo_InPortMode.Visible Then
                g.DrawString("Mode", Font8, New SolidBrush(Color.White), New PointF(cbo_InPortMode.Left - 38, cbo_InPortMode.Top + 3))
            End If

            ' Power controllers show power ports in place of out-ports and have no ADC section.
            If SMController.isPower Then
                DrawPowerPorts(g)
            Else
                DrawOutPorts(g)
            End If

            DrawInPorts(g)
            If Not SMController.isPower Then
                DrawADCPorts(g)
            End If

            DrawTemperature(g)

            ' The mapping overlay is painted after the ports so it covers them, and the clamps are
            ' painted last so they stay on top.
            If m_ShowMapping Then
                DrawMapping(g)
            End If


            DrawClamp(g, m_Graphik5V, Font7, 33)
            DrawClamp(g, m_GraphikCom, Font7, -32)

        Catch ex As Exception
            storeException(ex)
        End Try
        m_DrawBusy = False
    End Sub

    Private Sub PicBox_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles PicBox.Resize
        ' Clamp positions come from the PicBox size, so they are rebuilt before the repaint.
        createGraphicObjects()
        PicBox.Invalidate()
    End Sub


    Private Sub DrawMapping(ByVal g As Graphics)
        Try
            Dim icount As Integer = SMController.InPort.Count
            ' The overlay is as wide as the larger of the in-port and out-port counts.
            If SMController.OutPort.Count > SMController.InPort.Count Then icount = SMController.OutPort.Count
            ' The overlay is right-aligned with a 5 px margin. Example: with 8 ports, PortOffset
            ' 30 and Width 600, x = 355 and width = 235, ending at 590. It runs from y = 190 to 92
            ' px above the bottom.
            Dim iRect As New Rectangle(PicBox.Width - 5 - icount * PortOffset, 190, icount * PortOffset - 5, PicBox.Height - 282)

            Dim iBrushU = New SolidBrush(Color.Orange)
            Dim iBrush = New SolidBrush(Color.Silver)
            ' Alpha 150 darkens the ports beneath the overlay without hiding them.
            Dim iBrushBG = New SolidBrush(Color.FromArgb(150, 0, 0, 0))
            Dim iPenU = New Pen(Color.Orange, 1)
            Dim iPen = New Pen(Color.Silver, 1)

            Dim iCurOutPort As Integer = -1
            Dim iCurInPort As Integer = -1

            g.FillRectangle(iBrushBG, iRect)
            For i As Integer = 0 To SMController.OutPort.Count - 1
                If SMController.OutPort(i).Used Then
                    ' Selected plugs are orange. The selected indices are kept for the highlighted
                    ' wire drawn at the end.
                    If m_GraphikOutPort(i).MapSelected Then
                        g.FillPath(iBrushU, m_GraphikOutPort(i).MapPlug)
                        iCurOutPort = i
                    Else
                        g.FillPath(iBrush, m_GraphikOutPort(i).MapPlug)
                    End If
                End If
            Next
            For i As Integer = 0 To SMController.InPort.Count - 1
                If SMController.InPort(i).Used Then
                    If m_GraphikInPort(i).MapSelected Then
                        g.FillPath(iBrushU, m_GraphikInPort(i).MapPlug)
                        iCurInPort = i
                    Else
                        g.FillPath(iBrush, m_GraphikInPort(i).MapPlug)
                    End If
                End If
            Next

            For i As Integer = 0 To SMController.InPort.Count - 1
                If SMController.InPort(i).Used Then
                    ' Only Taster and Bewegungsmelder in-ports draw wires to the out-port named in
                    ' their IOMap.
                    If SMController.InPort(i).Mode = eInPortMode.Taster Or SMController.InPort(i).Mode = eInPortMode.Bewegungsmelder Then
                        Dim ioutp As Integer = SMController.InPort(i).IOMap
                        ' A negative IOMap means the in-port is not mapped and draws no wire.
                        If ioutp >= 0 And ioutp < SMController.OutPort.Count And i < SMController.InPort.Count Then
                            If SMController.OutPort(ioutp).Used Then
                                DrawWire(g, ioutp, i, iPen)
                            End If
                        End If
                    End If
                End If
            Next

            ' The orange wire joins the selected out-plug and in-plug whether or not they are
            ' mapped. It is drawn last, over the silver wires.
            If iCurOutPort >= 0 And iCurInPort >= 0 Then
                DrawWire(g, iCurOutPort, iCurInPort, iPenU)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub DrawTemperature(ByVal g As Graphics)
        Try
            If SMController.TempPort.Count > 0 Then
                g.DrawString("Temp Sensor:", Font8, New SolidBrush(Color.Black), New PointF(200, 65))
                ' The grey box behind the readings is 75 px wide and 14 px tall per sensor,
                ' matching the row spacing below.
                g.FillRectangle(GrayBrush, 200, 80, 75, SMController.TempPort.Count * 14)
            End If

            For i As Integer = 0 To SMController.TempPort.Count - 1
                ' Each row reads like "T0:   21.5°C", with the value rounded to one decimal.
                Dim iTStr = "T" & i.ToString & ":   " & Format(SMController.TempPort(i), "0.0°C")
                g.DrawString(iTStr, Font8, New SolidBrush(Color.White), New PointF(201, 80 + i * 14))
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class
