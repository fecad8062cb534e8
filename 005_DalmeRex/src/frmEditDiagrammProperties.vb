' A modal dialog for editing one diagram graph's settings: its name, whether its data source is a
' sensor or an actor, the source itself, the recording period and the line color. The caller sets
' the public properties before showing the form. Load copies them into the controls, and the OK
' handler copies the controls back into the same properties and sets DialogResult.OK, while Cancel
' leaves them untouched. OK always writes RecordTime as a day count in text form, and the combo
' box shows it as a German day or week phrase, converted by TimeStringToDays and DaysToTimeString.
' The form's bounds are saved as JSON in the registry on OK and Cancel and restored on the next
' Load.
Imports Newtonsoft.Json

Public Class frmEditDiagrammProperties
    Private Sub frmEditDiagrammProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.TopMost = True
            Me.BringToFront()
            Me.Text = GraphName
            For Each dataSource In dataSourceSensorAll
                cbo_SensorList.Items.Add(dataSource)
            Next
            For Each dataSource In dataSourceAktorAll
                cbo_AktorList.Items.Add(dataSource)
            Next
            cbo_RecordTime.Items.Add("1 Tag")
            ' The period choices are 1 to 6 days and 1 to 4 weeks, and TimeStringToDays must be
            ' able to parse each of these texts back.
            For i As Integer = 2 To 6
                cbo_RecordTime.Items.Add($"{i.ToString} Tage")
            Next
            cbo_RecordTime.Items.Add("1 Woche")
            For i As Integer = 2 To 4
                cbo_RecordTime.Items.Add($"{i.ToString} Wochen")
            Next
            If GraphTyp = eSourceTyp.Sensor Then
                rb_Sensor.Checked = True
                cbo_SensorList.Text = GraphSource
                cbo_AktorList.Text = "---"
            End If
            If GraphTyp = eSourceTyp.Aktor Then
                rb_Aktor.Checked = True
                cbo_SensorList.Text = "---"
                cbo_AktorList.Text = GraphSource
            End If
            txt_GraphName.Text = GraphName
            Dim recordDays As Integer
            ' RecordTime normally holds a day count such as "14", which is shown here as "2
            ' Wochen". Text that doesn't parse as an integer is shown unchanged.
            cbo_RecordTime.Text = If(Integer.TryParse(RecordTime, recordDays), DaysToTimeString(recordDays), RecordTime)
            PanelGraphColor.BackColor = GraphColor
            Dim json = modRegistry.readRegistryValue(Of String)("Diagramm", "GraphDialog", "")
            ' An empty value means no bounds were saved yet, so the designer's position and size
            ' are kept.
            If Not String.IsNullOrEmpty(json) Then
                ' Deserialize the JSON back to the bounds object
                Dim bounds = JsonConvert.DeserializeObject(Of Rectangle)(json)
                ' Apply the bounds to the form
                Me.Bounds = bounds
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub rb_SensorAktor_CheckedChanged(sender As Object, e As EventArgs) Handles rb_Aktor.CheckedChanged, rb_Sensor.CheckedChanged
        Try
            ' Both radio buttons share this handler, so only the list for the selected source type
            ' can be edited.
            cbo_AktorList.Enabled = rb_Aktor.Checked
            cbo_SensorList.Enabled = rb_Sensor.Checked
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub

#Region "properties"
    Public Property GraphName As String

    Public Property GraphTyp As eSourceTyp

    Public Property GraphSource As String

    Public Property SensorFunktion As eSensorFunktion

    Public Property RecordTime As String

    Public Property GraphColor As Color

    Public Property EditMode As Boolean
#End Region

