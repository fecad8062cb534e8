''' <summary>
''' User control that shows the sun-automation settings of one window parameter and writes every
''' user edit straight back. setParameter caches the parameter object, its key, and whether it has a
''' motor and a positive AngleTime. From those flags and the master switches in cMasterAutomatik it
''' enables the two on/off toggles, then copies the Sun values into the sliders. The toggles' Change
''' and EnabledChanged handlers pass that state on to the sliders of their own group, and the
''' balance-time slider needs both groups active. Each Click stores its control's value into
''' m_FensterPar.Sun and calls updateParameter, which puts that Sun into the FensterPar entry at
''' m_id; with no parameter loaded, nothing is written.
''' </summary>
Public Class csHausSonne
#Region "Property's"
    ''' <summary>
    ''' Window parameter currently being edited. Every Click handler writes into its Sun and skips
    ''' the write while it is Nothing, which is the state after the parameterless setParameter.
    ''' </summary>
    Private Property m_FensterPar As clFensterParameter = Nothing
    ''' <summary>
    ''' Key of the edited entry in FensterPar, read by updateParameter. The parameterless overload
    ''' sets it to -1, but updateParameter is only reached after a handler has checked that
    ''' m_FensterPar is not Nothing.
    ''' </summary>
    Private Property m_id As Integer
    Private Property m_isFenster As Boolean
    ''' <summary>
    ''' Cached from hasMotor by setParameter. Without a motor neither toggle is enabled, so both
    ''' slider groups end up disabled through the toggles' EnabledChanged handlers.
    ''' </summary>
    Private Property m_isMotor As Boolean
    ''' <summary>
    ''' True when Sys.AngleTime is above zero. For example, AngleTime 0 keeps both angle sliders
    ''' disabled even when their toggle is on and enabled.
    ''' </summary>
    Private Property m_isWinkel As Boolean
#End Region
    ''' <summary>
    ''' Loads the window's sun settings into the controls. When fp is Nothing, both toggles are
    ''' disabled and the sliders keep their previous values.
    ''' </summary>
    ''' <summary>
    ''' No object selected: the panel is shown without a parameter.
    ''' </summary>
    Public Sub setParameter()
        setParameter(Nothing, -1)
    End Sub

    ''' <summary>
    ''' The parameter and the derived flags are cached before any control is touched, because the
    ''' enable formulas below and the toggle Change handlers read m_isMotor and m_isWinkel.
    ''' </summary>
    Public Sub setParameter(ByVal fp As clFensterParameter, ByVal id As Integer)
        Try
            m_FensterPar = fp
            m_id = id
            m_isFenster = (m_FensterPar IsNot Nothing)
            If m_isFenster Then
                m_isMotor = m_FensterPar.hasMotor
                m_isWinkel = (m_FensterPar.Sys.AngleTime > 0)
            Else
                m_isMotor = False
                m_isWinkel = False
            End If
            ' A toggle is usable only when a window is loaded, its own automation flag and the
            ' global Master flag are set, and the window has a motor. For example, hasMotor True
            ' but Master False leaves it disabled, and its EnabledChanged handler then disables
            ' that group's sliders.
            csOnOff_RollSonneHoch.Enabled = m_isFenster And cMasterAutomatik.SonneHoch And m_isMotor And cMasterAutomatik.Master
            csOnOff_RollSonneTief.Enabled = m_isFenster And cMasterAutomatik.SonneTief And m_isMotor And cMasterAutomatik.Master
            If m_isFenster Then
                csOnOff_RollSonneTief.Value = m_FensterPar.Sun.DownOnOff
                csUpDown_RollSonneTief.Value = m_FensterPar.Sun.LightnessDown
                csUpDown_RollSonneZoegerTief.Value = m_FensterPar.Sun.DelayDown
                csUpDown_RollTempGrenzAussenTief.Value = m_FensterPar.Sun.TempGrenzAussenTief
                csUpDown_RollTempGrenzInnenTief.Value = m_FensterPar.Sun.TempGrenzInnenTief
                csUpDown_RollSonnePosTief.Value = m_FensterPar.Sun.PosDown
                ' This must run after the toggle's Value is assigned above, so the angle slider
                ' follows the loaded DownOnOff. Moved earlier, it would read the previous window's
                ' toggle state.
                csUpDown_RollSonneWinkelTief.Enabled = (m_isMotor And m_isWinkel And csOnOff_RollSonneTief.Value And csOnOff_RollSonneTief.Enabled)
                csUpDown_RollSonneWinkelTief.Value = m_FensterPar.Sun.AngleDown
                csOnOff_RollSonneHoch.Value = m_FensterPar.Sun.UpOnOff
                csUpDown_RollSonneHoch.Value = m_FensterPar.Sun.LightnessUp
                csUpDown_RollSonneZoegerHoch.Value = m_FensterPar.Sun.DelayUp
                csUpDown_RollTempGrenzAussenHoch.Value = m_FensterPar.Sun.TempGrenzAussenHoch
                csUpDown_RollTempGrenzInnenHoch.Value = m_FensterPar.Sun.TempGrenzInnenHoch
                csUpDown_RollSonnePosHoch.Value = m_FensterPar.Sun.PosUp
                ' Same ordering rule as the low side: UpOnOff has to be loaded into the toggle
                ' before this line reads its Value.
                csUpDown_RollSonneWinkelHoch.Enabled = (m_isMotor And m_isWinkel And csOnOff_RollSonneHoch.Value And csOnOff_RollSonneHoch.Enabled)
                csUpDown_RollSonneWinkelHoch.Value = m_FensterPar.Sun.AngleUp
                csUpDown_RollSonneAzimut.Value = m_FensterPar.Sun.Azimut
                csUpDown_RollSonnenHöhenWinkel.Value = m_FensterPar.Sun.Altitude
                csUpDown_SonneBalanceTime.Value = m_FensterPar.Sun.BalanceTime
            End If
        Catch ex As Exception
            ' A failure while loading is logged through storeException and not rethrown. Controls
            ' assigned before the failure keep their new values, and the rest keep the old ones.
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The low and high groups share the outside-temperature, inside-temperature, position and
    ''' angle images, while the two lightness sliders get different ones.
    ''' </summary>
    Private Sub csHausSonne_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.csUpDown_RollSonneTief.Image = My.Resources.Resources.Sonne
        Me.csUpDown_RollSonneZoegerTief.Image = My.Resources.Resources.ZögerTief
        Me.csUpDown_RollTempGrenzAussenTief.Image = My.Resources.Resources.TempGrenzAussen
        Me.csUpDown_RollTempGrenzInnenTief.Image = My.Resources.Resources.TempGrenzInnen
        Me.csUpDown_RollSonnePosTief.Image = My.Resources.Resources.Roll
        Me.csUpDown_RollSonneWinkelTief.Image = My.Resources.Resources.RollWinkel

        Me.csUpDown_RollSonneAzimut.Image = My.Resources.Resources.Azimut
        Me.csUpDown_RollSonnenHöhenWinkel.Image = My.Resources.Resources.HöhenWinkel


        Me.csUpDown_RollSonneHoch.Image = My.Resources.Resources.Bedeckt
        Me.csUpDown_RollSonneZoegerHoch.Image = My.Resources.Resources.ZögerHoch
        Me.csUpDown_RollTempGrenzAussenHoch.Image = My.Resources.Resources.TempGrenzAussen
        Me.csUpDown_RollTempGrenzInnenHoch.Image = My.Resources.Resources.TempGrenzInnen
        Me.csUpDown_RollSonnePosHoch.Image = My.Resources.Resources.Roll
        Me.csUpDown_RollSonneWinkelHoch.Image = My.Resources.Resources.RollWinkel

        Me.csUpDown_SonneBalanceTime.Image = My.Resources.Resources.RollBalance

    End Sub
