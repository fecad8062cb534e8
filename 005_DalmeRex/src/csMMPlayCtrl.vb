' A reusable media transport control that turns clicks on its play, pause, stop, previous, next
' and equalizer buttons, its position slider and its loop and random check boxes into events. Each
' event carries the control's mmTyp, so one listener can serve several instances and tell them
' apart. The mmTyp setter and the show* properties both switch the same child controls'
' visibility, so whichever runs last wins. The Load handler assigns button images and reads mmTyp
' and Tag once, so both should be set before the control is first shown.
Imports DalmeRex.modMultimedia

Friend Class csMMPlayCtrl
    ''' <summary>
    ''' Every event below passes this value; the setter also adjusts which child controls are
    ''' visible.
    ''' </summary>
    Public Property mmTyp As mmType
        Get
            Return m_mmTyp
        End Get
        Set(ByVal value As mmType)
            m_mmTyp = value

            Try
                ' Radio hides duration, slider, pause, loop and random. Any other type only
                ' re-shows pause, so after switching away from Radio the other four stay hidden
                ' until their show* properties are set.
                If m_mmTyp = mmType.Radio Then
                    lab_Duration.Visible = False
                    mmSlider.Visible = False
                    csCmd_Pause.Visible = False
                    chk_Loop.Visible = False
                    chk_RndPlay.Visible = False
                Else
                    csCmd_Pause.Visible = True
                End If
            Catch ex As Exception
                ' Errors are stored, not rethrown, so assigning mmTyp never throws to the caller.
                storeException(ex, Nothing)
            End Try

        End Set
    End Property
    Private m_mmTyp As modMultimedia.mmType
    ''' <summary>
    ''' The show* properties map straight onto child Visible flags; assigning mmTyp = Radio
    ''' afterwards hides them again.
    ''' </summary>
    Public Property showLoopButton As Boolean
        Get
            Return chk_Loop.Visible
        End Get
        Set(value As Boolean)
            chk_Loop.Visible = value
        End Set
    End Property
    Public Property showRndButton As Boolean
        Get
            Return chk_RndPlay.Visible
        End Get
        Set(value As Boolean)
            chk_RndPlay.Visible = value
        End Set
    End Property
    Public Property showDuration As Boolean
        Get
            Return lab_Duration.Visible
        End Get
        Set(value As Boolean)
            lab_Duration.Visible = value
        End Set
    End Property
    Public Property showSlider As Boolean
        Get
            Return mmSlider.Visible
        End Get
        Set(value As Boolean)
            mmSlider.Visible = value
        End Set
    End Property
    Public ReadOnly Property Value As Integer
        Get
            ' CInt rounds to the nearest integer with halves to even, so a fractional 2.5 gives 2
            ' and 3.5 gives 4.
            Return CInt(mmSlider.Value)
        End Get

    End Property
    Friend Event mmPlay(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmPause(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmStop(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmPrev(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmNext(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmSliderMouseDown(ByVal mmTyp As modMultimedia.mmType)
    Friend Event mmSliderMouseUp(ByVal mmTyp As modMultimedia.mmType)
    ''' <summary>
    ''' Value is ByRef, but it is raised with the expression CInt(mmSlider.Value), so a handler that
    ''' assigns to it changes only a temporary and not the slider.
    ''' </summary>
    Friend Event mmSliderChange(ByVal mmTyp As modMultimedia.mmType, ByRef Value As Integer)
    Friend Event ShowCoverClick(ByVal mmTyp As modMultimedia.mmType, ByVal Checked As Boolean)
    Friend Event PlayLoopClick(ByVal mmTyp As modMultimedia.mmType, ByVal Checked As Boolean)
    Friend Event PlayRndClick(ByVal mmTyp As modMultimedia.mmType, ByVal Checked As Boolean)
    Friend Event showEqualizer(ByVal mmTyp As modMultimedia.mmType)

    Private Sub csMMPlayCtrl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            csCmd_Play.BackImage = My.Resources.Resources.mmPlay
            csCmd_Play.BackImagePressed = My.Resources.Resources.mmPlayPressed

            csCmd_Pause.BackImage = My.Resources.Resources.mmPause
            csCmd_Pause.BackImagePressed = My.Resources.Resources.mmPausePressed

            csCmd_Stop.BackImage = My.Resources.Resources.mmStop
            csCmd_Stop.BackImagePressed = My.Resources.Resources.mmStopPressed

            csCmd_Prev.BackImage = My.Resources.Resources.mmPrev
            csCmd_Prev.BackImagePressed = My.Resources.Resources.mmPrevPressed

            csCmd_Next.BackImage = My.Resources.Resources.mmNext
            csCmd_Next.BackImagePressed = My.Resources.Resources.mmNextPressed

            csCmd_Equalizer.BackImage = My.Resources.Resources.Equalizer
            csCmd_Equalizer.BackImagePressed = My.Resources.Resources.Equalizer
            ' Evaluated only when Load runs; changing mmTyp later does not update the equalizer
            ' button.
            csCmd_Equalizer.Visible = mmTyp = mmType.Musik

            ' The Tag is copied once at load; later changes to Me.Tag do not reach Panel_Control.
            Panel_Control.Tag = Me.Tag
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub csCmd_Play_Click(sender As Object, e As EventArgs) Handles csCmd_Play.Click
        RaiseEvent mmPlay(mmTyp)
    End Sub

    Private Sub csCmd_Pause_Click(sender As Object, e As EventArgs) Handles csCmd_Pause.Click
        RaiseEvent mmPause(mmTyp)
    End Sub

    Private Sub csCmd_Stop_Click(sender As Object, e As EventArgs) Handles csCmd_Stop.Click
        RaiseEvent mmStop(mmTyp)
    End Sub

    Private Sub csCmd_Prev_Click(sender As Object, e As EventArgs) Handles csCmd_Prev.Click
        RaiseEvent mmPrev(mmTyp)
    End Sub

    Private Sub csCmd_Next_Click(sender As Object, e As EventArgs) Handles csCmd_Next.Click
        RaiseEvent mmNext(mmTyp)
    End Sub

    Private Sub csCmd_Equalizer_Click(sender As Object, e As EventArgs) Handles csCmd_Equalizer.Click
        RaiseEvent showEqualizer(mmTyp)
    End Sub

    ''' <summary>
    ''' Mouse down and up are raised separately from Changed, so listeners can tell when the user
    ''' grabs and releases the slider.
    ''' </summary>
    Private Sub mmSlider_MouseDown(sender As Object, e As MouseEventArgs) Handles mmSlider.MouseDown
        RaiseEvent mmSliderMouseDown(mmTyp)
    End Sub
    Private Sub mmSlider_MouseUp(sender As Object, e As MouseEventArgs) Handles mmSlider.MouseUp
        RaiseEvent mmSliderMouseUp(mmTyp)
    End Sub
    Private Sub mmSlider_Changed(sender As Object, e As EventArgs) Handles mmSlider.Changed
        ' Sends the same rounded position that the Value property returns.
        RaiseEvent mmSliderChange(mmTyp, CInt(mmSlider.Value))
    End Sub

    Private Sub chk_Loop_Click(sender As Object, e As EventArgs) Handles chk_Loop.Click
        ' The check box's Checked state is read when Click fires and passed along with the type.
        RaiseEvent PlayLoopClick(mmTyp, chk_Loop.Checked)
    End Sub


    Private Sub chk_RndPlay_Click(sender As Object, e As EventArgs) Handles chk_RndPlay.Click
        RaiseEvent PlayRndClick(mmTyp, chk_RndPlay.Checked)
    End Sub

End Class
