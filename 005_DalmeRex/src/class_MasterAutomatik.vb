''' <summary>
''' Holds the on/off state of the automation master switch and of each automation group, and mirrors
''' every change onto the house form. Setting a group writes its private field first, then sets a
''' toggle on the form, and for some groups enables or disables that group's own controls. Setting
''' Master sets the master toggle and enables or disables the group toggles on the master panel.
''' Each group getter ANDs its field with m_Master, so a group reads as active only while Master is
''' on, and its stored choice survives while Master is off. Exceptions from form access are passed
''' to storeException.
''' </summary>
Public Class class_MasterAutomatik


    Sub New()
    End Sub

    ''' <summary>
    ''' Raw master state. Every group getter combines this field with its own field, so turning it
    ''' off disables all groups without clearing their stored values.
    ''' </summary>
    Private m_Master As Boolean
    Property Master As Boolean
        Get
            Return m_Master
        End Get
        Set(value As Boolean)
            Try
                ' The field is assigned before any form access, so the state is kept even if the
                ' form throws.
                m_Master = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterAutomatik.Value = value

                    ' Master only enables or disables the group toggles and leaves their values
                    ' alone, so each group's own setting is kept. The simulator toggle is not in
                    ' this list.
                    .csHausMaster.csOnOff_MasterDämmerTief.Enabled = value
                    .csHausMaster.csOnOff_MasterDämmerHoch.Enabled = value
                    .csHausMaster.csOnOff_MasterSonneHoch.Enabled = value
                    .csHausMaster.csOnOff_MasterSonneTief.Enabled = value
                    .csHausMaster.csOnOff_MasterEisWind.Enabled = value
                    .csHausMaster.csOnOff_MasterZeit.Enabled = value

                    .csHausMaster.csOnOff_MasterLicht.Enabled = value
                    .csHausMaster.csOnOff_MasterFenster.Enabled = value
                    .csHausMaster.csOnOff_MasterMacro.Enabled = value
                    .csHausMaster.csOnOff_MasterSchaltplan.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_Zeit As Boolean
    Property Zeit As Boolean
        Get
            ' Effective value, not the stored one: with m_Zeit True and m_Master False this
            ' returns False.
            Return m_Zeit And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_Zeit = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterZeit.Value = value
                    ' The control's enabled state follows the stored group value rather than the
                    ' effective one, so it can be enabled while Master is off.
                    .csHausZeit.csOnOff_Zeit.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Private m_EisWind As Boolean
    Property EisWind As Boolean
        Get
            Return m_EisWind And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_EisWind = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterEisWind.Value = value

                    ' The ice/wind group governs two controls, and both follow the same value.
                    .csHausWindEis.csOnOff_RollEis.Enabled = value
                    .csHausWindEis.csOnOff_RollWind.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_SonneTief As Boolean
    Property SonneTief As Boolean
        Get
            Return m_SonneTief And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_SonneTief = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterSonneTief.Value = value
                    .csHausSonne.csOnOff_RollSonneTief.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Private m_SonneHoch As Boolean
    Property SonneHoch As Boolean
        Get
            Return m_SonneHoch And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_SonneHoch = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterSonneHoch.Value = value
                    .csHausSonne.csOnOff_RollSonneHoch.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property
    Private m_DämmerTief As Boolean
    Property DämmerTief As Boolean
        Get
            Return m_DämmerTief And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_DämmerTief = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterDämmerTief.Value = value
                    .csHausDämmerung.csOnOff_RollDaemmerTief.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_DämmerHoch As Boolean
    Property DämmerHoch As Boolean
        Get
            Return m_DämmerHoch And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_DämmerHoch = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterDämmerHoch.Value = value
                    .csHausDämmerung.csOnOff_RollDaemmerHoch.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_Licht As Boolean
    Property Licht As Boolean
        Get
            Return m_Licht And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_Licht = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterLicht.Value = value
                    .csHausLicht.csOnOff_LichtAutoMaster.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_Fenster As Boolean
    Property Fenster As Boolean
        Get
            Return m_Fenster And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_Fenster = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterFenster.Value = value
                    ' The window group enables or disables three separate window rules together.
                    .csHausFenster.csOnOff_FensterAufRollHoch.Enabled = value
                    .csHausFenster.csOnOff_RegenRollTief.Enabled = value
                    .csHausFenster.csOnOff_SichtSchutzRoll.Enabled = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set

    End Property

    Private m_Macro As Boolean
    Property Macro As Boolean
        Get
            Return m_Macro And m_Master
        End Get
        Set(value As Boolean)
            Try
                m_Macro = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterMacro.Value = value
                End With
                ' The multimedia form may not exist, so its mirror toggle is updated only when it
                ' is present. The stored value is set either way.
                If Not public_frmMultimedia Is Nothing Then
                    public_frmMultimedia.csOnOff_MasterMacro.Value = value
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Private m_Schaltplan As Boolean
    Property Schaltplan As Boolean
        Get
            Return m_Schaltplan And m_Master
        End Get
        Set(value As Boolean)
            Try
                ' Unlike most groups, no dependent controls are enabled here; only the
                ' master-panel toggle is updated.
                m_Schaltplan = value
                With public_frmHaus
                    .csHausMaster.csOnOff_MasterSchaltplan.Value = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Private m_Simulator As Boolean
    Property Simulator As Boolean
        Get
            ' This is still gated by Master, even though the Master setter never enables or
            ' disables the simulator toggle.
            Return m_Simulator And m_Master
        End Get
        Set(value As Boolean)

            Try
                m_Simulator = value
                With public_frmHaus
                    ' The value is mirrored on the simulator panel, not on the master panel.
                    .csHausSimulator.csOnOff_Simulator.Value = value
                End With
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property


End Class
