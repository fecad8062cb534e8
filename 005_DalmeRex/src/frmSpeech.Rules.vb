' Implements the speech form's interactive parts: switching between three stacked panels, on/off
' switches that update the UI and are written to the registry, a query box with chat-history
' recall, and management of user speech rules. Rules live in two parallel structures, the
' SpeechAssiRules list and the root nodes of TV_Rules, and every add, edit, copy or delete updates
' both and then calls SaveSpeechAssiRules. A tree click stores the owning rule's name in
' currentRule, which the edit, copy and delete buttons read. Other parts dispose the playback
' player when it finishes and fill the Google device list from the light, window and room
' parameters.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports NAudio
Imports NAudio.Wave
Imports DalmeRex.modPublic
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports System.Linq

#End Region ' Imports


Partial Friend Class frmSpeech
    Inherits BaseForm

#Region "Classdefinitions"
#End Region 'Classdefinitions

#Region "Declarations"

#Region "Form"

#End Region 'Form

#Region "Properties"

#End Region 'Properties

#End Region ' Declarations

#Region "Form_EventHandlers"

    ''' <summary>
    ''' Gives the settings and Google panels the main panel's position and size, so the three occupy
    ''' the same area and the radio buttons below can switch between them with BringToFront.
    ''' </summary>
    Private Sub frmSpeech_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Try

            ' Runs on every resize, so the stacked panels keep matching the main panel as the form
            ' grows or shrinks.
            SpeechPanelSettings.Location = SpeechPanelMain.Location
            SpeechPanelSettings.Width = SpeechPanelMain.Width
            SpeechPanelSettings.Height = SpeechPanelMain.Height

            SpeechPanelGoogle.Location = SpeechPanelMain.Location
            SpeechPanelGoogle.Width = SpeechPanelMain.Width
            SpeechPanelGoogle.Height = SpeechPanelMain.Height

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

#Region "radioGroup: SpeechPanelMaster"
    Private Sub rbSpeechMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSpeechMain.Click
        Try
            ' The panels overlap exactly, so bringing one to the front is all it takes to show it.
            SpeechPanelMain.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub rbSpeechGoogle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSpeechGoogle.Click
        Try
            SpeechPanelGoogle.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub rbSpeechSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSpeechSettings.Click
        Try
            SpeechPanelSettings.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region 'radioGroup: SpeechPanelMaster

