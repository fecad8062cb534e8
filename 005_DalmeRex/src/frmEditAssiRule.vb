''' <summary>
''' Dialog for creating or editing a speech-assistant rule. On load it fills the source, actor and
''' macro lists and the special-string list, and the Rule setter then copies an existing rule into
''' the controls. Checkbox handlers write their flags straight into the current rule and enable or
''' disable the matching controls, but only once a rule has been assigned. The OK button validates
''' the input, builds a new rule from the controls and closes with DialogResult.OK, so the caller
''' reads Rule afterwards. Errors are passed to storeException rather than raised.
''' </summary>
Public Class frmEditAssiRule

    ''' <summary>
    ''' When False (a new rule), OK rejects a name already used in SpeechAssiRules. When True, that
    ''' check is skipped so an edited rule can keep its own name.
    ''' </summary>
    Public EditMode As Boolean

    Private Sub frmEditAssiRule_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            setFormGlobals(Me)

            ' "alle" is added first, so it sits above all device names in the source list.
            cboSource.Items.Add("alle")
            cboSource.Items.AddRange(getLucyDeviceList.ToArray)

            cboAktor.Items.AddRange(getAktorList.ToArray)
            cboMacro.Items.AddRange(getMacroList.ToArray)

            For Each sp As clsAudioTools.clSpecialString In clsAudioTools.Voice_SpecialString
                LVSpecialStrings.Items.Add(sp.getListViewItem)
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Property m_Rule As clsSpeechAssiRule
    Public Property Rule As clsSpeechAssiRule
        Get
            Return m_Rule
        End Get
        Set(value As clsSpeechAssiRule)
            m_Rule = value
            If Not m_Rule Is Nothing Then

                txtRuleName.Text = m_Rule.Name

                ' The stored query array is shown one entry per line, a layout that the split in
                ' btnOK_Click turns back into the same array.
                txtUserQuery.Text = String.Join(Environment.NewLine, m_Rule.UserQuery)
                txtVoiceMessage.Text = m_Rule.VoiceMessage

                cboSource.Text = m_Rule.SourceName

                ' m_Rule is already assigned here, so a checkbox whose value actually changes
                ' raises its CheckedChanged handler below, which writes the value back into the
                ' rule and toggles the related controls.
                chkAktor.Checked = m_Rule.isAktor
                cboAktor.Text = m_Rule.AktorName
                chkAktorState.Checked = m_Rule.AktorState

                chkMacro.Checked = m_Rule.isMacro
                cboMacro.Text = m_Rule.MacroName

                chkVoiceMessage.Checked = m_Rule.isVoiceMessage
                txtVoiceMessage.Text = m_Rule.VoiceMessage

            End If
        End Set
    End Property

