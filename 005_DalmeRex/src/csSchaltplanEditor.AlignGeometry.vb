' Provides the schematic editor's geometry helpers for the current sheet (Sheets(curSheet)):
' aligning and pushing selected objects, hit-testing, grid snapping, and lookups by component ID,
' pin or wire. Aligning and pushing change positions and then call moveComponentWires for each
' moved component. Lookups return the first match and signal a miss with -1, Nothing, 0 or
' tNode(0, 0). Component ID 0 means "no component" in node results, and getFreeCompID never issues
' an ID below 101. The zoom helpers map points as (p + Origin) * Zoom and back again with p / Zoom
' - Origin.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.IO


Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Recursion depth counter for PushComponents: it is raised on entry and lowered on exit, and a
    ''' chain of pushes stops once it reaches 1000.
    ''' </summary>
    Private acl As Integer

    ''' <summary>
    ''' Aligns every selected component, text string and text box to one edge of the selection's
    ''' combined bounding box, built from their BodyPath or StringPath outlines.
    ''' </summary>
    Private Sub AlignObjects(ByVal Align As eAlignment)
        Try
            Dim gp As New GraphicsPath
            Dim rg As RectangleF

            ' At least two selected objects of any kind are needed. With fewer there is nothing to
            ' align against, so the path is disposed and the method returns.
            If (m_SelectedObjects.Components.Count + m_SelectedObjects.Strings.Count + m_SelectedObjects.TextBoxes.Count) < 2 Then gp.Dispose() : Exit Sub
            For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                gp.AddPath(Sheets(curSheet).Component(m_SelectedObjects.Components(i)).BodyPath, False)
            Next i
            For i As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                gp.AddPath(Sheets(curSheet).TextString(m_SelectedObjects.Strings(i)).StringPath, False)
            Next i
            For i As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                gp.AddPath(Sheets(curSheet).TextBox(m_SelectedObjects.TextBoxes(i)).BodyPath, False)
            Next i
            ' rg is the union of all selected outlines. Every object is aligned to this one
            ' rectangle, so the edge objects themselves do not move along the aligned axis.
            rg = gp.GetBounds
            Select Case Align
                Case eAlignment.Left
                    For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                        Dim index As Integer = m_SelectedObjects.Components(i), CO As clComponentObject = Sheets(curSheet).Component(index)
                        ' Components are placed 20 units left of rg.Left, while strings and text
                        ' boxes are placed exactly at rg.Left. The same 20-unit offset for
                        ' components only appears in the Right case.
                        CO.Location = New PointF(rg.Left - 20, CO.Location.Y)
                        ' Each edited object is written back into the sheet's collection by index,
                        ' following the same read-modify-store pattern used throughout this file.
                        Sheets(curSheet).Component(index) = CO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                        Dim index As Integer = m_SelectedObjects.Strings(i), SO As clStringObject = Sheets(curSheet).TextString(index)
                        SO.Location = New PointF(rg.Left, SO.Location.Y)
                        Sheets(curSheet).TextString(index) = SO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                        Dim index As Integer = m_SelectedObjects.TextBoxes(i), [TO] As clTextBoxObject = Sheets(curSheet).TextBox(index)
                        [TO].Location = New PointF(rg.Left, [TO].Location.Y)
                        Sheets(curSheet).TextBox(index) = [TO]
                    Next i
                Case eAlignment.Top
                    For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                        Dim index As Integer = m_SelectedObjects.Components(i), CO As clComponentObject = Sheets(curSheet).Component(index)
                        CO.Location = New PointF(CO.Location.X, rg.Top)
                        Sheets(curSheet).Component(index) = CO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                        Dim index As Integer = m_SelectedObjects.Strings(i), SO As clStringObject = Sheets(curSheet).TextString(index)
                        SO.Location = New PointF(SO.Location.X, rg.Top)
                        Sheets(curSheet).TextString(index) = SO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                        Dim index As Integer = m_SelectedObjects.TextBoxes(i), [TO] As clTextBoxObject = Sheets(curSheet).TextBox(index)
                        [TO].Location = New PointF([TO].Location.X, rg.Top)
                        Sheets(curSheet).TextBox(index) = [TO]
                    Next i
                Case eAlignment.Right
                    For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                        Dim index As Integer = m_SelectedObjects.Components(i), CO As clComponentObject = Sheets(curSheet).Component(index)
                        ' For a right alignment the object's left Location is the box's right edge
                        ' minus the object's own outline width. For example, rg.Right = 300 and
                        ' width 60 give X = 300 - 60 - 20 = 220 for a component.
                        CO.Location = New PointF(rg.Right - CO.BodyPath.GetBounds.Width - 20, CO.Location.Y)
                        Sheets(curSheet).Component(index) = CO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                        Dim index As Integer = m_SelectedObjects.Strings(i), SO As clStringObject = Sheets(curSheet).TextString(index)
                        SO.Location = New PointF(rg.Right - SO.StringPath.GetBounds.Width, SO.Location.Y)
                        Sheets(curSheet).TextString(index) = SO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                        Dim index As Integer = m_SelectedObjects.TextBoxes(i), [TO] As clTextBoxObject = Sheets(curSheet).TextBox(index)
                        [TO].Location = New PointF(rg.Right - [TO].BodyPath.GetBounds.Width, [TO].Location.Y)
                        Sheets(curSheet).TextBox(index) = [TO]
                    Next i
                Case eAlignment.Bottom
                    For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                        Dim index As Integer = m_SelectedObjects.Components(i), CO As clComponentObject = Sheets(curSheet).Component(index)
                        ' Bottom alignment works like Right: Location.Y = rg.Bottom - own outline
                        ' height, so that each object's lower edge lands on rg.Bottom.
                        CO.Location = New PointF(CO.Location.X, rg.Bottom - CO.BodyPath.GetBounds.Height)
                        Sheets(curSheet).Component(index) = CO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.Strings.Count - 1
                        Dim index As Integer = m_SelectedObjects.Strings(i), SO As clStringObject = Sheets(curSheet).TextString(index)
                        SO.Location = New PointF(SO.Location.X, rg.Bottom - SO.StringPath.GetBounds.Height)
                        Sheets(curSheet).TextString(index) = SO
                    Next i
                    For i As Integer = 0 To m_SelectedObjects.TextBoxes.Count - 1
                        Dim index As Integer = m_SelectedObjects.TextBoxes(i), [TO] As clTextBoxObject = Sheets(curSheet).TextBox(index)
                        [TO].Location = New PointF([TO].Location.X, rg.Bottom - [TO].BodyPath.GetBounds.Height)
                        Sheets(curSheet).TextBox(index) = [TO]
                    Next i
            End Select
            ' After positions change, each selected component gets a moveComponentWires call with
            ' zero offsets. Strings and text boxes receive no such call.
            For i As Integer = 0 To m_SelectedObjects.Components.Count - 1
                moveComponentWires(m_SelectedObjects.Components(i), 0, 0, False)
            Next i
            gp.Dispose()
            ' Runs only on success: an exception jumps to the handler, and both this call and
            ' gp.Dispose are skipped.
            setObjectsPreviousData()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every other component that overlaps component CompIndex out to the nearest side, then
    ''' recurses on each moved component so that chains of overlaps get resolved.
    ''' </summary>
    Private Sub PushComponents(ByVal CompIndex As Integer)
        Try
            acl += 1
            Dim CO As clComponentObject = Sheets(curSheet).Component(CompIndex)
            ' The overlap test uses Location plus DrawingSize rather than the body outline.
            Dim CompPath As New RectangleF(CO.Location.X, CO.Location.Y, CO.DrawingSize.Width, CO.DrawingSize.Height)
            Dim CompCenter As PointF = getObjectCenter(CompPath)
            Dim PointAngle As Single
            Dim newPos As PointF
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                ' Skips the component being pushed and the component stored in m_PushCompIndex.
                If i <> m_PushCompIndex And i <> CompIndex Then

                    Dim CO1 As clComponentObject = Sheets(curSheet).Component(i)
                    Dim CompPath1 As RectangleF
                    ' In Springback mode, overlap is judged against each component's previous
                    ' position (PrevPos), not its current one, so that displaced parts can return
                    ' when the pusher moves away.
                    If m_PushCompMode = ePushCompMode.Springback Then
                        CompPath1 = New RectangleF(CO1.PrevPos, CO1.DrawingSize)
                    Else
                        CompPath1 = New RectangleF(CO1.Location, CO1.DrawingSize)
                    End If
                    If CompPath.IntersectsWith(CompPath1) Then
                        Dim newCenter As PointF = getObjectCenter(CO1)
                        ' If both centers coincide the angle is forced to 0, which pushes the
                        ' other component to the right.
                        If newCenter.Equals(CompCenter) Then
                            PointAngle = 0
                        Else
                            PointAngle = getPointAngle(CompCenter, newCenter)
                        End If
                        ' The angle from the pusher's center to the other center picks the side.
                        ' Below 45 or above 315 pushes right, 45–135 pushes down, 135–225 pushes
                        ' left and 225–315 pushes up. At the shared bounds 45, 135 and 225 the
                        ' earlier Case wins. Example: pusher at X 0 with width 40 and the other
                        ' center due right gives new X = 40.
                        Select Case PointAngle
                            Case Is > 315, Is < 45
                                newPos = New PointF(CompPath.Right, CO1.Location.Y)
                            Case 45 To 135
                                newPos = New PointF(CO1.Location.X, CompPath.Bottom)
                            Case 135 To 225
                                newPos = New PointF(CompPath.Left - CompPath1.Width, CO1.Location.Y)
                            Case 225 To 315
                                newPos = New PointF(CO1.Location.X, CompPath.Top - CompPath1.Height)
                        End Select
                        CO1.Location = newPos
                        Sheets(curSheet).Component(i) = CO1
                        moveComponentWires(i, 0, 0, False)
                        ' Recursion continues from the moved component until acl reaches 1000. At
                        ' that point this loop ends and the remaining components are not examined.
                        If acl < 1000 Then PushComponents(i) Else Exit For
                    Else
                        ' In Springback mode, a component that no longer overlaps but sits away
                        ' from PrevPos is returned there through VerifyComponentLocation, and its
                        ' wires are then updated.
                        If m_PushCompMode = ePushCompMode.Springback Then
                            If Not CO1.Location.Equals(CO1.PrevPos) Then
                                CO1.Location = VerifyComponentLocation(i, CO1.PrevPos)
                                Sheets(curSheet).Component(i) = CO1
                                moveComponentWires(i, 0, 0, False)
                            End If
                        End If
                    End If
                End If
            Next
            acl -= 1
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears NetID and Value to 0 for every pin on the current sheet that no wire node references.
    ''' Pins that are connected keep their values, although every pin and component is still written
    ''' back.
    ''' </summary>
    Private Sub resetOpenCompPinNetID()
        Try
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                Dim myComponent As clComponentObject = Sheets(curSheet).Component(i)
                For k As Integer = 0 To myComponent.PinCount - 1
                    Dim myPin As clComponentPin = myComponent(k)
                    If Not isCompPinConnected(i, k) Then
                        myPin.NetID = 0
                        myPin.Value = 0
                    End If
                    myComponent(k) = myPin
                Next k
                Sheets(curSheet).Component(i) = myComponent
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests a sheet location and returns the first object found. Components come first, then
    ''' connectable pins, wires, text box outlines and select areas, and finally strings. It returns
    ''' Nothing on a miss or an error.
    ''' </summary>
    Private Function getObjectFromLocation(ByVal Location As PointF) As Object
        ' A 20-wide pen widens thin outlines so that a click near a wire or text box border still
        ' counts. The Finally block disposes it on every return path.
        Dim mp As New Pen(Brushes.Black, 20)
        Try
            Dim gp As GraphicsPath
            Dim cp As clComponentPin

            ' These fields are reset first, so after the call they hold -1 unless a wire or text
            ' box was hit.
            m_ActiveWireObject = -1
            m_ActiveTextBoxObject = -1
            m_ActiveTextBoxSegment = -1

            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i).BodyPath.IsVisible(Location) Then
                    Return Sheets(curSheet).Component(i)
                Else
                    For k As Integer = 0 To Sheets(curSheet).Component(i).PinCount - 1
                        If Sheets(curSheet).Component(i)(k).Connectable Then
                            gp = New GraphicsPath
                            ' The pin hit area is a 20x20 ellipse whose corner is offset by
                            ' m_MaxZoom from the pin location. It is tested against
                            ' m_MouseMovePosNoGrid, not against the Location argument.
                            gp.AddEllipse(New RectangleF(Sheets(curSheet).Component(i)(k).Location.X - m_MaxZoom,
                                                         Sheets(curSheet).Component(i)(k).Location.Y - m_MaxZoom, 20, 20))
                            If gp.IsVisible(m_MouseMovePosNoGrid) Then
                                cp = Sheets(curSheet).Component(i)(k)
                                ' The returned pin copy records its owning component's index in
                                ' Parent so that the caller can find the component.
                                cp.Parent = i
                                gp.Dispose()
                                Return cp
                            Else
                                gp.Dispose()
                            End If
                        End If
                    Next k
                End If
            Next i
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                If Sheets(curSheet).Wire(i).LinePath.IsOutlineVisible(Location, mp) Then
                    mp.Dispose()
                    m_ActiveWireObject = i
                    Return Sheets(curSheet).Wire(i)
                End If
            Next i
            For i As Integer = 0 To Sheets(curSheet).TextBox.Count - 1
                If Sheets(curSheet).TextBox(i).BodyPath.IsOutlineVisible(Location, mp) Then
                    m_ActiveTextBoxObject = i
                    ' An outline hit also records which edge was hit, via getTextBoxSegment. A hit
                    ' inside SelectPath leaves m_ActiveTextBoxSegment at -1.
                    m_ActiveTextBoxSegment = getTextBoxSegment(Sheets(curSheet).TextBox(i), Location)
                    Return Sheets(curSheet).TextBox(i)
                ElseIf Sheets(curSheet).TextBox(i).SelectPath.IsVisible(Location) Then
                    m_ActiveTextBoxObject = i
                    Return Sheets(curSheet).TextBox(i)
                End If
            Next i
            For i As Integer = 0 To Sheets(curSheet).TextString.Count - 1
                If Sheets(curSheet).TextString(i).StringPath.IsVisible(Location) Then
                    Return Sheets(curSheet).TextString(i)
                End If
            Next i
            mp.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            mp.Dispose()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the pin Value of the first node that names a component ID (above 0) which still
    ''' exists on the sheet. It returns 0 when no node resolves.
    ''' </summary>
    Private Function getNodeValue(ByVal Nodes As List(Of tNode)) As Single
        Try
            For i As Integer = 0 To Nodes.Count - 1
                If Nodes(i).ComponentID > 0 Then
                    Dim CO As clComponentObject = getCompObj4ID(Nodes(i).ComponentID)
                    If Not IsNothing(CO) Then
                        Return CO(Nodes(i).Pin).Value
                    End If
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Returns pin Pin of the first component whose ID matches, or Nothing when no component has
    ''' that ID.
    ''' </summary>
    Private Function getCompPinObj(ByVal ID As Integer, ByVal Pin As Integer) As clComponentPin
        Try
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i).ID = ID Then
                    Return Sheets(curSheet).Component(i)(Pin)
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Private Function getCompObj4ID(ByVal ID As Integer) As clComponentObject
        Try
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i).ID = ID Then
                    Return Sheets(curSheet).Component(i)
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Index form of getCompObj4ID: the position in the sheet's component list, or -1 when the ID
    ''' is absent.
    ''' </summary>
    Private Function getComp4ID(ByVal ID As Integer) As Integer
        Try
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                If Sheets(curSheet).Component(i).ID = ID Then
                    Return i
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function


    ''' <summary>
    ''' Returns the index of the first wire carrying NetID ID, or -1.
    ''' </summary>
    Private Function getNet4ID(ByVal ID As Integer) As Integer
        Try
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                If Sheets(curSheet).Wire(i).NetID = ID Then
                    Return i
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' A pin counts as connected when any node of any wire names this component's ID together with
    ''' this pin number.
    ''' </summary>
    Private Function isCompPinConnected(ByVal CompIndex As Integer, ByVal Pin As Integer) As Boolean
        Try
            Dim ID As Integer = Sheets(curSheet).Component(CompIndex).ID
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                For k As Integer = 0 To Sheets(curSheet).Wire(i).Nodes.Count - 1
                    If Sheets(curSheet).Wire(i).Nodes(k).ComponentID = ID AndAlso Sheets(curSheet).Wire(i).Nodes(k).Pin = Pin Then
                        Return True
                    End If
                Next k
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Snaps a point to the grid, stores the result in m_SnapPoint, and sets m_SnapPointActiv when
    ''' a pin or wire lies at the snapped point. On an exception the previous m_SnapPoint is
    ''' returned.
    ''' </summary>
    Private Function Point2Grid(ByVal p As PointF) As PointF
        Try
            ' Shifting by 2 away from zero before rounding biases values near a half step outward.
            ' For example, with m_MaxZoom = 10, X = 23 gives (23 + 2) / 10 = 2.5, and CInt's
            ' banker's rounding makes 2, so gridx = 20.
            Dim uppds As Integer = Math.Sign(p.X) * 2    ' Just to round...
            Dim uppds0 As Integer = Math.Sign(p.Y) * 2   ' Just to round...
            Dim gridx As Integer = 10 * CInt((p.X + uppds) / m_MaxZoom)
            Dim gridy As Integer = 10 * CInt((p.Y + uppds0) / m_MaxZoom)

            m_SnapPoint = New PointF(gridx, gridy)
            m_SnapPointActiv = getSnapPoint()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return m_SnapPoint
    End Function

    Private Function Length2Grid(ByVal Len As Integer) As Integer
        ' Int floors, so lengths round down to a multiple of 10: 27 gives 20, and -15 gives -20.
        Return (10 * Int(Len / 10))
    End Function

    ''' <summary>
    ''' True when a connectable pin lies within m_MaxZoom of m_SnapPoint on both axes, or when
    ''' m_SnapPoint lies on any wire outline drawn with a 5-wide pen.
    ''' </summary>
    Private Function getSnapPoint() As Boolean
        Try
            If Sheets.Count = 0 Then Return False
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                For k As Integer = 0 To Sheets(curSheet).Component(i).PinCount - 1
                    Dim t As Single = Math.Abs(Sheets(curSheet).Component(i)(k).Location.X - m_SnapPoint.X)
                    Dim t1 As Single = Math.Abs(Sheets(curSheet).Component(i)(k).Location.Y - m_SnapPoint.Y)
                    If t < m_MaxZoom And t1 < m_MaxZoom Then
                        If Sheets(curSheet).Component(i)(k).Connectable Then Return True
                    End If
                Next k
            Next i
            Using p As New Pen(Color.Black, 5)
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                Dim WO As clWireObject = Sheets(curSheet).Wire(i)
                If WO.LinePath.IsOutlineVisible(m_SnapPoint, p) Then
                    Return True
                End If
            Next i
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Searches all components for a pin at exactly pt. It returns tNode(0, 0) when none is found,
    ''' relying on component IDs being greater than 0.
    ''' </summary>
    Private Function getCompPin4Location(ByVal pt As PointF) As tNode
        Dim Result As New tNode(0, 0)
        Try
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                Result = getCompPin4Location(pt, i)
                If Result.ComponentID > 0 Then
                    Return Result
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    Private Function getCompPin4Location(ByVal pt As PointF, ByVal CompIndex As Integer) As tNode
        Try
            For i As Integer = 0 To Sheets(curSheet).Component(CompIndex).PinCount - 1
                ' Exact floating-point equality is required here, so pt must already be
                ' grid-snapped like the pin locations.
                If Sheets(curSheet).Component(CompIndex)(i).Location = pt Then
                    Return New tNode(Sheets(curSheet).Component(CompIndex).ID, i)
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return New tNode(0, 0)
    End Function

    ''' <summary>
    ''' Returns the index i of the wire segment from point i to point i+1 that lies within 10 units
    ''' of pos (the 20-wide pen), or -1.
    ''' </summary>
    Private Function getWireSegment(ByVal wo As clWireObject, ByVal pos As PointF) As Integer
        Try
            Dim p As New Pen(Brushes.Black, 20)
            For i As Integer = 0 To wo.LinePath.PointCount - 2
                Dim g As New GraphicsPath
                g.AddLine(wo.LinePath.PathPoints(i), wo.LinePath.PathPoints(i + 1))
                If g.IsOutlineVisible(pos, p) Then
                    g.Dispose()
                    p.Dispose()
                    Return i
                End If
                g.Dispose()
            Next i
            p.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    Private Function getTextBoxSegment(ByVal tx As clTextBoxObject, ByVal pos As PointF) As Integer
        Try
            Dim p As New Pen(Brushes.Black, 20)
            ' A text box outline is closed, so the last segment wraps back to point 0. With 4
            ' points, segment 3 joins point 3 to point 0.
            For i As Integer = 0 To tx.BodyPath.PointCount - 1
                Dim g As New GraphicsPath
                Dim pt As Integer = If(i = tx.BodyPath.PointCount - 1, 0, i + 1)
                g.AddLine(tx.BodyPath.PathPoints(i), tx.BodyPath.PathPoints(pt))
                If g.IsOutlineVisible(pos, p) Then
                    g.Dispose()
                    p.Dispose()
                    Return i
                End If
                g.Dispose()
            Next i
            p.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Builds the bounding rectangle of two points, rounded to integers. Width and height are
    ''' enlarged by 1 so that identical points still give a 1x1 rectangle.
    ''' </summary>
    Private Function getRectangleFromPoints(ByVal pt1 As PointF, ByVal pt2 As PointF) As Rectangle
        Dim r2 As Rectangle
        Try
            Dim Path As New GraphicsPath
            Path.AddLine(pt1, pt2)
            r2 = Rectangle.Round(Path.GetBounds)
            Path.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' If building the path failed, r2 is still the default, and the result is a 1x1 rectangle
        ' at the origin.
        Return New Rectangle(r2.X, r2.Y, r2.Width + 1, r2.Height + 1)
    End Function

    ''' <summary>
    ''' Maps sheet coordinates to view coordinates. With Append order the translate runs first, then
    ''' the scale: (p + Origin) * Zoom. For example, point (10, 5), origin (2, 3) and zoom 2 give
    ''' (24, 16).
    ''' </summary>
    Private Function getZoomPath(ByVal gp As GraphicsPath, ByVal Origin As PointF, ByVal Zoom As Single) As GraphicsPath
        Dim Result As New GraphicsPath
        Dim m As New Drawing2D.Matrix
        Try
            m.Translate(Origin.X, Origin.Y, MatrixOrder.Append)
            m.Scale(Zoom, Zoom, MatrixOrder.Append)
            Result.AddPath(gp, False)
            Result.Transform(m)
            m.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Same mapping as the path overload, applied to a single line from pt1 to pt2.
    ''' </summary>
    Private Function getZoomPath(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal Origin As PointF, ByVal Zoom As Single) As GraphicsPath
        Dim Result As New GraphicsPath
        Dim m As New Drawing2D.Matrix
        Try
            m.Translate(Origin.X, Origin.Y, MatrixOrder.Append)
            m.Scale(Zoom, Zoom, MatrixOrder.Append)
            Result.AddLine(pt1, pt2)
            Result.Transform(m)
            m.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Inverse of getZoomPath: scale by 1/Zoom first, then subtract Origin. (24, 16) with origin
    ''' (2, 3) and zoom 2 returns to (10, 5).
    ''' </summary>
    Private Function getPathZoom(ByVal gp As GraphicsPath, ByVal Origin As PointF, ByVal Zoom As Single) As GraphicsPath
        Dim Result As New GraphicsPath
        Dim m As New Drawing2D.Matrix
        Try
            m.Scale(1 / Zoom, 1 / Zoom, MatrixOrder.Append)
            m.Translate(-Origin.X, -Origin.Y, MatrixOrder.Append)
            Result.AddPath(gp, False)
            Result.Transform(m)
            m.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Transforms one point by adding it as the start of a throwaway line, transforming the path
    ''' and reading back point 0. It gives the same (p + Origin) * Zoom result.
    ''' </summary>
    Private Function getZoomPoint(ByVal pt As PointF, ByVal Origin As PointF, ByVal Zoom As Single) As PointF
        Dim gp As New GraphicsPath
        Dim m As New Drawing2D.Matrix
        Dim Result As PointF
        Try
            m.Translate(Origin.X, Origin.Y, MatrixOrder.Append)
            m.Scale(Zoom, Zoom, MatrixOrder.Append)
            gp.AddLine(pt, New PointF(0, 0))
            gp.Transform(m)
            Result = gp.PathPoints(0)
            gp.Dispose()
            m.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    Private Function getPointZoom(ByVal pt As PointF, ByVal Origin As PointF, ByVal Zoom As Single) As PointF
        ' Unlike getPathZoom, this inverse rounds each coordinate to an integer with CInt. (25,
        ' 17) with origin (2, 3) and zoom 2 gives 12.5 - 2 = 10.5 and 8.5 - 3 = 5.5, both rounded
        ' by banker's rounding to 10 and 6.
        Return New PointF(CInt(pt.X / Zoom - Origin.X), CInt(pt.Y / Zoom - Origin.Y))
    End Function

    ''' <summary>
    ''' Returns the first ID from 101 upward that isUsedCompID reports as free.
    ''' </summary>
    Private Function getFreeCompID() As Integer
        Dim Result As Integer = 100
        Try
            Do
                Result += 1
            Loop While isUsedCompID(Result)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

End Class
