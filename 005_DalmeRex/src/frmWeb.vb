' Configures web cameras, web server users and the web server switch, persisting each change
' through registry helpers. Two overlapping panels are swapped by the optWeb radio buttons. Camera
' rows in LV_WebCam are matched to entries in the shared WebCam collection by name, so a name is
' the only link between a list row, its clsCamera and its preview PictureBox. One
' frmEditCamProperties window is reused for whichever camera is selected. User edits go through
' the floating PanelWebUserAdd editor, and lst_WebUser is rebuilt from WebUser after each add so
' that list indexes match collection indexes.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Friend Class frmWeb

    Inherits BaseForm

    ''' <summary>
    ''' One tooltip instance is reused for every "setup locked" hint shown by optWeb_DisabledClick.
    ''' </summary>
    Dim ttp As New ToolTip
    ''' <summary>
    ''' This sorter is installed as the camera list's ListViewItemSorter in Form_Load and is also
    ''' handed to LV_ColumnClick, so column clicks re-sort through this same object.
    ''' </summary>
    Private Property LV_Sorter As New ListViewColumnSorter
    ''' <summary>
    ''' False for a new user and True when editing one; btn_WebUserAdd_Click and
    ''' btn_WebUserEdit_Click set it, and btn_WebUserAddOk_Click reads it to decide between the
    ''' overwrite prompt and the replace-in-place path.
    ''' </summary>
    Private Property WebUsrCmdEditMode As Boolean
    ''' <summary>
    ''' The point inside PanelWebUserAdd where the left button went down, used as the fixed grab
    ''' offset while dragging.
    ''' </summary>
    Private Property MouseDownPos As Point
    ''' <summary>
    ''' Created up front, but it is replaced by a new instance whenever its Created flag is False,
    ''' so callers check Created before touching its controls.
    ''' </summary>
    Friend Property CamProperties As New frmEditCamProperties

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try

            ' Publishes this instance through the shared public_frmWeb reference before any other
            ' setup that might use it.
            public_frmWeb = Me

            loadImages()

            setFormGlobals(Me)

            'Move webrcam setup to same position as web setup panel
            PanelWebProg1.Bounds = PanelWebProg0.Bounds

            'bring to front
            PanelWebProg0.BringToFront()


            optWeb0.Value = True

            'define headers for Camera listview
            With LV_WebCam
                ' The sorter is attached before the columns are added, so header clicks are
                ' handled by LV_Sorter from the start.
                .ListViewItemSorter = LV_Sorter
                .Columns.Add("Name", 100)
                ' Every row needs three sub-items to fill these three extra columns;
                ' btn_WebCamAdd_Click adds three empty ones for that reason.
                .Columns.Add("Speichern", 60)
                .Columns.Add("Interval", 60)
                .Columns.Add("Anzahl", 60)
            End With

            ' Column widths read from the "System\WebCam" / "HeaderWidth" registry values
            ' overwrite the default widths set just above.
            readLVHeaderWidth(LV_WebCam, "System\WebCam", "HeaderWidth")

            csUpDownWebTimeOut.Image = My.Resources.Resources.Timer

            csOnOff_WebServer.Enabled = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub frmWeb_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' PanelWebProg1 only overlays PanelWebProg0 while their bounds match, so the copy is
        ' repeated whenever the form size changes; the preview grid is then recomputed for the new
        ' panel size.
        Try

            'Move webrcam setup  to same position as web setup panel
            PanelWebProg1.Bounds = PanelWebProg0.Bounds

            're size camera preview
            reOrderCamPreview()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub optWeb_DisabledClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWeb1.DisabledClick, optWeb0.DisabledClick
        Try
            ' The hint appears at the clicked radio button's location and disappears after 2000
            ' ms.
            ttp.Show("Setup ist gesperrt!", Me, DirectCast(sender, csRadioButton).Location, 2000)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub optWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWeb1.Click, optWeb0.Click
        Try
            ' Both panels occupy the same bounds, so bringing one to the front is enough to switch
            ' the visible page.
            If optWeb0.Value Then
                PanelWebProg0.BringToFront()
            Else
                PanelWebProg1.BringToFront()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub loadImages()
        Try
            optWeb0.BackImage = My.Resources.Resources.MainWebCamForm
            optWeb1.BackImage = My.Resources.Resources.Settings
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Locks or unlocks the user list and its Add, Edit and Delete buttons;
    ''' PanelWebUserAdd_VisibleChanged passes the inverse of the editor's visibility.
    ''' </summary>
    Private Sub setWebCtrlEnabled(ByVal en As Boolean)
        Try

            lst_WebUser.Enabled = en
            btn_WebUserAdd.Enabled = en
            btn_WebUserEdit.Enabled = en
            btn_WebUserDelete.Enabled = en

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#Region "WebCam Functions"

    Private Sub LV_WebCam_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_WebCam.DoubleClick
        ' Double-click and Return both reuse the Edit button handler, which reads the current
        ' selection itself and ignores its arguments.
        btn_WebCamEdit_Click(Nothing, Nothing)

    End Sub

    Private Sub LV_WebCam_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_WebCam.KeyDown
        Try

            With e

                Select Case .KeyCode

                    Case Keys.Delete
                        btn_WebCamDelete_Click(Nothing, Nothing)

                    Case Keys.Return
                        btn_WebCamEdit_Click(Nothing, Nothing)

                End Select

            End With

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub LV_WebCam_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_WebCam.SelectedIndexChanged
        Try

            ' The Start, Edit and Delete buttons are enabled only while at least one row is
            ' selected.
            Dim selected As Boolean = LV_WebCam.SelectedItems.Count > 0

            btn_WebCamStart.Enabled = selected
            btn_WebCamEdit.Enabled = selected
            btn_WebCamDelete.Enabled = selected

            If Not selected Then Exit Sub

            ' The properties window follows the selection only if it is already open; if no camera
            ' has the row's name, getWebCam4Name returns Nothing and that is assigned.
            If CamProperties.Created Then

                'get camera
                Dim cam As clsCamera = getWebCam4Name(LV_WebCam.SelectedItems(0).Text)

                'show parameter for selected cam
                CamProperties.Cam = cam

            End If


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub LV_WebCam_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LV_WebCam.ColumnClick

        LV_ColumnClick(LV_WebCam, LV_Sorter, e)

    End Sub


    Private Sub btn_WebCamAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebCamAdd.Click
        Try

            Dim item As ListViewItem

            ' Clearing the selection first leaves the new row as the only selected item.
            LV_WebCam.SelectedItems.Clear()

            'next free name
            item = New ListViewItem(getFreeName("Kamera ", LV_WebCam.Items))

            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.Selected = True

            LV_WebCam.Items.Add(item)

            ' New cameras start with empty connection data, history and compare off, and
            ' CompareLevel 10; the PictureBox is parented to PanelCamPreview at once so
            ' reOrderCamPreview can place it.
            Dim Cam As New clsCamera() With {.Name = item.Text, _
                                   .Url = "", _
                                   .User = "", _
                                   .Pwd = "", _
                                   .HistoryOnOff = False, _
                                   .HistoryPath = "", _
                                   .CompareOnOff = False, _
                                   .CompareLevel = 10, _
                                   .PicBox = New PictureBox() With {.Parent = Me.PanelCamPreview, _
                                                                    .Visible = True}}

            With Cam
                ' These six handlers must match the RemoveHandler calls in btn_WebCamDelete_Click;
                ' SensorChanged is routed to the options form rather than to this form.
                AddHandler .SensorChanged, AddressOf public_frmOption.WebCam_SensorChanged
                AddHandler .setFensterPos, AddressOf WebCam_setFensterPos
                AddHandler .selectedFensterChanged, AddressOf WebCam_selectedFensterChanged
                AddHandler .setLichtOnOff, AddressOf WebCam_setLichtOnOff
                AddHandler .selectedLichtChanged, AddressOf WebCam_selectedLichtChanged
                AddHandler .Click, AddressOf WebCam_Click
                
                ' A properties window that has been closed and disposed is no longer Created, so a
                ' fresh one is built before it is shown.
                If Not CamProperties.Created Then
                    CamProperties = New frmEditCamProperties
                End If
                CamProperties.Cam = Cam
                CamProperties.Show()

            End With

            ' The camera is added to the collection before the layout pass so that its PictureBox
            ' is included in the grid, and the registry is written last so the saved data includes
            ' the new entry.
            WebCam.Add(Cam)

            'refresh preview
            reOrderCamPreview()

            'save to registry
            writeRegWebCam()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebCamEdit.Click
        Try
            If LV_WebCam.SelectedItems.Count = 0 Then Exit Sub
            ' Lookup is by the row's text; when no camera has that name, nothing is shown.
            Dim Cam As clsCamera = getWebCam4Name(LV_WebCam.SelectedItems(0).Text)
            If Not IsNothing(Cam) Then
                If Not CamProperties.Created Then
                    CamProperties = New frmEditCamProperties
                End If
                CamProperties.Cam = Cam
                CamProperties.Show()
            End If
            writeRegWebCam()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebCamDelete.Click
        Try
            Dim Text As String
            Dim Names As List(Of String)

            If LV_WebCam.SelectedItems.Count = 0 Then Exit Sub

            'collect item names
            Names = New List(Of String)
            For Each item As ListViewItem In LV_WebCam.SelectedItems
                Names.Add(item.Text)
            Next

            'no item selected
            If Names.Count = 0 Then Exit Sub

            If Names.Count = 1 Then
                Text = "Soll Kamera " & Names(0) & " gelöscht werden?"
            Else
                ' Example: with three rows selected the prompt reads "Sollen 3 Kameras gelöscht
                ' werden?".
                Text = "Sollen " & Names.Count.ToString & " Kameras gelöscht werden?"
            End If

            If MessageBox.Show(Text, "Achtung", MessageBoxButtons.OKCancel) = DialogResult.OK Then

                'delete cam from collection
                For Each s As String In Names

                    ' For each name the collection is searched from the end and only the first
                    ' match is removed (Exit For); handlers are detached, the PictureBox is taken
                    ' off the preview panel and the camera disposed before it leaves the
                    ' collection.
                    For i As Integer = WebCam.Count - 1 To 0 Step -1
                        If WebCam(i).Name = s Then
                            With WebCam(i)

                                RemoveHandler .SensorChanged, AddressOf public_frmOption.WebCam_SensorChanged
                                RemoveHandler .setFensterPos, AddressOf WebCam_setFensterPos
                                RemoveHandler .selectedFensterChanged, AddressOf WebCam_selectedFensterChanged
                                RemoveHandler .setLichtOnOff, AddressOf WebCam_setLichtOnOff
                                RemoveHandler .selectedLichtChanged, AddressOf WebCam_selectedLichtChanged
                                RemoveHandler .Click, AddressOf WebCam_Click

                                PanelCamPreview.Controls.Remove(.PicBox)
                                .Dispose()
                                WebCam.RemoveAt(i)
                            End With
                            Exit For
                        End If
                    Next

                Next

                'delete cam from list
                Do While LV_WebCam.SelectedItems.Count > 0
                    ' Removing a row also removes it from SelectedItems, so index 0 is removed
                    ' repeatedly until the selection is empty.
                    LV_WebCam.SelectedItems(0).Remove()
                Loop

                'refresh preview
                reOrderCamPreview()

                'save to registry
                writeRegWebCam()

            End If

            'focus to listview
            LV_WebCam.Focus()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebCamStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebCamStart.Click
        Dim index As Integer
        Dim Cam As clsCamera
        Try

            ' With no row selected every camera is started; otherwise only the selected ones, each
            ' found by name through getCamId4Name.
            If LV_WebCam.SelectedItems.Count = 0 Then
                For Each Cam In WebCam
                    Cam.StartDevice(True)
                Next
            Else
                For Each item As ListViewItem In LV_WebCam.SelectedItems
                    index = getCamId4Name(item.Text)
                    Cam = WebCam(index)
                    Cam.StartDevice(True)
                Next
            End If

        Catch ex As Exception
            storeException(ex, Nothing)

            ' On failure the exception text is painted into the first selected camera's preview,
            ' centred. Example: a 320x240 box and text measuring 200x16 give the point (60, 112).
            ' Drawing through CreateGraphics is not retained, so the next repaint of the box
            ' erases it.
            If LV_WebCam.SelectedItems.Count > 0 Then
                index = getCamId4Name(LV_WebCam.SelectedItems(0).Text)
                Cam = WebCam(index)

                With Cam.PicBox.CreateGraphics()
                    Dim t As String = ex.Message
                    Dim f As New Font("Arial", 10)
                    Dim s As SizeF = .MeasureString(t, f)
                    Dim p As New Point(CInt((Cam.PicBox.Width - s.Width) / 2), CInt((Cam.PicBox.Height - s.Height) / 2))
                    .DrawString(t, f, Brushes.White, p)
                    f.Dispose()
                    .Dispose()
                End With
            End If
        End Try
    End Sub

    Private Sub btn_WebCamStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebCamStop.Click
        Try

            ' Mirrors btn_WebCamStart_Click: no selection stops all cameras, otherwise only the
            ' selected ones.
            If LV_WebCam.SelectedItems.Count = 0 Then
                For Each Cam As clsCamera In WebCam
                    Cam.StopDevice()
                Next
            Else
                For Each item As ListViewItem In LV_WebCam.SelectedItems
                    Dim id As Integer = getCamId4Name(item.Text)
                    Dim Cam As clsCamera = WebCam(id)
                    Cam.StopDevice()
                Next
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a Fenster clears the Licht combo and disables its delete button, so only one kind
    ''' of entry is active at a time; Fenster delete is enabled only for an ID of zero or more.
    ''' </summary>
    Friend Sub WebCam_selectedFensterChanged(ByVal FensterName As String, ID As Integer)
        Try
            If CamProperties.Created Then
                CamProperties.cbo_WebCamFenster.Text = FensterName
                CamProperties.cbo_WebCamLicht.Text = ""
                CamProperties.btn_WebCamLichtDel.Enabled = False
                CamProperties.btn_WebCamFensterDel.Enabled = ID >= 0
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of WebCam_selectedFensterChanged with the roles of Licht and Fenster swapped.
    ''' </summary>
    Friend Sub WebCam_selectedLichtChanged(ByVal LichtName As String, ID As Integer)
        Try

            If CamProperties.Created Then
                CamProperties.cbo_WebCamLicht.Text = LichtName
                CamProperties.cbo_WebCamFenster.Text = ""
                CamProperties.btn_WebCamFensterDel.Enabled = False
                CamProperties.btn_WebCamLichtDel.Enabled = ID >= 0
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clicking a camera preview selects its row by name; that selection raises
    ''' SelectedIndexChanged, which updates the buttons and the properties window.
    ''' </summary>
    Friend Sub WebCam_Click(Sender As clsCamera, e As EventArgs)
        Try
            LV_WebCam.SelectedItems.Clear()
            For Each item As ListViewItem In LV_WebCam.Items
                If item.Text = Sender.Name Then
                    item.Selected = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Only running cameras are stopped, but CompareInfo is cleared on every camera, running or
    ''' not.
    ''' </summary>
    Public Sub stopWebCams()

        Try

            For Each Cam As clsCamera In WebCam
                With Cam
                    If .isRunning Then .StopDevice()
                    .CompareInfo = Nothing
                End With
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the index of the first camera whose name matches exactly (case-sensitive), or -1
    ''' when none matches or the search throws.
    ''' </summary>
    Friend Function getCamId4Name(ByVal Name As String) As Integer
        Try
            For i As Integer = 0 To WebCam.Count - 1
                If WebCam(i).Name = Name Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Lays the preview boxes out in a grid sized by camera count, with 5-pixel gaps, and enables
    ''' Add only below nine cameras.
    ''' </summary>
    Private Sub reOrderCamPreview()

        Try

            Dim fHor, fVer As Integer

            Select Case WebCam.Count
                ' With no cameras nothing is laid out, and the Add button is enabled again.
                Case 0
                    btn_WebCamAdd.Enabled = True
                    Exit Sub
                Case 1
                    fHor = 1
                    fVer = 1
                Case 2
                    fHor = 2
                    fVer = 1
                Case 3, 4
                    fHor = 2
                    fVer = 2
                Case 5, 6
                    fHor = 3
                    fVer = 2
                Case 7, 8, 9
                    fHor = 3
                    fVer = 3
                Case Else
                    ' Above nine cameras each box gets the full panel size; because every box then
                    ' overflows the row, each is stacked below the previous one.
                    fHor = 1
                    fVer = 1
            End Select

            ' Cell size is the panel share minus the gaps. Example: five cameras in a 600x400
            ' panel give a 3x2 grid, w = 200 - 10 = 190 and h = 200 - 5 = 195.
            Dim w As Integer = CInt(PanelCamPreview.Width / fHor) - (fHor - 1) * 5
            Dim h As Integer = CInt(PanelCamPreview.Height / fVer) - (fVer - 1) * 5

            'move cams
            Dim posX As Integer = 0
            Dim posY As Integer = 0
            For i As Integer = 0 To WebCam.Count - 1

                ' Wraps to the next row when the next box would run past the panel edge.
                ' Continuing the example, boxes go to x = 0, 195 and 390, and the fourth would end
                ' at 775 > 600, so it starts at (0, 200).
                If (posX + w) > PanelCamPreview.Width Then
                    posX = 0
                    posY += h + 5
                End If
                WebCam(i).PicBox.Width = w
                WebCam(i).PicBox.Height = h
                WebCam(i).PicBox.Left = posX
                WebCam(i).PicBox.Top = posY

                posX += w + 5

            Next

            btn_WebCamAdd.Enabled = WebCam.Count < 9

            PanelCamPreview.Refresh()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same name match as getCamId4Name but returns the camera object, or Nothing when no camera
    ''' matches.
    ''' </summary>
    Private Function getWebCam4Name(ByVal Name As String) As clsCamera
        Try
            For Each Cam As clsCamera In WebCam
                If Cam.Name = Name Then Return Cam
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Private Sub csUpDownWebTimeOut_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles csUpDownWebTimeOut.Changed
        Try
            ' CInt rounds the control's value to a whole number; the global is updated first and
            ' then stored as text under WebServer/TimeOutWebAccess.
            WebAccessTimeOut = CInt(csUpDownWebTimeOut.Value)
            writeRegistryValue("WebServer", "TimeOutWebAccess", WebAccessTimeOut.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebUserAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebUserAdd.Click
        ' Add mode leaves the editor fields as they are; the editor panel's VisibleChanged handler
        ' centres it and locks the list.
        WebUsrCmdEditMode = False
        PanelWebUserAdd.Visible = True
        txt_WebUserName.Focus()
    End Sub

    Private Sub btn_WebUserDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebUserDelete.Click
        Try
            Dim i, Index As Integer

            Index = lst_WebUser.SelectedIndex
            ' Does nothing when no user is selected.
            If Index = -1 Then Exit Sub

            'delete from collection
            For i = 0 To WebUser.Count - 1
                ' The first user whose name equals the list text exactly is removed; the list row
                ' is then removed by its own index.
                If WebUser.Item(i).Name = lst_WebUser.SelectedItem.ToString Then
                    WebUser.RemoveAt(i)
                    Exit For
                End If
            Next

            'delete from userlist
            lst_WebUser.Items.RemoveAt(Index)

            'clear fields
            txt_WebUserName.Text = ""
            txt_WebUserPwd.Text = ""
            txt_WebUserPwd2.Text = ""

            'save users to Registry
            writeRegWebServer(False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebUserAddOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebUserAddOk.Click
        Try
            Dim i As Integer
            Dim User As New tWebUser

            ' Blank names are ignored silently; both password boxes must be equal before anything
            ' changes.
            If txt_WebUserName.Text.Trim = "" Then Exit Sub
            If txt_WebUserPwd.Text <> txt_WebUserPwd2.Text Then
                MessageBox.Show("Passwörter sind unterschiedlich!", "Passwort", MessageBoxButtons.OK)
                Exit Sub
            End If

            User.Name = txt_WebUserName.Text
            User.PWD = txt_WebUserPwd.Text

            ' In edit mode the list index is used as the collection index, which holds because the
            ' list is always rebuilt from WebUser in order. Example: with users A, B, C, renaming
            ' B to "a" is rejected (case-insensitive clash with index 0), while renaming it to D
            ' gives A, C, D, because the edited user is re-added at the end.
            If WebUsrCmdEditMode Then
                'check if another user already has this name
                For i = 0 To WebUser.Count - 1
                    If i <> lst_WebUser.SelectedIndex AndAlso WebUser(i).Name.ToLower = User.Name.ToLower Then
                        MessageBox.Show("Name existiert bereits!", "WebUser", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                Next
                'when editing remove old
                WebUser.RemoveAt(lst_WebUser.SelectedIndex)
            Else
                'check if user already exists
                For i = 0 To WebUser.Count - 1
                    ' A new name equal to an existing one, ignoring case, may replace that user
                    ' after confirmation; cancelling closes the editor without changes.
                    If WebUser(i).Name.ToLower = User.Name.ToLower Then
                        If MessageBox.Show("Name existiert bereits, überschreiben?", "WebUser", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                            WebUser.RemoveAt(i)
                            Exit For
                        Else
                            PanelWebUserAdd.Visible = False
                            Exit Sub
                        End If
                    End If
                Next
            End If

            'add user to collection
            WebUser.Add(User)

            'fill listbox
            lst_WebUser.Items.Clear()
            For i = 0 To WebUser.Count - 1
                lst_WebUser.Items.Add(WebUser.Item(i).Name)
            Next

            PanelWebUserAdd.Visible = False

            'save users to Registry
            writeRegWebServer(False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_WebUserAddCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebUserAddCancel.Click
        ' Hiding the panel raises VisibleChanged, which unlocks the user controls again.
        PanelWebUserAdd.Visible = False
    End Sub

    ''' <summary>
    ''' Also bound to double-clicking the list; it loads name and password into the editor and
    ''' switches to edit mode.
    ''' </summary>
    Private Sub btn_WebUserEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WebUserEdit.Click, lst_WebUser.DoubleClick
        Try
            Dim Index As Integer
            Dim i As Integer

            Index = lst_WebUser.SelectedIndex
            If Index = -1 Then Exit Sub

            WebUsrCmdEditMode = True

            For i = 0 To WebUser.Count - 1
                If WebUser.Item(i).Name = lst_WebUser.SelectedItem.ToString Then
                    txt_WebUserName.Text = WebUser.Item(i).Name
                    txt_WebUserPwd.Text = WebUser.Item(i).PWD
                    txt_WebUserPwd2.Text = WebUser.Item(i).PWD
                End If
            Next
            PanelWebUserAdd.Visible = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PanelWebUserAdd_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelWebUserAdd.VisibleChanged
        Try
            With CType(sender, Panel)
                ' The editor is centred within its current parent's size, the user controls are
                ' locked while it is visible, and it is then moved onto the form itself and to the
                ' front so it floats over the setup panels.
                If Not IsNothing(.Parent) Then
                    .Location = New Point(CInt((.Parent.Width - .Width) / 2), CInt((.Parent.Height - .Height) / 2))
                    'disable setup control
                    setWebCtrlEnabled(Not .Visible)
                    .Parent = Me
                    .BringToFront()
                End If
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub PanelWebUserAdd_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelWebUserAdd.MouseDown
        MouseDownPos = e.Location
    End Sub

    Private Sub PanelWebUserAdd_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelWebUserAdd.MouseMove
        Try


            If e.Button <> MouseButtons.Left Then Exit Sub

            With DirectCast(sender, Panel)
                ' New position is the old position plus the mouse travel from the grab point.
                ' Example: Left 100, grabbed at x = 20, mouse now at x = 35 gives dX = 115.
                Dim dX As Integer = .Left + e.X - MouseDownPos.X
                Dim dY As Integer = .Top + e.Y - MouseDownPos.Y

                ' The position is passed to setLimit with bounds 0 and the form size minus the
                ' panel size in each direction.
                setLimit(dX, 0, Me.Width - .Width)
                setLimit(dY, 0, Me.Height - .Height)

                .Location = New Point(dX, dY)
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub lst_WebRequests_DoubleClick(sender As Object, e As EventArgs) Handles lst_WebRequests.DoubleClick
        Try
            ' Offers to save the request log, with a default file name built from the current time
            ' down to the second.
            SaveDialogListBox(lst_WebRequests, "LogFile|*.log", "WebRequest_" & Format(Now, "yyyy-MM-dd-HH-mm_ss"))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_WebServer_Change(sender As Object, e As EventArgs) Handles csOnOff_WebServer.Change
        Try

            ' Label and server state both follow the switch value; WebServerStart reports failure
            ' as a non-empty message, and an empty or null result means no error is shown.
            csOnOff_WebServer.TextLabel = If(csOnOff_WebServer.Value, "WebServer Ein", "WebServer Aus")

            If csOnOff_WebServer.Value Then

                'start web server 
                Dim errMessage As String = WebServerStart()
                If Not String.IsNullOrEmpty(errMessage) Then
                    MessageBox.Show(errMessage, "WebServer", MessageBoxButtons.OK)
                End If

            Else

                WebServerStop()

            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_WebServer_Click(sender As Object, e As EventArgs) Handles csOnOff_WebServer.Click

        ' The switch state is written to the registry in this handler rather than in the Change
        ' handler.
        writeRegistryValue("WebServer", "OnOff", CStr(csOnOff_WebServer.Value), False)

    End Sub

    Friend Sub setFocusedCam(ByVal ref As clReferenzObject)

        Try

            ' Returns without action when the reference or its Source is Nothing; a Source that
            ' cannot be cast to clsCamera throws inside the Try and is passed to storeException.
            If ref Is Nothing Then Exit Sub

            Dim Cam As clsCamera = CType(ref.Source, clsCamera)
            If Cam Is Nothing Then Exit Sub

            ' Finds the first row whose text equals the camera name, makes it the only selection,
            ' focuses it and scrolls it into view, then opens the properties window through the
            ' Edit handler.
            Dim itm As ListViewItem = LV_WebCam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Text = Cam.Name)

            If Not itm Is Nothing Then
                LV_WebCam.SelectedItems.Clear()
                itm.Selected = True
                itm.Focused = True
                itm.EnsureVisible()

                'show camera properties
                btn_WebCamEdit_Click(Nothing, Nothing)

            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

End Class
