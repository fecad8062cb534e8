Partial Public Class frmEditSchProperties
    Inherits BaseForm

    ''' <summary>
    ''' Starts in Component mode, so setCompControlsEnabled may set the time control and voice panel
    ''' visibility even before ViewMode is first assigned.
    ''' </summary>
    Private m_ViewMode As csSchaltplanEditor.eSchPropertyViewMode = csSchaltplanEditor.eSchPropertyViewMode.Component
    ''' <summary>
    ''' Returned by SensorName only when the component type is not Sensor, Kontakt or Signal_In, so
    ''' a name set for another type still reads back unchanged.
    ''' </summary>
    Private m_SensorName As String = ""
    ''' <summary>
    ''' Returned by AktorName only when the component type is not Aktor, Taster, Motor or
    ''' Signal_Out, so a name set for another type still reads back unchanged.
    ''' </summary>
    Private m_AktorName As String = ""
    ''' <summary>
    ''' Default font for text strings; the TB_Font setter ignores Nothing, so this field always
    ''' holds a font.
    ''' </summary>
    Private m_TB_Font As New Font("Arial", 20, FontStyle.Bold)

    ''' <summary>
    ''' Set by "als Standard festlegen": the caller then takes the values as defaults.
    ''' </summary>
    Friend Property SetDefault As Boolean
    Friend Property CompID As Integer
    Friend Property PortError As Boolean

#Region "Component"

    ''' <summary>
    ''' The setter switches the form between component editing and the text box panel.
    ''' CsTimeControl1 and PanelVoiceOption also depend on CompType, so their visibility is right
    ''' whichever of ViewMode and CompType is set first: setCompControlsEnabled updates them again
    ''' in Component mode.
    ''' </summary>
    Friend Property ViewMode As csSchaltplanEditor.eSchPropertyViewMode
        Get
            Return m_ViewMode
        End Get
        Set(value As csSchaltplanEditor.eSchPropertyViewMode)
            m_ViewMode = value
            Dim isComp As Boolean = (value = csSchaltplanEditor.eSchPropertyViewMode.Component)
            PanelComp.Visible = isComp
            LabType.Visible = isComp
            cboCompType.Visible = isComp
            chkMirror.Visible = isComp
            chkEnabled.Visible = isComp
            Label5.Visible = isComp
            txtCompDescription.Visible = isComp
            CsTimeControl1.Visible = isComp AndAlso CompType = eCompType.Zeit
            PanelVoiceOption.Visible = isComp AndAlso CompType = eCompType.Meldung
            PanelTextBox.Visible = Not isComp
            ' A text box moves the components inside it; only a text string has a font.
            chkMoveComponentsInside.Visible = (value = csSchaltplanEditor.eSchPropertyViewMode.TextBox)
            btnFont.Visible = (value = csSchaltplanEditor.eSchPropertyViewMode.Text)
            ' TextBox gets "Schaltungsbereich"; every other mode, Component included, gets
            ' "Beschriftung".
            LabelHeader.Text = If(value = csSchaltplanEditor.eSchPropertyViewMode.TextBox, "Schaltungsbereich", "Beschriftung")
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a new list copied from the combo items. The setter keeps the currently
    ''' shown signal name, adding it to the list if the new items lack it.
    ''' </summary>
    Friend Property SignalList As List(Of String)
        Get
            Return cboSignalName.Items.Cast(Of String).ToList
        End Get
        Set(value As List(Of String))
            setComboItems(cboSignalName, value, cboSignalName.Text)
        End Set
    End Property

    ''' <summary>
    ''' The getter maps the selected combo text back to the enum by name and returns _None when
    ''' nothing is selected.
    ''' </summary>
    Friend Property CompType As eCompType
        Get
            If cboCompType.SelectedIndex < 0 Then Return eCompType._None
            Return CType([Enum].Parse(GetType(eCompType), cboCompType.Text), eCompType)
        End Get
        Set(value As eCompType)
            ' The type list is filled once, on the first assignment, with every enum name except
            ' _None, in the order GetNames returns them.
            If cboCompType.Items.Count = 0 Then
                For Each Name As String In [Enum].GetNames(GetType(eCompType))
                    If Name <> eCompType._None.ToString Then cboCompType.Items.Add(Name)
                Next
            End If
            ' Changing the selection also raises SelectedIndexChanged, so
            ' cboCompType_SelectedIndexChanged re-clamps the input count as well.
            cboCompType.SelectedItem = value.ToString
            setCompControlsEnabled()
        End Set
    End Property

    ''' <summary>
    ''' Val reads the leading number of the combo text, so an empty selection gives 0. The setter
    ''' rebuilds the choices for the current CompType, so CompType should be set first.
    ''' </summary>
    Friend Property InportCount As Integer
        Get
            Return CInt(Val(cboInportCount.Text))
        End Get
        Set(value As Integer)
            setInportCountItems(value)
        End Set
    End Property

    Friend Property Mirror As Boolean
        Get
            Return chkMirror.Checked
        End Get
        Set(value As Boolean)
            chkMirror.Checked = value
        End Set
    End Property

    Friend Property CompEnabled As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(value As Boolean)
            chkEnabled.Checked = value
        End Set
    End Property

    Friend Property InputValue As Single
        Get
            Return UpDownValue.Value
        End Get
        Set(value As Single)
            UpDownValue.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The sensor of a Sensor, the contact of a Kontakt, the receiving signal of a Signal_In.
    ''' </summary>
    Friend Property SensorName As String
        Get
            ' Each type reads its own combo; for Signal_In a typed new signal name wins over the
            ' list.
            Select Case CompType
                Case eCompType.Sensor : Return cboSensorName.Text
                Case eCompType.Kontakt : Return cboKontaktName.Text
                Case eCompType.Signal_In : Return getSignalName()
            End Select
            Return m_SensorName
        End Get
        Set(value As String)
            ' The same name goes into both the sensor and the contact combo, added to either list
            ' if missing, so whichever of them is enabled shows it.
            m_SensorName = value
            setComboItems(cboSensorName, getSensorList(), value)
            setComboItems(cboKontaktName, getKontaktList(), value)
            ' The signal combo is only set when CompType is already Signal_In, so CompType must be
            ' assigned before SensorName for signal components.
            If CompType = eCompType.Signal_In Then cboSignalName.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' The actor of an Aktor or Taster, the motor of a Motor, the sending signal of a Signal_Out.
    ''' </summary>
    Friend Property AktorName As String
        Get
            Select Case CompType
                Case eCompType.Aktor, eCompType.Taster : Return cboAktorName.Text
                Case eCompType.Motor : Return cboMotorName.Text
                Case eCompType.Signal_Out : Return getSignalName()
            End Select
            Return m_AktorName
        End Get
        Set(value As String)
            ' The same name goes into both the actor and the motor combo, added to either list if
            ' missing.
            m_AktorName = value
            setComboItems(cboAktorName, getAktorList(), value)
            setComboItems(cboMotorName, getMotorList(), value)
            ' As with SensorName, CompType must already be Signal_Out for the signal combo to take
            ' the name.
            If CompType = eCompType.Signal_Out Then cboSignalName.SelectedItem = value
        End Set
    End Property

    Friend Property MacroName As String
        Get
            Return cboMacroName.Text
        End Get
        Set(value As String)
            ' A macro that getMacroList no longer returns is still added and selected, so the
            ' stored name survives.
            setComboItems(cboMacroName, getMacroList(), value)
        End Set
    End Property

    Friend Property SchwelleMin As Single
        Get
            Return UpDownSchwelleMin.Value
        End Get
        Set(value As Single)
            UpDownSchwelleMin.Value = value
        End Set
    End Property

    Friend Property SchwelleMax As Single
        Get
            Return UpDownSchwelleMax.Value
        End Get
        Set(value As Single)
            UpDownSchwelleMax.Value = value
        End Set
    End Property

    Friend Property Gain As Single
        Get
            Return UpDownGain.Value
        End Get
        Set(value As Single)
            UpDownGain.Value = value
        End Set
    End Property

    Friend Property PWMInterval As Integer
        Get
            ' CInt rounds the control value to the nearest integer, with halves going to the even
            ' number, e.g. 2.5 gives 2.
            Return CInt(UpDownPWMInterval.Value)
        End Get
        Set(value As Integer)
            UpDownPWMInterval.Value = value
        End Set
    End Property

    Friend Property ReglerTimeTn As Integer
        Get
            Return CInt(UpDownReglerTime.Value)
        End Get
        Set(value As Integer)
            UpDownReglerTime.Value = value
        End Set
    End Property

    Friend Property TimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return CsTimeControl1.TimeProgs
        End Get
        Set(value As List(Of clTimeProgItemTimes))
            ' The time programmes live only in CsTimeControl1; this form keeps no copy of its own.
            CsTimeControl1.TimeProgs = value
        End Set
    End Property

    Friend Property CntMax As Integer
        Get
            Return CInt(UpDownCounter.Value)
        End Get
        Set(value As Integer)
            UpDownCounter.Value = value
        End Set
    End Property

    Friend Property tCntMax As Integer
        Get
            Return CInt(UpDownTimeCounter.Value)
        End Get
        Set(value As Integer)
            UpDownTimeCounter.Value = value
        End Set
    End Property

    Friend Property ImpulsOn As Integer
        Get
            Return CInt(UpDownImpulsOn.Value)
        End Get
        Set(value As Integer)
            UpDownImpulsOn.Value = value
        End Set
    End Property

    Friend Property ImpulsOff As Integer
        Get
            Return CInt(UpDownImpulsOff.Value)
        End Get
        Set(value As Integer)
            UpDownImpulsOff.Value = value
        End Set
    End Property

    Friend Property DurationOn As Integer
        Get
            Return CInt(UpDownDurationOn.Value)
        End Get
        Set(value As Integer)
            UpDownDurationOn.Value = value
        End Set
    End Property

    Friend Property DurationOff As Integer
        Get
            Return CInt(UpDownDurationOff.Value)
        End Get
        Set(value As Integer)
            UpDownDurationOff.Value = value
        End Set
    End Property

    Friend Property EdgeUp As Boolean
        Get
            Return OnOff_EdgeUp.Value
        End Get
        Set(value As Boolean)
            OnOff_EdgeUp.Value = value
        End Set
    End Property

    Friend Property EdgeDown As Boolean
        Get
            Return OnOff_EdgeDown.Value
        End Get
        Set(value As Boolean)
            OnOff_EdgeDown.Value = value
        End Set
    End Property

#End Region

#Region "Meldung / Audio"

    Friend Property Message As String
        Get
            Return txtMessage.Text
        End Get
        Set(value As String)
            txtMessage.Text = value
        End Set
    End Property

    Friend Property ShowMessage As Boolean
        Get
            Return chkShowMessage.Checked
        End Get
        Set(value As Boolean)
            chkShowMessage.Checked = value
        End Set
    End Property

    Friend Property AudioDevice As String
        Get
            Return cboAudioDevice.Text
        End Get
        Set(value As String)
            cboAudioDevice.Text = value
        End Set
    End Property

    Friend Property VoiceActive As Boolean
        Get
            Return chkVoiceActive.Checked
        End Get
        Set(value As Boolean)
            chkVoiceActive.Checked = value
            ' Calls setVoiceControlsEnabled directly, in addition to the CheckedChanged handler,
            ' so the voice controls also match when Checked does not change.
            setVoiceControlsEnabled()
        End Set
    End Property

    Friend Property VoiceAlarmMedia As String
        Get
            Return cboVoiceAlarmMedia.Text
        End Get
        Set(value As String)
            ' The list holds an empty entry plus the given value, so only "" or the stored media
            ' name can be picked.
            setComboItems(cboVoiceAlarmMedia, New List(Of String) From {""}, value)
        End Set
    End Property

    ''' <summary>
    ''' Number of repeats, 0 to 10.
    ''' </summary>
    Friend Property VoiceRepeat As Integer
        Get
            Return CInt(Val(cboVoiceRepeat.Text))
        End Get
        Set(value As Integer)
            ' Range(0, 11) yields the eleven strings "0" to "10".
            setComboItems(cboVoiceRepeat, Enumerable.Range(0, 11).Select(Function(i) i.ToString).ToList, value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Pause between repeats in seconds.
    ''' </summary>
    Friend Property VoicePause As Integer
        Get
            Return CInt(Val(cboVoicePause.Text))
        End Get
        Set(value As Integer)
            ' A pause not among the fixed choices, e.g. 7, is appended after "120" by
            ' setComboItems and still selected.
            setComboItems(cboVoicePause, New List(Of String) From {"1", "2", "5", "10", "15", "20", "30", "60", "120"}, value.ToString)
        End Set
    End Property

    Friend Property VoiceSettings As clsAudioTools.clVoiceSettings
        Get
            Return csVoiceSettings.Settings
        End Get
        Set(value As clsAudioTools.clVoiceSettings)
            csVoiceSettings.Settings = value
        End Set
    End Property

    Friend Property VoiceActionEventOn As Boolean
        Get
            Return chkVoiceActionEventOn.Checked
        End Get
        Set(value As Boolean)
            chkVoiceActionEventOn.Checked = value
        End Set
    End Property

    Friend Property VoiceActionEventOff As Boolean
        Get
            Return chkVoiceActionEventOff.Checked
        End Get
        Set(value As Boolean)
            chkVoiceActionEventOff.Checked = value
        End Set
    End Property

#End Region

#Region "Box / Text"

    Friend Property TB_Text As String
        Get
            Return txt_Text.Text
        End Get
        Set(value As String)
            txt_Text.Text = value
        End Set
    End Property

    Friend Property TB_MoveComponentsInside As Boolean
        Get
            Return chkMoveComponentsInside.Checked
        End Get
        Set(value As Boolean)
            chkMoveComponentsInside.Checked = value
        End Set
    End Property

    Friend Property TB_Font As Font
        Get
            Return m_TB_Font
        End Get
        Set(value As Font)
            ' Nothing is ignored, so the previous font stays.
            If Not IsNothing(value) Then m_TB_Font = value
        End Set
    End Property

    ''' <summary>
    ''' The colour boxes show the opaque colour, the track bars hold its alpha.
    ''' </summary>
    Friend Property TB_ForeColorBox As Color
        Get
            ' The alpha comes from the track bar and the colour from the box. Example: a box of
            ' (255,0,0) with the track bar at 128 gives ARGB (128,255,0,0).
            Return Color.FromArgb(TB_OpacityFore.Value, ForeColorBox.BackColor)
        End Get
        Set(value As Color)
            ' The box shows the colour fully opaque; its alpha goes to the track bar.
            ForeColorBox.BackColor = Color.FromArgb(255, value)
            TB_OpacityFore.Value = value.A
        End Set
    End Property

    Friend Property TB_BackColorBox As Color
        Get
            Return Color.FromArgb(TB_OpacityBack.Value, BackColorBox.BackColor)
        End Get
        Set(value As Color)
            BackColorBox.BackColor = Color.FromArgb(255, value)
            TB_OpacityBack.Value = value.A
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same box and track bar as TB_ForeColorBox, so the two properties always
    ''' hold one value.
    ''' </summary>
    Friend Property TB_ForeColorString As Color
        Get
            Return TB_ForeColorBox
        End Get
        Set(value As Color)
            TB_ForeColorBox = value
        End Set
    End Property

    ''' <summary>
    ''' Shares the box and track bar with TB_BackColorBox in the same way.
    ''' </summary>
    Friend Property TB_BackColorString As Color
        Get
            Return TB_BackColorBox
        End Get
        Set(value As Color)
            TB_BackColorBox = value
        End Set
    End Property

#End Region

#Region "Helpers and handlers"

    ''' <summary>
    ''' Rebuilds the combo from Items without duplicates, then selects SelectedText. With Items
    ''' Nothing, the list holds only the selected text, if any.
    ''' </summary>
    Private Sub setComboItems(ByVal cbo As ComboBox, ByVal Items As List(Of String), ByVal SelectedText As String)
        Try
            cbo.Items.Clear()
            If Not IsNothing(Items) Then
                For Each Item As String In Items
                    If Not cbo.Items.Contains(Item) Then cbo.Items.Add(Item)
                Next
            End If
            ' A name that is no longer in the list is kept as it is.
            If Not String.IsNullOrEmpty(SelectedText) AndAlso Not cbo.Items.Contains(SelectedText) Then cbo.Items.Add(SelectedText)
            cbo.SelectedItem = SelectedText
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A new signal name wins over the one picked from the list.
    ''' </summary>
    Private Function getSignalName() As String
        ' Trim applies both to the test and to the result, so a name of only spaces falls back to
        ' the list.
        If txtSignalNameNew.Text.Trim <> "" Then Return txtSignalNameNew.Text.Trim
        Return cboSignalName.Text
    End Function

    ''' <summary>
    ''' Builds the input count choices for the current CompType and selects Count clamped to them.
    ''' </summary>
    Private Sub setInportCountItems(ByVal Count As Integer)
        Try
            Dim min As Integer = 1, max As Integer = 100
            ' The start values 1 and 100 are pushed into the type's range, so min and max end as
            ' that range. Example: Und turns 1 into 2 and 100 into 10, giving "2" to "10", and
            ' Count 12 becomes 10.
            setInputCountLimit(CompType, min)
            setInputCountLimit(CompType, max)
            setInputCountLimit(CompType, Count)
            cboInportCount.Items.Clear()
            For i As Integer = min To max
                cboInportCount.Items.Add(i.ToString)
            Next
            cboInportCount.SelectedItem = Count.ToString
            ' Types with a single allowed count, e.g. Flip with 2 to 2, get a disabled combo.
            cboInportCount.Enabled = max > min
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the fields the chosen component type uses can be edited.
    ''' </summary>
    Private Sub setCompControlsEnabled()
        Try
            Dim t As eCompType = CompType
            ' The description is looked up by the enum's numeric value, and only when that value
            ' is inside the CompDescription array.
            If t <> eCompType._None AndAlso Not IsNothing(CompDescription) AndAlso CInt(t) < CompDescription.Length Then txtCompDescription.Text = CompDescription(t)
            cboSensorName.Enabled = (t = eCompType.Sensor)
            cboKontaktName.Enabled = (t = eCompType.Kontakt)
            btnKontaktMatchCount.Enabled = (t = eCompType.Kontakt)
            cboAktorName.Enabled = (t = eCompType.Aktor Or t = eCompType.Taster)
            btnAktorMatchCount.Enabled = (t = eCompType.Aktor Or t = eCompType.Taster)
            cboMotorName.Enabled = (t = eCompType.Motor)
            btnMotorMatchCount.Enabled = (t = eCompType.Motor)
            cboSignalName.Enabled = (t = eCompType.Signal_In Or t = eCompType.Signal_Out)
            txtSignalNameNew.Enabled = (t = eCompType.Signal_Out)
            cboMacroName.Enabled = (t = eCompType.Macro)
            txtMessage.Enabled = (t = eCompType.Meldung)
            chkMessagePreview.Enabled = (t = eCompType.Meldung)
            UpDownValue.Enabled = (t = eCompType.Sensor Or t = eCompType.Wert)
            UpDownSchwelleMin.Enabled = (t = eCompType.SMT Or t = eCompType.AnaControl)
            UpDownSchwelleMax.Enabled = (t = eCompType.SMT Or t = eCompType.AnaControl)
            UpDownGain.Enabled = (t = eCompType.OP Or t = eCompType.P_Regler)
            UpDownReglerTime.Enabled = (t = eCompType.I_Regler Or t = eCompType.D_Regler)
            UpDownPWMInterval.Enabled = (t = eCompType.PWM)
            UpDownCounter.Enabled = (t = eCompType.Zähler Or t = eCompType.AnaZähler)
            UpDownTimeCounter.Enabled = (t = eCompType.ZeitZähler)
            UpDownImpulsOn.Enabled = (t = eCompType.Impuls)
            UpDownImpulsOff.Enabled = (t = eCompType.Impuls)
            UpDownDurationOn.Enabled = (t = eCompType.Verz)
            UpDownDurationOff.Enabled = (t = eCompType.Verz)
            OnOff_EdgeUp.Enabled = (t = eCompType.FS)
            OnOff_EdgeDown.Enabled = (t = eCompType.FS)
            ' Outside Component mode these stay as the ViewMode setter left them, hidden.
            If m_ViewMode = csSchaltplanEditor.eSchPropertyViewMode.Component Then
                CsTimeControl1.Visible = (t = eCompType.Zeit)
                PanelVoiceOption.Visible = (t = eCompType.Meldung)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setVoiceControlsEnabled()
        Dim Active As Boolean = chkVoiceActive.Checked
        cboVoiceAlarmMedia.Enabled = Active
        cboVoiceRepeat.Enabled = Active
        cboVoicePause.Enabled = Active
        btnPlayVoiceMedia.Enabled = Active
        btnPlayAlarmMedia.Enabled = Active
    End Sub

    ''' <summary>
    ''' InportCount is read before the list is rebuilt, so the old count carries over clamped.
    ''' Example: an Und with 5 inputs switched to Flip gets 2.
    ''' </summary>
    Private Sub cboCompType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCompType.SelectedIndexChanged
        ' The input count follows the limits of the newly chosen type.
        setInportCountItems(InportCount)
        setCompControlsEnabled()
    End Sub

    Private Sub chkVoiceActive_CheckedChanged(sender As Object, e As EventArgs) Handles chkVoiceActive.CheckedChanged
        setVoiceControlsEnabled()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Setting DialogResult lets the caller's ShowDialog return OK, after which it reads the
        ' properties.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSetDefault_Click(sender As Object, e As EventArgs) Handles btnSetDefault.Click
        ' Only sets the flag; the dialog stays open until OK or Cancel.
        SetDefault = True
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        FontDialog1.Font = TB_Font
        ' A cancelled dialog leaves the current font unchanged.
        If FontDialog1.ShowDialog = DialogResult.OK Then TB_Font = FontDialog1.Font
    End Sub

    Private Sub ColorBox_Click(sender As Object, e As EventArgs) Handles ForeColorBox.Click, BackColorBox.Click
        ' One handler serves both colour boxes; sender tells which box to change.
        Dim Box As PictureBox = CType(sender, PictureBox)
        ColorDialog1.Color = Box.BackColor
        ' The chosen colour is stored opaque, so the alpha stays on the track bar and
        ' TB_ForeColorBox and TB_BackColorBox still combine the two.
        If ColorDialog1.ShowDialog = DialogResult.OK Then Box.BackColor = Color.FromArgb(255, ColorDialog1.Color)
    End Sub

    Private Sub m_player_PlaybackFinished()
        Try
            ' BeginInvoke queues the reset on the form's UI thread and returns without waiting.
            ' Both buttons go back to "Play" because one m_Player field serves both.
            Me.BeginInvoke(Sub()
                               btnPlayVoiceMedia.Text = "Play"
                               btnPlayMessageTest.Text = "Play"
                               ' m_Player is read when the queued code runs, so the handler is
                               ' removed from, and Dispose called on, whichever player the field
                               ' holds at that moment.
                               RemoveHandler m_Player.PlaybackFinished, AddressOf m_player_PlaybackFinished
                               m_Player.Dispose()
                           End Sub)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
