' Draws the controller's ports on the picture box, hit-tests mouse clicks against them, and loads
' and refreshes controller data. Each port list in SMController is paired by index with a graphics
' list (m_GraphikInPort, m_GraphikOutPort and so on) that holds the Clamp, Relais and MapPlug
' paths and a Selected flag. A click clears the selection, runs the hit tests in a fixed order,
' marks the hit port and stores its index in an m_Cur* field, then invalidates PicBox so the draw
' methods repaint it. readController clears the model and starts an asynchronous read with
' retries; redrawController takes a device response, rebuilds graphics and port lists, and resizes
' them with EqualizePortCount. Each method catches its own exceptions and passes them to
' storeException, so a failure ends only that method.
#Region "Imports"

Imports CommonTools
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports CommonTools.modConversion
Imports DalmeRex.modPublic
Imports DalmeRex.modWifiServer

#End Region ' Imports

Partial Public Class csDalmeRex
    Inherits UserControl

#Region "Functions"

    ''' <summary>
    ''' Each ADC port is drawn as a gray clamp with its "A" index label and current value. The
    ''' border is white when the port is selected and black otherwise. m_GraphikADCPort is indexed
    ''' with the same index as SMController.ADCPort. If it holds fewer entries, the exception goes
    ''' to storeException and the remaining ports are not drawn.
    ''' </summary>
    Private Sub DrawADCPorts(ByVal g As Graphics)
        Try
            For x As Integer = 0 To SMController.ADCPort.Count - 1
                Dim mPen As Pen = If(m_GraphikADCPort(x).Selected, WhiteBorder, BlackBorder)

                g.FillPath(GrayBrush, m_GraphikADCPort(x).Clamp)
                g.DrawPath(mPen, m_GraphikADCPort(x).Clamp)
                DrawText(g, "A" & x.ToString, m_GraphikADCPort(x).Clamp.GetBounds, Font8, Color.Black, 40)
                DrawText(g, SMController.ADCPort(x).Value.ToString, m_GraphikADCPort(x).Clamp.GetBounds, Font8, Color.Tomato, 27)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fill colour shows the port's state: red for used and on, gray for used and off, light gray
    ''' for unused.
    ''' </summary>
    Private Sub DrawInPorts(ByVal g As Graphics)
        Try
            Dim mPen As Pen

            For x As Integer = 0 To SMController.InPort.Count - 1
                If SMController.InPort(x).Used Then
                    If SMController.InPort(x).State Then
                        g.FillPath(RedBrush, m_GraphikInPort(x).Clamp)
                    Else
                        g.FillPath(GrayBrush, m_GraphikInPort(x).Clamp)
                    End If

                Else
                    g.FillPath(lightGrayBrush, m_GraphikInPort(x).Clamp)
                    g.DrawPath(BlackBorder, m_GraphikInPort(x).Clamp)
                End If

                ' check for counter Port
                If x = SMController.CounterPort Then
                    ' The port whose index equals SMController.CounterPort gets a green border, or
                    ' lime when selected, so the counter input stands out from the white or black
                    ' borders of the others.
                    mPen = If(m_GraphikInPort(x).Selected, LimeBorder, GreenBorder)
                Else
                    mPen = If(m_GraphikInPort(x).Selected, WhiteBorder, BlackBorder)
                End If

                ' This outline is drawn after the fill, so for unused ports it paints over the
                ' black outline drawn just above with the selection-dependent pen.
                g.DrawPath(mPen, m_GraphikInPort(x).Clamp)
                DrawText(g, x.ToString, m_GraphikInPort(x).Clamp.GetBounds, Font10, Color.Black, 33)
                ' The mode text is only shown for used ports; unused ports show just their index.
                If SMController.InPort(x).Used Then DrawText(g, SMController.InPort(x).getPortModeStr, m_GraphikInPort(x).Clamp.GetBounds, Font8, Color.White)

                ' draw the Name if port is selected
                If m_GraphikInPort(x).Selected Then
                    ' The name is skipped when it is empty or Nothing, and also when it is the
                    ' literal text "null". Otherwise it is drawn near the bottom edge at (200,
                    ' Height - 27).
                    If Not String.IsNullOrEmpty(SMController.InPort(x).Name) Then
                        If Not SMController.InPort(x).Name = "null" Then
                            g.DrawString(SMController.InPort(x).Name, Font10, Brushes.Black, New PointF(200, Height - 27))
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub DrawOutPorts(ByVal g As Graphics)
        Try
            Dim mPen As Pen
            Dim portBrush As SolidBrush
            Dim mCnt As Integer

            ' The loop runs to the smaller of the two list counts, so a short graphics list skips
            ' ports instead of failing. For example, 8 out ports with 6 graphics entries draws
            ' ports 0 to 5.
            mCnt = Math.Min(SMController.OutPort.Count, m_GraphikOutPort.Count)

            For p As Integer = 0 To mCnt - 1
                DrawText(g, p.ToString, m_GraphikOutPort(p).Relais.GetBounds, Font10, Color.Black, 65)
                mPen = If(m_GraphikOutPort(p).Selected, WhiteBorder, BlackBorder)

                ' A used port shows its switch state on the clamp and the graphics entry's
                ' PortError flag on the relay (ErrorBrush). An unused port gets both shapes in
                ' light gray with black borders.
                If SMController.OutPort(p).Used Then
                    portBrush = If(SMController.OutPort(p).State, RedBrush, GrayBrush)
                    g.FillPath(portBrush, m_GraphikOutPort(p).Clamp)

                    portBrush = If(m_GraphikOutPort(p).PortError, ErrorBrush, GrayBrush)
                    g.FillPath(portBrush, m_GraphikOutPort(p).Relais)

                    g.DrawPath(mPen, m_GraphikOutPort(p).Clamp)
                    g.DrawPath(mPen, m_GraphikOutPort(p).Relais)
                    DrawText(g, SMController.OutPort(p).getPortModeStr, m_GraphikOutPort(p).Relais.GetBounds, Font8, Color.White, -37)
                Else
                    g.FillPath(lightGrayBrush, m_GraphikOutPort(p).Clamp)
                    g.FillPath(lightGrayBrush, m_GraphikOutPort(p).Relais)
                    g.DrawPath(BlackBorder, m_GraphikOutPort(p).Clamp)
                    g.DrawPath(BlackBorder, m_GraphikOutPort(p).Relais)
                End If

                ' The motor details are drawn whether or not the port is used. They are the
                ' position percentage, the angle percentage only when AngleTime is above zero, and
                ' an "M" label coloured from m_MotorColor. MotorID must therefore be a valid index
                ' into m_MotorColor.
                If SMController.OutPort(p).Mode = eOutPortMode.Motor Then
                    DrawText(g, SMController.OutPort(p).Position & "%", m_GraphikOutPort(p).Relais.GetBounds, Font7, Color.Yellow, 35)

                    If SMController.OutPort(p).AngleTime > 0 Then DrawText(g, SMController.OutPort(p).Angle & "%", m_GraphikOutPort(p).Relais.GetBounds, Font7, Color.Yellow, ClampDiameter)


                    Dim ms As String = "M" + SMController.OutPort(p).MotorID.ToString

                    DrawText(g, ms, m_GraphikOutPort(p).Relais.GetBounds, Font8, m_MotorColor(SMController.OutPort(p).MotorID), -20)
                End If

                ' draw the Name if port is selected
                If SMController.SMType <> eESPType.SMAudio Then
                    If m_GraphikOutPort(p).Selected Then g.DrawString(SMController.OutPort(p).Name, Font10, Brushes.Black, New PointF(200, 10))
                End If

            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub DrawPowerPorts(ByVal g As Graphics)
        Try
            Dim mPen As Pen

            ' Power ports take their on/off colour from the out port with the same index, not from
            ' the power port itself.
            For p As Integer = 0 To SMController.PowerPort.Count - 1
                DrawText(g, p.ToString, m_GraphikPowerPort(p).Relais.GetBounds, Font10, Color.Black, 65)
                mPen = If(m_GraphikPowerPort(p).Selected, WhiteBorder, BlackBorder)

                If SMController.PowerPort(p).Used Then
                    Dim state As Boolean = False
                    ' When there is no out port at this index, the state stays False. For example,
                    ' 4 power ports and 2 out ports draw the clamps of ports 2 and 3 gray.
                    If SMController.OutPort.Count > p Then state = SMController.OutPort(p).State

                    Dim portBrush = If(state, RedBrush, GrayBrush)
                    g.FillPath(portBrush, m_GraphikPowerPort(p).Clamp)
                    g.FillPath(GrayBrush, m_GraphikPowerPort(p).Relais)

                    g.DrawPath(mPen, m_GraphikPowerPort(p).Clamp)
                    g.DrawPath(mPen, m_GraphikPowerPort(p).Relais)

                    ' Current, power and voltage are each drawn only when the controller reports
                    ' that kind of measurement, formatted to one decimal, so 1.234 shows as "1.2".
                    If SMController.isCurrent Then DrawText(g, Format(SMController.PowerPort(p).Current, "0.0"), m_GraphikPowerPort(p).Relais.GetBounds, Font8, Color.Blue, -20)

                    If SMController.isPower Then DrawText(g, Format(SMController.PowerPort(p).Power, "0.0"), m_GraphikPowerPort(p).Relais.GetBounds, Font8, Color.Lime)

                    If SMController.isVoltage Then DrawText(g, Format(SMController.PowerPort(p).Voltage, "0.0"), m_GraphikPowerPort(p).Relais.GetBounds, Font8, Color.Red, ClampDiameter)
                Else
                    g.FillPath(lightGrayBrush, m_GraphikPowerPort(p).Relais)
                    g.DrawPath(mPen, m_GraphikPowerPort(p).Relais)
                End If
            Next

            ' Last Port: draw the value labels
            Dim cnt As Integer = SMController.PowerPort.Count - 1
            ' The Strom, Leistung and Spannung captions are drawn once, beside the last port. For
            ' an empty list cnt is -1, so nothing is drawn. The blank argument in the Leistung
            ' call leaves DrawText's default in place.
            If cnt >= 0 Then
                If SMController.isCurrent Then DrawText(g, "Strom", m_GraphikPowerPort(cnt).Relais.GetBounds, Font8, Color.Blue, -20, -65)
                If SMController.isPower Then DrawText(g, "Leistung", m_GraphikPowerPort(cnt).Relais.GetBounds, Font8, Color.Lime, , -65)
                If SMController.isVoltage Then DrawText(g, "Spannung", m_GraphikPowerPort(cnt).Relais.GetBounds, Font8, Color.Red, ClampDiameter, -65)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    ' Clamp click
    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        ' The hit tests run in a fixed order and the first match ends the handler. Power
        ' controllers test only power ports and then in ports. All others test map plugs (when
        ' mapping is shown), then ADC, out and in ports.
        Try
            If SMController Is Nothing Then Exit Sub
            ' An empty control Name is treated as a disposed control, and the click is ignored.
            If Me.Name = "" Then Exit Sub ' class is probably disposed

            ' The selection is cleared before any test, so a click on empty space deselects
            ' everything. The LED picker is reset and both mode combos are disabled; a combo is
            ' re-enabled only when its own port type is hit.
            clearIOSelection()

            csColorPicker1.LED = Nothing
            cbo_InPortMode.Enabled = False
            cbo_OutPortMode.Enabled = False

            ' check PowerPort
            If SMController.isPower Then
                If checkPowerPortClick(e.Location) Then
                    Call PicBox.Invalidate()
                    Exit Sub
                End If
            Else
                ' check Mapping port
                If m_ShowMapping Then
                    ' A plug hit saves a connection from the currently selected in and out
                    ' connection ends. A miss resets both ends to -1. There is no Exit Sub here,
                    ' so the ADC, out and in tests still run after a plug click.
                    If checkMapPlugClick(e.Location) Then
                        Call SaveNewConnection(getSelectedInPortConn, getSelectedOutPortConn)
                    Else
                        Call setSelectedInPortConn(-1)
                        Call setSelectedOutPortConn(-1)
                    End If
                End If

                ' check for ADC port
                If checkADCPortClick(e.Location) Then
                    Call PicBox.Invalidate()
                    Exit Sub
                End If

                ' check out Ports
                If checkOutPortClick(e.Location) Then
                    cbo_OutPortMode.Enabled = True
                    Call PicBox.Invalidate()
                    Exit Sub
                End If
            End If

            ' check In Ports
            If checkInPortClick(e.Location) Then
                cbo_InPortMode.Enabled = True
                Call PicBox.Invalidate()
                Exit Sub
            End If

            Call PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    ' Mouse over
    Private Sub PicBox_MouseMove(sender As Object, e As MouseEventArgs) Handles PicBox.MouseMove
        Try
            ' The hover cursor only changes in the mapping view. The hand cursor appears over the
            ' map plug of any used in or out port.
            If SMController Is Nothing Then Exit Sub
            If m_ShowMapping = False Then Exit Sub

            If isInPortHover(e.Location) OrElse isOutPortHover(e.Location) Then
                Cursor = Cursors.Hand

            Else
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function isInPortHover(ByVal pos As Point) As Boolean
        Try
            ' IsOutlineVisible with an 8-pixel pen widens the hit area to a band of about 4 pixels
            ' either side of the plug's outline.
            Using p1 As New Pen(Brushes.Black, 8)

                For x As Integer = 0 To SMController.InPort.Count - 1
                    If SMController.InPort(x).Used And m_GraphikInPort(x).MapPlug.IsOutlineVisible(pos, p1) Then Return True
                Next
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    Private Function isOutPortHover(ByVal pos As Point) As Boolean
        Try
            Using p1 As New Pen(Brushes.Black, 8)

                For x As Integer = 0 To SMController.OutPort.Count - 1
                    If SMController.OutPort(x).Used And m_GraphikOutPort(x).MapPlug.IsOutlineVisible(pos, p1) Then Return True
                Next
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ' check ADC Port click
    Private Function checkADCPortClick(ByVal pos As Point) As Boolean
        Try
            Dim p1 As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.ADCPort.Count - 1
                ' A click counts when it is inside the clamp or within the widened band around its
                ' outline. The first matching index wins and becomes m_CurADCPort.
                If Not m_GraphikADCPort(x).Clamp.IsVisible(pos) AndAlso Not m_GraphikADCPort(x).Clamp.IsOutlineVisible(pos, p1) Then Continue For

                m_CurADCPort = x
                m_GraphikADCPort(x).Selected = True

                Call setActivADCport(m_CurADCPort)
                Return True
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ' check Power Port click
    Private Function checkPowerPortClick(ByVal pos As Point) As Boolean
        Try
            Dim p1 As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.PowerPort.Count - 1
                ' A power port is hit through either its clamp or its relay shape, each tested for
                ' both the inside and the outline band.
                If Not m_GraphikPowerPort(x).Clamp.IsVisible(pos) AndAlso Not m_GraphikPowerPort(x).Clamp.IsOutlineVisible(pos, p1) AndAlso Not m_GraphikPowerPort(x).Relais.IsVisible(pos) AndAlso Not m_GraphikPowerPort(x).Relais.IsOutlineVisible(pos, p1) Then Continue For

                m_CurPowerPort = x
                m_GraphikPowerPort(x).Selected = True

                Call setActivPowerport(m_CurPowerPort)

                Return True
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ' check in Port click
    Private Function checkInPortClick(ByVal pos As Point) As Boolean
        Try
            Dim p1 As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.InPort.Count - 1
                If Not m_GraphikInPort(x).Clamp.IsVisible(pos) AndAlso Not m_GraphikInPort(x).Clamp.IsOutlineVisible(pos, p1) Then Continue For

                m_CurInPort = x
                m_GraphikInPort(x).Selected = True

                Call setActivInport(m_CurInPort)

                ' set assigned OutPort selected as well
                If SMController.InPort(x).Mode = eInPortMode.Taster Or SMController.InPort(x).Mode = eInPortMode.Bewegungsmelder Then
                    m_CurOutPort = SMController.InPort(x).IOMap
                    Call setActivOutport(m_CurOutPort)
                End If

                Return True
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ' check Out Port click
    Private Function checkOutPortClick(ByVal pos As Point) As Boolean
        Try
            Dim p1 As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.OutPort.Count - 1
                ' Both the clamp and the relay count as a hit.
                If Not m_GraphikOutPort(x).Clamp.IsVisible(pos) AndAlso Not m_GraphikOutPort(x).Clamp.IsOutlineVisible(pos, p1) AndAlso Not m_GraphikOutPort(x).Relais.IsVisible(pos) AndAlso Not m_GraphikOutPort(x).Relais.IsOutlineVisible(pos, p1) Then Continue For

                ' Only a used port is selected, and its mapped in port becomes m_CurInPort. An
                ' unused port still returns True, so MouseDown stops before the in-port test and
                ' enables the out-port mode combo.
                If SMController.OutPort(x).Used Then
                    m_CurOutPort = x
                    m_GraphikOutPort(x).Selected = True

                    ' set mapped inPort selected
                    m_CurInPort = getMappedInPort(m_CurOutPort)

                    Call setActivOutport(x)
                End If

                Return True
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    Private Function checkMapPlugClick(ByVal pos As Point) As Boolean
        Try
            Dim thickPen As New Pen(Brushes.Black, 8)

            ' Out plugs are tested before in plugs, and the first hit sets only that side's
            ' selected connection end. Unlike the hover test, the Used flag is not checked here.
            For p As Integer = 0 To SMController.OutPort.Count - 1
                If m_GraphikOutPort(p).MapPlug.IsOutlineVisible(pos, thickPen) Then
                    Call setSelectedOutPortConn(p)

                    Return True
                End If
            Next

            For p As Integer = 0 To SMController.InPort.Count - 1
                If m_GraphikInPort(p).MapPlug.IsOutlineVisible(pos, thickPen) Then
                    Call setSelectedInPortConn(p)

                    Return True
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the index of the out clamp under pos, or -1 when none is hit. A hit also activates
    ''' m_GraphikCom(0).
    ''' </summary>
    Private Function getOutClampID(ByVal pos As Point) As Integer
        Try
            Dim thickPen As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.OutPort.Count - 1
                If m_GraphikOutPort(x).Clamp.IsVisible(pos) OrElse m_GraphikOutPort(x).Clamp.IsOutlineVisible(pos, thickPen) Then
                    m_GraphikCom(0).Activate()
                    If SMController.OutPort.Count > x Then
                        Return x
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns the index of the power clamp under pos, but only when an out port exists at that
    ''' index. For example, a hit on power clamp 3 with only 2 out ports gives -1.
    ''' </summary>
    Private Function getPowerClampID(ByVal pos As Point) As Integer
        Try
            Dim thickPen As New Pen(Brushes.Black, 8)

            For x As Integer = 0 To SMController.PowerPort.Count - 1
                If m_GraphikPowerPort(x).Clamp.IsVisible(pos) OrElse m_GraphikPowerPort(x).Clamp.IsOutlineVisible(pos, thickPen) Then
                    m_GraphikCom(0).Activate()
                    If SMController.OutPort.Count > x Then
                        Return x
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1
    End Function