#Region "Sonne"
    ''' <summary>
    ''' Stores the new toggle state, then sends the whole Sun on to the shared collection. With no
    ''' window loaded, the click changes only the control.
    ''' </summary>
    Private Sub csOnOff_RollSonneHoch_Click(sender As Object, e As EventArgs) Handles csOnOff_RollSonneHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.UpOnOff = csOnOff_RollSonneHoch.Value

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both value and enabled changes, so when setParameter disables the toggle, this
    ''' group's sliders are disabled too. wert treats the high group as active only when the toggle
    ''' is both on and enabled.
    ''' </summary>
    Private Sub csOnOff_RollSonneHoch_Change(sender As Object, e As EventArgs) Handles csOnOff_RollSonneHoch.Change, csOnOff_RollSonneHoch.EnabledChanged
        Try
            Dim wert As Boolean = (csOnOff_RollSonneHoch.Value And csOnOff_RollSonneHoch.Enabled)
            Dim wert2 As Boolean = (csOnOff_RollSonneTief.Value And csOnOff_RollSonneTief.Enabled)


            csUpDown_RollSonneHoch.Enabled = wert
            csUpDown_RollSonneZoegerHoch.Enabled = wert
            csUpDown_RollSonnePosHoch.Enabled = wert
            csUpDown_RollTempGrenzAussenHoch.Enabled = wert
            csUpDown_RollTempGrenzInnenHoch.Enabled = wert
            ' No separate motor check is needed, because the toggle can only be enabled when a
            ' motor exists, so wert already implies it.
            csUpDown_RollSonneWinkelHoch.Enabled = (wert And m_isWinkel)


            ' Balance time needs both groups active. For example, high on and enabled with low off
            ' gives False and disables it. The low toggle's handler repeats this rule, so a change
            ' to either toggle updates it.
            csUpDown_SonneBalanceTime.Enabled = (wert And wert2)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If the control's Value is fractional, CInt rounds it to the nearest integer, with halves
    ''' going to the even number (2.5 becomes 2).
    ''' </summary>
    Private Sub csUpDown_RollSonneHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.LightnessUp = CInt(csUpDown_RollSonneHoch.Value)
                ' Reads LightnessDown back from the model and pushes it into the low slider only
                ' when the two differ, so the pair on screen matches what the model holds after
                ' the write.
                If m_FensterPar.Sun.LightnessDown <> csUpDown_RollSonneTief.Value Then
                    csUpDown_RollSonneTief.Value = m_FensterPar.Sun.LightnessDown
                End If

                ' Runs after the model write, so the stored entry receives the new LightnessUp.
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Delay, position and angle values are stored without any resync of the opposite slider,
    ''' unlike the lightness and temperature pairs.
    ''' </summary>
    Private Sub csUpDown_RollSonneZoegerHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneZoegerHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.DelayUp = CInt(csUpDown_RollSonneZoegerHoch.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonnePosHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonnePosHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.PosUp = CInt(csUpDown_RollSonnePosHoch.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollTempGrenzAussenHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollTempGrenzAussenHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then

                m_FensterPar.Sun.TempGrenzAussenHoch = CInt(csUpDown_RollTempGrenzAussenHoch.Value)
                ' Same resync as for the lightness pair: after the high outside limit is written,
                ' the low outside slider is refreshed if it no longer shows the model's value.
                If m_FensterPar.Sun.TempGrenzAussenTief <> csUpDown_RollTempGrenzAussenTief.Value Then
                    csUpDown_RollTempGrenzAussenTief.Value = m_FensterPar.Sun.TempGrenzAussenTief
                End If

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollTempGrenzInnenHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollTempGrenzInnenHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then

                m_FensterPar.Sun.TempGrenzInnenHoch = CInt(csUpDown_RollTempGrenzInnenHoch.Value)
                ' Refreshes the low inside-temperature slider from the model after the high value
                ' is written, but only if the two differ.
                If m_FensterPar.Sun.TempGrenzInnenTief <> csUpDown_RollTempGrenzInnenTief.Value Then
                    csUpDown_RollTempGrenzInnenTief.Value = m_FensterPar.Sun.TempGrenzInnenTief
                End If

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_RollSonneTief_Click(sender As Object, e As EventArgs) Handles csOnOff_RollSonneTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                ' The toggle's Value goes into the model as it is; whether the low group's sliders
                ' are enabled is decided separately by the Change handler below.
                m_FensterPar.Sun.DownOnOff = csOnOff_RollSonneTief.Value

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_RollSonneTief_Change(sender As Object, e As EventArgs) Handles csOnOff_RollSonneTief.Change, csOnOff_RollSonneTief.EnabledChanged
        Try
            ' The low group counts as active only when its toggle is on and enabled; wert2 applies
            ' the same test to the high toggle for the shared balance slider.
            Dim wert As Boolean = (csOnOff_RollSonneTief.Value And csOnOff_RollSonneTief.Enabled)
            Dim wert2 As Boolean = (csOnOff_RollSonneHoch.Value And csOnOff_RollSonneHoch.Enabled)

            csUpDown_RollSonneTief.Enabled = wert
            csUpDown_RollSonneZoegerTief.Enabled = wert
            csUpDown_RollTempGrenzAussenTief.Enabled = wert
            csUpDown_RollTempGrenzInnenTief.Enabled = wert
            csUpDown_RollSonnePosTief.Enabled = wert
            csUpDown_RollSonnePosTief.Enabled = wert
            csUpDown_RollSonneWinkelTief.Enabled = (wert And m_isWinkel)

            ' Azimuth and altitude depend only on the low toggle, not on the high one.
            csUpDown_RollSonneAzimut.Enabled = wert
            csUpDown_RollSonnenHöhenWinkel.Enabled = wert

            csUpDown_SonneBalanceTime.Enabled = (wert And wert2)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonneTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.LightnessDown = CInt(csUpDown_RollSonneTief.Value)
                ' Mirror of the high-lightness handler: after the low value is stored, the high
                ' slider is refreshed if it no longer matches the model's LightnessUp.
                If m_FensterPar.Sun.LightnessUp <> csUpDown_RollSonneHoch.Value Then
                    csUpDown_RollSonneHoch.Value = m_FensterPar.Sun.LightnessUp
                End If

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonneZoegerTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneZoegerTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.DelayDown = CInt(csUpDown_RollSonneZoegerTief.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonnePosTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonnePosTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.PosDown = CInt(csUpDown_RollSonnePosTief.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonneWinkelHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneWinkelHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.AngleUp = CInt(csUpDown_RollSonneWinkelHoch.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollSonneWinkelTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonneWinkelTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.AngleDown = CInt(csUpDown_RollSonneWinkelTief.Value)

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollTempGrenzAussenTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollTempGrenzAussenTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.TempGrenzAussenTief = CInt(csUpDown_RollTempGrenzAussenTief.Value)
                ' After the low outside limit is stored, the high outside slider is refreshed if
                ' it differs from the model.
                If m_FensterPar.Sun.TempGrenzAussenHoch <> csUpDown_RollTempGrenzAussenHoch.Value Then
                    csUpDown_RollTempGrenzAussenHoch.Value = m_FensterPar.Sun.TempGrenzAussenHoch
                End If

                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RollTempGrenzInnenTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollTempGrenzInnenTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.TempGrenzInnenTief = CInt(csUpDown_RollTempGrenzInnenTief.Value)
                ' After the low inside limit is stored, the high inside slider is refreshed if it
                ' differs from the model.
                If m_FensterPar.Sun.TempGrenzInnenHoch <> csUpDown_RollTempGrenzInnenHoch.Value Then
                    csUpDown_RollTempGrenzInnenHoch.Value = m_FensterPar.Sun.TempGrenzInnenHoch
                End If


                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the MouseMove handler so that a click stores the azimuth the same way. That handler
    ''' ignores its event arguments, so Nothing is passed.
    ''' </summary>
    Private Sub csUpDown_RollSonneAzimut_Click(sender As Object, e As MouseEventArgs) Handles csUpDown_RollSonneAzimut.Click
        csUpDown_RollSonneAzimut_MouseMove(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Stores the azimuth and calls updateParameter on every mouse move over the control, whether
    ''' or not the value changed, so dragging updates the collection continuously.
    ''' </summary>
    Private Sub csUpDown_RollSonneAzimut_MouseMove(sender As Object, e As EventArgs) Handles csUpDown_RollSonneAzimut.MouseMove
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.Azimut = CInt(csUpDown_RollSonneAzimut.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Altitude is saved only on a click, unlike the azimuth, which is also saved on mouse moves.
    ''' </summary>
    Private Sub csUpDown_RollSonnenHöhenWinkel_Click(sender As Object, e As EventArgs) Handles csUpDown_RollSonnenHöhenWinkel.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.Altitude = CInt(csUpDown_RollSonnenHöhenWinkel.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The balance time is stored whenever a window is loaded, even though the slider is only
    ''' enabled while both toggles are active.
    ''' </summary>
    Private Sub csUpDown_SonneBalanceTime_Click(sender As Object, e As EventArgs) Handles csUpDown_SonneBalanceTime.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Sun.BalanceTime = CInt(csUpDown_SonneBalanceTime.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Reads the FensterPar entry at m_id, replaces its Sun with the panel's Sun and writes the
    ''' entry back through Item, so the collection holds the edited values. Every caller checks
    ''' m_FensterPar first, so it is not Nothing here, and any failure goes to storeException.
    ''' </summary>
    Private Sub updateParameter()
        Try
            Dim w As clFensterParameter = FensterPar(m_id)
            w.Sun = m_FensterPar.Sun
            FensterPar.Item(m_id) = w


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


End Class
