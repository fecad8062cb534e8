Imports DalmeRex.MultimediaExtensions
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports System.Net.NetworkInformation
Imports CSCore.Codecs.AAC
Imports System.Net.Http
Imports System.Runtime.CompilerServices

Partial Class frmMultimedia
    Inherits BaseForm

#Region "Private Enums"
    ''' <summary>
    ''' Context menu actions; each value is set explicitly, so reordering members keeps its number.
    ''' </summary>
    Private Enum eContextMenuItem
        ''' <summary>
        ''' Each item's ID is captured per menu entry in frmMultimedia_Load and handed to
        ''' mmTreeViewContextMenu_Click, whose Select Case picks the action by these values.
        ''' </summary>
        SelectContentFiles = 0
        SelectRecursiveFiles = 1
        ClearSelection = 2
        ClearAll = 3
        ExploreHere = 4
    End Enum
#End Region
#Region "Declarations"
    ''' <summary>
    ''' One tree per media type, indexed by mmType (Musik, Video, Photo).
    ''' </summary>
    Friend mmTreeView(mmTypeCount - 1) As TreeView
    ''' <summary>
    ''' The path selectors of the settings page, indexed by mmType (Musik, Video, Photo).
    ''' </summary>
    Friend csMMSelector(mmTypeCount - 1) As csMMSelector
    ''' <summary>
    ''' File count labels below the trees, indexed by mmType; index 3 counts the radio stations.
    ''' </summary>
    Friend lab_mmFileCount(mmTypeCount) As Label
    ''' <summary>
    ''' Tree images in the order of mmIcon, so a node's ImageIndex is its mmIcon value.
    ''' </summary>
    Friend mmImageList As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(24, 24)}
    ''' <summary>
    ''' Stations per request to the radio directory and per page shown in the station list.
    ''' </summary>
    Private Const RadioLoadRange As Integer = 100
    ''' <summary>
    ''' Pages in the same order as the buttons in rbMediaTyp, because rbMediaTyp_Change gets one
    ''' index and uses it for both lists. The first three positions are also the mmType values
    ''' Musik, Video and Photo.
    ''' </summary>
    Private PanelMediaTyp As List(Of Control)
    ''' <summary>
    ''' The same sorter instance is passed to LV_ColumnClick on every header click, so whatever it
    ''' holds between clicks stays with the form.
    ''' </summary>
    Private LV_RadioSorter As New ListViewColumnSorter
    ''' <summary>
    ''' Nodes marked through the tree's context menu; the ID3 tag editor works on them.
    ''' </summary>
    Private mmSelectedNodes As New List(Of TreeNode)
    ''' <summary>
    ''' Set on slider mouse down and cleared on mouse up. setPlayPosition returns early while it is
    ''' set, so position reports from the player cannot pull the slider away from the user's hand.
    ''' </summary>
    Private mmSliderIsMoving As Boolean
    ''' <summary>
    ''' The list the current slide show was started with. The photo slider's value is an index into
    ''' it.
    ''' </summary>
    Private photoPlaylist As New List(Of clPhotoInfo)
    ''' <summary>
    ''' The external process started for the current video. PlayerCtrlVideo_mmStop closes it and
    ''' sets it back to Nothing.
    ''' </summary>
    Private videoProcess As Process
    ''' <summary>
    ''' Remembers the item under the mouse, so the list's tooltip is only set again when the mouse
    ''' moves onto a different item.
    ''' </summary>
    Private lastRadioToolTipItem As ListViewItem
#End Region

