' Connects the schematic editor on this form to the controllers, macros and info messages. When
' the editor asks for a status, the handlers search every controller's actors or sensors by name
' and send the current state or value back through AktorChanged or SensorChanged. Its execute
' events set the matching actors or motors, run macros by name, or update the info message list
' and bring up the info form. Load stores this instance in public_frmSchaltplan before refreshing
' the editor. Editor layout is suspended while the form is hidden and resumed when it is shown,
' except while SystemBoot is set.
Partial Friend Class frmSchaltplan

    Private Sub frmSchaltplan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            public_frmSchaltplan = Me

            csSchaltplanEditor.Refresh()

            setFormGlobals(Me)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmSchaltplan_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' While the system is booting, visibility changes leave the editor's layout alone.
        If SystemBoot Then Return
        If Visible Then
            csSchaltplanEditor.ResumeLayout(True)
        Else
            csSchaltplanEditor.SuspendLayout()
        End If
    End Sub

    Private Sub btnViewMore_Click(sender As Object, e As EventArgs) Handles btnViewMore.Click
        Try
            ' The button caption also holds the expanded state. "+" means collapsed, so a click
            ' grows the form to middle plus bottom height and changes the caption to "-".
            If btnViewMore.Text = "+" Then
                btnViewMore.Text = "-"
                Height = AppFormSize.MiddleHeight + AppFormSize.BottomHeight
            Else
                btnViewMore.Text = "+"
                Height = AppFormSize.MiddleHeight
            End If
            ' The editor stays 9 pixels shorter than the form and the button sits 5 pixels above
            ' its bottom edge. For example, Height 600 with a 20-pixel button gives an editor of
            ' 591 and a button Top of 575.
            csSchaltplanEditor.Height = Height - 9
            btnViewMore.Top = Height - btnViewMore.Height - 5

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_AktorStatusRequest(AktorName As String) Handles csSchaltplanEditor.AktorStatusRequest
        Try
            For Each ctrl As clSMController In SMController
                For Each Port As clDalmeRex_Aktor In ctrl.Aktor
                    ' Exit For leaves only the loop over this controller's actors, so the other
                    ' controllers are still searched and each match there is reported too.
                    If AktorName = Port.Name() Then
                        csSchaltplanEditor.AktorChanged(AktorName, Port.State)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_SensorStatusRequest(SensorName As String) Handles csSchaltplanEditor.SensorStatusRequest
        Try
            For Each ctrl As clSMController In SMController
                For Each Sensor As clDalmeRex_Sensor In ctrl.Sensor
                    If SensorName = Sensor.Name() Then
                        ' Analog, counter and power sensors report their numeric Value through
                        ' SensorChanged. Digital, rain and IR sensors report their State through
                        ' AktorChanged. Any other function gets no answer.
                        Select Case Sensor.Funktion
                            Case eSensorFunktion.Analog, eSensorFunktion.Counter, eSensorFunktion.Power, eSensorFunktion.Power3P
                                csSchaltplanEditor.SensorChanged(SensorName, Sensor.Value)
                            Case eSensorFunktion.Digital, eSensorFunktion.Rain, eSensorFunktion.IRcmd
                                csSchaltplanEditor.AktorChanged(SensorName, Sensor.State)
                            Case Else
                        End Select
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_ExecuteAktor(ByVal AktorName As String, ByVal Value As Integer) Handles csSchaltplanEditor.ExecuteAktor
        Try
            ' Actor, motor and macro commands of the schematic go out only while its automatic is on.
            If Not cMasterAutomatik.Schaltplan Then Exit Sub
            Dim Aktors = getMatchedAktors(AktorName)
            If Not IsNothing(Aktors) Then
                For Each A In Aktors
                    ' Any nonzero Value switches the actor on, and zero switches it off.
                    A.setValue(CBool(Value))
                Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_ExecuteMotor(ByVal MotorName As String, ByVal Value As Integer) Handles csSchaltplanEditor.ExecuteMotor
        Try
            If Not cMasterAutomatik.Schaltplan Then Exit Sub
            Dim Motors = getMatchedAktors(MotorName)

            For Each M In Motors
                If Not IsNothing(M) Then
                    ' Motors receive the integer value unchanged, with 0 as the second argument.
                    M.setValue(Value, 0)
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_ExecuteMacro(ByVal MacroName As String) Handles csSchaltplanEditor.ExecuteMacro
        Try
            If Not cMasterAutomatik.Schaltplan Then Exit Sub
            ' Every macro with a matching name runs, not only the first one.
            For Each M As clMacro In Macro
                If M.Name = MacroName Then M.Execute()
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csSchaltplanEditor_ExecuteMessage(Message As String, SourceID As Integer) Handles csSchaltplanEditor.ExecuteMessage
        Try
            Dim MyMsg As clInfoMessage
            Dim Updated As Boolean = False

            ' An incoming message first brings the display out of any mode other than normal view.
            If ScreenSaver.Mode <> eDisplayMode.NormalView Then setDisplayMode(eDisplayMode.NormalView)
            ' An empty message removes every entry with this SourceID. The loop runs backwards so
            ' that RemoveAt does not shift entries that have not been checked yet.
            If Message = "" Then
                For Nr = InfoMessage.Count - 1 To 0 Step -1
                    If InfoMessage(Nr).Id = SourceID Then
                        InfoMessage.RemoveAt(Nr)
                    End If
                Next
            Else
                For x = 0 To InfoMessage.Count - 1
                    MyMsg = InfoMessage(x)
                    If MyMsg.Id = SourceID Then
                        MyMsg.Time = Now
                        MyMsg.Text = Message
                        ' Writing the item back by index keeps the list entry current whether
                        ' clInfoMessage is a value or a reference type.
                        InfoMessage(x) = MyMsg
                        Updated = True
                    End If
                Next
                ' A new entry is appended only when no existing entry with this SourceID was
                ' updated.
                If Not Updated Then
                    InfoMessage.Add(New clInfoMessage With {.Time = Now, .Text = Message, .Id = SourceID})
                End If
            End If

            ' The info form is shown and refreshed after both removal and update, so cleared
            ' messages disappear from it too.
            frmInfoMessage.Show()
            frmInfoMessage.TopMost = True
            public_frmInfoMessage.updateMessage()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Async Sub csSchaltplanEditor_ExecuteAudioMessage(AudioMsg As clAudioMessage) Handles csSchaltplanEditor.ExecuteAudioMessage
        Try
            ' The form's Name is passed along with the message. Because this is Async Sub, the
            ' handler returns to the editor at the first unfinished await, and errors from the
            ' awaited call are still caught here.
            Await clsAudioTools.ExecuteAudioMessage(Name, AudioMsg)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


End Class
