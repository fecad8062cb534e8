' Public API of a schematic editor control that drives components kept in Sheets, a list of sheets
' that each hold components, wires and texts. Outside code calls in to rename sensor and macro
' references, find where names are used, push live sensor, actuator, motor, button and remote
' states into matching components, render the current sheet, replace all sheets, and move
' selection. Most methods walk every sheet and component. Each changed component is written back
' to its slot, and m_PicBox is invalidated only when the change is on the sheet at curSheet. Every
' method catches its own exceptions and passes them to storeException, so callers never see a
' throw; functions then return whatever they had built so far.
Partial Public Class csSchaltplanEditor
    Inherits UserControl

#Region "private Properties"


#End Region

#Region "Classes"


    ''' <summary>
    ''' Toolbar entry: an image, a GraphicsPath and an enabled flag; the image is faded when the
    ''' tool is disabled.
    ''' </summary>
    Public Class sToolsObject

        ''' <summary>
        ''' Alpha factor passed to getTransparentImage; it is only used while Enabled is False.
        ''' </summary>
        Friend Opacity As Single = 0.25
        Private m_Image As Image

        Friend Property Image As Image
            Get
                ' The stored image is never changed; a disabled tool gets a faded copy from
                ' getTransparentImage on each read instead.
                If Enabled Then
                    Return m_Image
                Else
                    Return getTransparentImage(m_Image, Opacity)
                End If
            End Get
            Set(value As Image)
                m_Image = value
            End Set
        End Property

        Friend Path As New Drawing2D.GraphicsPath
        Friend Enabled As Boolean

    End Class

    ''' <summary>
    ''' Entry of the library component type list (LibCompTypes).
    ''' </summary>
    Private Class sCompTypes
    End Class

#End Region

#Region "public Properties"