#Region "special string handling"

    Private Sub btnVoiceSpecialStringInsert_Click(sender As Object, e As EventArgs) Handles btnVoiceSpecialStringInsert.Click

        Try
            If LVSpecialStrings.SelectedItems.Count = 0 Then Exit Sub
            ' Spaces pad the token so it stays apart from neighbouring words. Example: a
            ' 4-character token at caret 5 becomes 6 characters, inserted at 5 and then selected
            ' as 5..10 after any selection is removed.
            Dim s As String = " " & LVSpecialStrings.SelectedItems(0).Text & " "
            Dim pos As Integer = txtVoiceMessage.SelectionStart
            Dim ln As Integer = s.Length

            ' replace any selection
            If txtVoiceMessage.SelectionLength > 0 Then txtVoiceMessage.Text = txtVoiceMessage.Text.Remove(pos, txtVoiceMessage.SelectionLength)

            ' insert
            txtVoiceMessage.Text = txtVoiceMessage.Text.Insert(pos, s)

            ' select inserted text
            txtVoiceMessage.Select(pos, ln)
            ' Focus moves back to the text box so the new selection is visible and further typing
            ' continues there.
            txtVoiceMessage.Focus()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub LVSpecialStrings_DoubleClick(sender As Object, e As EventArgs) Handles LVSpecialStrings.DoubleClick
        Try
            ' This reuses the insert logic, which reads only the list's selection, so the null
            ' sender and event arguments are harmless.
            btnVoiceSpecialStringInsert_Click(Nothing, Nothing)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LVSpecialStrings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVSpecialStrings.SelectedIndexChanged
        Try
            ' The insert button is enabled only while an item is selected. The insert method also
            ' exits when nothing is selected.
            btnVoiceSpecialStringInsert.Enabled = LVSpecialStrings.SelectedItems.Count > 0
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "aktor"

    Private Sub chkAktor_CheckedChanged(sender As Object, e As EventArgs) Handles chkAktor.CheckedChanged

        Try
            ' Before a rule is assigned, toggling the checkbox neither stores the flag nor changes
            ' which controls are enabled.
            If Not m_Rule Is Nothing Then
                m_Rule.isAktor = chkAktor.Checked

                cboAktor.Enabled = chkAktor.Checked
                chkAktorState.Enabled = chkAktor.Checked
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub chkMacro_CheckedChanged(sender As Object, e As EventArgs) Handles chkMacro.CheckedChanged

        Try
            If Not m_Rule Is Nothing Then
                m_Rule.isMacro = chkMacro.Checked

                cboMacro.Enabled = chkMacro.Checked
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub chkVoiceMessage_CheckedChanged(sender As Object, e As EventArgs) Handles chkVoiceMessage.CheckedChanged

        Try
            If Not m_Rule Is Nothing Then
                m_Rule.isVoiceMessage = chkVoiceMessage.Checked

                txtVoiceMessage.Enabled = chkVoiceMessage.Checked
                LabSpecialStrings.Enabled = chkVoiceMessage.Checked
                LVSpecialStrings.Enabled = chkVoiceMessage.Checked
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub chkAktorState_CheckedChanged(sender As Object, e As EventArgs) Handles chkAktorState.CheckedChanged
        Try
            ' The cast relies on this handler being attached only to chkAktorState.
            Dim chk As CheckBox = sender
            If m_Rule Is Nothing Then Exit Sub
            m_Rule.AktorState = chk.Checked
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "main button control"

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try

            Dim Name As String = txtRuleName.Text.Trim
            Dim UserQuery As String = txtUserQuery.Text.Trim

            Dim VoiceMessage As String = txtVoiceMessage.Text.Trim

            If Name = String.Empty Then
                MessageBox.Show("Bitte einen Regel-Namen eingeben!", "Fehler", MessageBoxButtons.OK)
                Exit Sub
            End If

            If UserQuery = String.Empty Then
                MessageBox.Show("Bitte einen Spracherkennungs-Text eingeben!", "Fehler", MessageBoxButtons.OK)
                Exit Sub
            End If

            If Not EditMode Then
                ' The duplicate check uses an exact, case-sensitive match on the trimmed name.
                If SpeechAssiRules.Exists(Function(obj) obj.Name = Name) Then
                    MessageBox.Show(String.Format("Regel-Name {0} wird bereits verwendet!", Name), "Fehler", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' split userquery
            Dim arUserquery() As String = UserQuery.Split(New String() {vbCrLf, vbLf, vbCr, ";"}, StringSplitOptions.RemoveEmptyEntries)

            ' The query is split on CRLF, LF, CR or ";" with empty pieces dropped, and each piece
            ' is then trimmed. Example: "licht an; lampe an" becomes {"licht an", "lampe an"}.
            Dim UQ() As String = arUserquery.Select(Function(ByVal m As String) m.Trim).ToArray

            ' A new instance replaces m_Rule. Flag changes the checkbox handlers made earlier stay
            ' in the previously assigned rule object, even if the dialog is later cancelled.
            m_Rule = New clsSpeechAssiRule With {
                                    .Name = Name,
                                    .UserQuery = UQ,
                                    .SourceName = cboSource.Text,
                                    .isAktor = chkAktor.Checked,
                                    .AktorName = cboAktor.Text,
                                    .AktorState = chkAktorState.Checked,
                                    .isMacro = chkMacro.Checked,
                                    .MacroName = cboMacro.Text,
                                    .isVoiceMessage = chkVoiceMessage.Checked,
                                    .VoiceMessage = VoiceMessage
                                }


            ' Setting DialogResult marks the result for a caller that opened this form with
            ' ShowDialog, which then reads the new rule through Rule.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#End Region

End Class