#Region "Input-Tasten Bearbeitung"
    Private Sub txt_GraphName_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_GraphName.KeyDown
        Try
            ' Escape and Enter in the name box act like the Cancel and OK buttons. Those handlers
            ' ignore their sender and event arguments, so Nothing is passed.
            If e.KeyCode = Keys.Escape Then
                btn_Cancel_Click(Nothing, Nothing)
            End If
            If e.KeyCode = Keys.Enter Then
                btn_Ok_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    Private Sub btn_Ok_Click(sender As Object, e As EventArgs) Handles btn_Ok.Click
        Try
            GraphName = txt_GraphName.Text
            ' The actor type is chosen only when its radio button is checked. Otherwise the sensor
            ' type and list apply, even if neither button was set on load.
            GraphTyp = If(rb_Aktor.Checked = True, eSourceTyp.Aktor, eSourceTyp.Sensor)
            GraphSource = If(rb_Aktor.Checked = True, cbo_AktorList.Text, cbo_SensorList.Text)
            RecordTime = CStr(TimeStringToDays(cbo_RecordTime.Text))
            GraphColor = PanelGraphColor.BackColor
            ' SensorFunktion is refreshed only for a sensor that getSensor finds. For actors or
            ' unknown sensors it keeps the value the caller set.
            If GraphTyp = eSourceTyp.Sensor Then
                Dim _Sensor = getSensor(GraphSource)
                If _Sensor IsNot Nothing Then
                    SensorFunktion = _Sensor.Funktion
                End If
            End If
            ' If any earlier step throws, the catch logs it and the dialog stays open without a
            ' result.
            writeRegistryValue("Diagramm", "GraphDialog", JsonConvert.SerializeObject(Me.Bounds), False)
            Me.DialogResult = DialogResult.OK
            Me.Dispose()
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        ' Cancel stores the bounds too, but leaves all graph properties as they were.
        writeRegistryValue("Diagramm", "GraphDialog", JsonConvert.SerializeObject(Me.Bounds), False)
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()

    End Sub


#Region "Farbe des Diagrammes einstellen"
    Private Sub PanelGraphColor_Click(sender As Object, e As EventArgs) Handles PanelGraphColor.Click
        Try
            Dim colorDlg As New ColorDialog()

            ' Evaluate and get the appropriate result.
            If colorDlg.ShowDialog() = DialogResult.OK Then
                ' The chosen color only updates the panel. It is copied to GraphColor when OK is
                ' pressed.
                PanelGraphColor.BackColor = colorDlg.Color
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub PanelGraphColor_MouseEnter(sender As Object, e As EventArgs) Handles PanelGraphColor.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub PanelGraphColor_MouseLeave(sender As Object, e As EventArgs) Handles PanelGraphColor.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub cbo_SensorList_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_SensorList.DropDownClosed
        Try
            ' For a new graph the name follows the chosen source. In EditMode the existing name is
            ' kept.
            If Not EditMode Then
                txt_GraphName.Text = cbo_SensorList.Text
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_AktorList_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_AktorList.DropDownClosed
        Try
            If Not EditMode Then
                txt_GraphName.Text = cbo_AktorList.Text
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Sub

    Private Function TimeStringToDays(TimeString As String) As Integer
        Try
            ' This expects a count and a unit separated by one space: "2 Wochen" gives 2 × 7 = 14,
            ' and "3 Tage" gives 3. Text without a space, or with a non-numeric count, throws and
            ' ends in the catch, which returns 0.
            Dim teilDaten = Split(TimeString, " ")
            Dim dCount = Integer.Parse(teilDaten(0))
            If teilDaten(1).Trim.ToLower.StartsWith("woche") Then
                Return dCount * 7
            End If
            Return dCount
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    Private Function DaysToTimeString(DayCount As Integer) As String
        Try
            modTools.setLimit(DayCount, 1, 42)
            ' Examples: 1 gives "1 Tag", 5 gives "5 Tage", 8 gives "1 Woche", 11 gives CInt(1.57),
            ' which is "2 Wochen", and 28 gives "4 Wochen". So a stored 8 is saved as 7 once the
            ' dialog is confirmed with OK.
            Select Case DayCount
                Case 1
                    Return "1 Tag"
                Case Is < 7
                    Return $"{DayCount.ToString} Tage"
                Case 7 To 10
                    Return "1 Woche"
                Case Else
                    Return $"{CInt(DayCount / 7).ToString} Wochen"
            End Select
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        ' This is reached only after an exception was logged above, and it falls back to one week.
        Return "1 Woche"
    End Function
End Class