#Region "csOnOff_SpeechRecognition"
    Private Sub csOnOff_SpeechRecognition_Change(sender As Object, e As EventArgs) Handles csOnOff_SpeechRecognition.Change
        Try
            ' The switch value drives both the UI and the schematic actor, so enabling the panel
            ' and reporting the state always use the same value.
            Dim value As Boolean = csOnOff_SpeechRecognition.Value
            PanelSpeechMaster.Enabled = value
            PanelSpeechMaster.Refresh()
            ' Reports the new state to the schematic editor under the fixed actor name
            ' "System-Spracherkennung", so circuits can react to speech recognition being switched
            ' on or off.
            public_frmSchaltplan.csSchaltplanEditor.AktorChanged("System-Spracherkennung", value)

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Writing to the registry is done only here, in the Click handler, while the Change handler
    ''' updates the panel and the actor.
    ''' </summary>
    Private Sub csOnOff_SpeechRecognition_Click(sender As Object, e As EventArgs) Handles csOnOff_SpeechRecognition.Click
        Try
            'store flag
            writeRegistryValue("System\Assistant", "SpeechRecognitionOnOff", csOnOff_SpeechRecognition.Value.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region 'csOnOff_SpeechRecognition

#Region "csOnOff_UserRules"
    Private Sub csOnOff_UserRules_Change(sender As Object, e As EventArgs) Handles csOnOff_UserRules.Change
        Try
            ' SpeechUserRules holds the current switch state, and the same value enables or
            ' disables the rule tree and all four rule buttons, so no rule can be changed while
            ' user rules are off.
            SpeechUserRules = csOnOff_UserRules.Value
            TV_Rules.Enabled = SpeechUserRules
            btnAddRule.Enabled = SpeechUserRules
            btnEditRule.Enabled = SpeechUserRules
            btnCopyRule.Enabled = SpeechUserRules
            btnDeleteRule.Enabled = SpeechUserRules
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csOnOff_UserRules_Click(sender As Object, e As EventArgs) Handles csOnOff_UserRules.Click
        Try
            'store flag
            writeRegistryValue("System\Assistant", "SpeechUserRulesOnOff", csOnOff_UserRules.Value.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region 'csOnOff_UserRules

#Region "Sprachverarbeitung_Assistant"
    Private Sub txt_AssistantQuery_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_AssistantQuery.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Suppressing the key press keeps the Enter character out of the text box
                    ' before the query is sent.
                    e.SuppressKeyPress = True
                    ' Passes Nothing for sender and e, so the send handler must not read either
                    ' argument.
                    btn_SendAssistantQuery_Click(Nothing, Nothing)

                Case Else
                    ' Any key other than Enter leaves right away, so normal typing never moves the
                    ' caret.
                    Exit Sub

            End Select
            ' Puts the caret at the end of the text after sending.
            txt_AssistantQuery.SelectionStart = txt_AssistantQuery.Text.Length
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub txt_AssistantQuery_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txt_AssistantQuery.PreviewKeyDown
        Try
            'recall ChatHistory
            Dim direction As eRecallHistoryDirection = eRecallHistoryDirection.previous

            Select Case e.KeyCode
                Case Keys.Up
                    direction = eRecallHistoryDirection.previous
                Case Keys.Down
                    direction = eRecallHistoryDirection.next
                Case Keys.Home
                    direction = eRecallHistoryDirection.first
                Case Keys.End
                    direction = eRecallHistoryDirection.last
                Case Else
                    Exit Sub
            End Select

            ' Marks Up, Down, Home and End as input keys, so they reach this text box and drive
            ' history recall instead of being handled as navigation keys.
            e.IsInputKey = True

            ' ChatHistory keeps the recall position, so repeated Up presses walk back through
            ' earlier queries. If no message is returned, reading query throws and the exception
            ' goes to storeException.
            Dim clMsg As clChatMessage = ChatHistory.getRecallChatMessage(direction)
            txt_AssistantQuery.Text = clMsg.query
            ' Moves the caret to the end of the recalled query, so the user can keep typing after
            ' it.
            txt_AssistantQuery.SelectionStart = txt_AssistantQuery.Text.Length

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
    Private Sub btn_ClearAssistantQuery_Click(sender As Object, e As EventArgs) Handles btn_ClearAssistantQuery.Click
        txt_AssistantQuery.Text = ""
    End Sub
#End Region 'Sprachverarbeitung_Assistant
#End Region

#Region "TEST Assist"

    ''' <summary>
    ''' Creates a new, empty rule and opens the editor in add mode. Only OK adds the rule. Cancel
    ''' stores nothing.
    ''' </summary>
    Private Sub btnAddRule_Click(sender As Object, e As EventArgs) Handles btnAddRule.Click
        Try
            Using addRuleDialog As New frmEditAssiRule
                ' The owner is the parent form rather than this form.
                addRuleDialog.Owner = Me.ParentForm
                addRuleDialog.Rule = New clsSpeechAssiRule
                addRuleDialog.EditMode = False

                If addRuleDialog.ShowDialog = DialogResult.OK Then
                    ' The rule goes into the list before its node goes into the tree, and both are
                    ' appended at the end, so the position of a rule in the list matches the index
                    ' of its root node. editRuleMacroName depends on this.
                    SpeechAssiRules.Add(addRuleDialog.Rule)
                    TV_Rules.Nodes.Add(createNode4Rule(addRuleDialog.Rule))
                    SaveSpeechAssiRules()

                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btnEditRule_Click(sender As Object, e As EventArgs) Handles btnEditRule.Click
        Try
            ' currentRule is set only by a click in the tree, so all three buttons do nothing
            ' until a rule has been clicked.
            If String.IsNullOrEmpty(currentRule) Then Exit Sub

            ' The dialog gets the stored rule object itself, and editRule and editNode then find
            ' the list entry and the tree node by this object's Name.
            Dim r As clsSpeechAssiRule = getRule(currentRule)
            Using editRuleDialog As New frmEditAssiRule
                editRuleDialog.Owner = Me.ParentForm
                editRuleDialog.Rule = r
                editRuleDialog.EditMode = True

                If editRuleDialog.ShowDialog = DialogResult.OK Then
                    ' The list entry is replaced first and the tree node is rebuilt second. Both
                    ' look up the rule by name, and the rules are saved only after both have run.
                    editRule(r, editRuleDialog.Rule)
                    editNode(r, editRuleDialog.Rule)
                    SaveSpeechAssiRules()
                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btnCopyRule_Click(sender As Object, e As EventArgs) Handles btnCopyRule.Click
        Try
            If String.IsNullOrEmpty(currentRule) Then Exit Sub

            Dim r As clsSpeechAssiRule = getRule(currentRule)
            ' Copies the listed fields into a new rule whose name gets the suffix "_Kopie". For
            ' example, "Licht an" becomes "Licht an_Kopie". Copying the same rule twice gives two
            ' rules with the same name, and the name-based lookups (getRule, deleteRule, editRule)
            ' then act on the first of them.
            Dim rNew As New clsSpeechAssiRule With {
                .Name = r.Name & "_Kopie",
                .UserQuery = r.UserQuery,
                .VoiceMessage = r.VoiceMessage,
                .SourceName = r.SourceName,
                .isAktor = r.isAktor,
                .AktorName = r.AktorName,
                .isMacro = r.isMacro,
                .MacroName = r.MacroName,
                .isVoiceMessage = r.isVoiceMessage,
                .AktorState = r.AktorState
                }

            SpeechAssiRules.Add(rNew)
            TV_Rules.Nodes.Add(createNode4Rule(rNew))
            SaveSpeechAssiRules()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub btnDeleteRule_Click(sender As Object, e As EventArgs) Handles btnDeleteRule.Click
        Try
            If String.IsNullOrEmpty(currentRule) Then Exit Sub

            ' Deletes only when the user confirms with OK. Cancel leaves the list and the tree
            ' unchanged.
            If MessageBox.Show(String.Format("Regel {0} löschen?", currentRule), "Fehler", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' The rule leaves the list first, its node leaves the tree second, and the result
                ' is saved, so both structures stay the same length.
                deleteRule(currentRule)
                deleteNode(currentRule)
                SaveSpeechAssiRules()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub TV_Rules_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TV_Rules.NodeMouseClick
        Try
            Dim rootnode As TreeNode = e.Node
            ' Walks up from whichever node was clicked to its level-0 ancestor. For example, a
            ' click on a query text under "Text" still selects the rule that owns it, because root
            ' nodes carry the rule name as their text.
            Do While rootnode.Level > 0
                rootnode = rootnode.Parent
            Loop
            currentRule = rootnode.Text

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    Private Sub TV_Rules_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TV_Rules.AfterCollapse
        Try
            ' Image index 1 is the collapsed icon and index 2, set in AfterExpand, is the expanded
            ' icon.
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    Private Sub TV_Rules_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles TV_Rules.AfterExpand
        Try
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Linear search by name that returns the first match. It returns Nothing when no rule has that
    ''' name or when iterating throws.
    ''' </summary>
    Private Function getRule(name As String) As clsSpeechAssiRule
        Try
            For Each r As clsSpeechAssiRule In SpeechAssiRules
                If r.Name = name Then
                    Return r
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a rule's subtree: a root whose text and key are the rule name, with the groups
    ''' Quelle, Text, Aktion and Ausgabe. The key lets deleteNode remove the root with RemoveByKey.
    ''' If building fails, the method returns Nothing.
    ''' </summary>
    Private Function createNode4Rule(rule As clsSpeechAssiRule) As TreeNode
        Try
            Dim nd As New TreeNode(rule.Name, 1, 1) With {.Name = rule.Name}
            Dim ndSource As New TreeNode("Quelle", 1, 1)

            If rule.SourceName IsNot Nothing Then
                ' The source is shown with image 12. When the rule has no source, the Quelle group
                ' is still added but stays empty.
                ndSource.Nodes.Add(New TreeNode(rule.SourceName, 12, 12))
            End If

            nd.Nodes.Add(ndSource)

            Dim ndText As New TreeNode("Text", 1, 1)

            If rule.UserQuery IsNot Nothing Then
                For Each text As String In rule.UserQuery
                    ' Nothing entries are skipped and each query text is trimmed before display.
                    If text IsNot Nothing Then ndText.Nodes.Add(New TreeNode(text.Trim, 13, 13))
                Next
            End If

            nd.Nodes.Add(ndText)

            Dim ndAction As New TreeNode("Aktion", 1, 1)

            ' The actor and macro flags are checked separately, so a rule can show both action
            ' lines, with the actor line first, or neither of them.
            If rule.isAktor Then
                ndAction.Nodes.Add(New TreeNode(String.Format("Aktor: {0} = {1}", rule.AktorName, rule.AktorState), 8, 8))
            End If

            If rule.isMacro Then
                ndAction.Nodes.Add(New TreeNode(String.Format("Macro: {0}", rule.MacroName), 8, 8))
            End If

            nd.Nodes.Add(ndAction)

            Dim ndOutput As New TreeNode("Ausgabe", 1, 1)
            ' The Ausgabe group always gets exactly one child holding the voice message.
            ndOutput.Nodes.Add(New TreeNode(rule.VoiceMessage, 13, 13))

            nd.Nodes.Add(ndOutput)

            Return nd

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
        Return Nothing
    End Function

#Region "Institute functions for updating the speech assi data model"

    ' edit the given rule's macro name in data model and in the tree view node
    Public Sub editRuleMacroName(editRule As clsSpeechAssiRule, newMacName As String)
        Try
            'edit data model
            For i As Integer = 0 To SpeechAssiRules.Count - 1
                ' Matches by reference, not by name, so only this exact rule object is changed
                ' even if other rules share its name.
                Dim rule As clsSpeechAssiRule = SpeechAssiRules.Item(i)
                ' Only the given rule is renamed. The rules are saved only when it is found.
                If rule Is editRule Then
                    rule.MacroName = newMacName
                    ' Uses the list index i as the index of the root node. This holds because
                    ' rules and nodes are appended in the same order. The Count check stops an
                    ' out-of-range access if the tree has fewer nodes.
                    If TV_Rules.Nodes.Count > i Then
                        Dim node As TreeNode = TV_Rules.Nodes(i)
                        If node IsNot Nothing Then
                            Dim captionsNode As TreeNode = node.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Aktion")
                            ' Overwrites the first child of the "Aktion" group with the new macro
                            ' caption, in the same "Macro: {0}" format that createNode4Rule uses.
                            captionsNode.FirstNode().Text = String.Format("Macro: {0}", newMacName)
                        End If
                    End If

                    SpeechAssiRules.Item(i) = rule

                    SaveSpeechAssiRules()
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the list entry whose name equals the old rule's name with the new rule object at
    ''' the same index. Keeping the index preserves the list-to-tree order. Only the first match is
    ''' replaced.
    ''' </summary>
    Private Sub editRule(oldRule As clsSpeechAssiRule, newRule As clsSpeechAssiRule)
        Try
            For i As Integer = 0 To SpeechAssiRules.Count - 1
                Dim rule As clsSpeechAssiRule = SpeechAssiRules.Item(i)

                If rule.Name = oldRule.Name Then
                    rule = newRule

                    SpeechAssiRules.Item(i) = rule
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Finds the root node whose text is the old rule name, renames it, and sets both its text and
    ''' its key, so later clicks, Find and RemoveByKey see the new name. It then rebuilds each of
    ''' the four groups in place.
    ''' </summary>
    Private Sub editNode(oldRule As clsSpeechAssiRule, newRule As clsSpeechAssiRule)
        Try
            For Each nd As TreeNode In TV_Rules.Nodes
                If nd.Text = oldRule.Name OrElse nd.Text = oldRule.Name Then
                    nd.Text = newRule.Name
                    nd.Name = newRule.Name

                    Dim ndSource As TreeNode = nd.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Quelle")
                    ' A missing group is created and appended. An existing one is reused and its
                    ' icon reset to 1. In both cases its children are cleared and rebuilt from the
                    ' new rule, as in createNode4Rule.
                    If ndSource Is Nothing Then
                        ndSource = New TreeNode("Quelle", 1, 1)
                        nd.Nodes.Add(ndSource)
                    Else
                        ndSource.ImageIndex = 1
                        ndSource.SelectedImageIndex = 1
                    End If
                    ndSource.Nodes.Clear()
                    If newRule.SourceName IsNot Nothing Then
                        ndSource.Nodes.Add(New TreeNode(newRule.SourceName, 12, 12))
                    End If

                    Dim ndText As TreeNode = nd.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Text")
                    If ndText Is Nothing Then
                        ndText = New TreeNode("Text", 1, 1)
                        nd.Nodes.Add(ndText)
                    Else
                        ndText.ImageIndex = 1
                        ndText.SelectedImageIndex = 1
                    End If
                    ndText.Nodes.Clear()

                    If newRule.UserQuery IsNot Nothing Then
                        For Each text As String In newRule.UserQuery
                            If text IsNot Nothing Then ndText.Nodes.Add(New TreeNode(text.Trim, 13, 13))
                        Next
                    End If

                    Dim ndAction As TreeNode = nd.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Aktion")

                    If ndAction Is Nothing Then
                        ndAction = New TreeNode("Aktion", 1, 1)
                        nd.Nodes.Add(ndAction)
                    Else
                        ndAction.ImageIndex = 1
                        ndAction.SelectedImageIndex = 1
                    End If
                    ndAction.Nodes.Clear()

                    ' Each action line is added inside its own Try, so an error in the actor line
                    ' still lets the macro line be added.
                    Try
                        If newRule.isAktor Then
                            ndAction.Nodes.Add(New TreeNode(String.Format("Aktor: {0} = {1}", newRule.AktorName, newRule.AktorState), 8, 8))
                        End If
                    Catch

                    End Try
                    Try
                        If newRule.isMacro Then
                            ndAction.Nodes.Add(New TreeNode(String.Format("Macro: {0}", newRule.MacroName), 8, 8))
                        End If
                    Catch

                    End Try

                    Dim ndOutput As TreeNode = nd.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Ausgabe")
                    If ndOutput Is Nothing Then
                        ndOutput = New TreeNode("Ausgabe", 1, 1)
                        nd.Nodes.Add(ndOutput)
                    Else
                        ndOutput.ImageIndex = 1
                        ndOutput.SelectedImageIndex = 1
                    End If
                    ndOutput.Nodes.Clear()
                    Dim txt As String = ""
                    Try
                        ' A Nothing voice message is shown as an empty string.
                        txt = If(newRule.VoiceMessage, "")
                    Catch
                        Try
                            txt = If(newRule.VoiceMessage, "")
                        Catch

                        End Try
                    End Try
                    ndOutput.Nodes.Add(New TreeNode(txt, 13, 13))

                    ' Only the first matching root is updated.
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
    Private Sub deleteRule(name As String)
        Try
            ' Removes the first rule with that name. Exit For is required, because continuing a
            ' For Each after removing from the same list would throw on the next step.
            For Each rule As clsSpeechAssiRule In SpeechAssiRules
                If rule.Name = name Then
                    SpeechAssiRules.Remove(rule)
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
    Private Sub deleteNode(name As String)
        Try
            ' Looks up the root by the key currentRule rather than by the name parameter.
            ' btnDeleteRule passes currentRule, so both refer to the same rule there.
            If TV_Rules.Nodes.Find(currentRule, False) IsNot Nothing Then
                ' RemoveByKey removes the first root node whose key matches. createNode4Rule and
                ' editNode set that key to the rule name.
                TV_Rules.Nodes.RemoveByKey(currentRule)
            End If

            TV_Rules.Refresh()

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
#End Region

#End Region


#Region "Assistant"
    ''' <summary>
    ''' The handler body is posted to the form's thread with BeginInvoke, so the button text changes
    ''' on the UI thread. The player is unsubscribed and disposed only when the posted delegate
    ''' runs, after this handler has returned.
    ''' </summary>
    Private Sub m_player_PlaybackFinished()
        Try
            Me.BeginInvoke(Sub()
                               btn_PlayDefaultAssiSpeaker.Text = "Play"
                               ' Removing the handler before disposing means this player can no
                               ' longer call back into the form.
                               RemoveHandler m_player.PlaybackFinished, AddressOf m_player_PlaybackFinished
                               m_player.Dispose()
                           End Sub)

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub

    Private Sub chatPanelControl_BubbleClick(message As String, Index As Integer) Handles chatPanelControl.BubbleClick
        'BubblePanel Click call Eventhandler
        ChatHistory.setRecallChatIndex(Index)
        txt_AssistantQuery.Text = message
        ' Puts the caret at the end of the copied message and focuses the box, so it can be edited
        ' or sent right away.
        txt_AssistantQuery.SelectionStart = message.Length
        txt_AssistantQuery.Focus()
    End Sub

    Private Sub chatPanelControl_Click() Handles chatPanelControl.Click
        'BubblePanel Click call Eventhandler
        txt_AssistantQuery.Text = ""
    End Sub
#End Region 'Assistant


#Region "Google Devices"

    ''' <summary>
    ''' Rebuilds the Google device list from lights (image 2), windows (image 1) and rooms (image
    ''' 0). Tag holds the kind of device, Name holds the device name, and the check box reflects
    ''' isPublic.
    ''' </summary>
    Public Sub refreshGoogleDevices()
        Try
            Dim allItems As New List(Of ListViewItem)
            For Each Licht As clLichtParameter In LichtPar
                ' The item's own text is left empty. The sub-items add columns for the name, the
                ' nicknames and a fixed "-".
                Dim lvi As New ListViewItem With {
                    .Checked = Licht.isPublic,
                    .ImageIndex = 2,
                    .Tag = "Licht",
                    .Name = Licht.Name}
                With lvi
                    .SubItems.Add(Licht.Name)
                    ' Joins nicknames with ", ". For example, {"Decke", "Hauptlicht"} gives
                    ' "Decke, Hauptlicht", and an empty list shows "-".
                    .SubItems.Add(If(Licht.NickNames.Count > 0, String.Join(", ", Licht.NickNames), "-"))
                    .SubItems.Add("-")
                End With
                allItems.Add(lvi)
            Next
            For Each Fenster As clFensterParameter In FensterPar
                Dim lvi As New ListViewItem With {
                    .Checked = Fenster.isPublic,
                    .ImageIndex = 1,
                    .Tag = "Fenster",
                    .Name = Fenster.Name}
                With lvi
                    .SubItems.Add(Fenster.Name)
                    .SubItems.Add(If(Fenster.NickNames.Count > 0, String.Join(", ", Fenster.NickNames), "-"))
                    .SubItems.Add("-")
                End With
                allItems.Add(lvi)
            Next

            For Each Raum As clRaumParameter In RaumPar
                Dim lvi As New ListViewItem With {
                    .Checked = Raum.isPublic,
                    .ImageIndex = 0,
                    .Tag = "Raum",
                    .Name = Raum.Name}
                With lvi
                    .SubItems.Add(Raum.Name)
                    .SubItems.Add(If(Raum.Nicknames.Count > 0, String.Join(", ", Raum.Nicknames), "-"))
                    .SubItems.Add("-")
                End With
                allItems.Add(lvi)
            Next

            ' m_LVRefresh is True only while the list is cleared and refilled, so other handlers
            ' on this form can tell that item changes come from this rebuild.
            m_LVRefresh = True

            With LV_GoogleDevices
                ' All items are built first and then added in a single AddRange between
                ' SuspendLayout and ResumeLayout, so the list is replaced in one step.
                .SuspendLayout()
                .Items.Clear()
                .Items.AddRange(allItems.ToArray)
                .ResumeLayout()
            End With

            m_LVRefresh = False

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try
    End Sub
#End Region

End Class
