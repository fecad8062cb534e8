''' <summary>
''' A user control that shows and edits the ice and wind settings of one window parameter set.
''' setParameter keeps the parameter object and its index, fills the switches and value fields from
''' its Ice and Wind parts, and enables both switches only for a window with a motor while the
''' global EisWind and Master flags are set. Each switch or value click writes into the kept object,
''' then calls updateParameter, which copies Ice and Wind into the FensterPar entry at the kept
''' index. The Change handlers keep each value field enabled only while its switch is both on and
''' enabled.
''' </summary>
Public Class csHausWindEis
    Private Property m_FensterPar As clFensterParameter = Nothing
    Private Property m_id As Integer
    Private Property m_isFenster As Boolean
    Private Property m_isMotor As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' id selects the entry in FensterPar that updateParameter writes back to.
    ''' </summary>
    ''' <summary>
    ''' No object selected: the panel is shown without a parameter.
    ''' </summary>
    Public Sub setParameter()
        ' With Nothing, m_isFenster becomes False, so both switches are disabled and the displayed
        ' values are left untouched.
        setParameter(Nothing, -1)
    End Sub

    Public Sub setParameter(fp As clFensterParameter, id As Integer)
        Try
            m_FensterPar = fp
            m_id = id
            m_isFenster = Not (m_FensterPar Is Nothing)
            ' m_isMotor is read from the parameter only when one is present, otherwise forced to
            ' False so the enable expressions below never touch a null object.
            If m_isFenster Then m_isMotor = m_FensterPar.hasMotor Else m_isMotor = False

            ' All four terms must be True: a window without a motor leaves the switch disabled
            ' whatever the master flags say.
            csOnOff_RollEis.Enabled = m_isFenster And m_isMotor And cMasterAutomatik.EisWind And cMasterAutomatik.Master
            csOnOff_RollWind.Enabled = m_isFenster And m_isMotor And cMasterAutomatik.EisWind And cMasterAutomatik.Master

            ' Without a parameter the controls keep the values they showed before.
            If m_isFenster Then
                csOnOff_RollWind.Value = m_FensterPar.Wind.OnOff
                csUpDown_RollWindGrenz.Value = m_FensterPar.Wind.Value
                csUpDown_RollWindZoegerTief.Value = m_FensterPar.Wind.DelayDown
                csOnOff_RollEis.Value = m_FensterPar.Ice.OnOff
                csUpDown_RollEisGrenzAus.Value = m_FensterPar.Ice.Aus
                csUpDown_RollEisGrenzEin.Value = m_FensterPar.Ice.Ein
            End If

        Catch ex As Exception
            ' Errors are stored instead of raised, so a bad parameter leaves the panel open with
            ' partly filled fields.
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csHausWindEis_Load(sender As Object, e As EventArgs) Handles Me.Load
        csUpDown_RollEisGrenzAus.Image = My.Resources.Resources.EisAus
        csUpDown_RollEisGrenzEin.Image = My.Resources.Resources.EisEin
        csUpDown_RollWindGrenz.Image = My.Resources.Resources.Wind
        csUpDown_RollWindZoegerTief.Image = My.Resources.Resources.ZögerTief
    End Sub
    Private Sub csOnOff_RollEis_Click(sender As Object, e As EventArgs) Handles csOnOff_RollEis.Click
        Try
            If Not m_FensterPar Is Nothing Then
                m_FensterPar.Ice.OnOff = csOnOff_RollEis.Value
                ' Switching ice off also clears Locked; switching it on leaves Locked as it was.
                If Not csOnOff_RollEis.Value Then
                    m_FensterPar.Ice.Locked = False
                End If
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub csOnOff_RollWind_Click(sender As Object, e As EventArgs) Handles csOnOff_RollWind.Click
        Try
            If Not m_FensterPar Is Nothing Then
                m_FensterPar.Wind.OnOff = csOnOff_RollWind.Value
                ' Same rule as for ice: only switching wind off clears its Locked flag.
                If Not csOnOff_RollWind.Value Then
                    m_FensterPar.Wind.Locked = False
                End If
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' EnabledChanged is handled too, so when setParameter disables the switch the two ice limits
    ''' are disabled even if the switch still shows on.
    ''' </summary>
    Private Sub csOnOff_RollEis_Change(sender As Object, e As EventArgs) Handles csOnOff_RollEis.Change, csOnOff_RollEis.EnabledChanged
        Try
            Dim b As Boolean
            b = csOnOff_RollEis.Value And csOnOff_RollEis.Enabled
            csUpDown_RollEisGrenzEin.Enabled = b
            csUpDown_RollEisGrenzAus.Enabled = b


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csOnOff_RollWind_Change(sender As Object, e As EventArgs) Handles csOnOff_RollWind.Change, csOnOff_RollWind.EnabledChanged
        Try
            Dim b As Boolean
            b = csOnOff_RollWind.Value And csOnOff_RollWind.Enabled
            csUpDown_RollWindGrenz.Enabled = b
            csUpDown_RollWindZoegerTief.Enabled = b

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_RollEisGrenzAus_Click(sender As Object, e As EventArgs) Handles csUpDown_RollEisGrenzAus.Click
        Try

            If Not m_FensterPar Is Nothing Then
                ' CInt rounds to the nearest integer with ties to even, so a field value of 2.5 is
                ' stored as 2.
                m_FensterPar.Ice.Aus = CInt(csUpDown_RollEisGrenzAus.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub csUpDown_RollEisGrenzEin_Click(sender As Object, e As EventArgs) Handles csUpDown_RollEisGrenzEin.Click
        Try
            If Not m_FensterPar Is Nothing Then
                m_FensterPar.Ice.Ein = CInt(csUpDown_RollEisGrenzEin.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Private Sub csUpDown_RollWindGrenz_Click(sender As Object, e As EventArgs) Handles csUpDown_RollWindGrenz.Click
        Try

            If Not m_FensterPar Is Nothing Then
                m_FensterPar.Wind.Value = CInt(csUpDown_RollWindGrenz.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub csUpDown_RollWindZoegerTief_Click(sender As Object, e As EventArgs) Handles csUpDown_RollWindZoegerTief.Click
        Try

            If Not m_FensterPar Is Nothing Then
                m_FensterPar.Wind.DelayDown = CInt(csUpDown_RollWindZoegerTief.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
 
    Private Sub updateParameter()
        Try
            ' The click handlers reach this only with a parameter set, so m_id here is the index
            ' passed to setParameter, never the -1 of the parameterless overload.
            Dim par As clFensterParameter = FensterPar(m_id)
            par.Ice = m_FensterPar.Ice
            ' Only Ice and Wind are replaced; every other member of the stored entry keeps its
            ' value.
            par.Wind = m_FensterPar.Wind
            ' Assigning the entry back makes the changed settings visible through FensterPar under
            ' the same index.
            FensterPar(m_id) = par
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
