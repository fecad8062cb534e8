' Shows the information panel of the house control: per-floor counts of lights that are on and
' windows that are open, a live clock and date, and a grid of sensor icons that can be rearranged
' by drag and drop, plus small activity icons for speech and remote events. The constructor
' gathers the designer labels and image boxes into lists and binds handlers that carry the list
' index. Form_Load publishes the form as public_frmInfo, restores splitter widths and icon cells
' from the registry and starts the one-second clock timer. updInfoLichtFensterStatus recounts from
' LichtPar and FensterPar and writes into the floor labels, whose TextChanged handlers recolor
' them and enable the all-lights-off button. A drag is split over three events: MouseDown records
' the dragged box and its cell in m_DragDropControl and m_DragDropSource, MouseMove starts the
' drag, and DragDrop reads both fields and then clears the control field.
Partial Friend Class frmInfo
    Inherits BaseForm

    ''' <summary>
    ''' Filled in the constructor. The list index is the floor number that updInfoLichtFensterStatus
    ''' and the click handlers use.
    ''' </summary>
    Friend Property lab_eingeschalteteLichter As New List(Of Label)
    Friend Property lab_offeneFenster As New List(Of Label)
    Friend Property lab_Etage As New List(Of Label)
    ''' <summary>
    ''' The index of each box equals its eSensorInfo value and its ID, and is the suffix of the
    ''' registry key "TempObject&lt;i&gt;" that holds its cell.
    ''' </summary>
    Private Property Img_SensorInfo As New List(Of csImageBox)
    ''' <summary>
    ''' Set by SensorObject_MouseDown and cleared at the end of SensorObject_DragDrop. While it is
    ''' set, a drop onto another box swaps the two boxes.
    ''' </summary>
    Private Property m_DragDropControl As csImageBox = Nothing
    ''' <summary>
    ''' The cell the dragged box occupied when the mouse went down. During a swap the drop target is
    ''' moved here.
    ''' </summary>
    Private Property m_DragDropSource As TableLayoutPanelCellPosition
    ''' <summary>
    ''' Ticks once a second to refresh Lab_Time. Form_Load starts it.
    ''' </summary>
    Private WithEvents m_TimerUhr As New Timer With {.Interval = 1000}

    ''' <summary>
    ''' The values are the positions used in Img_SensorInfo.AddRange and the IDs assigned in the
    ''' constructor. TempObject_Click maps them to eSensorFunktion, so reordering either side
    ''' changes which sensor a click updates.
    ''' </summary>
    Private Enum eSensorInfo As Integer
        Innen = 0
        Aussen = 1
        Vorlauf = 2
        Rücklauf = 3
        BrauchWasser = 4
        Wind = 5
    End Enum

    ''' <summary>
    ''' The wiring must happen after InitializeComponent, because the lists are built from designer
    ''' controls that exist only after that call.
    ''' </summary>
    Public Sub New()
        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()
            'die Lichter
            lab_eingeschalteteLichter.AddRange({lab_eingeschalteteLichter0, lab_eingeschalteteLichter1, lab_eingeschalteteLichter2})
            For x As Integer = 0 To lab_eingeschalteteLichter.Count - 1
                ' The index passed along picks the floor row in both the label lists and the
                ' RaumPar Etage numbers. Each handler keeps its own index; the loop variable
                ' itself ends at Count.
                Dim idx As Integer = x
                ' Each label gets click, double-click and text-change handlers. The text-change
                ' handler fires whenever updInfoLichtFensterStatus writes a new count.
                AddHandler lab_eingeschalteteLichter(x).Click, Sub(sender As Object, e As System.EventArgs) lab_eingeschalteteLichter_Click(sender, e, idx)
                AddHandler lab_eingeschalteteLichter(x).DoubleClick, Sub(sender As Object, e As System.EventArgs) lab_eingeschalteteLichter_DoubleClick(sender, e, idx)
                AddHandler lab_eingeschalteteLichter(x).TextChanged, Sub(sender As Object, e As System.EventArgs) lab_eingeschalteteLichter_TextChanged(sender, e, idx)
            Next
            'die Fenster
            lab_offeneFenster.AddRange({lab_offeneFenster0, lab_offeneFenster1, lab_offeneFenster2})
            For x As Integer = 0 To lab_offeneFenster.Count - 1
                Dim idx As Integer = x
                ' The window labels get the same three handlers as the light labels, each bound to
                ' its own floor index.
                AddHandler lab_offeneFenster(x).Click, Sub(sender As Object, e As System.EventArgs) lab_offeneFenster_Click(sender, e, idx)
                AddHandler lab_offeneFenster(x).DoubleClick, Sub(sender As Object, e As System.EventArgs) lab_offeneFenster_DoubleClick(sender, e, idx)
                AddHandler lab_offeneFenster(x).TextChanged, Sub(sender As Object, e As System.EventArgs) lab_offeneFenster_TextChanged(sender, e, idx)
            Next
            'etagen
            lab_Etage.AddRange({lab_Etage0, lab_Etage1, lab_Etage2})
            'die Temp-Sensoren
            Img_SensorInfo.AddRange({Img_TempInnen, Img_TempAussen, Img_TempVorlauf, Img_TempRücklauf, Img_TempBrauchWasser, Img_Wind})
            'eventhandler hinzufügen
            For i As Integer = 0 To [Enum].GetValues(GetType(eSensorInfo)).Length - 1
                ' The loop runs once per enum value, six times, so Img_SensorInfo must hold at
                ' least that many boxes. The ID is what TempObject_Click switches on.
                Img_SensorInfo(i).ID = i
                AddHandler Img_SensorInfo(i).Click, AddressOf TempObject_Click
                ' Every sensor box is both a drag source and a drop target, so dropping one box on
                ' another swaps them.
                AddHandler Img_SensorInfo(i).DragDrop, AddressOf SensorObject_DragDrop
                AddHandler Img_SensorInfo(i).DragEnter, AddressOf SensorObject_DragEnter
                AddHandler Img_SensorInfo(i).MouseDown, AddressOf SensorObject_MouseDown
                AddHandler Img_SensorInfo(i).MouseMove, AddressOf SensorObject_MouseMove
            Next
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The counts are always recomputed for all floors. Etage only picks which floor the main form
    ''' shows, and the default -1 leaves the view unchanged.
    ''' </summary>
    Friend Sub updInfoLichtFensterStatus(Optional Etage As Integer = -1)
        Try
            ' Each array declared with (2) has three elements, for floors 0 to 2. RaumPar Etage
            ' values must lie in that range; any other value raises an exception, which is caught
            ' below before the labels are written.
            Dim updOffeneFenster(2), updEingeschalteteLichter(2) As Integer
            ' When Etage is a valid floor radio button index, the main form switches to the house
            ' view and that floor's button is checked.
            If isinLimit(Etage, 0, public_frmHaus.rb_HausEtage.Count - 1) Then
                'nicht das ganze Haus
                public_frmMain.rbHaus.Value = True
                public_frmHaus.rb_HausEtage(Etage).Value = True
            End If
            Dim eingeschalteteLichter, offeneFenster, offeneFensterheatControl As Integer
            ' A light that is on but whose room name is not found counts toward the total only.
            ' Example: three lights on, one in an unknown room, gives floor counts that sum to 2
            ' while LightOnCount is 3.
            For Each L As clLichtParameter In LichtPar
                If L.OnOff Then
                    Dim raumId As Integer = getRaumID4Name(L.Raum)
                    If raumId >= 0 Then updEingeschalteteLichter(RaumPar(raumId).Etage) += 1
                    eingeschalteteLichter += 1
                End If
            Next
            ' The house-wide total goes to the global counter, not only the per-floor labels.
            LightOnCount = eingeschalteteLichter
            For Each F As clFensterParameter In FensterPar
                ' Windows without a sensor are never counted, whatever their Closed value.
                If F.hasSensor And Not F.Closed Then
                    Dim raumId As Integer = getRaumID4Name(F.Raum)
                    If raumId >= 0 Then updOffeneFenster(RaumPar(getRaumID4Name(F.Raum)).Etage) += 1
                    If F.HeatingAirCtrl Then offeneFensterheatControl += 1
                    offeneFenster += 1
                End If
            Next
            ' The total of open windows is handed both to the global counter and to the
            ' ventilation object.
            OpenWindowCount = offeneFenster
            cLüftung.offeneFenster = offeneFenster
            ' Setting Text raises TextChanged only when the number differs. The color is therefore
            ' also set here, so the labels are right even when the count did not change.
            For etageNr As Integer = 0 To lab_eingeschalteteLichter.Count - 1
                lab_eingeschalteteLichter(etageNr).Text = updEingeschalteteLichter(etageNr).ToString
                lab_eingeschalteteLichter(etageNr).BackColor = If(updEingeschalteteLichter(etageNr) > 0, Color.Red, Color.Lime)
                lab_offeneFenster(etageNr).Text = updOffeneFenster(etageNr).ToString
                lab_offeneFenster(etageNr).BackColor = If(updOffeneFenster(etageNr) > 0, Color.Red, Color.Lime)
            Next
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The threshold of 100 pixels matches Lab_Date_Resize: a tall label shows the weekday and the
    ''' date on two lines, a short one shows both on a single line.
    ''' </summary>
    Friend Sub update_Date()
        Try
            'anzahl der Zeilen wählen
            If Lab_Date.Height > 100 Then
                Lab_Date.Text = Format(Now, "dddd") & vbCrLf & Format(Now, "dd.MM.yyyy")
            Else
                Lab_Date.Text = Format(Now, "ddd, dd.MM.yyyy")
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the icon that belongs to the sensor's function and makes it flash. The result is False
    ''' only when the reference or its sensor is missing; every other path, including functions that
    ''' have no icon and caught exceptions, returns True.
    ''' </summary>
    Friend Function flashSensorIcon(ref As clReferenzObject) As Boolean
        Try
            ' The guard tests ref.Sensor, but the sensor used below is taken from ref.Source and
            ' checked again for Nothing.
            If ref Is Nothing OrElse ref.Sensor Is Nothing Then Return False
            Dim sensor As clDalmeRex_Sensor = ref.Source
            If sensor Is Nothing Then Return False
            Select Case sensor.Funktion
                Case eSensorFunktion.TempVorlauf
                    Img_TempVorlauf.flash(10, 100)
                Case eSensorFunktion.TempRücklauf
                    Img_TempRücklauf.flash(10, 100)
                Case eSensorFunktion.TempBrauchwasser
                    Img_TempBrauchWasser.flash(10, 100)
                Case eSensorFunktion.TempInside
                    Img_TempInnen.flash(10, 100)
                Case eSensorFunktion.TempOutside
                    Img_TempAussen.flash(10, 100)
                ' These functions, like Power, motion and rain below, match a case with no
                ' statement, so nothing flashes.
                Case eSensorFunktion.TempSoleVorlauf
                Case eSensorFunktion.TempSoleRücklauf
                Case eSensorFunktion.Counter
                    Img_Wind.flash(10, 100)
                ' All four sun directions share the single SunViewer control, which is flashed
                ' with different arguments from the temperature icons.
                Case eSensorFunktion.SonneNord, eSensorFunktion.SonneOst, eSensorFunktion.SonneSüd, eSensorFunktion.SonneWest
                    SunViewer.flash(5, 250)
                Case eSensorFunktion.Power
                Case eSensorFunktion.Power3P
                Case eSensorFunktion.BewegungRezeption
                Case eSensorFunktion.Rain
            End Select
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
        Return True
    End Function

#Region "private Events"


    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Registers this instance globally, so other modules can call the update methods on
            ' it.
            public_frmInfo = Me
            ' Registers the form via setFormGlobals.
            setFormGlobals(Me)
            Img_Activity1.Visible = False
            Img_Activity2.Visible = False
            Img_Activity3.Visible = False
            Img_TempAussen.Image = My.Resources.Resources.TempAussen
            Img_TempInnen.Image = My.Resources.Resources.TempInnen
            Img_TempVorlauf.Image = My.Resources.Resources.TempVorlaufHeizAus
            Img_TempRücklauf.Image = My.Resources.Resources.TempRücklaufHeizAus
            Img_TempBrauchWasser.Image = My.Resources.Resources.BrauchWasserAus
            Img_Wind.Image = My.Resources.Resources.Wind
            CsCPUBar1.Interval = 1000

            'positionen der Controls auslesen
            Dim defaultSplitterDistance As Integer = CInt(Me.Width / 3)
            ' With no stored value, the first two panels get a third of the form width and the
            ' third panel a sixth. Example: for a form 900 pixels wide the defaults are 300, 300
            ' and 150.
            TempPanel.Width = readRegistryValue("Optionen\Info", "Splitter1", defaultSplitterDistance)
            TimePanel.Width = readRegistryValue("Optionen\Info", "Splitter2", defaultSplitterDistance)
            FensterLichtPanel.Width = readRegistryValue("Optionen\Info", "Splitter3", CInt(defaultSplitterDistance / 2))
            For i As Integer = 0 To Img_SensorInfo.Count - 1
                ' SensorObject_DragDrop stores each cell as cellPos.ToString, which is read back
                ' here by splitting at the comma. Any value that does not give exactly two parts,
                ' such as the empty default, leaves the designer position in place.
                Dim p() = Split(readRegistryValue("Optionen\Info", "TempObject" & i.ToString, ""), ",")
                If p.Length = 2 Then
                    TempPanel.SetCellPosition(Img_SensorInfo(i), New TableLayoutPanelCellPosition(CInt(p(0)), CInt(p(1))))
                End If
            Next

            ' The clock is filled at once instead of waiting one second for the first timer tick.
            Lab_Time.Text = FormatDateTime(Now, DateFormat.LongTime)
            update_Date()
            m_TimerUhr.Start()
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' All three widths are written whenever any of the splitters moves, so the registry always
    ''' holds a consistent set.
    ''' </summary>
    Private Sub Splitter_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Splitter1.SplitterMoved, Splitter2.SplitterMoved, Splitter3.SplitterMoved
        writeRegistryValue("Optionen\Info", "Splitter1", TempPanel.Width.ToString, False)
        writeRegistryValue("Optionen\Info", "Splitter2", TimePanel.Width.ToString, False)
        writeRegistryValue("Optionen\Info", "Splitter3", FensterLichtPanel.Width.ToString, False)
    End Sub

#Region "controlEvents"
    ''' <summary>
    ''' Maps the clicked box's ID to a sensor function and asks updSensor to refresh that sensor.
    ''' SensorObject_DragDrop also calls this when a box is dropped onto itself, passing Nothing as
    ''' the event arguments.
    ''' </summary>
    Private Sub TempObject_Click(sender As Object, e As EventArgs)
        Try
            If TypeOf sender IsNot csImageBox Then
                Exit Sub
            End If
            Dim imgBox As csImageBox = sender
            ' The case order is not the enum order; each ID is matched by value. Only Vorlauf also
            ' resets a color.
            Select Case imgBox.ID
                Case eSensorInfo.Innen
                    updSensor(eSensorFunktion.TempInside)
                Case eSensorInfo.Aussen
                    updSensor(eSensorFunktion.TempOutside)
                Case eSensorInfo.Rücklauf
                    updSensor(eSensorFunktion.TempRücklauf)
                Case eSensorInfo.BrauchWasser
                    updSensor(eSensorFunktion.TempBrauchwasser)
                Case eSensorInfo.Wind
                    updSensor(eSensorFunktion.Counter)
                Case eSensorInfo.Vorlauf
                    updSensor(eSensorFunktion.TempVorlauf)
                    Img_TempVorlauf.ForeColor = sysColor.FgLabel
            End Select
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Records the dragged box and its current cell, derived from the box's Location, before
    ''' MouseMove starts the drag.
    ''' </summary>
    Private Sub SensorObject_MouseDown(sender As Object, e As MouseEventArgs)
        Try
            If TypeOf sender IsNot csImageBox Then Exit Sub
            m_DragDropControl = sender
            m_DragDropSource = getPanelCellPosition(TempPanel, CType(sender, csImageBox).Location)
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Any mouse movement with the left button held starts a drag whose payload is the box's Name
    ''' as text. DragEnter accepts exactly that format.
    ''' </summary>
    Private Sub SensorObject_MouseMove(sender As Object, e As MouseEventArgs)
        Try
            If TypeOf sender IsNot csImageBox Then Exit Sub
            Dim imgBox As csImageBox = sender
            If e.Button = MouseButtons.Left Then
                imgBox.DoDragDrop(imgBox.Name, DragDropEffects.Link)
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The drop point arrives in screen coordinates and is converted to TempPanel client
    ''' coordinates to find the target cell.
    ''' </summary>
    Private Sub SensorObject_DragDrop(sender As Object, e As DragEventArgs)
        Try
            Dim pt As Point = TempPanel.PointToClient(New Point(e.X, e.Y))
            Dim cellPosition = getPanelCellPosition(TempPanel, pt)
            If TypeOf sender IsNot csImageBox Then Exit Sub
            Dim imgBox As csImageBox = sender
            ' Dropping a box onto itself counts as a click. The early exit skips the clearing of
            ' m_DragDropControl and the registry write below.
            If m_DragDropControl IsNot Nothing AndAlso imgBox.Name = m_DragDropControl.Name Then
                'check, ob es ein click war....
                TempObject_Click(sender, Nothing)
                Exit Sub
            End If
            ' Swap example: dragging Wind from cell (0,2) onto Innen moves Innen to (0,2) and Wind
            ' to the cell under the drop point.
            If cellPosition.Column >= 0 And cellPosition.Row >= 0 Then
                ' Shows the target column and row in the form's caption.
                Text = "cell: " & cellPosition.Column.ToString & "  row: " & cellPosition.Row.ToString
                If e.Data.GetDataPresent(DataFormats.Text) Then
                    If Not m_DragDropControl Is Nothing Then
                        TempPanel.SetCellPosition(imgBox, m_DragDropSource)
                        TempPanel.SetCellPosition(m_DragDropControl, cellPosition)
                    End If
                End If
            End If
            ' Clearing the field ends the drag, so a later drop without a new MouseDown does not
            ' swap anything.
            m_DragDropControl = Nothing
            'alle sensorinfos zurückschreiben
            For i As Integer = 0 To Img_SensorInfo.Count - 1
                ' Every box position is written after each drop, not only the two swapped boxes,
                ' so Form_Load can restore the full layout.
                Dim cellPos As TableLayoutPanelCellPosition = TempPanel.GetCellPosition(Img_SensorInfo(i))
                writeRegistryValue("Optionen\Info", "TempObject" & i.ToString, cellPos.ToString, False)
            Next
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only text data is accepted, which is what SensorObject_MouseMove puts on the drag.
    ''' </summary>
    Private Sub SensorObject_DragEnter(sender As Object, e As DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Link
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A tall label uses a fixed 32 point font. Otherwise the size is a third of the height; for
    ''' example, a height of 60 gives 20 points.
    ''' </summary>
    Private Sub Lab_Date_Resize(sender As Object, e As EventArgs) Handles Lab_Date.Resize
        'schriftgrösse anpassen
        Try
            'anzahl der Zeilen wählen
            If Lab_Date.Height > 100 Then
                Lab_Date.Font = New Font("Arial", 32, FontStyle.Bold)
            Else
                Lab_Date.Font = New Font("Arial", CInt(Lab_Date.Height / 3), FontStyle.Bold)
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Above 100 pixels the size is fixed at 65 points. Otherwise it is 65 percent of the height;
    ''' for example, a height of 80 gives 52 points.
    ''' </summary>
    Private Sub Lab_Time_Resize(sender As Object, e As EventArgs) Handles Lab_Time.Resize
        'schriftgrösse anpassen
        Try
            'anzahl der Zeilen wählen
            If Lab_Time.Height > 100 Then
                Lab_Time.Font = New Font("Arial", 65, FontStyle.Bold)
            Else
                Lab_Time.Font = New Font("Arial", CInt(Lab_Time.Height * 0.65), FontStyle.Bold)
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the clock or the date switches the display to the transparent screensaver mode.
    ''' </summary>
    Private Sub Lab_DateTime_Click(sender As Object, e As EventArgs) Handles Lab_Time.Click, Lab_Date.Click
        setDisplayMode(eDisplayMode.ScreenSaverTransparent)
    End Sub


