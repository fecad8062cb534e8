' Scans the subnet given by the first three octets of LocalBaseIP and lets the user pick one
' answering device. Each host reported by the scanner's Result event becomes a row in Hosts, and
' in the list if it passes the name filter. The host is then probed over HTTP on three paths, and
' a recognised reply checks the row and fills its name, device and version through
' setListViewCheckbox on the UI thread. On ScanComplete, Chromecast receivers update rows already
' listed and the controls are re-enabled. Clicking a row copies it into the public properties, and
' OK or Cancel sets DialogResult and disposes the form.
Imports Newtonsoft.Json
Imports System.Net
Imports System.Net.Http

Friend Class frmNetScanner
    Inherits BaseForm

    ''' <summary>
    ''' Host, IP, Device, SMType and ChromecastReceiver hold the dialog's selection and are set by
    ''' LV_Network_Click. Host takes the Name column, not the Hostname column.
    ''' </summary>
    Friend Property Host As String
    Friend Property IP As String
    ''' <summary>
    ''' HTTP port the devices are probed on: 80 unless the registry (System, ControllerPort) sets another.
    ''' </summary>
    Friend Property Port As Integer = modRegistry.readRegistryValue(Of Integer)("System", "ControllerPort", 80)
    Friend Property Device As String
    Friend Property SMType As eESPType
    Friend Property ChromecastReceiver As Sharpcaster.Models.ChromecastReceiver

    ''' <summary>
    ''' Trimmed text of txt_Filter. Rows are shown only when their Name column contains it, ignoring
    ''' case. An empty filter matches every row, because every string contains "".
    ''' </summary>
    Private Property HostFilter As String = ""
    ''' <summary>
    ''' Every row the current scan produced. LV_Network shows only the filtered subset, so the
    ''' filter rebuilds the list from here. Only the UI thread adds to it or clears it.
    ''' </summary>
    Private Property Hosts As List(Of ListViewItem)

    ''' <summary>
    ''' While True, LV_Network_ItemCheck undoes every checkbox change. Code that sets Checked or
    ''' re-adds checked rows sets it False first and back to True afterwards.
    ''' </summary>
    Private Property m_ViewReadOnly As Boolean = True
    Private Property m_OnlyController As Boolean
    Private Property m_editMode As Boolean
    ''' <summary>
    ''' Subitem indexes resolved from the header texts in Load. They must match the order PingResult
    ''' gives the subitems.
    ''' </summary>
    Private Property m_ColumnHost As Integer
    Private Property m_ColumnName As Integer
    Private Property m_ColumnIP As Integer
    Private Property m_ColumnDevice As Integer
    Private Property m_ColumnVersion As Integer
    Private Property IPScanner As clsNetworkScanner
    Private Property LV_Sorter As ListViewColumnSorter = New ListViewColumnSorter

    ''' <summary>
    ''' With onlyController, OK is enabled only for identified rows that no configured controller
    ''' already uses. editMode drops the "not already used" part of that rule.
    ''' </summary>
    Public Sub New(onlyController As Boolean, editMode As Boolean)
        MyBase.New()
        ' This call is required by the class designer.
        InitializeComponent()
        m_OnlyController = onlyController
        m_editMode = editMode
    End Sub

    ''' <summary>
    ''' Hosts must exist before startNetworkScanner runs, because that method calls Hosts.Clear.
    ''' Without it the scan would never start, and the exception would only be logged.
    ''' </summary>
    Private Sub frmNetScanner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Store the form reference globally
            public_frmNetScanner = Me

            ' Store a reference to the ListView
            Dim LV As csListView = LV_Network

            ' Create an instance of a ListView column sorter and assign it to the ListView control
            LV.ListViewItemSorter = LV_Sorter

            LV.FullRowSelect = True
            LV.CheckBoxes = True
            ' Add the columns to the ColumnHeader object
            LV.Columns.Add("Device", 150)
            LV.Columns.Add("IP", 120)
            LV.Columns.Add("Name", 120)
            LV.Columns.Add("Hostname", 160)
            LV.Columns.Add("Time", 60)
            LV.Columns.Add("Version", 60)

            ' This moves only the on-screen position of Device, to display slot 4 of 0 to 5. Its
            ' index stays 0, so SubItems(m_ColumnDevice) is unaffected.
            LV.Columns(0).DisplayIndex = LV.Columns.Count - 2
            LV = Nothing
            m_ColumnHost = getListView_Column("Hostname")
            m_ColumnName = getListView_Column("Name")
            m_ColumnIP = getListView_Column("IP")
            m_ColumnDevice = getListView_Column("Device")
            m_ColumnVersion = getListView_Column("Version")

            LinkLabelIP.Text = String.Format("{0}.{1}.{2}.1-254", LocalBaseIP(0), LocalBaseIP(1), LocalBaseIP(2))

            ' The form is shown and painted before the scan so the user sees the disabled controls
            ' and the scanning label while hosts arrive.
            MyBase.Show()
            Refresh()

            Hosts = New List(Of ListViewItem)

            startNetworkScanner()
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmNetScanner_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ApplicationBringToFront()
    End Sub

    Private Sub LV_Network_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_Network.ColumnClick
        LV_ColumnClick(LV_Network, LV_Sorter, e)
    End Sub

    ''' <summary>
    ''' Rows are checked by code only, to mark identified devices. The user cannot toggle them.
    ''' </summary>
    Private Sub LV_Network_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LV_Network.ItemCheck
        ' Prevent user toggle checkbox by setting to current value.
        If m_ViewReadOnly Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub LV_Network_Click(sender As Object, e As EventArgs) Handles LV_Network.Click
        Try
            If LV_Network.SelectedItems.Count = 0 Then Exit Sub

            ' Process the selected item based on the Checked state.
            Dim itm As ListViewItem = LV_Network.SelectedItems(0)

            Dim sHost As String = itm.SubItems(m_ColumnHost).Text
            Dim sName As String = itm.SubItems(m_ColumnName).Text
            Dim sIP As String = itm.SubItems(m_ColumnIP).Text
            Dim sDevice As String = itm.SubItems(m_ColumnDevice).Text

            Host = sName
            IP = sIP

            ' Rows that no probe identified have no Tag and leave Device and SMType as they were.
            ' "Dalmerex" rows hold SMType.ToString in the Device column. Enum.Parse turns that
            ' text back into the value, and it also accepts the digits that ToString gives for an
            ' undefined value.
            If TypeOf (itm.Tag) Is String Then
                Device = CStr(itm.Tag)
                Select Case Device
                    Case "External"
                        SMType = eESPType.External
                    Case "SMController", "SMLucy"
                        SMType = getSMDeviceType(sDevice)
                    Case "Shelly"
                        SMType = getSMDeviceType(String.Concat("Shelly_", sDevice))
                    Case "Dalmerex"
                        SMType = CType([Enum].Parse(GetType(eESPType), sDevice), eESPType)
                End Select
            ElseIf TypeOf (itm.Tag) Is Sharpcaster.Models.ChromecastReceiver Then
                Device = "GoogleChromeCast"
                SMType = eESPType.GoogleChromeCast

                ChromecastReceiver = DirectCast(itm.Tag, Sharpcaster.Models.ChromecastReceiver)
            End If

            ' Worked case: a "DalmeRexDevice" row is checked but its Name is "". Host stays "", so
            ' OK remains disabled. A Shelly row has its IP as Name, so it can be chosen.
            If m_OnlyController Then
                If (isUsedDevice(sName, sIP) And Not m_editMode) Or Not itm.Checked Then
                    Host = ""
                    IP = ""
                End If
                ' Not binds looser than =, so this reads Not (Host = "").
                btn_Ok.Enabled = Not Host = ""
            Else
                btn_Ok.Enabled = True
            End If
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-runs the click logic for the current selection. LV_Network_Click ignores its arguments,
    ''' so Nothing is passed.
    ''' </summary>
    Private Sub rb_HostName_CheckedChanged(sender As Object, e As EventArgs)
        LV_Network_Click(Nothing, Nothing)
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Try
            IPScanner.Abort()
            Lab_NetScanning.Visible = False
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Dispose()
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_Ok_Click(sender As Object, e As EventArgs) Handles btn_Ok.Click
        Try
            IPScanner.Abort()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Dispose()
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_Refresh_Click(sender As Object, e As EventArgs) Handles btn_Refresh.Click
        startNetworkScanner()
    End Sub

    ''' <summary>
    ''' Unlike PingComplete, stopping also enables OK, before any row is selected.
    ''' </summary>
    Private Sub btn_Stop_Click(sender As Object, e As EventArgs) Handles btn_Stop.Click
        Try
            IPScanner.Abort()
            btn_Cancel.Enabled = True
            btn_Ok.Enabled = True
            btn_Refresh.Enabled = True
            btn_Stop.Enabled = False
            Lab_NetScanning.Visible = False
            LV_Network.Enabled = True
            txt_Filter.Enabled = True
            UseWaitCursor = False
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_Filter_TextChanged(sender As Object, e As EventArgs) Handles txt_Filter.TextChanged
        Try
            HostFilter = txt_Filter.Text.Trim

            LV_Network.Items.Clear()
            ' Re-added rows may already be checked, so the ItemCheck guard is lifted while the
            ' list is refilled.
            m_ViewReadOnly = False

            For Each lvi As ListViewItem In Hosts
                If lvi.SubItems(m_ColumnName).Text.ToLower.Contains(HostFilter.ToLower) Then
                    LV_Network.Items.Add(lvi)
                End If
            Next
            m_ViewReadOnly = True
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LinkLabelIP_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelIP.LinkClicked
        Try
            ' Switches the main window to its options view and opens the system section there,
            ' where the shown base address comes from.
            public_frmMain.rbOption.Value = True
            public_frmOption.rbOptionSystem.Value = True
            public_frmOption.rbOther_Click(Nothing, Nothing)
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Compares header texts ignoring case. It returns -1 when no header matches, and then any
    ''' SubItems lookup with that index throws.
    ''' </summary>
    Private Function getListView_Column(ColumName As String) As Integer
        Try
            For i As Integer = 0 To LV_Network.Columns.Count - 1
                If LV_Network.Columns(i).Text.ToLower = ColumName.ToLower Then
                    Return i
                End If
            Next
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' A new clsNetworkScanner is built on every run, and Result and ScanComplete are wired to it
    ''' before Scan starts. The controls stay disabled until PingComplete or btn_Stop restores them.
    ''' </summary>
    Private Sub startNetworkScanner()
        Try
            Lab_NetScanning.Visible = True

            Hosts.Clear()

            txt_Filter.Enabled = False
            LV_Network.Items.Clear()
            LV_Network.Enabled = False
            btn_Ok.Enabled = False
            btn_Refresh.Enabled = False
            btn_Stop.Enabled = True
            UseWaitCursor = True
            Refresh()

            IPScanner = New clsNetworkScanner(String.Format("{0}.{1}.{2}", LocalBaseIP(0), LocalBaseIP(1), LocalBaseIP(2)))

            AddHandler IPScanner.Result, AddressOf PingResult
            AddHandler IPScanner.ScanComplete, AddressOf PingComplete

            IPScanner.Scan()
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Must run on the UI thread, so callers use BeginInvoke. Only the first row in Hosts with this
    ''' IP is updated. If no row matches, as for a receiver that did not answer the ping, nothing
    ''' happens.
    ''' </summary>
    Private Sub setListViewCheckbox(IP As String, name As String, device As String, version As String, tag As Object)
        Try
            m_ViewReadOnly = False
            For Each lvi As ListViewItem In Hosts
                If lvi IsNot Nothing AndAlso lvi.SubItems(m_ColumnIP).Text = IP Then
                    ' Devices that a configured controller already uses are greyed, matching the
                    ' colouring PingResult gives new rows.
                    Dim col As Color = If(isUsedDevice(name, IP), Color.Silver, Color.Black)
                    lvi.ForeColor = col
                    lvi.Checked = True
                    lvi.SubItems(m_ColumnName).Text = name
                    lvi.SubItems(m_ColumnDevice).Text = device
                    lvi.SubItems(m_ColumnVersion).Text = version
                    lvi.Tag = tag

                    For Each lss As ListViewItem.ListViewSubItem In lvi.SubItems
                        lss.ForeColor = col
                    Next
                    ' A row the filter hid while it had no name shows once its name matches.
                    If HostFilter <> "" AndAlso Not LV_Network.Items.Contains(lvi) AndAlso lvi.SubItems(m_ColumnName).Text.ToLower.Contains(HostFilter.ToLower) Then LV_Network.Items.Add(lvi)
                    Exit For
                End If
            Next
            m_ViewReadOnly = True
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so the Hosts and list updates are marshalled with BeginInvoke. The
    ''' three probes run in turn and their results are ignored, so every path is tried. When several
    ''' replies are recognised, the last one to reach setListViewCheckbox decides the row.
    ''' </summary>
    Private Async Sub PingResult(e As PingResult)
        Try
            ' Display the IP and hostname (if available).
            Dim lvi As ListViewItem

            lvi = New ListViewItem("")
            ' ListViewItem("") fills subitem 0, the Device column. These add IP, Name, Hostname,
            ' Time and an empty Version.
            lvi.SubItems.AddRange({e.IP, e.Name, e.Hostname, e.ElapsedTime.ToString, ""})

            If isUsedDevice(e.Hostname, e.IP) Then
                lvi.ForeColor = Color.Silver
            End If

            ' The ping threads hand their rows to the UI thread, which alone reads and clears Hosts.
            Me.BeginInvoke(Sub() Hosts.Add(lvi))

            If lvi.SubItems(m_ColumnName).Text.ToLower.Contains(HostFilter.ToLower) Then
                LV_Network.BeginInvoke(Sub()
                                           LV_Network.Items.Add(lvi)
                                           LV_Network.Invalidate()
                                       End Sub)
            End If

            Await checkDevice(e.IP, "/?DalmeRex=0")

            Await checkDevice(e.IP, "/status")

            Await checkDevice(e.IP, "/rpc/Shelly.GetDeviceInfo")
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True when a configured controller has this exact IP and the same Name, ignoring case. A
    ''' controller whose IP is Nothing gives a null comparison, which If treats as False.
    ''' </summary>
    Private Function isUsedDevice(Name As String, IP As String) As Boolean
        Try
            For Each SMC As clSMController In SMController
                If SMC.IP?.Equals(IP) AndAlso SMC.Name.Equals(Name, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' OK is not enabled here. It waits for LV_Network_Click to approve a row.
    ''' </summary>
    Private Async Sub PingComplete()
        Try
            ChromeCastReceivers = Await clsGoogleChromeCastPlayer.getChromecastReceiversAsync

            ' Receivers only update rows that the ping scan already added. A receiver whose IP did
            ' not answer a ping gets no row. The scan ends on a pool thread: the form is changed
            ' and repainted on its own thread.
            Me.BeginInvoke(Sub()
                               For Each crr As Sharpcaster.Models.ChromecastReceiver In ChromeCastReceivers
                                   setListViewCheckbox(crr.DeviceUri.Host, crr.Name, crr.Model, crr.Version, crr)
                               Next
                               LV_Network.Invalidate()

                               btn_Refresh.Enabled = True
                               btn_Stop.Enabled = False
                               Lab_NetScanning.Visible = False
                               LV_Network.Enabled = True
                               txt_Filter.Enabled = True

                               UseWaitCursor = False
                               Refresh()
                           End Sub)
        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each call uses its own HttpClient with the default timeout, so a host that accepts the
    ''' connection but never answers holds PingResult for up to 100 seconds per path. Any request
    ''' failure leaves strName empty and the call returns False. The Boolean result only says
    ''' whether this path identified the host.
    ''' </summary>
    Private Async Function checkDevice(IP As String, Query As String) As Task(Of Boolean)
        Dim strName As String = ""
        Dim strVersion As String = ""

        Try
            If IP = "" Then Return False
            Using client As New HttpClient
                Try
                    ' This computer
                    If IP = LocalIPv4 Then
                        Me.BeginInvoke(Sub() setListViewCheckbox(IP, Dns.GetHostName(), "External", Application.ProductVersion.ToString, "External"))
                        Return True
                    End If

                    strName = Await client.GetStringAsync(String.Format("http://{0}:{1}{2}", IP, Port, Query))
                Catch ex As System.Exception
                    Dim strError As String = ex.Message
                End Try

                If strName IsNot Nothing AndAlso strName.Length > 0 Then
                    ' Dalmerex 
                    If strName.StartsWith("DalmeRexDevice") Then
                        ' The reply looks like "DalmeRexDevice=<n>", and n is cast to
                        ' eESPType. Val gives 0 for a non-numeric part. A reply without "=" throws
                        ' on arrVersion(1), and the outer Catch logs it.
                        Dim arrVersion() As String = Split(strName, "=")
                        Dim version As Integer = CInt(Val(arrVersion(1)))
                        Dim SMType As eESPType = CType(version, eESPType)
                        Dim strType As String = SMType.ToString
                        Me.BeginInvoke(Sub() setListViewCheckbox(IP, "", strType, "", "Dalmerex"))
                        Return True
                    ElseIf strName.StartsWith("{") Then
                        ' Dalmerex Controller
                        Try
                            Dim SMC As clSMControllerDevice = JsonConvert.DeserializeObject(Of clSMControllerDevice)(strName)

                            ' S-Matic Controller
                            ' S-Matic Lucy and S-Matic Lucy Dimmer

                            If SMC.Device IsNot Nothing AndAlso SMC.ESP IsNot Nothing Then
                                Me.BeginInvoke(Sub() setListViewCheckbox(IP, SMC.ESP.Name, SMC.ESP.SMType.ToString, SMC.ESP.Version.ToString, SMC.Device))
                                Return True
                            End If
                        Catch ex As Exception
                        End Try

                        Try
                            ' Shelly
                            Dim SMD As clsShelly.clShellyDeviceInfo = JsonConvert.DeserializeObject(Of clsShelly.clShellyDeviceInfo)(strName)
                            ' A Shelly row gets its IP as Name and the app field as Device.
                            ' LV_Network_Click later turns that into "Shelly_" & app for
                            ' getSMDeviceType.
                            If SMD.id IsNot Nothing AndAlso SMD.id.ToLower.StartsWith("shelly") Then
                                Me.BeginInvoke(Sub() setListViewCheckbox(IP, IP, SMD.app, SMD.ver, "Shelly"))
                                Return True
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End Using

        Catch ex As System.Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function
End Class
