' Opens the shared property dialog for schematic components, text boxes and text strings, and
' writes accepted values back. When a component's type or input count changes, it renumbers or
' removes the wires attached to it. It also checks that each net has exactly one output, flags
' Aktor and Motor components that share a name, imports dragged objects, lays out two-line body
' text, saves settings on a timer, and copies and pastes objects through clipboard lists. Edits go
' to Sheets(curSheet) and are followed by UndoStore(True). Pin re-mapping must run while the
' component still holds its old type and input count, and pasting assigns new component and net
' IDs before the checks run. Each method catches every exception and hands it to
' storeException(ex, Nothing) instead of letting it reach the caller.
#Region "Imports"

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading

Imports CommonTools
Imports DalmeRex.CommonModules.modCommon
Imports DalmeRex.cs_GardenaCommand

#End Region ' Imports

Partial Public Class csSchaltplanEditor
    Inherits UserControl

#Region "Definitions"

#End Region ' Definitions

#Region "Component Properties"

    ''' <summary>
    ''' Shows the property dialog for one component and, on OK, copies every edited value back,
    ''' re-maps wires for a changed type or input count, re-evaluates the component and records an
    ''' undo step. Defaults and status requests are handled after the dialog whether or not OK was
    ''' pressed.
    ''' </summary>
    Private Sub editProperties(ByRef Component As clComponentObject)
        Try
            ' With editing locked the user only sees a message, and nothing is opened or changed.
            If m_EditMode = False Then
                MessageBox.Show("Setup ist gesperrt!")
                Exit Sub
            End If

            Using OptionDlg As New frmEditSchProperties
                With OptionDlg
                    .btnOk.Enabled = m_EditMode
                    .btnSetDefault.Enabled = m_EditMode

                    .SignalList = getCompSignalList()
                    .CompDescription = CompDescription

                    .CompID = Component.ID
                    .CompEnabled = Component.Enabled

                    .ViewMode = eSchPropertyViewMode.Component
                    ' Centres a 400 by 300 area over the picture box, measured from the parent
                    ' form's top-left corner. With ParentForm.Left 100 and a picture box 1000
                    ' wide, X = 100 + (1000 - 400) / 2 = 400; Y is derived the same way from Top
                    ' and the height.
                    .Location = New Point(CInt(ParentForm.Left + (Me.m_PicBox.Width - 400) / 2), CInt(ParentForm.Top + (Me.m_PicBox.Height - 300) / 2))
                    .Mirror = Component.Mirror
                    .CompType = Component.CompType
                    .InportCount = Component.InportCount
                    ' SetDefault starts False, so defaults are written only when the user sets it
                    ' in the dialog.
                    .SetDefault = False
                    .PortError = Component.PortError
                    ' Only Sensor and Wert components pass their output pin value to the dialog as
                    ' an editable input value.
                    If Component.CompType = eCompType.Sensor Or Component.CompType = eCompType.Wert Then
                        .InputValue = Component.Outport.Value
                    End If
                    .SensorName = Component.SensorName
                    .AktorName = Component.AktorName
                    .MacroName = Component.MacroName
                    .SchwelleMin = Component.SchwelleMin
                    .SchwelleMax = Component.SchwelleMax
                    .Gain = Component.Gain
                    .PWMInterval = Component.PWMInterval
                    .ReglerTimeTn = Component.ReglerTimeTn
                    .TimeProgs = Component.TimeProgs
                    .CntMax = Component.CntMax
                    .tCntMax = Component.tCntMax
                    .ImpulsOn = Component.ImpulsOn
                    .ImpulsOff = Component.ImpulsOff
                    .DurationOn = Component.DurationOn
                    .DurationOff = Component.DurationOff
                    .EdgeUp = Component.EdgeUp
                    .EdgeDown = Component.EdgeDown

                    .Message = Component.Message
                    .ShowMessage = Component.ShowMessage
                    .AudioDevice = Component.AudioDevice
                    .VoiceActive = Component.VoiceActive
                    .VoiceAlarmMedia = Component.VoiceAlarmMedia
                    .VoiceRepeat = Component.VoiceRepeat
                    .VoicePause = Component.VoicePause
                    .VoiceSettings = Component.VoiceSettings
                    .VoiceActionEventOn = Component.VoiceActionEventOn
                    .VoiceActionEventOff = Component.VoiceActionEventOff

                    If .ShowDialog = DialogResult.OK Then
                        Dim Comp As clComponentObject = Component
                        ' Type and count are read into locals because ReMapComponentPins needs the
                        ' new values while Comp still holds its old ones. Assigning CompType or
                        ' InportCount before the call would make its old-versus-new count
                        ' comparison see no change.
                        Dim NewInputCount As Integer = .InportCount
                        Dim newCompType As eCompType = .CompType
                        ReMapComponentPins(Comp, NewInputCount, newCompType)

                        Comp.CompType = newCompType
                        Comp.Mirror = .Mirror
                        Comp.Enabled = .CompEnabled
                        Comp.InportCount = NewInputCount
                        ' The pin is read, changed and assigned back through Outport, so the new
                        ' value is stored even if the property hands out a copy.
                        If Comp.CompType = eCompType.Sensor Or Comp.CompType = eCompType.Wert Then
                            Dim iPort As clComponentPin = Comp.Outport
                            iPort.Value = .InputValue
                            Comp.Outport = iPort
                        End If
                        Comp.SensorName = .SensorName
                        Comp.AktorName = .AktorName
                        Comp.MacroName = .MacroName
                        Comp.SchwelleMin = .SchwelleMin
                        Comp.SchwelleMax = .SchwelleMax
                        Comp.Gain = .Gain
                        Comp.PWMInterval = .PWMInterval
                        Comp.ReglerTimeTn = .ReglerTimeTn
                        Comp.TimeProgs = .TimeProgs
                        Comp.CntMax = .CntMax
                        Comp.tCntMax = .tCntMax
                        Comp.ImpulsOn = .ImpulsOn
                        Comp.ImpulsOff = .ImpulsOff
                        Comp.DurationOn = .DurationOn
                        Comp.DurationOff = .DurationOff
                        Comp.EdgeUp = .EdgeUp
                        Comp.EdgeDown = .EdgeDown

                        Comp.Message = .Message
                        Comp.ShowMessage = .ShowMessage
                        Comp.AudioDevice = .AudioDevice
                        Comp.VoiceActive = .VoiceActive
                        Comp.VoiceAlarmMedia = .VoiceAlarmMedia
                        Comp.VoiceRepeat = .VoiceRepeat
                        Comp.VoicePause = .VoicePause
                        Comp.VoiceSettings = .VoiceSettings
                        Comp.VoiceActionEventOn = .VoiceActionEventOn
                        Comp.VoiceActionEventOff = .VoiceActionEventOff
                        ' Writes the edited object back to the caller's variable through the ByRef
                        ' parameter.
                        Component = Comp

                        ' Every type except Meldung is executed at once so its output reflects the
                        ' new settings; the timer is reset for all types.
                        If Component.CompType <> eCompType.Meldung Then
                            Component.Execute()
                        End If
                        Component.ResetTimer()
                        ' The Aktor name may have changed, so duplicate-name flags are rebuilt
                        ' across all sheets before the undo snapshot is taken.
                        checkCompDoubleAktor()
                        UndoStore(True)
                    End If

                    ' This is checked outside the OK branch, so values marked as defaults are
                    ' stored even when the dialog was cancelled; they come from the dialog, not
                    ' from the component.
                    If .SetDefault Then
                        '- Set Defaults
                        m_Defaults.SchwelleMin = .SchwelleMin
                        m_Defaults.SchwelleMax = .SchwelleMax
                        m_Defaults.TimeProgs = .TimeProgs
                        m_Defaults.Gain = .Gain
                        m_Defaults.PWMInterval = .PWMInterval
                        m_Defaults.ReglerTimeTn = .ReglerTimeTn
                        m_Defaults.CntMax = .CntMax
                        m_Defaults.tCntMax = .tCntMax
                        m_Defaults.ImpulsOn = .ImpulsOn
                        m_Defaults.ImpulsOff = .ImpulsOff
                        m_Defaults.DurationOn = .DurationOn
                        m_Defaults.DurationOff = .DurationOff
                        m_Defaults.EdgeUp = .EdgeUp
                        m_Defaults.EdgeDown = .EdgeDown
                    End If

                    ' Requests fresh status after the dialog closes, including after a cancel.
                    ' Aktor components are requested by AktorName; Sensor and Wert by SensorName,
                    ' falling back to AktorName. If neither name is set, no event is raised.
                    Select Case Component.CompType
                        Case eCompType.Aktor
                            RaiseEvent AktorStatusRequest(Component.AktorName)
                        Case eCompType.Sensor, eCompType.Wert
                            If Component.SensorName <> "" Then
                                RaiseEvent SensorStatusRequest(Component.SensorName)
                            ElseIf Component.AktorName <> "" Then
                                RaiseEvent AktorStatusRequest(Component.AktorName)
                            End If
                        Case Else
                    End Select
                End With
            End Using
            ' Runs after the dialog is disposed, so the application regains focus and the picture
            ' box repaints with the changed object.
            ApplicationBringToFront()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Component Properties