#End Region

    ''' <summary>
    ''' After a Yes confirmation, the model is reset to defaults locally for every controller type.
    ''' Only SMWifi controllers also get the reset request sent to the device.
    ''' </summary>
    Private Sub btn_Grundeinstellung_Click(sender As Object, e As EventArgs) Handles btn_Grundeinstellung.Click
        Try
            If SMController Is Nothing Then Exit Sub

            If MessageBox.Show("Soll der Controller auf Grundeinstellung zurück gesetzt werden?", "Achtung", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub

            If SMController.SMType = eESPType.SMWifi Then
                m_GraphikCom(0).Activate()
                ' The reset call is not awaited, so the local defaults below are applied straight
                ' away while the request runs.
                modWifiServer.setController2DefaultAsync(SMController)
            End If

            cbo_Delay.Text = "60"
            ' CBool of the type enum enables the threshold combo for every type whose value is not
            ' zero.
            cbo_Threshold.Enabled = CBool(SMController.SMType)

            For x As Integer = 0 To SMController.InPort.Count - 1
                ' An in port becomes a Taster mapped to the out port with the same index only when
                ' both are used. For example, used in port 2 with used out port 2 gives Taster
                ' with IOMap 2, while in port 5 with only 4 out ports becomes Kontakt.
                If SMController.InPort(x).Used AndAlso x < SMController.OutPort.Count AndAlso SMController.OutPort(x).Used Then
                    SMController.InPort(x).Mode = eInPortMode.Taster
                    SMController.InPort(x).IOMap = x
                Else
                    SMController.InPort(x).Mode = eInPortMode.Kontakt
                End If
            Next

            For x As Integer = 0 To SMController.OutPort.Count - 1
                ' Every out port goes back to EinAus mode with a DriveTime of 30 and an AngleTime
                ' of 0, whether used or not.
                SMController.OutPort(x).Mode = eOutPortMode.EinAus
                SMController.OutPort(x).DriveTime = 30
                SMController.OutPort(x).AngleTime = 0
            Next

            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ' reading current command data
    Public Sub readController(ByVal smCtrl As clSMController, ByVal setServerPort As Boolean)
        ' The labels and combos are blanked and all five port lists emptied, and PicBox is
        ' invalidated so an empty board shows while the read runs. The read is started through
        ' RetryAsync without awaiting it, so this method returns before any data arrives.
        Try
            LabVersion.Text = "---"
            LabVersion.ForeColor = Color.White
            LabWifiSignal.Text = "---"
            cbo_Threshold.Text = ""
            cbo_Delay.Text = ""
            cbo_Adjust.Text = ""
            cbo_DriveTime.Enabled = False
            cbo_AngleTime.Enabled = False

            ' init Outport selection
            Call clearIOSelection()

            Call SMController.OutPort.Clear()
            Call SMController.InPort.Clear()
            Call SMController.ADCPort.Clear()
            Call SMController.PowerPort.Clear()
            Call SMController.TempPort.Clear()
            csColorPicker1.Visible = False

            ' A local device is forced to the External type, whatever type the model held before.
            If smCtrl.isLocalDevice Then
                SMController.SMType = eESPType.External
            End If
            ' The name set here is the one redrawController compares against, so responses from
            ' other devices are ignored.
            SMController.Name = smCtrl.Name
            lab_Host.Text = smCtrl.Name
            cbo_OutPortMode.Enabled = False
            cbo_InPortMode.Enabled = False

            Call PicBox.Invalidate()

            m_GraphikCom(0).Activate()

            Call modWifiServer.RetryAsync(
                Async Function()
                    Return Await modWifiServer.readSMControllerAsync(smCtrl, setServerPort)
                End Function)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ' rewrite tabelle from response
    Public Sub redrawController(ByVal Data As clSMControllerDevice)
        Try
            ' A response is only applied when it carries an ESP name and matches the current
            ' controller.
            If Data.ESP Is Nothing Then Exit Sub
            If Data.ESP.Name Is Nothing Then Exit Sub

            If SMController Is Nothing Then Exit Sub
            ' The match is case-insensitive and accepts the ESP name either with or without
            ' DnsSuffix appended.
            If Not SMController.Name.Equals(Data.ESP.Name & DnsSuffix, StringComparison.OrdinalIgnoreCase) And Not SMController.Name.Equals(Data.ESP.Name, StringComparison.OrdinalIgnoreCase) Then Exit Sub

            Call m_GraphikCom(1).Activate()

            ' Defines
            If Data.InPort IsNot Nothing Then
                ' Each port section rebuilds its graphics from the response first, then replaces
                ' the model list. EqualizePortCount then keeps the model list at the response's
                ' Port.Count.
                createInPortGraphics(Data.InPort)

                Call SMController.InPort.Clear()
                Call SMController.InPort.AddRange(Data.InPort.Port)
                Call EqualizePortCount(Of clControllerInPort)(Me.SMController.InPort, Data.InPort.Port.Count)
            End If

            If Data.OutPort IsNot Nothing Then
                createOutPortGraphics(Data.OutPort)

                Call SMController.OutPort.Clear()
                Call SMController.OutPort.AddRange(Data.OutPort.Port)
                Call EqualizePortCount(Of clControllerOutPort)(Me.SMController.OutPort, Data.OutPort.Port.Count)
            End If

            If Data.Motor IsNot Nothing Then
                ' Motor data is copied into every out port whose MotorID equals the motor's index,
                ' so several out ports can share one motor. The out ports are the ones already
                ' replaced above.
                For y As Integer = 0 To Data.Motor.Count - 1
                    For m As Integer = 0 To SMController.OutPort.Count - 1
                        If SMController.OutPort(m).MotorID <> y Then Continue For

                        SMController.OutPort(m).Position = Data.Motor.Port(y).Position
                        SMController.OutPort(m).Angle = Data.Motor.Port(y).Angle
                        SMController.OutPort(m).DriveTime = Data.Motor.Port(y).DriveTime
                        SMController.OutPort(m).AngleTime = Data.Motor.Port(y).AngleTime
                        SMController.OutPort(m).SourceCmd = Data.Motor.Port(y).SourceCmd
                    Next
                Next
            End If

            If Data.PowerPort IsNot Nothing Then
                createPowerPortGraphics(Data.PowerPort)

                Call SMController.PowerPort.Clear()
                Call SMController.PowerPort.AddRange(Data.PowerPort.Port)
                Call EqualizePortCount(Of clControllerPowerPort)(Me.SMController.PowerPort, Data.PowerPort.Port.Count)
            End If

            If Data.ADCPort IsNot Nothing Then
                createADCPortGraphics(Data.ADCPort)

                Call SMController.ADCPort.Clear()
                Call SMController.ADCPort.AddRange(Data.ADCPort.Port)
                Call EqualizePortCount(Of clControllerADCPort)(Me.SMController.ADCPort, Data.ADCPort.Port.Count)
            End If

            If Data.TempSensor IsNot Nothing Then
                ' A positive delay becomes the new temperature interval and is shown. Zero or less
                ' only clears the text box and keeps the previous m_TempInterval.
                If Data.TempSensor.Delay > 0 Then
                    m_TempInterval = Data.TempSensor.Delay
                    SMController.TempInterval = m_TempInterval
                    cbo_TempTimer.Text = m_TempInterval.ToString
                Else
                    cbo_TempTimer.Text = ""
                End If

                ' TempPort is resized to the sensor count before the values are copied by index,
                ' so new slots start at 0 until overwritten.
                Call EqualizePortCount(Of Single)(Me.SMController.TempPort, Data.TempSensor.Port.Count)

                For t As Integer = 0 To Data.TempSensor.Count - 1
                    SMController.TempPort(t) = Data.TempSensor.Port(t).Value
                Next
            End If

            If Data.AirCondition IsNot Nothing Then
                ' The air-condition value is only passed on when its State is True.
                If Data.AirCondition.State Then cLüftung.setCurrentLeistung(Data.AirCondition.Value)
            End If

            If Data.IR IsNot Nothing Then
            End If

            If Data.Voice IsNot Nothing Then
            End If

            If Data.neoPixel IsNot Nothing Then csColorPicker1.Brightness = Data.neoPixel.Brightness

            ' The port data above is always updated. The version and signal labels, the interval
            ' event, setHardware and the repaint only happen when the parent form is visible and
            ' not fully transparent.
            If ParentForm.Visible AndAlso ParentForm.Opacity > 0 Then
                LabVersion.Text = getDeviceVersion(Data)
                LabWifiSignal.Text = Data.ESP.RSSI.ToString & "dBm"
                RaiseEvent AutoSendIntervalChanged(Data.AutoSendIntervall)

                Call setHardware(Data.ESP.SMType)
                Call PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function getDeviceVersion(ByVal Data As clSMControllerDevice) As String
        Try
            ' The version text depends on the device kind, compared in lower case. smlucy and
            ' shelly report the ESP version, server reports this application's ProductVersion, and
            ' any other kind gets "ESP/AVR" with "--" for a missing or non-positive part, e.g.
            ' "12/--". An exception, such as a missing Device, returns "-".
            Select Case Data.Device.ToLower
                Case "smlucy"
                    ' smLucy sends ESP version in ESP version field
                    Return Data.ESP.Version.ToString

                Case "server"
                    Return Application.ProductVersion.ToString

                Case "shelly"
                    Return Data.ESP.Version.ToString

                Case Else
                    Dim espVersion As String = If(Data.ESP?.Version > 0, Data.ESP.Version.ToString, "--")
                    Dim avrVersion As String = If(Data.AVR?.Version > 0, Data.AVR.Version.ToString, "--")

                    Return $"{espVersion}/{avrVersion}"
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try

        Return "-"
    End Function


    ' Equalize PortCount - by generic function with safeguard
    Private Sub EqualizePortCount(Of T As New)(ByRef Ports As List(Of T), ByVal count As Integer)
        ' Pads the list with new T instances or trims it from the end until it holds exactly count
        ' items. For example, 3 items with count 5 adds two, and 7 items with count 5 removes
        ' indexes 5 and 6. For Single, New T adds 0.
        Try
            If Ports.Count < count Then
                While Ports.Count < count
                    Ports.Add(New T)
                End While
            ElseIf Ports.Count > count Then
                Ports.RemoveRange(count, Ports.Count - count)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Class
