' Editing operations for the schematic editor's current sheet, Sheets(curSheet): dragging a group
' of objects, committing moved positions, hit-test selection, drawing and connecting wires,
' deleting, mirroring, toggling values and refreshing the selection index lists. Each component,
' wire, text box and string keeps a PrevPos or PrevLinePath baseline, and MoveGroup always
' computes from that baseline plus the mouse delta. setObjectsPreviousData then makes the current
' positions the new baseline once a move is over. m_SelectedObjects holds list indices, so
' getSelectedObjects must rerun after objects are added or removed. Every method catches its own
' exceptions and hands them to storeException instead of rethrowing.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

#Region "private variables for editor "

#End Region

#Region "private methods"

    ''' <summary>
    ''' Positions the buffered objects relative to their baseline by the drag delta m_MouseMovePos -
    ''' m_MouseCopyPos. Recomputing from PrevPos on every call, rather than adding small steps,
    ''' keeps repeated mouse-move calls from accumulating rounding or snap errors.
    ''' </summary>
    Private Sub MoveGroup(ByRef CompBuffer As BindingList(Of clComponentObject),
                          ByRef WireBuffer As List(Of clWireObject),
                          ByRef TextBoxBuffer As List(Of clTextBoxObject),
                          ByRef StringBuffer As List(Of clStringObject))
        Try
            ' One snap offset is derived from a single reference object and applied to the
            ' components and wires, so the whole group keeps its internal layout while landing on
            ' the grid.
            Dim SnapOffset As New SizeF(0, 0)

            Dim CompPos As PointF
            If CompBuffer.Count > 0 Then
                ' The first component is the reference. For example, PrevPos (10,10) with a delta
                ' of (7,3) gives a raw position of (17,13); if Point2Grid returns (20,10), the
                ' offset becomes (3,-3) and every component and wire shifts by that same amount.
                Dim RawPos As New PointF(CompBuffer(0).PrevPos.X + m_MouseMovePos.X - m_MouseCopyPos.X,
                                         CompBuffer(0).PrevPos.Y + m_MouseMovePos.Y - m_MouseCopyPos.Y)
                CompPos = Point2Grid(RawPos)
                SnapOffset = New SizeF(CompPos.X - RawPos.X, CompPos.Y - RawPos.Y)
            ElseIf TextBoxBuffer.Count > 0 Then
                Dim nCompPos As PointF = Point2Grid(TextBoxBuffer(0).Location)
                SnapOffset = New SizeF(nCompPos.X - TextBoxBuffer(0).Location.X,
                                       nCompPos.Y - TextBoxBuffer(0).Location.Y)
            ElseIf StringBuffer.Count > 0 Then
                Dim sPos As PointF = StringBuffer(0).Location
                SnapOffset = New SizeF(sPos.X - StringBuffer(0).Location.X,
                                       sPos.Y - StringBuffer(0).Location.Y)
            End If
            'MoveComp
            For N As Integer = 0 To CompBuffer.Count - 1
                Dim Comp = CompBuffer(N)
                Comp.Location = New PointF(Comp.PrevPos.X + m_MouseMovePos.X - m_MouseCopyPos.X + SnapOffset.Width,
                                           Comp.PrevPos.Y + m_MouseMovePos.Y - m_MouseCopyPos.Y + SnapOffset.Height)
                CompBuffer(N) = Comp
            Next
            'MoveWire
            For K As Integer = 0 To WireBuffer.Count - 1
                Dim Wire = WireBuffer(K)
                Dim trans As New System.Drawing.Drawing2D.Matrix
                trans.Translate(m_MouseMovePos.X - m_MouseCopyPos.X + SnapOffset.Width,
                                m_MouseMovePos.Y - m_MouseCopyPos.Y + SnapOffset.Height)
                ' The path is rebuilt from PrevLinePath and translated once, so the transform is
                ' relative to the drag start and not to the previous mouse-move position.
                Wire.LinePath.Reset()
                Wire.LinePath.AddPath(Wire.PrevLinePath, False)
                Wire.LinePath.Transform(trans)
                WireBuffer(K) = Wire
                trans.Dispose()
            Next
            'MoveTextBoxes
            For I As Integer = 0 To TextBoxBuffer.Count - 1
                Dim TB = TextBoxBuffer(I)
                TB.Location = New PointF(TB.PrevPos.X + m_MouseMovePos.X - m_MouseCopyPos.X,
                                                     TB.PrevPos.Y + m_MouseMovePos.Y - m_MouseCopyPos.Y)
                TextBoxBuffer(I) = TB
            Next
            For S As Integer = 0 To StringBuffer.Count - 1
                Dim Ts = StringBuffer(S)
                Ts.Location = New PointF(Ts.PrevPos.X + m_MouseMovePos.X - m_MouseCopyPos.X,
                                                     Ts.PrevPos.Y + m_MouseMovePos.Y - m_MouseCopyPos.Y)
                StringBuffer(S) = Ts
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the current positions of every object on the sheet as the new PrevPos or
    ''' PrevLinePath baseline for the next drag. Auto-connect and an undo snapshot run only when at
    ''' least one object actually moved, so a click without movement adds no undo step.
    ''' </summary>
    Private Sub setObjectsPreviousData()
        Dim Changed As Boolean
        Try
            For N As Integer = 0 To Sheets(curSheet).Component.Count - 1

                Dim Comp = Sheets(curSheet).Component(N)
                If Not Comp.PrevPos.Equals(Comp.Location) Then
                    Changed = True
                    Comp.PrevPos = Comp.Location
                    Sheets(curSheet).Component(N) = Comp
                End If
            Next

            For N As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                Dim Wire = Sheets(curSheet).Wire(N)
                ' Wires are compared point by point because a path has no value equality. A moved
                ' wire is smoothed before its baseline is cloned, so the smoothed shape becomes
                ' the starting point for the next drag.
                If Not (Wire.PrevLinePath.PathPoints.SequenceEqual(Wire.LinePath.PathPoints)) Then
                    Changed = True
                    Wire.Smooth()
                    Wire.PrevLinePath = CType(Wire.LinePath.Clone(), GraphicsPath)
                    Sheets(curSheet).Wire(N) = Wire
                End If
            Next

            For N As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                Dim TB As clTextBoxObject = Sheets(curSheet).TextBox(N)
                If Not TB.Location.Equals(TB.PrevPos) Then
                    Changed = True
                    TB.PrevPos = TB.Location
                    Sheets(curSheet).TextBox(N) = TB
                End If
            Next

            For N As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                Dim Ts As clStringObject = Sheets(curSheet).TextString(N)
                If Not Ts.Location.Equals(Ts.PrevPos) Then
                    Changed = True
                    Ts.PrevPos = Ts.Location
                    Sheets(curSheet).TextString(N) = Ts
                End If
            Next

            If Changed Then

                ' Auto-connect runs before the undo snapshot, so the stored state already includes
                ' any connections made at the new positions.
                autoConnectComponent()
                UndoStore(True)

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Selected on every object from a hit test at Location. Objects that are not hit are
    ''' deselected, and several overlapping objects can end up selected together.
    ''' </summary>
    Private Sub selectSingleObjectAtLocation(Location As PointF)
        Try

            ' A 20-unit pen means a click within about half that width of a wire's line counts as
            ' a hit. Components, text boxes and strings are tested against their filled areas
            ' instead.
            Dim myPen As New Pen(Brushes.Black, 20)
            'Select Component
            For N As Integer = 0 To Sheets(curSheet).Component.Count - 1
                Dim Comp = Sheets(curSheet).Component(N)
                Comp.Selected = Comp.BodyPath.IsVisible(Location)
                Sheets(curSheet).Component(N) = Comp
            Next
            For N As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                Dim Wire = Sheets(curSheet).Wire(N)
                Wire.Selected = Wire.LinePath.IsOutlineVisible(Location, myPen)
                Sheets(curSheet).Wire(N) = Wire
            Next
            myPen.Dispose()

            For N As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                Dim TB As clTextBoxObject = Sheets(curSheet).TextBox(N)
                TB.Selected = TB.SelectPath.IsVisible(Location)
                Sheets(curSheet).TextBox(N) = TB
            Next

            For N As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                Dim Ts As clStringObject = Sheets(curSheet).TextString(N)
                Ts.Selected = Ts.StringPath.IsVisible(Location)
                Sheets(curSheet).TextString(N) = Ts
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the value slider only for a Kontakt component. Otherwise it hides the slider and sets
    ''' Tag to -1, so nothing is linked to it.
    ''' </summary>
    Private Sub showValueTracker(Comp As clComponentObject)

        Try
            If IsNothing(Comp) OrElse Not Comp.CompType = eCompType.Kontakt Then
                ValueTracker.Visible = False
                ValueTracker.Tag = -1
            Else
                Dim minVal As Single, maxVal As Single
                ' A positive value gets the range -10 to twice the value, widened to at least
                ' m_MaxZoom. For example, 50 gives a maximum of 100 unless m_MaxZoom is larger. A
                ' zero or negative value gets a minimum of twice the value, capped at -10, and a
                ' maximum of m_MaxZoom: -20 gives -40, and 0 gives -10.
                If Comp.Outport.Value > 0 Then
                    minVal = -10
                    maxVal = Comp.Outport.Value * 2
                    If maxVal < m_MaxZoom Then maxVal = m_MaxZoom
                Else
                    minVal = Comp.Outport.Value * 2
                    maxVal = m_MaxZoom
                    If minVal > -10 Then minVal = -10
                End If

                ValueTracker.Minimum = CInt(minVal)
                ValueTracker.Maximum = CInt(maxVal)
                ValueTracker.Value = CInt(Comp.Outport.Value)
                ' Tag carries the component ID so the slider can be matched back to the component
                ' it edits.
                ValueTracker.Tag = Comp.ID
                ValueTracker.Visible = True
                m_StatusStrip.Items(0).Text = "Wert:"
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Places the end of the wire being drawn at m_SnapPoint and, if the endpoints are distinct and
    ''' not yet connected, turns it into a real wire on the sheet. Points needs at least two
    ''' entries, because the second-to-last point is adjusted too.
    ''' </summary>
    Private Sub addWire(Finish As Boolean)
        Try
            Dim nodCnt As Integer = newWireObject.Points.Count - 1
            newWireObject.Points(nodCnt) = m_SnapPoint
            ' The second-to-last point takes over one coordinate of the snap point so the last two
            ' segments stay orthogonal. With direction X it takes the snap X, so the run ends
            ' above or below the snap point and the last segment is vertical.
            If m_DrawDir.Dir = eDrawDir.X Then
                newWireObject.Points(nodCnt - 1) = New PointF(m_SnapPoint.X, newWireObject.Points(nodCnt - 1).Y)
            Else
                newWireObject.Points(nodCnt - 1) = New PointF(newWireObject.Points(nodCnt - 1).X, m_SnapPoint.Y)
            End If

            'check if we touch an existing point
            newWireObject.EndNode = getCompPin4Location(m_SnapPoint)
            ' A ComponentID of 0 means no component pin lies at the snap point. In that case the
            ' first existing wire whose 5-unit outline contains the point is used, and the new
            ' wire is extended along it to that wire's end node.
            If newWireObject.EndNode.ComponentID = 0 Then
                'check if we hit an Wire
                Dim myPen As New Pen(Color.Black, 5)
                For Each Wire In Sheets(curSheet).Wire
                    If Wire.LinePath.IsOutlineVisible(m_SnapPoint, myPen) Then
                        finishNewWireObject(Wire)
                        newWireObject.Smooth()
                        Exit For
                    End If
                Next
            End If
            newWireObject.EndNodeNetID = getCompPinNetID(newWireObject.EndNode)

            Dim alreadyConnected As Boolean = ConnectionExists(newWireObject.StartNode,
                                                    newWireObject.EndNode)

            ' A wire from a node to itself, or between nodes already joined, is rejected. The
            ' in-progress wire then stays open unless the caller passed Finish.
            If Not (newWireObject.StartNode.Equals(newWireObject.EndNode)) And Not alreadyConnected Then
                ' mergeNodes supplies the net ID, which is stored on the new wire and on both end
                ' pins before the signal type and the signal propagation are computed for that
                ' net.
                Dim netID As Integer = mergeNodes(newWireObject)
                Dim NewWire As New clWireObject(newWireObject.Points.ToArray())
                NewWire.Nodes.Add(newWireObject.StartNode)
                NewWire.Nodes.Add(newWireObject.EndNode)
                NewWire.Value = getNodeValue(NewWire.Nodes)

                NewWire.NetID = netID
                Sheets(curSheet).Wire.Add(NewWire)
                setWireSignalType(netID, False)

                setCompPinNetID(newWireObject.StartNode, NewWire.NetID)
                setCompPinNetID(newWireObject.EndNode, NewWire.NetID)
                Dim Comp = getCompObj4ID(newWireObject.StartNode.ComponentID)

                runApplicationSignal(NewWire)

                Comp = getCompObj4ID(newWireObject.EndNode.ComponentID)

                runApplicationSignal(NewWire)
                checkCompPinLogic()
                ' A successfully added wire always ends the drawing session and is recorded for
                ' undo.
                Finish = True
                UndoStore(True)
            End If

            If Finish Then
                newWireObject.Clear()
                m_SnapPointActiv = False
                m_WorkingMode = eWorkingMode.None
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Extends newWireObject along the existing wire wo, from the touched segment to whichever end
    ''' of wo is closer by segment index, and takes that end's node as EndNode.
    ''' </summary>
    Private Sub finishNewWireObject(wo As clWireObject)
        Try
            Dim myPen As New Pen(Color.Black, 5) With {
                .StartCap = Drawing.Drawing2D.LineCap.Round,
                .EndCap = Drawing.Drawing2D.LineCap.Round
            }
            'find segment that we touched to create connection point
            For I As Integer = 0 To wo.LinePath.PointCount - 2
                Using gp As New GraphicsPath
                gp.AddLine(wo.LinePath.PathPoints(I), wo.LinePath.PathPoints(I + 1))
                If gp.IsOutlineVisible(m_SnapPoint, myPen) Then
                    ' Segments in the first half walk back toward the start point, and the rest
                    ' walk forward to the last point. For a four-point path, a hit on segment 1 (1
                    ' < 2) appends points 1 and 0 and uses Nodes.First. A hit on segment 2 appends
                    ' point 3 and uses Nodes.Last.
                    If I < wo.LinePath.PointCount / 2 Then
                        For K As Integer = I To 0 Step -1
                            Dim p As New PointF(wo.LinePath.PathPoints(K).X, wo.LinePath.PathPoints(K).Y)
                            newWireObject.Points.Add(p)
                        Next
                        newWireObject.EndNode = wo.Nodes.First
                    Else
                        For K As Integer = I + 1 To wo.LinePath.PointCount - 1
                            Dim p As New PointF(wo.LinePath.PathPoints(K).X, wo.LinePath.PathPoints(K).Y)
                            newWireObject.Points.Add(p)
                        Next
                        newWireObject.EndNode = wo.Nodes.Last
                    End If
                    Exit For
                End If
                End Using
            Next
            myPen.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Marks each wire of the net, or every wire when All is set, as Analog if any pin it touches
    ''' is analog, and as Digital otherwise. Node IDs without a matching component are ignored.
    ''' </summary>
    Private Sub setWireSignalType(NetID As Integer, Optional All As Boolean = False)
        Try
            For W = 0 To Sheets(curSheet).Wire.Count - 1
                If All Or Sheets(curSheet).Wire(W).NetID = NetID Then
                    Dim wo = Sheets(curSheet).Wire(W)
                    Dim sigType As eSignalType = eSignalType.Digital
                    For P = 0 To Sheets(curSheet).Wire(W).Nodes.Count - 1
                        Dim compID As Integer = Sheets(curSheet).Wire(W).Nodes(P).ComponentID
                        Dim pin As Integer = Sheets(curSheet).Wire(W).Nodes(P).Pin
                        Dim comp = getCompObj4ID(compID)
                        If Not IsNothing(comp) Then
                            If comp(pin).SignalType = eSignalType.Analog Then
                                sigType = eSignalType.Analog
                                Exit For
                            End If
                        End If
                    Next
                    wo.SignalType = sigType
                    Sheets(curSheet).Wire(W) = wo
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all objects, or only the selected ones, and only in edit mode. Each list is walked
    ''' from the end so RemoveAt does not shift the indices still to be visited.
    ''' </summary>
    Private Sub removeObjects(onlySelected As Boolean)
        Try

            If m_EditMode Then
                For N As Integer = Sheets(curSheet).Component.Count - 1 To 0 Step -1
                    If Not onlySelected OrElse Sheets(curSheet).Component(N).Selected Then
                        removeWire(Sheets(curSheet).Component(N))
                        ' The editor's handlers are detached before Dispose, so events from a
                        ' removed component no longer reach the editor.
                        RemoveHandler Sheets(curSheet).Component(N).OutPortChanged, AddressOf Component_OutPortChanged
                        RemoveHandler Sheets(curSheet).Component(N).AktorChanged, AddressOf Component_AktorChanged
                        RemoveHandler Sheets(curSheet).Component(N).MotorChanged, AddressOf Component_MotorChanged
                        RemoveHandler Sheets(curSheet).Component(N).MacroChanged, AddressOf Component_MacroChanged
                        RemoveHandler Sheets(curSheet).Component(N).MessageChanged, AddressOf Component_MessageChanged
                        RemoveHandler Sheets(curSheet).Component(N).needRefresh, AddressOf Component_needRefresh
                        RemoveHandler Sheets(curSheet).Component(N).AudioMessage, AddressOf Component_AudioMessage

                        Sheets(curSheet).Component(N).Dispose()
                        Sheets(curSheet).Component.RemoveAt(N)

                    End If
                Next
                For N As Integer = Sheets(curSheet).Wire.Count - 1 To 0 Step -1
                    If Not onlySelected OrElse Sheets(curSheet).Wire(N).Selected Then
                        removeWire(N)

                        Sheets(curSheet).Wire(N).Dispose()
                        Sheets(curSheet).Wire.RemoveAt(N)
                    End If
                Next

                ' Open pin net IDs are reset only after both components and wires are gone, so
                ' pins left without wires do not keep a stale net.
                resetOpenCompPinNetID()
                For N As Integer = Sheets(curSheet).TextBox.Count - 1 To 0 Step -1
                    If Not onlySelected OrElse Sheets(curSheet).TextBox(N).Selected Then
                        Sheets(curSheet).TextBox(N).Dispose()
                        Sheets(curSheet).TextBox.RemoveAt(N)
                    End If
                Next
                For N As Integer = Sheets(curSheet).TextString.Count - 1 To 0 Step -1
                    If Not onlySelected OrElse Sheets(curSheet).TextString(N).Selected Then
                        Sheets(curSheet).TextString.RemoveAt(N)
                    End If
                Next
                checkCompPinLogic()
                checkCompDoubleAktor()

                UndoStore(True)
                ' Indices in m_SelectedObjects are stale after the removals, so the selection
                ' lists are rebuilt here.
                getSelectedObjects()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reflects the selected objects horizontally about the centre of the selection. Nothing
    ''' happens outside edit mode or when no component is selected, even if wires or text are
    ''' selected.
    ''' </summary>
    Private Sub mirrorSelectedObjects()
        Try
            If Not m_EditMode Then
                Exit Sub
            End If
            If m_SelectedObjects.Components.Count = 0 Then
                Exit Sub
            End If

            Dim centerPos As PointF = getSelectedObjectCenter()
            'flip wires
            For I As Integer = 0 To m_SelectedObjects.Wires.Count - 1
                Dim WireIndex As Integer = m_SelectedObjects.Wires(I)
                Dim Wire As clWireObject = Sheets(curSheet).Wire(WireIndex)

                Dim nPoints = New List(Of PointF)
                Dim points = Wire.LinePath.PathPoints
                For Each POint In points
                    ' Each wire point maps to x' = 2·cx - x. With a centre of 100, a point at 80
                    ' moves to 120. The baseline is reset to the mirrored shape so a later drag
                    ' starts from it.
                    Dim dist As Single = centerPos.X - POint.X
                    nPoints.Add(New PointF(centerPos.X + dist, POint.Y))
                Next
                Wire.LinePath.Reset()
                Wire.LinePath.AddLines(nPoints.ToArray())
                Wire.PrevLinePath = CType(Wire.LinePath.Clone(), GraphicsPath)
                Sheets(curSheet).Wire(WireIndex) = Wire
            Next

            'flip Components
            For I As Integer = 0 To m_SelectedObjects.Components.Count - 1
                Dim compIndex As Integer = m_SelectedObjects.Components(I)
                Dim comp As clComponentObject = Sheets(curSheet).Component(compIndex)
                comp.Mirror = Not comp.Mirror
                ' For a component, subtracting its width makes the mirrored box cover the
                ' reflected span. With a centre of 100, X = 60 and width 20, the span 60..80
                ' becomes 120..140. The result is then snapped to the grid.
                Dim dist As Single = (centerPos.X - comp.Location.X) - comp.DrawingSize.Width
                comp.Location = Point2Grid(New PointF(centerPos.X + dist, comp.Location.Y))
                comp.PrevPos = comp.Location
                Sheets(curSheet).Component(compIndex) = comp
                ' The component's wires are updated with zero offsets after the component itself
                ' has been moved and mirrored.
                moveComponentWires(compIndex, 0, 0, True)
            Next
            'flip TextBoxes
            For I As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                Dim TextBoxIndex As Integer = m_SelectedObjects.TextBoxes(I)
                Dim TextBox As clTextBoxObject = Sheets(curSheet).TextBox(TextBoxIndex)
                Dim dist As Single = (centerPos.X - TextBox.Location.X) - TextBox.Size.Width
                TextBox.Location = New PointF(centerPos.X + dist, TextBox.Location.Y)
                TextBox.PrevPos = TextBox.Location
                Sheets(curSheet).TextBox(TextBoxIndex) = TextBox
            Next
            'flip Strings
            For I As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                Dim TextStringIndex As Integer = m_SelectedObjects.Strings(I)
                Dim TextString As clStringObject = Sheets(curSheet).TextString(TextStringIndex)
                ' The string offset is converted to a whole number with CInt before it is applied.
                Dim dist As Integer = CInt((centerPos.X - TextString.Location.X) - TextString.Size.Width)
                TextString.Location = New PointF(centerPos.X + dist, TextString.Location.Y)
                TextString.PrevPos = TextString.Location
                Sheets(curSheet).TextString(TextStringIndex) = TextString
            Next

            ' The undo snapshot is skipped while any mouse button is held down.
            If MouseButtons = MouseButtons.None Then
                UndoStore(True)

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the value of each selected component between 0 and 1. Any non-zero value becomes 0.
    ''' Contacts and buttons flip their output pin, actors and messages flip their first input pin,
    ''' and other types are written back unchanged.
    ''' </summary>
    Private Sub SwitchSelectedComponents()
        Try
            For N = 0 To Sheets(curSheet).Component.Count - 1
                Dim Comp As clComponentObject = Sheets(curSheet).Component(N)
                If Comp.Selected Then
                    Select Case Comp.CompType
                        Case eCompType.Kontakt, eCompType.Taster
                            ' The pin is copied out, changed and assigned back through the
                            ' property, so the new value passes through the component's setter.
                            Dim OutPin As clComponentPin = Comp.Outport
                            OutPin.Value = If(OutPin.Value = 0, 1, 0)
                            Comp.Outport = OutPin
                        Case eCompType.Aktor, eCompType.Meldung
                            Dim InPin As clComponentPin = Comp.Inport(0)
                            InPin.Value = If(InPin.Value = 0, 1, 0)
                            Comp.Inport(0) = InPin
                    End Select
                    Sheets(curSheet).Component(N) = Comp
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With ForceOn, every selected component is enabled. Otherwise each one is inverted on its
    ''' own, so a mixed selection stays mixed. The indices come from m_SelectedObjects, which must
    ''' be current.
    ''' </summary>
    Private Sub ToggleCompEnabled(ForceOn As Boolean)
        Try
            For N As Integer = 0 To m_SelectedObjects.Components.Count - 1
                Dim Comp As clComponentObject = Sheets(curSheet).Component(m_SelectedObjects.Components(N))
                Comp.Enabled = ForceOn Or (Not Comp.Enabled)
                Sheets(curSheet).Component(m_SelectedObjects.Components(N)) = Comp
            Next
            If m_SelectedObjects.Components.Count <> 0 Then
                SaveRequired = True
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the selected-object index lists in list order and swaps them in with a single
    ''' assignment, then updates which tools are enabled. The indices are only valid until the
    ''' sheet's lists change.
    ''' </summary>
    Private Sub getSelectedObjects()
        Try
            Dim oSelectedObjects As New clSelectedObjects

            For N = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(N).Selected Then
                    oSelectedObjects.Components.Add(N)
                End If
            Next

            For N = 0 To Sheets(curSheet).Wire.Count - 1
                If Sheets(curSheet).Wire(N).Selected Then
                    oSelectedObjects.Wires.Add(N)
                End If
            Next
            For N = 0 To Sheets(curSheet).TextBox.Count - 1
                If Sheets(curSheet).TextBox(N).Selected Then
                    oSelectedObjects.TextBoxes.Add(N)
                End If
            Next

            For N = 0 To Sheets(curSheet).TextString.Count - 1
                If Sheets(curSheet).TextString(N).Selected Then
                    oSelectedObjects.Strings.Add(N)
                End If
            Next

            m_SelectedObjects = oSelectedObjects
            setToolsEnabled()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