#Region "Box Properties"

    ''' <summary>
    ''' Same flow as the component editor, for a text box: colours, text and the
    ''' move-components-inside flag are edited. On OK they are written back with an undo step;
    ''' defaults are saved independently of OK.
    ''' </summary>
    Private Sub editProperties(ByRef TextBoxObj As clTextBoxObject)
        Try
            If m_EditMode = False Then
                MessageBox.Show("Setup ist gesperrt!")
                Exit Sub
            End If

            Using OptionDlg As New frmEditSchProperties
                With OptionDlg
                    .ViewMode = eSchPropertyViewMode.TextBox
                    .Location = New Point(CInt(ParentForm.Left + (Me.m_PicBox.Width - 400) / 2), CInt(ParentForm.Top + (Me.m_PicBox.Height - 300) / 2))

                    .TB_ForeColorBox = TextBoxObj.ForeColor
                    .TB_BackColorBox = TextBoxObj.BackColor
                    .TB_Text = TextBoxObj.Text
                    .TB_MoveComponentsInside = TextBoxObj.MoveCompsInside
                    .SetDefault = False
                    If .ShowDialog = DialogResult.OK Then
                        TextBoxObj.ForeColor = .TB_ForeColorBox
                        TextBoxObj.BackColor = .TB_BackColorBox
                        TextBoxObj.Text = .TB_Text
                        TextBoxObj.MoveCompsInside = .TB_MoveComponentsInside
                        UndoStore(True)
                    End If
                    If .SetDefault Then
                        '- Set Defaults
                        m_Defaults.Font = .TB_Font
                        m_Defaults.ForeColorBox = .TB_ForeColorBox
                        m_Defaults.BackColorBox = .TB_BackColorBox
                        m_Defaults.MoveCompsInside = .TB_MoveComponentsInside
                    End If
                End With
            End Using
            ApplicationBringToFront()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Box Properties

#Region "String Properties"

    ''' <summary>
    ''' Edits a free text string: colours, text and font go to the dialog and come back on OK,
    ''' followed by an undo step. Font and string colour defaults are stored whenever SetDefault is
    ''' set.
    ''' </summary>
    Private Sub editProperties(ByRef StringObj As clStringObject)
        Try
            If m_EditMode = False Then
                MessageBox.Show("Setup ist gesperrt!")
                Exit Sub
            End If

            Using OptionDlg As New frmEditSchProperties
                With OptionDlg
                    .ViewMode = eSchPropertyViewMode.Text
                    .Location = New Point(CInt(ParentForm.Left + (Me.m_PicBox.Width - 400) / 2), CInt(ParentForm.Top + (Me.m_PicBox.Height - 300) / 2))

                    .TB_ForeColorString = StringObj.ForeColor
                    .TB_BackColorString = StringObj.BackColor
                    .TB_Text = StringObj.Text
                    .TB_Font = StringObj.Font
                    .SetDefault = False
                    If .ShowDialog = DialogResult.OK Then
                        StringObj.ForeColor = .TB_ForeColorString
                        StringObj.BackColor = .TB_BackColorString
                        StringObj.Text = .TB_Text
                        StringObj.Font = .TB_Font
                        UndoStore(True)
                    End If
                    If .SetDefault Then
                        '- Set Defaults
                        m_Defaults.Font = .TB_Font
                        m_Defaults.ForeColorString = .TB_ForeColorString
                        m_Defaults.BackColorString = .TB_BackColorString
                    End If
                End With
            End Using
            ApplicationBringToFront()
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' String Properties

