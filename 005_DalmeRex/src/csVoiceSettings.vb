' A user control for choosing a text-to-speech speaker and setting volume, pitch and rate with
' three sliders, whose current choices are read or written as one clVoiceSettings object through
' Settings. A change to the speaker box or to any slider raises the single Changed event, with the
' control itself as sender, so a host can read Settings again. The speaker list comes from a voice
' list that the host assigns or that the refresh button loads. The constructor sets each slider's
' range, step and starting value.
Imports Google.Cloud.TextToSpeech.V1

Public Class csVoiceSettings

    Public Event Changed(ByVal sender As Object)

#Region "Properties"
    Public Property Enabled As Boolean
        Get
            ' The setter enables or disables all four inputs together, so reading the pitch slider
            ' alone gives the shared state.
            Return slPitch.Enabled
        End Get
        Set(ByVal value As Boolean)
            cbo_Speaker.Enabled = value
            slVolume.Enabled = value
            slPitch.Enabled = value
            slRate.Enabled = value
        End Set
    End Property

    Public WriteOnly Property SpeakerList As List(Of clsAudioTools.clVoice)
        Set(value As List(Of clsAudioTools.clVoice))
            ' The chosen speaker's name is saved before the items are cleared and is assigned back
            ' after the rebuild, so a refresh keeps the selection by name.
            Dim selectedSpeaker = cbo_Speaker.Text
            cbo_Speaker.Items.Clear()
            For Each Speaker As clsAudioTools.clVoice In value
                ' Voices that are neither male nor female stay black.
                Dim c As Color = Color.Black
                Select Case Speaker.SsmlGender
                    Case SsmlVoiceGender.Male
                        c = Color.Blue
                    Case SsmlVoiceGender.Female
                        c = Color.Red
                End Select
                cbo_Speaker.Items_Add(Speaker.Name, True, c)
            Next
            cbo_Speaker.Text = selectedSpeaker
        End Set
    End Property

    Public Property ThumbSize As Integer
        Get
            ' The setter gives all three sliders the same value, so the volume slider stands for
            ' the group; the next two properties work the same way.
            Return slVolume.ThumbSize
        End Get
        Set(ByVal value As Integer)
            slVolume.ThumbSize = value
            slPitch.ThumbSize = value
            slRate.ThumbSize = value
        End Set
    End Property
    Public Property SliderBackGroundColor As Color
        Get
            Return slVolume.BackColor
        End Get
        Set(ByVal value As Color)
            slVolume.BackColor = value
            slPitch.BackColor = value
            slRate.BackColor = value
        End Set
    End Property

    Public Property SliderPadding As Padding
        Get
            Return slVolume.Padding
        End Get
        Set(ByVal value As Padding)
            slVolume.Padding = value
            slPitch.Padding = value
            slRate.Padding = value
        End Set
    End Property

    Public Property Settings As clsAudioTools.clVoiceSettings
        Get
            Try
                Dim voiceSettings As New clsAudioTools.clVoiceSettings
                With voiceSettings
                    .Speaker = cbo_Speaker.Text
                    ' Volume and pitch are rounded to whole numbers. Rate is copied as it is,
                    ' because its step of 0.25 gives fractions such as 1.25.
                    .Volume = CInt(slVolume.Value)
                    .Pitch = CInt(slPitch.Value)
                    .Rate = slRate.Value
                End With
                Return voiceSettings
            Catch ex As Exception
                ' On failure the exception is stored and a new default settings object is
                ' returned, so callers never get an exception from this getter.
                storeException(ex, Nothing)
                Return New clsAudioTools.clVoiceSettings
            End Try
        End Get
        Set(ByVal value As clsAudioTools.clVoiceSettings)
            Try
                cbo_Speaker.Text = value.Speaker
                slVolume.Value = value.Volume
                slPitch.Value = value.Pitch
                slRate.Value = value.Rate
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property
#End Region

    Public Sub setSpeaker(value As String)
        cbo_Speaker.Text = value
    End Sub
    Public Sub setVolume(value As Integer)
        slVolume.Value = value
    End Sub
    Public Sub setPitch(value As String)
        slPitch.Text = value
    End Sub
    Public Sub setRate(value As String)
        slRate.Text = value
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        slVolume.Minimum = 0
        slVolume.Maximum = 100
        slVolume.Dif = 1
        slVolume.Value = 25

        slRate.Minimum = 0
        slRate.Maximum = 4
        slRate.Dif = 0.25
        slRate.Value = 1

        slPitch.Minimum = -20
        slPitch.Maximum = 20
        slPitch.Dif = 1
        slPitch.Value = 0

    End Sub

    Private Sub cbo_Speaker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_Speaker.SelectedIndexChanged
        RaiseEvent Changed(Me)
    End Sub

    Private Sub slVolume_Changed(sender As Object, e As EventArgs) Handles slVolume.Changed
        RaiseEvent Changed(Me)
    End Sub

    Private Sub slPitch_Changed(sender As Object, e As EventArgs) Handles slPitch.Changed
        RaiseEvent Changed(Me)
    End Sub
    Private Sub slRate_Changed(sender As Object, e As EventArgs) Handles slRate.Changed
        RaiseEvent Changed(Me)
    End Sub

    Private Async Sub btnRefreshVoiceList_Click(sender As Object, e As EventArgs) Handles btnRefreshVoiceList.Click
        ' Awaiting the voice request keeps the UI responsive. Assigning the result rebuilds the
        ' speaker box and restores the current selection.
        SpeakerList = Await clsAudioTools.initVoiceSpeaker()
    End Sub

End Class
