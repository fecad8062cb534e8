' Runs the macro tab of the multimedia form, where a tree view mirrors the Macro list: each root
' node is a macro with a "Sensor" and an "Aktor" child, and their children stand for the macro's
' sensor and actor entries. The add and delete handlers change the list and the tree together, so
' tree positions keep matching list positions. Selections made in code go through the node-click
' handler, so ctlMacroSettings gets the same node a user click would give it. Renaming a macro
' asks, for each place that uses it, whether the Schaltplan editor and the speech-assistant rules
' should follow. The file also shows photo details with an async place-name lookup and loads radio
' stations page by page over HTTP.
Imports System.Net.Http
Imports Newtonsoft.Json

Partial Friend Class frmMultimedia
    Inherits BaseForm

    ''' <summary>
    ''' Media-type radio buttons, used by index; showActivMacro switches on entry 4.
    ''' </summary>
    Private rbMediaTyp As List(Of csRadioButton)
    Private currentSongInfo As clSongInfo
    Private currentVideoInfo As clVideoInfo
    Private currentPhotoInfo As clPhotoInfo

    ''' <summary>
    ''' Clears the highlight colours across the whole tree, paints the clicked node, then passes it
    ''' to ctlMacroSettings while TreeViewNavigationActiv is True, so the settings control can tell
    ''' the change came from tree navigation.
    ''' </summary>
    Private Sub macTreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TVMacro.NodeMouseClick
        Try
            ctlMacroSettings.TreeViewNavigationActiv = True
            Dim selNode As TreeNode = e.Node
            TVMacro.LabelEdit = (selNode.Level = 0) 'neue oder geänderte Namen sollen möglich sein
            TVMacro.BeginUpdate()
            macTreeViewClearSelectionColor(TVMacro.Nodes)
            ' When called from code, the caller sets SelectedNode first, so this test holds and
            ' the new node gets the highlight.
            If selNode.IsSelected Then
                selNode.BackColor = SystemColors.Highlight
                selNode.ForeColor = SystemColors.HighlightText
            End If
            TVMacro.EndUpdate()
            ctlMacroSettings.TV_SelectedNodeChanged(selNode)
            ctlMacroSettings.TreeViewNavigationActiv = False
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#Region "Macro Tab"

    'Macros hinzufügen
    Private Sub btn_NewMacro_Click(sender As Object, e As EventArgs) Handles btn_NewMacro.Click
        Try
            ' Macro names must stay unique, because addTreeViewNode and FindNodeByText find a
            ' macro's node by its text.
            Dim newMacro As New clMacro With {.Name = getFreeName("Macro ", Macro)}
            Macro.Add(newMacro)
            macTreeViewClearSelectionColor(TVMacro.Nodes)
            Dim newMacroNode As New TreeNode(newMacro.Name) With {.ImageIndex = 1, .SelectedImageIndex = 1}
            Dim newMsensorNode As New TreeNode("Sensor") With {.ImageIndex = 1, .SelectedImageIndex = 1}
            Dim newMaktorNode As New TreeNode("Aktor") With {.ImageIndex = 1, .SelectedImageIndex = 1}
            newMacroNode.Nodes.Add(newMsensorNode)
            newMacroNode.Nodes.Add(newMaktorNode)

            ' addTreeViewNode, called below, brackets its own BeginUpdate/EndUpdate inside this
            ' pair, so the tree repaints only at the EndUpdate further down.
            TVMacro.BeginUpdate()
            TVMacro.Nodes.Add(newMacroNode)
            TVMacro.SelectedNode = newMacroNode

            'select the current macro
            Dim args = New TreeNodeMouseClickEventArgs(newMacroNode, MouseButtons.Left, 1, 0, 0)
            ' The sensor and actor adders below exit when ctlMacroSettings.ActivMacro is Nothing
            ' and find their root node by ActivMacro.Name, so this click must come before them.
            macTreeView_NodeMouseClick(Nothing, args) 'manually invoke the NodeMouseClick event

            'add the default sensor and aktor node
            btn_NewMacSensor_Click(Nothing, Nothing)
            btn_NewMacAktor_Click(Nothing, Nothing)

            ' The adders moved the selection onto the new actor node, so the macro node is
            ' selected again.
            TVMacro.SelectedNode = newMacroNode
            newMacroNode.Expand()
            newMacroNode.EnsureVisible()
            TVMacro.EndUpdate()

            refreshAktorDataSource()
            updMacroCombos()


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    'Sensor in Macro hinzufügen
    Private Sub btn_NewMacSensor_Click(sender As Object, e As EventArgs) Handles btn_NewMacSensor.Click
        Try
            If IsNothing(ctlMacroSettings.ActivMacro) Then Exit Sub 'Macro muss zuerst vorhanden sein
            ctlMacroSettings.TreeViewNavigationActiv = True
            ' The entry is appended to the model before the node is appended to the tree, so the
            ' node's index under "Sensor" equals the entry's index in macSensor, which the delete
            ' handler relies on.
            Dim newMacSensor As New clMacro.clMacSensor("Neu")
            ctlMacroSettings.ActivMacro.macSensor.Add(newMacSensor)
            addTreeViewNode("Sensor")
            ctlMacroSettings.TreeViewNavigationActiv = False
            TVMacro.Focus()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    'Aktor in Macro hinzufügen
    Private Sub btn_NewMacAktor_Click(sender As Object, e As EventArgs) Handles btn_NewMacAktor.Click
        Try
            If IsNothing(ctlMacroSettings.ActivMacro) Then Exit Sub 'Macro muss zuerst vorhanden sein
            ctlMacroSettings.TreeViewNavigationActiv = True
            Dim newMacAktor As New clMacro.clMacAktor("Neu")
            ctlMacroSettings.ActivMacro.macAktor.Add(newMacAktor)
            addTreeViewNode("Aktor")
            ctlMacroSettings.TreeViewNavigationActiv = False
            TVMacro.Focus()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a "Neu" child under the given type node of the active macro's root node and selects
    ''' it through the click handler. The settings radio buttons are all cleared first, so the
    ''' selection does not trigger a command from a stale choice.
    ''' </summary>
    Private Sub addTreeViewNode(TypeName As String)
        Try
            TVMacro.BeginUpdate()
            macTreeViewClearSelectionColor(TVMacro.Nodes)
            ctlMacroSettings.csRB_MacEventRemote.Value = False 'autotrigger für macCommand_Remote unterbinden
            ctlMacroSettings.csRB_MacEventSensor.Value = False 'autotrigger für macCommand_Sensor unterbinden
            ctlMacroSettings.csRB_MacEventAktor.Value = False 'autotrigger für macCommand_Sensor unterbinden
            ctlMacroSettings.csRB_MacActionLicht.Value = False
            ctlMacroSettings.csRB_MacActionIRcmd.Value = False
            ctlMacroSettings.csRB_MacActionMotor.Value = False
            For Each rootNode As TreeNode In TVMacro.Nodes
                If rootNode.Text = ctlMacroSettings.ActivMacro.Name Then
                    For Each MacroTypeNode As TreeNode In rootNode.Nodes
                        If MacroTypeNode.Text = TypeName Then
                            Dim NewSensorNode As New TreeNode("Neu")
                            MacroTypeNode.Nodes.Add(NewSensorNode)
                            MacroTypeNode.LastNode.EnsureVisible()
                            TVMacro.SelectedNode = MacroTypeNode.LastNode
                            ' EndUpdate runs before the simulated click, and the Exit Sub below
                            ' skips the later EndUpdate, so each path calls it exactly once.
                            TVMacro.EndUpdate()
                            Dim args = New TreeNodeMouseClickEventArgs(NewSensorNode, MouseButtons.Left, 1, 0, 0)
                            macTreeView_NodeMouseClick(TVMacro, args) 'manually invoke the NodeMouseClick event
                            Exit Sub
                        End If
                    Next
                End If
            Next
            ' Reached when no root node matches ActivMacro.Name or it has no node of that type;
            ' the model entry the caller added then has no node in the tree.
            TVMacro.EndUpdate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the selected node to the model by position: root index = Macro index, and a level-2
    ''' node's index = its index in macSensor or macAktor. Every case asks for confirmation first,
    ''' and the model and tree change only on Yes.
    ''' </summary>
    Private Sub btn_MacItemDel_Click(sender As Object, e As EventArgs) Handles btn_MacItemDel.Click
        Try
            Dim selNode As TreeNode = TVMacro.SelectedNode
            If IsNothing(selNode) Then Exit Sub
            Select Case selNode.Level
                Case 0 'macro node selected
                    If MessageBox.Show("Soll Macro " & selNode.Text & " gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        ' The macro is disposed while it is still reachable by index; RemoveAt
                        ' then shifts the later macros down, just as removing the node shifts the
                        ' later root nodes.
                        Macro(selNode.Index).Dispose()
                        Macro.RemoveAt(selNode.Index)
                        selNode.Remove()
                        updMacroCombos()
                    End If
                Case 1 'sensor or aktor node selected
                    ' Only the fixed "Sensor" and "Aktor" nodes sit at level 1, so the lower-case
                    ' text decides which list is emptied.
                    If selNode.Text.ToLower = "sensor" Then
                        If MessageBox.Show("Sollen alle Sensoren im Macro " & selNode.Parent.Text & " gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            Macro(selNode.Parent.Index).macSensor.Clear()
                            selNode.Nodes.Clear()
                        End If
                    End If
                    If selNode.Text.ToLower = "aktor" Then
                        If MessageBox.Show("Sollen alle Aktoren im Macro " & selNode.Parent.Text & " gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            Macro(selNode.Parent.Index).macAktor.Clear()
                            selNode.Nodes.Clear()
                        End If
                    End If
                Case 2 'macro item node selected
                    If selNode.Parent.Text.ToLower = "sensor" Then
                        If MessageBox.Show("Soll Sensor " & selNode.Text & " gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            Macro(selNode.Parent.Parent.Index).macSensor.RemoveAt(selNode.Index)
                            selNode.Remove()
                        End If
                    ElseIf selNode.Parent.Text.ToLower = "aktor" Then
                        If MessageBox.Show("Soll Aktor " & selNode.Text & " gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            Macro(selNode.Parent.Parent.Index).macAktor.RemoveAt(selNode.Index)
                            selNode.Remove()
                        End If
                    End If
            End Select

            ' After any deletion the first macro is selected, so the tree never keeps a selection
            ' pointing at a removed node.
            If TVMacro.Nodes.Count > 0 Then TVMacro.SelectedNode = TVMacro.Nodes(0)
            refreshAktorDataSource()
            writeRegMultimedia(False)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels at some prompt, and the caller can then refuse the
    ''' rename. Yes renames that use and No leaves it on the old name. For example, a macro used in
    ''' the Schaltplan and in two rules gives up to three prompts, and a Cancel at the second stops
    ''' before the third.
    ''' </summary>
    Private Function editMacroName(oldName As String, newName As String) As Boolean
        Try
            If oldName = newName Then Return True
            Dim result As DialogResult = DialogResult.None
            ' Item1 says whether the Schaltplan uses the macro, and Item2 is the text shown in the
            ' prompt.
            Dim isUsed = public_frmSchaltplan.csSchaltplanEditor.isUsedMacro(oldName)
            If isUsed.Item1 Then
                queryChangeDialog(result, "Schaltplan:" & isUsed.Item2)
                If result = DialogResult.Cancel Then Return False
                If result = DialogResult.Yes Then
                    public_frmSchaltplan.csSchaltplanEditor.renameMacro(oldName, newName)
                End If
            End If

            ' Each rule that uses the old name prompts separately. The rules are copied with
            ' ToArray, because a rename writes the list.
            For Each sRule In SpeechAssiRules.ToArray()
                If sRule.MacroName = oldName Then
                    ' Reset for each rule, so one rule's answer never counts as the answer for the
                    ' next.
                    result = DialogResult.None
                    queryChangeDialog(result, "Assistent-Regel: " & sRule.Name)
                    If result = DialogResult.Cancel Then Return False
                    If result = DialogResult.Yes Then
                        public_frmSpeech.editRuleMacroName(sRule, newName)
                    End If
                End If
            Next


        Catch ex As Exception
            storeException(ex)
        End Try
        ' Also reached after a caught exception, so a failure counts as accepted.
        Return True
    End Function

    ''' <summary>
    ''' Switches the form to media type 4, collapses the tree and selects the first node whose text
    ''' equals ref.Name. It returns False only for a Nothing reference, and True even when no node
    ''' matches.
    ''' </summary>
    Friend Function showActivMacro(ref As clReferenzObject) As Boolean
        Try
            If ref Is Nothing Then Return False
            rbMediaTyp(4).Value = True
            TVMacro.CollapseAll() ' Alle Nodes einklappen
            TVMacro.SelectedNode = Nothing ' Keine Node auswählen
            ' The search covers every level, so the result is the first match in depth-first
            ' order; this works because macro names are unique.
            Dim node As TreeNode = FindNodeByText(TVMacro.Nodes, ref.Name)
            ' Wähle und expandiere den Knoten
            SelectAndExpandNode(TVMacro, node)
        Catch ex As Exception
            storeException(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Every ancestor is expanded from the node upward, so EnsureVisible and the selection reach a
    ''' node that would otherwise sit inside a collapsed branch.
    ''' </summary>
    Private Sub SelectAndExpandNode(TV As TreeView, node As TreeNode)
        Try
            If node Is Nothing Then Exit Sub
            Dim parent As TreeNode = node.Parent
            While parent IsNot Nothing
                parent.Expand()
                parent = parent.Parent
            End While
            node.EnsureVisible() ' Sicherstellen, dass der Knoten sichtbar ist
            TV.SelectedNode = node ' Wähle den Knoten aus
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ' Funktion zum Suchen des Knotens über den Namen
    Private Function FindNodeByText(nodes As TreeNodeCollection, text As String) As TreeNode
        ' Depth-first pre-order: each node is checked before its children, and its whole subtree
        ' is searched before its next sibling.
        Try
            For Each node As TreeNode In nodes
                If node.Text = text Then
                    Return node ' Knoten gefunden
                End If
                Dim foundNode As TreeNode = FindNodeByText(node.Nodes, text)
                If foundNode IsNot Nothing Then
                    Return foundNode ' Knoten gefunden
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing ' Kein Knoten mit diesem Namen gefunden
    End Function

    ''' <summary>
    ''' Simple holder for one context-menu entry: its identifier, caption and icon.
    ''' </summary>
    Private Class clTVContextItem
        Public ID As eContextMenuItem
        Public Text As String
        Public Img As Image
    End Class

#End Region

    ''' <summary>
    ''' Async Sub, so callers cannot await it; exceptions up to and after the Await are caught here.
    ''' The text boxes are filled at once, and the city box is filled only when the location lookup
    ''' returns.
    ''' </summary>
    Private Async Sub showPhotoInfo(photoInfo As clPhotoInfo, Optional col As Color = Nothing)
        Try
            ' A Nothing argument shows an empty photo record rather than failing on member access.
            If photoInfo Is Nothing Then photoInfo = New clPhotoInfo()
            setMediaInfoColor({txt_PhotoFileName, txt_PhotoInfoCamera, txt_PhotoInfoWidth, txt_PhotoInfoHeight, txt_PhotoInfoCity}, col)
            txt_PhotoFileName.Text = photoInfo.FilePath
            txt_PhotoInfoCamera.Text = photoInfo.CameraModel
            txt_PhotoInfoWidth.Text = photoInfo.Width.ToString
            txt_PhotoInfoHeight.Text = photoInfo.Height.ToString
            txt_PhotoInfoCity.Text = "" ' wird später gesetzt

            Dim MetaData As TagLib.File = If(IO.File.Exists(photoInfo.FilePath), TagLib.File.Create(photoInfo.FilePath), Nothing)
            ' The old image is disposed only after the new one is assigned. Image.FromFile keeps
            ' the file open until its image is disposed, so each replaced photo's file is
            ' released.
            Dim oldImage As Image = Img_CoverPhoto.BackgroundImage
            If IO.File.Exists(photoInfo.FilePath) Then
                Img_CoverPhoto.BackgroundImage = Image.FromFile(photoInfo.FilePath)
            Else
                Img_CoverPhoto.BackgroundImage = My.Resources.Musik
            End If
            If oldImage IsNot Nothing Then oldImage.Dispose()
            Img_CoverPhoto.Visible = True


            'adress info ermitteln und anzeigen
            Dim location As clGeoLocation = Await GetCityFromCoordinatesAsync(photoInfo.Latitude, photoInfo.Longitude)
            If location IsNot Nothing Then
                If Not String.IsNullOrEmpty(location.error) Then
                    txt_PhotoInfoCity.Text = ""
                Else
                    txt_PhotoInfoCity.Text = location.display_name
                End If
            End If


        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub that loads a country's stations in pages of RadioLoadRange entries from the
    ''' radio-browser API. Each page is reduced to one station per name and URL, appended to
    ''' RadioStations, and the count label is updated after every page.
    ''' </summary>
    Private Async Sub loadRadioStations(country As clRadioCountry)
        Try
            If Not IsNothing(country) Then
                If country.StationCount = 0 Then Exit Sub
                LV_RadioStation.Items.Clear()

                ' CInt rounds half to even. For example, 250 stations with a page size of 100 give
                ' CInt(2.5) = 2, plus 1 gives 3, and the loop runs i = 0 to 3, with offsets 0,
                ' 100, 200 and 300.
                Dim steps As Integer = CInt(country.StationCount / RadioLoadRange) + 1
                For i = 0 To steps
                    ' Zugriff auf die radio-browser API
                    Dim o As Integer = i * RadioLoadRange
                    ' The limit/offset pair pages through the stations; hidebroken and order=name
                    ' are passed through unchanged as query options.
                    Dim CountrySearchUrl As String = String.Format("{0}json/stations/bycountry/{1}?hidebroken=true&order=name&limit={2}&offset={3}", RadioServer, country.Name, RadioLoadRange, o)
                    Dim response As String
                    ' Each page uses its own HttpClient, which the Using block disposes after that
                    ' page.
                    Using client As New HttpClient()
                        response = Await client.GetStringAsync(CountrySearchUrl)

                        ' Deserialisieren des JSON-Strings in ein Array von RadioStation-Objekten
                        Dim rawStations As List(Of clsRadioStation) = JsonConvert.DeserializeObject(Of clsRadioStation())(response).ToList()
                        If rawStations.Count > 0 Then
                            ' Auswahl: Nimm für jeden Namen und jede URL den Sender mit der höchsten Bitrate
                            Dim selectedStations = rawStations.GroupBy(Function(s) New With {Key .name = s.name, Key .url = s.url}).Select(
                            Function(g) g.OrderByDescending(Function(s) s.bitrate).First()
                        ).ToList()
                            'add to list (prevent double entry when clicking twice on a country)
                            RadioStations.AddRange(selectedStations)
                            'auf die ListView anzeigen
                            If LV_RadioStation.Items.Count = 0 Then LV_RadioStation.Items.AddRange(getListViewItems4RadioStations(selectedStations, txt_RadioFilter.Text))
                        End If
                    End Using

                    ' Shows the number of rows in the list view against the country's total
                    ' station count.
                    lab_mmFileCount(3).Text = String.Format("{0} von {1}", LV_RadioStation.Items.Count, country.StationCount)
                Next
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Class
