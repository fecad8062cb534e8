' Builds and runs the component library panel beside the schematic editor: a vertical toolbox of
' component templates, a text box and a text string that the user scrolls, hovers, drags or
' double-clicks into the current sheet. LibInit fills the library and sizes the scrollbar, and
' setLibEnabled mirrors the edit mode onto the templates. The mouse handlers share hit-test
' positions, the vertical offset m_LibY with its drag base m_LibYOld, the hover rectangle, the
' tooltip state and m_WorkingMode, and Paint draws from that state. A mouse down over an item runs
' createDragDropInfo, which renders a preview bitmap and a serialized description; a later move
' past the panel's left edge hands that string to DoDragDrop on the editor canvas.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Threading.Tasks.Task
Imports Microsoft.VisualBasic.ControlChars
Imports CSCore.SoundOut
Imports CSCore.CoreAudioAPI
Imports System.Web
Imports Accord.Video
Imports System.Windows.Forms
Imports Newtonsoft.Json

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The same iLLTypeY variable goes to every addComp2Toolbar call and is then used to place the
    ''' text box, with the text string placed 70 pixels lower. Any exception is passed to
    ''' storeException, so a failure leaves the library only partly built.
    ''' </summary>
    Private Sub LibInit()
        Try
            Dim iLLTypeY As Integer = 10 'Position in Toolbox

            addComp2Toolbar(eCompType.Taster, 5, iLLTypeY, 0, "Taster: Startknopf für manuelle Bedienung, oder Taster länger als 2 Sekunden gedrückt.")
            addComp2Toolbar(eCompType.Wert, 5, iLLTypeY, 0, "Eingabewert: Festwert für z.B. Schwellwertschalter oder OP.")
            addComp2Toolbar(eCompType.Sensor, 5, iLLTypeY, 0, "Analoger Eingang: Sonne, Temperatur...")
            addComp2Toolbar(eCompType.Kontakt, 5, iLLTypeY, 0, "Digitaler Eingang: Taster, Schalter, Kontakt, Aktor, Fernbedienung...")
            addComp2Toolbar(eCompType.Zeit, 5, iLLTypeY, 0, "Zeitmodul: Ausgang ist zur eingestellten Zeit (roter Bereich) aktiv.")
            addComp2Toolbar(eCompType.Signal_In, 5, iLLTypeY, 5, "SignalPort: Empfängt Signale blattübergreifend von gleichnamigen Signalports.")

            addComp2Toolbar(eCompType.Und, 5, iLLTypeY, 0, "Und-Gatter: Ausgang ist aktiv wenn alle Eingänge aktiv sind.")
            addComp2Toolbar(eCompType.Oder, 5, iLLTypeY, 0, "Oder-Gatter: Ausgang ist aktiv wenn ein oder mehrere Eingänge aktiv sind.")
            addComp2Toolbar(eCompType.XOder, 5, iLLTypeY, 0, "Exklusiv Oder: Ausgang ist aktiv wenn genau ein Eingang aktiv ist.")
            addComp2Toolbar(eCompType.Addier, 5, iLLTypeY, 0, "Analoger Addierer: Eingangssignale werden addiert und analog ausgegeben.")
            addComp2Toolbar(eCompType.DIF, 5, iLLTypeY, 0, "Vergleicher: Ausgang ist aktiv wenn Eingang A positiver als Eingang B ist.")
            addComp2Toolbar(eCompType.OP, 5, iLLTypeY, 0, "Analoger Verstärker: Differenz zwischen den Eingängen wird mit dem Verstärkungsfaktor am Ausgang multipliziert.")

            addComp2Toolbar(eCompType.Zähler, 5, iLLTypeY, 0, "Zähler: Ausgang wird nach erreichen der eingestellten Takte aktiv. R-Eingang setzt Zähler zurück.")
            addComp2Toolbar(eCompType.ZeitZähler, 5, iLLTypeY, 0, "Betriebsstundenzähler: Wenn Eingang S aktiv ist, werden die Sekunden gezählt. Eingang R setzt Zähler zurück.")
            addComp2Toolbar(eCompType.ZeitZählerAna, 5, iLLTypeY, 0, "Zeitzähler: Wenn Eingang S aktiv ist, werden die Sekunden gezählt und analog ausgegeben. Eingang R setzt Zähler zurück.")
            addComp2Toolbar(eCompType.AnaZähler, 5, iLLTypeY, 0, "Analog Zähler: Ausgang gibt den Zählerstand aus, zählt bis eingestelltem Maximum. R-Eingang setzt Zähler zurück.")

            addComp2Toolbar(eCompType.AnaSwitch, 5, iLLTypeY, 0, "Analoger Schalter: Je nach Zustand von Eingang(S) wird Eingang(A) oder Eingang(B) zum Ausgang durchgeschaltet.")
            addComp2Toolbar(eCompType.AnaControl, 5, iLLTypeY, 0, "Analoger Überwacher: Ausgang ist aktiv solange der Eingang innerhalb der eingestellten Min/Max Werte liegt.")
            addComp2Toolbar(eCompType.Merker, 5, iLLTypeY, 0, "Merker: Die Wertigkeit des zuletzt aktivierten Eingang wird am Ausgang ausgegeben.")
            addComp2Toolbar(eCompType.Multiplexer, 5, iLLTypeY, 0, "Multiplexer: Die Wertigkeit der aktivierten Eingänge wird am Ausgang zusammengefasst.")
            addComp2Toolbar(eCompType.Flip, 5, iLLTypeY, 0, "Flip-Flop: Eingang S aktiviert den Ausgang, Eingang R deaktiviert den Ausgang.")
            addComp2Toolbar(eCompType.TFlip, 5, iLLTypeY, 0, "Toggel Flip-Flop: Ausgang wechselt Zustand mit jedem Tastendruck am Eingang (Eltako)")
            addComp2Toolbar(eCompType.Nicht, 5, iLLTypeY, 0, "Digitaler Invertierer: Ausgang wird dem Eingang Invertiert.")
            addComp2Toolbar(eCompType.FS, 5, iLLTypeY, 0, "Flanken Schalter: Ausgang wird aktiv, wenn der Eingang von 0 zu 1 wechselt und der Schalter 'steigende Flanke' gesetzt ist, und umgekehrt. Eingang R setzt Ausgang zurück.")
            addComp2Toolbar(eCompType.Neg, 5, iLLTypeY, 0, "Analoger Invertierer: Analoge Eingangssignale werden negiert ausgegeben.")
            addComp2Toolbar(eCompType.Verz, 5, iLLTypeY, 0, "Verzögerung: aktiver Eingang wird je nach Einstellung verzögert am Ausgang aktivert bzw. deaktiviert.")

            addComp2Toolbar(eCompType.Impuls, 5, iLLTypeY, 0, "ImpulsGeber: Bei aktivem Eingang werden nach eingestellter Zeit Impulse ausgegeben.")
            addComp2Toolbar(eCompType.PWM, 5, iLLTypeY, 0, "PulsWeitenModulator: Analoger Eingang (0..100) erzeugt PWM-Ausgangssignal nach eingestelltem PWM-Intervall.")

            addComp2Toolbar(eCompType.P_Regler, 5, iLLTypeY, 0, "P-Regler: Ausgang entspricht dem Produkt aus Eingang und Verstärkung (Gain).")
            addComp2Toolbar(eCompType.I_Regler, 5, iLLTypeY, 0, "I-Regler: Differenz zwischen Eingang und Ausgang wird dem Ausgang schrittweise angeglichen(Analoger Filter), nach eingestellter Zeit(Tn) ist Eingang und Ausgang gleich.")
            addComp2Toolbar(eCompType.D_Regler, 5, iLLTypeY, 0, "D-Regler: Ausgang entspricht der Differenz der letzen beiden Eingangswerten die zeitlich (Tn) gespeichert werden.")
            addComp2Toolbar(eCompType.SMT, 5, iLLTypeY, 0, "Schmitt-Trigger: Beim überschreiten des 1.Schwellwerts wird Ausgang gesetzt, beim unterschreiten des 2.Schwellwerts wird Ausgang zurück gesetzt.")

            addComp2Toolbar(eCompType.Aktor, 5, iLLTypeY, 0, "Digitaler Aktor: Licht, Ventil, Steckdose...")
            addComp2Toolbar(eCompType.Motor, 5, iLLTypeY, 0, "Motor: Einstellbare Location von 0..100 möglich.")
            addComp2Toolbar(eCompType.Macro, 5, iLLTypeY, 0, "Macro: Ausführen eines in Multimedia erstellten Macros.")
            addComp2Toolbar(eCompType.Meldung, 5, iLLTypeY, 0, "Meldung: Anzeigen einer Nachricht.")

            addComp2Toolbar(eCompType.Signal_Out, 5, iLLTypeY, 5, "Signalport: Leitet Signale blattübergreifend an gleichnamige Ports weiter.")

            LibTextBoxObject = New clTextBoxObject("Box", New PointF(5, iLLTypeY), New Size(90, 60))
            iLLTypeY += 70
            LibStringObject = New clStringObject("Text", New PointF(18, iLLTypeY), Color.Black, Color.FromArgb(100, Color.White))

            m_LibTipTimer.Interval = 1000
            m_LibTipTimer.Stop()
            ' The bounds must be measured after all library objects exist, because the slider
            ' length and the scroll limits in setLibOrigin both depend on the total content
            ' height.
            m_LibObjectBounds = getLibObjectsBounds()
            ' The slider length is the panel height scaled by the visible fraction of the content;
            ' for example, a 400 px panel and 1000 px of content give 400*400/1000 = 160 px.
            m_LibScrollBarLength = CInt(m_PicLib.Height * m_PicLib.Height / m_LibObjectBounds.Height)

            m_PicLib.BackColor = SystemColors.AppWorkspace

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each library template is read, given the current m_EditMode as its Enabled flag, and stored
    ''' back at the same index.
    ''' </summary>
    Private Sub setLibEnabled()
        Try
            Dim i As Integer
            For i = 0 To LibComponentObjects.Count - 1
                Dim tmpComp As clComponentObject = LibComponentObjects(i)
                tmpComp.Enabled = m_EditMode
                LibComponentObjects(i) = tmpComp
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicLib_MouseEnter(sender As Object, e As EventArgs) Handles m_PicLib.MouseEnter
        txtDummyLib.Focus()
    End Sub

    ''' <summary>
    ''' Clears the hover state when the pointer leaves, so no tooltip, status text or highlight
    ''' stays behind on the panel.
    ''' </summary>
    Private Sub m_PicLib_MouseLeave(sender As Object, e As EventArgs) Handles m_PicLib.MouseLeave
        Try
            m_LibInfo = ""
            m_LibTipTimer.Stop()
            m_StatusStrip.Items(1).Text = ""
            ' A 1x1 rectangle at -2,-2 lies outside the visible area, so the highlight that Paint
            ' fills and outlines from it cannot be seen.
            m_LibHooverRec = New Rectangle(-2, -2, 1, 1)
            m_PicLib.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicLib_MouseDown(sender As Object, e As MouseEventArgs) Handles m_PicLib.MouseDown
        Try
            'Get the Location of the MouseDown Event and convert it to no Zoom location
            m_LibMouseDownPosNoZoom = e.Location
            'Set the Drawing Origin
            m_LibMouseDownPos = getPointZoom(m_LibMouseDownPosNoZoom, New PointF(0, m_LibY), 1)
            ' m_LibYOld becomes the base that setLibOrigin adds drag distances to, so a scroll
            ' drag starting here is measured from the current offset.
            m_LibYOld = m_LibY
            ' Clearing the drag string means a press on empty space cannot start a drag-drop with
            ' an item prepared by an earlier press.
            m_LibDragDropInfo = ""

            showValueTracker(Nothing)

            ' The scrollbar is tested first and the handler exits afterwards, so a click on the
            ' track never selects a library item. A press on the track outside the slider jumps
            ' straight to the end (below the slider) or to the top (above it); a press on the
            ' slider starts scroll dragging.
            If m_LibScrollBar.IsVisible(m_LibMouseDownPosNoZoom) Then
                If Not m_LibScrollBarSlider.IsVisible(m_LibMouseDownPosNoZoom) Then
                    If m_LibMouseDownPosNoZoom.Y > m_LibScrollBarSlider.GetBounds.Bottom Then
                        ' Panel height minus content height is the most negative allowed offset;
                        ' 400 px of panel and 1000 px of content give -600, which shows the bottom
                        ' of the library.
                        m_LibY = m_PicLib.Height - CInt(m_LibObjectBounds.Height)
                    Else
                        m_LibY = 0
                    End If
                    m_PicLib.Invalidate()
                Else
                    m_WorkingMode = eWorkingMode.ToolBarScrolling
                End If
                Exit Sub
            End If
            Dim i As Integer
            ' Hit tests use m_LibMouseMovePos, the library-space position stored by the last
            ' MouseMove. A hit on a usage-count badge calls ShowLibComponentUsage and the loop
            ' goes on; a hit on a component body prepares its drag data and ends the handler.
            For i = 0 To LibComponentObjects.Count - 1
                If LibComponentObjects(i).UsageCountPath.IsVisible(m_LibMouseMovePos) Then
                    ShowLibComponentUsage(LibComponentObjects(i).CompType)

                ElseIf LibComponentObjects(i).BodyPath.IsVisible(m_LibMouseMovePos) Then
                    createDragDropInfo(i)
                    Exit Sub
                End If

            Next i

            If LibTextBoxObject.BodyPath.IsVisible(m_LibMouseMovePos) Then
                ' Text boxes are numbered from the current sheet's box count, so with three boxes
                ' the prepared title ends in 4.
                createDragDropInfo("TextBox", $"Schaltung{Sheets(curSheet).TextBox.Count + 1}", New Size(200, 150))
                Exit Sub
            End If

            If LibStringObject.StringPath.IsVisible(m_LibMouseMovePos) Then
                createDragDropInfo("StringObject", "Text", New Size(200, 60))
                Exit Sub
            End If


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CompIndex is Static so it keeps the index of the hovered component between calls; -1 means
    ''' no component is hovered.
    ''' </summary>
    Private Sub m_PicLib_MouseMove(sender As Object, e As MouseEventArgs) Handles m_PicLib.MouseMove
        Try
            Static CompIndex As Integer = -1
            Dim CursTyp As Cursor
            Dim iNewComp As Integer = -1
            CursTyp = Cursors.Default

            'Convert to no zoom location
            m_LibMouseMovePos = getPointZoom(e.Location, New PointF(0, m_LibY), 1)
            If e.Button = MouseButtons.Left And m_WorkingMode = eWorkingMode.ToolBarScrolling Then
                ' During slider dragging the mouse distance is divided by the panel-to-content
                ' ratio and negated, so the content moves the other way and faster; with ratio
                ' 400/1000 = 0.4, a 40 px downward drag gives an offset change of -100.
                setLibOrigin(-CInt((e.Y - m_LibMouseDownPosNoZoom.Y) / (m_PicLib.Height / m_LibObjectBounds.Height)))
                Exit Sub

            ElseIf e.Button = MouseButtons.Left And e.X < 0 And m_LibDragDropInfo <> "" Then
                If m_EditMode Then
                    m_PicBox.DoDragDrop(m_LibDragDropInfo, DragDropEffects.All)
                Else
                    MessageBox.Show("Nur im Bearbeiten-Modus möglich!", "Änderungen gesperrt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Exit Sub

            ElseIf e.Button <> MouseButtons.None Then
                ' Any other held button drags the content directly, one pixel of offset per pixel
                ' of mouse movement from the press position.
                setLibOrigin(e.Y - CInt(m_LibMouseDownPosNoZoom.Y))
            End If

            m_LibHooverRec = New Rectangle(-2, -2, 1, 1)
            ' The loop ends at the first component whose body is hit, so iNewComp and the hover
            ' rectangle belong to that component. The badge only changes the info text and cursor.
            For i = 0 To LibComponentObjects.Count - 1
                If LibComponentObjects(i).UsageCountPath.IsVisible(m_LibMouseMovePos) Then
                    'Cursor
                    m_LibInfo = "Anzahl Verwendung"
                    CursTyp = Cursors.Hand

                ElseIf LibComponentObjects(i).BodyPath.IsVisible(m_LibMouseMovePos) Then
                    iNewComp = i
                    'Info Text
                    m_LibInfo = CompDescription(LibComponentObjects(i).CompType)
                    'Rec
                    m_LibHooverRec = New RectangleF(LibComponentObjects(i).Location.X - 2, LibComponentObjects(i).Location.Y + m_LibY - 2, LibComponentObjects(i).DrawingSize.Width + 4, LibComponentObjects(i).DrawingSize.Height + 4)

                    Exit For

                End If
            Next i

            ' The text box and the string are tested after the components and overwrite the info
            ' text and highlight when hit; their margins are wider, 4 px for the box and 15 px
            ' horizontally for the string.
            If LibTextBoxObject.BodyPath.IsVisible(m_LibMouseMovePos) Then
                m_LibInfo = "Dokumentation: Schaltungsbereiche graphisch kennzeichenen."
                'Rec
                Dim newRec As RectangleF = LibTextBoxObject.BodyPath.GetBounds()
                m_LibHooverRec = New Rectangle(newRec.X - 4, newRec.Y + m_LibY - 4, newRec.Width + 8, newRec.Height + 8)
            End If

            If LibStringObject.StringPath.IsVisible(m_LibMouseMovePos) Then
                m_LibInfo = "Dokumentation."
                'Rec
                Dim newRec As RectangleF = LibStringObject.StringPath.GetBounds()
                m_LibHooverRec = New Rectangle(newRec.X - 15, newRec.Y + m_LibY - 4, newRec.Width + 30, newRec.Height + 8)
            End If

            ' When the hovered component changes, the tip timer restarts its 1000 ms interval and
            ' m_LibTipShow is cleared, so the tooltip stays hidden until it is set again. The info
            ' text is blanked on that move, and the next move over the same component fills it
            ' again because the loop runs before this check.
            If CompIndex <> iNewComp Then
                CompIndex = iNewComp
                m_LibInfo = ""
                m_LibTipTimer.Stop()
                m_LibTipTimer.Start()
                m_LibTipShow = False
            End If

            m_PicLib.Cursor = CursTyp
            m_PicLib.Invalidate()
            m_StatusStrip.Items(1).Text = "Neues Objekt aus Lib ziehen oder Doppelklicken."

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click inserts a copy of the library item under the last press into the current
    ''' sheet, outside the drag-drop path. Edit mode is required, and any pending component
    ''' insertion or unfinished wire is cancelled first.
    ''' </summary>
    Private Sub m_PicLib_MouseDoubleClick(sender As Object, e As EventArgs) Handles m_PicLib.DoubleClick
        Try
            Using Penis As New Pen(Brushes.Black, 4)

            setAllSelectStatus(False)

            If m_EditMode = False Then
                MessageBox.Show("Nur im Bearbeiten-Modus möglich!", "Änderungen gesperrt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Select Case m_WorkingMode
                Case eWorkingMode.InsertComponent
                    ' A pending insertion is always the last entry of the sheet's component list,
                    ' because new components are appended, so removing the last item discards the
                    ' unplaced component.
                    Sheets(curSheet).Component.RemoveAt(Sheets(curSheet).Component.Count - 1)
                    m_WorkingMode = eWorkingMode.None

                Case eWorkingMode.DrawWire
                    newWireObject.Clear()
                    m_Cursor = Cursors.Default

            End Select


            For i = 0 To LibComponentObjects.Count - 1
                ' The outline test uses a 4 px pen, which widens the hit area for thin template
                ' shapes beyond their filled body.
                If (LibComponentObjects(i).BodyPath.IsVisible(m_LibMouseDownPos) OrElse LibComponentObjects(i).BodyPath.IsOutlineVisible(m_LibMouseDownPos, Penis)) Then
                    'Compoment
                    Dim tmpComponent As New clComponentObject(LibComponentObjects(i).CompType, m_MouseMovePos, False)
                    AddHandler tmpComponent.OutPortChanged, AddressOf Component_OutPortChanged
                    AddHandler tmpComponent.AktorChanged, AddressOf Component_AktorChanged
                    AddHandler tmpComponent.MotorChanged, AddressOf Component_MotorChanged
                    AddHandler tmpComponent.MacroChanged, AddressOf Component_MacroChanged
                    AddHandler tmpComponent.MessageChanged, AddressOf Component_MessageChanged
                    AddHandler tmpComponent.needRefresh, AddressOf Component_needRefresh
                    AddHandler tmpComponent.AudioMessage, AddressOf Component_AudioMessage
                    tmpComponent.Selected = True
                    tmpComponent.ID = getFreeCompID()
                    Sheets(curSheet).Component.Add(tmpComponent)

                    m_WorkingMode = eWorkingMode.InsertComponent

                    ' Screen coordinates for the centre of the editor canvas come from the parent
                    ' form's position plus the canvas offset and half its size, which moves the
                    ' pointer over the canvas where the new item waits for placement.
                    MoveCursor2Position(New Point(Me.ParentForm.Left + m_PicBox.Left + m_PicBox.Width / 2, Me.ParentForm.Top + m_PicBox.Top + m_PicBox.Height / 2))
                    Exit For
                End If
            Next i

            If LibTextBoxObject.BodyPath.IsVisible(m_LibMouseDownPos) Then
                'TextBox
                Dim tmpTextBox As New clTextBoxObject($"Schaltung {Sheets(curSheet).TextBox.Count + 1}", m_MouseMovePos, New SizeF(200, 100))
                Sheets(curSheet).TextBox.Add(tmpTextBox)

                m_WorkingMode = eWorkingMode.InsertTextBox

                MoveCursor2Position(New Point(Me.ParentForm.Left + m_PicBox.Left + m_PicBox.Width / 2, Me.ParentForm.Top + m_PicBox.Top + m_PicBox.Height / 2))
            End If

            If LibStringObject.StringPath.IsVisible(m_LibMouseDownPos) Then
                Dim tmpString As New clStringObject("Text", m_MouseMovePos, Color.Black, Color.White)
                Sheets(curSheet).TextString.Add(tmpString)

                m_WorkingMode = eWorkingMode.InsertString

                MoveCursor2Position(New Point(Me.ParentForm.Left + m_PicBox.Left + m_PicBox.Width / 2, Me.ParentForm.Top + m_PicBox.Top + m_PicBox.Height / 2))
            End If

            Penis.Dispose()
            m_PicBox.Invalidate()
            End Using

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releasing the mouse ends slider dragging and commits the current offset as the base for the
    ''' next drag.
    ''' </summary>
    Private Sub m_PicLib_MouseUp(sender As Object, e As MouseEventArgs) Handles m_PicLib.MouseUp
        If m_WorkingMode = eWorkingMode.ToolBarScrolling Then
            m_WorkingMode = eWorkingMode.None
        End If

        m_LibYOld = m_LibY

    End Sub

    ''' <summary>
    ''' The highlight is painted first so the library items draw on top of it, then the scrollbar,
    ''' and the tooltip last so nothing covers it. The tooltip hangs below the highlight's bottom
    ''' edge and is limited to the panel width minus 5 px.
    ''' </summary>
    Private Sub m_PicLib_Paint(sender As Object, e As PaintEventArgs) Handles m_PicLib.Paint
        Try
            Dim CG As Graphics = e.Graphics

            CG.SmoothingMode = SmoothingMode.AntiAlias

            CG.FillRectangle(m_HooverBrush, m_LibHooverRec)
            CG.DrawRectangle(m_HooverPen, Rectangle.Round(m_LibHooverRec))

            'Draw Component
            DrawComponentObjects(CG, LibComponentObjects, New PointF(0, m_LibY), 1)

            'Draw TextBox
            DrawSingleTextBoxObject(CG, LibTextBoxObject, New PointF(0, m_LibY), 1)

            'Draw Strings
            DrawSingleStringObject(CG, LibStringObject, New PointF(0, m_LibY), 1)

            'ScrollBar
            DrawScrollBox(CG)

            'Tooltip
            If m_LibTipShow Then
                DrawToolTip(CG, m_LibInfo, New PointF(m_LibHooverRec.Left, m_LibHooverRec.Bottom), eAlignment.Top, m_PicLib.Width - 5)
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub m_PicLib_Resize(sender As Object, e As EventArgs) Handles m_PicLib.Resize
        Try
            ' setLibOrigin(0) keeps the current offset but limits it again against the new panel
            ' height. This uses the content bounds measured before the resize.
            If m_LibObjectBounds.Height > 100 Then setLibOrigin(0)
            m_LibScrollBar.Reset()
            ' The scrollbar track is rebuilt as an 18 px wide strip 20 px from the right edge,
            ' with 5 px kept free at the top and bottom.
            m_LibScrollBar.AddRectangle(New Rectangle(m_PicLib.Width - 20, 5, 18, m_PicLib.Height - 10))
            m_LibObjectBounds = getLibObjectsBounds()
            m_LibScrollBarLength = CInt(m_PicLib.Height * m_PicLib.Height / m_LibObjectBounds.Height)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' dif is measured from m_LibYOld, the offset at the last press or release, not from the
    ''' current offset. When the content is under 100 px tall, the offset is stored without limits
    ''' and no repaint is requested.
    ''' </summary>
    Private Sub setLibOrigin(dif As Integer)
        Try
            m_LibY = m_LibYOld + dif
            If m_LibObjectBounds.Height < 100 Then Exit Sub

            ' The offset is kept between panel height minus content height and 0; a 400 px panel
            ' with 1000 px of content allows -600 to 0.
            setLimit(m_LibY, m_PicLib.Height - CInt(m_LibObjectBounds.Height), 0)
            m_PicLib.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a drag of the library component at Index: a preview bitmap goes to m_DragDropImage
    ''' and a text description goes to m_LibDragDropInfo, which MouseMove passes to DoDragDrop. Work
    ''' is done on a clone, which is disposed once its values are read.
    ''' </summary>
    Private Sub createDragDropInfo(Index As Integer)
        Try
            Dim tmp As clComponentObject = LibComponentObjects(Index).Clone(True)

            'Set image
            Dim W As Integer = (tmp.DrawingSize.Width + 7) * m_Zoom
            Dim H As Integer = (tmp.DrawingSize.Height + 7) * m_Zoom

            Dim Image2Show As Image = New Bitmap(W, H)
            Dim g As Graphics = Graphics.FromImage(Image2Show)
            Dim tmpPath As New Drawing2D.GraphicsPath
            Try
                g.SmoothingMode = SmoothingMode.AntiAlias
                tmpPath.AddPath(tmp.BodyPath, False)
                'Add inport wires
                tmpPath.AddLine(tmp.Inport(0).Location, tmp.Outport.Location)
                Dim bVar As Rectangle = Rectangle.Round(tmpPath.GetBounds)
                ' Drawing with the negative bounds as origin moves the component's top-left corner
                ' to the bitmap origin.
                DrawSingleComponentObject(g, tmp, New PointF(-bVar.X, -bVar.Y), m_Zoom)
            Catch
                ' On failure the half-drawn bitmap is disposed before the exception is passed on,
                ' while the Finally block still releases the Graphics.
                Image2Show.Dispose()
                Throw
            Finally
                g.Dispose()
            End Try
            tmpPath.Dispose()
            m_DragDropImage = Image2Show
            ' The description lists every setting of the template as key:value pairs inside
            ' Component[0]={...}. Booleans are written lower case, and the time programs are
            ' written as a quoted string from TimeProgsListToString.
            m_LibDragDropInfo =
                "Component[0]={" &
                "typ:" & CType(tmp.CompType, Integer).ToString &
                ",enabled:true" &
                ",min:" & tmp.SchwelleMin.ToString &
                ",max:" & tmp.SchwelleMax.ToString &
                ",gain:" & tmp.Gain.ToString &
                ",pwmi:" & tmp.PWMInterval.ToString &
                ",tn:" & tmp.ReglerTimeTn.ToString &
                ",counter:" & tmp.Counter.ToString &
                ",cntMax:" & tmp.CntMax.ToString &
                ",tCntMax:" & tmp.tCntMax.ToString &
                ",on:" & tmp.ImpulsOn.ToString &
                ",off:" & tmp.ImpulsOff.ToString &
                ",edgeUp:" & tmp.EdgeUp.ToString.ToLower &
                ",edgeDown:" & tmp.EdgeDown.ToString.ToLower &
                ",Tcl:'" & TimeProgsListToString(tmp.TimeProgs) &
                "'}"

            tmp.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Typ selects the library item to render. Only "TextBox" and "StringObject" are handled; for
    ''' any other value a bitmap is created but m_DragDropImage and m_LibDragDropInfo are left
    ''' unchanged.
    ''' </summary>
    Private Sub createDragDropInfo(Typ As String, Text As String, Size As Size)
        Try
            Dim W As Integer = (Size.Width + 7) * m_Zoom
            Dim H As Integer = (Size.Height + 7) * m_Zoom

            Dim Image2Show As Image = New Bitmap(W, H)
            Dim g As Graphics = Graphics.FromImage(Image2Show)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Select Case Typ
                Case "TextBox"
                    Dim tmp = LibTextBoxObject.Clone(True)
                    tmp.Text = Text
                    ' The box clone takes the zoomed bitmap size, so the preview fills the whole
                    ' image. The description always records the fixed 200 by 150 size instead.
                    tmp.Size = Image2Show.Size
                    tmp.ForeColor = m_Defaults.ForeColorBox
                    tmp.BackColor = m_Defaults.BackColorBox
                    DrawSingleTextBoxObject(g, tmp, New PointF(-tmp.Location.X, -tmp.Location.Y), m_Zoom)
                    m_DragDropImage = Image2Show
                    ' Colors come from m_Defaults and are written with Color2Rgba using a #
                    ' prefix. The box is marked to not move its content, while the string form
                    ' below sets moveContent to true.
                    m_LibDragDropInfo = "Box[0]={title:'" & Text & "',w:200,h:150,foreColor:'" & Color2Rgba(m_Defaults.ForeColorBox, "#") & "',backColor:'" & Color2Rgba(m_Defaults.BackColorBox, "#") & "',moveContent:false}"
                    tmp.Dispose()

                Case "StringObject"
                    Dim tmp = LibStringObject.Clone(True)
                    tmp.Text = Text
                    tmp.Font = m_Defaults.Font
                    tmp.ForeColor = m_Defaults.ForeColorString
                    tmp.BackColor = m_Defaults.BackColorString
                    DrawSingleStringObject(g, tmp, New PointF(-tmp.Location.X, -tmp.Location.Y), m_Zoom)
                    m_DragDropImage = Image2Show
                    m_LibDragDropInfo = "String[0]={text:'" & Text & "',foreColor:'" & Color2Rgba(m_Defaults.ForeColorString, "#") & "',backColor:'" & Color2Rgba(m_Defaults.BackColorString, "#") & "',moveContent:true}"
                    tmp.Dispose()

            End Select
            g.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Class
