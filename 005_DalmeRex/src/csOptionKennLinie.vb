''' <summary>
''' Sensor Kennlinie Options GUI Control
''' </summary>
Public Class csOptionKennLinie

    ''' <summary>
    ''' Key of the curve last loaded from the combo box. The rename on Enter uses it to find the old
    ''' entry, because by then the box text already holds the new name.
    ''' </summary>
    Private selKennLinie As String = ""


#Region "    Load Control"
    Private Sub csOptionKennLinie_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Lab_KennLinieHelp.Text = "Hilfe:" & vbCrLf & "Hier können Kennlinien für analoge Sensoren angelegt oder bearbeitet werden. Ein linearer Sensor benötigt lediglich zwei Werte (min/max). Bei nichtlinearen Sensoren entnehmen Sie bitte die Werte aus dessen Datenblatt, umgerechnet auf die Eingangswerte am Controller (0..1023 entsp. 0..5V).Die Tabelle kann per Drag & Drop mit Excel oder einem Texteditor oder hier direkt bearbeitet werden."

            ' Selecting index 0 raises SelectedIndexChanged, which loads that curve's points into
            ' the viewer and sets selKennLinie before the shared name list is built.
            For Each kennlinie In SensorKennLinie.Keys
                cbo_Kennlinie.Items.Add(kennlinie)
            Next
            If cbo_Kennlinie.Items.Count > 0 Then
                cbo_Kennlinie.SelectedIndex = 0
            End If
            ' Copies the combo entries into the shared KennLinien list so other code sees the
            ' current curve names.
            updSensorKennLinieList()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

''' <summary>
''' Change Kennlinie Selection
''' </summary>
    Private Sub cbo_Kennlinie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_Kennlinie.SelectedIndexChanged
        Try
            If Not String.IsNullOrEmpty(cbo_Kennlinie.Text) Then
                ' The box text is used directly as the dictionary key, so the viewer shows the
                ' points stored under exactly that name.
                csKennLinienViewer.PointList = SensorKennLinie(cbo_Kennlinie.Text).Items
                selKennLinie = cbo_Kennlinie.Text
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_Kennlinie_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbo_Kennlinie.KeyPress
        Try
            If String.IsNullOrEmpty(cbo_Kennlinie.Text) Then
                Exit Sub
            End If
            ' Enter commits a rename. For example, with "NTC" selected and "NTC2" typed, the entry
            ' stored under "NTC" is removed and stored again under "NTC2". A change in case only,
            ' such as "ntc", passes the check below even though the list already holds "NTC".
            If e.KeyChar = vbCr Then
                Dim skl As clSensorKennLinienListe = SensorKennLinie(selKennLinie)
                ' The previous name is kept so that sensors still pointing at it can be found
                ' after the dictionary key has changed.
                Dim old As String = skl.Name
                Dim New_ As String = cbo_Kennlinie.Text
                ' A name that another curve already has would overwrite that curve.
                If Not String.Equals(New_, selKennLinie, StringComparison.OrdinalIgnoreCase) AndAlso Not isUniqueComboItem(New_, cbo_Kennlinie) Then
                    MessageBox.Show("Name bereits vorhanden!")
                    Exit Sub
                End If
                skl.Name = New_
                ' The old key is removed before the new one is assigned, so a rename never leaves
                ' the curve stored under both names.
                SensorKennLinie.Remove(selKennLinie)
                SensorKennLinie(New_) = skl
                ' Rebuilding the items can disturb the box text, so the next line sets it back to
                ' the new name.
                Call updKennLinieList()
                cbo_Kennlinie.Text = skl.Name
                selKennLinie = New_
                Call updSensorKennLinieList()

                ' Sensors are relinked only if the user answers Yes. On No, they keep the old
                ' name, which is no longer a key.
                If isUsedKennlinie(old) Then
                    If MessageBox.Show("Kennlinie wird verwendet!" & vbNewLine & "Soll von allen verwendeten Sensoren die Kennlinie in den neuen Namen umbenannt werden?", "Achtung", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        For Each SM In SMController
                            For Each sensor In SM.Sensor
                                If sensor.KennLinie = old Then
                                    sensor.KennLinie = New_
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

#Region "    Buttons"
    Private Sub btn_KennLinieAdd_Click(sender As Object, e As EventArgs) Handles btn_KennLinieAdd.Click
        Try
            Dim NewCaption As String = InputBox("Bitte Name für Kennlinie eingeben", "Neue Kennlinie")
            ' InputBox returns an empty string on Cancel as well as on empty input, so both cases
            ' add nothing.
            If NewCaption = "" Then Exit Sub

            ' The comparison ignores case, so "ntc" is rejected when "NTC" exists.
            If Not isUniqueComboItem(NewCaption, cbo_Kennlinie) Then
                MessageBox.Show("Name bereits vorhanden!")
                Exit Sub
            End If

            Dim kl As New clSensorKennLinienListe(NewCaption)
            ' A new curve starts with no points until they are entered in the viewer and saved.
            kl.Items = New List(Of clSensorKennLinienPunkt)
            SensorKennLinie.Add(kl.Name, kl)
            Call updKennLinieList()
            ' Selecting the new name raises SelectedIndexChanged, which loads its empty point list
            ' and updates selKennLinie.
            cbo_Kennlinie.SelectedIndex = cbo_Kennlinie.Items.IndexOf(kl.Name)
            ' The dictionary has changed but has not been written yet, so Save is enabled.
            btn_SaveKennlinie.Enabled = True
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_KennLinieDel_Click(sender As Object, e As EventArgs) Handles btn_KennLinieDel.Click
        Try
            If String.IsNullOrEmpty(cbo_Kennlinie.Text) Then
                Exit Sub
            End If
            If MessageBox.Show("Kennlinie " & cbo_Kennlinie.Text & " löschen?", "Achtung", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Only the curve is removed. Sensors that reference this name are left unchanged.
                SensorKennLinie.Remove(cbo_Kennlinie.Text)
                Call updKennLinieList()
                Call updSensorKennLinieList()
                csKennLinienViewer.Clear()
                ' Clearing the text makes the next Save take the empty-box branch, which writes
                ' without adding an entry.
                cbo_Kennlinie.Text = ""
                btn_SaveKennlinie.Enabled = True
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_SaveKennlinie_Click(sender As Object, e As EventArgs) Handles btn_SaveKennlinie.Click
        Try
            Dim idx As Integer = cbo_Kennlinie.SelectedIndex
            ' Text typed into the box that matches no list entry gives -1, and nothing is saved.
            ' An empty box (after a delete) still writes the stored curves.
            If idx = -1 Then
                If String.IsNullOrEmpty(cbo_Kennlinie.Text) Then
                    btn_SaveKennlinie.Enabled = False
                    Call writeRegSystem(False)
                End If
                Exit Sub
            End If
            btn_SaveKennlinie.Enabled = False

            ' The stored entry is replaced by a new one holding whatever points the viewer
            ' currently shows, under the selected name.
            Dim value As New clSensorKennLinienListe(cbo_Kennlinie.Text)
            value.Items = New List(Of clSensorKennLinienPunkt)
            ' This replaces the empty list assigned on the line before.
            value.Items = csKennLinienViewer.PointList

            SensorKennLinie(cbo_Kennlinie.Text) = value

            Call updSensorKennLinieList()
            Call writeRegSystem(False)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    Friend Sub updSensorKennLinieList()
        Try
            ' A new list is built on every call. Its order follows the combo items, which follow
            ' the dictionary's key order.
            KennLinien = New List(Of String)
            For i As Integer = 0 To cbo_Kennlinie.Items.Count - 1
                Call KennLinien.Add(CStr(cbo_Kennlinie.Items(i)))
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub updKennLinieList()
        Try
            ' The items are rebuilt from the dictionary keys after every add, rename or delete, so
            ' the list never shows a removed name.
            cbo_Kennlinie.Items.Clear()
            For Each kennlinie In SensorKennLinie.Keys
                cbo_Kennlinie.Items.Add(kennlinie)
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Function isUsedKennlinie(ByVal KennLinieName As String) As Boolean
        Try
            ' Returns True at the first sensor of any controller that uses the name. On an
            ' exception it logs and returns False.
            For Each SM In SMController
                For Each sensor In SM.Sensor
                    If sensor.KennLinie = KennLinieName Then Return True
                Next
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return False
    End Function

    Private Function isUniqueComboItem(ByVal Name As String, ByVal Combo As ComboBox) As Boolean
        Try
            ' A missing combo box, or an exception, yields False, so the name is treated as
            ' already taken and nothing is added.
            If Not IsNothing(Combo) Then
                For i As Integer = 0 To Combo.Items.Count - 1
                    If Combo.Items(i).ToString.ToLower = Name.ToLower Then
                        Return False
                    End If
                Next
                Return True
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return False
    End Function

End Class
