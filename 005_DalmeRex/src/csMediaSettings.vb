''' <summary>
''' Provides the multimedia settings panel. Its selector controls' library-read requests are
''' forwarded as this control's own readMediaLibrary event, each paired with a wait label. The
''' remote-control and tray-button options are saved to the registry. Path and filter changes from
''' the music, video and photo selectors are copied into the shared mmInitPath entries for their
''' media type. Resize centres three wait labels over each selector's path list. updateCombos has to
''' be called with the actor list to fill the tray-button combos and restore their saved choices.
''' </summary>
Public Class csMediaSettings
    ''' <summary>
    ''' Four labels (indexes 0 to 3); the shown code positions and passes only indexes 0 to 2.
    ''' </summary>
    Private lab_WaitMessage(3) As Label
    Public Event readMediaLibrary(typ As mmType, silent As Boolean, labWaitMessage As Label) 'MM Typ

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Try
            For i As Integer = 0 To lab_WaitMessage.Length - 1
                ' Setting Parent adds each label to this control. The labels start hidden and are
                ' shown only by code outside this class.
                lab_WaitMessage(i) = New Label With {
                    .Text = "Lese Media Daten...",
                    .Margin = New Padding(10),
                    .Font = New Font("Arial", 20, FontStyle.Bold),
                    .ForeColor = Color.White,
                    .BackColor = Color.Gray,
                    .Visible = False,
                    .AutoSize = True,
                    .Parent = Me
                   }
                ' Forces AutoSize to compute the label's size, so set_WaitLabelPos can centre it
                ' using its real width and height.
                lab_WaitMessage(i).PerformLayout()
            Next
            btn_MediaReadAll.Image = My.Resources.Resources.Refresh
            imgIconTrayVolUp.BackgroundImage = My.Resources.Resources.VolumeUp
            imgIconTrayMute.BackgroundImage = My.Resources.Resources.VolumeMute
            imgIconTrayVolDown.BackgroundImage = My.Resources.Resources.VolumeDown
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub MusicSource_readMediaLibrary(sender As csMMSelector, mediaTyp As mmType) Handles MusicSource.readMediaLibrary, VideoSource.readMediaLibrary, PhotoSource.readMediaLibrary
        ' The mmType value itself is the array index, so each selector gets the label whose
        ' position matches its enum value.
        RaiseEvent readMediaLibrary(mediaTyp, False, lab_WaitMessage(mediaTyp))
    End Sub

    Friend Sub btn_MediaReadAll_Click(sender As Object, e As EventArgs) Handles btn_MediaReadAll.Click
        ' Read-all passes silent as True, while a single selector's request passes False; indexes
        ' 0 to 2 match the labels placed in the Resize handler.
        RaiseEvent readMediaLibrary(mmType.Musik, True, lab_WaitMessage(0))
        RaiseEvent readMediaLibrary(mmType.Video, True, lab_WaitMessage(1))
        RaiseEvent readMediaLibrary(mmType.Photo, True, lab_WaitMessage(2))
    End Sub

    Private Sub onoff_RemoteControl_Change(sender As Object, e As EventArgs) Handles onoff_RemoteControl.Change
        Try
            If onoff_RemoteControl.Value Then
                startX10Receifer()
            Else
                stopX10Receifer()
            End If
            ' The Boolean is stored as its string form, "True" or "False".
            writeRegistryValue("Optionen", "RemoteControl", CStr(onoff_RemoteControl.Value), False)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub onoff_ShowIconTrayButtons_Change(sender As Object, e As EventArgs) Handles onoff_ShowIconTrayButtons.Change
        Try
            Dim visible As Boolean = onoff_ShowIconTrayButtons.Value
            writeRegistryValue("Multimedia", "ShowIconTray", visible.ToString, False)
            ' The three combos are enabled only while the tray buttons are visible.
            frmTaskBar.showNotifyIcons(visible)
            cbo_IconTrayVolUp.Enabled = visible
            cbo_IconTrayMute.Enabled = visible
            cbo_IconTrayVolDown.Enabled = visible
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub mmSettingsChanged(Sender As cl_mmInitPath) Handles MusicSource.SettingsChanged, VideoSource.SettingsChanged, PhotoSource.SettingsChanged
        ' Overwrites the shared entry for the sender's media type, so the last selector to change
        ' that type decides its path and filter.
        mmInitPath(Sender.mmType).Path = Sender.Path
        mmInitPath(Sender.mmType).Filter = Sender.Filter
    End Sub

    Private Sub csMediaSettings_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            set_WaitLabelPos(lab_WaitMessage(0), MusicSource)
            set_WaitLabelPos(lab_WaitMessage(1), VideoSource)
            set_WaitLabelPos(lab_WaitMessage(2), PhotoSource)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub set_WaitLabelPos(lab As Label, source As csMMSelector)
        Try
            If lab Is Nothing = False Then
                ' Adds the selector's offset to its list's offset, plus half the leftover space.
                ' For example, with Left 10, list Left 5, list Width 300 and label Width 200, X is
                ' 10+5+50=65. CInt rounds a .5 result to even, so 50.5 becomes 50.
                lab.Location = New Point(CInt(source.Left + source.lstPath.Left + (source.lstPath.Width - lab.Width) / 2), CInt(source.Top + source.lstPath.Top + (source.lstPath.Height - lab.Height) / 2))
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_IconTrayVolUp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_IconTrayVolUp.SelectedIndexChanged
        writeRegistryValue("Multimedia", "IconTrayVolUp", cbo_IconTrayVolUp.Text, False)
    End Sub

    Private Sub cbo_IconTrayMute_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_IconTrayMute.SelectedIndexChanged
        writeRegistryValue("Multimedia", "IconTrayMute", cbo_IconTrayMute.Text, False)
    End Sub

    Private Sub cbo_IconTrayVolDown_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_IconTrayVolDown.SelectedIndexChanged
        writeRegistryValue("Multimedia", "IconTrayVolDown", cbo_IconTrayVolDown.Text, False)
    End Sub

    Friend Sub updateCombos(AktorList As String())
        ' An empty string is the default when no value has been saved.
        updateComboBox(cbo_IconTrayVolUp, AktorList, readRegistryValue(Of String)("Multimedia", "IconTrayVolUp", ""))
        updateComboBox(cbo_IconTrayMute, AktorList, readRegistryValue(Of String)("Multimedia", "IconTrayMute", ""))
        updateComboBox(cbo_IconTrayVolDown, AktorList, readRegistryValue(Of String)("Multimedia", "IconTrayVolDown", ""))
    End Sub

    Private Sub updateComboBox(cbo As ComboBox, AktorList As String(), ByVal [default] As String)
        Try
            cbo.Items.Clear()
            cbo.Items.AddRange(AktorList.ToArray)
            ' Setting Text after the refill shows the saved entry; if the saved entry is not among
            ' the new items, the text still appears.
            cbo.Text = [default]
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

End Class