#Region "Re-Mapping Component Pins on Connected Wires"

    ''' <summary>
    ''' Prepares wires for a component that is about to change type or input count. It builds a
    ''' temporary component with the new type and count, compares its pins with the old ones, then
    ''' removes or renumbers wire nodes on the current sheet. Callers must call it before updating
    ''' Comp's CompType and InportCount, because it reads the old values from Comp.
    ''' </summary>
    Private Sub ReMapComponentPins(ByRef Comp As clComponentObject, NewInputCount As Integer, newCompType As eCompType)
        Try
            ' Remove now invalid wire connections
            Dim newComp As New clComponentObject(newCompType, New PointF(0, 0), False) With {
                .InportCount = NewInputCount
            }

            Dim i As Integer

            ' Only pins present in both layouts are compared. A connected old pin whose new
            ' counterpart is not connectable loses the wire that getNet4ID finds for its net; a
            ' negative index removes nothing. Pins beyond the new pin count are left to the node
            ' loop below.
            For i = 0 To Comp.PinCount - 1 Step 1
                If i < newComp.PinCount Then
                    ' new component has the pin 
                    If Comp.Pins(i).NetID > 0 And newComp.Pins(i).Connectable = False Then
                        ' pin still has old connection, but new pin can no longer be connected, remove it
                        Dim netIndex As Integer = getNet4ID(Comp.Pins(i).NetID)
                        If netIndex >= 0 Then
                            Sheets(curSheet).Wire.RemoveAt(netIndex)
                        End If
                    End If
                End If
            Next i
            ' The temporary component served only as a pin template and is disposed before the
            ' node loop.
            newComp.Dispose()

            ' Node numbers are adjusted only when the input count changes; a type change with the
            ' same count relies on the loop above alone.
            If Comp.InportCount <> NewInputCount Then
                ' If NewInputCount is less, check if nodes are still in range of the new component
                For j As Integer = Sheets(curSheet).Wire.Count - 1 To 0 Step -1   ' run from last entry to first for possible deletion
                    ' Each node of the wire is scanned. After a RemoveAt, Exit For leaves this
                    ' node loop so the removed wire is not read again, and the outer loop
                    ' continues at the next lower index.
                    For n As Integer = 0 To Sheets(curSheet).Wire.Item(j).Nodes.Count - 1
                        If Sheets(curSheet).Wire.Item(j).Nodes(n).ComponentID = Comp.ID Then
                            ' For an Aktor target, every wire on this sheet that touches the
                            ' component is dropped, whatever pin it uses.
                            If newCompType = eCompType.Aktor Then
                                ' Aktor has no wire input points
                                Sheets(curSheet).Wire.RemoveAt(j)
                                Exit For
                            ElseIf Sheets(curSheet).Wire.Item(j).Nodes(n).Pin = Comp.PinCount - 1 Then
                                ' Logic Inverting has changed, compensate Pin Number
                                Dim dummy = Sheets(curSheet).Wire.Item(j)
                                Dim Node = dummy.Nodes(n)
                                Node.Pin = NewInputCount
                                dummy.Nodes(n) = Node
                                Sheets(curSheet).Wire.Item(j) = dummy
                            ElseIf Sheets(curSheet).Wire.Item(j).Nodes(n).Pin >= NewInputCount Then
                                ' Any other node at or beyond the new count refers to an input
                                ' that no longer exists, so its whole wire is removed. With
                                ' NewInputCount 2, nodes on pins 2 and 3 go while pins 0 and 1
                                ' stay.
                                Sheets(curSheet).Wire.RemoveAt(j)
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Grows or shrinks the input count of every selected component of a variable-input type on the
    ''' current sheet by dif, for example +1 or -1, provided isPinCountInLimit accepts the result.
    ''' With editing locked it returns silently, without the message the dialogs show.
    ''' </summary>
    Private Sub changeComponentInputCount(dif As Integer)
        Try
            If m_EditMode = False Then
                Exit Sub
            End If

            Dim bChanged As Boolean = False
            For i As Integer = 0 To Sheets(curSheet).Component.Count - 1 Step 1
                Dim Comp As clComponentObject = Sheets(curSheet).Component(i)
                If Comp.Selected Then
                    Select Case Comp.CompType
                        ' Only these types have a variable input count; all others are skipped
                        ' even when selected.
                        Case eCompType.CompGate, eCompType.Regler, eCompType.Meldung, eCompType.CompGate_D, eCompType.GardenaSmartSystem
                            Dim newInCount As Integer = Comp.InportCount + dif
                            If Comp.isPinCountInLimit(newInCount) = True Then
                                ' Re-mapping runs before InportCount changes, as
                                ' ReMapComponentPins requires. The changed component is then
                                ' stored back into the list before its wires are handled.
                                ReMapComponentPins(Comp, newInCount, Comp.CompType)
                                Comp.InportCount += dif
                                Sheets(curSheet).Component(i) = Comp
                                moveComponentWires(i, 0, 0, True)
                                bChanged = True
                            End If
                        Case Else
                    End Select
                End If
            Next

            ' One undo snapshot covers every component changed in the loop. None is stored when
            ' nothing was selected or every change was rejected.
            If bChanged Then
                UndoStore(True)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Re-Mapping Component Pins on Connected Wires

#Region "Check Connections"

    ''' <summary>
    '''  Check if Components connected on a Net have connections on both sides. If not show Error Message.
    ''' </summary>
    Private Sub checkCompPinLogic()
        ' Builds the distinct NetIDs in one pass, then for each ID gathers that net's segments and
        ' checks them with the list overload. With nets 3 and 5 on the sheet, the overload runs
        ' twice; the work grows with nets times wires.
        Try
            Dim IDList As New List(Of Integer)
            ' Get List of used IDs from wire list
            For Each W As clWireObject In Sheets(curSheet).Wire
                If IDList.Contains(W.NetID) = False Then
                    IDList.Add(W.NetID)
                End If
            Next

            For Each netID As Integer In IDList
                ' All wire segments of an ID
                Dim wList As New List(Of clWireObject)
                For Each W As clWireObject In Sheets(curSheet).Wire
                    If W.NetID = netID Then
                        wList.Add(W)
                    End If
                Next
                checkCompPinLogic(wList)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    '''  Check if Components connected on a Net have connections on both sides. If not show Error Message.
    '''  Accepts list of wires with the same net id.
    ''' </summary>
    Private Sub checkCompPinLogic(wireList As List(Of clWireObject))
        ' Resolves both ends of each segment to component pins, collects each pin once, then
        ' counts them by direction. A net with no output, or with more than one, gets the error
        ' text on all its wires. A net with exactly one output gets no call, so error flags
        ' already on it stay as they are. An empty list returns before wireList(0) is read.
        Try
            Dim iSrcCnt As Integer = 0
            Dim iDestCnt As Integer = 0
            If wireList.Count = 0 Then
                ' list is empty
                Exit Sub
            End If

            ' A List to keep track of the Component Pins already found
            Dim compInportList As New List(Of clComponentPin)

            ' get Source NetID from list
            Dim sourceNetID As Integer = wireList(0).NetID

            ' Loop Wires
            For Each W As clWireObject In wireList
                Dim Source As tNode = W.Nodes(0)
                Dim Dest As tNode = W.Nodes(1)

                ' Ends for which getCompPinObj returns Nothing are ignored and count neither as
                ' input nor as output.
                Dim CompSrc As clComponentPin = getCompPinObj(Source.ComponentID, Source.Pin)
                Dim CompDest As clComponentPin = getCompPinObj(Dest.ComponentID, Dest.Pin)

                If IsNothing(CompSrc) = False Then
                    ' Contains keeps a pin reached by several segments of the net from being
                    ' added, and so counted, more than once.
                    If compInportList.Contains(CompSrc) = False Then
                        compInportList.Add(CompSrc)
                    End If
                End If
                If IsNothing(CompDest) = False Then
                    If compInportList.Contains(CompDest) = False Then
                        compInportList.Add(CompDest)
                    End If
                End If
            Next

            ' Pins whose IO type is neither Inport nor Outport are not counted.
            For Each p As clComponentPin In compInportList
                Select Case p.IO
                    Case eIOType.Inport
                        iDestCnt = iDestCnt + 1
                    Case eIOType.Outport
                        iSrcCnt = iSrcCnt + 1
                    Case Else
                End Select
            Next

            ' Example: a net joining one output and three inputs passes; a net with two outputs
            ' gets the second message; a net with only inputs gets the first.
            Select Case iSrcCnt
                Case 0
                    setWireConnectionError(sourceNetID, "Kein Ausgang auf dem Netz gefunden. Verbinden Sie einen oder mehrere Eingänge mit einem Ausgang.")
                Case Is > 1
                    setWireConnectionError(sourceNetID, "Zwei oder mehr Ausgänge auf einem Netz gefunden. Verbinden Sie mehrere Ausgänge über ein Logik-Gatter.")
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Flags components that share an actor name. All PortError flags on every sheet are cleared
    ''' first, so a component whose duplicate was renamed or removed loses its flag. Aktor and Motor
    ''' components from all sheets are then compared pairwise. With three components of the same
    ''' name, pairs (0,1), (0,2) and (1,2) all match and each is flagged; empty names never count as
    ''' duplicates.
    ''' </summary>
    Private Sub checkCompDoubleAktor()
        Try
            For i As Integer = 0 To Sheets.Count - 1
                For c As Integer = 0 To Sheets(i).Component.Count - 1
                    Sheets(i).Component(c).setPortErrorFlag(False)
                Next
            Next

            Dim compAktorList As New List(Of clComponentObject)
            For i As Integer = 0 To Sheets.Count - 1
                For c As Integer = 0 To Sheets(i).Component.Count - 1
                    If Sheets(i).Component(c).CompType = eCompType.Aktor Or Sheets(i).Component(c).CompType = eCompType.Motor Then
                        compAktorList.Add(Sheets(i).Component(c))
                    End If
                Next
            Next

            ' The inner loop starts at n1 + 1, so each pair is compared once and no component is
            ' compared with itself.
            For n1 As Integer = 0 To compAktorList.Count - 2
                For n As Integer = n1 + 1 To compAktorList.Count - 1
                    If compAktorList(n1).AktorName = compAktorList(n).AktorName And compAktorList(n1).AktorName <> "" Then
                        compAktorList(n1).setPortErrorFlag(True)
                        compAktorList(n).setPortErrorFlag(True)
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    '''  Set connection Error Message for wires with given Net ID.
    ''' </summary>
    Private Sub setWireConnectionError(NetID As Integer, ErrorMessage As String)
        ' Marks every segment of the net on the current sheet. Each item is read, changed and
        ' written back so the change is stored even if the indexer returns a copy.
        Try
            For i As Integer = 0 To Sheets(curSheet).Wire.Count - 1
                Dim w As clWireObject = Sheets(curSheet).Wire(i)
                If w.NetID = NetID Then
                    w.ConnectionError = True
                    w.ErrorMessage = ErrorMessage
                    Sheets(curSheet).Wire(i) = w
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Check Connections

