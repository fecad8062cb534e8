' Keeps the editor's sheets between sessions and moves single sheets to and from files.
' saveObjectsToReg writes every sheet into a registry tree with one numbered subkey per component,
' wire, text box and string. ExportObjects writes the current sheet to a file as indented JSON.
' ImportObjects reads such a file and pastes its objects into a new sheet through the clipboard
' path, then reruns the checks, the undo snapshot and initSchematic. The ImportComponent,
' ImportTextBox and ImportString helpers build objects from brace-wrapped "key:value" lists
' through the getImportPar overloads. Option Strict Off lets those overloads and Enum.Parse assign
' to typed properties without explicit casts.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Bson

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Saves the whole Sheets collection into the registry. Each object category on a sheet gets
    ''' its own 0-based index: Components\0, Components\1, then Wires\0 and so on. When ShowIt is
    ''' set, a progress line per sheet is passed to setStartUpList.
    ''' </summary>
    Public Sub saveObjectsToReg(Optional ByVal ShowIt As Boolean = False)
        Try
            ' This flag is checked at the end to decide whether SaveRequired may be cleared, so it
            ' is reset first to keep an earlier failure from carrying over.
            RegistryWriteFailed = False
            ' The old tree is removed before writing. Without this, saving 3 components after an
            ' earlier save of 5 would leave the stale subkeys 3 and 4 behind for a later load to
            ' find.
            deleteRegistryKey("Schematics\Sheets")
            Dim i As Integer
            For Each sheet As clSheet In Sheets
                Dim regSheetsKey As String = "Schematics\Sheets\" & sheet.Name
                If ShowIt Then setStartUpList("Sichere Schaltplan " & sheet.Name, 1)
                ' The counter restarts for each category, so indices are unique only within one
                ' category of one sheet.
                i = 0
                For Each Comp As clComponentObject In sheet.Component
                    Dim regCompKey As String = regSheetsKey & "\Components\" & i.ToString
                    i += 1

                    writeRegistryValue(regCompKey, "ID", Comp.ID.ToString, False)
                    writeRegistryValue(regCompKey, "Enabled", Comp.Enabled.ToString, False)
                    writeRegistryValue(regCompKey, "Mirror", Comp.Mirror.ToString, False)
                    writeRegistryValue(regCompKey, "CompType", Comp.CompType.ToString, False)

                    writeRegistryValue(regCompKey, "LocationX", Comp.Location.X.ToString, False)
                    writeRegistryValue(regCompKey, "LocationY", Comp.Location.Y.ToString, False)
                    writeRegistryValue(regCompKey, "AktorName", Comp.AktorName, False)
                    writeRegistryValue(regCompKey, "MacroName", Comp.MacroName, False)
                    writeRegistryValue(regCompKey, "Message", Comp.Message, False)
                    writeRegistryValue(regCompKey, "ShowMessage", Comp.ShowMessage.ToString, False)
                    writeRegistryValue(regCompKey, "SensorName", Comp.SensorName, False)
                    writeRegistryValue(regCompKey, "InputCount", Comp.InportCount.ToString, False)
                    writeRegistryValue(regCompKey, "SchwelleMin", Comp.SchwelleMin.ToString, False)
                    writeRegistryValue(regCompKey, "SchwelleMax", Comp.SchwelleMax.ToString, False)
                    writeRegistryValue(regCompKey, "Gain", Comp.Gain.ToString, False)
                    writeRegistryValue(regCompKey, "PWMInterval", Comp.PWMInterval.ToString, False)

                    writeRegistryValue(regCompKey, "ReglerTimeTn", Comp.ReglerTimeTn.ToString, False)

                    writeRegistryValue(regCompKey, "Counter", Comp.Counter.ToString, False)
                    writeRegistryValue(regCompKey, "CntMax", Comp.CntMax.ToString, False)
                    writeRegistryValue(regCompKey, "tCntMax", Comp.tCntMax.ToString, False)

                    writeRegistryValue(regCompKey, "ImpulsOn", Comp.ImpulsOn.ToString, False)
                    writeRegistryValue(regCompKey, "ImpulsOff", Comp.ImpulsOff.ToString, False)

                    writeRegistryValue(regCompKey, "DurationOn", Comp.DurationOn.ToString, False)
                    writeRegistryValue(regCompKey, "DurationOff", Comp.DurationOff.ToString, False)

                    writeRegistryValue(regCompKey, "EdgeUp", Comp.EdgeUp.ToString, False)
                    writeRegistryValue(regCompKey, "EdgeDown", Comp.EdgeDown.ToString, False)

                    'Audio
                    writeRegistryValue(regCompKey, "AudioDevice", Comp.AudioDevice, False)
                    writeRegistryValue(regCompKey, "VoiceActive", Comp.VoiceActive.ToString, False)
                    writeRegistryValue(regCompKey, "VoiceAlarmMedia", Comp.VoiceAlarmMedia, False)
                    writeRegistryValue(regCompKey, "VoiceRepeat", Comp.VoiceRepeat.ToString, False)
                    writeRegistryValue(regCompKey, "VoicePause", Comp.VoicePause.ToString, False)
                    writeRegistryValue(regCompKey, "VoiceName", Comp.VoiceSettings.Speaker, False)
                    writeRegistryValue(regCompKey, "VoiceVolume", Comp.VoiceSettings.Volume.ToString, False)
                    writeRegistryValue(regCompKey, "VoicePitch", Comp.VoiceSettings.Pitch.ToString, False)
                    writeRegistryValue(regCompKey, "VoiceSpeakingRate", Comp.VoiceSettings.Rate.ToString, False)

                    writeRegistryValue(regCompKey, "VoiceActionEventOn", Comp.VoiceActionEventOn.ToString, False)
                    writeRegistryValue(regCompKey, "VoiceActionEventOff", Comp.VoiceActionEventOff.ToString, False)

                    ' Only a Wert component has its output value stored.
                    If Comp.CompType = eCompType.Wert Then writeRegistryValue(regCompKey, "Wert", Comp.Outport.Value.ToString, False)

                    ' Each pin is stored under its index with its NetID and its IO enum as an
                    ' integer. Count is written afterwards so a reader knows how many pin subkeys
                    ' to expect.
                    For p As Integer = 0 To Comp.PinCount - 1
                        writeRegistryValue(regCompKey & "\Pins\" & p.ToString, "NetID", Comp.Pins(p).NetID.ToString, False)
                        writeRegistryValue(regCompKey & "\Pins\" & p.ToString, "IO", CInt(Comp.Pins(p).IO).ToString, False)
                    Next
                    writeRegistryValue(regCompKey & "\Pins", "Count", Comp.PinCount.ToString, False)

                    If Comp.CompType = eCompType.Zeit Then
                        ' Only Zeit components have their time program list stored, flattened to
                        ' one string by TimeProgsListToString.
                        writeRegistryValue(regCompKey, "TimeProg", TimeProgsListToString(Comp.TimeProgs), False)
                    End If
                Next

                i = 0
                For Each W As clWireObject In sheet.Wire
                    Dim regWireKey As String = regSheetsKey & "\Wires\" & i.ToString
                    i += 1

                    writeRegistryValue(regWireKey, "NetID", W.NetID.ToString, False)

                    ' The wire's path points are stored one subkey per point with X and Y. Their
                    ' Count is written after the loop.
                    For p As Integer = 0 To W.LinePath.PointCount - 1
                        writeRegistryValue(regWireKey & "\Points\" & p.ToString, "X", W.LinePath.PathPoints(p).X.ToString, False)
                        writeRegistryValue(regWireKey & "\Points\" & p.ToString, "Y", W.LinePath.PathPoints(p).Y.ToString, False)
                    Next
                    writeRegistryValue(regWireKey & "\Points\", "Count", W.LinePath.PointCount.ToString, False)

                    ' Each node links the wire to a component ID and a pin number, stored by index
                    ' with a Count, the same way as the pins.
                    For n As Integer = 0 To W.Nodes.Count - 1
                        writeRegistryValue(regWireKey & "\Nodes\" & n.ToString, "CompID", W.Nodes(n).ComponentID.ToString, False)
                        writeRegistryValue(regWireKey & "\Nodes\" & n.ToString, "Pin", W.Nodes(n).Pin.ToString, False)
                    Next
                    writeRegistryValue(regWireKey & "\Nodes", "Count", W.Nodes.Count.ToString, False)
                Next

                'Textfelder sichern
                i = 0
                For Each tb As clTextBoxObject In sheet.TextBox
                    Dim regTextBoxKey As String = regSheetsKey & "\TextBoxes\" & i.ToString
                    i += 1

                    writeRegistryValue(regTextBoxKey, "LocationX", tb.Location.X.ToString, False)
                    writeRegistryValue(regTextBoxKey, "LocationY", tb.Location.Y.ToString, False)
                    writeRegistryValue(regTextBoxKey, "SizeX", tb.Size.Width.ToString, False)
                    writeRegistryValue(regTextBoxKey, "SizeY", tb.Size.Height.ToString, False)
                    writeRegistryValue(regTextBoxKey, "Text", tb.Text.ToString, False)
                    writeRegistryValue(regTextBoxKey, "MoveInsideComps", tb.MoveCompsInside.ToString, False)

                    writeRegistryValue(regTextBoxKey, "ForeColor", ArgbColor2Str(tb.ForeColor), False)
                    writeRegistryValue(regTextBoxKey, "BackColor", ArgbColor2Str(tb.BackColor), False)
                Next

                'Strings
                i = 0
                For Each ts As clStringObject In sheet.TextString
                    Dim regTextStringKey As String = regSheetsKey & "\Strings\" & i.ToString
                    i += 1

                    writeRegistryValue(regTextStringKey, "LocationX", ts.Location.X.ToString, False)
                    writeRegistryValue(regTextStringKey, "LocationY", ts.Location.Y.ToString, False)
                    ' Line breaks are replaced by the %DA% marker so the text is stored as a
                    ' single-line value. ImportString turns the marker back into vbCrLf.
                    writeRegistryValue(regTextStringKey, "Text", Replace(ts.Text, vbCrLf, "%DA%"), False)

                    writeRegistryValue(regTextStringKey, "ForeColor", ArgbColor2Str(ts.ForeColor), False)
                    writeRegistryValue(regTextStringKey, "BackColor", ArgbColor2Str(ts.BackColor), False)


                    writeRegistryValue(regTextStringKey, "FontFamily", ts.Font.FontFamily.Name.ToString, False)
                    writeRegistryValue(regTextStringKey, "FontSize", ts.Font.Size.ToString, False)
                    writeRegistryValue(regTextStringKey, "FontStyle", CStr(ts.Font.Style), False)
                Next
                ' The sheet's own values (name, origin, zoom) are written under the sheet key
                ' after all of its objects.
                writeRegistryValue(regSheetsKey, "Name", sheet.Name, False)
                writeRegistryValue(regSheetsKey, "OriginX", sheet.Origin.X.ToString, False)
                writeRegistryValue(regSheetsKey, "OriginY", sheet.Origin.Y.ToString, False)
                writeRegistryValue(regSheetsKey, "Zoom", sheet.Zoom.ToString, False)

            Next
            ' The grid flag belongs to the editor rather than to one sheet, so it is written once
            ' at the parent key.
            writeRegistryValue("Schematics\Sheets", "ShowSheetGrid", m_ShowSheetGrid.ToString, False)
            ' This is cleared only when every write succeeded. After an exception or a failed write
            ' the sheets still count as unsaved.
            If Not RegistryWriteFailed Then SaveRequired = False
        Catch ex As Exception : storeException(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Asks for a file and passes it to the private overload. If the dialog is cancelled, nothing
    ''' happens.
    ''' </summary>
    Public Sub ImportObjects()
        Try
            Dim xOpen As OpenFileDialog = New OpenFileDialog With {
                .Filter = "DalmeRex-Schaltplan (*.smSCH)|*.smSCH|Alle Dateien (*.*)|*.*",
                .FileName = ""
            }
            If xOpen.ShowDialog = DialogResult.OK Then ImportObjects(xOpen.FileName)
        Catch ex As Exception : storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Invalidates the four picture boxes so each repaints on its next paint cycle. The base
    ''' Refresh is not called.
    ''' </summary>
    Public Overrides Sub Refresh()
        m_PicBox.Invalidate()
        m_PicLib.Invalidate()
        m_PicTools.Invalidate()
        m_PicSheet.Invalidate()
    End Sub

    ''' <summary>
    ''' Builds a component from a "{key:value,...}" string, matching keys case-insensitively. It
    ''' starts from a placeholder Taster at 0,0, so a value is returned even after an exception. In
    ''' that case no event handlers are attached, because those lines are never reached.
    ''' </summary>
    Private Function ImportComponent(ByVal s As String) As clComponentObject
        Dim tmpComp As New clComponentObject(eCompType.Taster, New PointF(0, 0), False)
        Try
            Dim Parameters As List(Of tParameter) = ImportStr2Array(s)
            ' Enum.Parse matches the name case-sensitively. A missing "typ" key hands it an empty
            ' string, which throws, so the placeholder component is returned.
            Dim ComponentType As eCompType = [Enum].Parse(GetType(eCompType), getImportPar(Parameters, "typ", ""))
            Dim CompX As Integer = getImportPar(Parameters, "x", 0)
            Dim CompY As Integer = getImportPar(Parameters, "y", 0)
            ' The overload of getImportPar is picked by the type of the default value. 2 and 1
            ' select the Integer version, 1.0F the Single version, False the Boolean version and
            ' "" the String version. getFreeCompID is evaluated even when "id" is present, because
            ' it is passed as an argument.
            tmpComp = New clComponentObject(ComponentType, New PointF(CompX, CompY), isLibComp:=False) With {
                .ID = getImportPar(Parameters, "id", getFreeCompID),
                .AktorName = getImportPar(Parameters, "aktor", ""),
                .SensorName = getImportPar(Parameters, "sensor", ""),
                .InportCount = getImportPar(Parameters, "inport", 2),
                .Gain = getImportPar(Parameters, "gain", 1.0F),
                .PWMInterval = getImportPar(Parameters, "pwmi", 1),
                .ReglerTimeTn = getImportPar(Parameters, "tn", 1),
                .Counter = getImportPar(Parameters, "counter", 0),
                .Mirror = getImportPar(Parameters, "mirror", False),
                .Enabled = getImportPar(Parameters, "enabled", True),
                .EdgeUp = getImportPar(Parameters, "edgeUp", True),
                .EdgeDown = getImportPar(Parameters, "edgeDown", True),
                .TimeProgs = TimeProgListFromString(getImportPar(Parameters, "Tcl", "")),
                .Message = getImportPar(Parameters, "message", "")
            }
            ' Verz and Impuls both read the "on" and "off" keys but store them in different
            ' properties. Every type not listed here gets the Min/Max thresholds.
            Select Case ComponentType
                Case eCompType.Verz
                    tmpComp.DurationOn = getImportPar(Parameters, "on", 1)
                    tmpComp.DurationOff = getImportPar(Parameters, "off", 1)
                Case eCompType.Impuls
                    tmpComp.ImpulsOn = getImportPar(Parameters, "on", 1)
                    tmpComp.ImpulsOff = getImportPar(Parameters, "off", 1)
                Case eCompType.Zähler
                    tmpComp.CntMax = getImportPar(Parameters, "cntMax", 1)
                Case eCompType.ZeitZähler
                    tmpComp.tCntMax = getImportPar(Parameters, "tCntMax", 1)
                Case Else
                    tmpComp.SchwelleMin = getImportPar(Parameters, "Min", 1.0F)
                    tmpComp.SchwelleMax = getImportPar(Parameters, "Max", 1.0F)
            End Select
            ' The net list is split on ";". The inputs take the leading entries in order, and the
            ' output takes the second-to-last entry. For "3;5;7;" the split gives "3","5","7",""
            ' so two inputs get 3 and 5, and the output gets 7. A missing key gives one empty
            ' entry, so the output net is left unchanged. An empty input entry becomes 0 through
            ' Val.
            Dim netlist As String() = Split(getImportPar(Parameters, "pinnetlist", ""), ";")
            For i As Integer = 0 To tmpComp.InportCount - 1
                ' The pin is fetched, changed and stored back through Inport(i), so the change
                ' goes through the component's own setter. Inputs beyond the list length keep
                ' their existing NetID.
                Dim tmp As clComponentPin = tmpComp.Inport(i)
                If i < netlist.Count Then tmp.NetID = CInt(Val(netlist(i)))
                tmpComp.Inport(i) = tmp
            Next
            Dim outPin As clComponentPin = tmpComp.Outport
            outPin.Value = getImportPar(Parameters, "outport", 0.0F)
            If netlist.Count >= 2 Then outPin.NetID = CInt(Val(netlist(netlist.Length - 2)))
            tmpComp.Outport = outPin
            ' The handlers connect the imported component's events to the editor, in the same way
            ' as components created elsewhere in the control.
            AddHandler tmpComp.OutPortChanged, AddressOf Component_OutPortChanged
            AddHandler tmpComp.AktorChanged, AddressOf Component_AktorChanged
            AddHandler tmpComp.MotorChanged, AddressOf Component_MotorChanged
            AddHandler tmpComp.MacroChanged, AddressOf Component_MacroChanged
            AddHandler tmpComp.MessageChanged, AddressOf Component_MessageChanged
            AddHandler tmpComp.needRefresh, AddressOf Component_needRefresh
            AddHandler tmpComp.AudioMessage, AddressOf Component_AudioMessage
        Catch ex As Exception : storeException(ex)
        End Try
        Return tmpComp
    End Function

    ''' <summary>
    ''' Builds a text box from a parameter string. A 20x20 "Text" placeholder is returned if parsing
    ''' throws. Missing "w" or "h" give a size of 0, and missing colours are passed to rgba2Color as
    ''' empty strings.
    ''' </summary>
    Private Function ImportTextBox(ByVal s As String) As clTextBoxObject
        Dim tmp As New clTextBoxObject("Text", New PointF(0, 0), New Size(20, 20))
        Try
            Dim Parameters As List(Of tParameter) = ImportStr2Array(s)
            Dim title As String = getImportPar(Parameters, "title", "")
            Dim CompX As Integer = getImportPar(Parameters, "x", 0)
            Dim CompY As Integer = getImportPar(Parameters, "y", 0)
            Dim CompW As Integer = getImportPar(Parameters, "w", 0)
            Dim CompH As Integer = getImportPar(Parameters, "h", 0)
            tmp = New clTextBoxObject(title, New PointF(CompX, CompY), New Size(CompW, CompH)) With {
                .ForeColor = rgba2Color(getImportPar(Parameters, "foreColor", "")),
                .BackColor = rgba2Color(getImportPar(Parameters, "backColor", "")),
                .MoveCompsInside = getImportPar(Parameters, "moveContent", False)
            }
        Catch ex As Exception : storeException(ex)
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Builds a text string object. The font style accepts one of five names, ignoring case. Any
    ''' other value, including an empty one, leaves FStyle at its default of 0, which is
    ''' FontStyle.Regular.
    ''' </summary>
    Private Function ImportString(ByVal s As String) As clStringObject
        Dim tmp As New clStringObject("Text", New PointF(0, 0), Color.White, Color.Black)
        Try
            Dim Parameters As List(Of tParameter) = ImportStr2Array(s)
            Dim CompX As Integer = getImportPar(Parameters, "x", 0)
            Dim CompY As Integer = getImportPar(Parameters, "y", 0)
            ' This reverses the %DA% line-break marker used when saving strings to the registry.
            Dim sText As String = Replace(getImportPar(Parameters, "text", ""), "%DA%", vbCrLf)
            Dim fColor As Color = rgba2Color(getImportPar(Parameters, "foreColor", ""))
            Dim bColor As Color = rgba2Color(getImportPar(Parameters, "backColor", ""))
            Dim fontName As String = getImportPar(Parameters, "font", "")
            Dim fontSize As Single = getImportPar(Parameters, "fontSize", 5.0F)
            Dim sFontStyle As String = getImportPar(Parameters, "fontStyle", "")
            Dim FStyle As FontStyle
            Select Case sFontStyle.ToLower
                Case "bold" : FStyle = FontStyle.Bold
                Case "italic" : FStyle = FontStyle.Italic
                Case "regular" : FStyle = FontStyle.Regular
                Case "strikeout" : FStyle = FontStyle.Strikeout
                Case "underline" : FStyle = FontStyle.Underline
            End Select
            tmp = New clStringObject(sText, New PointF(CompX, CompY), fColor, bColor) With {
            .Font = New Font(fontName, fontSize, FStyle)
            }
        Catch ex As Exception : storeException(ex)
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Turns "{typ:Aktor,x:10}" into the items "typ:Aktor" and "x:10", and hands each one to
    ''' tParameter with ":" as the separator. All braces are removed and every comma splits, so a
    ''' value cannot contain either character intact.
    ''' </summary>
    Private Function ImportStr2Array(ByVal s As String) As List(Of tParameter)
        Dim retVal As List(Of tParameter) = New List(Of tParameter)
        Try
            s = s.Replace("{", "")
            s = s.Replace("}", "")
            Dim ImportParameters As String() = Split(s, ",")
            For Each sItem As String In ImportParameters
                retVal.Add(New tParameter(sItem, ":"))
            Next
        Catch ex As Exception : storeException(ex)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' The first parameter whose key matches without regard to case wins. Val reads the leading
    ''' numeric part, so "12abc" gives 12 and "abc" gives 0. The default is used only when no key
    ''' matches.
    ''' </summary>
    Private Function getImportPar(ByVal Par As List(Of tParameter), key As String, defaultValue As Single) As Single
        Try
            For Each p As tParameter In Par
                If p.Key.ToLower = key.ToLower Then Return CSng(Val(p.Value))
            Next
        Catch ex As Exception : storeException(ex)
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so Val("2.5") gives 2 and Val("3.5") gives 4.
    ''' </summary>
    Private Function getImportPar(ByVal Par As List(Of tParameter), key As String, defaultValue As Integer) As Integer
        Try
            For Each p As tParameter In Par
                If p.Key.ToLower = key.ToLower Then Return CInt(Val(p.Value))
            Next
        Catch ex As Exception : storeException(ex)
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' A value that starts with an apostrophe has every apostrophe removed, inner ones included, so
    ''' "'Pumpe 1'" becomes "Pumpe 1".
    ''' </summary>
    Private Function getImportPar(ByVal Par As List(Of tParameter), key As String, defaultValue As String) As String
        Try
            For Each p As tParameter In Par
                If p.Key.ToLower = key.ToLower Then
                    If p.Value.StartsWith("'") Then Return p.Value.Replace("'", "")
                    Return p.Value
                End If
            Next
        Catch ex As Exception : storeException(ex)
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' A key that is present gives True only for "true" in any case. Any other text gives False,
    ''' and the default applies only when the key is absent.
    ''' </summary>
    Private Function getImportPar(ByVal Par As List(Of tParameter), key As String, defaultValue As Boolean) As Boolean
        Try
            For Each p As tParameter In Par
                If p.Key.ToLower = key.ToLower Then
                    Return p.Value.ToLower = "true"
                End If
            Next
        Catch ex As Exception : storeException(ex)
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' Exports only the current sheet. The proposed file name is the sheet name plus the current
    ''' date. An error is stored and also shown to the user.
    ''' </summary>
    Private Sub ExportObjects()
        Try
            Dim dlg As New SaveFileDialog With {
                .Filter = "DalmeRex-Schaltplan (*.smSCH)|*.smSCH|Alle Dateien (*.*)|*.*"
            }
            dlg.FileName = Sheets(curSheet).Name & "_" & Format(Now, "yyyy-MM-dd") & ".smSCH"
            With dlg
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    If .FileName = "" Then Exit Sub
                    Dim fn As String = .FileName
                    ' The whole sheet object is serialized with Newtonsoft's default settings.
                    ' What lands in the file therefore depends on clSheet's public members and any
                    ' JSON attributes on it.
                    Dim json As String = JsonConvert.SerializeObject(Sheets(curSheet), Formatting.Indented)
                    ' False overwrites an existing file. Encoding.UTF8 matches the encoding
                    ' ImportObjects uses to read the file back.
                    Using writer As StreamWriter = New StreamWriter(fn, False, System.Text.Encoding.UTF8)
                        writer.Write(json)
                        writer.Close()
                    End Using
                End If
            End With
        Catch ex As Exception : storeException(ex)
            MessageBox.Show(ex.Message, "Fehler beim Exportieren!")
        End Try
    End Sub

    ''' <summary>
    ''' Reads a file written by ExportObjects and adds its content as a new sheet that becomes
    ''' current. An empty or nonexistent path returns silently.
    ''' </summary>
    Private Sub ImportObjects(ByVal fileName As String)

        Try
            If fileName = "" Then Exit Sub
            If Not FileIO.FileSystem.FileExists(fileName) Then Exit Sub

            Dim json As String

            Using Reader As StreamReader = New StreamReader(fileName, Encoding.UTF8)
                json = Reader.ReadToEnd
                Reader.Close()
            End Using

            ' A file that does not hold a valid sheet fails here or at newSheet.Name below. The
            ' catch block reports it to the user.
            Dim newSheet As clSheet = JsonConvert.DeserializeObject(Of clSheet)(json)

            Dim SheetAlreadyExists As Boolean = False
            For Each s As clSheet In Sheets
                If s.Name.ToLower = newSheet.Name.ToLower Then SheetAlreadyExists = True
            Next
            Dim sNewSheetName As String = newSheet.Name
            ' The name is matched case-insensitively, the same way registry key names compare.
            ' With 3 existing sheets a clash yields "Importiert 4", or the next free number.
            If SheetAlreadyExists Then
                Dim n As Integer = Sheets.Count
                Do
                    n += 1
                    sNewSheetName = String.Format("Importiert {0}", n)
                Loop While Sheets.Any(Function(s) s.Name.ToLower = sNewSheetName.ToLower)
            End If

            ' The deserialized sheet is not added itself. Its objects are copied to the clipboard
            ' and pasted into a new sheet made with the resolved name, so the import goes through
            ' the same path as a paste.
            CopySelectedObjectsToClipBoard(newSheet)

            Dim sCopiedSheet As New clSheet(sNewSheetName)
            ' The handler is attached before the sheet is added, so changes to its lists are seen
            ' from the start.
            AddHandler sCopiedSheet.ListChanged, AddressOf Sheet_ListChanged
            Sheets.Add(sCopiedSheet)
            ' The new sheet is made current before ClipBoardPaste runs, so it is the current sheet
            ' while pasting.
            CurrentSheet = Sheets.Count - 1

            ClipBoardPaste()

            ' The order here is: check duplicate actuator use across the pasted parts, record an
            ' undo step, update the sheet strip, then execute the components through
            ' initSchematic.
            checkCompDoubleAktor()
            UndoStore(True)
            SheetStripUpdate()

            initSchematic()

            m_PicBox.Invalidate()
            m_PicSheet.Invalidate()
            m_PicTools.Invalidate()
            ' The imported sheet exists only in memory until saveObjectsToReg runs, so it is
            ' marked as unsaved.
            SaveRequired = True
        Catch ex As Exception : storeException(ex)
            MessageBox.Show(ex.Message, "Fehler beim Importieren!")
            m_PicBox.Invalidate()
        End Try


    End Sub

    ''' <summary>
    ''' Executes every component except Meldung on every sheet. checkCompPinLogic runs once after
    ''' each sheet's components, so it runs once per sheet.
    ''' </summary>
    Sub initSchematic()
        Try
            For s As Integer = 0 To Sheets.Count - 1
                For i As Integer = 0 To Sheets(s).Component.Count - 1
                    If Not Sheets(s).Component(i).CompType = eCompType.Meldung Then Sheets(s).Component(i).Execute()
                Next
                checkCompPinLogic()
            Next
        Catch ex As Exception : storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Replaces an actuator or sensor name on Aktor, Sensor and Kontakt components across all
    ''' sheets. The comparison is exact and case-sensitive, and AktorName and SensorName are checked
    ''' separately.
    ''' </summary>
    Public Sub renameAktor(ByVal OldName As String, newName As String)
        Try
            For s As Integer = 0 To Sheets.Count - 1
                For i As Integer = 0 To Sheets(s).Component.Count - 1
                    Dim c As clComponentObject = Sheets(s).Component(i)
                    If c.CompType = eCompType.Aktor Or c.CompType = eCompType.Sensor Or c.CompType = eCompType.Kontakt Then
                        If c.AktorName = OldName Then c.AktorName = newName
                        If c.SensorName = OldName Then c.SensorName = newName
                    End If
                    ' Every component is assigned back through the sheet's indexer, including ones
                    ' whose names did not change.
                    Sheets(s).Component(i) = c
                Next
            Next
        Catch ex As Exception : storeException(ex)
        End Try
    End Sub

End Class
