''' <summary>
''' Edits the opening, rain and view-protection settings of one selected window's blind.
''' setParameter takes a parameter object and an index and enables the three switches only when a
''' window with a motor is given and both automatics in cMasterAutomatik are on. It then copies the
''' stored values into the controls and runs the three Change handlers so each switch's dependent
''' inputs follow it. Each Click handler writes one control value into the held object and calls
''' updateParameter, which copies the three setting groups into FensterPar at the stored index.
''' Every handler catches its exceptions and passes them to storeException instead of letting them
''' propagate.
''' </summary>
Public Class csHausFenster

    Private Property m_FensterPar As clFensterParameter = Nothing
    ''' <summary>
    ''' Index into FensterPar used by updateParameter; it is -1 when nothing is selected, but then
    ''' m_FensterPar is Nothing and the Click handlers never reach updateParameter.
    ''' </summary>
    Private Property m_id As Integer
    Private Property m_isFenster As Boolean
    Private Property m_isMotor As Boolean

    ''' <summary>
    ''' No object selected: the panel is shown without a parameter.
    ''' </summary>
    Public Sub setParameter()
        ' With Nothing, all three switches end up disabled, and the controls keep whatever values
        ' they last showed.
        setParameter(Nothing, -1)
    End Sub

    Public Sub setParameter(ByVal fp As clFensterParameter, ByVal id As Integer)
        Try
            m_FensterPar = fp
            m_id = id
            m_isFenster = (m_FensterPar IsNot Nothing)
            If m_isFenster Then
                ' hasMotor is read only when a parameter object exists, so a missing window never
                ' dereferences Nothing.
                m_isMotor = m_FensterPar.hasMotor
            Else
                m_isMotor = False
            End If
            ' Each switch needs all four conditions, e.g. a window with a motor while Master is
            ' off leaves all three switches disabled.
            csOnOff_FensterAufRollHoch.Enabled = m_isFenster And m_isMotor And cMasterAutomatik.Fenster And cMasterAutomatik.Master
            csOnOff_RegenRollTief.Enabled = m_isFenster And m_isMotor And cMasterAutomatik.Fenster And cMasterAutomatik.Master
            csOnOff_SichtSchutzRoll.Enabled = m_isFenster And m_isMotor And cMasterAutomatik.Fenster And cMasterAutomatik.Master

            ' Without a window the values are not cleared; the switches are only disabled above.
            If m_isFenster Then
                csOnOff_FensterAufRollHoch.Value = m_FensterPar.WindowOpen.MotorUp
                csUpDown_FensterAufZT.Value = m_FensterPar.WindowOpen.DelayDown

                csOnOff_RegenRollTief.Value = m_FensterPar.Rain.MotorDown
                csUpDown_RegenPos.Value = m_FensterPar.Rain.Pos
                csUpDown_RegenZT.Value = m_FensterPar.Rain.DelayDown

                csOnOff_SichtSchutzRoll.Value = m_FensterPar.ViewProtect.OnOff
                csUpDown_SichtSchutzRoll.Value = m_FensterPar.ViewProtect.Lightness
            End If
            ' The Change handlers are called directly so the dependent inputs are re-evaluated
            ' against both the newly loaded values and the new Enabled state of their switch.
            csOnOff_FensterAufRollHoch_Change(csOnOff_FensterAufRollHoch, EventArgs.Empty)
            csOnOff_RegenRollTief_Change(csOnOff_RegenRollTief, EventArgs.Empty)
            csOnOff_SichtSchutzRoll_Change(csOnOff_SichtSchutzRoll, EventArgs.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csHausFenster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Icons are assigned at load time and are independent of the selected window.
        csUpDown_FensterAufZT.Image = My.Resources.Resources.ZögerTief
        csUpDown_RegenZT.Image = My.Resources.Resources.ZögerTief
        csUpDown_RegenPos.Image = My.Resources.Resources.Roll
        csUpDown_SichtSchutzRoll.Image = My.Resources.Resources.Sichtschutz
    End Sub

    Private Sub csOnOff_FensterAufRollHoch_Click(sender As Object, e As EventArgs) Handles csOnOff_FensterAufRollHoch.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                ' The held object is changed first, and updateParameter then copies it into the
                ' shared store; with no window selected the click changes nothing.
                m_FensterPar.WindowOpen.MotorUp = csOnOff_FensterAufRollHoch.Value
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_FensterAufRollHoch_Change(sender As Object, e As EventArgs) Handles csOnOff_FensterAufRollHoch.Change
        Try
            ' The delay input is usable only when the switch is both on and enabled, e.g. a switch
            ' that is on but disabled because Master is off still disables the delay input.
            csUpDown_FensterAufZT.Enabled = csOnOff_FensterAufRollHoch.Value And csOnOff_FensterAufRollHoch.Enabled
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_RegenRollTief_Click(sender As Object, e As EventArgs) Handles csOnOff_RegenRollTief.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                m_FensterPar.Rain.MotorDown = csOnOff_RegenRollTief.Value
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_RegenRollTief_Change(sender As Object, e As EventArgs) Handles csOnOff_RegenRollTief.Change
        Try
            ' The same rule applies here, and both the rain delay and the rain position follow
            ' this one switch.
            Dim val As Boolean = csOnOff_RegenRollTief.Value And csOnOff_RegenRollTief.Enabled
            csUpDown_RegenZT.Enabled = val
            csUpDown_RegenPos.Enabled = val
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'View Protection
    Private Sub csOnOff_SichtSchutzRoll_Click(sender As Object, e As EventArgs) Handles csOnOff_SichtSchutzRoll.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                m_FensterPar.ViewProtect.OnOff = csOnOff_SichtSchutzRoll.Value
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_SichtSchutzRoll_Change(sender As Object, e As EventArgs) Handles csOnOff_SichtSchutzRoll.Change
        Try
            ' The label is enabled and disabled together with its input, so the pair appears
            ' inactive as a unit.
            Dim val As Boolean = csOnOff_SichtSchutzRoll.Value And csOnOff_SichtSchutzRoll.Enabled
            csUpDown_SichtSchutzRoll.Enabled = val
            Lab_SichtSchutzRoll.Enabled = val
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'Window open
    Private Sub csUpDown_FensterAufZT_Click(sender As Object, e As EventArgs) Handles csUpDown_FensterAufZT.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                ' CInt converts the control value to an integer and rounds any fractional part to
                ' the nearest integer, with halves going to the even neighbour.
                m_FensterPar.WindowOpen.DelayDown = CInt(csUpDown_FensterAufZT.Value)
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RegenPos_Click(sender As Object, e As EventArgs) Handles csUpDown_RegenPos.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                m_FensterPar.Rain.Pos = CInt(csUpDown_RegenPos.Value)
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_RegenZT_Click(sender As Object, e As EventArgs) Handles csUpDown_RegenZT.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                m_FensterPar.Rain.DelayDown = CInt(csUpDown_RegenZT.Value)
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csUpDown_SichtSchutzRoll_Click(sender As Object, e As EventArgs) Handles csUpDown_SichtSchutzRoll.Click
        Try
            If (m_FensterPar IsNot Nothing) Then
                m_FensterPar.ViewProtect.Lightness = CInt(csUpDown_SichtSchutzRoll.Value)
                Call updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub updateParameter()
        Try
            ' The stored entry is read, only these three groups are overwritten, and it is written
            ' back, so the other members of the stored entry keep their values.
            Dim tmp As clFensterParameter = FensterPar(m_id)
            tmp.WindowOpen = m_FensterPar.WindowOpen
            tmp.Rain = m_FensterPar.Rain
            tmp.ViewProtect = m_FensterPar.ViewProtect
            FensterPar(m_id) = tmp

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