#Region "Drag & Drop"

    ''' <summary>
    ''' Creates an object from drag-and-drop text of the form prefix=payload and places it at the
    ''' drop point on the current sheet. The prefix selects the import function; unknown prefixes
    ''' are ignored. Because Split cuts at every '=', only the text between the first and second '='
    ''' is passed on. Text without any '=' makes Splits(1) throw, and the Catch records it.
    ''' </summary>
    Private Sub DragDropImport(Data As String, posX As Single, posY As Single)
        Try
            Dim Splits() As String = Split(Data, "=")
            ' Select Case True takes the first case whose StartsWith test succeeds, so a prefix
            ' such as "Components" still matches the first case.
            Select Case True
                Case Splits(0).StartsWith("Component")  ' Single Component
                    Dim newComp As clComponentObject = ImportComponent(Splits(1))
                    newComp.Location = New PointF(posX, posY)
                    newComp.PrevPos = newComp.Location
                    Sheets(curSheet).Component.Add(newComp)

                Case Splits(0).StartsWith("Box")  ' TextBox
                    Dim newBox As clTextBoxObject = ImportTextBox(Splits(1))
                    newBox.Location = New PointF(posX, posY)
                    newBox.PrevPos = newBox.Location
                    Sheets(curSheet).TextBox.Add(newBox)

                Case Splits(0).StartsWith("String")  ' TextString
                    Dim newStr As clStringObject = ImportString(Splits(1))
                    newStr.Location = New PointF(posX, posY)
                    newStr.PrevPos = newStr.Location
                    Sheets(curSheet).TextString.Add(newStr)

                Case Else
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Drag & Drop

    ''' <summary>
    ''' Centres two text lines as one block inside BodyRec and returns their top-left positions
    ''' through the ByRef points. Example: a body at Left 0, Top 0, 60 wide and 40 high, with both
    ''' texts 20 wide and 10 high, gives a block height of 20, Pos1 = (20, 0 + 2 + 10) = (20, 12)
    ''' and Pos2 = (20, 12 - 2 + 10) = (20, 20).
    ''' </summary>
    Private Sub getBodyTextPos(BodyRec As RectangleF, TextSize1 As SizeF, TextSize2 As SizeF, ByRef Pos1 As PointF, ByRef Pos2 As PointF)
        Try
            Dim Height As Single = TextSize1.Height + TextSize2.Height

            Pos1 = New PointF(BodyRec.Left + (BodyRec.Width - TextSize1.Width) / 2, BodyRec.Top + 2 + (BodyRec.Height - Height) / 2)
            Pos2 = New PointF(BodyRec.Left + (BodyRec.Width - TextSize2.Width) / 2, Pos1.Y - 2 + TextSize1.Height)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Delayed save: the timer is stopped first so each start leads to a single tick. SaveRequired
    ''' is cleared before saveObjectsToReg(False) runs.
    ''' </summary>
    Private Sub m_TimerSaveSettings_Tick(sender As Object, e As EventArgs) Handles m_TimerSaveSettings.Tick
        Try
            m_TimerSaveSettings.Stop()
            SaveRequired = False
            saveObjectsToReg(False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "Clipboard Operations"

    ''' <summary>
    ''' Disposes every clipboard object before emptying the four lists; clearing first would drop
    ''' the references without disposing them.
    ''' </summary>
    Private Sub ClipBoardObjectsClear()
        Try
            Dim Index As Integer
            For Index = 0 To ClipBoardComponentObjects.Count - 1 Step 1
                ClipBoardComponentObjects(Index).Dispose()
            Next
            For Index = 0 To ClipBoardWireObjects.Count - 1 Step 1
                ClipBoardWireObjects(Index).Dispose()
            Next
            For Index = 0 To ClipBoardTextBoxObjects.Count - 1 Step 1
                ClipBoardTextBoxObjects(Index).Dispose()
            Next
            For Index = 0 To ClipBoardStringObjects.Count - 1 Step 1
                ClipBoardStringObjects(Index).Dispose()
            Next
            ClipBoardComponentObjects.Clear()
            ClipBoardWireObjects.Clear()
            ClipBoardTextBoxObjects.Clear()
            ClipBoardStringObjects.Clear()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the clipboard with clones. Without a sheet, it takes the selected objects of the
    ''' current sheet; with a sheet, it takes all of that sheet's objects regardless of selection.
    ''' Components are copied first because the wire test reads ClipBoardComponentObjects.
    ''' </summary>
    Private Sub CopySelectedObjectsToClipBoard(Optional sht As clSheet = Nothing)
        Try
            Dim SelectionSwitchFlag As Boolean
            If sht Is Nothing Then
                SelectionSwitchFlag = False
                sht = Sheets(curSheet)
            Else
                ' A sheet was given, defined by selection, so select all objects
                SelectionSwitchFlag = True
            End If
            ClipBoardObjectsClear()
            ' The copy reference point comes from the current selection, also when a sheet is
            ' passed in.
            m_MouseCopyPos = getSelectedObjectCenter()
            ClipBoardComponentObjects.Clear()
            For Index As Integer = 0 To sht.Component.Count - 1 Step 1
                If SelectionSwitchFlag OrElse sht.Component(Index).Selected Then
                    ClipBoardComponentObjects.Add(sht.Component(Index).Clone(True))
                End If
            Next
            For Index As Integer = 0 To sht.Wire.Count - 1 Step 1
                ' In selection mode, a selected wire is copied only if isNodeInCompList accepts
                ' its nodes against the components already copied.
                If SelectionSwitchFlag OrElse (sht.Wire(Index).Selected AndAlso isNodeInCompList(sht.Wire(Index).Nodes, ClipBoardComponentObjects)) Then
                    ClipBoardWireObjects.Add(sht.Wire(Index).Clone(True))
                End If
            Next
            For Index As Integer = 0 To sht.TextBox.Count - 1 Step 1
                If SelectionSwitchFlag OrElse sht.TextBox(Index).Selected Then
                    ClipBoardTextBoxObjects.Add(sht.TextBox(Index).Clone(True))
                End If
            Next
            For Index As Integer = 0 To sht.TextString.Count - 1 Step 1
                If SelectionSwitchFlag OrElse sht.TextString(Index).Selected Then
                    ClipBoardStringObjects.Add(sht.TextString(Index).Clone(True))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds clones of all clipboard objects to the current sheet, so the same clipboard can be
    ''' pasted several times. Components get fresh IDs and cleared pins, and wires are reattached by
    ''' position. Once everything is added, the net checks, duplicate-actor check, signal types and
    ''' an undo snapshot follow.
    ''' </summary>
    Private Sub ClipBoardPaste()
        Try
            For Index1 As Integer = 0 To ClipBoardComponentObjects.Count - 1 Step 1
                Dim dumComponent As clComponentObject = ClipBoardComponentObjects(Index1).Clone(True)
                dumComponent.ID = getFreeCompID()
                ' reset net id on all connected pins
                For i As Integer = 0 To dumComponent.PinCount - 1
                    ' Value is cleared together with NetID so the pasted component starts without
                    ' copied net links or pin values; each pin is copied, changed and stored back.
                    Dim pin As clComponentPin = dumComponent.Pins(i)
                    pin.NetID = 0
                    pin.Value = 0
                    dumComponent.Pins(i) = pin
                Next
                ' The clone is given the same handlers as the other components, so its output,
                ' actor, motor, macro, message, refresh and audio events reach this editor.
                AddHandler dumComponent.OutPortChanged, AddressOf Component_OutPortChanged
                AddHandler dumComponent.AktorChanged, AddressOf Component_AktorChanged
                AddHandler dumComponent.MotorChanged, AddressOf Component_MotorChanged
                AddHandler dumComponent.MacroChanged, AddressOf Component_MacroChanged
                AddHandler dumComponent.MessageChanged, AddressOf Component_MessageChanged
                AddHandler dumComponent.needRefresh, AddressOf Component_needRefresh
                AddHandler dumComponent.AudioMessage, AddressOf Component_AudioMessage
                Sheets(curSheet).Component.Add(dumComponent)
                ' Runs after each component is added, before any clipboard wire is processed.
                autoConnectComponent()
            Next
            For Index1 As Integer = 0 To ClipBoardWireObjects.Count - 1 Step 1
                Dim dumWire As clWireObject = ClipBoardWireObjects(Index1).Clone(True)

                '- Check integrity of the pasted data, if pin destination has changed
                Dim NodeList As New List(Of tNode)
                ' The wire's ends are found from the first and last points of its path. The pasted
                ' wire therefore attaches to whatever pin lies at those positions now, not to the
                ' copied node data.
                NodeList.Add(getCompPin4Location(dumWire.LinePath.PathPoints(0)))
                NodeList.Add(getCompPin4Location(dumWire.LinePath.PathPoints(dumWire.LinePath.PointCount - 1)))

                ' A new net ID is taken first; an end pin that already belongs to a net overrides
                ' it, and when both ends do, the later node wins. Example: start pin on net 7 with
                ' the end unconnected gives net 7; start on 7 and end on 9 gives net 9.
                dumWire.NetID = getFreeNetID()

                For Each iNode As tNode In NodeList
                    Dim cmpObj As clComponentObject = getCompObj4ID(iNode.ComponentID)
                    If IsNothing(cmpObj) = False Then
                        ' Nodes whose component ID resolves to no object are skipped and keep the
                        ' new net ID choice unchanged.
                        If cmpObj.Pins(iNode.Pin).NetID > 0 Then
                            dumWire.NetID = cmpObj.Pins(iNode.Pin).NetID
                        End If
                    End If
                Next
                ' set the Net-Pins
                For i6 As Integer = 0 To NodeList.Count - 1
                    ' Both end pins are set to the chosen net, and the wire's two nodes are
                    ' replaced by the located nodes in the same order.
                    setCompPinNetID(NodeList(i6), dumWire.NetID)
                    dumWire.Nodes(i6) = NodeList(i6)
                Next

                Sheets(curSheet).Wire.Add(dumWire)
            Next
            For Index1 As Integer = 0 To ClipBoardTextBoxObjects.Count - 1 Step 1
                Sheets(curSheet).TextBox.Add(ClipBoardTextBoxObjects(Index1).Clone(True))
            Next
            For Index1 As Integer = 0 To ClipBoardStringObjects.Count - 1 Step 1
                Sheets(curSheet).TextString.Add(ClipBoardStringObjects(Index1).Clone(True))
            Next

            ' The checks run once after all objects are in place: net errors over the whole
            ' current sheet, duplicate actors over all sheets.
            checkCompPinLogic()
            checkCompDoubleAktor()
            setWireSignalType(0, True)
            UndoStore(True)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region ' Clipboard Operations

End Class
