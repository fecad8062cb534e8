' Handles moving, selecting, connecting and removing schematic objects on the sheet
' Sheets(curSheet). A move is computed from each object's stored previous position or path plus an
' offset. Only a call with setPrevPos True commits the move, reroutes attached wires through
' moveComponentWires and records an undo step. Selection is held in each object's Selected flag
' and, where setAllSelectStatus fills it, in the index lists of m_SelectedObjects;
' moveComponentWires reads those lists to decide whether a wire moves with its components. Wire
' removal keeps component pin net IDs in step with the wires and splits a net through
' renameWire4Point when needed. Every method catches its own exceptions and passes them to
' storeException.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class csSchaltplanEditor
    Inherits UserControl


    ''' <summary>
    ''' Shifts every selected wire, component, text box and string by (XOffset, YOffset), measured
    ''' from its stored previous position rather than its current one. Because of this, repeated
    ''' calls during a drag that pass the total offset from the drag start do not add up. Example:
    ''' PrevPos (10,20) with offsets (5,-3) gives Location (15,17); a following call with (6,-3)
    ''' gives (16,17), not (21,14). Passing setPrevPos True makes the new position the base for the
    ''' next move.
    ''' </summary>
    Private Sub moveSelectedObjects(ByVal XOffset As Single, ByVal YOffset As Single, ByVal setPrevPos As Boolean)
        Dim A As Matrix
        Dim i As Integer
        Dim W As clWireObject
        Dim C As clComponentObject
        Dim T As clTextBoxObject
        Dim S As clStringObject
        Try
            ' Outside edit mode nothing moves and no undo step is stored.
            If Not m_EditMode Then Exit Sub
            A = New Matrix
            A.Translate(XOffset, YOffset)
            'move all wires
            For i = 0 To Sheets(curSheet).Wire.Count - 1
                W = Sheets(curSheet).Wire(i)
                If W.Selected Then
                    ' Cloning PrevLinePath before transforming leaves the base path untouched, so
                    ' each translation starts from where the wire was when the drag began.
                    W.LinePath = DirectCast(W.PrevLinePath.Clone, GraphicsPath)
                    W.LinePath.Transform(A)
                    If setPrevPos Then
                        W.PrevLinePath = DirectCast(W.LinePath.Clone, GraphicsPath)
                    End If
                    Sheets(curSheet).Wire(i) = W
                End If
            Next
            'move all components
            For i = 0 To Sheets(curSheet).Component.Count - 1
                C = Sheets(curSheet).Component(i)
                If C.Selected Then
                    C.Location = New PointF(C.PrevPos.X + XOffset, C.PrevPos.Y + YOffset)
                    If setPrevPos Then
                        C.PrevPos = C.Location
                    End If
                    Sheets(curSheet).Component(i) = C
                    ' Wires are rerouted to the component's pins only on the committing call,
                    ' after PrevPos has been updated; during the drag the attached wires keep
                    ' their old shape.
                    If setPrevPos Then
                        moveComponentWires(i)
                    End If
                End If
            Next
            'move all texboxes
            For i = 0 To Sheets(curSheet).TextBox.Count - 1
                If Sheets(curSheet).TextBox(i).Selected Then
                    T = Sheets(curSheet).TextBox(i)
                    T.Location = New PointF(T.PrevPos.X + XOffset, T.PrevPos.Y + YOffset)
                    If setPrevPos Then
                        T.PrevPos = T.Location
                    End If
                    Sheets(curSheet).TextBox(i) = T
                End If
            Next
            'move all strings
            For i = 0 To Sheets(curSheet).TextString.Count - 1
                If Sheets(curSheet).TextString(i).Selected Then
                    S = Sheets(curSheet).TextString(i)
                    S.Location = New PointF(S.PrevPos.X + XOffset, S.PrevPos.Y + YOffset)
                    If setPrevPos Then
                        S.PrevPos = S.Location
                    End If
                    Sheets(curSheet).TextString(i) = S
                End If
            Next
            A.Dispose()
            ' Only the committing call stores an undo snapshot, so one drag gives one undo step
            ' however many intermediate calls it made.
            If setPrevPos Then
                UndoStore(True)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drags one straight segment of a wire to pos while keeping it horizontal or vertical; Segment
    ''' is the index of the segment's first point in LinePath. When the first or last segment is
    ''' dragged, a duplicate of that endpoint is added, so the dragged segment becomes an inner one
    ''' and the end point itself stays put. Because Segment is ByRef, the caller sees the shifted
    ''' index after an insertion at the start.
    ''' </summary>
    Private Sub moveWireSegment(ByRef wo As clWireObject, ByRef Segment As Integer, ByVal pos As PointF)
        Dim P As List(Of PointF)
        Try
            If IsNothing(wo) Then Exit Sub
            ' A Segment of -1 means no segment was hit, and the wire is left alone.
            If Segment = -1 Then Exit Sub
            P = wo.LinePath.PathPoints.ToList
            If Segment = 0 Then
                'add a segment at the beginning of the wire
                P.Insert(0, wo.LinePath.PathPoints(0))
                ' After the insert at index 0, the dragged segment starts one point later.
                Segment = 1
            End If
            ' This test uses the point count of the unchanged path, so on a three-point wire a
            ' dragged first segment, now at index 1, also triggers the end duplicate. Example:
            ' (0,0),(10,0),(10,10) with segment 0 dragged to y=5 gives
            ' (0,0),(0,5),(10,5),(10,10),(10,10).
            If Segment = wo.LinePath.PointCount - 2 Then
                'add a segment at the end of the wire
                P.Add(wo.LinePath.PathPoints(wo.LinePath.PointCount - 1))
            End If
            'move segment
            If P(Segment).Y = P(Segment + 1).Y Then
                'horizontal segment
                P(Segment) = New PointF(P(Segment).X, pos.Y)
                P(Segment + 1) = New PointF(P(Segment + 1).X, pos.Y)
            ElseIf P(Segment).X = P(Segment + 1).X Then
                'vertical segment
                P(Segment) = New PointF(pos.X, P(Segment).Y)
                P(Segment + 1) = New PointF(pos.X, P(Segment + 1).Y)
            End If
            ' A segment that is neither horizontal nor vertical keeps its coordinates, but the
            ' path is still rebuilt, including any endpoint duplicates added above.
            wo.LinePath.Reset()
            wo.LinePath.AddLines(P.ToArray)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes a text box by dragging one edge to pos: 0 is top, 1 right, 2 bottom and 3 left. Top
    ''' and left drags change Location and Size together so that the opposite edge stays fixed.
    ''' Right and bottom drags change only Size, and any other Segment value changes nothing.
    ''' </summary>
    Private Sub moveTextBoxSegment(ByRef tx As clTextBoxObject, ByRef Segment As Integer, ByVal pos As PointF)
        Try
            If IsNothing(tx) Then Exit Sub
            If Segment = -1 Then Exit Sub
            Select Case Segment
                Case 0
                    'Top
                    tx.Size = New SizeF(tx.Size.Width, tx.Location.Y + tx.Size.Height - pos.Y)
                    tx.Location = New PointF(tx.Location.X, pos.Y)
                Case 1
                    'Right
                    tx.Size = New SizeF(pos.X - tx.Location.X, tx.Size.Height)
                Case 2
                    'Bottom
                    tx.Size = New SizeF(tx.Size.Width, pos.Y - tx.Location.Y)
                Case 3
                    'Left
                    tx.Size = New SizeF(tx.Location.X + tx.Size.Width - pos.X, tx.Size.Height)
                    tx.Location = New PointF(pos.X, tx.Location.Y)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reshapes the wires in the nets of component CompIndex so that their ends meet its pins again
    ''' after it has moved. Every wire whose NetID matches one of the component's connected pins is
    ''' processed. When both end components of a wire are in m_SelectedObjects.Components and
    ''' MoveTogether is True, the whole wire is translated from PrevLinePath by the offsets.
    ''' Otherwise its points are laid out again as right-angled segments, and any end node on this
    ''' component is snapped to its pin.
    ''' </summary>
    Private Sub moveComponentWires(ByVal CompIndex As Integer, Optional ByVal XOffset As Single = 0, Optional ByVal YOffset As Single = 0, Optional ByVal MoveTogether As Boolean = True)
        Dim comp As clComponentObject
        Dim nets As List(Of Integer)
        Dim i As Integer
        Dim cp As clComponentPin
        Try
            comp = Sheets(curSheet).Component(CompIndex)
            'Find all nets connected to the component
            nets = New List(Of Integer)
            For i = 0 To comp.PinCount - 1
                cp = comp.Pins(i)
                ' A NetID of 0 or less marks an unconnected pin; when no pin is connected, the
                ' method returns without touching any wire.
                If cp.NetID > 0 Then
                    nets.Add(cp.NetID)
                End If
            Next
            If nets.Count = 0 Then Exit Sub
            'Find the wires in those nets and adjust the linepath
            For Each wo In Sheets(curSheet).Wire
                If nets.Contains(wo.NetID) Then
                    ' Each wire is expected to have at least two nodes, the first and second being
                    ' its two ends.
                    Dim cid1 As Integer = getComp4ID(wo.Nodes(0).ComponentID)
                    Dim cid2 As Integer = getComp4ID(wo.Nodes(1).ComponentID)
                    Dim WireAndComponentMove As Boolean
                    WireAndComponentMove = False
                    ' With the default offsets of 0, as used by moveSelectedObjects and
                    ' editProperties, this branch resets the wire to a copy of its PrevLinePath.
                    If m_SelectedObjects.Components.Contains(cid1) AndAlso m_SelectedObjects.Components.Contains(cid2) AndAlso MoveTogether Then
                        WireAndComponentMove = True
                    End If
                    If WireAndComponentMove Then
                        'select the whole wire and move it
                        Dim A As Matrix
                        A = New Matrix
                        A.Translate(XOffset, YOffset)
                        Dim X As clWireObject = wo
                        wo.LinePath = DirectCast(X.PrevLinePath.Clone, GraphicsPath)
                        wo.LinePath.Transform(A)
                    Else
                        'Move the end of the line
                        Dim P() As PointF
                        Dim startpoint As PointF
                        Dim endpoint As PointF
                        Dim halfpos As PointF
                        'first copy the points to a new array
                        If wo.LinePath.PointCount = 2 Then
                            startpoint = wo.LinePath.PathPoints.First
                            endpoint = wo.LinePath.PathPoints.Last
                            halfpos = New PointF(Length2Grid((startpoint.X + endpoint.X) / 2), Length2Grid((startpoint.Y + endpoint.Y) / 2))
                            P = New PointF() {startpoint, halfpos, halfpos, endpoint}
                        Else
                            P = wo.LinePath.PathPoints.ToArray
                        End If
                        ' An odd point count gets its first point duplicated at index 1, so five
                        ' points become six and the first segment has zero length.
                        If P.Count Mod 2 = 1 Then
                            'make the array even
                            Dim pl As List(Of PointF)
                            pl = P.ToList
                            pl.Insert(1, P.First)
                            P = pl.ToArray
                        End If
                        'Make sure no parallel lines (on top of each other) are in the array by removing the double coordinate
                        For i = 1 To P.Count - 2
                            If P(i).X <> P(i - 1).X And P(i).Y <> P(i - 1).Y Then
                                P(i - 1).X = P(i).X
                            End If
                        Next
                        'find wires attached to this component, adjust them.
                        Dim n1 As tNode = wo.Nodes(0)
                        Dim n2 As tNode = wo.Nodes(1)
                        ' Only ends that belong to this component are snapped; other wires in the
                        ' same net keep their ends and only get the right-angle clean-up above.
                        If n1.ComponentID = comp.ID Then
                            P(0) = comp.Pins(n1.Pin).Location 'move start pos to component
                            ' Giving the neighbouring point the pin's Y makes the first segment
                            ' horizontal.
                            P(1) = New PointF(P(1).X, P(0).Y) 'maintain right angle, move next point if neccessary
                        End If
                        Dim Entries As Integer
                        Entries = P.Count - 1
                        If n2.ComponentID = comp.ID Then
                            P(Entries) = comp.Pins(n2.Pin).Location ' move end pos to component
                            ' The last segment is made horizontal in the same way, using the last
                            ' pin location.
                            P(Entries - 1) = New PointF(P(Entries - 1).X, P(Entries).Y) 'maintain right angle
                        End If
                        'redraw the line
                        wo.LinePath.Reset()
                        wo.LinePath.AddLines(P)
                        wo.Smooth()
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Connects each unconnected, connectable pin of every selected component to an unconnected,
    ''' connectable pin of another component at the same location. Each match gets a new zero-length
    ''' wire at that pin location, with its own free net ID written into both pins. Both components
    ''' are then executed after the signal runs, and checkCompPinLogic runs once after every
    ''' component has been scanned.
    ''' </summary>
    Private Sub autoConnectComponent()
        Dim W As clWireObject
        Dim p1 As tNode
        Dim p2 As tNode
        Try
            For i1 = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i1).Selected Then
                    For i2 = 0 To Sheets(curSheet).Component(i1).PinCount - 1
                        If Not isCompPinConnected(i1, i2) Then
                            If Sheets(curSheet).Component(i1).Pins(i2).Connectable Then
                                'test if wire endpoint touches a component pin
                                For i3 = 0 To Sheets(curSheet).Component.Count - 1
                                    ' A component is never connected to itself.
                                    If i3 <> i1 Then
                                        p1 = getCompPin4Location(Sheets(curSheet).Component(i1).Pins(i2).Location, i3)
                                        ' getCompPin4Location reports a hit through a ComponentID
                                        ' above 0; p1.Pin then indexes a pin of component i3.
                                        If p1.ComponentID > 0 Then
                                            'Found component pin, check if unconnected and if it is connectable
                                            If Not isCompPinConnected(i3, p1.Pin) Then
                                                If Sheets(curSheet).Component(i3).Pins(p1.Pin).Connectable Then
                                                    'connection is possible 
                                                    W = New clWireObject(Sheets(curSheet).Component(i1).Pins(i2).Location, Sheets(curSheet).Component(i1).Pins(i2).Location)
                                                    p2 = New tNode(Sheets(curSheet).Component(i1).ID, i2)
                                                    ' The other component's pin becomes the first node
                                                    ' and the selected component's pin the second.
                                                    W.Nodes.Add(p1)
                                                    W.Nodes.Add(p2)
                                                    W.Value = getNodeValue(W.Nodes)
                                                    W.NetID = getFreeNetID()
                                                    Sheets(curSheet).Wire.Add(W)
                                                    setWireSignalType(W.NetID, False)
                                                    setCompPinNetID(p1, W.NetID)
                                                    setCompPinNetID(p2, W.NetID)
                                                    runApplicationSignal(W)
                                                    runApplicationSignal(W)
                                                    Sheets(curSheet).Component(i1).Execute()
                                                    Sheets(curSheet).Component(i3).Execute()
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next
            checkCompPinLogic()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Selected flag of every object on the sheet to Value and rebuilds m_SelectedObjects
    ''' to match. The index lists are reset first, so deselecting leaves them empty, and selecting
    ''' fills each list with every index from 0 to Count-1 of its object type. The stored indices
    ''' are list positions, so they go stale once objects are added or removed.
    ''' </summary>
    Private Sub setAllSelectStatus(ByVal Value As Boolean)
        Dim i As Integer
        Dim C As clComponentObject
        Dim W As clWireObject
        Dim T As clTextBoxObject
        Dim S As clStringObject
        Try
            m_SelectedObjects.Reset()
            'mark all components
            i = 0
            Do While i <= Sheets(curSheet).Component.Count - 1
                C = Sheets(curSheet).Component(i)
                C.Selected = Value
                Sheets(curSheet).Component(i) = C
                If Value Then
                    m_SelectedObjects.Components.Add(i)
                End If
                i = i + 1
            Loop
            'mark all Wires
            i = 0
            Do While i <= Sheets(curSheet).Wire.Count - 1
                W = Sheets(curSheet).Wire(i)
                W.Selected = Value
                Sheets(curSheet).Wire(i) = W
                If Value Then
                    m_SelectedObjects.Wires.Add(i)
                End If
                i = i + 1
            Loop
            'mark all TextBoxes
            i = 0
            Do While i <= Sheets(curSheet).TextBox.Count - 1
                T = Sheets(curSheet).TextBox(i)
                T.Selected = Value
                Sheets(curSheet).TextBox(i) = T
                If Value Then
                    m_SelectedObjects.TextBoxes.Add(i)
                End If
                i = i + 1
            Loop
            'mark all Strings
            i = 0
            Do While i <= Sheets(curSheet).TextString.Count - 1
                S = Sheets(curSheet).TextString(i)
                S.Selected = Value
                Sheets(curSheet).TextString(i) = S
                If Value Then
                    m_SelectedObjects.Strings.Add(i)
                End If
                i = i + 1
            Loop

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Marks every wire that carries NetID as selected. It never clears the flag of any other wire
    ''' and does not update m_SelectedObjects, so it adds to an existing selection.
    ''' </summary>
    Private Sub selectNetIDWire(ByVal NetID As Integer)
        Dim W As clWireObject
        Try
            For i = 0 To Sheets(curSheet).Wire.Count - 1
                W = Sheets(curSheet).Wire(i)
                If W.NetID = NetID Then
                    W.Selected = True
                    Sheets(curSheet).Wire(i) = W
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the Selected flag of every object from the rubber band m_SelectingBox, which
    ''' replaces any earlier selection; m_SelectedObjects is not changed here.
    ''' </summary>
    Private Sub selectObjectsInBox()
        '
        ' Selects all objects inside or crossing with the selection box
        '
        Dim WarningFlag As Integer
        Dim SelectBoxPath As GraphicsPath
        Dim C As clComponentObject
        Dim W As clWireObject
        Dim T As clTextBoxObject
        Dim S As clStringObject
        Dim RBox As RectangleF
        Try
            SelectBoxPath = New GraphicsPath
            SelectBoxPath.AddRectangle(m_SelectingBox)
            ' The box goes through getPathZoom with m_Origin and m_Zoom before any point is tested
            ' against it.
            SelectBoxPath = getPathZoom(SelectBoxPath, m_Origin, m_Zoom)
            'mark all components
            For i = 0 To Sheets(curSheet).Component.Count - 1
                C = Sheets(curSheet).Component(i)
                ' WarningFlag counts how many points of the body path lie inside the box.
                WarningFlag = 0
                For i1 = 0 To C.BodyPath.PointCount - 1
                    If SelectBoxPath.IsVisible(C.BodyPath.PathPoints(i1)) Then WarningFlag += 1
                Next
                ' In Overlap mode every body point must be inside the box; in any other mode one
                ' point inside is enough. Example: a body of 4 points with 3 inside is selected
                ' only outside Overlap mode. An empty path counts as fully inside in Overlap mode,
                ' since 0 equals 0.
                If m_SelectingBoxMode = eSelectingBoxMode.Overlap Then
                    C.Selected = WarningFlag = C.BodyPath.PointCount
                Else
                    'Enclosing
                    C.Selected = WarningFlag > 0
                End If
                Sheets(curSheet).Component(i) = C
            Next
            'mark all Wires
            For i = 0 To Sheets(curSheet).Wire.Count - 1
                W = Sheets(curSheet).Wire(i)
                WarningFlag = 0
                For i1 = 0 To W.LinePath.PointCount - 1
                    If SelectBoxPath.IsVisible(W.LinePath.PathPoints(i1)) Then WarningFlag += 1
                Next
                ' Wires follow the same rule as components, using their line points.
                If m_SelectingBoxMode = eSelectingBoxMode.Overlap Then
                    W.Selected = WarningFlag = W.LinePath.PointCount
                Else
                    W.Selected = WarningFlag > 0
                End If
                Sheets(curSheet).Wire(i) = W
            Next
            'mark all TextBoxes
            For i = 0 To Sheets(curSheet).TextBox.Count - 1
                T = Sheets(curSheet).TextBox(i)
                ' Text boxes ignore the mode: any overlap between their SelectPath bounds and the
                ' box bounds selects them.
                RBox = T.SelectPath.GetBounds
                With SelectBoxPath.GetBounds
                    T.Selected = .IntersectsWith(RBox)
                End With
                Sheets(curSheet).TextBox(i) = T
            Next
            'mark all Strings
            For i = 0 To Sheets(curSheet).TextString.Count - 1
                S = Sheets(curSheet).TextString(i)
                ' A string is selected only when its centre from getObjectCenter lies inside the
                ' box, whatever the mode.
                S.Selected = SelectBoxPath.IsVisible(getObjectCenter(S))
                Sheets(curSheet).TextString(i) = S
            Next

            SelectBoxPath.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Updates pin net IDs and values for the removal of wire WireIndex; the wire itself stays in
    ''' Sheets(curSheet).Wire. The handling depends on how many other wires share its NetID. With
    ''' none, the pin at each of its nodes is cleared. With one, a node's pin is cleared only if the
    ''' other wire does not also end on that pin. With more, the wires reached from the start point
    ''' get a fresh net ID, which splits the net. The pin at the end point is then cleared unless
    ''' another wire of the old net, renamed or not, still names it.
    ''' </summary>
    Private Sub removeWire(ByVal WireIndex As Integer)
        Dim W As clWireObject
        Dim IL As List(Of Integer)
        Dim ConnCount As Integer
        Dim i As Integer
        Dim i1 As Integer
        Dim NodeCompID As Integer
        Dim NodeCompPin As Integer
        Dim CWO As clWireObject
        Dim cn As Integer
        Dim cp As Integer
        Dim Exist As Boolean
        Dim Node As tNode
        Dim InnerWires As Boolean
        Try
            W = Sheets(curSheet).Wire(WireIndex)
            'Found all wires in the same net id
            IL = New List(Of Integer)
            For i = 0 To Sheets(curSheet).Wire.Count - 1
                If Sheets(curSheet).Wire(i).NetID = W.NetID Then
                    If WireIndex <> i Then
                        IL.Add(i)
                    End If
                End If
            Next
            ConnCount = IL.Count
            Select Case ConnCount
                Case 0
                    'nothing connected to the wire (due to DC selector, the other end is not connected)
                    'Just remove the wire connection from the node, all connected components
                    For i = 0 To W.Nodes.Count - 1
                        setCompPinNetID(W.Nodes(i), 0)
                        setCompPinValue(W.Nodes(i), 0)
                    Next
                Case 1
                    ' only 1 wire connected or unconnected
                    ' Flag the input and output component nodes if not more connected
                    For i = 0 To W.Nodes.Count - 1
                        NodeCompID = W.Nodes(i).ComponentID
                        NodeCompPin = W.Nodes(i).Pin
                        Exist = False
                        ' Exist records whether the remaining wire has a node on the same
                        ' component and pin.
                        For i1 = 0 To IL.Count - 1
                            CWO = Sheets(curSheet).Wire(IL(i1))
                            For i2 = 0 To CWO.Nodes.Count - 1
                                Node = CWO.Nodes(i2)
                                cn = Node.ComponentID
                                cp = Node.Pin
                                If cn = NodeCompID AndAlso cp = NodeCompPin Then
                                    Exist = True
                                End If
                            Next
                        Next
                        If Not Exist Then
                            'nothing else connected
                            setCompPinNetID(W.Nodes(i), 0)
                            setCompPinValue(W.Nodes(i), 0)
                        End If
                    Next
                Case Else
                    ' More than 1 wire connected
                    ' Rename the NetID of all wires connected to the endpoint first
                    Dim Point1 As PointF
                    Dim Point2 As PointF
                    Dim newNetID As Integer
                    Point1 = W.LinePath.PathPoints(0)
                    Point2 = W.LinePath.PathPoints(W.LinePath.PointCount - 1)
                    newNetID = getFreeNetID()
                    ' Only wires chained end to end from the start point get the new ID; wires
                    ' reached only from the end point keep the old one.
                    renameWire4Point(IL, Point1, W.NetID, newNetID)
                    'Check if the end point is still connected. return 0 if not
                    Node = getCompPin4Location(Point2)
                    InnerWires = False
                    For i = 0 To IL.Count - 1
                        If WireIndex <> IL(i) Then
                            For i1 = 0 To Sheets(curSheet).Wire(IL(i)).Nodes.Count - 1
                                If Sheets(curSheet).Wire(IL(i)).Nodes(i1).ComponentID = Node.ComponentID AndAlso Sheets(curSheet).Wire(IL(i)).Nodes(i1).Pin = Node.Pin Then
                                    InnerWires = True
                                End If
                            Next
                        End If
                    Next
                    'if no other wire connects to the component pin, reset NetID
                    If Not InnerWires Then
                        setCompPinNetID(Node, 0)
                    End If
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every wire attached to any pin of Comp by calling the per-pin overload once for each
    ''' pin index.
    ''' </summary>
    Private Sub removeWire(ByVal Comp As clComponentObject)
        Dim i As Integer
        Try
            For i = 0 To Comp.PinCount - 1
                removeWire(Comp.ID, i)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the component's connections on one pin and deletes every wire that has a node on that
    ''' component ID and pin. If no component has the ID, the clearing is skipped, but its wires are
    ''' still searched.
    ''' </summary>
    Private Sub removeWire(ByVal CompId As Integer, ByVal Pin As Integer)
        Dim C As clComponentObject
        Dim i As Integer
        Dim W As clWireObject
        Dim NDel As Boolean
        Dim i1 As Integer
        Try
            C = getCompObj4ID(CompId)
            If Not IsNothing(C) Then
                C.RemoveConnections(Pin)
            End If
            ' Iterating from the end keeps RemoveAt from shifting wires that have not been checked
            ' yet.
            For i = Sheets(curSheet).Wire.Count - 1 To 0 Step -1
                W = Sheets(curSheet).Wire(i)
                NDel = False
                For i1 = 0 To W.Nodes.Count - 1
                    If W.Nodes(i1).ComponentID = CompId And W.Nodes(i1).Pin = Pin Then
                        NDel = True
                        Exit For
                    End If
                Next
                If NDel Then
                    Sheets(curSheet).Wire(i).Dispose()
                    Sheets(curSheet).Wire.RemoveAt(i)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gives newNetID to every wire in WireList that holds oldNetID and has either end at pt, then
    ''' repeats from both ends of each renamed wire, so a whole chain of connected wires changes
    ''' net. The recursion ends because a wire is renamed only while it still holds oldNetID, so
    ''' newNetID must differ from oldNetID. Example: wires A from p to q and B from q to r, both in
    ''' net 5. Starting at p renames A, the call at q renames B, and the call at r finds nothing
    ''' left. Points match only when their coordinates are exactly equal.
    ''' </summary>
    Private Sub renameWire4Point(ByVal WireList As List(Of Integer), ByVal pt As PointF, ByVal oldNetID As Integer, ByVal newNetID As Integer)
        '
        ' recurring function to rename NetIDs of wires with endpoint at pt
        Dim W As clWireObject
        Dim ptc1 As PointF
        Dim ptc2 As PointF
        Try
            For i = 0 To WireList.Count - 1
                W = Sheets(curSheet).Wire(WireList(i))
                ptc1 = W.LinePath.PathPoints(0)
                ptc2 = W.LinePath.PathPoints(W.LinePath.PointCount - 1)
                If pt.Equals(ptc1) Or pt.Equals(ptc2) Then
                    If W.NetID = oldNetID Then
                        W.NetID = newNetID
                        Sheets(curSheet).Wire(WireList(i)) = W
                        ' Both end pins of a renamed wire take the new ID, so the component pins
                        ' stay in step with their wires.
                        setCompPinNetID(W.Nodes(0), newNetID)
                        setCompPinNetID(W.Nodes(1), newNetID)
                        'recurring call test endpoints
                        renameWire4Point(WireList, ptc1, oldNetID, newNetID)
                        renameWire4Point(WireList, ptc2, oldNetID, newNetID)
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the property editor for the first selected object only, checking components first,
    ''' then text boxes, then strings.
    ''' </summary>
    Private Sub editProperties()
        'Assume one item is selected
        Try
            For i = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i).Selected Then
                    editProperties(Sheets(curSheet).Component(i))
                    ' After a component is edited, its attached wires are snapped back to its pin
                    ' locations.
                    moveComponentWires(i)
                    Exit Sub
                End If
            Next
            For i = 0 To Sheets(curSheet).TextBox.Count - 1
                If Sheets(curSheet).TextBox(i).Selected Then
                    editProperties(Sheets(curSheet).TextBox(i))
                    Exit Sub
                End If
            Next
            For i = 0 To Sheets(curSheet).TextString.Count - 1
                If Sheets(curSheet).TextString(i).Selected Then
                    editProperties(Sheets(curSheet).TextString(i))
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

End Class
