' Edits the macros in the shared Macro list through a tree of macros and a panel of controls. The
' host calls TV_SelectedNodeChanged when a tree node is picked. setActivMacro then resolves the
' root macro, and the chosen sensor (trigger) or aktor (action) entry is copied into the controls.
' Click and selection events call applyMacChanges, which reads every control back into
' ActivMacroSensor or ActivMacroAktor and renames and re-icons the selected node. The Change
' handlers of the radio buttons and switches only enable or disable the inputs that depend on
' them. TVMacro must be set before any edit, because applyMacChanges reads its font and its
' selected node.
Imports DalmeRex.modMultimedia.clMacro

Public Class csMacroSettings
    ''' <summary>
    ''' Macro of the selected node's root. It is Nothing when the node lies deeper than level 2 or
    ''' when the lookup failed.
    ''' </summary>
    Public Property ActivMacro As clMacro = Nothing
    ''' <summary>
    ''' Set only while a level-2 node under a "sensor" group is shown. applyMacChanges writes
    ''' trigger edits into it.
    ''' </summary>
    Public Property ActivMacroSensor As clMacSensor = Nothing
    ''' <summary>
    ''' Set only while a level-2 node under an "aktor" group is shown. applyMacChanges writes action
    ''' edits into it.
    ''' </summary>
    Public Property ActivMacroAktor As clMacAktor = Nothing
    ''' <summary>
    ''' When False, applyMacChanges waits 250 ms before it reads the controls. When True, it reads
    ''' them at once.
    ''' </summary>
    Public TreeViewNavigationActiv As Boolean
    ''' <summary>
    ''' setActivMacro indexes Macro by the root node's Index, so the order of the top-level nodes
    ''' must match the order of the Macro list.
    ''' </summary>
    Public Property TVMacro As TreeView

    Private Sub csMacroSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before the remote combo is filled below, so that a first opening already lists
        ' the default keys.
        loadDefaultX10CmdList()
        cbo_MacEventRemote.Items.Clear()
        If Not (IsNothing(X10Key)) Then
            For Each _cmd As clX10Key In X10Key
                cbo_MacEventRemote.Items.Add(_cmd.Name)
            Next
        End If
        ' Runs before the DataSource assignments below, so for the bound combos it sees only the
        ' items they hold at this point.
        setFirstComboItem(cbo_MacEventRemote)
        setFirstComboItem(cbo_MacEventSensor)
        setFirstComboItem(cbo_MacEventAktor)
        setFirstComboItem(cbo_MacActionLicht)
        setFirstComboItem(cbo_MacActionMotor)
        setFirstComboItem(cbo_MacActionIRcmd)
        setFirstComboItem(cbo_MacActionRadio)

        Lab_HilfeMacro.Text = "Mit Macros können mehrere Aktionen durch verschiedene Auslöser gestartet werden. " &
            "Optional kann an jede Aktion eine Bedingung Sonne und/oder Verzögerung geknüpft werden. Zum ändern der Einstellungen " &
            "klicken Sie auf ein Objekt in der Auflistung links und bearbeiten dann die Parameter rechts."
        ' The combos showing the same list (here and on the light page) share one data source
        ' object, each through a BindingSource of its own so that its selection stays its own.
        cbo_MacEventSensor.DataSource = New BindingSource(dataSourceSensorDigital, Nothing)
        cbo_MacEventAktor.DataSource = New BindingSource(dataSourceAktorEinAus, Nothing)
        cbo_MacActionLicht.DataSource = New BindingSource(dataSourceAktorEinAus, Nothing)
        ' These three combos are bound to their lists directly, without a BindingSource of their
        ' own. Any other control bound directly to the same object therefore shares their current
        ' position.
        cbo_MacActionMotor.DataSource = dataSourceAktorMotor
        cbo_MacActionIRcmd.DataSource = dataSourceAktorIRcmd
        cbo_MacActionRadio.DataSource = dataSourceAktorRadio
        csRB_MacEventRemote.BackImage = My.Resources.Resources.Fernbedienung
        csRB_MacEventSensor.BackImage = My.Resources.Resources.DalmeRexKontakt
        csRB_MacEventAktor.BackImage = My.Resources.Resources.DalmeRexPortOut
        csRB_MacActionLicht.BackImage = My.Resources.Resources.Licht
        csRB_MacActionMotor.BackImage = My.Resources.Resources.Roll
        csRB_MacActionIRcmd.BackImage = My.Resources.Resources.Musik
        csRB_MacActionRadio.BackImage = My.Resources.Resources.Radio
        csUpDown_MacActionMotorPos.Image = My.Resources.Resources.Roll
        csUpDown_MacActionMotorWinkel.Image = My.Resources.Resources.RollWinkel
        ' Starts with the image that csMacSunLessThen_Change shows for Value True.
        csMacSunLessThen.Image = My.Resources.Resources.grösser
        csUpDown_MacDelay.Image = My.Resources.Resources.Timer
        csUpDown_MacSun.Image = My.Resources.Resources.Sonne
    End Sub
    ''' <summary>
    ''' Fills X10Key with the keys of the remote (name and the command the receiver reports),
    ''' unless it already holds keys.
    ''' </summary>
    Private Sub loadDefaultX10CmdList()
        Try
            ' Stops a reopened form from appending the table a second time. If X10Key is Nothing,
            ' this line throws and the Catch handles it.
            If X10Key.Count > 0 Then Exit Sub
            Dim keys As String(,) = {{"TV", "MTTV"}, {"VCR", "MTVCR"}, {"DVD", "DVD"}, {"Music", "Book"}, {"Radio", "MTRadio"}, {"Photo", "Web"},
                                     {"TV-Preview", "MTPC"}, {"ChannelList", "MTChannelList"}, {"Setup", "D"}, {"Video Desktop", "MTAlbum"},
                                     {"Vol +", "VolumeDown"}, {"Vol -", "VolumeUp"}, {"Chan +", "ChannelUp"}, {"Chan -", "ChannelDown"}, {"Mute", "A"},
                                     {"Rot", "MTArtist"}, {"Grün", "MTGenre"}, {"Gelb", "MTTrack"}, {"Blau", "MTUp"}, {"TXT", "MTAddDelete"},
                                     {"1", "One"}, {"2", "Two"}, {"3", "Three"}, {"4", "Four"}, {"5", "Five"}, {"6", "Six"}, {"7", "Seven"}, {"8", "Eight"}, {"9", "Nine"}, {"0", "Zero"},
                                     {"TV/Radio", "Bookmark"}, {"Back", "Resize"}, {"Rename", "MTLeft"}, {"SnapShot", "MTAB"},
                                     {"Right", "Right"}, {"Up", "Up"}, {"Left", "Left"}, {"Down", "Down"}, {"Ok", "Ok"},
                                     {"Aquire Image", "MTDown"}, {"Edit Image", "MTRight"}, {"Rewind", "Rewind"}, {"Play", "Play"}, {"Forward", "Forward"},
                                     {"Record", "Record"}, {"Stop", "Stop"}, {"Pause", "Pause"}, {"Prev", "E"}, {"Next", "F"}, {"FullScreen", "MTEnter"},
                                     {"DVDMenü", "C"}, {"Power", "Power"}, {"DVD-Audio", "MTPlayList"}}
            ' Row i yields one key, with column 0 as the shown name and column 1 as the command.
            ' Keys are added in table order, which becomes the order of the remote combo.
            For i As Integer = 0 To keys.GetLength(0) - 1
                X10Key.Add(New clX10Key(keys(i, 0), keys(i, 1)))
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub setFirstComboItem(sender As ComboBox)
        ' An empty combo is left as it is. Item 0 is applied through Text, so the combo matches it
        ' like typed text.
        If sender.Items.Count > 0 Then sender.Text = sender.Items(0)
    End Sub
    Private Sub btnTestMacro_Click(sender As Object, e As EventArgs) Handles btnTestMacro.Click
        ' Runs the current macro at once, without waiting for any of its triggers.
        If Not (IsNothing(ActivMacro)) Then ActivMacro.Execute()
    End Sub
    Public Sub setActivMacro(node As TreeNode)
        Try
            ' Clears all state first, so any early exit leaves no macro active and the test button
            ' disabled.
            ActivMacro = Nothing
            ActivMacroSensor = Nothing
            ActivMacroAktor = Nothing
            btnTestMacro.Enabled = False
            Dim Nd As TreeNode
            ' Levels are macro (0), sensor or aktor group (1) and entry (2). For example, an entry
            ' climbs two parents to reach its macro, and a group climbs one.
            Select Case node.Level
                Case 0
                    Nd = node
                Case 1
                    Nd = node.Parent
                Case 2
                    Nd = node.Parent.Parent
                Case Else
                    Exit Sub
            End Select
            ' The root's position among the top-level nodes is its index into Macro.
            ActivMacro = Macro(Nd.Index)
            btnTestMacro.Enabled = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Public Sub TV_SelectedNodeChanged(node As TreeNode)
        Try
            setActivMacro(node)
            ' Only entries are editable. The parent's text, compared in lower case, picks the
            ' panel: "Sensor" enables the event panel and "Aktor" enables the action panel.
            If node.Level = 2 Then
                PanelMacEvent.Enabled = node.Parent.Text.ToLower = "sensor"
                PanelMacAktor.Enabled = node.Parent.Text.ToLower = "aktor"
                PanelMacOption.Enabled = True
                csOnOff_MacDelay.Enabled = True
                csOnOff_MacSun.Enabled = True
            Else
                PanelMacEvent.Enabled = False
                PanelMacAktor.Enabled = False
                PanelMacOption.Enabled = False
                csOnOff_MacDelay.Enabled = False
                csOnOff_MacSun.Enabled = False
            End If
            ' Every radio is cleared, so a node of the other kind or a non-entry shows no stale
            ' choice. Only the radio that matches the loaded entry is set again below.
            csRB_MacActionLicht.Value = False
            csRB_MacActionIRcmd.Value = False
            csRB_MacActionMotor.Value = False
            csRB_MacActionRadio.Value = False
            csRB_MacEventAktor.Value = False
            csRB_MacEventRemote.Value = False
            csRB_MacEventSensor.Value = False
            ' Called directly so that the sun and delay inputs follow the switches' state at this
            ' point. Loading an aktor below sets the switches again.
            csOnOff_MacSun_Change(Nothing, Nothing)
            csOnOff_MacDelay_Change(Nothing, Nothing)

            If node.Level = 2 Then
                Select Case node.Parent.Text.ToLower
                    Case "sensor"
                        ' node.Index is the entry's position among its siblings under the sensor
                        ' group. That order must match the order of macSensor.
                        Me.ActivMacroSensor = ActivMacro.macSensor(node.Index)
                        If Not (IsNothing(Me.ActivMacroSensor)) Then
                            ' A Type other than these three leaves every event radio off.
                            Select Case Me.ActivMacroSensor.Type
                                Case mmIcon.Remote
                                    csRB_MacEventRemote.Value = True
                                    cbo_MacEventRemote.Text = Me.ActivMacroSensor.Sensor
                                Case mmIcon.Kontakt
                                    csRB_MacEventSensor.Value = True
                                    cbo_MacEventSensor.Text = Me.ActivMacroSensor.Sensor
                                    ' Only contact and port triggers load on/off flags. A remote
                                    ' key has none to show.
                                    csOnOff_MacEventOn.Value = Me.ActivMacroSensor.OnEvent
                                    csOnOff_MacEventOff.Value = Me.ActivMacroSensor.OffEvent
                                Case mmIcon.Port
                                    csRB_MacEventAktor.Value = True
                                    cbo_MacEventAktor.Text = Me.ActivMacroSensor.Sensor
                                    csOnOff_MacEventOn.Value = Me.ActivMacroSensor.OnEvent
                                    csOnOff_MacEventOff.Value = Me.ActivMacroSensor.OffEvent
                            End Select
                        End If
                    Case "aktor"
                        ' node.Index is the entry's position among its siblings under the aktor
                        ' group, so it must match the order of macAktor.
                        Me.ActivMacroAktor = ActivMacro.macAktor(node.Index)
                        If Not (IsNothing(Me.ActivMacroAktor)) Then
                            Select Case Me.ActivMacroAktor.Type
                                Case mmIcon.Licht
                                    csRB_MacActionLicht.Value = True
                                    cbo_MacActionLicht.Text = Me.ActivMacroAktor.Aktor
                                    ' The light switch carries a three-state value, not a plain
                                    ' Boolean.
                                    csOnOff_MacActionLicht.TriVal = Me.ActivMacroAktor.TriVal
                                Case mmIcon.Multimedia
                                    csRB_MacActionIRcmd.Value = True
                                    cbo_MacActionIRcmd.Text = Me.ActivMacroAktor.Aktor
                                Case mmIcon.Motor
                                    csRB_MacActionMotor.Value = True
                                    cbo_MacActionMotor.Text = Me.ActivMacroAktor.Aktor
                                    csUpDown_MacActionMotorWinkel.Value = Me.ActivMacroAktor.MotorWin
                                    csUpDown_MacActionMotorPos.Value = Me.ActivMacroAktor.MotorPos
                                Case mmIcon.Radio
                                    csRB_MacActionRadio.Value = True
                                    cbo_MacActionRadio.Text = Me.ActivMacroAktor.RadioUrl
                                    cbo_MacActionDevice.Text = Me.ActivMacroAktor.RadioDevice
                                    slider_MacActionVolume.Value = Me.ActivMacroAktor.RadioVolume
                            End Select
                        End If
                        ' Sun and delay options are loaded for every aktor type, because every
                        ' action can carry them.
                        csOnOff_MacSun.Value = Me.ActivMacroAktor.SunOnOff
                        csUpDown_MacSun.Value = Me.ActivMacroAktor.SunValue
                        csMacSunLessThen.Value = Me.ActivMacroAktor.SunLessThenValue
                        csOnOff_MacDelay.Value = Me.ActivMacroAktor.DelayOnOff
                        csUpDown_MacDelay.Value = Me.ActivMacroAktor.DelayValue
                End Select
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btnSelectRemoteKey_Click(sender As Object, e As EventArgs) Handles btnSelectRemoteKey.Click
        Try
            ' Using disposes the dialog once the chosen key has been read back.
            Using _frmX10Cmd As New frmRemoteControl
                ' Preselects the dialog with the command of the key that the combo now names. If
                ' no name matches, KeyCommand keeps the dialog's own value.
                For Each _key As clX10Key In X10Key
                    If _key.Name = cbo_MacEventRemote.Text Then
                        _frmX10Cmd.KeyCommand = _key.Command
                        Exit For
                    End If
                Next
                If _frmX10Cmd.ShowDialog = DialogResult.OK Then
                    ' Maps the chosen command back to its name. A command with no matching key
                    ' leaves the combo unchanged.
                    For Each _key As clX10Key In X10Key
                        If _key.Command = _frmX10Cmd.KeyCommand Then
                            cbo_MacEventRemote.Text = _key.Name
                            Exit For
                        End If
                    Next
                End If
            End Using
            ' Brings the application window forward again after the modal dialog has closed.
            ApplicationBringToFront()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_MacEventRemote_EnabledChanged(sender As Object, e As EventArgs) Handles cbo_MacEventRemote.EnabledChanged
        ' The key picker button is usable exactly when the remote combo is.
        btnSelectRemoteKey.Enabled = cbo_MacEventRemote.Enabled
    End Sub
    Private Sub csRB_MacEventRemote_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacEventRemote.Click
        ' Clicks and selections write back through applyMacChanges. Change events are handled
        ' separately and only set which inputs are enabled.
        applyMacChanges()
    End Sub
    Private Sub cbo_MacEventRemote_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacEventRemote.SelectedIndexChanged
        applyMacChanges()
    End Sub
    Private Sub csRB_MacEventSensor_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacEventSensor.Click
        applyMacChanges()
    End Sub
    Private Sub cbo_MacEventSensor_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacEventSensor.SelectedIndexChanged
        applyMacChanges()
    End Sub
    Private Sub csRB_MacEventAktor_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacEventAktor.Click
        applyMacChanges()
    End Sub
    Private Sub cbo_MacEventAktor_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacEventAktor.SelectedIndexChanged
        applyMacChanges()
    End Sub
    Private Sub csOnOff_MacEventOnOff_Click(ByVal Sender As Object, e As EventArgs) Handles csOnOff_MacEventOn.Click, csOnOff_MacEventOff.Click
        applyMacChanges()
    End Sub
    Private Sub csRB_MacEvent_Change(ByVal Sender As Object, e As EventArgs) Handles csRB_MacEventAktor.Change, csRB_MacEventRemote.Change, csRB_MacEventSensor.Change
        Try
            ' For example, with the remote radio on, only the remote combo is enabled and both
            ' on/off switches are disabled. The switches are also disabled whenever PanelMacEvent
            ' is, which covers non-sensor nodes.
            Dim _remote As Boolean = csRB_MacEventRemote.Value
            cbo_MacEventRemote.Enabled = _remote
            cbo_MacEventSensor.Enabled = csRB_MacEventSensor.Value
            cbo_MacEventAktor.Enabled = csRB_MacEventAktor.Value
            csOnOff_MacEventOn.Enabled = Not (_remote) And PanelMacEvent.Enabled
            csOnOff_MacEventOff.Enabled = Not (_remote) And PanelMacEvent.Enabled
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csRB_MacActionLicht_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacActionLicht.Click
        applyMacChanges()
    End Sub
    Private Sub cbo_MacActionLicht_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacActionLicht.SelectedIndexChanged
        applyMacChanges()
    End Sub
    Private Sub csOnOff_MacActionLicht_Click(ByVal Sender As Object, e As EventArgs) Handles csOnOff_MacActionLicht.Click
        applyMacChanges()
    End Sub
    Private Sub csRB_MacActionIRcmd_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacActionIRcmd.Click, csRB_MacActionIRcmd.Click
        applyMacChanges()
    End Sub
    ''' <summary>
    ''' Both SelectedIndexChanged and DropDownClosed write back, so one pick can write twice. The
    ''' second write repeats the same control values.
    ''' </summary>
    Private Sub cbo_MacActionIRcmd_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacActionIRcmd.SelectedIndexChanged, cbo_MacActionIRcmd.SelectedIndexChanged
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_MacActionIRcmd_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_MacActionIRcmd.DropDownClosed, cbo_MacActionIRcmd.DropDownClosed
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub csRB_MacActionRoll_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacActionMotor.Click
        applyMacChanges()
    End Sub
    Private Sub cbo_MacActionMotor_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacActionMotor.SelectedIndexChanged
        applyMacChanges()
    End Sub
    Private Sub csUpDown_MacActionMotorPos_Click(ByVal Sender As Object, e As EventArgs) Handles csUpDown_MacActionMotorPos.Click
        applyMacChanges()
    End Sub
    Private Sub csUpDown_MacActionMotorWinkel_Click(ByVal Sender As Object, e As EventArgs) Handles csUpDown_MacActionMotorWinkel.Click
        applyMacChanges()
    End Sub
    Private Sub csLstMacAction_DoubleClick(sender As Object, e As EventArgs) Handles csLstMacAction.DoubleClick
        ' A double click empties the action list control.
        csLstMacAction.Clear()
    End Sub
    Private Sub csRB_MacActionRadio_Click(ByVal Sender As Object, e As EventArgs) Handles csRB_MacActionRadio.Click
        applyMacChanges()
    End Sub
    Private Sub cbo_MacActionRadio_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacActionRadio.SelectedIndexChanged
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_MacActionRadio_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_MacActionRadio.DropDownClosed
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_MacActionDevice_SelectedIndexChanged(ByVal Sender As Object, e As EventArgs) Handles cbo_MacActionDevice.SelectedIndexChanged
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub cbo_MacActionDevice_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_MacActionDevice.DropDownClosed
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only a mouse release writes the volume, so a drag is stored once, at its end.
    ''' </summary>
    Private Sub slider_MacActionVolume_MouseUp(sender As Object, e As MouseEventArgs) Handles slider_MacActionVolume.MouseUp
        Try
            applyMacChanges()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Friend Sub csOnOff_MacSun_Change(ByVal Sender As Object, e As EventArgs) Handles csOnOff_MacSun.Change
        Try
            ' For example, a switch that is on but disabled, as on a non-entry node, still
            ' disables the sun value and the comparison toggle.
            Dim _Enable As Boolean = csOnOff_MacSun.Enabled And csOnOff_MacSun.Value
            csUpDown_MacSun.Enabled = _Enable
            csMacSunLessThen.Enabled = _Enable
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csOnOff_MacSun_Click(ByVal sender As Object, e As EventArgs) Handles csOnOff_MacSun.Click
        applyMacChanges()
    End Sub
    Private Sub csMacSunLessThen_Change(sender As Object, e As EventArgs) Handles csMacSunLessThen.Change
        ' Value True shows the grösser image and False shows the kleiner image.
        csMacSunLessThen.Image = If(csMacSunLessThen.Value, My.Resources.Resources.grösser, My.Resources.Resources.kleiner)
    End Sub
    Private Sub csMacSunLessThen_Click(sender As Object, e As EventArgs) Handles csMacSunLessThen.Click
        applyMacChanges()
    End Sub
    Private Sub csUpDown_MacSun_Click(ByVal Sender As Object, e As EventArgs) Handles csUpDown_MacSun.Click
        applyMacChanges()
    End Sub
    Friend Sub csOnOff_MacDelay_Change(ByVal Sender As Object, e As MouseEventArgs) Handles csOnOff_MacDelay.Change
        ' Unlike the sun inputs, the delay input follows only the switch's Value and not its
        ' Enabled state.
        csUpDown_MacDelay.Enabled = csOnOff_MacDelay.Value
    End Sub
    Private Sub csOnOff_MacDelay_Click(ByVal Sender As Object, e As EventArgs) Handles csOnOff_MacDelay.Click
        applyMacChanges()
    End Sub
    Private Sub csUpDown_MacDelay_Click(ByVal Sender As Object, e As MouseEventArgs) Handles csUpDown_MacDelay.Click
        applyMacChanges()
    End Sub
    Private Sub csRB_MacActor_Change(ByVal Sender As Object, e As EventArgs) Handles csRB_MacActionLicht.Change, csRB_MacActionIRcmd.Change, csRB_MacActionMotor.Change, csRB_MacActionRadio.Change
        Try
            Dim _licht As Boolean = csRB_MacActionLicht.Value
            Dim _IRcmd As Boolean = csRB_MacActionIRcmd.Value
            Dim _Motor As Boolean = csRB_MacActionMotor.Value
            Dim _Radio As Boolean = csRB_MacActionRadio.Value
            ' The window parameter is looked up from the motor combo's text even when another
            ' action is chosen. If none is found, _hasMotor stays False.
            Dim wFpar As clFensterParameter = getFensterPar4Aktor(cbo_MacActionMotor.Text)
            Dim _hasMotor As Boolean
            If Not (IsNothing(wFpar)) Then
                ' For example, a window with hasMotor True but Sys.AngleTime 0 gets no angle
                ' input.
                _hasMotor = wFpar.hasMotor And wFpar.Sys.AngleTime <> 0
            End If
            csOnOff_MacActionLicht.Enabled = _licht
            cbo_MacActionLicht.Enabled = _licht
            cbo_MacActionIRcmd.Enabled = _IRcmd
            cbo_MacActionMotor.Enabled = _Motor
            cbo_MacActionRadio.Enabled = _Radio
            cbo_MacActionDevice.Enabled = _Radio
            slider_MacActionVolume.Enabled = _Radio
            csUpDown_MacActionMotorPos.Enabled = _Motor
            ' Position is enabled for any motor action, but the angle also needs a motor that has
            ' an angle time.
            csUpDown_MacActionMotorWinkel.Enabled = _Motor And _hasMotor
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Friend Sub updateAudioDeviceList()
        Try
            ' The list is fetched on each call, so the host can call this again to refresh the
            ' device combo.
            Dim _Devices As List(Of String) = getAudioDeviceList(True)
            cbo_MacActionDevice.Items.Clear()
            cbo_MacActionDevice.Items.AddRange(_Devices.ToArray)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub applyMacChanges()
        ' Awaiting here returns control to the message loop first, so the click or selection in
        ' progress finishes before the controls are read.
        If Not (TreeViewNavigationActiv) Then Await Task.Delay(250) ' Sonst wird auch der erste klick registriert!?

        Try
            Dim _sender As String = ""
            Dim _Text As String = ""
            Dim _Radio As String = ""
            Dim _RadioDev As String = ""
            ' These keep their start values unless the radio action is chosen. Other action types
            ' therefore store volume 20 and empty radio fields.
            Dim _RadioVol As Integer = 20
            Dim FontTV As Font = TVMacro.Font
            Dim _img As mmIcon
            ' The tree is locked while its node changes. The Finally block undoes this even after
            ' Exit Sub or an exception.
            TVMacro.BeginUpdate()
            TVMacro.Enabled = False
            ' TV_SelectedNodeChanged sets at most one of ActivMacroSensor and ActivMacroAktor, so
            ' at most one of the two blocks runs.
            If Not (IsNothing(ActivMacro)) And Not (IsNothing(ActivMacroSensor)) Then
                ' The first radio that is on decides. If none is on, _img keeps its default and
                ' _sender keeps its start value.
                Select Case True
                    Case csRB_MacEventRemote.Value
                        _img = mmIcon.Remote
                        _sender = cbo_MacEventRemote.Text
                    Case csRB_MacEventSensor.Value
                        _img = mmIcon.Kontakt
                        _sender = cbo_MacEventSensor.Text
                    Case csRB_MacEventAktor.Value
                        _img = mmIcon.Port
                        _sender = cbo_MacEventAktor.Text
                End Select
                ActivMacroSensor.Type = _img
                ActivMacroSensor.OnEvent = csOnOff_MacEventOn.Value
                ActivMacroSensor.OffEvent = csOnOff_MacEventOff.Value
                ActivMacroSensor.Sensor = _sender
                Dim node As TreeNode = TVMacro.SelectedNode
                ' Exit Sub still passes through Finally, which ends the update and enables the
                ' tree again.
                If IsNothing(node) Then Exit Sub
                If node.Level = 2 Then
                    node.Text = _sender
                    ' The node's font is reset to the tree's own font whenever the entry is
                    ' rewritten.
                    node.NodeFont = FontTV
                    node.ImageIndex = _img
                    node.SelectedImageIndex = _img
                End If
            End If
            ' Macro Aktor Parameter setzen
            If Not (IsNothing(ActivMacro)) And Not (IsNothing(ActivMacroAktor)) Then
                Dim wLichtPar As clLichtParameter
                ' For example, choosing Motor stores the motor combo's text as Aktor, empty
                ' RadioUrl and RadioDevice, and RadioVolume 20.
                Select Case True
                    Case csRB_MacActionLicht.Value
                        _img = mmIcon.Licht
                        _Text = cbo_MacActionLicht.Text
                        wLichtPar = getLichtPar4Aktor(_Text)
                    Case csRB_MacActionIRcmd.Value
                        _img = mmIcon.Multimedia
                        _Text = cbo_MacActionIRcmd.Text
                    Case csRB_MacActionMotor.Value
                        _img = mmIcon.Motor
                        _Text = cbo_MacActionMotor.Text
                        Dim Fpar As clFensterParameter = getFensterPar4Aktor(_Text)
                    Case csRB_MacActionRadio.Value
                        _img = mmIcon.Radio
                        _Radio = cbo_MacActionRadio.Text
                        _RadioDev = cbo_MacActionDevice.Text
                        _RadioVol = slider_MacActionVolume.Value
                        _Text = _Radio
                End Select
                ' Every field is written whatever the type. Switching types therefore overwrites
                ' the old type's settings with the current control values.
                ActivMacroAktor.Aktor = _Text
                ActivMacroAktor.RadioUrl = _Radio
                ActivMacroAktor.RadioDevice = _RadioDev
                ActivMacroAktor.RadioVolume = _RadioVol
                ActivMacroAktor.Type = _img
                ActivMacroAktor.TriVal = csOnOff_MacActionLicht.TriVal
                ActivMacroAktor.DelayOnOff = csOnOff_MacDelay.Value
                ActivMacroAktor.DelayValue = csUpDown_MacDelay.Value
                ActivMacroAktor.MotorPos = csUpDown_MacActionMotorPos.Value
                ActivMacroAktor.MotorWin = csUpDown_MacActionMotorWinkel.Value
                ActivMacroAktor.SunOnOff = csOnOff_MacSun.Value
                ActivMacroAktor.SunValue = csUpDown_MacSun.Value
                ActivMacroAktor.SunLessThenValue = csMacSunLessThen.Value
                Dim node As TreeNode = TVMacro.SelectedNode
                If IsNothing(node) Then Exit Sub
                If node.Level = 2 Then
                    node.Text = _Text
                    node.NodeFont = FontTV
                    node.ImageIndex = _img
                    node.SelectedImageIndex = _img
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            ' Guarded because the Try may fail before TVMacro is known to be set.
            If Not (IsNothing(TVMacro)) Then
                TVMacro.EndUpdate()
                TVMacro.Enabled = True
            End If
        End Try
    End Sub

End Class
