' Edits one camera's settings in a dialog. The Cam setter copies the camera's fields into the
' controls and puts every camera in WebCam into edit mode. btn_Ok copies the control values back
' onto m_Cam, refreshes the selected row in public_frmWeb.LV_WebCam and writes the cameras and the
' dialog bounds to the registry. Window and light regions, and time programs, act on the camera
' selected in that list, which is found by name through getCamId4Name, not on m_Cam. Cam must be
' set before the form loads, since the Load handler reads m_Cam.RaumName, and the Closing handler
' switches edit mode off again for every camera.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Newtonsoft.Json

Public Class frmEditCamProperties

    ''' <summary>
    ''' Camera being edited; btn_Ok and several change handlers (history check box, window and light
    ''' names) write straight into this object.
    ''' </summary>
    Private Property m_Cam As clsCamera

    ''' <summary>
    ''' Die im Dialog bearbeitete Kamera
    ''' </summary>
    Friend Property Cam As clsCamera
        Get
            Return m_Cam
        End Get
        Set(value As clsCamera)
            Try
                m_Cam = value

                ' With no camera every control is blanked, but the compare level gets "0" instead
                ' of an empty string, which Single.Parse in btn_Ok can still read.
                If IsNothing(m_Cam) Then
                    Me.txt_WebCamName.Text = ""
                    Me.txt_WebCamHost.Text = ""
                    Me.txt_WebCamUser.Text = ""
                    Me.txt_WebCamPwd.Text = ""
                    Me.cbo_WebCamRaum.Text = ""
                    Me.chk_WebCamHistoryOnOff.Checked = False
                    Me.txt_WebCamHistoryPath.Text = ""
                    Me.chk_WebCamCompare.Checked = False
                    Me.txt_WebCamCompareLevel.Text = "0"
                Else
                    Me.txt_WebCamName.Text = m_Cam.Name
                    Me.txt_WebCamHost.Text = m_Cam.Url
                    Me.txt_WebCamUser.Text = m_Cam.User
                    Me.txt_WebCamPwd.Text = m_Cam.Pwd
                    Me.cbo_WebCamRaum.Text = m_Cam.RaumName
                    Me.chk_WebCamHistoryOnOff.Checked = m_Cam.HistoryOnOff
                    Me.txt_WebCamHistoryPath.Text = m_Cam.HistoryPath
                    ' Numbers are shown as text; btn_Ok reads them back through Val, so text that
                    ' does not start with a digit becomes 0.
                    Me.txt_WebCamHistoryInterval.Text = m_Cam.HistoryInterval.ToString
                    Me.txt_WebCamHistoryCount.Text = m_Cam.HistoryCount.ToString
                    Me.chk_WebCamCompare.Checked = m_Cam.CompareOnOff
                    Me.txt_WebCamCompareLevel.Text = m_Cam.CompareLevel.ToString

                    ' Alle Kameras in den Bearbeitungsmodus setzen
                    For Each obj As clsCamera In WebCam
                        ' Every camera in the global WebCam collection is switched, not only the
                        ' edited one; frmEditCamProperties_Closing resets all of them to False.
                        obj.EditMode = True
                    Next
                End If

            Catch ex As Exception
                ' The setter does not rethrow, so a failure partway through leaves some controls
                ' filled from the new camera and the rest with their old values.
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Wird beim Laden des Dialogs ausgeführt
    ''' </summary>
    Private Sub frmEditCamProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Dim Par As clRaumParameter
            Dim JSONString As String

            ' Einträge in die Raum-Liste übernehmen
            Me.cbo_WebCamRaum.Items.Add("")
            ' The empty first entry allows "no room"; updLichtFensterCBOs treats an empty room
            ' text as "show every window and light".
            For Each Par In RaumPar
                Me.cbo_WebCamRaum.Items.Add(Par.Name)
            Next

            ' Aktuell gewählten Raum auswählen
            Me.cbo_WebCamRaum.Text = m_Cam.RaumName

            ' Gespeicherte Fensterposition aus der Registry lesen            
            JSONString = readRegistryValue(Of String)("System\WebCam", "WebCamDialog", "")
            ' The value is the JSON of a Rectangle written by btn_Ok; with no stored value the
            ' designer bounds stay, and malformed JSON throws into the catch, again leaving the
            ' designer bounds.
            If Not String.IsNullOrEmpty(JSONString) Then
                Me.Bounds = JsonConvert.DeserializeObject(Of Drawing.Rectangle)(JSONString)
            End If


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Wird ausgeführt, wenn die Größe des Dialogs geändert wurde
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try

            ' Comboboxen breit halten
            Me.grb_WebCamFenster.Width = CInt((Me.Width - 33) / 2)
            ' Both group boxes share the width left after a 33-pixel allowance; for a 500-pixel
            ' form the window group gets CInt(467 / 2) = 234 (233.5 rounds to even), the light
            ' group starts 11 pixels to its right and gets 467 - 234 = 233, so together they
            ' always cover Width - 33.
            Me.grb_WebCamLicht.Left = Me.grb_WebCamFenster.Right + 11
            Me.grb_WebCamLicht.Width = Me.Width - 33 - Me.grb_WebCamFenster.Width


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Wird ausgeführt, wenn der Button "Netzwerk Scan starten" geklickt wurde
    ''' </summary>
    Private Sub btn_ScanNetwork_Click(sender As Object, e As EventArgs) Handles btn_ScanNetwork.Click
        Try


            Using f As New frmNetScanner(False, False)
                If f.ShowDialog() = DialogResult.OK Then
                    ' The scanned host fills both the host and the name field; the name can then
                    ' be edited by hand.
                    Me.txt_WebCamHost.Text = f.Host
                    Me.txt_WebCamName.Text = f.Host
                End If
                ' Runs whether or not a host was picked, so this dialog returns to the front after
                ' the scanner closes.
                ApplicationBringToFront()
                Me.BringToFront()
            End Using


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Wird ausgeführt, wenn der "Info-Button" geklickt wurde
    ''' </summary>
    Private Sub btn_WebCamIPInfo_Click(sender As Object, e As EventArgs) Handles btn_WebCamIPInfo.Click
        Dim Info As String

        Info = "Um aus dem Internet auf die Camera zugreifen zu können," & vbCrLf &
                "muss in Ihrem Router eine Port-Weiterleitung eingerichtet" & vbCrLf &
                "sein. Die entsprechende Adresse muss hier eingetragen werden." & vbCrLf &
                "Beispiel: http://www.meinzuhause.example:90"

        MessageBox.Show(Info)
    End Sub

    Private Sub txt_WebCamHistoryIntervall_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_WebCamHistoryInterval.KeyPress
        ' Keystroke filtering only; pasted text still reaches btn_Ok, where Val keeps just the
        ' leading number.
        Call onlyNumeric(e, "")
    End Sub

    Private Sub txt_WebCamHistoryCount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_WebCamHistoryCount.KeyPress
        Call onlyNumeric(e, "")
    End Sub

    ''' <summary>
    ''' Wird ausgeführt, wenn der "Historien Pfad"-Button geklickt wurde
    ''' </summary>
    Private Sub btn_WebCamHistoryPath_Click(sender As Object, e As EventArgs) Handles btn_WebCamHistoryPath.Click
        Try
            Using F As New System.Windows.Forms.FolderBrowserDialog()
                Dim Path As String

                If F.ShowDialog() = DialogResult.OK Then
                    Path = F.SelectedPath
                    ' In VB a string compared with Nothing equals the empty string, so both an
                    ' empty and a Nothing path are ignored.
                    If Not Path = Nothing Then
                        Me.txt_WebCamHistoryPath.Text = Path
                    End If
                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
            ' Unlike the other handlers, this one also shows the error text to the user.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Der Benutzer hat das Erfassen der Bewegung an der Kamera ein- oder ausgeschaltet
    ''' </summary>
    Private Sub chk_WebCamCompare_CheckedChanged(sender As Object, e As EventArgs) Handles chk_WebCamCompare.CheckedChanged
        Try

            Dim onOff As Boolean

            onOff = Me.chk_WebCamCompare.Checked
            ' CheckedChanged fires only on an actual change, so when the Cam setter loads a camera
            ' whose compare flag equals the current check state, these controls keep their
            ' previous enabled state.
            Me.txt_WebCamCompareLevel.Enabled = onOff
            Me.LabWebCamCompareInfoHeader.Enabled = onOff
            Me.LabWebCamCompareInfo.Enabled = onOff


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_WebCamRaum_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_WebCamRaum.SelectedIndexChanged
        ' Rebuilds the window and light lists filtered to the newly chosen room.
        Call updLichtFensterCBOs()
    End Sub

    Private Sub btn_WebCamFensterAdd_Click(sender As Object, e As EventArgs) Handles btn_WebCamFensterAdd.Click
        Try

            Dim CamId As Integer
            Dim SelCam As clsCamera

            ' Without a selected row in the main list there is no camera to add a window to, so
            ' nothing happens.
            If public_frmWeb.LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            ' Index der aktuellen Kamera bestimmen
            CamId = public_frmWeb.getCamId4Name(public_frmWeb.LV_WebCam.SelectedItems(0).Text)

            ' Aktuell markierte Kamera lesen
            SelCam = WebCam(CamId)
            ' Infolabel überschreiben
            SelCam.CompareInfo = Me.LabWebCamCompareInfo

            ' Fenster mit Defaultparametern hinzufügen
            Dim Fenster As New clsCamera.clWebCamFenster()
            ' The window takes whatever text the window combo shows, which may be the empty first
            ' entry.
            Fenster.Name = Me.cbo_WebCamFenster.Text

            Fenster.Path = New GraphicsPath()
            ' Every new window starts as the same rectangle: top-left corner (100,100), 100 wide
            ' and 200 high.
            Fenster.Path.AddRectangle(New Rectangle(100, 100, 100, 200))
            ' After Add the new window is the last entry, so Count - 1 is its index; with two
            ' existing windows it becomes index 2 and is then selected on its own.
            SelCam.Fenster.Add(Fenster)

            ' Neu hinzugefügtes Fenster solo selektieren
            SelCam.setSelectedFenster(SelCam.Fenster.Count - 1)

            ' Bearbeitete Cam zurückschreiben
            WebCam(CamId) = SelCam

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamFensterDel_Click(sender As Object, e As EventArgs) Handles btn_WebCamFensterDel.Click
        Try

            Dim CamId As Integer

            If public_frmWeb.LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            ' Index der aktuellen Kamera bestimmen
            CamId = public_frmWeb.getCamId4Name(public_frmWeb.LV_WebCam.SelectedItems(0).Text)

            ' Selektiertes Fenster löschen
            WebCam(CamId).DeleteSelectedFenster()


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_WebCamFenster_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_WebCamFenster.SelectedIndexChanged
        Try
            ' The name is passed to m_Cam at once, independent of OK or Cancel.
            m_Cam.setFensterName(Me.cbo_WebCamFenster.Text)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_WebCamLicht_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_WebCamLicht.SelectedIndexChanged
        Try
            ' Like the window name, the light name is passed to m_Cam immediately and is not
            ' undone by Cancel.
            m_Cam.setLichtName(Me.cbo_WebCamLicht.Text)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selects in the main list the row whose text equals the clicked camera's name. Only the first
    ''' match is selected; if no row matches, the list ends up with no selection and the add and
    ''' delete handlers here then do nothing.
    ''' </summary>
    Friend Sub WebCam_Click(Sender As clsCamera, e As EventArgs)
        Try
            ' Aktuelle Markierung verwerfen
            public_frmWeb.LV_WebCam.SelectedItems.Clear()

            For Each Item As ListViewItem In public_frmWeb.LV_WebCam.Items
                If Item.Text = Sender.Name Then
                    Item.Selected = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamLichtAdd_Click(sender As Object, e As EventArgs) Handles btn_WebCamLichtAdd.Click
        Try

            Dim CamId As Integer
            Dim Par As clLichtParameter
            Dim SelCam As clsCamera

            If public_frmWeb.LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            ' Index der aktuellen Kamera bestimmen
            CamId = public_frmWeb.getCamId4Name(public_frmWeb.LV_WebCam.SelectedItems(0).Text)

            ' Aktuell markierte Kamera lesen
            SelCam = WebCam(CamId)
            ' Infolabel überschreiben
            SelCam.CompareInfo = Me.LabWebCamCompareInfo

            ' Licht mit Defaultparametern hinzufügen
            Dim Licht As New clsCamera.clWebCamLicht()
            Licht.Name = Me.cbo_WebCamLicht.Text

            ' Lichtparameter holen
            Par = getLichtPar4Name(Licht.Name)
            Licht.Path = New GraphicsPath()
            ' New lights start as a 100 by 100 square from (200,100) to (300,200), directly to the
            ' right of the upper half of a new window's rectangle.
            Licht.Path.AddPolygon({New Point(200, 100), New Point(300, 100), New Point(300, 200), New Point(200, 200)})
            ' As with windows, Count - 1 after Add is the new light's index, which is then
            ' selected on its own.
            SelCam.Licht.Add(Licht)

            ' Neu hinzugefügtes Licht solo selektieren
            SelCam.setSelectedLicht(SelCam.Licht.Count - 1)

            ' Bearbeitete Cam zurückschreiben
            WebCam(CamId) = SelCam


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamLichtDel_Click(sender As Object, e As EventArgs) Handles btn_WebCamLichtDel.Click
        Try

            Dim CamId As Integer

            If public_frmWeb.LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            ' Index der aktuellen Kamera bestimmen
            CamId = public_frmWeb.getCamId4Name(public_frmWeb.LV_WebCam.SelectedItems(0).Text)

            ' Selektiertes Licht löschen
            WebCam(CamId).DeleteSelectedLicht()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is global, takes effect at once and is stored as "True" or "False" text, whether
    ''' the dialog later ends with OK or Cancel.
    ''' </summary>
    Private Sub chk_WebCamShowName_CheckedChanged(sender As Object, e As EventArgs) Handles chk_WebCamShowName.CheckedChanged
        Try

            ' Anzeige-Modus übernehmen
            WebCamShowName = chk_WebCamShowName.Checked
            ' Modus in die Registry speichern
            writeRegistryValue("System\WebCam", "WebCamShowName", WebCamShowName.ToString, False)


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_Ok_Click(sender As Object, e As EventArgs) Handles btn_Ok.Click
        Try

            ' Abspeichern der Werte
            m_Cam.Name = Me.txt_WebCamName.Text
            m_Cam.Url = Me.txt_WebCamHost.Text
            m_Cam.User = Me.txt_WebCamUser.Text
            m_Cam.Pwd = Me.txt_WebCamPwd.Text
            m_Cam.RaumName = Me.cbo_WebCamRaum.Text
            m_Cam.HistoryOnOff = Me.chk_WebCamHistoryOnOff.Checked
            m_Cam.HistoryPath = Me.txt_WebCamHistoryPath.Text
            ' Val reads the leading number and gives 0 for empty text; CInt then rounds half to
            ' even, so "12.5" becomes 12 and "13.5" becomes 14.
            m_Cam.HistoryInterval = CInt(Val(Me.txt_WebCamHistoryInterval.Text))
            m_Cam.HistoryCount = CInt(Val(Me.txt_WebCamHistoryCount.Text))
            m_Cam.CompareOnOff = Me.chk_WebCamCompare.Checked
            ' Single.Parse uses the current culture and throws on empty or non-numeric text; the
            ' catch then skips the list update and both registry writes, while the fields assigned
            ' above stay on m_Cam and the dialog still closes, because Close is called after the
            ' Try block.
            m_Cam.CompareLevel = Single.Parse(Me.txt_WebCamCompareLevel.Text)

            ' Listeneinträge aktualisieren
            If public_frmWeb.LV_WebCam.SelectedItems.Count = 1 Then
                ' The row is updated only when exactly one row is selected; columns 1 to 3 hold
                ' the history flag, interval and count.
                With public_frmWeb.LV_WebCam.SelectedItems(0)
                    .Text = Cam.Name
                    .SubItems(1).Text = Cam.HistoryOnOff.ToString
                    .SubItems(2).Text = Cam.HistoryInterval.ToString
                    .SubItems(3).Text = Cam.HistoryCount.ToString
                End With
            End If

            ' Die Kameras mit den neuen Werten in der Registry sichern
            writeRegWebCam()


            ' Dialog Position in Registry speichern 
            writeRegistryValue("System\WebCam", "WebCamDialog", JsonConvert.SerializeObject(Me.Bounds), False)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Dialog schließen
        Call Me.Close()
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        ' Dialog schließen ohne Werte zu übernehmen
        Close()
    End Sub


    ''' <summary>
    ''' Issues command to close the window or program and can interminately be canceled by assigning True to e.cancel in the handler.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmEditCamProperties_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Runs for OK, Cancel and the window's own close button, so edit mode is always switched
        ' off for every camera, mirroring the Cam setter.
        Try

            Dim obj As clsCamera

            For Each obj In WebCam
                obj.EditMode = False
            Next

            ApplicationBringToFront()
            MyBase.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub updLichtFensterCBOs()
        Try

            Dim Par As clFensterParameter
            Dim Par1 As clLichtParameter

            ' Fenster Combo-box leeren
            Me.cbo_WebCamFenster.Items.Clear()

            ' Fenster aus der Comboliste in die ComboBox eintragen
            Me.cbo_WebCamFenster.Items.Add("")
            ' Both lists are rebuilt from scratch with an empty first entry; with room text
            ' "Kitchen" only entries whose Raum is "Kitchen" are added, and with an empty room
            ' text all entries are added.
            For Each Par In FensterPar
                ' Filter auf gewählten Raum setzen
                If Me.cbo_WebCamRaum.Text = "" OrElse Me.cbo_WebCamRaum.Text = Par.Raum Then
                    Me.cbo_WebCamFenster.Items.Add(Par.Name)
                End If
            Next

            ' Licht Combo-box leeren
            Me.cbo_WebCamLicht.Items.Clear()

            ' Licht aus der Comboliste in die ComboBox eintragen
            Me.cbo_WebCamLicht.Items.Add("")
            For Each Par1 In LichtPar
                ' Filter auf gewählten Raum setzen
                If Me.cbo_WebCamRaum.Text = "" OrElse Me.cbo_WebCamRaum.Text = Par1.Raum Then
                    Me.cbo_WebCamLicht.Items.Add(Par1.Name)
                End If
            Next


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_WebCamHistoryOnOff_CheckedChanged(sender As Object, e As EventArgs) Handles chk_WebCamHistoryOnOff.CheckedChanged
        Dim Onoff As Boolean

        Onoff = Me.chk_WebCamHistoryOnOff.Checked
        Me.grp_WebCamHistory.Enabled = Onoff
        ' The Cam setter assigns m_Cam before it sets this check box, so this write goes to the
        ' camera just loaded; it takes effect without waiting for OK.
        m_Cam.HistoryOnOff = Onoff
    End Sub

    Private Sub btn_WebCamHistoryTime_Click(sender As Object, e As EventArgs) Handles btn_WebCamHistoryTime.Click
        Try

            Dim CamId As Integer

            If public_frmWeb.LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            ' Index der aktuellen Kamera bestimmen
            CamId = public_frmWeb.getCamId4Name(public_frmWeb.LV_WebCam.SelectedItems(0).Text)
            ' A negative index means no camera carries the selected row's name, so there is
            ' nothing to edit.
            If CamId < 0 Then Exit Sub

            ' Zeitfenster anzeigen
            Using fepz As New frmEditTimeProg
                ' Aktuelle Zeitprogramme der Kamera übergeben
                fepz.TimeCtrl.TimeProgs = WebCam(CamId).TimeProgs
                fepz.TopMost = True
                ' Accepted time programs are copied to the camera and written at once under a key
                ' built from the camera's index, e.g. index 2 gives "System\WebCam\2", so Cancel
                ' on this dialog does not undo them.
                If fepz.ShowDialog() = DialogResult.OK Then
                    ' Anpassungen in die Kamera übernehmen und sofort speichern
                    WebCam(CamId).TimeProgs = fepz.TimeCtrl.TimeProgs
                    ' Kameraspezifische Zeitprogramme in die Registry sichern
                    writeRegistryValue("System\WebCam\" & CamId.ToString, "HistoryTime", TimeProgsListToString(WebCam(CamId).TimeProgs), False)
                End If
            End Using

            ' Brings the application back to the front after the time program dialog, also when it
            ' was cancelled.
            ApplicationBringToFront()


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
