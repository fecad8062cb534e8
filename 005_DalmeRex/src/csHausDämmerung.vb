''' <summary>
''' Edits one window's dusk, night-ventilation and insect-protection settings through on/off
''' switches and up/down controls. setParameter stores the window's parameter object and index,
''' works out which switches are enabled, and fills the controls with the stored values. A window
''' must be present with a motor, and the master flags in cMasterAutomatik must be set. The Change
''' handlers enable or disable the up/down controls that belong to each switch. Each Click handler
''' writes one control's value into m_FensterPar and calls updateParameter, which copies the edited
''' groups back into FensterPar at m_id; nothing is written until setParameter has supplied a
''' window.
''' </summary>
Public Class csHausDämmerung
    ''' <summary>
    ''' Window being edited, shared by setParameter, the click handlers and updateParameter; Nothing
    ''' means no window, and every click handler then does nothing.
    ''' </summary>
    Private Property m_FensterPar As clFensterParameter = Nothing
    ''' <summary>
    ''' Index into FensterPar that updateParameter writes back to; the parameterless overload sets
    ''' it to -1.
    ''' </summary>
    Private Property m_id As Integer
    Private Property m_isFenster As Boolean
    Private Property m_isMotor As Boolean
    ''' <summary>
    ''' True only for a window whose Sys.AngleTime is greater than zero; the Change handlers use it
    ''' to keep the angle controls disabled otherwise.
    ''' </summary>
    Private Property m_isWinkel As Boolean

    ''' <summary>
    ''' Loads the panel for one window. fp may be Nothing, which disables every switch. Any
    ''' exception is stored and not rethrown, so a failure partway through leaves the earlier
    ''' controls filled and the later ones unchanged.
    ''' </summary>
    ''' <summary>
    ''' No object selected: the panel is shown without a parameter.
    ''' </summary>
    Public Sub setParameter()
        ' With Nothing, m_isFenster, m_isMotor and m_isWinkel all become False, so all four
        ' switches are disabled; the -1 index is never used because the click handlers skip
        ' updateParameter while m_FensterPar is Nothing.
        setParameter(Nothing, -1)
    End Sub

    Public Sub setParameter(ByVal fp As clFensterParameter, ByVal id As Integer)
        Try

            m_FensterPar = fp
            m_id = id
            m_isFenster = (m_FensterPar IsNot Nothing)

            If m_isFenster Then
                m_isMotor = m_FensterPar.hasMotor
                ' Only a positive AngleTime counts as having an angle setting; 0 gives False here.
                m_isWinkel = (m_FensterPar.Sys.AngleTime > 0)
            Else
                m_isMotor = False
                m_isWinkel = False
            End If

            ' enabled Status
            csOnOff_RollDaemmerHoch.Enabled = m_isFenster And cMasterAutomatik.DämmerHoch And m_isMotor And cMasterAutomatik.Master
            ' Each switch needs a window, a motor, the master flag and its own automation flag;
            ' both ventilation switches share cMasterAutomatik.Fenster. With Master False all four
            ' are disabled whatever the window says. If Enabled changes, the EnabledChanged event
            ' runs the matching Change handler here, before the values are loaded.
            csOnOff_RollDaemmerTief.Enabled = m_isFenster And cMasterAutomatik.DämmerTief And m_isMotor And cMasterAutomatik.Master
            csOnOff_RollNachtsLueften.Enabled = m_isFenster And cMasterAutomatik.Fenster And m_isMotor And cMasterAutomatik.Master
            csOnOff_Insektenschutz.Enabled = m_isFenster And cMasterAutomatik.Fenster And m_isMotor And cMasterAutomatik.Master

            ' Without a window only the enabled states change; the controls keep the values from
            ' the previous window.
            If m_isFenster Then
                ' Parameter auslesen
                csOnOff_RollDaemmerHoch.Value = csOnOff_RollDaemmerHoch.Enabled And m_FensterPar.Dusk.UpOnOff
                csUpDown_RollDaemmerHoch.Value = m_FensterPar.Dusk.LightnessUp
                csUpDown_RollDaemmerZoegerHoch.Value = m_FensterPar.Dusk.DelayUp
                ' A switch is shown on only if it is also enabled, so a stored UpOnOff of True
                ' still shows off under a disabled switch, while the stored value is left as it
                ' was. The angle control needs a motor, a non-zero AngleTime and the switch on;
                ' for example hasMotor True, AngleTime 5, UpOnOff True and the switch enabled
                ' gives an enabled control.
                csUpDown_RollDaemmerWinkelHoch.Enabled = m_FensterPar.hasMotor And m_FensterPar.Sys.AngleTime <> 0 And csOnOff_RollDaemmerHoch.Value
                csUpDown_RollDaemmerWinkelHoch.Value = m_FensterPar.Dusk.AngleUp

                ' Same pattern as the upward group, using the Down values of Dusk.
                csOnOff_RollDaemmerTief.Value = csOnOff_RollDaemmerTief.Enabled And m_FensterPar.Dusk.DownOnOff
                csUpDown_RollDaemmerTief.Value = m_FensterPar.Dusk.LightnessDown
                csUpDown_RollDaemmerZoegerTief.Value = m_FensterPar.Dusk.DelayDown
                csUpDown_RollDaemmerWinkelTief.Enabled = m_FensterPar.hasMotor And m_FensterPar.Sys.AngleTime <> 0 And csOnOff_RollDaemmerTief.Value
                csUpDown_RollDaemmerWinkelTief.Value = m_FensterPar.Dusk.AngleDown

                ' Same pattern for night ventilation: the switch shows on only when it is enabled
                ' and NightAirCondition.OnOff is True.
                csOnOff_RollNachtsLueften.Value = csOnOff_RollNachtsLueften.Enabled And m_FensterPar.NightAirCondition.OnOff
                csUpDown_RollNachtsLueftenTempGrenz.Value = m_FensterPar.NightAirCondition.TempLimit
                csUpDown_RollNachtsLueftenPos.Value = m_FensterPar.NightAirCondition.Pos
                csUpDown_RollNachtsLueftenWinkel.Enabled = m_FensterPar.hasMotor And m_FensterPar.Sys.AngleTime <> 0 And csOnOff_RollNachtsLueften.Value
                csUpDown_RollNachtsLueftenWinkel.Value = m_FensterPar.NightAirCondition.Angle
                ' Insect protection shows on only when the ventilation switch is on, the insect
                ' switch is enabled and InsectProtect.OnOff is True. By now its Enabled may have
                ' been reset by the ventilation Change handler.
                csOnOff_Insektenschutz.Value = csOnOff_RollNachtsLueften.Value And csOnOff_Insektenschutz.Enabled And m_FensterPar.InsectProtect.OnOff
            End If
        Catch ex As Exception
            ' Failures are stored, not rethrown, so the controls filled before the failing line
            ' keep their new values.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Icons are set once when the panel loads and do not depend on any window.
    ''' </summary>
    Private Sub csHausDämmerung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        csUpDown_RollDaemmerHoch.Image = My.Resources.Dämmer
        csUpDown_RollDaemmerTief.Image = My.Resources.Dämmer
        csUpDown_RollDaemmerWinkelHoch.Image = My.Resources.RollWinkel
        csUpDown_RollDaemmerWinkelTief.Image = My.Resources.RollWinkel
        csUpDown_RollDaemmerZoegerHoch.Image = My.Resources.ZögerHoch
        csUpDown_RollDaemmerZoegerTief.Image = My.Resources.ZögerTief
        csUpDown_RollNachtsLueftenPos.Image = My.Resources.Roll
        csUpDown_RollNachtsLueftenTempGrenz.Image = My.Resources.TempGrenzAussen
        csUpDown_RollNachtsLueftenWinkel.Image = My.Resources.RollWinkel
    End Sub

    ''' <summary>
    ''' Runs on both value and enabled changes, so the dependent controls follow whichever changed
    ''' last. For example, switch on but disabled gives b False, and all three controls are
    ''' disabled.
    ''' </summary>
    Private Sub csOnOff_RollDaemmerHoch_Change(sender As Object, e As EventArgs) Handles csOnOff_RollDaemmerHoch.Change, csOnOff_RollDaemmerHoch.EnabledChanged
        Try
            Dim b As Boolean = csOnOff_RollDaemmerHoch.Value And csOnOff_RollDaemmerHoch.Enabled
            csUpDown_RollDaemmerHoch.Enabled = b
            csUpDown_RollDaemmerZoegerHoch.Enabled = b
            csUpDown_RollDaemmerWinkelHoch.Enabled = b And m_isWinkel
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the switch state into the window and then writes the groups back; with no window
    ''' nothing is stored.
    ''' </summary>
    Private Sub csOnOff_RollDaemmerHoch_Click(sender As Object, e As EventArgs) Handles csOnOff_RollDaemmerHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.UpOnOff = csOnOff_RollDaemmerHoch.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Value is read from the control at click time and written through unchanged; any limits come
    ''' from the control.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.LightnessUp = csUpDown_RollDaemmerHoch.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the upward angle; the control can only be clicked while the angle rule above keeps it
    ''' enabled.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerWinkelHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerWinkelHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.AngleUp = csUpDown_RollDaemmerWinkelHoch.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the upward delay and writes the groups back, like the other click handlers.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerZoegerHoch_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerZoegerHoch.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.DelayUp = csUpDown_RollDaemmerZoegerHoch.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the upward handler for the downward switch and its three controls.
    ''' </summary>
    Private Sub csOnOff_RollDaemmerTief_Change(sender As Object, e As EventArgs) Handles csOnOff_RollDaemmerTief.Change, csOnOff_RollDaemmerTief.EnabledChanged
        Try
            Dim b As Boolean = csOnOff_RollDaemmerTief.Value And csOnOff_RollDaemmerTief.Enabled
            csUpDown_RollDaemmerTief.Enabled = b
            csUpDown_RollDaemmerZoegerTief.Enabled = b
            csUpDown_RollDaemmerWinkelTief.Enabled = b And m_isWinkel
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the downward switch state in Dusk.DownOnOff.
    ''' </summary>
    Private Sub csOnOff_RollDaemmerTief_Click(sender As Object, e As EventArgs) Handles csOnOff_RollDaemmerTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.DownOnOff = csOnOff_RollDaemmerTief.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the downward brightness threshold in Dusk.LightnessDown.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.LightnessDown = csUpDown_RollDaemmerTief.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the downward angle in Dusk.AngleDown.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerWinkelTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerWinkelTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.AngleDown = csUpDown_RollDaemmerWinkelTief.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the downward delay in Dusk.DelayDown.
    ''' </summary>
    Private Sub csUpDown_RollDaemmerZoegerTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollDaemmerZoegerTief.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.Dusk.DelayDown = csUpDown_RollDaemmerZoegerTief.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Also sets the insect-protection switch's Enabled, replacing the value from setParameter. The
    ''' ventilation switch's own Enabled already requires a window, a motor and the master flags, so
    ''' these conditions still apply.
    ''' </summary>
    Private Sub csOnOff_RollNachtsLueften_Change(sender As Object, e As EventArgs) Handles csOnOff_RollNachtsLueften.Change, csOnOff_RollNachtsLueften.EnabledChanged
        Try
            Dim b As Boolean = csOnOff_RollNachtsLueften.Value And csOnOff_RollNachtsLueften.Enabled
            csUpDown_RollNachtsLueftenTempGrenz.Enabled = b
            csUpDown_RollNachtsLueftenPos.Enabled = b
            csUpDown_RollNachtsLueftenWinkel.Enabled = b And m_isWinkel
            csOnOff_Insektenschutz.Enabled = b
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turning ventilation off does not clear InsectProtect.OnOff; it only disables the insect
    ''' switch through the Change handler.
    ''' </summary>
    Private Sub csOnOff_RollNachtsLueften_Click(sender As Object, e As EventArgs) Handles csOnOff_RollNachtsLueften.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.NightAirCondition.OnOff = csOnOff_RollNachtsLueften.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the insect-protection state independently of the ventilation state.
    ''' </summary>
    Private Sub csOnOff_Insektenschutz_Click(sender As Object, e As EventArgs) Handles csOnOff_Insektenschutz.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.InsectProtect.OnOff = csOnOff_Insektenschutz.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the temperature limit for night ventilation.
    ''' </summary>
    Private Sub csUpDown_RollNachtsLueftenTempGrenz_Click(sender As Object, e As EventArgs) Handles csUpDown_RollNachtsLueftenTempGrenz.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.NightAirCondition.TempLimit = csUpDown_RollNachtsLueftenTempGrenz.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the ventilation position.
    ''' </summary>
    Private Sub csUpDown_RollNachtsLueftenPos_Click(sender As Object, e As EventArgs) Handles csUpDown_RollNachtsLueftenPos.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.NightAirCondition.Pos = csUpDown_RollNachtsLueftenPos.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the ventilation angle.
    ''' </summary>
    Private Sub csUpDown_RollNachtsLueftenWinkel_Click(sender As Object, e As EventArgs) Handles csUpDown_RollNachtsLueftenWinkel.Click
        Try
            If m_FensterPar IsNot Nothing Then
                m_FensterPar.NightAirCondition.Angle = csUpDown_RollNachtsLueftenWinkel.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored entry at m_id, replaces only Dusk, NightAirCondition and InsectProtect, and
    ''' keeps every other field, such as Sys, as stored. Assigning fp back to FensterPar(m_id) makes
    ''' the change take effect whether the indexer hands out a copy or a shared object. Callers
    ''' reach this only when m_FensterPar is set, so m_id is the index passed to setParameter.
    ''' </summary>
    Private Sub updateParameter()
        Try
            ' Fenster kopieren und zurückschreiben
            Dim fp As clFensterParameter = FensterPar(m_id)
            fp.Dusk = m_FensterPar.Dusk
            fp.NightAirCondition = m_FensterPar.NightAirCondition
            fp.InsectProtect = m_FensterPar.InsectProtect
            FensterPar(m_id) = fp
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
