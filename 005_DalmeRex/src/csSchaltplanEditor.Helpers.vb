Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

#Region "Registry"

    ''' <summary>
    ''' Reads back the sheets that saveObjectsToReg wrote under Schematics\Sheets. Without saved
    ''' sheets the current sheets stay as they are.
    ''' </summary>
    Public Sub loadObjectsFromReg()
        ' The new sheets are built completely before the current ones are touched. If a read or
        ' parse throws partway, the catch below takes it and the sheets on screen stay as they
        ' were.
        Try
            Dim SheetKeys As String() = readRegistrySubKeys("Schematics\Sheets")
            ' A missing or empty Sheets key ends the load here, before anything is disposed or
            ' reset.
            If IsNothing(SheetKeys) OrElse SheetKeys.Length = 0 Then Exit Sub

            ' Loaded sheets are collected here first. The old sheets are disposed and replaced
            ' only after every saved sheet has been read.
            Dim newSheets As New List(Of clSheet)
            For Each SheetKey As String In SheetKeys
                Dim regSheetsKey As String = "Schematics\Sheets\" & SheetKey
                ' A sheet without a stored Name takes its subkey name, such as "0".
                Dim sheet As New clSheet(readRegistryValue(Of String)(regSheetsKey, "Name", SheetKey))
                setStartUpList("Lade Schaltplan " & sheet.Name, 1)

                ' getNumberedSubKeys returns the subkeys in numeric order, so the components are
                ' read back in the order they were numbered.
                For Each CompKey As String In getNumberedSubKeys(regSheetsKey & "\Components")
                    Dim regCompKey As String = regSheetsKey & "\Components\" & CompKey
                    ' The type is stored by its enum name and parsed back. A missing value falls
                    ' back to eCompType.Und. A name that eCompType does not contain makes
                    ' Enum.Parse throw, which ends the whole load in the catch.
                    Dim CompType As eCompType = [Enum].Parse(GetType(eCompType), readRegistryValue(Of String)(regCompKey, "CompType", eCompType.Und.ToString))
                    ' A missing coordinate places the component at 0 on that axis.
                    Dim Location As New PointF(readRegistryValue(Of Single)(regCompKey, "LocationX", 0), readRegistryValue(Of Single)(regCompKey, "LocationY", 0))
                    ' The saved value "InputCount" fills the property InportCount. Tuning values
                    ' missing from the registry take the editor's m_Defaults, so values saved
                    ' earlier keep working when new fields appear.
                    Dim Comp As New clComponentObject(CompType, Location, False) With {
                        .ID = readRegistryValue(Of Integer)(regCompKey, "ID", 0),
                        .InportCount = readRegistryValue(Of Integer)(regCompKey, "InputCount", 1),
                        .Mirror = readRegistryValue(Of Boolean)(regCompKey, "Mirror", False),
                        .AktorName = readRegistryValue(Of String)(regCompKey, "AktorName", ""),
                        .MacroName = readRegistryValue(Of String)(regCompKey, "MacroName", ""),
                        .Message = readRegistryValue(Of String)(regCompKey, "Message", ""),
                        .ShowMessage = readRegistryValue(Of Boolean)(regCompKey, "ShowMessage", False),
                        .SensorName = readRegistryValue(Of String)(regCompKey, "SensorName", ""),
                        .SchwelleMin = readRegistryValue(Of Single)(regCompKey, "SchwelleMin", m_Defaults.SchwelleMin),
                        .SchwelleMax = readRegistryValue(Of Single)(regCompKey, "SchwelleMax", m_Defaults.SchwelleMax),
                        .Gain = readRegistryValue(Of Single)(regCompKey, "Gain", m_Defaults.Gain),
                        .PWMInterval = readRegistryValue(Of Integer)(regCompKey, "PWMInterval", m_Defaults.PWMInterval),
                        .ReglerTimeTn = readRegistryValue(Of Integer)(regCompKey, "ReglerTimeTn", m_Defaults.ReglerTimeTn),
                        .Counter = readRegistryValue(Of Integer)(regCompKey, "Counter", 0),
                        .CntMax = readRegistryValue(Of Integer)(regCompKey, "CntMax", m_Defaults.CntMax),
                        .tCntMax = readRegistryValue(Of Integer)(regCompKey, "tCntMax", m_Defaults.tCntMax),
                        .ImpulsOn = readRegistryValue(Of Integer)(regCompKey, "ImpulsOn", m_Defaults.ImpulsOn),
                        .ImpulsOff = readRegistryValue(Of Integer)(regCompKey, "ImpulsOff", m_Defaults.ImpulsOff),
                        .DurationOn = readRegistryValue(Of Integer)(regCompKey, "DurationOn", m_Defaults.DurationOn),
                        .DurationOff = readRegistryValue(Of Integer)(regCompKey, "DurationOff", m_Defaults.DurationOff),
                        .EdgeUp = readRegistryValue(Of Boolean)(regCompKey, "EdgeUp", m_Defaults.EdgeUp),
                        .EdgeDown = readRegistryValue(Of Boolean)(regCompKey, "EdgeDown", m_Defaults.EdgeDown),
                        .AudioDevice = readRegistryValue(Of String)(regCompKey, "AudioDevice", ""),
                        .VoiceActive = readRegistryValue(Of Boolean)(regCompKey, "VoiceActive", False),
                        .VoiceAlarmMedia = readRegistryValue(Of String)(regCompKey, "VoiceAlarmMedia", ""),
                        .VoiceRepeat = readRegistryValue(Of Integer)(regCompKey, "VoiceRepeat", 0),
                        .VoicePause = readRegistryValue(Of Integer)(regCompKey, "VoicePause", Grid),
                        .VoiceActionEventOn = readRegistryValue(Of Boolean)(regCompKey, "VoiceActionEventOn", True),
                        .VoiceActionEventOff = readRegistryValue(Of Boolean)(regCompKey, "VoiceActionEventOff", False)
                    }
                    ' Each voice setting falls back to the value the component already holds, so a
                    ' missing entry keeps the component's own default.
                    Comp.VoiceSettings.Speaker = readRegistryValue(Of String)(regCompKey, "VoiceName", Comp.VoiceSettings.Speaker)
                    Comp.VoiceSettings.Volume = readRegistryValue(Of Integer)(regCompKey, "VoiceVolume", Comp.VoiceSettings.Volume)
                    Comp.VoiceSettings.Pitch = readRegistryValue(Of Integer)(regCompKey, "VoicePitch", Comp.VoiceSettings.Pitch)
                    Comp.VoiceSettings.Rate = readRegistryValue(Of Single)(regCompKey, "VoiceSpeakingRate", Comp.VoiceSettings.Rate)

                    ' Only Zeit components carry a time program. When none is stored, the default
                    ' string is built from the component's current list, so parsing it yields that
                    ' list again.
                    If CompType = eCompType.Zeit Then
                        Comp.TimeProgs = TimeProgListFromString(readRegistryValue(Of String)(regCompKey, "TimeProg", TimeProgsListToString(Comp.TimeProgs)))
                    End If

                    ' The pin count comes from Pins\Count (0 when missing). The loop expects the
                    ' component to already hold at least that many pins, since it indexes them
                    ' directly.
                    For p As Integer = 0 To readRegistryValue(Of Integer)(regCompKey & "\Pins", "Count", 0) - 1
                        ' The pin is taken out, changed and stored back, so the new NetID reaches
                        ' the component even if clComponentPin is a value type.
                        Dim Pin As clComponentPin = Comp.Pins(p)
                        Pin.NetID = readRegistryValue(Of Integer)(regCompKey & "\Pins\" & p.ToString, "NetID", 0)
                        Comp.Pins(p) = Pin
                    Next

                    ' A Wert component's constant lives on its outport. It is restored with the
                    ' same take-out, change, store-back step as the pins.
                    If CompType = eCompType.Wert Then
                        Dim outPin As clComponentPin = Comp.Outport
                        outPin.Value = readRegistryValue(Of Single)(regCompKey, "Wert", 0)
                        Comp.Outport = outPin
                    End If
                    ' Enabled is applied after the pins and the value are in place.
                    Comp.Enabled = readRegistryValue(Of Boolean)(regCompKey, "Enabled", True)

                    ' Loaded components get their event handlers here, because they are built
                    ' directly rather than through the editor's usual way of adding components.
                    AddHandler Comp.OutPortChanged, AddressOf Component_OutPortChanged
                    AddHandler Comp.AktorChanged, AddressOf Component_AktorChanged
                    AddHandler Comp.MotorChanged, AddressOf Component_MotorChanged
                    AddHandler Comp.MacroChanged, AddressOf Component_MacroChanged
                    AddHandler Comp.MessageChanged, AddressOf Component_MessageChanged
                    AddHandler Comp.needRefresh, AddressOf Component_needRefresh
                    AddHandler Comp.AudioMessage, AddressOf Component_AudioMessage
                    sheet.Component.Add(Comp)
                Next

                ' A wire is rebuilt from its numbered points, each with X and Y. Then its nodes
                ' are added, each a CompID and Pin pair that ties the wire to a component pin.
                For Each WireKey As String In getNumberedSubKeys(regSheetsKey & "\Wires")
                    Dim regWireKey As String = regSheetsKey & "\Wires\" & WireKey
                    Dim Points As New List(Of PointF)
                    For p As Integer = 0 To readRegistryValue(Of Integer)(regWireKey & "\Points", "Count", 0) - 1
                        Points.Add(New PointF(readRegistryValue(Of Single)(regWireKey & "\Points\" & p.ToString, "X", 0),
                                              readRegistryValue(Of Single)(regWireKey & "\Points\" & p.ToString, "Y", 0)))
                    Next
                    ' A missing NetID gives 0, which the net helpers below treat as no net.
                    Dim W As New clWireObject(Points.ToArray) With {
                        .NetID = readRegistryValue(Of Integer)(regWireKey, "NetID", 0)
                    }
                    ' Nodes are read in their numbered order, 0 to Count-1.
                    For n As Integer = 0 To readRegistryValue(Of Integer)(regWireKey & "\Nodes", "Count", 0) - 1
                        W.Nodes.Add(New tNode(readRegistryValue(Of Integer)(regWireKey & "\Nodes\" & n.ToString, "CompID", 0),
                                              readRegistryValue(Of Integer)(regWireKey & "\Nodes\" & n.ToString, "Pin", 0)))
                    Next
                    sheet.Wire.Add(W)
                Next

                For Each TextBoxKey As String In getNumberedSubKeys(regSheetsKey & "\TextBoxes")
                    Dim regTextBoxKey As String = regSheetsKey & "\TextBoxes\" & TextBoxKey
                    ' A text box without a stored size gets 90 by 40.
                    Dim tb As New clTextBoxObject(readRegistryValue(Of String)(regTextBoxKey, "Text", ""),
                                                  New PointF(readRegistryValue(Of Single)(regTextBoxKey, "LocationX", 0), readRegistryValue(Of Single)(regTextBoxKey, "LocationY", 0)),
                                                  New SizeF(readRegistryValue(Of Single)(regTextBoxKey, "SizeX", 90), readRegistryValue(Of Single)(regTextBoxKey, "SizeY", 40))) With {
                        .MoveCompsInside = readRegistryValue(Of Boolean)(regTextBoxKey, "MoveInsideComps", False),
                        .ForeColor = str2ArgbColor(readRegistryValue(Of String)(regTextBoxKey, "ForeColor", ArgbColor2Str(m_Defaults.ForeColorBox))),
                        .BackColor = str2ArgbColor(readRegistryValue(Of String)(regTextBoxKey, "BackColor", ArgbColor2Str(m_Defaults.BackColorBox)))
                    }
                    sheet.TextBox.Add(tb)
                Next

                For Each StringKey As String In getNumberedSubKeys(regSheetsKey & "\Strings")
                    Dim regTextStringKey As String = regSheetsKey & "\Strings\" & StringKey
                    ' Line breaks in string objects are stored as the marker %DA% and turned back
                    ' into CR LF here.
                    Dim ts As New clStringObject(Replace(readRegistryValue(Of String)(regTextStringKey, "Text", ""), "%DA%", vbCrLf),
                                                 New PointF(readRegistryValue(Of Single)(regTextStringKey, "LocationX", 0), readRegistryValue(Of Single)(regTextStringKey, "LocationY", 0)),
                                                 str2ArgbColor(readRegistryValue(Of String)(regTextStringKey, "ForeColor", ArgbColor2Str(m_Defaults.ForeColorString))),
                                                 str2ArgbColor(readRegistryValue(Of String)(regTextStringKey, "BackColor", ArgbColor2Str(m_Defaults.BackColorString))))
                    ' The font is rebuilt from family name, size and the FontStyle flags stored as
                    ' an integer. Each part falls back to the matching part of m_Defaults.Font.
                    ts.Font = New Font(readRegistryValue(Of String)(regTextStringKey, "FontFamily", m_Defaults.Font.FontFamily.Name),
                                       readRegistryValue(Of Single)(regTextStringKey, "FontSize", m_Defaults.Font.Size),
                                       CType(readRegistryValue(Of Integer)(regTextStringKey, "FontStyle", CInt(m_Defaults.Font.Style)), FontStyle))
                    sheet.TextString.Add(ts)
                Next

                ' Each sheet keeps its own view position and zoom, with zoom 1 as the default.
                sheet.Origin = New PointF(readRegistryValue(Of Single)(regSheetsKey, "OriginX", 0), readRegistryValue(Of Single)(regSheetsKey, "OriginY", 0))
                sheet.Zoom = readRegistryValue(Of Single)(regSheetsKey, "Zoom", 1.0F)
                ' The handler is attached only after the sheet's lists are filled. That is why
                ' usage counts are recomputed once by hand after the load.
                AddHandler sheet.ListChanged, AddressOf Sheet_ListChanged
                newSheets.Add(sheet)
            Next

            ' Old sheets are disposed before the list is cleared, while they are still reachable
            ' through Sheets.
            For i = 0 To Sheets.Count - 1
                Sheets(i).Dispose()
            Next
            Sheets.Clear()
            For Each sheet As clSheet In newSheets
                Sheets.Add(sheet)
            Next
            ' The first loaded sheet becomes the current one. The loop above added at least one
            ' sheet, so index 0 exists.
            curSheet = 0
            ' ShowSheetGrid is stored on the Sheets key itself, not per sheet. When missing, the
            ' current setting stays.
            m_ShowSheetGrid = readRegistryValue(Of Boolean)("Schematics\Sheets", "ShowSheetGrid", m_ShowSheetGrid)

            ' Calling the handler directly with a Reset event makes every library entry recount
            ' its usage over all new sheets at once.
            Sheet_ListChanged(Sheets, New ListChangedEventArgs(ListChangedType.Reset, -1))
            SheetStripUpdate()
            checkCompDoubleAktor()
            initSchematic()
            UndoStore(True)

            m_PicBox.Invalidate()
            m_PicSheet.Invalidate()
            m_PicTools.Invalidate()
            ' SaveRequired is cleared last, after the calls above, so the loaded state counts as
            ' unchanged even if one of those calls marks a change.
            SaveRequired = False
        Catch ex As Exception
            ' Errors are only stored and not rethrown, so the caller does not learn whether the
            ' load succeeded.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Subkeys named 0, 1, 2 … in numeric order, as saveObjectsToReg numbers them.
    ''' </summary>
    Private Function getNumberedSubKeys(ByVal KeyName As String) As List(Of String)
        ' Subkey names are sorted by their numeric value, so "0","2","10" stay in that order
        ' instead of the text order "0","10","2". Val gives 0 for a name that is not a number, so
        ' such a name sorts with "0". A missing key gives an empty list, and the loops that use it
        ' then do nothing.
        Dim Result As New List(Of String)
        Try
            Dim Keys As String() = readRegistrySubKeys(KeyName)
            If Not IsNothing(Keys) Then Result.AddRange(Keys.OrderBy(Function(k) Val(k)))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Handler for clSheet.ListChanged: every library entry shows how often its type is used on
    ''' all sheets.
    ''' </summary>
    Private Sub Sheet_ListChanged(sender As Object, e As ListChangedEventArgs)
        ' Sender and event details are ignored. Each call recounts everything across all sheets.
        ' Example: two components of one type on sheet 1 and one on sheet 2 give that library
        ' entry a UsageCount of 3.
        Try
            For i As Integer = 0 To LibComponentObjects.Count - 1
                Dim LibComp As clComponentObject = LibComponentObjects(i)
                LibComp.UsageCount = Sheets.Sum(Function(sh) sh.Component.Where(Function(c) c.CompType = LibComp.CompType).Count)
            Next
            ' The library picture box may not exist yet, so it is repainted only when present.
            If Not IsNothing(m_PicLib) Then m_PicLib.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' A component's centre is the centre of the bounding box of its body path.
    ''' </summary>
    Private Function getObjectCenter(ByVal Comp As clComponentObject) As PointF
        Return getPathCenter(Comp.BodyPath)
    End Function

    Private Function getObjectCenter(ByVal StringObj As clStringObject) As PointF
        Return getPathCenter(StringObj.StringPath)
    End Function

    ''' <summary>
    ''' Example: a rectangle at (10,20) with size 30 by 40 has its centre at (25,40).
    ''' </summary>
    Private Function getObjectCenter(ByVal Rect As RectangleF) As PointF
        Return New PointF(Rect.Left + Rect.Width / 2, Rect.Top + Rect.Height / 2)
    End Function

    ''' <summary>
    ''' A missing or empty path gives (0,0), the same as an error. A caller cannot tell that apart
    ''' from an object that really is centred on the origin.
    ''' </summary>
    Private Function getPathCenter(ByVal Path As GraphicsPath) As PointF
        Try
            If Not IsNothing(Path) AndAlso Path.PointCount > 0 Then Return getObjectCenter(Path.GetBounds)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return New PointF(0, 0)
    End Function

    ''' <summary>
    ''' Centre of the bounds of everything selected on the current sheet, (0,0) when nothing is.
    ''' </summary>
    Private Function getSelectedObjectCenter() As PointF
        ' All selected shapes are gathered into one temporary path, and the centre of its combined
        ' bounds is returned. This is the centre of the whole selection's box, not the average of
        ' the object centres. Example: selections spanning (0,0)-(10,10) and (90,0)-(100,10) give
        ' (50,5).
        Try
            Dim gp As New GraphicsPath
            For Each c As clComponentObject In Sheets(curSheet).Component
                ' AddPath with connect False keeps each object as its own figure instead of
                ' joining it to the previous one with a line.
                If c.Selected Then gp.AddPath(c.BodyPath, False)
            Next
            For Each w As clWireObject In Sheets(curSheet).Wire
                If w.Selected Then gp.AddPath(w.LinePath, False)
            Next
            For Each tb As clTextBoxObject In Sheets(curSheet).TextBox
                If tb.Selected Then gp.AddPath(tb.BodyPath, False)
            Next
            For Each ts As clStringObject In Sheets(curSheet).TextString
                If ts.Selected Then gp.AddPath(ts.StringPath, False)
            Next
            Dim Result As PointF = getPathCenter(gp)
            gp.Dispose()
            Return Result
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return New PointF(0, 0)
    End Function

    ''' <summary>
    ''' The checks stop at the first selected object found. Only the current sheet is searched. An
    ''' error counts as nothing selected.
    ''' </summary>
    Private Function isAnyObjectSelected() As Boolean
        Try
            Return Sheets(curSheet).Component.Any(Function(c) c.Selected) OrElse
                   Sheets(curSheet).Wire.Any(Function(w) w.Selected) OrElse
                   Sheets(curSheet).TextBox.Any(Function(tb) tb.Selected) OrElse
                   Sheets(curSheet).TextString.Any(Function(ts) ts.Selected)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    Private Function getPointAngle(pt1 As PointF, pt2 As PointF) As Single
        Dim Deltax As Single
        Dim Deltay As Single
        getPointAngle = 0
        ' The Atan result is scaled by iRad. The -180 and 360 steps below treat that result as
        ' degrees.
        Try
            Deltax = pt2.X - pt1.X
            Deltay = pt2.Y - pt1.Y
            ' Coincident points have no direction and give 0.
            If Deltax = 0 AndAlso Deltay = 0 Then Exit Function
            getPointAngle = CSng(Math.Atan(Deltay / Deltax) * iRad)
            ' Atan alone cannot tell left from right. When the target lies to the left, 180 is
            ' taken off to reach the opposite half.
            If pt1.X > pt2.X Then getPointAngle -= 180
            ' Adding 360 and taking Mod 360 maps negative results into the 0 to 360 range.
            ' Example: pt2 directly left of pt1 gives Atan 0, then -180, then (360-180) Mod 360 =
            ' 180.
            getPointAngle = (360 + getPointAngle) Mod 360
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Component IDs are unique over all sheets.
    ''' </summary>
    Private Function isUsedCompID(ByVal ID As Integer) As Boolean
        ' Every component on every sheet is checked, because IDs must not repeat across sheets.
        For s As Integer = 0 To Sheets.Count - 1
            For i As Integer = 0 To Sheets(s).Component.Count - 1
                If Sheets(s).Component(i).ID = ID Then Return True
            Next i
        Next s
        Return False
    End Function

    ''' <summary>
    ''' Net IDs are unique over all sheets, because a value is passed on to every wire and inport
    ''' with its NetID on every sheet. Like component IDs they start above 100.
    ''' </summary>
    Private Function getFreeNetID() As Integer
        ' The search starts at 101 and counts up until no wire and no component pin on any sheet
        ' uses the number. The lowest free number is taken, so gaps left by deleted nets are
        ' reused. Example: with 101 and 102 in use, the result is 103.
        Dim Result As Integer = 100
        Try
            Do
                Result += 1
            Loop While Sheets.Any(Function(sh) sh.Wire.Any(Function(w) w.NetID = Result) OrElse
                                               sh.Component.Any(Function(c) Enumerable.Range(0, c.PinCount).Any(Function(p) c(p).NetID = Result)))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' NetID of the component pin a node points to, 0 when the node has no component.
    ''' </summary>
    Private Function getCompPinNetID(ByVal Node As tNode) As Integer
        ' Node.Pin indexes the component's pins through its default indexer. When no component has
        ' the node's ID, the result is 0, which means no net.
        Try
            Dim Comp As clComponentObject = getCompObj4ID(Node.ComponentID)
            If Not IsNothing(Comp) Then Return Comp(Node.Pin).NetID
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Two nodes are connected when they are the same pin, when their pins share a net, or when
    ''' one wire holds both.
    ''' </summary>
    Private Function ConnectionExists(ByVal Node1 As tNode, ByVal Node2 As tNode) As Boolean
        Try
            ' A ComponentID of 0 marks a node that is not on a component. Such a node never counts
            ' as connected.
            If Node1.ComponentID = 0 OrElse Node2.ComponentID = 0 Then Return False
            Dim NetID1 As Integer = getCompPinNetID(Node1)
            ' Only a real net (above 0) counts here, so two pins that are both unconnected, with
            ' NetID 0, are not treated as joined.
            If NetID1 > 0 AndAlso NetID1 = getCompPinNetID(Node2) Then Return True
            ' The shared-wire test looks only at wires on the current sheet.
            For Each w As clWireObject In Sheets(curSheet).Wire
                If w.Nodes.Contains(Node1) AndAlso w.Nodes.Contains(Node2) Then Return True
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Net for a new wire: the start net, else the end net, else a new one. When both ends already
    ''' belong to different nets, the end net is renamed to the start net on all wires and pins.
    ''' </summary>
    Private Function mergeNodes(ByVal nw As clNewWireObject) As Integer
        Try
            ' Example: start net 105 and end net 112 turn every wire and pin with 112 into 105 on
            ' all sheets, and 105 is returned. Start 0 and end 112 return 112. With both 0 a fresh
            ' net ID is created.
            Dim StartNetID As Integer = nw.StartNodeNetID
            Dim EndNetID As Integer = nw.EndNodeNetID
            If StartNetID > 0 AndAlso EndNetID > 0 Then
                If StartNetID <> EndNetID Then
                    For s As Integer = 0 To Sheets.Count - 1
                        For w As Integer = 0 To Sheets(s).Wire.Count - 1
                            ' The renaming runs over all sheets, because a net ID is shared by
                            ' every sheet that uses it.
                            If Sheets(s).Wire(w).NetID = EndNetID Then Sheets(s).Wire(w).NetID = StartNetID
                        Next w
                        For c As Integer = 0 To Sheets(s).Component.Count - 1
                            Dim Comp As clComponentObject = Sheets(s).Component(c)
                            For p As Integer = 0 To Comp.PinCount - 1
                                If Comp(p).NetID = EndNetID Then
                                    ' The same take-out, change, store-back step as in the loader,
                                    ' so the pin change is kept.
                                    Dim Pin As clComponentPin = Comp(p)
                                    Pin.NetID = StartNetID
                                    Comp(p) = Pin
                                End If
                            Next p
                        Next c
                    Next s
                End If
                Return StartNetID
            End If
            If StartNetID > 0 Then Return StartNetID
            If EndNetID > 0 Then Return EndNetID
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return getFreeNetID()
    End Function

    ''' <summary>
    ''' Walkaround: a place where the component would overlap another one is refused and the
    ''' component keeps its current location.
    ''' </summary>
    Private Function VerifyComponentLocation(ByVal CompIndex As Integer, ByVal newLocation As PointF) As PointF
        Try
            ' The overlap test compares Location plus DrawingSize rectangles, not the drawn body
            ' shapes. RectangleF.IntersectsWith uses strict comparisons, so touching edges are
            ' allowed. Example: a 40 by 40 component may move to (0,0) next to another at (40,0).
            Dim Comp As clComponentObject = Sheets(curSheet).Component(CompIndex)
            Dim newRect As New RectangleF(newLocation, Comp.DrawingSize)
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1
                If i <> CompIndex Then
                    Dim OtherRect As New RectangleF(Sheets(curSheet).Component(i).Location, Sheets(curSheet).Component(i).DrawingSize)
                    ' On the first overlap the current location is returned unchanged. The move is
                    ' refused rather than pushed aside.
                    If newRect.IntersectsWith(OtherRect) Then Return Comp.Location
                End If
            Next i
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' Also reached after an error, so a failed check lets the new location through.
        Return newLocation
    End Function

    Private Sub MoveCursor2Position(ByVal ScreenPosition As Point)
        Try
            ' Cursor.Position uses screen coordinates, so callers must pass a point already
            ' converted from control coordinates.
            System.Windows.Forms.Cursor.Position = ScreenPosition
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Names of all signal ports on all sheets: the AktorName of Signal_Out and the SensorName of
    ''' Signal_In.
    ''' </summary>
    Private Function getCompSignalList() As List(Of String)
        ' Only Signal_Out and Signal_In components count. Empty names are skipped, a name used by
        ' several ports appears once, and the list is sorted alphabetically.
        Dim Result As New List(Of String)
        Try
            For Each sh As clSheet In Sheets
                For Each c As clComponentObject In sh.Component
                    Dim Name As String = ""
                    If c.CompType = eCompType.Signal_Out Then Name = c.AktorName
                    If c.CompType = eCompType.Signal_In Then Name = c.SensorName
                    If Name <> "" AndAlso Not Result.Contains(Name) Then Result.Add(Name)
                Next
            Next
            Result.Sort()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' True when every component node of the wire refers to a component in the list.
    ''' </summary>
    Private Function isNodeInCompList(ByVal Nodes As List(Of tNode), ByVal CompList As IList(Of clComponentObject)) As Boolean
        Try
            For Each n As tNode In Nodes
                ' Nodes with ComponentID 0 are free wire points and do not need a component. A
                ' wire with no nodes therefore passes.
                If n.ComponentID > 0 AndAlso Not CompList.Any(Function(c) c.ID = n.ComponentID) Then Return False
            Next
            Return True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Kind of object a drag text carries, in the "Kind[0]={…}" form createDragDropInfo writes and
    ''' DragDropImport reads. None for anything else.
    ''' </summary>
    Private Function checkDropData(ByVal Data As String) As eObjectType
        Try
            ' Only the text before the first "=" is checked for its prefix. Example:
            ' "Component[0]={…}" gives Component. Text without "=" gives None.
            If IsNothing(Data) Then Return eObjectType.None
            Dim Splits() As String = Split(Data, "=")
            If Splits.Length < 2 Then Return eObjectType.None
            If Splits(0).StartsWith("Component") Then Return eObjectType.Component
            If Splits(0).StartsWith("Box") Then Return eObjectType.TextBox
            If Splits(0).StartsWith("String") Then Return eObjectType.StringObject
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return eObjectType.None
    End Function

    ''' <summary>
    ''' Rounds to about three significant digits for pin and body labels: 3.14159 gives 3.14,
    ''' 42.37 gives 42.4, 1234 gives 1.23k and 2500000 gives 2.5M.
    ''' </summary>
    Private Function getFormatedValue(ByVal Value As Single) As String
        ' The range is chosen by the absolute value, but the sign is kept, so -1234 gives -1.23k.
        ' Each range rounds to a different number of decimals.
        Dim v As Single = Math.Abs(Value)
        If v < 10 Then Return Math.Round(Value, 2).ToString
        If v < 100 Then Return Math.Round(Value, 1).ToString
        ' Rounding can carry a value to the next range's limit without changing its form. 999.6
        ' shows as 1000, not 1k.
        If v < 1000 Then Return Math.Round(Value).ToString
        If v < 10000 Then Return Math.Round(Value / 1000, 2).ToString & "k"
        If v < 100000 Then Return Math.Round(Value / 1000, 1).ToString & "k"
        If v < 1000000 Then Return Math.Round(Value / 1000).ToString & "k"
        ' From one million upward the unit is always M, with no larger unit. 5,000,000,000 gives
        ' 5000M.
        Return Math.Round(Value / 1000000, 2).ToString & "M"
    End Function

    ''' <summary>
    ''' Seconds as mm:ss, from one hour on as h:mm:ss. 125 gives 02:05, 3725 gives 1:02:05.
    ''' </summary>
    Private Function getFormatedTime(ByVal Seconds As Integer) As String
        ' The time is formatted from the absolute value and the minus sign is put back at the end.
        ' -75 gives -01:15.
        Dim t As TimeSpan = TimeSpan.FromSeconds(Math.Abs(Seconds))
        Dim Result As String
        If t.TotalHours >= 1 Then
            ' Hours come from TotalHours rather than t.Hours, so whole days are not dropped. 90000
            ' seconds gives 25:00:00.
            Result = String.Format("{0}:{1:00}:{2:00}", Math.Floor(t.TotalHours), t.Minutes, t.Seconds)
        Else
            Result = String.Format("{0:00}:{1:00}", t.Minutes, t.Seconds)
        End If
        Return If(Seconds < 0, "-" & Result, Result)
    End Function

    ''' <summary>
    ''' Splits a long name into two lines near the middle: at a space, else before a capital letter
    ''' or digit, else in half. Names under 20 characters stay on one line.
    ''' </summary>
    Private Function BreakString(ByVal s As String) As String
        Try
            If IsNothing(s) OrElse s.Length < 20 Then Return s
            ' m is the middle index. The search moves outward from it, at most 0.7*m places each
            ' way. The left side is tried first at each distance, so on equal distance the left
            ' break wins.
            Dim m As Integer = s.Length \ 2
            For i As Integer = 0 To CInt(m * 0.7)
                ' A space used as the break is left out of both lines. Example: "Temperatur
                ' Wohnzimmer Ost" (25 characters, m = 12) finds the space at index 10, giving
                ' "Temperatur" and "Wohnzimmer Ost".
                If s.Chars(m - i) = " "c Then Return s.Substring(0, m - i) & vbCrLf & s.Substring(m - i + 1)
                If m + i < s.Length AndAlso s.Chars(m + i) = " "c Then Return s.Substring(0, m + i) & vbCrLf & s.Substring(m + i + 1)
            Next
            For i As Integer = 0 To CInt(m * 0.7)
                ' Every character with a code below 91 counts here: capitals, digits and most
                ' punctuation. The break comes before that character, which starts the second
                ' line.
                If AscW(s.Chars(m - i)) < 91 Then Return s.Substring(0, m - i) & vbCrLf & s.Substring(m - i)
                If m + i < s.Length AndAlso AscW(s.Chars(m + i)) < 91 Then Return s.Substring(0, m + i) & vbCrLf & s.Substring(m + i)
            Next
            ' With no space and no such character near the middle, the name is cut exactly in
            ' half.
            Return s.Substring(0, m) & vbCrLf & s.Substring(m)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Breaks the text at word boundaries so that no line is wider than maxWidth in this font.
    ''' </summary>
    Private Function WordWrap(ByVal txt As String, ByVal Font As Font, ByVal maxWidth As Integer) As String
        ' A 1 by 1 bitmap provides a Graphics for MeasureString, so no control or paint event is
        ' needed. On error the original text is returned.
        Dim Result As String = txt
        Try
            Dim bmp As New Bitmap(1, 1)
            Dim gr As Graphics = Graphics.FromImage(bmp)
            Dim Lines As New List(Of String)
            ' Existing CR LF and LF breaks both split paragraphs. Each paragraph is wrapped on its
            ' own, so existing line breaks survive, and an empty paragraph gives an empty line.
            For Each Paragraph As String In Split(Replace(txt, vbCrLf, vbLf), vbLf)
                Dim Line As String = ""
                For Each Word As String In Split(Paragraph, " ")
                    Dim Test As String = If(Line = "", Word, Line & " " & Word)
                    ' The check Line <> "" means a single word wider than maxWidth is kept whole
                    ' on its own line instead of being split.
                    If Line <> "" AndAlso gr.MeasureString(Test, Font).Width > maxWidth Then
                        Lines.Add(Line)
                        Line = Word
                    Else
                        Line = Test
                    End If
                Next
                Lines.Add(Line)
            Next
            gr.Dispose()
            bmp.Dispose()
            Result = String.Join(vbCrLf, Lines)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

#End Region

#Region "Nets"

    ''' <summary>
    ''' All NetIDs of the sheet's wires, each once.
    ''' </summary>
    Private Function getNetIdList(ByVal Sheet As clSheet) As List(Of Integer)
        ' IDs are in first-seen order. Wires without a net add a 0. Component pins are not looked
        ' at.
        Dim Result As New List(Of Integer)
        Try
            For Each w As clWireObject In Sheet.Wire
                If Not Result.Contains(w.NetID) Then Result.Add(w.NetID)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Keeps the wires that carry the given net, in their original order.
    ''' </summary>
    Private Function getWires4NetID(ByVal Wires As List(Of clWireObject), ByVal NetID As Integer) As List(Of clWireObject)
        Dim Result As New List(Of clWireObject)
        Try
            For Each w As clWireObject In Wires
                If w.NetID = NetID Then Result.Add(w)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Joins the wires of one net into a single new wire that the caller may transform and
    ''' dispose. A junction dot marks each wire point that lies on another wire of the net without
    ''' being one of its points. Nothing when the net has no wire.
    ''' </summary>
    Private Function getSimpleNetWire(ByVal Wires As List(Of clWireObject), ByVal WirePen As Pen) As clNetObject
        Try
            ' The first wire's clone becomes the joined wire. The other wires' paths are added to
            ' it as separate figures. The joined wire is drawn selected or faulty if any single
            ' wire of the net is.
            If IsNothing(Wires) OrElse Wires.Count = 0 Then Return Nothing
            Dim Result As New clNetObject With {.wire = Wires(0).Clone(True)}
            For i As Integer = 1 To Wires.Count - 1
                Result.wire.LinePath.AddPath(Wires(i).LinePath, False)
                Result.wire.Selected = Result.wire.Selected OrElse Wires(i).Selected
                Result.wire.ConnectionError = Result.wire.ConnectionError OrElse Wires(i).ConnectionError
            Next
            For i As Integer = 0 To Wires.Count - 1
                For k As Integer = 0 To Wires.Count - 1
                    If i <> k Then
                        Dim OtherPoints As PointF() = Wires(k).LinePath.PathPoints
                        For Each pt As PointF In Wires(i).LinePath.PathPoints
                            ' A dot is set where a point of wire i lies on wire k within the pen's
                            ' width but is not one of wire k's own points. This marks a T
                            ' junction. Example: wire A from (0,0) to (100,0) and wire B from
                            ' (50,0) to (50,50) give one dot at (50,0). Wires that meet end to end
                            ' share the point and get no dot.
                            If Not OtherPoints.Contains(pt) AndAlso Not Result.dots.Contains(pt) AndAlso Wires(k).LinePath.IsOutlineVisible(pt, WirePen) Then
                                Result.dots.Add(pt)
                            End If
                        Next
                    End If
                Next k
            Next i
            Return Result
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Warning image at both ends of a wire whose component was removed. The path is already zoomed.
    ''' </summary>
    Private Sub DrawWireErrorImages(ByRef g As Graphics, ByVal WirePath As GraphicsPath, ByVal Zoom As Single)
        Try
            ' Without a loaded warning image, or with an empty path, nothing is drawn.
            If IsNothing(m_ImgAchtung) OrElse WirePath.PointCount = 0 Then Exit Sub
            ' The 20-unit image is scaled with the zoom and centred on each end point. At zoom 1.5
            ' it is a 30 by 30 square starting 15 to the left of and above the point.
            Dim SizeL As Single = 20 * Zoom
            For Each pt As PointF In {WirePath.PathPoints(0), WirePath.PathPoints(WirePath.PointCount - 1)}
                g.DrawImage(m_ImgAchtung, New RectangleF(pt.X - SizeL / 2, pt.Y - SizeL / 2, SizeL, SizeL))
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
