' Drives the component library panel, the tool strip and sheet printing of the schematic editor.
' The library part measures the library items, scrolls them with the mouse wheel and draws the
' scroll slider from that size. The tool strip is built once from the eSchTools enumeration and
' resource images, laid out on resize, hit-tested on hover and click, and enabled or disabled by
' setToolsEnabled from the edit mode, selection, clipboard and undo state. A button's position in
' m_ToolsObjects is used directly as its eSchTools value and as its ToolDescription index, so the
' enumeration, the build loop and those indices must stay aligned. Printing draws one sheet per
' page, advancing m_curPrintPage from FromPage to ToPage.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DalmeRex.modSchaltplan
Imports DalmeRex.My.Resources.Resources
Imports System.IO
Imports System.Math
Imports CommonTools

Partial Public Class csSchaltplanEditor
    Inherits UserControl


#Region "Draw Lib Stuff"



    ''' <summary>
    ''' Calculates the Boundaries of all library objects
    ''' </summary>
    ''' <returns>bounds of lib items</returns>
    ''' <remarks></remarks>
    Private Function getLibObjectsBounds() As Rectangle
        ' Unites every library shape into one temporary path and measures it; if anything throws,
        ' the function returns an empty Rectangle because nothing was assigned to the result.
        Try
            Dim tmpPath As New GraphicsPath

            For n As Integer = 0 To LibComponentObjects.Count - 1
                ' Besides the body, a line from the first inport to the outport is added so the
                ' pin span counts in the bounds; every library component needs at least one inport
                ' here.
                tmpPath.AddPath(LibComponentObjects(n).BodyPath, False)
                tmpPath.AddLine(LibComponentObjects(n).Inport(0).Location, LibComponentObjects(n).Outport.Location)
            Next

            ' The sample text box and sample string are optional and only enlarge the bounds when
            ' they exist.
            If Not IsNothing(LibTextBoxObject) Then
                tmpPath.AddPath(LibTextBoxObject.BodyPath, False)
            End If

            If Not IsNothing(LibStringObject) Then
                tmpPath.AddPath(LibStringObject.StringPath, False)
            End If

            Dim Bounds As Rectangle = Rectangle.Round(tmpPath.GetBounds)

            tmpPath.Dispose()

            ' Adds 40 pixels of room below the items, e.g. measured height 600 gives 640;
            ' DrawScrollBox uses this height to compute the scroll fraction.
            getLibObjectsBounds = New Rectangle(Bounds.Location, New Size(Bounds.Width, Bounds.Height + 40))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function

    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Scrolles Library Bereich
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' 
    ''' <remarks></remarks>
    Private Sub txtDummyLib_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtDummyLib.MouseWheel, m_PicLib.MouseWheel
        Try
            ' A standard wheel notch of 120 passes 40 to setLimit's sibling setLibOrigin, with the
            ' sign following the wheel direction; the current origin is then stored as the old
            ' one.
            setLibOrigin(e.Delta / 3)

            'move origin
            m_LibYOld = m_LibY
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' zeichnet die Scrollbar des Library Bereichs
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub DrawScrollBox(ByVal g As Graphics)
        Try
            'für lib
            Dim m_LibScrollBarSliderBrush As New SolidBrush(Color.FromArgb(80, Color.Black))
            ' Both brushes are semi-transparent (alpha 80): a dark track with a lighter slider
            ' over it.
            Dim Transparent As New SolidBrush(Color.FromArgb(80, Color.White))

            Dim sbBounds As Rectangle = Rectangle.Round(m_LibScrollBar.GetBounds)
            ' m_LibY is zero at the top and negative when scrolled down, so the fraction runs from
            ' 0 at the top to 1 at the end, e.g. m_LibY -200, content 1000, panel 600 gives 0.5.
            Dim PercentUp As Single = -m_LibY / (m_LibObjectBounds.Height - m_PicLib.Height)
            ' Slider travel is the track height less the slider length and a 5 pixel margin, e.g.
            ' track 400 and slider 50 give 345 × 0.5 = 172.5 pixels down.
            Dim Offset As Single = PercentUp * (sbBounds.Height - m_LibScrollBarLength - 5)

            ' The slider path is cleared on every paint so rectangles from earlier positions do
            ' not pile up.
            m_LibScrollBarSlider.Reset()
            ' The slider sits 2 pixels inside the track on the left, right and top, so it is 4
            ' pixels narrower than the track.
            m_LibScrollBarSlider.AddRectangle(New Rectangle(sbBounds.Left + 2, sbBounds.Top + 2 + Offset, sbBounds.Width - 4, m_LibScrollBarLength))

            ' The track is filled first so the slider is painted over it.
            g.FillPath(m_LibScrollBarSliderBrush, m_LibScrollBar)
            g.FillPath(Transparent, m_LibScrollBarSlider)

            m_LibScrollBarSliderBrush.Dispose()
            Transparent.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' adds a Component to the Toolbar
    ''' </summary>
    ''' <param name="CompType"></param>
    ''' <param name="PosX"></param>
    ''' <param name="PosY"></param>
    ''' <param name="YSpaceToNext"></param>
    ''' <remarks></remarks>
    Private Sub addComp2Toolbar(ByVal CompType As modSchaltplan.eCompType, ByVal PosX As Integer, ByRef PosY As Integer, ByVal YSpaceToNext As Integer, ByVal Description As String)
        Try
            ' PosY is ByRef and is advanced by the body height, m_MaxZoom and the requested gap,
            ' so consecutive calls stack components downward, e.g. height 30, m_MaxZoom 10, gap 20
            ' moves the next one 60 down.
            Dim tmplibComponentObject As New clComponentObject(CompType, New PointF(PosX, PosY), True)
            PosY += tmplibComponentObject.BodyPath.GetBounds.Height + m_MaxZoom + YSpaceToNext
            LibComponentObjects.Add(tmplibComponentObject)
            ' Descriptions are keyed by component type, so adding the same type twice keeps only
            ' the last description.
            CompDescription(CompType) = Description

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' zeigt aktuelle info an
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_LibInfoTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_LibTipTimer.Tick
        ' The timer fires once per start: it copies showHelpInfo into the tip flag, stops itself
        ' and repaints the library panel so the tip appears.
        m_LibTipShow = showHelpInfo

        m_LibTipTimer.Stop()
        m_PicLib.Invalidate()
    End Sub

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' zeigt benutzung dieses Libobjektes im Netzwerk
    ''' </summary>
    ''' <param name="CompType"></param>
    ''' <remarks></remarks>
    Private Sub ShowLibComponentUsage(ByVal CompType As eCompType)
        Try
            ' Collects every component of the requested type from all sheets, each paired with the
            ' sheet it sits on.
            Dim CompList As List(Of clReferenzObject) = Sheets.SelectMany(Function(tmpSheet As clSheet) tmpSheet.Component.Where(Function(rObject) rObject.CompType = CompType).Select(Function(rObject) New clReferenzObject(rObject, tmpSheet))).ToList

            ' An unused type opens no dialog.
            If CompList.Count = 0 Then Exit Sub 'nothing to show here


            ' The usage dialog is created on first use and reused; each later call replaces its
            ' header and list and brings it to the front.
            If UsageDialog Is Nothing Then UsageDialog = New frmUsageDialog

            With UsageDialog
                .Owner = Me.ParentForm
                .Header = CompType.ToString
                .ObjectList = CompList
                .Show()
                .BringToFront()
            End With

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "Printing"

    ''' <summary>
    ''' declares the printer object withevents
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents PrintDoc As New System.Drawing.Printing.PrintDocument


    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Try
            ' Each printed page shows sheet m_curPrintPage, which is 1-based and set from FromPage
            ' before Print; the sheet is scaled to the page width, e.g. page 1100 wide and sheet
            ' 2200 wide gives zoom 0.5.
            Dim g As Graphics = e.Graphics
            'Scale the drawing to fit the window
            Dim Zoom As Single = e.PageBounds.Width / SheetRect.Width

            'HiRes-AntiAlaisaing
            g.SmoothingMode = SmoothingMode.AntiAlias

            'draw Sheet Frame (And Zoom)
            DrawSheet(g, m_curPrintPage, e.PageBounds.Location, Zoom, False)

            'draw Objects
            DrawTextBoxObjects(g, Sheets(m_curPrintPage - 1).TextBox, e.PageBounds.Location, Zoom)
            ' Drawing order sets stacking: text boxes lie underneath, then components, wires and
            ' finally strings on top.
            DrawComponentObjects(g, Sheets(m_curPrintPage - 1).Component, e.PageBounds.Location, Zoom)
            DrawWireObjects(g, Sheets(m_curPrintPage - 1).Wire, e.PageBounds.Location, Zoom, True)
            ' After drawing, the page counter advances and HasMorePages stays true while it is at
            ' most ToPage, so FromPage 2 and ToPage 3 prints sheets 2 and 3 and then stops.
            DrawStringObjects(g, Sheets(m_curPrintPage - 1).TextString, e.PageBounds.Location, Zoom)

            'inkrement pageNumber
            m_curPrintPage += 1

            'index InBetween Min and MAX
            e.HasMorePages = (m_curPrintPage <= PrintDoc.PrinterSettings.ToPage)

            g.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Paint Toolbar"

    ''' <summary>
    ''' initialisiert Toolbar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolsInit()
        Try
            ' Indices are button positions, i.e. eSchTools values, and may be set in any order;
            ' index 18 is the push-mode button, which gets its mode letter drawn in the paint
            ' handler.
            ToolDescription(0) = "Neue Schaltplanseite einfügen"
            ToolDescription(1) = "Aktuelle Schaltplanseite löschen"
            ToolDescription(3) = "Gespeicherten Schaltplan importieren (Ctrl + I)"
            ToolDescription(4) = "Aktuelle Schaltplanseite exportieren (Ctrl + E)"
            ToolDescription(2) = "Schaltplan speichern (Ctrl + S)"
            ToolDescription(5) = "Schaltplan drucken"
            ToolDescription(6) = "Schaltplan als Bild exportieren"
            ToolDescription(7) = "Undo (Ctrl + Z)"
            ToolDescription(8) = "Redo (Ctrl + Y)"
            ToolDescription(9) = "Selektierte Objekte ausschneiden (Ctrl + X)"
            ToolDescription(10) = "Selektierte Objekte kopieren (Ctrl + C)"
            ToolDescription(11) = "Kopierte oder ausgeschnittene Objekte einfügen (Ctrl + V)"
            ToolDescription(12) = "Selektierte Objekte löschen (Entf)"
            ToolDescription(13) = "Selektierte Bauteile horizontal spiegeln (M)"
            ToolDescription(14) = "Bauteil Eigenschaften anzeigen/bearbeiten (Doppelklick)"
            ToolDescription(15) = "Kontaktzustand wechseln (Leertaste)"
            ToolDescription(17) = "Objekt-ID anzeigen/verbergen (F4)"
            ToolDescription(16) = "Objekt aktivieren/deaktivieren (A)"
            ToolDescription(19) = "Bereich Zoomen (F2)"
            ToolDescription(20) = "Vergrössern (+)"
            ToolDescription(21) = "Verkleinern (-)"
            ToolDescription(22) = "Alle Objekte in sichtbaren Bereich einpassen (0)"
            ToolDescription(23) = "Selektierte Objekte links ausrichten (L)"
            ToolDescription(25) = "Selektierte Objekte oben ausrichten (O)"
            ToolDescription(24) = "Selektierte Objekte rechts ausrichten (R)"
            ToolDescription(26) = "Selektierte Objekte unten ausrichten (U)"
            ToolDescription(18) = "Schieben, zurückspringen oder Ausweichen"

            ' Walks the enumeration by casting 0 to Length-1, which presumes its values run
            ' contiguously from 0.
            For n As Integer = 0 To [Enum].GetValues(GetType(eSchTools)).Length - 1
                Dim Tool As String = CType(n, eSchTools).ToString

                'insert all the Tools from enumeration in the toolscollection
                If Not Tool.ToLower = "none" Then
                    ' Each button image is looked up in the resources by the tool's enumeration
                    ' name; a missing image falls back to the unbekannt resource.
                    Dim TmpImage As Image = My.Resources.ResourceManager.GetObject(Tool)
                    'get Default 
                    If IsNothing(TmpImage) Then TmpImage = My.Resources.unbekannt

                    ' All buttons start enabled; the resize handler is then called directly to
                    ' compute their rectangles before the first paint, and setToolsEnabled applies
                    ' the real states.
                    Dim TmpTool As New sToolsObject With {.Image = TmpImage, .Enabled = True}
                    m_ToolsObjects.Add(TmpTool)
                End If
            Next

            'startPaintRoutine
            m_PicTools_Resize(m_PicTools, Nothing)

            'set the Tools, depending in state
            setToolsEnabled()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' MouseClick Selects selected Tool and 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_PicTools_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicTools.MouseDown
        Try
            ' Stays None when the click hits a gap or a disabled button, so no case below runs.
            Dim SelectedTool As eSchTools = eSchTools.None

            'which tool are we at?
            For n As Integer = 0 To m_ToolsObjects.Count - 1
                'Toolbutton
                If m_ToolsObjects(n).Enabled AndAlso m_ToolsObjects(n).Path.IsVisible(e.Location) Then
                    ' The first enabled button containing the click wins and its list position
                    ' becomes the tool value.
                    SelectedTool = n
                    Exit For
                End If
            Next

            Select Case SelectedTool
                Case eSchTools.tsAddSheet
                    'insert a new Sheet
                    Dim Name As String = InputBox("Blatt Name:", "Neues Blatt anlegen", String.Format("Blatt {0}", Sheets.Count + 1))
                    If Not Name = "" Then
                        Dim tmpSchSheet As New clSheet(Name)
                        ' The new sheet's ListChanged is wired before it is added; it becomes the
                        ' current sheet and the view is reset to the sheet frame.
                        AddHandler tmpSchSheet.ListChanged, AddressOf Sheet_ListChanged
                        Sheets.Add(tmpSchSheet)
                        'page handling
                        CurrentSheet = Sheets.Count - 1
                        setZoomFrame(SheetRect, 1)
                        'adapt toolbar
                        SheetStripUpdate()
                        'set save required flag
                        SaveRequired = True
                    End If
                Case eSchTools.tsDeleteSheet
                    'remove current Sheet
                    If MessageBox.Show(String.Format("Schaltplanseite ""{0}"" endgültig löschen?", Sheets(curSheet).Name), "Achtung", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                        'dispose
                        Sheets(CurrentSheet).Dispose()
                        'remove from List
                        Sheets.RemoveAt(CurrentSheet)
                        ' Removing the only sheet immediately creates a fresh "Blatt 1", so the
                        ' editor keeps at least one sheet.
                        If Sheets.Count = 0 Then
                            Dim tmpSchSheet As New clSheet("Blatt 1")
                            AddHandler tmpSchSheet.ListChanged, AddressOf Sheet_ListChanged
                            Sheets.Add(tmpSchSheet)
                            'page handling
                            CurrentSheet = Sheets.Count - 1
                            setZoomFrame(SheetRect, 1)
                        End If
                        'limit sheet number
                        setLimit(CurrentSheet, 0, Sheets.Count - 1)
                        SheetStripYPos = 0
                        'adapt toolbar
                        SheetStripUpdate()
                        'set save required flag
                        SaveRequired = True
                    End If
                Case eSchTools.tsSave
                    'save to Registry
                    saveObjectsToReg(False)
                Case eSchTools.tsImport
                    'import from registry
                    Me.ImportObjects()
                    ' Import and export can change the sheets and save state, so button states are
                    ' refreshed right after.
                    setToolsEnabled()
                Case eSchTools.tsExport
                    'export to file
                    Me.ExportObjects()
                    setToolsEnabled()
                Case eSchTools.tsPrinter
                    ' The page range is preset to all sheets (1 to Sheets.Count), so printing all
                    ' pages prints every sheet unless the user narrows the range.
                    Dim PrintDialog As New PrintDialog With {.AllowPrintToFile = True, .AllowSelection = False, .AllowSomePages = True, .AllowCurrentPage = True}
                    PrintDialog.PrinterSettings.FromPage = 1
                    PrintDialog.PrinterSettings.ToPage = Sheets.Count
                    PrintDialog.PrinterSettings.MinimumPage = 1
                    PrintDialog.PrinterSettings.MaximumPage = Sheets.Count
                    PrintDialog.PrinterSettings.DefaultPageSettings.Landscape = True

                    If PrintDialog.ShowDialog = DialogResult.OK Then
                        'set printer doc
                        PrintDoc.PrinterSettings = PrintDialog.PrinterSettings
                        PrintDoc.DocumentName = "DalmeRex-Schaltplan"

                        'set start page
                        m_curPrintPage = PrintDoc.PrinterSettings.FromPage

                        PrintDoc.Print()
                    End If

                    ' The dialog is disposed whether or not anything was printed.
                    PrintDialog.Dispose()
                Case eSchTools.tsImage
                    'save to Format
                    Dim fb As New SaveFileDialog With {.Filter = "Png (*.png)|*.png|Jpeg (*.jpg)|*.jpg|Bmp (*.bmp)|*.bmp|Tif (*.tif)|*.tif|Gif (*.gif)|*.gif", _
                                                       .DefaultExt = "png", _
                                                       .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures}

                    If fb.ShowDialog = DialogResult.OK Then
                        Dim Filename As String = fb.FileName
                        ' An empty file name leaves the tool selection without writing anything.
                        If Filename = "" Then Exit Select
                        'which Filetype
                        Dim Ext As String = LCase(Path.GetExtension(Filename))

                        'draw Image
                        Dim Img As Image = getImage()

                        'save bitmap
                        Select Case Ext
                            ' The lowercased extension chooses the encoder; an extension outside
                            ' these five writes no file, though the image is still created and
                            ' disposed.
                            Case ".png"
                                Img.Save(Filename, ImageFormat.Png)
                            Case ".jpg"
                                Img.Save(Filename, ImageFormat.Jpeg)
                            Case ".bmp"
                                Img.Save(Filename, ImageFormat.Bmp)
                            Case ".tif"
                                Img.Save(Filename, ImageFormat.Tiff)
                            Case ".gif"
                                Img.Save(Filename, ImageFormat.Gif)
                        End Select
                        ' The exported image is disposed after saving.
                        Img.Dispose()
                    End If
                    fb.Dispose()

                Case eSchTools.tsUndo
                    ' Undo moves the sheet's undo pointer back one step and restores that state
                    ' only if the pointer is still a valid index, e.g. pointer 3 with 5 states
                    ' becomes 2 and state 2 is restored; the pointer is then passed to setLimit
                    ' with the valid range.
                    If m_EditMode Then
                        'step back
                        Sheets(curSheet).Undo.Pointer -= 1

                        'wiederholdung?jep
                        If isinLimit(Sheets(curSheet).Undo.Pointer, 0, Sheets(curSheet).Undo.Data.Count - 1) Then
                            'set last state
                            UndoRecall()
                        End If

                        'level nach unten begrenzen
                        setLimit(Sheets(curSheet).Undo.Pointer, 0, Sheets(curSheet).Undo.Data.Count - 1)

                        'set selected Tools
                        setToolsEnabled()
                    End If
                Case eSchTools.tsRedo
                    ' Redo mirrors undo: the pointer moves forward one step and that state is
                    ' restored when it is still inside the stored data.
                    If m_EditMode Then
                        'step forward
                        Sheets(curSheet).Undo.Pointer += 1

                        'wiederholdung?
                        If isinLimit(Sheets(curSheet).Undo.Pointer, 0, Sheets(curSheet).Undo.Data.Count - 1) Then
                            'set last state
                            UndoRecall()
                        End If

                        'level nach oben begrenzen
                        setLimit(Sheets(curSheet).Undo.Pointer, 0, Sheets(curSheet).Undo.Data.Count - 1)

                        'set selected Tools
                        setToolsEnabled()
                    End If
                ' Cut is a copy to the clipboard followed by removing the selected objects.
                Case eSchTools.tsCut
                    'wenn Objekte selektiert sind, copye entfernen
                    CopySelectedObjectsToClipBoard(Nothing)
                    'delete selected Objects
                    removeObjects(True)

                    'set selected Tools
                    setToolsEnabled()
                Case eSchTools.tsCopy
                    'copy selected objects to ClipBoard
                    CopySelectedObjectsToClipBoard(Nothing)

                    'set selected Tools
                    setToolsEnabled()
                Case eSchTools.tsPaste
                    ' Clipboard components are reset first; this case only switches the working
                    ' mode when the clipboard holds anything and inserts no objects itself.
                    If m_EditMode Then
                        'ClipboardObjekte aktivieren
                        For n As Integer = 0 To ClipBoardComponentObjects.Count - 1
                            ClipBoardComponentObjects(n).ResetValue()
                        Next

                        'anzahl der objekte in Zwischenablage zählen
                        If (ClipBoardComponentObjects.Count + _
                            ClipBoardWireObjects.Count + _
                            ClipBoardTextBoxObjects.Count + _
                            ClipBoardStringObjects.Count) > 0 Then 'es gibt Objekte zum einfügen
                            m_WorkingMode = eWorkingMode.ClipBoardPaste
                        End If

                        'set selected Tools
                        setToolsEnabled()
                    End If
                Case eSchTools.tsDelete
                    'delete selected Objects
                    removeObjects(True)

                    'set selected Tools
                    setToolsEnabled()
                Case eSchTools.tsMirror
                    'mirror selected Components
                    mirrorSelectedObjects()
                Case eSchTools.tsProperties
                    'edit Objectproperties
                    editProperties()

                    'set selected Tools
                    setToolsEnabled()
                ' Only flips the flag; the repaint at the end of this handler shows the change.
                Case eSchTools.tsShowID
                    'show/hide ObjectID's
                    m_ShowObjectID = Not m_ShowObjectID
                Case eSchTools.tsEnabled
                    'change the component's enabled state
                    ToggleCompEnabled(ModifierKeys = Keys.Shift)
                Case eSchTools.tsSwitch
                    'enable/disable switch-actor-components
                    SwitchSelectedComponents()
                Case eSchTools.tsPushMode
                    'change the pushmode 
                    Dim NewMode As Integer = m_PushCompMode + 1
                    If NewMode > [Enum].GetValues(GetType(ePushCompMode)).Length - 1 Then NewMode = 0
                    m_PushCompMode = CType(NewMode, ePushCompMode)
                Case eSchTools.tsZoomFrame
                    'set zoom Frame
                    m_Cursor = Cursors.Cross
                    m_WorkingMode = eWorkingMode.ZoomFrame
                Case eSchTools.tsZoomIn
                    'zoom in 
                    zoomScreen(1.2)
                Case eSchTools.tsZoomOut
                    'zoom out
                    zoomScreen(0.8)
                Case eSchTools.tsZoomAll
                    'show all objects
                    setZoomAllObjects(ModifierKeys = Keys.Shift, 1)
                Case eSchTools.tsAlignLeft
                    'align objects on the left
                    AlignObjects(eAlignment.Left)
                Case eSchTools.tsAlignTop
                    'align objects at the top
                    AlignObjects(eAlignment.Top)
                Case eSchTools.tsAlignRight
                    'align objects on the right
                    AlignObjects(eAlignment.Right)
                Case eSchTools.tsAlignBottom
                    'align objects at the bottom
                    AlignObjects(eAlignment.Bottom)
            End Select

            'set selected Tools
            setToolsEnabled()
            ' Every click, even on no button, refreshes button states and repaints the drawing
            ' area.
            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' shows desciption
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_PicTools_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_PicTools.MouseMove
        Try
            Dim ToolText As String = ""
            For n As Integer = 0 To m_ToolsObjects.Count - 1
                'Toolbutton
                If m_ToolsObjects(n).Path.IsVisible(e.Location) Then
                    ToolText = ToolDescription(n)
                    Exit For
                End If
            Next
            m_StatusStrip.Items(0).Text = ToolText

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' paint events
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_PicTools_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles m_PicTools.Paint
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias

            'init
            Dim ToolFont As New Font("Arial", 12, FontStyle.Bold)
            Dim TextSize As SizeF

            'set buttons
            For n As Integer = 0 To m_ToolsObjects.Count - 1
                Dim BtnBounds As RectangleF = m_ToolsObjects(n).Path.GetBounds
                ' Each image is stretched to the button rectangle computed in the resize handler.
                g.DrawImage(m_ToolsObjects(n).Image, BtnBounds)
                'tools for pushmode
                If (n = 18) Then
                    ' Button 18 is the push-mode tool and gets a letter for the current mode in
                    ' its lower-right corner.
                    Dim TextStr As String = ""
                    'draw pushmode indicator
                    Select Case m_PushCompMode
                        Case ePushCompMode.None
                            TextStr = "NS"
                        Case ePushCompMode.Push
                            TextStr = "S"
                        Case ePushCompMode.Springback
                            TextStr = "SZ"
                        Case ePushCompMode.Walkaround
                            TextStr = "A"
                    End Select

                    'draw the letter
                    TextSize = g.MeasureString(TextStr, ToolFont)
                    ' The black text sits one pixel up and left of the white text, so the white
                    ' copy shows as a light edge on the lower right.
                    Dim P As New PointF(BtnBounds.Right - TextSize.Width - 1, BtnBounds.Bottom - TextSize.Height - 1)
                    Dim PtOutline As New PointF(BtnBounds.Right - TextSize.Width, BtnBounds.Bottom - TextSize.Height)

                    'deactivate Component, if not Enabled
                    Dim Alpha As Integer
                    ' Only the letters are faded here: enabled gives full alpha, otherwise Opacity
                    ' × 255, e.g. 0.5 gives 127.5, which VB rounds to 128; the button images are
                    ' drawn at full opacity.
                    If m_ToolsObjects(n).Enabled Then
                        Alpha = 255
                    Else
                        Alpha = (m_ToolsObjects(n).Opacity * 255)
                    End If
                    Dim FgrndBrush As New SolidBrush(Color.FromArgb(Alpha, Color.White))
                    Dim BgrndBrush As New SolidBrush(Color.FromArgb(Alpha, Color.Black))

                    g.DrawString(TextStr, ToolFont, FgrndBrush, PtOutline)
                    g.DrawString(TextStr, ToolFont, BgrndBrush, P)
                    FgrndBrush.Dispose()
                    BgrndBrush.Dispose()
                End If
            Next

            'init
            ToolFont.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' resize event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_PicTools_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_PicTools.Resize
        Try
            Dim w As Integer
            ' Buttons keep a 3 pixel margin at top and bottom and start 3 pixels from the left
            ' edge.
            Dim h As Integer = m_PicTools.Height - 3 - 3
            Dim x As Integer = 0 + 3
            'berechnet die Pfade
            For n As Integer = 0 To m_ToolsObjects.Count - 1
                ' Each entry is read, its path rebuilt and then stored back at the same position.
                Dim TempTool As sToolsObject = m_ToolsObjects(n)
                TempTool.Path.Reset()

                ' An entry without an image keeps an empty path, takes no space and cannot be hit.
                If Not IsNothing(TempTool.Image) Then
                    Dim Size As Size = TempTool.Image.Size
                    ' Width keeps the image's aspect ratio at the available height, e.g. a 48×32
                    ' image in a 40 pixel strip gets h 34 and w 51.
                    w = Size.Width / Size.Height * h


                    'ausgabepfad
                    TempTool.Path.AddRectangle(New Rectangle(x, 3, w, h))
                    ' The next button starts 3 pixels after this one.
                    x += 3 + w
                End If
                m_ToolsObjects(n) = TempTool
            Next
            m_PicTools.Invalidate()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' setzt die icons der toolbar auf den richtigen status
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setToolsEnabled()
        Try
            ' Nothing is set before the buttons exist or while there are no sheets, since the code
            ' below indexes both.
            If m_ToolsObjects.Count = 0 Then Exit Sub
            If Sheets.Count = 0 Then Exit Sub

            'check, ob objekte vom typ kontakt selektiert sind
            Dim KontaktObjectsSelected As Boolean = False
            ' Scans the selected component indices, skipping any that no longer fall inside the
            ' current sheet's component list; one contact, push button, message or actuator is
            ' enough to enable the switch tool.
            For n As Integer = 0 To m_SelectedObjects.Components.Count - 1
                If isinLimit(m_SelectedObjects.Components(n), 0, Sheets(curSheet).Component.Count - 1) Then
                    Dim CompTyp As eCompType = Sheets(curSheet).Component(m_SelectedObjects.Components(n)).CompType

                    Select Case CompTyp
                        Case eCompType.Kontakt, eCompType.Taster, eCompType.Meldung, eCompType.Aktor 'kontakt, taster, meldung oder aktor sind selektiert
                            KontaktObjectsSelected = True
                            Exit For
                    End Select
                End If
            Next


            'insert and remove Sheets
            m_ToolsObjects(0).Enabled = m_EditMode And Sheets.Count < 1000
            ' Buttons are addressed by fixed positions; 4 to 6, 17 and 19 to 22 are not changed
            ' here. Adding a sheet is additionally capped at fewer than 1000 sheets.
            m_ToolsObjects(1).Enabled = m_EditMode
            ' Save is offered only when there are unsaved changes.
            m_ToolsObjects(2).Enabled = m_EditMode And SaveRequired
            m_ToolsObjects(3).Enabled = m_EditMode
            ' Undo needs at least two stored states and a pointer of 1 or more, so at pointer 0 it
            ' is disabled.
            m_ToolsObjects(7).Enabled = m_EditMode And isinLimit(Sheets(curSheet).Undo.Pointer, 1, Sheets(curSheet).Undo.Data.Count - 1) And (Sheets(curSheet).Undo.Data.Count > 1)
            ' Redo is available while the pointer is below the last stored state.
            m_ToolsObjects(8).Enabled = m_EditMode And (Sheets(curSheet).Undo.Pointer < Sheets(curSheet).Undo.Data.Count - 1)
            ' Cut and copy count selected components, text boxes and strings but not wires.
            m_ToolsObjects(9).Enabled = m_EditMode And (m_SelectedObjects.Components.Count <> 0 Or m_SelectedObjects.TextBoxes.Count <> 0 Or m_SelectedObjects.Strings.Count <> 0)
            m_ToolsObjects(10).Enabled = m_EditMode And (m_SelectedObjects.Components.Count <> 0 Or m_SelectedObjects.TextBoxes.Count <> 0 Or m_SelectedObjects.Strings.Count <> 0)
            ' Paste is enabled by clipboard components, text boxes or strings; clipboard wires
            ' alone do not enable it.
            m_ToolsObjects(11).Enabled = m_EditMode And (ClipBoardComponentObjects.Count <> 0 Or ClipBoardTextBoxObjects.Count <> 0 Or ClipBoardStringObjects.Count <> 0)
            ' Delete, unlike cut and copy, also counts selected wires.
            m_ToolsObjects(12).Enabled = m_EditMode And (m_SelectedObjects.Components.Count <> 0 Or m_SelectedObjects.Wires.Count <> 0 Or m_SelectedObjects.TextBoxes.Count <> 0 Or m_SelectedObjects.Strings.Count <> 0)
            m_ToolsObjects(13).Enabled = m_EditMode And m_SelectedObjects.Components.Count <> 0
            m_ToolsObjects(16).Enabled = m_EditMode And m_SelectedObjects.Components.Count <> 0
            ' Properties require exactly one selected component, text box or string.
            m_ToolsObjects(14).Enabled = m_EditMode And (m_SelectedObjects.Components.Count + m_SelectedObjects.TextBoxes.Count + m_SelectedObjects.Strings.Count) = 1
            m_ToolsObjects(15).Enabled = m_EditMode And KontaktObjectsSelected

            'push mode tool
            m_ToolsObjects(18).Enabled = m_EditMode
            ' Aligning needs more than one selected non-wire object, since one object has nothing
            ' to align to.
            Dim EditNotEmpty As Boolean = m_EditMode And (m_SelectedObjects.Components.Count + m_SelectedObjects.TextBoxes.Count + m_SelectedObjects.Strings.Count) > 1
            m_ToolsObjects(23).Enabled = EditNotEmpty  'align Objects links
            m_ToolsObjects(25).Enabled = EditNotEmpty  'align components above
            m_ToolsObjects(24).Enabled = EditNotEmpty  'align components right
            m_ToolsObjects(26).Enabled = EditNotEmpty  'align components under


            ' Repaints the tool strip so changed states are visible.
            m_PicTools.Invalidate()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#End Region


End Class