#End Region


    Private Sub m_TimerUhr_Tick(sender As Object, e As EventArgs) Handles m_TimerUhr.Tick
        Lab_Time.Text = FormatDateTime(Now, DateFormat.LongTime)
    End Sub

#End Region

#Region "public Events"
    ''' <summary>
    ''' Sends off only to lights currently marked on. A light whose actor is not found is skipped.
    ''' The labels change only when updInfoLichtFensterStatus runs again.
    ''' </summary>
    Friend Sub btn_LichtAllesAus_Click(sender As Object, e As EventArgs) Handles btn_LichtAllesAus.Click
        Try
            For i As Integer = 0 To LichtPar.Count - 1
                If LichtPar(i).OnOff Then
                    Dim Aktor As clDalmeRex_Aktor = getAktor(LichtPar(i).Aktor)
                    If Not Aktor Is Nothing Then Aktor.setValue(False)
                End If
            Next
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text. The sum over all three floor labels decides the
    ''' button state; for example, "0", "2" and "0" give 2, so the button is enabled.
    ''' </summary>
    Private Sub lab_eingeschalteteLichter_TextChanged(sender As Object, e As EventArgs, index As Integer)
        Try
            If index = -1 Then Exit Sub
            lab_eingeschalteteLichter(index).BackColor = If(Val(lab_eingeschalteteLichter(index).Text) > 0, Color.Red, Color.Lime)
            lab_eingeschalteteLichter(index).Refresh()
            'noch die summe ermitteln
            Dim tot As Integer = 0
            For i As Integer = 0 To lab_eingeschalteteLichter.Count - 1
                tot += CInt(Val(lab_eingeschalteteLichter(i).Text))
            Next
            btn_LichtAllesAus.Enabled = (tot > 0)
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the clicked floor and recounts all floors.
    ''' </summary>
    Private Sub lab_eingeschalteteLichter_Click(sender As Object, e As EventArgs, index As Integer)
        'das entsprechende Gebäude anzeigen
        Try
            If index = -1 Then Exit Sub
            updInfoLichtFensterStatus(index)
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lists by name the lights that are on in rooms on this floor. Lights in rooms that cannot be
    ''' found never appear, matching how they are left out of the floor counts.
    ''' </summary>
    Private Sub lab_eingeschalteteLichter_DoubleClick(sender As Object, e As EventArgs, index As Integer)
        'die angeschalteten Lichter auflisten
        Try
            If index = -1 Then Exit Sub
            Dim str As String = ""
            Dim tot As Integer = 0
            For Each L As clLichtParameter In LichtPar
                Dim raumId As Integer = getRaumID4Name(L.Raum)
                If raumId > -1 Then
                    If RaumPar(raumId).Etage = index Then
                        If L.OnOff Then
                            str &= L.Name & vbCrLf
                            tot += 1
                        End If
                    End If
                End If
            Next
            If tot = 0 Then str = "alle Lichter sind aus."
            MessageBox.Show(str, tot.ToString & " eingeschaltete Lichter:")
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the light labels, there is no total here, because no button depends on open windows.
    ''' </summary>
    Private Sub lab_offeneFenster_TextChanged(sender As Object, e As EventArgs, index As Integer)
        Try
            If index = -1 Then Exit Sub
            lab_offeneFenster(index).BackColor = If(Val(lab_offeneFenster(index).Text) > 0, Color.Red, Color.Lime)
            lab_offeneFenster(index).Refresh()
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub lab_offeneFenster_Click(sender As Object, e As EventArgs, index As Integer)
        'das entsprechende Gebäude anzeigen
        Try
            If index = -1 Then Exit Sub
            updInfoLichtFensterStatus(index)
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same rule as the count: only open windows that have a sensor are listed, so the
    ''' list agrees with the label.
    ''' </summary>
    Private Sub lab_offeneFenster_DoubleClick(sender As Object, e As EventArgs, index As Integer)
        'die offenen Fenster auflisten
        Try
            If index = -1 Then Exit Sub
            Dim str As String = ""
            Dim tot As Integer = 0
            For Each F As clFensterParameter In FensterPar
                Dim raumId As Integer = getRaumID4Name(F.Raum)
                If raumId > -1 Then
                    If RaumPar(getRaumID4Name(F.Raum)).Etage = index Then
                        If F.hasSensor AndAlso Not F.Closed Then
                            str &= F.Name & vbCrLf
                            tot += 1
                        End If
                    End If
                End If
            Next
            If tot = 0 Then str = "alle Fenster sind zu."
            MessageBox.Show(str, tot.ToString & " offene Fenster:")
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the button text in the standard control color whatever else changes it. Assigning the
    ''' color that is already set raises no further change event.
    ''' </summary>
    Private Sub btn_LichtAllesAus_ForeColorChanged(sender As Object, e As EventArgs) Handles btn_LichtAllesAus.ForeColorChanged
        btn_LichtAllesAus.ForeColor = SystemColors.ControlText
    End Sub

    ''' <summary>
    ''' Collects the distinct controllers behind the four sun sensors, so that each controller is
    ''' asked for feedback only once even when it serves several directions.
    ''' </summary>
    Private Sub SunViewer_Click(sender As Object, e As EventArgs) Handles SunViewer.Click
        Try
            Dim sunSensoren() As eSensorFunktion = {eSensorFunktion.SonneNord, eSensorFunktion.SonneOst, eSensorFunktion.SonneSüd, eSensorFunktion.SonneWest}
            Dim ctrls As New List(Of String)
            For Each f As eSensorFunktion In sunSensoren
                Dim sensor As clDalmeRex_Sensor = getSensor(f)
                If sensor IsNot Nothing Then
                    If Not ctrls.Contains(sensor.Controller.Name) Then
                        ctrls.Add(sensor.Controller.Name)
                    End If
                End If
            Next
            For Each ctrlName As String In ctrls
                Dim ctrl As clSMController = getSMController(ctrlName)
                If ctrl IsNot Nothing Then ctrl.getFeedback()
            Next
            'gegebenenfalls werte generieren für Nordsensor
            If Not SunSensorNordIsPresent Then
                SunSensorNordGeo.setFeedBack(calc_GeoSunLux(Now, Standort.GeoLon, Standort.GeoLat, Standort.DämmerungsWinkel))
                SunSensorNordGeo.changed = True
                SensorChanged(SunSensorNordGeo)
            End If
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Clicking an activity icon hides it early, before any scheduled ClearActivity.
    ''' </summary>
    Private Sub Img_Activity1_Click(sender As Object, e As EventArgs) Handles Img_Activity1.Click
        Try
            Img_Activity1.Visible = False
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Img_Activity2_Click(sender As Object, e As EventArgs) Handles Img_Activity2.Click
        Img_Activity2.Visible = False
    End Sub

    Private Sub Img_Activity3_Click(sender As Object, e As EventArgs) Handles Img_Activity3.Click
        Try
            Img_Activity3.Visible = False
        Catch ex As Exception
            ' ex verarbeiten...
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The microphone icon stays visible for as long as the wake word state is true, with no timed
    ''' hiding.
    ''' </summary>
    Friend Sub updSpeechListen(WakeWordDetect As Boolean)
        Img_Activity1.BackgroundImage = My.Resources.Resources.Microphone
        Img_Activity1.Visible = WakeWordDetect
        Img_Activity1.Refresh()
    End Sub
    ''' <summary>
    ''' Img_Activity2 is shared with updRemoteEvent, so whichever call comes last decides the
    ''' picture.
    ''' </summary>
    Friend Sub updSpeechRunChatGPT(OnOff As Boolean)
        Img_Activity2.BackgroundImage = My.Resources.Resources.ChatGPT
        Img_Activity2.Visible = OnOff
        Img_Activity2.Refresh()
    End Sub
    ''' <summary>
    ''' PlayTime is in seconds. The icon is hidden after PlayTime times 1000 plus 10 milliseconds;
    ''' for example, 2.5 gives 2510 ms. With the default of 0 the icon is hidden again after about
    ''' 10 ms.
    ''' </summary>
    Friend Sub updSpeechSpeaking(Speaking As Boolean, Optional PlayTime As Double = 0.0)
        Img_Activity3.BackgroundImage = My.Resources.Resources.Speaker1
        Img_Activity3.Visible = Speaking
        Img_Activity3.Refresh()
        ClearActivity(Img_Activity3, PlayTime)
    End Sub

    ''' <summary>
    ''' The remote icon is always shown and then hidden after 0.5 seconds plus 10 ms, so 510 ms.
    ''' Enabled only chooses the picture.
    ''' </summary>
    Friend Sub updRemoteEvent(Enabled As Boolean)
        Img_Activity2.BackgroundImage = If(Enabled, My.Resources.Resources.Fernbedienung, My.Resources.Resources.FernbedienungDis)
        Img_Activity2.Visible = True
        ClearActivity(Img_Activity2, 0.5)
    End Sub

    ''' <summary>
    ''' Async Sub, so callers continue at once without waiting. When started from the UI thread, the
    ''' code after Await resumes there, which allows the Visible change.
    ''' </summary>
    Private Async Sub ClearActivity(Img As PictureBox, Delay As Double)
        Await Task.Delay(CInt(Delay * 1000 + 10))
        Img.Visible = False
    End Sub
End Class
