' Shows the diagram's graphs as a checked, name-sorted ListView and passes each user action on to
' the csDiagramm control. It stores each graph's settings under the registry key
' "Diagramm\<name>". readRegDiagramData must run once first: it adds the list column, attaches the
' sorter and loads every stored graph with its data points. The add, edit and delete handlers then
' keep list items, control and registry in step, matching them by graph name. Events from
' csDiagramm flow back into the form: active-graph changes update the selection and buttons, list
' changes go to the house editor, and single-graph saves write data points. Record time is shown
' to the user as text such as "1 Woche" but stored as a day count.
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions

Friend Class frmDiagramm

    ''' <summary>
    ''' Created on the first call of setToolTips and reused by every later call.
    ''' </summary>
    Private ttp As ToolTip
    ''' <summary>
    ''' Attached as the ListView's item sorter in readRegDiagramData; each handler sets column 0 and
    ''' ascending order before calling Sort.
    ''' </summary>
    Private Property LV_Sorter As New ListViewColumnSorter()

    Private Sub frmDiagramm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Publishes this instance globally so other modules can reach the form and its diagram.
        public_frmDiagramm = Me
        setFormGlobals(Me)
    End Sub

    Private Sub frmDiagramm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Redrawing of the diagram is switched off while the form is hidden and switched back on
        ' when it shows.
        csDiagramm.RedrawEnabled = Visible
    End Sub

    Friend Sub setToolTips(state As Boolean)
        Try
            If ttp Is Nothing Then
                ttp = New ToolTip() With {
                .AutomaticDelay = 500,
                .AutoPopDelay = 10000,
                .InitialDelay = 500,
                .IsBalloon = False,
                .ShowAlways = False,
                .ReshowDelay = 500,
                .ToolTipIcon = ToolTipIcon.None}
            End If
            ' True attaches the hint to the graph picture; False removes every tooltip the shared
            ' instance holds.
            If (state) Then
                ttp.SetToolTip(csDiagramm.PicGraph, "Klicken und ziehen um zu vergrössern oder verschieben")
            Else
                If ttp IsNot Nothing Then ttp.RemoveAll()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#Region "LV_Graph"
    Private Sub LV_Graph_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LV_Graph.ItemChecked
        Try
            ' The item's position in the list is used as the graph index in csDiagramm, so this
            ' relies on the list order matching the control's graph order.
            Dim Index As Integer = e.Item.Index
            Dim OnOff As Boolean = LV_Graph.Items.Item(Index).Checked

            csDiagramm.GraphVisible(Index) = OnOff
            ' Checking a graph also selects it, which raises SelectedIndexChanged and makes it the
            ' active graph; unchecking leaves the selection alone.
            If (OnOff) Then
                Me.LV_Graph.SelectedItems.Clear()
                e.Item.Selected = True
            End If
            Dim regkey_Graphen As String = String.Format("Diagramm\{0}", csDiagramm.GraphName(Index))
            ' Stored as "True" or "False" under OnOff, which readRegDiagramData reads back as
            ' Boolean at start-up.
            writeRegistryValue(regkey_Graphen, "OnOff", OnOff.ToString, False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LV_Graph_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Graph.SelectedIndexChanged
        Try
            ' The event also fires when the selection is cleared; an empty selection leaves the
            ' buttons and the active graph unchanged.
            If (Me.LV_Graph.SelectedItems.Count = 0) Then Exit Sub
            Dim Item As ListViewItem = Me.LV_Graph.SelectedItems(0)
            btn_GraphDel.Enabled = True
            btn_GraphEdit.Enabled = True
            ' The active graph is chosen by the item text, which is the graph name.
            csDiagramm.setActivGraph(Item.Text)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LV_Graph_DoubleClick(sender As Object, e As EventArgs) Handles LV_Graph.DoubleClick
        ' Double-click edits the control's active graph, which selecting the item has just set.
        btn_GraphEdit_Click(Nothing, Nothing)
    End Sub

    Private Sub btn_GraphAdd_Click(sender As Object, e As EventArgs) Handles btn_GraphAdd.Click
        Try
            ' The default name counts the existing items, so with 3 graphs the dialog proposes
            ' "Graph 4".
            Using frm As New frmEditDiagrammProperties() With {
                  .Owner = Me.ParentForm,
                  .GraphName = String.Format("Graph {0}", Me.LV_Graph.Items.Count + 1),
                  .RecordTime = "1 Woche",
                  .GraphTyp = eSourceTyp.Sensor,
                  .EditMode = False
                  }
                If frm.ShowDialog() = DialogResult.OK Then
                    ' The dialog's record-time text becomes a day count, so "1 Woche" is stored as
                    ' 7.
                    Dim Graph As New csDiagramm.clGraph() With {
                        .Name = frm.GraphName,
                        .RecordTime = TimeStringToDays(frm.RecordTime),
                        .Color = frm.GraphColor,
                        .Typ = frm.GraphTyp,
                        .Source = frm.GraphSource,
                        .Visible = True
                    }
                    ' Only sensor graphs copy the function of the sensor found by source; if no
                    ' sensor matches, SensorFunktion keeps its default.
                    If (Graph.Typ = eSourceTyp.Sensor) Then
                        Dim smS As clDalmeRex_Sensor = getSensor(Graph.Source)
                        If (smS IsNot Nothing) Then
                            Graph.SensorFunktion = smS.Funktion
                        End If
                    End If
                    Me.csDiagramm.GraphAdd(Graph)
                    Dim GraphItem As New ListViewItem() With {
                        .Name = Graph.Name,
                        .Text = Graph.Name,
                        .Checked = True,
                        .ForeColor = Graph.Color,
                        .Selected = True,
                        .Focused = True
                    }
                    ' The new item is added checked, so ItemChecked fires and records it as
                    ' visible.
                    Me.LV_Graph.Items.Add(GraphItem)
                    LV_Sorter.SortColumn = 0
                    LV_Sorter.Order = SortOrder.Ascending
                    Me.LV_Graph.Sort()
                    ' Called directly so the new selection becomes the active graph and enables
                    ' Edit and Delete after the sort.
                    Me.LV_Graph_SelectedIndexChanged(Nothing, Nothing)
                    ' Graph settings are written first, then the control writes its graph data.
                    Call modRegistry.writeRegDiagramm()
                    Me.csDiagramm.writeRegDiagramData(False)
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub btn_GraphEdit_Click(sender As Object, e As EventArgs) Handles btn_GraphEdit.Click
        Try
            ' Edit works on the control's active graph, not the list selection; a negative index
            ' means there is none.
            Dim actIndex As Integer = csDiagramm.getActivGraph
            If (actIndex < 0) Then Exit Sub
            ' The old name is kept because the list item and the registry key are both found by
            ' name.
            Dim oldGraphname As String = csDiagramm.GraphName(actIndex)

            Using frm As New frmEditDiagrammProperties() With {
                .Owner = Me.ParentForm,
                .GraphName = csDiagramm.GraphName(actIndex),
                .RecordTime = DaysToTimeString(csDiagramm.RecordTime(actIndex)),
                .GraphTyp = csDiagramm.GraphTyp(actIndex),
                .GraphSource = csDiagramm.GraphSource(actIndex),
                .GraphColor = csDiagramm.GraphColor(actIndex),
                .SensorFunktion = csDiagramm.GraphFunktion(actIndex),
                .EditMode = True
            }
                If frm.ShowDialog() = DialogResult.OK Then
                    csDiagramm.GraphName(actIndex) = frm.GraphName
                    csDiagramm.RecordTime(actIndex) = TimeStringToDays(frm.RecordTime)
                    csDiagramm.GraphColor(actIndex) = frm.GraphColor
                    csDiagramm.GraphTyp(actIndex) = frm.GraphTyp
                    csDiagramm.GraphSource(actIndex) = frm.GraphSource
                    csDiagramm.GraphFunktion(actIndex) = frm.SensorFunktion

                    'Listview aktualisieren
                    Dim GItem As ListViewItem = Me.LV_Graph.Items.Find(oldGraphname, False).FirstOrDefault
                    ' If no item carries the old name, only the control and the registry get the
                    ' new values.
                    If (GItem IsNot Nothing) Then
                        GItem.Name = frm.GraphName
                        GItem.Text = frm.GraphName
                        GItem.ForeColor = frm.GraphColor
                    End If
                    LV_Sorter.SortColumn = 0
                    LV_Sorter.Order = SortOrder.Ascending
                    Me.LV_Graph.Sort()
                    ' The old key is removed so that a rename leaves no second key behind, which
                    ' readRegDiagramData would load as an extra graph.
                    deleteRegistryKey("Diagramm\" & oldGraphname)
                    writeRegDiagramm()
                    csDiagramm.writeRegDiagramData(False)
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub btn_GraphDel_Click(sender As Object, e As EventArgs) Handles btn_GraphDel.Click
        Try
            If (Me.LV_Graph.SelectedItems.Count = 0) Then Exit Sub
            Dim Item As ListViewItem = Me.LV_Graph.SelectedItems(0)
            Dim sName As String = Item.Text
            ' The index is taken before the dialog, so the same item is removed after
            ' confirmation.
            Dim iIndex As Integer = Item.Index
            If MessageBox.Show("Soll Graph """ & sName & """ gelöscht werden?", "Achtung", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' The graph is removed from the control by name, from the list by index and from
                ' the registry by key name.
                Me.csDiagramm.GraphRemove(sName)
                Me.LV_Graph.Items.RemoveAt(iIndex)
                deleteRegistryKey("Diagramm\" & sName)
            End If
            ' Delete is disabled even when the user answers No; selecting an item enables it
            ' again.
            btn_GraphDel.Enabled = False
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region

    Private Sub chk_ShowDetail_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ShowDetail.CheckedChanged
        Try
            ' Each of the three checkboxes switches one diagram mode and shows its state by a bold
            ' font when on.
            csDiagramm.showDetail = chk_ShowDetail.Checked
            Dim fontStyle As System.Drawing.FontStyle = If(chk_ShowDetail.Checked, FontStyle.Bold, FontStyle.Regular)
            chk_ShowDetail.Font = New Font(chk_ShowDetail.Font.FontFamily, chk_ShowDetail.Font.Size, fontStyle)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub chk_ShowMinMax_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ShowMinMax.CheckedChanged
        Try
            csDiagramm.showMinMax = chk_ShowMinMax.Checked
            Dim fontStyle As System.Drawing.FontStyle = If(chk_ShowMinMax.Checked, FontStyle.Bold, FontStyle.Regular)
            chk_ShowMinMax.Font = New Font(chk_ShowMinMax.Font.FontFamily, chk_ShowMinMax.Font.Size, fontStyle)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub chk_Measure_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Measure.CheckedChanged
        Try
            csDiagramm.Measuring = chk_Measure.Checked
            Dim fontStyle As System.Drawing.FontStyle = If(chk_Measure.Checked, FontStyle.Bold, FontStyle.Regular)
            chk_Measure.Font = New Font(chk_Measure.Font.FontFamily, chk_Measure.Font.Size, fontStyle)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub btn_AllOn_Click(sender As Object, e As EventArgs) Handles btn_AllOn.Click
        Try
            ' Setting Checked raises ItemChecked for each item, which updates visibility and the
            ' registry and selects each graph that is checked.
            For i As Integer = 0 To Me.LV_Graph.Items.Count - 1
                LV_Graph.Items.Item(i).Checked = True
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub btn_AllOff_Click(sender As Object, e As EventArgs) Handles btn_AllOff.Click
        Try
            For i As Integer = 0 To Me.LV_Graph.Items.Count - 1
                LV_Graph.Items.Item(i).Checked = False
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub cmdSaveGrafik2File_Click(sender As Object, e As EventArgs) Handles btn_SaveGrafik2File.Click
        Try
            ' The default file name carries a timestamp in the pattern yyyy-MM-dd_HH-mm-ss, so
            ' repeated saves get distinct names.
            Using SaveFileDialog As New SaveFileDialog() With {
                .RestoreDirectory = True,
                .Filter = "Bilder|*.jpg",
                .FileName = "Diagramm_" & Format(Now(), "yyyy-MM-dd_HH-mm-ss").ToString & ".jpg",
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            }
            If (SaveFileDialog.ShowDialog() = DialogResult.OK) Then
                Dim sFileName As String = SaveFileDialog.FileName
                ' The rendered image is disposed by Using once it has been saved as JPEG.
                Using bmp As Image = csDiagramm.getGraphImage()
                    bmp.Save(sFileName, Imaging.ImageFormat.Jpeg)
                End Using
            End If
            End Using
        Catch ex As Exception
            storeException(ex)
            ' Save errors are logged and also shown to the user, unlike the other handlers, which
            ' only log.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub csDiagramm_ActivGraphChanged(ActivGraph As Integer, DataCount As Integer) Handles csDiagramm.ActivGraphChanged
        Try
            ' A negative index means no active graph and disables the buttons and mode checkboxes.
            Dim EnableButtons As Boolean = (ActivGraph >= 0)
            btn_GraphEdit.Enabled = EnableButtons
            btn_GraphDel.Enabled = EnableButtons
            chk_Measure.Enabled = EnableButtons
            chk_ShowDetail.Enabled = EnableButtons
            chk_ShowMinMax.Enabled = EnableButtons
            Lab_DataRecordCount.Text = DataCount.ToString

            ' If the control already reports this index as active, the list selection is left as
            ' it is.
            If (csDiagramm.getActivGraph = ActivGraph) Then Exit Sub
            LV_Graph.SelectedItems.Clear()
            If (ActivGraph >= 0) Then
                ' The event index is used as the list index, under the same ordering rule as in
                ' ItemChecked.
                Me.LV_Graph.Items.Item(ActivGraph).Selected = True
                Me.LV_Graph.Items.Item(ActivGraph).EnsureVisible()
                Lab_DataRecordCount.Text = DataCount.ToString
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csDiagramm_GraphListChanged(GraphNameList As List(Of String)) Handles csDiagramm.GraphListChanged
        Try
            ' Passes the current graph names to the house editor on the house form.
            public_frmHaus.csHausEditor.RefreshGraphList(GraphNameList)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csDiagramm_SaveSingleGraphData(Graph As csDiagramm.clGraph) Handles csDiagramm.SaveSingleGraphData
        Try
            Dim regkey As String = "Diagramm\" & Graph.Name
            ' The name is kept as a value too, because some registries return key names in lower
            ' case.
            writeRegistryValue(regkey, "Name", Graph.Name, False)
            ' Each point is written as a value named by TC.ToString with Value as text, which
            ' readRegDiagramData parses back with Double.Parse and Single.Parse; Nothing entries
            ' are skipped.
            For i As Integer = 0 To Graph.DataCount - 1
                Dim data As clGraphData = Graph.getData(i)
                If (data IsNot Nothing) Then writeRegistryValue(regkey & "\Data", data.TC.ToString, data.Value.ToString, False)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub csDiagramm_MeasuringCancel() Handles csDiagramm.MeasuringCancel
        ' Unchecking raises CheckedChanged, which sets Measuring back to False and the font to
        ' regular.
        chk_Measure.Checked = False
    End Sub

    Friend Sub readRegDiagramData()
        Dim value As String, colorstr As String, regkey As String
        Dim curRecordTime As Double = Now.ToOADate
        Try
            ' The horizontal position comes from GraphPosX, default 0, and the zoom from the value
            ' named GraphPosY, default 1.
            csDiagramm.GraphLineWidth = 2
            csDiagramm.GraphPosX = readRegistryValue(Of Integer)("Diagramm", "GraphPosX", 0)
            csDiagramm.Zoom = readRegistryValue(Of Single)("Diagramm", "GraphPosY", 1)
            ' Each call adds another column, so the list setup expects this method to run once.
            LV_Graph.Columns.Add("Graph", LV_Graph.Width - 20)
            LV_Graph.HeaderStyle = ColumnHeaderStyle.None
            LV_Graph.Font = New Font("Arial", 10, FontStyle.Bold)
            LV_Graph.ListViewItemSorter = LV_Sorter
            Dim regSubKeys() As String = readRegistrySubKeys("Diagramm")
            If (regSubKeys IsNot Nothing) Then
                For Each regSubKey As String In readRegistrySubKeys("Diagramm")
                    regkey = "Diagramm\" & regSubKey
                    ' Fallback colour "r;g;b" with each part from 0 to 254, used only when the key
                    ' has no stored Color value.
                    colorstr = Int(Rnd() * 255) & ";" & Int(Rnd() * 255) & ";" & Int(Rnd() * 255)
                    Dim Graph As New csDiagramm.clGraph() With {
                        .Name = readRegistryValue(Of String)(regkey, "Name", regSubKey),
                        .Source = readRegistryValue(Of String)(regkey, "ParName", "Parameter" & regSubKey),
                        .Color = str2Color(readRegistryValue(Of String)(regkey, "Color", colorstr)),
                        .Visible = readRegistryValue(Of Boolean)(regkey, "OnOff", True),
                        .RecordTime = readRegistryValue(Of Integer)(regkey, "RecordTime", 7)
                    }
                    modInit.setStartUpList("Erstelle Graphen für " & Graph.Name, 0.5!)
                    ' Accepts both the numeric form and the word form; any other value leaves Typ
                    ' at the clGraph default and gets no sensor function.
                    Dim SourceTyp As String = readRegistryValue(Of String)(regkey, "Typ", "")
                    Select Case SourceTyp
                        Case "1", "Sensor"
                            Graph.Typ = eSourceTyp.Sensor
                            Dim smS As clDalmeRex_Sensor = getSensor(Graph.Source)
                            If (smS IsNot Nothing) Then
                                Graph.SensorFunktion = smS.Funktion
                            End If
                        Case "0", "Aktor"
                            Graph.Typ = eSourceTyp.Aktor
                            ' Actor graphs look up their source through getSensor as well.
                            Dim smA As clDalmeRex_Sensor = getSensor(Graph.Source)
                            If (smA IsNot Nothing) Then
                                Graph.SensorFunktion = smA.Funktion
                            End If
                    End Select
                    ' The graph is added to the control before its data, because GraphDataAdd
                    ' receives the graph object.
                    csDiagramm.GraphAdd(Graph)
                    ' The inner Try means bad data for one graph is logged while the graph still
                    ' gets its list item and loading goes on.
                    Try
                        Dim regValues() As String = readRegistryValues(regkey & "\Data")
                        If (regValues IsNot Nothing) Then
                            For Each DateString As String In readRegistryValues(regkey & "\Data")
                                value = readRegistryValue(Of String)(regkey & "\Data", DateString, "")
                                If (Graph.Typ = eSourceTyp.Aktor) Then
                                    ' Actor values go through Val and CBool, so "0" reads as False
                                    ' and any non-zero number as True.
                                    csDiagramm.GraphDataAdd(Graph, Double.Parse(DateString), CBool(Val(value)))
                                Else
                                    csDiagramm.GraphDataAdd(Graph, Double.Parse(DateString), Single.Parse(value))
                                End If
                            Next
                        End If
                        ' Called once per graph, after all of its stored points are added.
                        csDiagramm.cleanGraph(Graph.Name)
                    Catch ex As Exception
                        storeException(ex)
                    End Try
                    ' The checkbox follows the stored visibility, so a graph saved as off starts
                    ' unchecked.
                    Dim GraphItem As New ListViewItem() With {.Name = Graph.Name, .Text = Graph.Name, .Checked = Graph.Visible, .ForeColor = Graph.Color}
                    LV_Graph.Items.Add(GraphItem)
                Next
            End If
            LV_Sorter.SortColumn = 0
            LV_Sorter.Order = SortOrder.Ascending
            LV_Graph.Sort()
            csDiagramm.Refresh()
        Catch ex As Exception
            storeException(ex)
        End Try
        ' Refresh is called again outside the Try, so the control redraws even when loading
        ' stopped part-way.
        csDiagramm.Refresh()
    End Sub

    Private Function TimeStringToDays(TimeString As String) As Integer
        Try
            ' Empty input means one week.
            If String.IsNullOrWhiteSpace(TimeString) Then Return 7 ' Default: 1 Woche
            TimeString = TimeString.Trim().ToLowerInvariant()
            ' Direktzahl (alte Daten)
            Dim number As Integer
            ' A plain number is taken as days as it stands, so "14" gives 14.
            If Integer.TryParse(TimeString, number) Then Return number
            ' Neue Strings parsen
            Dim match = Regex.Match(TimeString, "^\s*(\d+)\s*(tag|tage|woche|wochen|monat|monate)\s*$")
            If match.Success Then
                Dim value = Integer.Parse(match.Groups(1).Value)
                Dim unit = match.Groups(2).Value

                Select Case unit
                    Case "tag", "tage"
                        Return value
                    Case "woche", "wochen"
                        Return value * 7
                    Case "monat", "monate"
                        Return value * 30 ' feste Durchschnitts-Schätzung
                End Select
            End If
            ' Fallback
            Return 7
        Catch ex As Exception
            storeException(ex)
        End Try
        ' Reached only after an exception, so 0 days marks a failed conversion.
        Return 0
    End Function

    Private Function DaysToTimeString(DayCount As Integer) As String
        Try
            ' Day counts map as follows: 1 gives "1 Tag", 5 gives "5 Tage", and 7 to 10 give "1
            ' Woche", so a stored 9 comes back as 7 after the dialog.
            setLimit(DayCount, 1, 42)
            Select Case DayCount
                Case 1
                    Return "1 Tag"
                Case < 7
                    Return DayCount.ToString & " Tage"
                Case 7 To 10
                    Return "1 Woche"
                Case Else
                    ' CInt rounds the week count, for example 11 days gives 1.57 and "2 Wochen".
                    ' A 30-day "1 Monat" comes back as "4 Wochen", which saves as 28 days.
                    Return CInt(DayCount / 7).ToString & " Wochen"
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
        ' Reached only after an exception.
        Return "1 Woche"
    End Function

    Friend Sub setActivGraph([ref] As clReferenzObject)
        Try
            If [ref] Is Nothing Then Exit Sub
            ' FindItemWithText matches items whose text starts with the given name, so the first
            ' match in list order is selected.
            Dim listItem As ListViewItem = LV_Graph.FindItemWithText([ref].Name)
            If (listItem IsNot Nothing) Then
                LV_Graph.SelectedItems.Clear()
                listItem.Selected = True
                listItem.Focused = True
                listItem.EnsureVisible()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Class