#Region "Form"

    ''' <summary>
    ''' Builds the runtime wiring of the form: image list, tree placement, count labels, page
    ''' panels, path selectors, button handlers, radio columns, context menus and player events.
    ''' Then it restores volume, equalizer and tray settings from the registry and shows the music
    ''' page. Any exception is stored and the rest of the setup is skipped.
    ''' </summary>
    Private Sub frmMultimedia_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The global reference lets code outside the form reach this instance, for example the
            ' web functions at the end of the class.
            public_frmMultimedia = Me
            ' A ToolTip exists from the start. setToolTips disposes it and creates the one that is
            ' actually used.
            ttp = New ToolTip

            ' Bilder der Baumansichten in der Reihenfolge von mmIcon
            mmImageList.Images.AddRange(New Image() {My.Resources.Resources.Desktop, My.Resources.Resources.Folder, My.Resources.Resources.FolderOpen,
                                                     My.Resources.Resources.Musik, My.Resources.Resources.Photo, My.Resources.Resources.Video,
                                                     My.Resources.Resources.Fernbedienung, My.Resources.Resources.DalmeRexKontakt, My.Resources.Resources.DalmeRexPortOut,
                                                     My.Resources.Resources.Licht, My.Resources.Resources.Speaker1, My.Resources.Resources.Roll,
                                                     My.Resources.Resources.Radio, My.Resources.Resources.Musikfile})
            ' The three media trees are indexed by mmType, so csMMSelector, getMediaNode and
            ' webPlay can reach a tree by type.
            mmTreeView(mmType.Musik) = TVMusic
            mmTreeView(mmType.Video) = TVVideo
            mmTreeView(mmType.Photo) = TVPhoto
            ' All trees, including the macro tree, share one spot inside PanelTV, and only one is
            ' visible at a time. Example: a client area of 400 x 600 gives trees of 390 x 520 at
            ' (5, 52), and the anchors keep that margin on resize.
            For Each tv As TreeView In {TVMusic, TVVideo, TVPhoto, TVMusicSearch, TVMacro}
                tv.ImageList = mmImageList
                tv.HideSelection = False
                tv.Location = New Point(5, 52)
                tv.Size = New Size(PanelTV.ClientSize.Width - 10, PanelTV.ClientSize.Height - 80)
                tv.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Next
            ' TVMacro is left out here because it has its own node handling
            ' (macTreeView_NodeMouseClick); only the media trees share these click handlers.
            For Each tv As TreeView In {TVMusic, TVVideo, TVPhoto, TVMusicSearch}
                AddHandler tv.NodeMouseClick, AddressOf mmTreeView_NodeMouseClick
                AddHandler tv.NodeMouseDoubleClick, AddressOf mmTreeView_NodeMouseDoubleClick
            Next
            ' The station list takes over the exact place of the trees, so switching to the radio
            ' page only swaps which control is visible.
            LV_RadioStation.Location = TVMusic.Location
            LV_RadioStation.Size = TVMusic.Size

            ' Dateizähler unter den Bäumen
            For i As Integer = 0 To lab_mmFileCount.Length - 1
                lab_mmFileCount(i) = New Label With {.AutoSize = True, .Text = "", .Font = Lab_foundFiles.Font,
                                                     .Location = New Point(Lab_foundFiles.Right + 5, Lab_foundFiles.Top),
                                                     .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left, .Visible = False, .Parent = PanelTV}
            Next

            ' Einstellungen und Macros liegen wie die anderen Seiten rechts neben den Bäumen
            ctlMediaSettings = New csMediaSettings With {.Tag = "ColBg_1"}
            ' The macro settings page gets the macro tree so it can work on the tree's nodes.
            ctlMacroSettings = New csMacroSettings With {.Tag = "ColBg_1", .TVMacro = TVMacro}
            ' The order must match rbMediaTyp: position 3 is the radio page, followed by the macro
            ' page and the settings page.
            PanelMediaTyp = New List(Of Control) From {PanelMusic, PanelVideo, PanelPhoto, PanelRadio, ctlMacroSettings, ctlMediaSettings}
            ' Every page is moved onto PanelMusic's place and size and hidden. Which one shows is
            ' decided only by rbMediaTyp_Change.
            For Each p As Control In PanelMediaTyp
                p.Parent = Me
                p.Location = PanelMusic.Location
                p.Size = PanelMusic.Size
                p.Anchor = PanelMusic.Anchor
                p.Visible = False
            Next
            ' The selectors live on the settings page. They are stored by mmType, so the loop
            ' below can link each one to the tree and count label of the same index.
            csMMSelector(mmType.Musik) = ctlMediaSettings.MusicSource
            csMMSelector(mmType.Video) = ctlMediaSettings.VideoSource
            csMMSelector(mmType.Photo) = ctlMediaSettings.PhotoSource
            ' Each selector learns its type, the tree it fills, the label for its file count and
            ' the shared "read all" button. This relies on the three arrays using the same mmType
            ' order.
            For i As Integer = 0 To csMMSelector.Length - 1
                csMMSelector(i).Typ = CType(i, mmType)
                csMMSelector(i).TreeView = mmTreeView(i)
                csMMSelector(i).lab_mmFileCount = lab_mmFileCount(i)
                csMMSelector(i).btnRefreshAll = ctlMediaSettings.btn_MediaReadAll
            Next

            ' die Unterseiten der Musik liegen übereinander
            For Each p As Control In {PanelMusicInfo, PanelMusicSearch, PanelMusicID3Editor}
                ' The three music sub-pages lie on top of each other. rbSubMusic_Click decides
                ' which one is visible.
                p.Location = PanelMusicInfo.Location
                p.Size = PanelMusicInfo.Size
            Next
            MusicID3TagEditor.Dock = DockStyle.Fill
            ' The equalizer is placed over the music player control. PlayerCtrlMusic_showEqualizer
            ' toggles it, and m_TimerEQView hides it again.
            EqualizerCtrlMusic.Location = PlayerCtrlMusic.Location
            ' 10000 ms gives 10 seconds without a change before the equalizer hides itself (see
            ' m_TimerEQView_Tick and EqualizerCtrlMusic_Changed).
            m_TimerEQView = New Timer With {.Interval = 10000}

            ' The same order as PanelMediaTyp, so button i shows page i.
            rbMediaTyp = New List(Of csRadioButton) From {rbMediaMusic, rbMediaVideo, rbMediaPhoto, rbMediaRadio, rbMacroSettings, rbMediaSettings}
            For i As Integer = 0 To rbMediaTyp.Count - 1
                ' Each lambda needs its own copy of the index. Capturing i directly would leave
                ' every handler with the loop's final value.
                Dim index As Integer = i
                AddHandler rbMediaTyp(i).Change, Sub(s, ev) rbMediaTyp_Change(s, ev, index)
            Next
            rbMediaMusic.BackImage = My.Resources.Resources.Musik
            rbMediaVideo.BackImage = My.Resources.Resources.Video
            rbMediaPhoto.BackImage = My.Resources.Resources.Photo
            rbMediaRadio.BackImage = My.Resources.Resources.Radio
            rbMacroSettings.BackImage = My.Resources.Resources.Fernbedienung
            rbMediaSettings.BackImage = My.Resources.Resources.Settings
            rbSubMusicMain.BackImage = My.Resources.Resources.Musikfile
            rbSubMusicSearch.BackImage = My.Resources.Resources.Lupe.ToBitmap
            rbSubMusicID3Tag.BackImage = My.Resources.Resources.tsSheet
            Img_MainMultimedia.BackgroundImage = My.Resources.Resources.MainMultimediaForm

            ' Radiosender-Liste: Spalten nach eLVRadioSubItem
            LV_RadioStation.Columns.Clear()
            ' One column per enum member, in enum order, so a column index equals its
            ' eLVRadioSubItem value. The favourite column is 70 wide, all others 150.
            ' getListViewItems4RadioStations must add the sub items in this same order, because
            ' LV_RadioStation_MouseDown maps a clicked sub item back to the enum by its index.
            For Each col As eLVRadioSubItem In [Enum].GetValues(GetType(eLVRadioSubItem))
                LV_RadioStation.Columns.Add(col.ToString, If(col = eLVRadioSubItem.Favorit, 70, 150))
            Next
            ' The list control is told which column holds the favourite button and which holds the
            ' homepage link.
            LV_RadioStation.ButtonColumnIndex = eLVRadioSubItem.Favorit
            LV_RadioStation.LinkColumnIndex = eLVRadioSubItem.Homepage

            ' Kontextmenü der Medienbäume
            TVContextItems = {New clTVContextItem With {.ID = eContextMenuItem.SelectContentFiles, .Text = "Dateien im Ordner auswählen", .Img = My.Resources.Resources.Folder},
                              New clTVContextItem With {.ID = eContextMenuItem.SelectRecursiveFiles, .Text = "Dateien mit Unterordnern auswählen", .Img = My.Resources.Resources.FolderOpen},
                              New clTVContextItem With {.ID = eContextMenuItem.ClearSelection, .Text = "Auswahl aufheben", .Img = My.Resources.Resources.Delete},
                              New clTVContextItem With {.ID = eContextMenuItem.ClearAll, .Text = "Alle Auswahlen aufheben", .Img = My.Resources.Resources.Trash},
                              New clTVContextItem With {.ID = eContextMenuItem.ExploreHere, .Text = "Im Explorer anzeigen", .Img = My.Resources.Resources.SearchDir}}
            ' Each media tree gets its own ContextMenuStrip built from the same TVContextItems.
            For Each tv As TreeView In {TVMusic, TVVideo, TVPhoto, TVMusicSearch}
                Dim cms As New ContextMenuStrip
                For Each item In TVContextItems
                    ' The ID and the tree are copied per iteration so every menu entry's lambda
                    ' keeps its own tree and action.
                    Dim id As eContextMenuItem = item.ID
                    Dim tvx As TreeView = tv
                    cms.Items.Add(item.Text, item.Img, Sub(s, ev) mmTreeViewContextMenu_Click(tvx, id))
                Next
                tv.ContextMenuStrip = cms
            Next

            ' The photo player draws its pictures into the photo cover box.
            photo_player.PhotoDevice = Img_CoverPhoto
            ' These handlers are removed again in frmMultimedia_Disposed.
            AddHandler audio_player.TrackChanged, AddressOf audio_player_TrackChanged
            AddHandler audio_player.PositionChanged, AddressOf audio_player_PositionChanged
            AddHandler audio_player.PlaybackFinished, AddressOf audio_player_PlaybackFinished
            AddHandler audio_player.MediaInfoChanged, AddressOf audio_player_MediaInfoChanged
            AddHandler photo_player.PhotoChanged, AddressOf photo_player_PhotoChanged

            ' The stored volume is used if present; otherwise the trackbar keeps its designer
            ' value.
            VolumeTrackBar.Value = readRegistryValue(Of Integer)("Multimedia", "Volume", CInt(VolumeTrackBar.Value))
            EqualizerCtrlMusic.Gain = getEqualizerGainFromReg()
            ctlMediaSettings.onoff_ShowIconTrayButtons.Value = readRegistryValue(Of Boolean)("Multimedia", "ShowIconTray", False)
            ' The handler is also called directly, because setting Checked to a value it already
            ' has raises no CheckedChanged, and the text boxes must still be enabled or disabled
            ' correctly.
            rb_SearchModeAll.Checked = True
            rb_SearchMode_CheckedChanged(Nothing, Nothing)
            setFormGlobals(Me)
            ' With showHelpInfo off, setToolTips leaves an empty ToolTip, so no help tips appear.
            setToolTips(showHelpInfo)
            ' During the boot the buttons raise no events, so the first pages are shown here.
            rbMediaMusic.Value = True
            rbSubMusicMain.Value = True
            rbMediaTyp_Change(rbMediaMusic, EventArgs.Empty, mmType.Musik)
            rbSubMusic_Click(rbSubMusicMain, EventArgs.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmMultimedia_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The players live in modMultimedia and outlive the form.
        RemoveHandler audio_player.TrackChanged, AddressOf audio_player_TrackChanged
        RemoveHandler audio_player.PositionChanged, AddressOf audio_player_PositionChanged
        RemoveHandler audio_player.PlaybackFinished, AddressOf audio_player_PlaybackFinished
        RemoveHandler audio_player.MediaInfoChanged, AddressOf audio_player_MediaInfoChanged
        RemoveHandler photo_player.PhotoChanged, AddressOf photo_player_PhotoChanged
    End Sub

    ''' <summary>
    ''' Shows the page of the chosen button (Musik, Video, Photo, Radio, Macro, Setup) and its tree.
    ''' </summary>
    Private Sub rbMediaTyp_Change(sender As Object, e As EventArgs, index As Integer)
        ' Runs for every button of the group with that button's own index. Only the button that
        ' has just turned on does any work.
        Try
            ' A button that has turned off also raises Change, and it is ignored here.
            If Not rbMediaTyp(index).Value Then Exit Sub
            For i As Integer = 0 To PanelMediaTyp.Count - 1
                ' Exactly one page is visible: the one at the button's index.
                PanelMediaTyp(i).Visible = (i = index)
            Next
            PanelMediaTyp(index).BringToFront()
            ' Only the three media pages and the radio page change mmCurType. The macro and
            ' settings pages keep the previous type, so the flags and handlers that use mmCurType
            ' still refer to what is playing.
            If index < mmTypeCount OrElse index = mmType.Radio Then mmCurType = CType(index, mmType)

            Dim showTV As Control = Nothing
            Select Case index
                ' On the music page the search tree stays visible if the search sub-page was
                ' active when the user left.
                Case mmType.Musik : showTV = If(PanelMusicSearch.Visible, TVMusicSearch, TVMusic)
                Case mmType.Video : showTV = TVVideo
                Case mmType.Photo : showTV = TVPhoto
                Case mmType.Radio : showTV = LV_RadioStation
                Case MacroTab : showTV = TVMacro
                ' The settings page shows no tree, so showTV stays Nothing and every tree and the
                ' station list are hidden below.
                Case SetupTab
                    ' die gespeicherten Pfade in die Auswahl übernehmen
                    For t As Integer = 0 To csMMSelector.Length - 1
                        ' Types that have no stored path yet are skipped, and their selector keeps
                        ' its list.
                        If mmInitPath(t) Is Nothing Then Continue For
                        ' The list is cleared before set_mmPathInterface fills it again, so paths
                        ' are not listed twice.
                        csMMSelector(t).lstPath.Items.Clear()
                        set_mmPathInterface(CType(t, mmType))
                    Next
            End Select
            ' Only the control chosen above stays visible.
            For Each ctrl As Control In {TVMusic, TVVideo, TVPhoto, TVMusicSearch, TVMacro, LV_RadioStation}
                ctrl.Visible = ctrl Is showTV
            Next
            For i As Integer = 0 To lab_mmFileCount.Length - 1
                ' A count label shows only on its own page and only once it has text. For example,
                ' the radio label (index 3) stays hidden until the station list has been filled.
                lab_mmFileCount(i).Visible = (i = index) AndAlso Not String.IsNullOrEmpty(lab_mmFileCount(i).Text)
            Next
            ' The "found files" caption belongs to the media and radio pages. It is hidden on the
            ' macro and settings pages.
            Lab_foundFiles.Visible = index <= mmType.Radio
            ' The macro editing buttons and the master switch appear only on the macro page.
            btn_NewMacro.Visible = index = MacroTab
            btn_NewMacSensor.Visible = index = MacroTab
            btn_NewMacAktor.Visible = index = MacroTab
            btn_MacItemDel.Visible = index = MacroTab
            csOnOff_MasterMacro.Visible = index = MacroTab
            If showTV IsNot Nothing Then showTV.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the form's ToolTip. With state True the buttons and boxes get their German help
    ''' texts; with False the new ToolTip stays empty. ttp is never Nothing afterwards, and
    ''' LV_RadioStation_MouseMove depends on that.
    ''' </summary>
    Friend Sub setToolTips(state As Boolean)
        Try
            ' The previous ToolTip is cleared and released before it is replaced, so its tips stop showing.
            If ttp IsNot Nothing Then ttp.RemoveAll() : ttp.Dispose()
            ttp = New ToolTip
            ' Delays are in milliseconds: half a second before a tip appears or reappears, and 10
            ' seconds before it disappears.
            ttp.AutomaticDelay = 500
            ttp.AutoPopDelay = 10000
            ttp.InitialDelay = 500
            ttp.IsBalloon = False
            ttp.ShowAlways = False
            ttp.ReshowDelay = 500
            ttp.ToolTipIcon = ToolTipIcon.None

            If state Then
                ttp.SetToolTip(rbMediaMusic, "Musik")
                ttp.SetToolTip(rbMediaVideo, "Video")
                ttp.SetToolTip(rbMediaPhoto, "Bilder")
                ttp.SetToolTip(rbMediaRadio, "Internetradio")
                ttp.SetToolTip(rbMacroSettings, "Macros")
                ttp.SetToolTip(rbMediaSettings, "Einstellungen Multimedia")
                ttp.SetToolTip(rbSubMusicMain, "Musik-Bibliothek")
                ttp.SetToolTip(rbSubMusicSearch, "Musik suchen")
                ttp.SetToolTip(rbSubMusicID3Tag, "ID3-Tags der ausgewählten Dateien bearbeiten")
                ttp.SetToolTip(VolumeTrackBar, "Lautstärke")
                ttp.SetToolTip(btnRefreshAudioDevice1, "Liste der Audiogeräte neu lesen")
                ttp.SetToolTip(btnRefreshAudioDevice2, "Liste der Audiogeräte neu lesen")
                ttp.SetToolTip(btn_RadioServerRefresh, "Radio-Server neu suchen")
                ttp.SetToolTip(chk_RadioShowFavorits, "Nur die Lieblingssender anzeigen")
                ttp.SetToolTip(txt_RadioFilter, "Sender nach Namen filtern")
                ttp.SetToolTip(cbo_RadioCountry, "Land der Radiosender")
                ttp.SetToolTip(csOnOff_MasterMacro.PicBox, "Alle Macros Ein/Aus")
                ttp.SetToolTip(btn_NewMacro, "Neues Macro anlegen")
                ttp.SetToolTip(btn_NewMacSensor, "Neuen Auslöser im gewählten Macro anlegen")
                ttp.SetToolTip(btn_NewMacAktor, "Neue Aktion im gewählten Macro anlegen")
                ttp.SetToolTip(btn_MacItemDel, "Gewähltes Element löschen")
                ttp.SetToolTip(btn_PhotoFileExplore, "Bild im Explorer anzeigen")
                ttp.SetToolTip(btn_VideoFileExplore, "Video im Explorer anzeigen")
                ttp.SetToolTip(chk_MusikSearchFlatStyle, "Suchergebnis ohne Ordner anzeigen")
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Macro Tree"

    ''' <summary>
    ''' Builds TVMacro from the Macro list: one root per macro with the group nodes "Sensor" and
    ''' "Aktor", and below them one node per trigger or action with its mmIcon as image.
    ''' </summary>
    Friend Sub macTreeViewInit()
        ' Clears and rebuilds the whole macro tree on each call. Root node i stands for Macro(i),
        ' and TVMacro_AfterLabelEdit relies on that when it looks a macro up by e.Node.Index.
        Try
            ' BeginUpdate and EndUpdate keep the tree from redrawing for every node that is added.
            TVMacro.BeginUpdate()
            TVMacro.Nodes.Clear()
            For Each mac In Macro
                Dim macroNode As New TreeNode(mac.Name) With {.ImageIndex = mmIcon.Folder, .SelectedImageIndex = mmIcon.Folder}
                Dim sensorNode As New TreeNode("Sensor") With {.ImageIndex = mmIcon.Folder, .SelectedImageIndex = mmIcon.Folder}
                Dim aktorNode As New TreeNode("Aktor") With {.ImageIndex = mmIcon.Folder, .SelectedImageIndex = mmIcon.Folder}
                For Each sens In mac.macSensor
                    ' The trigger's Type is used directly as an image index, so it must be an
                    ' mmIcon value that matches the order of mmImageList.
                    sensorNode.Nodes.Add(New TreeNode(sens.Sensor) With {.ImageIndex = sens.Type, .SelectedImageIndex = sens.Type})
                Next
                For Each akt In mac.macAktor
                    aktorNode.Nodes.Add(New TreeNode(akt.Aktor) With {.ImageIndex = akt.Type, .SelectedImageIndex = akt.Type})
                Next
                macroNode.Nodes.Add(sensorNode)
                macroNode.Nodes.Add(aktorNode)
                TVMacro.Nodes.Add(macroNode)
            Next
            TVMacro.EndUpdate()
            ' The macro combo boxes are refreshed after the tree, so they list the same macros.
            updMacroCombos()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the colours of all nodes and their children to the tree's own.
    ''' </summary>
    Private Sub macTreeViewClearSelectionColor(nodes As TreeNodeCollection)
        ' Color.Empty makes each node fall back to the tree's own colours. This also removes the
        ' highlight that the media trees' context menu set on marked nodes. The recursion walks
        ' the whole subtree below the given collection.
        Try
            For Each node As TreeNode In nodes
                node.BackColor = Color.Empty
                node.ForeColor = Color.Empty
                If node.Nodes.Count > 0 Then macTreeViewClearSelectionColor(node.Nodes)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Level 0 is a macro and level 1 is its Sensor or Aktor group. Level 2 nodes are triggers and
    ''' actions, which keep their mmIcon image.
    ''' </summary>
    Private Sub TVMacro_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles TVMacro.AfterExpand
        ' Offene Ordner zeigen das offene Symbol; Einträge behalten ihr eigenes Bild.
        If e.Node.Level < 2 Then
            e.Node.ImageIndex = mmIcon.FolderOpen
            e.Node.SelectedImageIndex = mmIcon.FolderOpen
        End If
    End Sub

    ''' <summary>
    ''' Switches a macro or group node back to the closed folder image when it is collapsed.
    ''' </summary>
    Private Sub TVMacro_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TVMacro.AfterCollapse
        If e.Node.Level < 2 Then
            e.Node.ImageIndex = mmIcon.Folder
            e.Node.SelectedImageIndex = mmIcon.Folder
        End If
    End Sub

    ''' <summary>
    ''' Keyboard handling for the macro tree: Delete removes, F2 renames and navigation keys make
    ''' the settings follow the selection.
    ''' </summary>
    Private Sub TVMacro_KeyDown(sender As Object, e As KeyEventArgs) Handles TVMacro.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Delete
                    ' Delete runs the same path as the delete button, so both act on the selected
                    ' element in the same way.
                    btn_MacItemDel_Click(sender, EventArgs.Empty)
                    e.Handled = True
                Case Keys.F2
                    ' Only macro roots can be renamed.
                    If TVMacro.SelectedNode IsNot Nothing AndAlso TVMacro.SelectedNode.Level = 0 Then
                        ' LabelEdit is switched on only here, so labels cannot be edited by
                        ' clicking and only macro roots reach AfterLabelEdit through F2.
                        TVMacro.LabelEdit = True
                        TVMacro.SelectedNode.BeginEdit()
                    End If
                    e.Handled = True
                Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    ' The selection moves after KeyDown, so the settings follow once it has moved.
                    BeginInvoke(Sub()
                                    If TVMacro.SelectedNode Is Nothing Then Exit Sub
                                    ' Sends the newly selected node through the same handler as a
                                    ' left click, so the macro settings page shows that node.
                                    macTreeView_NodeMouseClick(TVMacro, New TreeNodeMouseClickEventArgs(TVMacro.SelectedNode, MouseButtons.Left, 1, 0, 0))
                                End Sub)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Renames a macro only if the new name is usable and the dependent data could follow it;
    ''' otherwise the edit is cancelled and the label goes back.
    ''' </summary>
    Private Sub TVMacro_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles TVMacro.AfterLabelEdit
        Try
            ' Label Nothing: the name was left as it was. An empty name, or one another macro has
            ' (without case, as getFreeName compares for new macros), is refused.
            If e.Label Is Nothing OrElse e.Node.Level <> 0 Then Exit Sub
            ' Example: with macros "Licht" and "Tür", renaming "Tür" to "licht" is refused, while
            ' renaming "Licht" to "LICHT" is allowed because the macro itself is excluded from the
            ' comparison.
            If Trim(e.Label) = "" OrElse Macro.Any(Function(m) m IsNot Macro(e.Node.Index) AndAlso m.Name.ToLower = e.Label.ToLower) Then
                e.CancelEdit = True
                Exit Sub
            End If
            ' Schematic parts and assistant rules on the old name follow it (Cancel keeps the old name).
            If Not editMacroName(Macro(e.Node.Index).Name, e.Label) Then e.CancelEdit = True : Exit Sub
            ' The name in the macro list changes only after editMacroName has succeeded, so the
            ' list and the renamed references stay consistent.
            Macro(e.Node.Index).Name = e.Label
            updMacroCombos()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_MasterMacro_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterMacro.Change
        Try
            ' Stored as the string form of the Boolean ("True" or "False"). The tree is drawn in
            ' grey text while the master switch is off.
            writeRegistryValue("Macro", "MasterOnOff", CStr(csOnOff_MasterMacro.Value), False)
            TVMacro.ForeColor = If(csOnOff_MasterMacro.Value, SystemColors.WindowText, SystemColors.GrayText)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_MasterMacro_Click(sender As Object, e As EventArgs) Handles csOnOff_MasterMacro.Click
        ' A click by the user switches the macro automatic, which mirrors the switch on the house
        ' page.
        cMasterAutomatik.Macro = csOnOff_MasterMacro.Value
    End Sub

#End Region

#Region "Audio devices"

    ''' <summary>
    ''' Fills both device boxes with the local devices and the audio controllers, keeping the
    ''' stored choices.
    ''' </summary>
    Friend Sub updateAudioDeviceList()
        ' Both boxes get the same list. Device 1 belongs to music and device 2 to radio, and each
        ' restores its own stored choice. Without a stored choice each falls back to the first
        ' device, or to an empty text when there are no devices.
        Try
            Dim devices As List(Of String) = getAudioDeviceList(True)
            For Each cbo As ComboBox In {cboAudioDevice1, cboAudioDevice2}
                cbo.Items.Clear()
                cbo.Items.AddRange(devices.ToArray)
            Next
            cboAudioDevice1.Text = readRegistryValue(Of String)("Multimedia", "AudioDevice", If(devices.Count > 0, devices(0), ""))
            cboAudioDevice2.Text = readRegistryValue(Of String)("Radio", "AudioDevice", If(devices.Count > 0, devices(0), ""))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both refresh buttons also refresh the device list of the macro settings page, so all device
    ''' lists stay the same.
    ''' </summary>
    Private Sub btnRefreshAudioDevice_Click(sender As Object, e As EventArgs) Handles btnRefreshAudioDevice1.Click, btnRefreshAudioDevice2.Click
        updateAudioDeviceList()
        ctlMacroSettings.updateAudioDeviceList()
    End Sub

    ''' <summary>
    ''' Stores the choice of either box under its own registry section, "Multimedia" for box 1 and
    ''' "Radio" for box 2.
    ''' </summary>
    Private Sub cboAudioDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAudioDevice1.SelectedIndexChanged, cboAudioDevice2.SelectedIndexChanged
        Try
            Dim cbo As ComboBox = CType(sender, ComboBox)
            ' A SelectedIndex of -1 means no list entry is chosen, so nothing is stored or
            ' switched.
            If cbo.SelectedIndex < 0 Then Exit Sub
            Dim typ As mmType = If(cbo Is cboAudioDevice1, mmType.Musik, mmType.Radio)
            writeRegistryValue(If(typ = mmType.Musik, "Multimedia", "Radio"), "AudioDevice", cbo.Text, False)
            ' The player switches right away only if the changed box belongs to the current type.
            ' Otherwise playMusic or playRadio apply the box's device the next time they start.
            If mmCurType = typ Then audio_player.setAudioDevice(cbo.Text, True)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub VolumeTrackBar_Changed(sender As Object, e As EventArgs) Handles VolumeTrackBar.Changed
        Try
            ' Applied to the player at once and also stored, so the volume survives a restart (see
            ' frmMultimedia_Load).
            audio_player.Volume = CInt(VolumeTrackBar.Value)
            writeRegistryValue("Multimedia", "Volume", CStr(CInt(VolumeTrackBar.Value)), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the state of a network speaker's stream, reported by the device under its label name.
    ''' </summary>
    Friend Sub updStreamPanel(LabelName As String, State As eStreamState)
        ' Turns a stream state into short German status text for the status label.
        Try
            Dim txt As String
            Select Case State
                ' "StreamDown" shows "gestoppt", while both VoiceDown and ListenDown show
                ' "bereit". Any other state shows its enum name.
                Case eStreamState.StreamUp : txt = "spielt"
                Case eStreamState.StreamDown : txt = "gestoppt"
                Case eStreamState.VoiceUp : txt = "Sprache"
                Case eStreamState.VoiceDown : txt = "bereit"
                Case eStreamState.ListenUp : txt = "hört zu"
                Case eStreamState.ListenDown : txt = "bereit"
                Case Else : txt = State.ToString
            End Select
            ' Example: LabelName "Küche" with StreamUp gives "Küche: spielt".
            lab_iRadioStatus.Text = String.Format("{0}: {1}", LabelName, txt)
            ' An empty label name hides the status line.
            lab_iRadioStatus.Visible = Not String.IsNullOrEmpty(LabelName)
            ' The player follows the report of the device it plays on.
            If String.Equals(LabelName, audio_player.AudioDeviceName, StringComparison.OrdinalIgnoreCase) Then
                ' The name comparison ignores case, so "küche" and "Küche" count as the same
                ' device.
                audio_player.setFeedBackState(New Stream_ With {.LabelName = LabelName, .State = State})
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows what a player or a network speaker reports about the current title or station.
    ''' Duration and Position are in seconds.
    ''' </summary>
    Friend Sub UpdateMediaInfo(Url As String, Title As String, Titles As String, Artists As String, Description As String, Logourl As String, Duration As Double, Position As Double)
        Try
            If mmCurType = mmType.Radio OrElse (Url IsNot Nothing AndAlso (Url.StartsWith("http://") OrElse Url.StartsWith("https://"))) Then
                ' Station name and description keep their old text when the report leaves them
                ' empty.
                If Not String.IsNullOrEmpty(Title) Then Lab_RadioStation.Text = Title
                ' The title line always gets new text. Titles "Song" with Artists "Band" gives
                ' "Song - Band". Empty Titles with Artists "Band" gives "- - Band".
                Lab_RadioTitle.Text = If(String.IsNullOrEmpty(Titles), "-", Titles)
                If Not String.IsNullOrEmpty(Artists) Then Lab_RadioTitle.Text &= " - " & Artists
                If Not String.IsNullOrEmpty(Description) Then Lab_RadioDescription.Text = Description
            Else
                ' For a local file, only the non-empty fields overwrite what setSongInfo showed,
                ' and the slider follows Position and Duration in seconds.
                If Not String.IsNullOrEmpty(Title) Then txt_SongInfoTitel.Text = Title
                If Not String.IsNullOrEmpty(Artists) Then txt_SongInfoInterpret.Text = Artists
                setPlayPosition(PlayerCtrlMusic, Position, Duration)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Music"

    ''' <summary>
    ''' Plays the selected song with the rest of its folder, or everything below a selected
    ''' folder. A paused title is resumed instead.
    ''' </summary>
    Friend Sub playMusic(Optional node As TreeNode = Nothing)
        ' A paused title is resumed and node is ignored. Otherwise the playlist built from node,
        ' or from the visible tree's selection, replaces the player's playlist. Device, volume,
        ' equalizer, loop and random settings are applied before SetPlaylist, so they already hold
        ' for the first title.
        Try
            If mmIsPause(mmType.Musik) Then
                audio_player.Pause(ePauseMode.Resume)
                mmIsPause(mmType.Musik) = False
                mmIsPlay(mmType.Musik) = True
                Exit Sub
            End If
            Dim tv As TreeView = If(PanelMusicSearch.Visible, TVMusicSearch, TVMusic)
            ' Double clicks and playback from the control use the selected node, while webPlay
            ' passes its own node.
            If node Is Nothing Then node = tv.SelectedNode
            Dim playlist As List(Of clSongInfo) = getMusicPlaylist(node)
            ' Nothing changes, not even mmCurType, when the node gives no songs.
            If playlist.Count = 0 Then Exit Sub
            mmCurType = mmType.Musik
            ' The music device is box 1. The radio uses box 2 (see playRadio).
            audio_player.setAudioDevice(cboAudioDevice1.Text, False)
            audio_player.Volume = CInt(VolumeTrackBar.Value)
            audio_player.EqualizerGain = EqualizerCtrlMusic.Gain
            audio_player.LoopPlayEnabled = PlayerCtrlMusic.chk_Loop.Checked
            audio_player.RandomPlayEnabled = PlayerCtrlMusic.chk_RndPlay.Checked
            audio_player.SetPlaylist(playlist)
            ' Records the first file of the list. audio_player_TrackChanged later overwrites it
            ' with the title that actually starts, for example when random play picks another one.
            mmFileName(mmType.Musik) = playlist.First.FilePath
            mmIsPlay(mmType.Musik) = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses mmCurType, so the same routine clears the flags of radio when radio is playing. For
    ''' that reason it also handles the radio control's stop button.
    ''' </summary>
    Friend Sub stopMusic()
        Try
            audio_player.StopPlayback(False)
            ' The flags of the current type are cleared whichever type it is.
            mmIsPlay(mmCurType) = False
            mmIsPause(mmCurType) = False
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub pauseMusic()
        Try
            ' The flags are toggled together: after a pause Play is False, and after resuming it
            ' is True again.
            audio_player.Pause(ePauseMode.Toggle)
            mmIsPause(mmType.Musik) = Not mmIsPause(mmType.Musik)
            mmIsPlay(mmType.Musik) = Not mmIsPause(mmType.Musik)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PlayerCtrlMusic_mmPlay(mmTyp As mmType) Handles PlayerCtrlMusic.mmPlay
        playMusic()
    End Sub

    Private Sub PlayerCtrlMusic_mmPause(mmTyp As mmType) Handles PlayerCtrlMusic.mmPause
        pauseMusic()
    End Sub

    ''' <summary>
    ''' One handler for both the music and the radio stop buttons.
    ''' </summary>
    Private Sub PlayerCtrlMusic_mmStop(mmTyp As mmType) Handles PlayerCtrlMusic.mmStop, PlayerCtrlRadio.mmStop
        stopMusic()
    End Sub

    Private Sub PlayerCtrlMusic_mmNext(mmTyp As mmType) Handles PlayerCtrlMusic.mmNext
        audio_player.NextTrack()
    End Sub

    Private Sub PlayerCtrlMusic_mmPrev(mmTyp As mmType) Handles PlayerCtrlMusic.mmPrev
        audio_player.PreviousTrack()
    End Sub

    Private Sub PlayerCtrlMusic_mmSliderMouseDown(mmTyp As mmType) Handles PlayerCtrlMusic.mmSliderMouseDown
        ' While the slider is held, the player's position reports do not move it.
        mmSliderIsMoving = True
    End Sub

    Private Sub PlayerCtrlMusic_mmSliderMouseUp(mmTyp As mmType) Handles PlayerCtrlMusic.mmSliderMouseUp
        ' The slider value is sent to the player as a position in seconds.
        Try
            ' The slider runs in seconds (see setPlayPosition).
            audio_player.currentPosition = PlayerCtrlMusic.mmSlider.Value
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' Cleared outside the Try, so the slider follows the player again even if setting the
        ' position failed.
        mmSliderIsMoving = False
    End Sub

    ''' <summary>
    ''' Toggles the equalizer panel. While it is shown, the timer counts down to hiding it.
    ''' </summary>
    Private Sub PlayerCtrlMusic_showEqualizer(mmTyp As mmType) Handles PlayerCtrlMusic.showEqualizer
        EqualizerCtrlMusic.Visible = Not EqualizerCtrlMusic.Visible
        If EqualizerCtrlMusic.Visible Then
            EqualizerCtrlMusic.BringToFront()
            m_TimerEQView.Start()
        Else
            m_TimerEQView.Stop()
        End If
    End Sub

    Private Sub m_TimerEQView_Tick(sender As Object, e As EventArgs) Handles m_TimerEQView.Tick
        ' The equalizer hides itself when it was not touched for the timer's interval.
        m_TimerEQView.Stop()
        EqualizerCtrlMusic.Visible = False
    End Sub

    Private Sub EqualizerCtrlMusic_Changed(sender As Object, e As EventArgs) Handles EqualizerCtrlMusic.Changed
        Try
            ' Stopping and starting again restarts the countdown, so the panel stays open for 10
            ' seconds after the last change.
            m_TimerEQView.Stop()
            m_TimerEQView.Start()
            audio_player.EqualizerGain = EqualizerCtrlMusic.Gain
            ' Stored with the invariant culture and joined by ";". Gains 1.5 and -2 give "1.5;-2"
            ' whatever decimal separator the system uses, and getEqualizerGainFromReg reads them
            ' back the same way.
            writeRegistryValue("Multimedia", "EqualizerGain", String.Join(";", EqualizerCtrlMusic.Gain.Select(Function(g) g.ToString(Globalization.CultureInfo.InvariantCulture))), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the gains written by EqualizerCtrlMusic_Changed. Parts that do not parse are skipped,
    ''' so the array can be shorter than the band count or empty. An error is stored and the gains
    ''' parsed so far are returned.
    ''' </summary>
    Private Function getEqualizerGainFromReg() As Single()
        Dim gains As New List(Of Single)
        Try
            For Each s As String In readRegistryValue(Of String)("Multimedia", "EqualizerGain", "").Split(";"c)
                Dim g As Single
                If Single.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, g) Then gains.Add(g)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return gains.ToArray
    End Function

    ''' <summary>
    ''' Sets a player's slider (in seconds) and its time label, unless the slider is being moved.
    ''' </summary>
    Private Sub setPlayPosition(ctrl As csMMPlayCtrl, position As Double, duration As Double)
        ' Sets the slider range from the duration and clamps the position into it.
        Try
            If mmSliderIsMoving Then Exit Sub
            ' A maximum of at least 1 keeps the range valid when the duration is 0 or below 1
            ' second.
            ctrl.mmSlider.Maximum = Math.Max(1, CInt(duration))
            ' The value is clamped into 0..Maximum. Position 250 with duration 200 puts the slider
            ' at 200, and -3 puts it at 0.
            ctrl.mmSlider.Value = CSng(Math.Min(Math.Max(0, position), ctrl.mmSlider.Maximum))
            ' Both times are formatted as m:ss. Position 125 and duration 245 give "2:05 / 4:05".
            ' Negative values are shown as 0:00.
            ctrl.lab_Duration.Text = String.Format("{0} / {1}", TimeSpan.FromSeconds(Math.Max(0, position)).ToString("m\:ss"), TimeSpan.FromSeconds(Math.Max(0, duration)).ToString("m\:ss"))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Player events can arrive on another thread. Each handler queues itself onto the UI thread
    ''' with BeginInvoke and returns, and the queued call then does the work.
    ''' </summary>
    Private Sub audio_player_TrackChanged(SongInfo As clSongInfo)
        If InvokeRequired Then BeginInvoke(Sub() audio_player_TrackChanged(SongInfo)) : Exit Sub
        Try
            ' The player started a title (also from the tray, a macro or the web): the flags follow it.
            mmIsPlay(mmCurType) = True : mmIsPause(mmCurType) = False
            ' A radio stream has no song tags, so the music fields stay as they are.
            If mmCurType = mmType.Radio Then Exit Sub
            currentSongInfo = SongInfo
            mmFileName(mmType.Musik) = SongInfo.FilePath
            setSongInfo(SongInfo)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub audio_player_PositionChanged(currentPosition As Double, totalDuration As Double, CurrentTime As String, TotalTime As String)
        If InvokeRequired Then BeginInvoke(Sub() audio_player_PositionChanged(currentPosition, totalDuration, CurrentTime, TotalTime)) : Exit Sub
        ' Only the music page's slider follows the player. The radio control's slider is left
        ' alone.
        If mmCurType = mmType.Musik Then setPlayPosition(PlayerCtrlMusic, currentPosition, totalDuration)
        ' A stop from elsewhere (tray, macro, web) leaves the player without a file: the flags follow it.
        If String.IsNullOrEmpty(audio_player.CurrentFile) Then mmIsPlay(mmCurType) = False : mmIsPause(mmCurType) = False
    End Sub

    Private Sub audio_player_PlaybackFinished()
        If InvokeRequired Then BeginInvoke(Sub() audio_player_PlaybackFinished()) : Exit Sub
        ' The flags are cleared only if the player is no longer playing once this runs on the UI
        ' thread.
        If Not audio_player.isPlaying Then
            mmIsPlay(mmCurType) = False
            mmIsPause(mmCurType) = False
        End If
    End Sub

    Private Sub audio_player_MediaInfoChanged(info As MediaInfo_)
        ' A report without info is ignored before it is queued to the UI thread.
        If info Is Nothing Then Exit Sub
        If InvokeRequired Then BeginInvoke(Sub() audio_player_MediaInfoChanged(info)) : Exit Sub
        UpdateMediaInfo(info.Url, info.Title, info.Titles, info.Artists, info.Description, info.Logourl, info.Duration, info.Position)
    End Sub

    ''' <summary>
    ''' Shows the tags of a song and its cover (the picture in the tags, else the folder's image).
    ''' </summary>
    Private Sub setSongInfo(SongInfo As clSongInfo, Optional col As Color = Nothing)
        ' A Nothing song is replaced by an empty one, so the fields are cleared. Col Nothing means
        ' normal text colour, and DimGray is used when a tree click only previews a song.
        Try
            If SongInfo Is Nothing Then SongInfo = New clSongInfo
            setMediaInfoColor({txt_SongInfoTitel, txt_SongInfoInterpret, txt_SongInfoAlbum, txt_SongInfoYear, txt_SongInfoGenre}, col)
            txt_SongInfoTitel.Text = SongInfo.Title
            txt_SongInfoInterpret.Text = SongInfo.Interpret
            txt_SongInfoAlbum.Text = SongInfo.Album
            ' A year of 0 or less shows as an empty box.
            txt_SongInfoYear.Text = If(SongInfo.Year > 0, SongInfo.Year.ToString, "")
            txt_SongInfoGenre.Text = SongInfo.Genre
            Img_CoverMusic.BackgroundImage = getCoverImage(SongInfo.FilePath)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The first picture in the file's tags, else an image file in its folder, else the music icon.
    ''' </summary>
    Friend Function getCoverImage(filePath As String) As Image
        ' Falls back step by step: first picture in the tags, then the first image file in the
        ' folder, then the music icon. Any error skips ahead to the icon.
        Try
            If Not String.IsNullOrEmpty(filePath) AndAlso IO.File.Exists(filePath) Then
                Using f As TagLib.File = TagLib.File.Create(filePath)
                    If f.Tag.Pictures IsNot Nothing AndAlso f.Tag.Pictures.Length > 0 Then
                        ' The picture is copied into a new Bitmap so it does not depend on the
                        ' stream, which is closed when the Using ends.
                        Using ms As New IO.MemoryStream(f.Tag.Pictures(0).Data.Data)
                            Return New Bitmap(Image.FromStream(ms))
                        End Using
                    End If
                End Using
                Dim folder As String = IO.Path.GetDirectoryName(filePath)
                ' The extension check ignores case, so "Cover.JPG" matches. The first match in
                ' GetFiles order is taken.
                Dim cover As String = IO.Directory.GetFiles(folder).FirstOrDefault(Function(x) {".jpg", ".jpeg", ".png", ".bmp"}.Contains(IO.Path.GetExtension(x).ToLower))
                If cover IsNot Nothing Then
                    ' The image from the file is copied and then disposed, so the file itself is
                    ' not kept open.
                    Using img As Image = Image.FromFile(cover)
                        Return New Bitmap(img)
                    End Using
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return My.Resources.Resources.Musik
    End Function

    Private Sub setMediaInfoColor(boxes As TextBox(), col As Color)
        For Each box In boxes
            ' A col equal to Nothing (Color's default) means the normal window text colour.
            box.ForeColor = If(col = Nothing, SystemColors.WindowText, col)
        Next
    End Sub

    ''' <summary>
    ''' Switches the music sub-page. On the ID3 page it also loads the editor with the nodes to work
    ''' on.
    ''' </summary>
    Private Sub rbSubMusic_Click(sender As Object, e As EventArgs) Handles rbSubMusicMain.Click, rbSubMusicSearch.Click, rbSubMusicID3Tag.Click
        Try
            ' Click comes before the group has switched, so the clicked button decides.
            PanelMusicInfo.Visible = sender Is rbSubMusicMain
            PanelMusicSearch.Visible = sender Is rbSubMusicSearch
            PanelMusicID3Editor.Visible = sender Is rbSubMusicID3Tag
            ' The trees are shown only while the music page is current. From other pages this
            ' click changes only the sub-pages.
            TVMusicSearch.Visible = sender Is rbSubMusicSearch And mmCurType = mmType.Musik
            TVMusic.Visible = Not sender Is rbSubMusicSearch And mmCurType = mmType.Musik
            If TVMusicSearch.Visible Then TVMusicSearch.BringToFront()
            If TVMusic.Visible Then TVMusic.BringToFront()
            If sender Is rbSubMusicID3Tag Then
                ' The editor works on the marked nodes, else on the songs of the selected node.
                Dim nodes As New List(Of TreeNode)(mmSelectedNodes.Where(Function(n) TypeOf n.Tag Is clSongInfo))
                Dim tv As TreeView = If(TVMusicSearch.Visible, TVMusicSearch, TVMusic)
                If nodes.Count = 0 AndAlso tv.SelectedNode IsNot Nothing Then
                    If TypeOf tv.SelectedNode.Tag Is clSongInfo Then
                        nodes.Add(tv.SelectedNode)
                    Else
                        ' A selected folder brings all songs below it, through every level.
                        nodes.AddRange(getSongNodes(tv.SelectedNode, True))
                    End If
                End If
                MusicID3TagEditor.readTagsFromNodes(nodes)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A child counts as a file when its Tag is set and is not a String; String tags are folder
    ''' paths. With recursive False only direct file children are collected. With True, children
    ''' that are not files are searched too. Example: a folder holding a.mp3 and sub\b.mp3 gives [a]
    ''' or [a, b].
    ''' </summary>
    Private Function getSongNodes(node As TreeNode, recursive As Boolean) As List(Of TreeNode)
        Dim nodes As New List(Of TreeNode)
        For Each child As TreeNode In node.Nodes
            If child.Tag IsNot Nothing AndAlso Not TypeOf child.Tag Is String Then
                nodes.Add(child)
            ElseIf recursive Then
                nodes.AddRange(getSongNodes(child, True))
            End If
        Next
        Return nodes
    End Function

#End Region

#Region "Music search"

    ''' <summary>
    ''' Runs the search. In "all" mode one text filters everything; in detail mode the tag fields
    ''' are searched first and the file and year fields narrow the hits.
    ''' </summary>
    Private Sub btn_MusicSearchRun_Click(sender As Object, e As EventArgs) Handles btn_MusicSearchRun.Click
        Try
            If MusicLibrary Is Nothing Then Exit Sub
            If rb_SearchModeAll.Checked Then
                MusicSearchResult = getMusicByFilter(txt_mmSearchAll.Text)
            Else
                MusicSearchResult = getMusicByID3Tags(txt_mmSearchTitle.Text, txt_mmSearchInterpret.Text, "", txt_mmSearchAlbum.Text)
                ' Datei und Jahr filtern die Treffer der Tags weiter
                Dim fileTerm As String = txt_mmSearchFile.Text.Trim
                ' The file name must contain the term, ignoring case. "live" matches "Song
                ' (Live).mp3".
                If fileTerm <> "" Then MusicSearchResult = MusicSearchResult.Where(Function(s) s.FilePath IsNot Nothing AndAlso IO.Path.GetFileName(s.FilePath).IndexOf(fileTerm, StringComparison.OrdinalIgnoreCase) >= 0).ToList
                Dim year As Integer
                ' The year filter applies only when the box holds a whole number. An empty box
                ' does not filter.
                If Integer.TryParse(txt_mmSearchYear.Text, year) Then MusicSearchResult = MusicSearchResult.Where(Function(s) s.Year = year).ToList
            End If
            showMusicSearchResult()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the search tree from the current result, below the first of the ";"-separated music
    ''' paths. Nothing happens until a search has run.
    ''' </summary>
    Private Sub showMusicSearchResult()
        Try
            If MusicSearchResult Is Nothing Then Exit Sub
            Dim rootPath As String = Split(mmInitPath(mmType.Musik).Path, ";").FirstOrDefault
            Dim tb As New clMediaTreeBuilder
            ' Titles label the nodes and file paths place them. With the flat style checked, the
            ' result is shown without folder nodes.
            tb.PopulateTreeView(TVMusicSearch, rootPath, MusicSearchResult, Function(s) s.Title, Function(s) s.FilePath, mmIcon.Musik, chk_MusikSearchFlatStyle.Checked)
            ' The music count label now shows the number of hits.
            lab_mmFileCount(mmType.Musik).Text = MusicSearchResult.Count.ToString
            lab_mmFileCount(mmType.Musik).Visible = True
            TVMusicSearch.Visible = True
            TVMusicSearch.BringToFront()
            ' The first top node is opened so the hits are visible at once.
            If TVMusicSearch.Nodes.Count > 0 Then TVMusicSearch.Nodes(0).Expand()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_MusikSearchFlatStyle_CheckedChanged(sender As Object, e As EventArgs) Handles chk_MusikSearchFlatStyle.CheckedChanged
        ' Rebuilds the tree from the same result without searching again.
        showMusicSearchResult()
    End Sub

    Private Sub rb_SearchMode_CheckedChanged(sender As Object, e As EventArgs) Handles rb_SearchModeAll.CheckedChanged, rb_SearchModeDetail.CheckedChanged
        ' "All" mode enables only the single search box. Detail mode enables the five detail boxes
        ' and disables it.
        Dim all As Boolean = rb_SearchModeAll.Checked
        txt_mmSearchAll.Enabled = all
        For Each box As TextBox In {txt_mmSearchFile, txt_mmSearchTitle, txt_mmSearchInterpret, txt_mmSearchAlbum, txt_mmSearchYear}
            box.Enabled = Not all
        Next
    End Sub

    Private Sub txt_mmSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_mmSearchAll.KeyDown, txt_mmSearchFile.KeyDown, txt_mmSearchTitle.KeyDown, txt_mmSearchInterpret.KeyDown, txt_mmSearchAlbum.KeyDown, txt_mmSearchYear.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The key is consumed so the Enter does not reach the text box, and the search runs
            ' instead.
            e.SuppressKeyPress = True
            btn_MusicSearchRun_Click(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub txt_mmSearchYear_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_mmSearchYear.KeyPress
        ' Das Jahr nimmt nur Ziffern an.
        onlyNumeric(e, "")
    End Sub

#End Region

#Region "Media trees"

    ''' <summary>
    ''' A click on a file shows its info; a right click also selects the node for the context menu.
    ''' </summary>
    Private Sub mmTreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        ' Any click, including a right click, selects the node first. The context menu then acts
        ' on the clicked node, and playMusic uses it on a double click.
        Try
            Dim tv As TreeView = CType(sender, TreeView)
            tv.SelectedNode = e.Node
            ' Select Case True picks the first branch whose type test holds. Folder nodes with
            ' String tags match none, so nothing changes for them.
            Select Case True
                Case TypeOf e.Node.Tag Is clSongInfo
                    ' Song info is shown in grey as a preview, unlike the normal colour used for
                    ' the title that is playing.
                    setSongInfo(CType(e.Node.Tag, clSongInfo), Color.DimGray)
                Case TypeOf e.Node.Tag Is clPhotoInfo
                    currentPhotoInfo = CType(e.Node.Tag, clPhotoInfo)
                    showPhotoInfo(currentPhotoInfo, Color.DimGray)
                Case TypeOf e.Node.Tag Is clVideoInfo
                    currentVideoInfo = CType(e.Node.Tag, clVideoInfo)
                    showVideoInfo(currentVideoInfo)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A double click on a file plays it with the player of its page.
    ''' </summary>
    Private Sub mmTreeView_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        Try
            ' Folders and untagged nodes are ignored, so a double click on them only expands or
            ' collapses them.
            If e.Node.Tag Is Nothing OrElse TypeOf e.Node.Tag Is String Then Exit Sub
            ' Clearing the pause flag makes play start the clicked file instead of resuming the
            ' paused title.
            mmIsPause(mmCurType) = False
            Select Case mmCurType
                ' playMusic reads the tree selection, which the click handler has just set to the
                ' clicked node.
                Case mmType.Musik : playMusic()
                Case mmType.Video : PlayerCtrlVideo_mmPlay(mmType.Video)
                Case mmType.Photo : PlayerCtrlPhoto_mmPlay(mmType.Photo)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Carries out a context menu action on the tree it came from. Marks are kept in
    ''' mmSelectedNodes for the ID3 editor and shown with highlight colours.
    ''' </summary>
    Private Sub mmTreeViewContextMenu_Click(tv As TreeView, id As eContextMenuItem)
        Try
            Dim node As TreeNode = tv.SelectedNode
            ' folderNode is the node itself when it is a folder (String or no Tag), otherwise the
            ' file's parent. A right click on a song therefore acts on its folder.
            Dim folderNode As TreeNode = If(node Is Nothing OrElse TypeOf node.Tag Is String OrElse node.Tag Is Nothing, node, node.Parent)
            Select Case id
                Case eContextMenuItem.SelectContentFiles, eContextMenuItem.SelectRecursiveFiles
                    If folderNode Is Nothing Then Exit Sub
                    ' The "recursive" entry also marks songs in subfolders, while the other marks
                    ' only the folder's direct files.
                    For Each n In getSongNodes(folderNode, id = eContextMenuItem.SelectRecursiveFiles)
                        ' Marking a node twice does not add it twice.
                        If Not mmSelectedNodes.Contains(n) Then mmSelectedNodes.Add(n)
                        n.BackColor = SystemColors.Highlight
                        n.ForeColor = SystemColors.HighlightText
                    Next
                Case eContextMenuItem.ClearSelection
                    If node Is Nothing Then Exit Sub
                    ' A file without a parent folder clears only itself. Otherwise every song
                    ' below the folder is unmarked.
                    Dim toClear As List(Of TreeNode) = If(folderNode Is Nothing, New List(Of TreeNode) From {node}, getSongNodes(folderNode, True))
                    For Each n In toClear
                        mmSelectedNodes.Remove(n)
                    Next
                    ' Colours are reset in the whole subtree of the folder, or in the whole tree
                    ' when there is no folder.
                    macTreeViewClearSelectionColor(If(folderNode Is Nothing, tv.Nodes, folderNode.Nodes))
                Case eContextMenuItem.ClearAll
                    mmSelectedNodes.Clear()
                    macTreeViewClearSelectionColor(tv.Nodes)
                Case eContextMenuItem.ExploreHere
                    If node Is Nothing Then Exit Sub
                    ' A folder's path is its String tag. For a file it is read from the tag's
                    ' FilePath property by late binding, and a tag without that property raises an
                    ' error that the Catch stores.
                    Dim path As String = If(TypeOf node.Tag Is String, CStr(node.Tag), Nothing)
                    If path Is Nothing AndAlso node.Tag IsNot Nothing Then path = CallByName(node.Tag, "FilePath", CallType.Get)
                    exploreFile(path)
            End Select
            ' Example: three marked nodes show "3 ausgewählt" in the current type's count label.
            lab_mmFileCount(mmCurType).Text = String.Format("{0} ausgewählt", mmSelectedNodes.Count)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the system's file browser at a file (selected) or a folder.
    ''' </summary>
    Private Sub exploreFile(path As String)
        ' Files open the shell's file browser with the file selected. Folders are opened directly.
        ' A path that exists as neither does nothing.
        Try
            If String.IsNullOrEmpty(path) Then Exit Sub
            If IO.File.Exists(path) Then
                ' The "/select," argument asks the browser to highlight the file. The quotes keep
                ' paths with spaces together.
                Process.Start(New ProcessStartInfo("explorer.exe", String.Format("/select,""{0}""", path)) With {.UseShellExecute = True})
            ElseIf IO.Directory.Exists(path) Then
                Process.Start(New ProcessStartInfo(path) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on a cover shows it large over the tree; the next click hides it again.
    ''' </summary>
    Private Sub Img_Cover_MouseUp(sender As Object, e As MouseEventArgs) Handles Img_CoverMusic.MouseUp, Img_CoverPhoto.MouseUp, Img_CoverVideo.MouseUp
        ' Toggles a large view of the clicked cover over the tree panel. A click while the view is
        ' open, or on a box without an image, closes it.
        Try
            Dim pic As PictureBox = CType(sender, PictureBox)
            If Pic_PhotoVideo.Visible OrElse pic.BackgroundImage Is Nothing Then
                Pic_PhotoVideo.Visible = False
                Exit Sub
            End If
            ' A copy, as the cover's own image is disposed when the next photo is shown.
            Pic_PhotoVideo.BackgroundImage?.Dispose()
            Pic_PhotoVideo.BackgroundImage = New Bitmap(pic.BackgroundImage)
            Pic_PhotoVideo.BackgroundImageLayout = ImageLayout.Zoom
            ' The large view covers exactly the tree panel.
            Pic_PhotoVideo.Bounds = PanelTV.Bounds
            Pic_PhotoVideo.Visible = True
            Pic_PhotoVideo.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Photo"

    ''' <summary>
    ''' Starts a slide show from the selected photo node, or resumes it if paused.
    ''' </summary>
    Private Sub PlayerCtrlPhoto_mmPlay(mmTyp As mmType) Handles PlayerCtrlPhoto.mmPlay
        Try
            If mmIsPause(mmType.Photo) Then
                photo_player.Resume()
                mmIsPause(mmType.Photo) = False
                Exit Sub
            End If
            ' Replaces the slide show list, which the slider then indexes.
            photoPlaylist = getPhotoPlaylist(TVPhoto.SelectedNode)
            If photoPlaylist.Count = 0 Then Exit Sub
            photo_player.LoopPlayEnabled = PlayerCtrlPhoto.chk_Loop.Checked
            photo_player.SetPlaylist(photoPlaylist)
            ' The slider runs over photo indices. Five photos give 0..4, and a single photo still
            ' gets a range of 0..1.
            PlayerCtrlPhoto.mmSlider.Maximum = Math.Max(1, photoPlaylist.Count - 1)
            mmIsPlay(mmType.Photo) = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PlayerCtrlPhoto_mmStop(mmTyp As mmType) Handles PlayerCtrlPhoto.mmStop
        photo_player.StopPlayback()
        mmIsPlay(mmType.Photo) = False
        mmIsPause(mmType.Photo) = False
    End Sub

    ''' <summary>
    ''' Shows the photo at the slider's index. The index is clamped, so with five photos a value of
    ''' 7 shows photo 4 and -1 shows photo 0.
    ''' </summary>
    Private Sub PlayerCtrlPhoto_mmSliderChange(mmTyp As mmType, ByRef Value As Integer) Handles PlayerCtrlPhoto.mmSliderChange
        Try
            ' The slider runs through the photos of the slide show.
            If photoPlaylist Is Nothing OrElse photoPlaylist.Count = 0 Then Exit Sub
            Dim index As Integer = Math.Min(Math.Max(0, Value), photoPlaylist.Count - 1)
            photo_player.Play(photoPlaylist(index))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Queued to the UI thread. The photo becomes the current one and its info is shown in the
    ''' normal colour.
    ''' </summary>
    Private Sub photo_player_PhotoChanged(photo As clPhotoInfo)
        If InvokeRequired Then BeginInvoke(Sub() photo_player_PhotoChanged(photo)) : Exit Sub
        currentPhotoInfo = photo
        showPhotoInfo(photo)
    End Sub

    Private Sub txt_PhotoFileName_TextChanged(sender As Object, e As EventArgs) Handles txt_PhotoFileName.TextChanged
        ' The explore button is enabled only while the box holds the path of an existing file.
        btn_PhotoFileExplore.Enabled = IO.File.Exists(txt_PhotoFileName.Text)
    End Sub

    Private Sub btn_PhotoFileExplore_Click(sender As Object, e As EventArgs) Handles btn_PhotoFileExplore.Click
        exploreFile(txt_PhotoFileName.Text)
    End Sub

#End Region

#Region "Video"

    ''' <summary>
    ''' Fills the video fields. A missing file shows only its path, while an existing file also gets
    ''' folder, size and, if readable, duration and frame size.
    ''' </summary>
    Private Sub showVideoInfo(videoInfo As clVideoInfo)
        Try
            If videoInfo Is Nothing Then videoInfo = New clVideoInfo
            txt_VideoFileName.Text = videoInfo.FilePath
            Dim info As New Text.StringBuilder
            If IO.File.Exists(videoInfo.FilePath) Then
                info.AppendLine(String.Format("Ordner: {0}", videoInfo.Folder))
                ' Bytes are divided by 1024 and shown with group separators. 2097152 bytes become
                ' 2048 kB, with the separator of the current culture.
                info.AppendLine(String.Format("Größe: {0:N0} kB", New IO.FileInfo(videoInfo.FilePath).Length / 1024))
                Try
                    ' This inner Try keeps the folder and size lines when TagLib cannot read the
                    ' format.
                    Using f As TagLib.File = TagLib.File.Create(videoInfo.FilePath)
                        info.AppendLine(String.Format("Dauer: {0}", f.Properties.Duration.ToString("hh\:mm\:ss")))
                        ' A frame size is shown only when the file reports a width.
                        If f.Properties.VideoWidth > 0 Then info.AppendLine(String.Format("Bild: {0} x {1}", f.Properties.VideoWidth, f.Properties.VideoHeight))
                    End Using
                Catch
                    ' Nicht jedes Videoformat hat lesbare Eigenschaften.
                End Try
            End If
            txt_VideoInfo.Text = info.ToString
            Img_CoverVideo.BackgroundImage = My.Resources.Resources.Video
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Videos play in the system's own player.
    ''' </summary>
    Private Sub PlayerCtrlVideo_mmPlay(mmTyp As mmType) Handles PlayerCtrlVideo.mmPlay
        ' Videos are opened with the system's associated program.
        Try
            If currentVideoInfo Is Nothing OrElse Not IO.File.Exists(currentVideoInfo.FilePath) Then Exit Sub
            ' A video started earlier is stopped first, so only one player process is tracked.
            PlayerCtrlVideo_mmStop(mmTyp)
            ' With shell execution Process.Start can return Nothing when no new process is
            ' started. PlayerCtrlVideo_mmStop checks for that.
            videoProcess = Process.Start(New ProcessStartInfo(currentVideoInfo.FilePath) With {.UseShellExecute = True})
            mmFileName(mmType.Video) = currentVideoInfo.FilePath
            mmIsPlay(mmType.Video) = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the player window to close first. If the process has still not exited at the next
    ''' check, it is killed. Either way the reference and the play flag are cleared.
    ''' </summary>
    Private Sub PlayerCtrlVideo_mmStop(mmTyp As mmType) Handles PlayerCtrlVideo.mmStop
        Try
            If videoProcess IsNot Nothing AndAlso Not videoProcess.HasExited Then
                videoProcess.CloseMainWindow()
                If Not videoProcess.HasExited Then videoProcess.Kill()
            End If
            videoProcess = Nothing
            mmIsPlay(mmType.Video) = False
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selects and shows the video at the slider's index among the selected video's siblings.
    ''' </summary>
    Private Sub PlayerCtrlVideo_mmSliderChange(mmTyp As mmType, ByRef Value As Integer) Handles PlayerCtrlVideo.mmSliderChange
        Try
            ' The slider runs through the videos beside the selected one.
            Dim node As TreeNode = TVVideo.SelectedNode
            ' A top-level node has no folder around it to step through.
            If node Is Nothing OrElse node.Parent Is Nothing Then Exit Sub
            ' Only the direct files of the folder count, so subfolders are skipped.
            Dim siblings = getSongNodes(node.Parent, False)
            If siblings.Count = 0 Then Exit Sub
            PlayerCtrlVideo.mmSlider.Maximum = Math.Max(1, siblings.Count - 1)
            ' The index is clamped. With four videos a value of 9 selects the last one.
            Dim sel As TreeNode = siblings(Math.Min(Math.Max(0, Value), siblings.Count - 1))
            TVVideo.SelectedNode = sel
            currentVideoInfo = TryCast(sel.Tag, clVideoInfo)
            showVideoInfo(currentVideoInfo)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_VideoFileName_TextChanged(sender As Object, e As EventArgs) Handles txt_VideoFileName.TextChanged
        btn_VideoFileExplore.Enabled = IO.File.Exists(txt_VideoFileName.Text)
    End Sub

    Private Sub btn_VideoFileExplore_Click(sender As Object, e As EventArgs) Handles btn_VideoFileExplore.Click
        exploreFile(txt_VideoFileName.Text)
    End Sub

#End Region

#Region "Radio"

    ''' <summary>
    ''' List items for the stations whose name contains the filter; with "only favourites" checked,
    ''' only the favourites.
    ''' </summary>
    Private Function getListViewItems4RadioStations(stations As List(Of clsRadioStation), filter As String) As ListViewItem()
        ' Builds one list item per station that passes the favourites option and the name filter.
        ' The sub items are added in the column order of eLVRadioSubItem. On an error, the items
        ' built so far are returned.
        Dim items As New List(Of ListViewItem)
        Try
            For Each st In stations
                ' With "only favourites" checked, stations that are not favourites are skipped.
                If chk_RadioShowFavorits.Checked AndAlso Not findRadioFavorit(st.stationuuid) Then Continue For
                ' The filter is trimmed and compared ignoring case. " rock " matches "Classic Rock
                ' FM". Stations without a name never pass a non-empty filter.
                If Not String.IsNullOrWhiteSpace(filter) AndAlso (st.name Is Nothing OrElse st.name.IndexOf(filter.Trim, StringComparison.OrdinalIgnoreCase) < 0) Then Continue For
                ' The first column shows a filled star for a favourite and an empty one otherwise.
                ' The station object is kept in Tag for playing and toggling.
                Dim item As New ListViewItem(If(findRadioFavorit(st.stationuuid), "★", "☆")) With {.Tag = st}
                item.SubItems.Add(st.name)
                item.SubItems.Add(st.Homepage)
                item.SubItems.Add(st.state)
                item.SubItems.Add(st.bitrate.ToString)
                item.SubItems.Add(st.url)
                items.Add(item)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return items.ToArray
    End Function

    ''' <summary>
    ''' Fills the list again from the loaded stations, page by page (RadioLoadRange items).
    ''' </summary>
    Private Sub refreshRadioStationList()
        ' Shows only the first page. With 250 matching stations, 100 are listed and
        ' LV_RadioStation_ScrolledToEnd appends the rest.
        Try
            LV_RadioStation.BeginUpdate()
            LV_RadioStation.Items.Clear()
            LV_RadioStation.Items.AddRange(getListViewItems4RadioStations(RadioStations, txt_RadioFilter.Text).Take(RadioLoadRange).ToArray)
            LV_RadioStation.EndUpdate()
            Dim country As clRadioCountry = RadioCountries.Find(Function(c) c.Name = cbo_RadioCountry.Text)
            ' The label compares the listed count with the country's total, for example "100 von
            ' 250".
            lab_mmFileCount(mmType.Radio).Text = String.Format("{0} von {1}", LV_RadioStation.Items.Count, country.StationCount)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the next page when the list is scrolled to its end. Example: with 100 of 250 listed,
    ''' one scroll adds 100, the next adds 50, and further scrolls add nothing.
    ''' </summary>
    Private Sub LV_RadioStation_ScrolledToEnd(sender As Object) Handles LV_RadioStation.ScrolledToEnd
        Try
            ' The next page of the loaded stations that the list does not show yet is appended.
            Dim shown As New HashSet(Of Object)(LV_RadioStation.Items.Cast(Of ListViewItem).Select(Function(i) i.Tag))
            Dim notShown = RadioStations.Where(Function(st) Not shown.Contains(st)).ToList
            ' The favourites option and the name filter apply to the appended page too.
            Dim nextPage = getListViewItems4RadioStations(notShown, txt_RadioFilter.Text).Take(RadioLoadRange).ToArray
            If nextPage.Length = 0 Then Exit Sub
            LV_RadioStation.Items.AddRange(nextPage)
            Dim country As clRadioCountry = RadioCountries.Find(Function(c) c.Name = cbo_RadioCountry.Text)
            lab_mmFileCount(mmType.Radio).Text = String.Format("{0} von {1}", LV_RadioStation.Items.Count, country.StationCount)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the country drops the loaded stations, stores the country name and loads that
    ''' country's stations.
    ''' </summary>
    Private Sub cbo_RadioCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_RadioCountry.SelectedIndexChanged
        Try
            Dim country As clRadioCountry = RadioCountries.Find(Function(c) c.Name = cbo_RadioCountry.Text)
            ' Text that names no known country loads nothing.
            If country.Name Is Nothing Then Exit Sub
            RadioStations.Clear()
            writeRegistryValue("Radio", "Country", country.Name, False)
            loadRadioStations(country)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a typed country name choose its entry.
    ''' </summary>
    Private Sub cbo_RadioCountry_TextChanged(sender As Object, e As EventArgs) Handles cbo_RadioCountry.TextChanged
        Try
            ' A typed country name selects its entry, which loads its stations.
            If cbo_RadioCountry.SelectedIndex >= 0 AndAlso cbo_RadioCountry.Items(cbo_RadioCountry.SelectedIndex).ToString = cbo_RadioCountry.Text Then Exit Sub
            ' FindStringExact ignores case, so typing "deutschland" selects "Deutschland". Setting
            ' SelectedIndex then loads its stations.
            Dim idx As Integer = cbo_RadioCountry.FindStringExact(cbo_RadioCountry.Text)
            If idx >= 0 Then cbo_RadioCountry.SelectedIndex = idx
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_RadioShowFavorits_CheckedChanged(sender As Object, e As EventArgs) Handles chk_RadioShowFavorits.CheckedChanged
        ' Stored so the option survives a restart. The list is rebuilt with the new option.
        writeRegistryValue("Multimedia", "RadioShowFavorits", CStr(chk_RadioShowFavorits.Checked), False)
        refreshRadioStationList()
    End Sub

    Private Sub txt_RadioFilter_TextChanged(sender As Object, e As EventArgs) Handles txt_RadioFilter.TextChanged
        ' Every keystroke stores the filter and rebuilds the first page of the list.
        writeRegistryValue("Multimedia", "RadioFilter", txt_RadioFilter.Text, False)
        refreshRadioStationList()
    End Sub

    Private Sub txt_RadioFilter_GotFocus(sender As Object, e As EventArgs) Handles txt_RadioFilter.GotFocus
        txt_RadioFilter.SelectAll()
    End Sub

    Private Sub btn_RadioServerRefresh_Click(sender As Object, e As EventArgs) Handles btn_RadioServerRefresh.Click
        ' Searches the radio servers again.
        RadioInit()
    End Sub

    Private Sub LabCurrentRadioServer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabCurrentRadioServer.LinkClicked
        ' Opens the current radio server's site, if one is known.
        If Not String.IsNullOrEmpty(RadioServer) Then link2WebSite(RadioServer)
    End Sub

    Private Sub LV_RadioStation_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_RadioStation.ColumnClick
        ' Sorts the station list by the clicked column through the shared sorter.
        LV_ColumnClick(LV_RadioStation, LV_RadioSorter, e)
    End Sub

    ''' <summary>
    ''' Shows the selected station's details in the info labels.
    ''' </summary>
    Private Sub LV_RadioStation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_RadioStation.SelectedIndexChanged
        Try
            If LV_RadioStation.SelectedItems.Count = 0 Then Exit Sub
            Dim st As clsRadioStation = TryCast(LV_RadioStation.SelectedItems(0).Tag, clsRadioStation)
            If st Is Nothing Then Exit Sub
            Lab_RadioStation.Text = st.name
            Lab_RadioHomePage.Text = If(String.IsNullOrEmpty(st.Homepage), "-", st.Homepage)
            ' The genre label shows the station's codec.
            Lab_RadioGenre.Text = If(String.IsNullOrEmpty(st.codec), "-", st.codec)
            Lab_RadioBitRate.Text = String.Format("{0} kbit/s", st.bitrate)
            ' State and country are joined and empty parts are left out. "Bayern" and "Germany"
            ' give "Bayern, Germany", and only "Germany" gives "Germany".
            Lab_RadioDescription.Text = String.Join(", ", {st.state, st.country}.Where(Function(x) Not String.IsNullOrEmpty(x)))
            ' The title is reset until the stream reports one through UpdateMediaInfo.
            Lab_RadioTitle.Text = "-"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the favourite of a station and shows it in the list.
    ''' </summary>
    Private Sub toggleRadioFavorit(item As ListViewItem)
        ' Toggles the favourite by the station's uuid, shows the new star and stores the
        ' favourites.
        Try
            Dim st As clsRadioStation = TryCast(item.Tag, clsRadioStation)
            If st Is Nothing Then Exit Sub
            RadioFavoritToggle(st.stationuuid, st.url)
            ' The star is read back from the favourites after the toggle instead of being flipped
            ' here, so it shows the stored state.
            item.Text = If(findRadioFavorit(st.stationuuid), "★", "☆")
            writeRegRadio()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LV_RadioStation_MouseDown(sender As Object, e As MouseEventArgs) Handles LV_RadioStation.MouseDown
        Try
            Dim info = LV_RadioStation.HitTest(e.Location)
            ' Clicks beside the items, or outside any sub item, do nothing.
            If info.Item Is Nothing OrElse info.SubItem Is Nothing Then Exit Sub
            ' The clicked sub item's index is compared with eLVRadioSubItem. This works because
            ' the columns and sub items follow the enum order. The favourite toggles on any mouse
            ' button, while the homepage opens only on a left click.
            Select Case info.Item.SubItems.IndexOf(info.SubItem)
                Case eLVRadioSubItem.Favorit
                    toggleRadioFavorit(info.Item)
                Case eLVRadioSubItem.Homepage
                    If e.Button = MouseButtons.Left AndAlso Not String.IsNullOrEmpty(info.SubItem.Text) Then link2WebSite(info.SubItem.Text)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stream address of the station under the mouse as a tip.
    ''' </summary>
    Private Sub LV_RadioStation_MouseMove(sender As Object, e As MouseEventArgs) Handles LV_RadioStation.MouseMove
        Try
            ' The stream address is shown as tip on the station the mouse is over.
            Dim item As ListViewItem = LV_RadioStation.GetItemAt(e.X, e.Y)
            ' The tip is set only when the mouse enters another item, not on every move.
            If item Is lastRadioToolTipItem Then Exit Sub
            lastRadioToolTipItem = item
            Dim st As clsRadioStation = If(item Is Nothing, Nothing, TryCast(item.Tag, clsRadioStation))
            ' An empty text removes the tip while the mouse is not over a station.
            ttp.SetToolTip(LV_RadioStation, If(st Is Nothing, "", st.url))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub LV_RadioStation_DoubleClick(sender As Object, e As EventArgs) Handles LV_RadioStation.DoubleClick
        playRadio()
    End Sub

    ''' <summary>
    ''' Enter plays the selected station and Space toggles its favourite. Without a selection the
    ''' keys do nothing.
    ''' </summary>
    Private Sub LV_RadioStation_KeyDown(sender As Object, e As KeyEventArgs) Handles LV_RadioStation.KeyDown
        If LV_RadioStation.SelectedItems.Count = 0 Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Enter
                playRadio()
                e.Handled = True
            Case Keys.Space
                toggleRadioFavorit(LV_RadioStation.SelectedItems(0))
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Plays the selected station on the radio's audio device.
    ''' </summary>
    Friend Sub playRadio()
        ' Plays the first selected station on the radio device (box 2) with the current volume. It
        ' also records and stores the station and shows its name.
        Try
            If LV_RadioStation.SelectedItems.Count = 0 Then Exit Sub
            Dim st As clsRadioStation = TryCast(LV_RadioStation.SelectedItems(0).Tag, clsRadioStation)
            If st Is Nothing OrElse String.IsNullOrEmpty(st.url) Then Exit Sub
            ' mmCurType is set before playing, so the player events that follow treat the stream
            ' as radio, and audio_player_TrackChanged leaves the song fields alone.
            mmCurType = mmType.Radio
            audio_player.setAudioDevice(cboAudioDevice2.Text, False)
            audio_player.Volume = CInt(VolumeTrackBar.Value)
            audio_player.Play(st.url, -1, 0, True, False, False)
            ' For radio, mmFileName holds the station's uuid instead of a file path.
            mmFileName(mmType.Radio) = st.stationuuid
            mmIsPlay(mmType.Radio) = True
            ' The last played station is stored in the registry under "Radio".
            writeRegistryValue("Radio", "LastRadioStation", st.stationuuid, False)
            Lab_RadioStation.Text = st.name
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selection one station up or down and plays it.
    ''' </summary>
    Private Sub stepRadio(direction As Integer)
        ' Moves the selection and wraps around at both ends. With five items and item 4 selected,
        ' +1 goes to 0. With none selected, +1 gives 0 and -1 gives the last item, 4.
        Try
            If LV_RadioStation.Items.Count = 0 Then Exit Sub
            Dim idx As Integer = If(LV_RadioStation.SelectedIndices.Count > 0, LV_RadioStation.SelectedIndices(0), -1) + direction
            If idx < 0 Then idx = LV_RadioStation.Items.Count - 1
            If idx >= LV_RadioStation.Items.Count Then idx = 0
            ' The old selection is cleared first, so playRadio's "first selected" is the new item.
            LV_RadioStation.SelectedItems.Clear()
            LV_RadioStation.Items(idx).Selected = True
            LV_RadioStation.Items(idx).EnsureVisible()
            playRadio()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PlayerCtrlRadio_mmPlay(mmTyp As mmType) Handles PlayerCtrlRadio.mmPlay
        playRadio()
    End Sub

    Private Sub PlayerCtrlRadio_mmNext(mmTyp As mmType) Handles PlayerCtrlRadio.mmNext
        ' The radio control's next and previous buttons step through the station list.
        stepRadio(1)
    End Sub

    Private Sub PlayerCtrlRadio_mmPrev(mmTyp As mmType) Handles PlayerCtrlRadio.mmPrev
        stepRadio(-1)
    End Sub

#End Region

#Region "Media settings"

    ''' <summary>
    ''' Sends the settings page's read request to the reader for that media type. Any other type is
    ''' ignored.
    ''' </summary>
    Private Sub ctlMediaSettings_readMediaLibrary(typ As mmType, silent As Boolean, labWaitMessage As Label) Handles ctlMediaSettings.readMediaLibrary
        Select Case typ
            Case mmType.Musik : readMusicLibrary(silent, True, labWaitMessage)
            Case mmType.Video : readVideoLibrary(silent, True, labWaitMessage)
            Case mmType.Photo : readPhotoLibrary(silent, True, labWaitMessage)
        End Select
    End Sub

#End Region

#Region "Web"

    ''' <summary>
    ''' The tree node that the web page names by ref: its index in the tree's depth-first order as
    ''' getTreeViewJson lists it (nodes without Tag are left out with their children).
    ''' </summary>
    Friend Function getMediaNode(typ As mmType, ref As Integer) As TreeNode
        ' Returns Nothing for a type outside the three media trees or a negative ref. A ref beyond
        ' the last tagged node also gives Nothing.
        Try
            If typ < 0 OrElse typ >= mmTypeCount OrElse ref < 0 Then Return Nothing
            ' Counting starts at -1, so the first tagged node is ref 0.
            Dim count As Integer = -1
            Return findMediaNode(mmTreeView(typ).Nodes, ref, count)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Walks the tree depth first, parent before its children. count is ByRef, so the number
    ''' carries across all levels of the recursion. Example: A(tag) with children a1 and a2, then
    ''' B(tag), gives A=0, a1=1, a2=2, B=3. A node without Tag and its whole subtree are skipped
    ''' without counting.
    ''' </summary>
    Private Function findMediaNode(nodes As TreeNodeCollection, ref As Integer, ByRef count As Integer) As TreeNode
        For Each node As TreeNode In nodes
            If node.Tag Is Nothing Then Continue For
            count += 1
            If count = ref Then Return node
            Dim found As TreeNode = findMediaNode(node.Nodes, ref, count)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The file of a media node, or Nothing for a folder.
    ''' </summary>
    Friend Function getMediaFilePath(typ As mmType, ref As Integer) As String
        ' Nodes that hold no song, video or photo info, such as folders, give Nothing.
        Dim node As TreeNode = getMediaNode(typ, ref)
        If node Is Nothing Then Return Nothing
        If TypeOf node.Tag Is clSongInfo Then Return CType(node.Tag, clSongInfo).FilePath
        If TypeOf node.Tag Is clVideoInfo Then Return CType(node.Tag, clVideoInfo).FilePath
        If TypeOf node.Tag Is clPhotoInfo Then Return CType(node.Tag, clPhotoInfo).FilePath
        Return Nothing
    End Function

    ''' <summary>
    ''' mmPlay_ of the web page: plays the node ref of the media type with the screen's player.
    ''' </summary>
    Friend Sub webPlay(typ As mmType, ref As Integer)
        ' Plays the node named by ref with the same routines as the screen, so the state and flags
        ' look the same as after a local play.
        Try
            Dim node As TreeNode = getMediaNode(typ, ref)
            If node Is Nothing Then Exit Sub
            ' The node is selected because the photo player reads TVPhoto.SelectedNode.
            mmTreeView(typ).SelectedNode = node
            ' Clearing the pause flag makes the players start the node instead of resuming.
            mmIsPause(typ) = False
            Select Case typ
                Case mmType.Musik
                    playMusic(node)
                Case mmType.Video
                    ' The video player plays currentVideoInfo, so it is set from the node first. A
                    ' non-video node leaves it Nothing and nothing plays.
                    currentVideoInfo = TryCast(node.Tag, clVideoInfo)
                    PlayerCtrlVideo_mmPlay(typ)
                Case mmType.Photo
                    PlayerCtrlPhoto_mmPlay(typ)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub webStop(typ As mmType)
        ' Music and radio both go through stopMusic, which uses mmCurType.
        Select Case typ
            Case mmType.Video : PlayerCtrlVideo_mmStop(typ)
            Case mmType.Photo : PlayerCtrlPhoto_mmStop(typ)
            Case Else : stopMusic()
        End Select
    End Sub

    Friend Sub webPause(typ As mmType)
        Select Case typ
            Case mmType.Photo
                ' Photos toggle pause on the photo player. Every other type toggles the audio
                ' player through pauseMusic.
                If mmIsPause(typ) Then photo_player.Resume() Else photo_player.Pause()
                mmIsPause(typ) = Not mmIsPause(typ)
            Case Else : pauseMusic()
        End Select
    End Sub

    Friend Sub webStep(typ As mmType, direction As Integer)
        Select Case typ
            Case mmType.Photo
                ' A positive direction moves forward and zero or less moves back, for photos and
                ' for audio tracks alike. Radio steps through the station list with wrap-around.
                If direction > 0 Then photo_player.NextPhoto() Else photo_player.PreviousPhoto()
            Case mmType.Radio
                stepRadio(direction)
            Case Else
                If direction > 0 Then audio_player.NextTrack() Else audio_player.PreviousTrack()
        End Select
    End Sub

    ''' <summary>
    ''' mmVolume of the web page: Up and Down move the volume by 10, Mute switches it off and back.
    ''' </summary>
    Friend Sub webVolume(dir As String)
        ' Static keeps the value between calls; -1 means not muted. Example: at 40, "Mute" stores
        ' 40 and sets the minimum, and the next "Mute" restores 40. "Up" at 95 with a maximum of
        ' 100 gives 100. Any other text changes nothing but still applies the trackbar's volume to
        ' the player.
        Static volumeBeforeMute As Single = -1
        Select Case dir
            Case "Up" : VolumeTrackBar.Value = Math.Min(VolumeTrackBar.Maximum, VolumeTrackBar.Value + 10)
            Case "Down" : VolumeTrackBar.Value = Math.Max(VolumeTrackBar.Minimum, VolumeTrackBar.Value - 10)
            Case "Mute"
                If volumeBeforeMute < 0 Then
                    volumeBeforeMute = VolumeTrackBar.Value
                    VolumeTrackBar.Value = VolumeTrackBar.Minimum
                Else
                    VolumeTrackBar.Value = volumeBeforeMute
                    volumeBeforeMute = -1
                End If
        End Select
        audio_player.Volume = CInt(VolumeTrackBar.Value)
    End Sub

    Friend Sub webSetPlayPos(seconds As Double)
        ' The position is in seconds, as with the music slider.
        audio_player.currentPosition = seconds
    End Sub

    ''' <summary>
    ''' Information on a video for the web page, as on the screen.
    ''' </summary>
    Friend Function getVideoText(ref As Integer) As String
        ' Returns "" for a ref that names no video. Otherwise it fills the screen's video fields
        ' as a side effect and returns the info text built there.
        Dim node As TreeNode = getMediaNode(mmType.Video, ref)
        If node Is Nothing OrElse Not TypeOf node.Tag Is clVideoInfo Then Return ""
        showVideoInfo(CType(node.Tag, clVideoInfo))
        Return txt_VideoInfo.Text
    End Function

#End Region

End Class