#End Region

    ''' <summary>
    ''' Renames references on Sensor and Kontakt components in all sheets; only names equal to
    ''' OldName are changed, with no wildcard matching.
    ''' </summary>
    Public Sub renameSensor(ByVal OldName As String, ByVal newName As String)

        Try

            For ipage = 0 To Sheets.Count - 1

                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt Then
                        If comp.SensorName = OldName Then
                            comp.SensorName = newName
                        End If
                    End If
                    ' Every visited component is assigned back to its slot, changed or not.
                    Sheets(ipage).Component(icomp) = comp
                Next

            Next


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same walk as renameSensor, but for MacroName on Macro components only.
    ''' </summary>
    Public Sub renameMacro(ByVal OldName As String, ByVal newName As String)

        Try

            For ipage = 0 To Sheets.Count - 1

                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If comp.CompType = eCompType.Macro Then
                        If comp.MacroName = OldName Then
                            comp.MacroName = newName
                        End If
                    End If
                    Sheets(ipage).Component(icomp) = comp
                Next

            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one clReferenzObject, pairing component and sheet, for each Aktor component with
    ''' exactly this name; the search is not limited to the current sheet.
    ''' </summary>
    Public Function getAktorUsage(ByVal AktorName As String) As List(Of clReferenzObject)

        Dim SearchResults As New List(Of clReferenzObject)

        Try

            SearchResults.AddRange(From sht In Sheets
                                   From x In sht.Component
                                   Where x.CompType = eCompType.Aktor AndAlso x.AktorName = AktorName
                                   Select New clReferenzObject(x, sht))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' If an exception occurs, the list gathered so far is returned rather than Nothing.
        getAktorUsage = SearchResults

    End Function

    ''' <summary>
    ''' Only Sensor components are searched here, not Kontakt, although renameSensor and
    ''' isUsedSensor also cover Kontakt.
    ''' </summary>
    Public Function getSensorUsage(ByVal SensorName As String) As List(Of clReferenzObject)

        Dim SearchResults As New List(Of clReferenzObject)

        Try

            SearchResults.AddRange(From sht In Sheets
                                   From x In sht.Component
                                   Where x.CompType = eCompType.Sensor AndAlso x.SensorName = SensorName
                                   Select New clReferenzObject(x, sht))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        getSensorUsage = SearchResults

    End Function

    Public Sub SensorChanged(ByVal SensorName As String, ByVal State As Boolean)

        Try
            ' An empty name would match any component whose pattern accepts empty text, such as
            ' "*", so it is rejected up front.
            If SensorName = "" Then Exit Sub

            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    ' The stored component name is the Like pattern, not the incoming name. A
                    ' component named "Temp*" reacts to "Temp1" and "Temp2". Every matching
                    ' component is updated, not just the first. Case is ignored, as the settings may
                    ' hand the names back in lower case.
                    If (comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt) AndAlso SensorName.ToLower Like comp.SensorName.ToLower Then
                        ' The pin is read, changed and assigned back to Outport, so the change is
                        ' kept even when Outport hands out a copy.
                        Dim pin = comp.Outport
                        ' A digital state is stored as 1 for True and 0 for False.
                        pin.Value = If(State, 1, 0)
                        pin.SignalType = eSignalType.Digital
                        comp.Outport = pin
                        Sheets(ipage).Component(icomp) = comp

                        ' Only the visible sheet needs a repaint; changes on other sheets are
                        ' stored without redrawing.
                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If
                Next

            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Analog overload: the value is stored as given, so SensorChanged("Temp1", 21.5F) sets every
    ''' matching pin to 21.5 and marks it Analog.
    ''' </summary>
    Public Sub SensorChanged(ByVal SensorName As String, ByVal Value As Single)

        Try
            If SensorName = "" Then Exit Sub

            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If (comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt) AndAlso SensorName.ToLower Like comp.SensorName.ToLower Then
                        Dim pin = comp.Outport
                        pin.Value = Value
                        pin.SignalType = eSignalType.Analog
                        comp.Outport = pin
                        Sheets(ipage).Component(icomp) = comp

                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If
                Next

            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles an actuator switching. Sensor and Kontakt components whose pattern matches the name
    ''' get the state on their output, and Aktor components whose AktorName pattern matches get it
    ''' on their last input. One call can update both kinds.
    ''' </summary>
    Public Sub AktorChanged(ByVal AktorName As String, ByVal OnOff As Boolean)

        Try
            If AktorName = "" Then Exit Sub

            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)

                    If (comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt) AndAlso AktorName.ToLower Like comp.SensorName.ToLower Then
                        Dim pin = comp.Outport
                        ' Math.Abs turns VB's numeric True (-1) into 1, so on is stored as 1 and
                        ' off as 0, the same values SensorChanged writes.
                        pin.Value = Math.Abs(Val(OnOff))
                        pin.SignalType = eSignalType.Digital
                        comp.Outport = pin
                        Sheets(ipage).Component(icomp) = comp

                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If

                    'Aktoren finden
                    If (comp.CompType = eCompType.Aktor) AndAlso AktorName.ToLower Like comp.AktorName.ToLower Then
                        ' The actuator's controlling input is taken to be its last pin, so with
                        ' PinCount 3 the state goes to Inport(2); the component needs at least one
                        ' pin.
                        Dim pin = comp.Inport(comp.PinCount - 1)
                        pin.Value = Math.Abs(Val(OnOff))
                        pin.SignalType = eSignalType.Digital
                        comp.Inport(comp.PinCount - 1) = pin
                        Sheets(ipage).Component(icomp) = comp

                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If

                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores a motor position as an analog value on Sensor components only; Kontakt components
    ''' with a matching pattern are not touched.
    ''' </summary>
    Public Sub MotorChanged(ByVal AktorName As String, ByVal Position As Integer)

        Try
            If AktorName = "" Then Exit Sub

            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If comp.CompType = eCompType.Sensor AndAlso AktorName.ToLower Like comp.SensorName.ToLower Then
                        Dim pin = comp.Outport
                        pin.Value = Position
                        pin.SignalType = eSignalType.Analog
                        comp.Outport = pin
                        Sheets(ipage).Component(icomp) = comp

                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If
                Next

            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A long press sets the output of every Taster whose AktorName equals the name exactly (no
    ''' Like pattern) to 1. Nothing in this method resets it, and SignalType is left as it was.
    ''' </summary>
    Public Sub EventTasterLong(ByVal AktorName As String)

        Try
            If AktorName = "" Then Exit Sub

            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If comp.CompType = eCompType.Taster AndAlso comp.AktorName = AktorName Then
                        Dim pin As clComponentPin = comp.Outport
                        pin.Value = 1 'kontakt momentan setzen
                        comp.Outport = pin
                        Sheets(ipage).Component(icomp) = comp


                        If curSheet = ipage Then
                            m_PicBox.Invalidate()
                        End If
                    End If
                Next


            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves a remote command to a key name through X10Key, taking the first key whose Command
    ''' matches, then switches Kontakt components with exactly that SensorName.
    ''' </summary>
    Friend Sub RemoteAction(ByVal Cmd As String, ByVal KeyState As X10KeyState)

        Try

            Dim Name As String = ""
            For Each key In X10Key
                If key.Command = Cmd Then
                    Name = key.Name
                    Exit For
                End If
            Next

            ' An unknown command leaves every component unchanged.
            If Name = "" Then Exit Sub

            For i = 0 To Sheets.Count - 1
                For j = 0 To Sheets(i).Component.Count - 1
                    If Sheets(i).Component(j).CompType = eCompType.Kontakt Then
                        If Sheets(i).Component(j).SensorName = Name Then
                            Dim comp = Sheets(i).Component(j)
                            Dim pin = comp.Outport

                            ' Key states other than on and off leave the pin value as it was,
                            ' though the pin is still written back.
                            Select Case KeyState
                                Case X10KeyState.X10KEY_ON
                                    pin.Value = 1
                                Case X10KeyState.X10KEY_OFF
                                    pin.Value = 0
                            End Select

                            comp.Outport = pin
                            Sheets(i).Component(j) = comp
                        End If
                    End If
                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reports the first Aktor, Sensor or Kontakt component that refers to the name in either
    ''' AktorName or SensorName. The text gives sheet name, component ID and location, so it can be
    ''' shown when a name cannot be removed.
    ''' </summary>
    Public Function isUsedAktor(ByVal AktorName As String) As (Boolean, String)

        Try
            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If (comp.CompType = eCompType.Aktor Or comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt) Then
                        If comp.AktorName = AktorName Or comp.SensorName = AktorName Then
                            Return (True, $"Blatt: {Sheets(ipage).Name}, Comp-ID: {comp.ID}, Position: {comp.Location}")
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Reached when nothing matched or when an exception was caught, so (False, "") does not
        ' prove the name is unused.
        Return (False, "")

    End Function

    ''' <summary>
    ''' Same as isUsedAktor, but checks only SensorName on Sensor and Kontakt components.
    ''' </summary>
    Public Function isUsedSensor(ByVal SensorName As String) As (Boolean, String)

        Try
            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If (comp.CompType = eCompType.Sensor Or comp.CompType = eCompType.Kontakt) Then
                        If comp.SensorName = SensorName Then
                            Return (True, $"Blatt: {Sheets(ipage).Name}, Comp-ID: {comp.ID}, Position: {comp.Location}")
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return (False, "")

    End Function

    ''' <summary>
    ''' Same as isUsedAktor, but checks MacroName on Macro components.
    ''' </summary>
    Public Function isUsedMacro(ByVal MacroName As String) As (Boolean, String)

        Try
            For ipage = 0 To Sheets.Count - 1
                For icomp = 0 To Sheets(ipage).Component.Count - 1
                    Dim comp = Sheets(ipage).Component(icomp)
                    If (comp.CompType = eCompType.Macro) Then
                        If comp.MacroName = MacroName Then
                            Return (True, $"Blatt: {Sheets(ipage).Name}, Comp-ID: {comp.ID}, Position: {comp.Location}")
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return (False, "")

    End Function

    ''' <summary>
    ''' Renders the current sheet at scale 1 and offset 0 into a new bitmap the size of SheetRect;
    ''' the caller owns the bitmap and must dispose it.
    ''' </summary>
    Public Function getImage() As Image

        Dim newImage As Image = Nothing

        Try
            newImage = New Bitmap(SheetRect.Width, SheetRect.Height)

            Using gr = Graphics.FromImage(newImage)
                gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                ' Draw order sets the layering: sheet first, then text boxes, components and
                ' wires, with strings last so they sit on top.
                DrawSheet(gr, curSheet, New PointF(0, 0), 1, False)

                DrawTextBoxObjects(gr, Sheets(curSheet).TextBox, New PointF(0, 0), 1)
                DrawComponentObjects(gr, Sheets(curSheet).Component, New PointF(0, 0), 1)
                DrawWireObjects(gr, Sheets(curSheet).Wire, New PointF(0, 0), 1, False)

                DrawStringObjects(gr, Sheets(curSheet).TextString, New PointF(0, 0), 1)
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Returns Nothing if the bitmap could not be created, or a partly drawn image if a later
        ' draw step failed.
        Return newImage

    End Function

    ''' <summary>
    ''' Returns the live list, not a copy, so changes made by the caller act directly on the
    ''' editor's sheets.
    ''' </summary>
    Public Function getSheets() As ComponentModel.BindingList(Of clSheet)
        Return Sheets
    End Function

    Public Function getLibComps() As ComponentModel.BindingList(Of clComponentObject)
        Return LibComponentObjects
    End Function

    Public Function getCompDescription() As String()
        Return CompDescription
    End Function

    ''' <summary>
    ''' Returns the tool descriptions without import, export, undo and redo entries; for example, a
    ''' description containing "exportieren" is removed by the "*exportieren*" pattern.
    ''' </summary>
    Public Function getToolDescription() As String()

        Dim toolDescr As New List(Of String)
        Try
            ' ToList works on a copy, so removing entries does not change ToolDescription itself.
            toolDescr = ToolDescription.ToList

            Dim separatorDescr As New List(Of String) From
                {
                "*importieren*",
                "*exportieren*",
                "*Undo*",
                "*Redo*"
                }

            ' The matches are collected into a separate list first, because removing items while
            ' enumerating toolDescr would throw.
            Dim SeparatorsToRemove = toolDescr.Where(Function(tool) separatorDescr.Any(Function(sep) tool Like sep)).ToList

            For Each item In SeparatorsToRemove
                toolDescr.Remove(item)
            Next


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return toolDescr.ToArray

    End Function

    Public Function getTools() As List(Of sToolsObject)
        Return m_ToolsObjects
    End Function

    ''' <summary>
    ''' Replaces every sheet with the given list. The old sheets are disposed and the editor keeps
    ''' the incoming list itself.
    ''' </summary>
    Friend Sub updateFromWeb(ByVal WebSheets As ComponentModel.BindingList(Of clSheet))

        Try

            For i = 0 To Sheets.Count - 1
                Sheets(i).Dispose()
            Next

            Sheets.Clear()
            Sheets = WebSheets


            ' New components have no event wiring yet, so each one is subscribed here before
            ' initSchematic runs. Without this, changes inside them would not reach the editor.
            For Each sh In Sheets
                For Each c In sh.Component
                    AddHandler c.OutPortChanged, AddressOf Component_OutPortChanged
                    AddHandler c.AktorChanged, AddressOf Component_AktorChanged
                    AddHandler c.MotorChanged, AddressOf Component_MotorChanged
                    AddHandler c.MacroChanged, AddressOf Component_MacroChanged
                    AddHandler c.MessageChanged, AddressOf Component_MessageChanged
                    AddHandler c.needRefresh, AddressOf Component_needRefresh
                    AddHandler c.AudioMessage, AddressOf Component_AudioMessage
                Next
            Next

            SheetStripUpdate()
            initSchematic()

            m_PicBox.Invalidate()
            m_PicSheet.Invalidate()
            m_PicTools.Invalidate()

            ' The replaced content differs from what was last saved, so it is flagged for saving.
            SaveRequired = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Gives the component with this ID its time programs; an unknown ID is ignored, and the list
    ''' is assigned, not copied.
    ''' </summary>
    Friend Sub setCompTimeProgs(ByVal id As Integer, ByVal timeProgs As List(Of clTimeProgItemTimes))

        Try

            Dim comp = getCompObj4ID(id)
            If Not IsNothing(comp) Then
                comp.TimeProgs = timeProgs
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the voice timer of the first component with this ID across all sheets; later
    ''' components with the same ID are not reached.
    ''' </summary>
    Friend Sub stopAudioMessage(ByVal SourceID As Integer)

        Try

            For Each shts In Sheets
                For Each comp In shts.Component

                    If comp.ID = SourceID Then
                        comp.ResetVoiceTimer()
                        Exit Sub
                    End If

                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#Region "Selection"

    ''' <summary>
    ''' Switches to the sheet named like ref.Source, matching by name rather than by reference; the
    ''' first sheet with that name wins.
    ''' </summary>
    Friend Sub setCurrentSheet(ByVal ref As clReferenzObject)

        Try
            If ref Is Nothing Then Exit Sub

            ' If Source is not a clSheet, CType throws, and the exception is caught below, so
            ' nothing changes.
            Dim set_sheet = CType(ref.Source, clSheet)
            If set_sheet Is Nothing Then Exit Sub

            For i = 0 To Sheets.Count - 1
                If Sheets(i).Name = set_sheet.Name Then
                    CurrentSheet = i
                    m_PicSheet.Invalidate()
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Selects the referenced component on the current sheet only, so setCurrentSheet must run
    ''' first when the component is on another sheet.
    ''' </summary>
    Friend Sub setCompFocus(ByVal ref As clReferenzObject, Optional ByVal ZoomLevel As Single = 1.0)

        Try

            ' All selections are cleared before the null check, so passing Nothing simply
            ' deselects everything.
            setAllSelectStatus(False)

            If ref Is Nothing OrElse ref.Component Is Nothing Then Exit Sub

            For Each comp In Sheets(CurrentSheet).Component
                If comp.ID = ref.Component.ID Then
                    comp.Selected = True
                    ' Zooming runs only when the component is found, using the given level
                    ' (default 1.0).
                    setZoomAllObjects(False, ZoomLevel)
                    m_PicBox.Invalidate()
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#End Region


End Class
