Imports System.IO

''' <summary>
''' Controller Options GUI Control: the controllers with their actors and sensors. The port map
''' (csDalmeRex) of the selected controller is shown beside it by frmOption.
''' </summary>
Public Class csOptionController

    ''' <summary>
    ''' setSMController and readController are raised together by selectController. readController
    ''' is also raised alone by the Read button and after a firmware update.
    ''' </summary>
    Public Event setSMController(ByVal ctrl As clSMController)
    Public Event readController(ByVal ctrl As clSMController, ByVal setServerPort As Boolean)
    ''' <summary>
    ''' The three show events are raised when the user selects an actor or sensor in the lists, so
    ''' the port map can mark the matching port.
    ''' </summary>
    Public Event showActivInport(ByVal port As Integer)
    Public Event showActivOutport(ByVal port As Integer)
    Public Event showActivMotor(ByVal motor As Integer)
    ''' <summary>
    ''' This is raised after every rebuild of the controller list. It carries the names in
    ''' SMController order, not the on-screen sort order.
    ''' </summary>
    Public Event ControllerListChanged(ByVal lst As List(Of String))

    ''' <summary>
    ''' These values serve as SubItems indices, and the Load handler adds the columns in this same
    ''' order. Activ (0) is the item's own text and shows only the check box.
    ''' </summary>
    Private Enum eLVControllerSubItems
        Activ = 0
        Host
        Version
        Hardware
        WifiSignal
        IP
    End Enum
    ''' <summary>
    ''' These must match the column order set up for LV_Aktor in the Load handler.
    ''' </summary>
    Private Enum eLVAktorSubItems
        Name = 0
        Port
        Funktion
        Status
    End Enum
    ''' <summary>
    ''' These must match the column order set up for LV_Sensor in the Load handler.
    ''' </summary>
    Private Enum eLVSensorSubItems
        Name = 0
        Port
        OneWireID
        Funktion
        Kennlinie
        Tarif
        Wert
    End Enum

    ''' <summary>
    ''' The controller selected in LV_Controller; its actors and sensors are listed below it.
    ''' </summary>
    Friend ReadOnly Property CurrentController As clSMController
        Get
            Return m_Controller
        End Get
    End Property

    ''' <summary>
    ''' This is the selected controller. It is Nothing before the first selection and after a
    ''' delete, and most buttons then do nothing.
    ''' </summary>
    Private Property m_Controller As clSMController = Nothing
    ''' <summary>
    ''' This is True while refresh_LV_Controller rebuilds the list. Adding checked or selected items
    ''' then does not write Activ back or trigger a re-read.
    ''' </summary>
    Private Property m_FillList As Boolean = False
    Private Property m_MapSelect As Boolean = False ' a list selection made by a port-map click leaves the map's own selection
    ''' <summary>
    ''' The controller list starts sorted by Host, ascending. sort_LV_Controller applies this sorter
    ''' after each rebuild.
    ''' </summary>
    Private Property LV_ControllerSorter As New ListViewColumnSorter With {.SortColumn = eLVControllerSubItems.Host, .Order = SortOrder.Ascending}
    Private Property LV_AktorSorter As New ListViewColumnSorter
    Private Property LV_SensorSorter As New ListViewColumnSorter

#Region "    Load Control"
    Private Sub csOptionController_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LV_Controller.Columns.Clear()
            LV_Controller.Columns.Add("Activ", 50)
            LV_Controller.Columns.Add("Host", 160)
            LV_Controller.Columns.Add("Version", 70)
            LV_Controller.Columns.Add("Hardware", 120)
            LV_Controller.Columns.Add("Signal", 70)
            LV_Controller.Columns.Add("IP", 110)
            ' This tells the list which column to draw as a signal display.
            LV_Controller.WifiSignalColumnIndex = eLVControllerSubItems.WifiSignal

            LV_Aktor.Columns.Clear()
            LV_Aktor.Columns.Add("Name", 180)
            LV_Aktor.Columns.Add("Port", 50)
            LV_Aktor.Columns.Add("Funktion", 120)
            LV_Aktor.Columns.Add("Status", 70)

            LV_Sensor.Columns.Clear()
            LV_Sensor.Columns.Add("Name", 180)
            LV_Sensor.Columns.Add("Port", 50)
            LV_Sensor.Columns.Add("OneWire-ID", 130)
            LV_Sensor.Columns.Add("Funktion", 110)
            LV_Sensor.Columns.Add("Kennlinie", 90)
            LV_Sensor.Columns.Add("Tarif", 60)
            LV_Sensor.Columns.Add("Wert", 70)

            ' The list is filled first and then sorted. Both steps are repeated after every add,
            ' edit, delete or server change.
            refresh_LV_Controller()
            sort_LV_Controller()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "    Controller"
    ''' <summary>
    ''' Rebuilds the controller list from SMController and keeps the selection.
    ''' </summary>
    Friend Sub refresh_LV_Controller()
        Try
            ' The flag is set before Clear and reset after EndUpdate, so it covers every
            ' ItemChecked and SelectedIndexChanged caused by the rebuild.
            m_FillList = True
            LV_Controller.BeginUpdate()
            LV_Controller.Items.Clear()
            For Each ctrl As clSMController In SMController
                Dim itm As New ListViewItem("") With {.Tag = ctrl, .Checked = ctrl.Activ}
                itm.SubItems.Add(ctrl.Name)
                ' These four placeholders (Version, Hardware, WifiSignal, IP) must exist before
                ' setControllerItem writes them by index.
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                setControllerItem(itm, ctrl)
                LV_Controller.Items.Add(itm)
                ' The previous selection is restored by reference. Because m_FillList is set, this
                ' does not call selectController again.
                If ctrl Is m_Controller Then itm.Selected = True
            Next
            LV_Controller.EndUpdate()
            m_FillList = False

            RaiseEvent ControllerListChanged(SMController.Select(Function(c) c.Name).ToList)
        Catch ex As Exception
            m_FillList = False
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub sort_LV_Controller()
        Try
            ' The sorter is attached and Sort is called explicitly, so a list just rebuilt by
            ' refresh_LV_Controller is ordered again.
            LV_Controller.ListViewItemSorter = LV_ControllerSorter
            LV_Controller.Sort()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setControllerItem(itm As ListViewItem, ctrl As clSMController)
        ' The Host text is rewritten from ctrl.Name, so the row shows a renamed controller even
        ' without a full rebuild.
        itm.SubItems(eLVControllerSubItems.Host).Text = ctrl.Name
        itm.SubItems(eLVControllerSubItems.Version).Text = ctrl.Software
        itm.SubItems(eLVControllerSubItems.Hardware).Text = ctrl.SMType.ToString
        ' 0 is drawn as "no answer" by the signal column.
        itm.SubItems(eLVControllerSubItems.WifiSignal).Text = If(ctrl.Alive AndAlso ctrl.Activ, ctrl.WifiSignal.ToString, "0")
        itm.SubItems(eLVControllerSubItems.IP).Text = ctrl.IP
    End Sub

    ''' <summary>
    ''' Alive state or signal of a controller changed (modWifiServer.WifiSignalChanged).
    ''' </summary>
    Friend Sub updateControllerState(ctrl As clSMController)
        Try
            ' The row is found by object reference. If no row belongs to ctrl, only the redraw
            ' below happens.
            For Each itm As ListViewItem In LV_Controller.Items
                If itm.Tag Is ctrl Then
                    setControllerItem(itm, ctrl)
                    Exit For
                End If
            Next
            ' Only for the selected controller are the actor Status and sensor Wert texts updated
            ' in place. Other columns stay as they were.
            If ctrl Is m_Controller Then
                For Each itm As ListViewItem In LV_Aktor.Items
                    Dim aktor As clDalmeRex_Aktor = CType(itm.Tag, clDalmeRex_Aktor)
                    itm.SubItems(eLVAktorSubItems.Status).Text = If(aktor.State, "Ein", "Aus")
                Next
                For Each itm As ListViewItem In LV_Sensor.Items
                    Dim sensor As clDalmeRex_Sensor = CType(itm.Tag, clDalmeRex_Sensor)
                    itm.SubItems(eLVSensorSubItems.Wert).Text = sensor.Value.ToString
                Next
            End If
            LV_Controller.Invalidate()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LV_Controller_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Controller.ColumnClick
        LV_ColumnClick(LV_Controller, LV_ControllerSorter, e)
    End Sub

    Private Sub LV_Controller_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LV_Controller.ItemChecked
        Try
            ' Check changes caused by a list rebuild are ignored, so they do not write Activ back
            ' to the controller.
            If m_FillList Then Exit Sub
            Dim ctrl As clSMController = TryCast(e.Item.Tag, clSMController)
            If ctrl Is Nothing Then Exit Sub
            ' Activ changes as soon as the box is ticked or cleared. The row is refreshed, so the
            ' signal drops to "0" when the controller is deactivated.
            ctrl.Activ = e.Item.Checked
            setControllerItem(e.Item, ctrl)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LV_Controller_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Controller.SelectedIndexChanged
        Try
            If m_FillList Then Exit Sub
            ' Clearing the selection keeps m_Controller and its lists.
            If LV_Controller.SelectedItems.Count = 0 Then Exit Sub
            Dim ctrl As clSMController = TryCast(LV_Controller.SelectedItems(0).Tag, clSMController)
            ' Selecting the controller that is already current triggers no new read.
            If ctrl Is Nothing OrElse ctrl Is m_Controller Then Exit Sub
            selectController(ctrl, False)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the actors and sensors of the controller and lets the port map read it.
    ''' </summary>
    Private Sub selectController(ctrl As clSMController, setServerPort As Boolean)
        ' m_Controller must be set first, because both list refreshes read it. The radar stays
        ' hidden until UpdateRadar gets a report for this controller.
        m_Controller = ctrl
        showRadar(False)
        refresh_LV_Aktor()
        refresh_LV_Sensor()
        RaiseEvent setSMController(ctrl)
        ' setServerPort is True after add and edit, and False for a plain selection in the list.
        RaiseEvent readController(ctrl, setServerPort)
    End Sub

    Private Sub btn_ControllerAdd_Click(sender As Object, e As EventArgs) Handles btn_ControllerAdd.Click
        Try
            Using f As New frmNetScanner(True, False)
                If f.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrEmpty(f.Host) Then
                    ' Duplicates are found by name, ignoring case. For example, "Garten" blocks
                    ' adding "garten".
                    If SMController.Exists(Function(c) c.Name.Equals(f.Host, StringComparison.OrdinalIgnoreCase)) Then
                        MessageBox.Show("Controller ist bereits vorhanden!")
                    Else
                        Dim ctrl As New clSMController(f.Host, f.IP, f.Port, True) With {
                            .Device = f.Device,
                            .SMType = f.SMType,
                            .ChromeCastReceiver = f.ChromecastReceiver}
                        SMController.Add(ctrl)
                        ' Set before the refresh, so the new row is selected without reading twice.
                        m_Controller = ctrl
                        refresh_LV_Controller()
                        sort_LV_Controller()
                        ' A new board is told where this server runs.
                        selectController(ctrl, True)
                    End If
                End If
            End Using
            ' This runs after the scanner dialog closes, whether or not a controller was added.
            ApplicationBringToFront()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ControllerEdit_Click(sender As Object, e As EventArgs) Handles btn_ControllerEdit.Click, LV_Controller.DoubleClick
        Try
            If m_Controller Is Nothing Then Exit Sub
            Using f As New frmNetScanner(True, True)
                If f.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrEmpty(f.Host) Then
                    Dim ctrl As clSMController = m_Controller
                    ' The old name is captured before ctrl.Name is overwritten, so
                    ' editControllerName gets both the old and the new name.
                    Dim oldName As String = ctrl.Name
                    ctrl.Name = f.Host
                    ctrl.IP = f.IP
                    ctrl.Port = f.Port
                    ctrl.Device = f.Device
                    ctrl.SMType = f.SMType
                    ctrl.ChromeCastReceiver = f.ChromecastReceiver
                    editControllerName(oldName, ctrl.Name)
                    refresh_LV_Controller()
                    sort_LV_Controller()
                    ' This is called directly because the edited controller is already current,
                    ' and the SelectedIndexChanged handler would skip it.
                    selectController(ctrl, True)
                End If
            End Using
            ApplicationBringToFront()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ControllerDel_Click(sender As Object, e As EventArgs) Handles btn_ControllerDel.Click
        Try
            If m_Controller Is Nothing Then Exit Sub
            If MessageBox.Show($"Controller {m_Controller.Name} mit allen Aktoren und Sensoren löschen?", "Controller", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            ' m_Controller is cleared before the rebuild, so no row is reselected. The actor and
            ' sensor lists are emptied directly, because refreshing them needs a controller.
            SMController.Remove(m_Controller)
            m_Controller = Nothing
            LV_Aktor.Items.Clear()
            LV_Sensor.Items.Clear()
            refresh_LV_Controller()
            sort_LV_Controller()
            ' These run after the removal, because the deleted controller's actors and sensors are
            ' gone.
            refreshAktorDataSource()
            refreshSensorDataSource()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ControllerRead_Click(sender As Object, e As EventArgs) Handles btn_ControllerRead.Click
        Try
            If m_Controller Is Nothing Then Exit Sub
            ' An explicit read also sends the server port (True).
            RaiseEvent readController(m_Controller, True)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Server by name or IP, optionally pushed to all controllers (which may rename them).
    ''' </summary>
    Private Sub btn_ControllerComm_Click(sender As Object, e As EventArgs) Handles btn_ControllerComm.Click
        Try
            ' The dialog starts from the current CtrlComMode and WifiStreamReadMode. The list is
            ' only rebuilt when it closes with OK.
            Using f As New frmOptionComm With {.Mode = CtrlComMode, .WifiReadMode = WifiStreamReadMode}
                If f.ShowDialog() = DialogResult.OK Then
                    refresh_LV_Controller()
                    sort_LV_Controller()
                End If
            End Using
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Firmware update of the selected controller with the *.bin files of the ESPupdate folder.
    ''' </summary>
    Private Sub btn_ControllerUpdate_Click(sender As Object, e As EventArgs) Handles btn_ControllerUpdate.Click
        Try
            If m_Controller Is Nothing Then Exit Sub
            Using f As New frmOptionESPupdate
                Dim items As New List(Of ListViewItem)
                ' If the folder is missing, the dialog still opens, with an empty file list.
                If Directory.Exists(ESPUpdatePath) Then
                    ' Subfolders are searched too. Each item shows the file name, with the folder
                    ' as a subitem and the FileInfo in Tag.
                    For Each fName As String In Directory.GetFiles(ESPUpdatePath, "*.bin", SearchOption.AllDirectories)
                        Dim fi As New FileInfo(fName)
                        Dim itm As New ListViewItem(fi.Name) With {.Tag = fi}
                        itm.SubItems.Add(fi.DirectoryName)
                        items.Add(itm)
                    Next
                End If
                f.setBinaryFileItems(items)
                f.setController(m_Controller)
                f.ShowDialog()
                ' After a successful update the controller is read again without sending the
                ' server port.
                If f.UpdateSuccess Then RaiseEvent readController(m_Controller, False)
            End Using
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "    Aktor"
    Private Sub refresh_LV_Aktor()
        Try
            LV_Aktor.BeginUpdate()
            LV_Aktor.Items.Clear()
            ' With no controller selected, the list stays empty.
            If m_Controller IsNot Nothing Then
                For Each aktor As clDalmeRex_Aktor In m_Controller.Aktor
                    Dim itm As New ListViewItem(aktor.Name) With {.Tag = aktor}
                    ' A negative port means no port is assigned, and the cell is left blank.
                    itm.SubItems.Add(If(aktor.Port >= 0, aktor.Port.ToString, ""))
                    itm.SubItems.Add(aktor.Funktion.ToString)
                    itm.SubItems.Add(If(aktor.State, "Ein", "Aus"))
                    LV_Aktor.Items.Add(itm)
                Next
            End If
            LV_Aktor.EndUpdate()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Function getSelectedAktor() As clDalmeRex_Aktor
        If LV_Aktor.SelectedItems.Count = 0 Then Return Nothing
        ' Only the first selected item counts.
        Return TryCast(LV_Aktor.SelectedItems(0).Tag, clDalmeRex_Aktor)
    End Function

    Private Sub LV_Aktor_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Aktor.ColumnClick
        LV_ColumnClick(LV_Aktor, LV_AktorSorter, e)
    End Sub

    Private Sub LV_Aktor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Aktor.SelectedIndexChanged
        Try
            Dim aktor As clDalmeRex_Aktor = getSelectedAktor()
            ' Selections made from the port map, and actors without a port, are not echoed back to
            ' the map.
            If m_MapSelect OrElse aktor Is Nothing OrElse aktor.Port < 0 Then Exit Sub
            ' Motor actors mark a motor, using their port as the motor index; all others mark an
            ' out port.
            If MotorAktors.Contains(aktor.Funktion) Then
                RaiseEvent showActivMotor(aktor.Port)
            Else
                RaiseEvent showActivOutport(aktor.Port)
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub editAktor(aktor As clDalmeRex_Aktor)
        Try
            If m_Controller Is Nothing Then Exit Sub
            ' EditMode is True when an existing actor is passed. Nothing opens the dialog for a
            ' new actor.
            Using f As New frmOptionEditAktor With {.EditMode = aktor IsNot Nothing, .CurrentAktor = aktor, .CurrentController = m_Controller}
                ' While the dialog is open, received IR codes are shown in it.
                public_AktorProp = f
                Dim result As DialogResult = f.ShowDialog()
                ' The reference is cleared as soon as the dialog closes, and also in the Catch
                ' block, so no closed form stays registered.
                public_AktorProp = Nothing
                If result = DialogResult.OK Then
                    refresh_LV_Aktor()
                    refreshAktorDataSource()
                End If
            End Using
        Catch ex As Exception
            public_AktorProp = Nothing
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_AktorAdd_Click(sender As Object, e As EventArgs) Handles btn_AktorAdd.Click
        editAktor(Nothing)
    End Sub

    Private Sub btn_AktorEdit_Click(sender As Object, e As EventArgs) Handles btn_AktorEdit.Click, LV_Aktor.DoubleClick
        Dim aktor As clDalmeRex_Aktor = getSelectedAktor()
        If aktor IsNot Nothing Then editAktor(aktor)
    End Sub

    Private Sub btn_AktorDel_Click(sender As Object, e As EventArgs) Handles btn_AktorDel.Click
        Try
            Dim aktor As clDalmeRex_Aktor = getSelectedAktor()
            If aktor Is Nothing OrElse m_Controller Is Nothing Then Exit Sub
            If MessageBox.Show($"Aktor {aktor.Name} löschen?", "Aktor", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            ' The actor is removed from the selected controller's own list before both views are
            ' refreshed.
            m_Controller.Aktor.Remove(aktor)
            refresh_LV_Aktor()
            refreshAktorDataSource()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Out port (or motor) clicked in the port map: the actor on it is selected.
    ''' </summary>
    Friend Sub selectOutPort(ByVal Port As Integer, ByVal Motor As Integer)
        Try
            If m_Controller Is Nothing Then Exit Sub
            Dim aktor As clDalmeRex_Aktor = Nothing
            ' A motor index of 0 or more is tried first. If that finds nothing, or no motor was
            ' given, the first non-motor actor on Port is used. For example, Motor -1 with Port 3
            ' gives the first non-motor actor on port 3.
            If Motor >= 0 Then aktor = getAktor(m_Controller, Motor, MotorAktors)
            If aktor Is Nothing Then aktor = m_Controller.Aktor.FirstOrDefault(Function(a) a.Port = Port AndAlso Not MotorAktors.Contains(a.Funktion))
            ' If no actor matches, selectItem returns and the current selection stays.
            selectItem(LV_Aktor, aktor)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "    Sensor"
    Private Sub refresh_LV_Sensor()
        Try
            LV_Sensor.BeginUpdate()
            LV_Sensor.Items.Clear()
            If m_Controller IsNot Nothing Then
                For Each sensor As clDalmeRex_Sensor In m_Controller.Sensor
                    Dim itm As New ListViewItem(sensor.Name) With {.Tag = sensor}
                    itm.SubItems.Add(If(sensor.Port >= 0, sensor.Port.ToString, ""))
                    itm.SubItems.Add(sensor.OneWireID)
                    itm.SubItems.Add(sensor.Funktion.ToString)
                    itm.SubItems.Add(sensor.KennLinie)
                    itm.SubItems.Add(sensor.Tarif.ToString)
                    itm.SubItems.Add(sensor.Value.ToString)
                    LV_Sensor.Items.Add(itm)
                Next
            End If
            LV_Sensor.EndUpdate()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Function getSelectedSensor() As clDalmeRex_Sensor
        If LV_Sensor.SelectedItems.Count = 0 Then Return Nothing
        Return TryCast(LV_Sensor.SelectedItems(0).Tag, clDalmeRex_Sensor)
    End Function

    Private Sub LV_Sensor_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Sensor.ColumnClick
        LV_ColumnClick(LV_Sensor, LV_SensorSorter, e)
    End Sub

    Private Sub LV_Sensor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Sensor.SelectedIndexChanged
        Try
            Dim sensor As clDalmeRex_Sensor = getSelectedSensor()
            If m_MapSelect OrElse sensor Is Nothing OrElse sensor.Port < 0 Then Exit Sub
            ' Only digital and counter sensors mark an in-port. Analog and other sensors raise no
            ' event.
            If DigitalSensors.Contains(sensor.Funktion) OrElse sensor.Funktion = eSensorFunktion.Counter Then
                RaiseEvent showActivInport(sensor.Port)
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub editSensor(sensor As clDalmeRex_Sensor)
        Try
            If m_Controller Is Nothing Then Exit Sub
            Using f As New frmOptionEditSensor With {.EditMode = sensor IsNot Nothing, .CurrentSensor = sensor, .CurrentController = m_Controller}
                ' While the dialog is open, received IR codes are shown in it.
                public_SensorProp = f
                Dim result As DialogResult = f.ShowDialog()
                public_SensorProp = Nothing
                If result = DialogResult.OK Then
                    refresh_LV_Sensor()
                    refreshSensorDataSource()
                End If
            End Using
        Catch ex As Exception
            public_SensorProp = Nothing
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_SensorAdd_Click(sender As Object, e As EventArgs) Handles btn_SensorAdd.Click
        editSensor(Nothing)
    End Sub

    Private Sub btn_SensorEdit_Click(sender As Object, e As EventArgs) Handles btn_SensorEdit.Click, LV_Sensor.DoubleClick
        Dim sensor As clDalmeRex_Sensor = getSelectedSensor()
        If sensor IsNot Nothing Then editSensor(sensor)
    End Sub

    Private Sub btn_SensorDel_Click(sender As Object, e As EventArgs) Handles btn_SensorDel.Click
        Try
            Dim sensor As clDalmeRex_Sensor = getSelectedSensor()
            If sensor Is Nothing OrElse m_Controller Is Nothing Then Exit Sub
            If MessageBox.Show($"Sensor {sensor.Name} löschen?", "Sensor", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            ' The sensor's script is stopped before the sensor is removed from the controller.
            sensor.stopScript()
            m_Controller.Sensor.Remove(sensor)
            refresh_LV_Sensor()
            refreshSensorDataSource()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub selectInPort(ByVal Port As Integer)
        Try
            If m_Controller Is Nothing Then Exit Sub
            ' The lookup covers the digital functions plus Counter, the same set for which
            ' LV_Sensor_SelectedIndexChanged marks an in-port.
            selectItem(LV_Sensor, getSensor(m_Controller, Port, DigitalSensors.Concat({eSensorFunktion.Counter}).ToArray))
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub selectADCPort(ByVal Port As Integer)
        Try
            If m_Controller Is Nothing Then Exit Sub
            selectItem(LV_Sensor, getSensor(m_Controller, Port, AnalogSensors))
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Power port clicked: its measuring sensor, else the actor switched on it (Shelly).
    ''' </summary>
    Friend Sub selectPowerPort(ByVal Port As Integer)
        Try
            If m_Controller Is Nothing Then Exit Sub
            ' A power-measuring sensor on the port takes priority. Only if none exists is the
            ' on/off actor on that port selected.
            Dim sensor As clDalmeRex_Sensor = getSensor(m_Controller, Port, PowerSensors)
            If sensor IsNot Nothing Then
                selectItem(LV_Sensor, sensor)
            Else
                selectItem(LV_Aktor, getAktor(m_Controller, Port, OnOffAktors))
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "    Radar"
    ''' <summary>
    ''' Radar report of a controller; shown while that controller is selected.
    ''' </summary>
    Friend Sub UpdateRadar(ctrl As clSMController, data As clRadarData)
        Try
            ' Reports for other controllers, and empty reports, are ignored. The next
            ' selectController hides the radar again.
            If data Is Nothing OrElse ctrl IsNot m_Controller Then Exit Sub
            showRadar(True)
            csRadar.UpdateRadar(data)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub showRadar(visible As Boolean)
        csRadar.Visible = visible
        ' Column 2 of tlpMain holds the radar. For example, a MinimumSize.Width of 200 gives the
        ' column 206 px, and 0 hides it.
        tlpMain.ColumnStyles(2).Width = If(visible, csRadar.MinimumSize.Width + 6, 0)
    End Sub
#End Region

    Private Sub selectItem(LV As ListView, tag As Object)
        ' Nothing leaves the current selection unchanged.
        If tag Is Nothing Then Exit Sub
        For Each itm As ListViewItem In LV.Items
            If itm.Tag Is tag Then
                ' The flag wraps only the Selected assignment, so the SelectedIndexChanged handler
                ' it triggers sees m_MapSelect and raises no show event back to the map.
                m_MapSelect = True
                itm.Selected = True
                m_MapSelect = False
                ' The selected row is scrolled into view, because the port map may point to a row
                ' that is off screen.
                itm.EnsureVisible()
                Exit For
            End If
        Next
    End Sub

End Class
