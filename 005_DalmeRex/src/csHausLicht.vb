' A user control for editing the automatic-light settings (the fx part) of one selected light.
' setParameter stores a parameter object and its index, then fills the controls from its fx
' fields. Each Click or DropDownClosed handler writes one changed value into m_LichtPar.fx and
' calls updateParameter, which puts fx back into LichtPar at m_id. The Change handlers set which
' controls are enabled: the master switch gates the Zeit, Lux and Copy groups, and the Copy switch
' gates its actor and sensor options. Every handler catches its own exceptions and passes them to
' storeException.
Imports System.Windows

Public Class csHausLicht

    ''' <summary>
    ''' The light being edited. While it is Nothing, every handler that writes a setting skips its
    ''' work, so nothing reaches LichtPar.
    ''' </summary>
    Private Property m_LichtPar As modPublic.clLichtParameter = Nothing
    ''' <summary>
    ''' Set only in setParameter: True exactly when a parameter object was passed. It is one of the
    ''' three conditions for enabling the master switch.
    ''' </summary>
    Private Property m_isLicht As Boolean
    ''' <summary>
    ''' Index into LichtPar used by updateParameter. The value -1 only comes paired with a Nothing
    ''' parameter, and the Nothing guards stop updateParameter from being called then.
    ''' </summary>
    Private Property m_id As Integer

    ''' <summary>
    ''' Loads one light's settings into the controls. id is the index into LichtPar that
    ''' updateParameter writes back to.
    ''' </summary>
    ''' <summary>
    ''' No object selected: the panel is shown without a parameter.
    ''' </summary>
    Public Sub setParameter()
        ' Because the fill block in the full overload is skipped for Nothing, the controls keep
        ' showing the previous light's values. Only the master switch changes, and it is disabled.
        setParameter(Nothing, -1)
    End Sub

    ''' <summary>
    ''' The fields are stored before any control is touched, so the handlers see the new light and
    ''' index as soon as the controls change.
    ''' </summary>
    Public Sub setParameter(ByVal lp As modPublic.clLichtParameter, ByVal id As Integer)
        Try
            m_LichtPar = lp
            m_id = id
            m_isLicht = Not (m_LichtPar Is Nothing)
            ' All three flags must hold. For example, cMasterAutomatik.Licht True, Master True and
            ' lp Nothing gives False.
            csOnOff_LichtAutoMaster.Enabled = cMasterAutomatik.Licht And m_isLicht And cMasterAutomatik.Master
            If m_LichtPar IsNot Nothing Then
                csOnOff_LichtAutoMaster.Value = m_LichtPar.fx.MasterOnOff
                csOnOff_LichtAutoZeit.Value = m_LichtPar.fx.ZeitOnOff
                csUpDown_LichtAutoZeit.Value = m_LichtPar.fx.ZeitVal
                ' The slider keeps to its range (1-120 min): the light counts the minutes it shows.
                m_LichtPar.fx.ZeitVal = CInt(csUpDown_LichtAutoZeit.Value)
                ' CopyMode 1 selects And. Any other stored value falls through to Or, and
                ' rb_LichtLux_Click later writes only 1 or 0 back.
                If m_LichtPar.fx.CopyMode = 1 Then
                    rb_LichtLuxAnd.Checked = True
                Else
                    rb_LichtLuxOr.Checked = True
                End If
                csOnOff_LichtAutoLux.Value = m_LichtPar.fx.LuxOnOff
                csUpDown_LichtAutoLux.Value = m_LichtPar.fx.LuxVal
                csOnOff_LichtAutoCopy.Value = m_LichtPar.fx.CopyOnOff
                csOnOff_LichtAutoCopyEin.Value = m_LichtPar.fx.CopyEin
                csOnOff_LichtAutoCopyAus.Value = m_LichtPar.fx.CopyAus
                csOnOff_LichtAutoCopyInvers.Value = m_LichtPar.fx.CopyInvers
                csOnOff_LichtAutoCopyLux.Value = m_LichtPar.fx.CopyLuxOnOff
                csUpDown_LichtAutoCopyLux.Value = m_LichtPar.fx.CopyLuxVal
                ' Actor and sensor are restored by their text. The DropDownClosed handlers set the
                ' other one to "---" each time one is chosen.
                cbo_FxAktorList.Text = m_LichtPar.fx.CopyAktor
                cbo_FxSensorList.Text = m_LichtPar.fx.CopySensor
            End If
        Catch ex As Exception
            ' The error is logged, not raised, so a failure partway through leaves the remaining
            ' controls showing their earlier values.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the up/down icons and the three help texts, and binds the sensor and actor lists to the
    ''' program-wide data sources the combo boxes choose from.
    ''' </summary>
    Private Sub csHausLicht_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        csUpDown_LichtAutoCopyLux.Image = My.Resources.Resources.Sonne
        csUpDown_LichtAutoLux.Image = My.Resources.Resources.Sonne
        csUpDown_LichtAutoZeit.Image = My.Resources.Resources.Timer
        Lab_HilfeLichtCopy.Text = "Selektiertes Licht reagiert auf ausgewältem Aktor oder Sensor."
        Lab_HilfeZeitLux.Text = "Selektiertes Licht reagiert wie ein Treppenhauslicht, es schaltet sich nach der eingestellten Zeit ab."
        Lab_HilfeZeitLux2.Text = "Selektiertes Licht wird bei erreichen der eingestellten Helligkeit ausgeschaltet."
        cbo_FxSensorList.DataSource = dataSourceSensorDigital
        cbo_FxAktorList.DataSource = dataSourceAktorEinAus
    End Sub

    ''' <summary>
    ''' Stacks panel 1 exactly over panel 0 on every resize, so the two program radio buttons can
    ''' switch between them by visibility alone.
    ''' </summary>
    Private Sub csHausLicht_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            AutoLichtPanel1.Location = AutoLichtPanel0.Location
            AutoLichtPanel1.Size = AutoLichtPanel0.Size
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons. It reads rb_LichtLuxAnd.Checked whichever one was clicked: And
    ''' gives 1 and Or gives 0, the same mapping setParameter reads back.
    ''' </summary>
    Private Sub rb_LichtLux_Click(sender As Object, e As EventArgs) Handles rb_LichtLuxAnd.Click, rb_LichtLuxOr.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyMode = If(rb_LichtLuxAnd.Checked, 1, 0)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only swaps which panel is visible. No fx field is written, so this choice is not stored with
    ''' the light.
    ''' </summary>
    Private Sub rb_AutoLichtProg0_Click(sender As Object, e As EventArgs) Handles rb_AutoLichtProg0.Click
        Try
            AutoLichtPanel0.Visible = True
            AutoLichtPanel1.Visible = False
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub rb_AutoLichtProg1_Click(sender As Object, e As EventArgs) Handles rb_AutoLichtProg1.Click
        Try
            AutoLichtPanel0.Visible = False
            AutoLichtPanel1.Visible = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Master switch click. Like the other Click handlers, it guards on m_LichtPar, copies one
    ''' control value into fx, then calls updateParameter.
    ''' </summary>
    Private Sub csOnOff_LichtAutoMaster_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoMaster.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.MasterOnOff = csOnOff_LichtAutoMaster.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ena needs the switch to be both on and enabled. A master switch that is on but disabled (no
    ''' light, or automatik off) still greys out the program buttons and the Zeit, Lux and Copy
    ''' switches.
    ''' </summary>
    Private Sub csOnOff_LichtAutoMaster_Change(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoMaster.Change
        Try
            Dim ena As Boolean = csOnOff_LichtAutoMaster.Value And csOnOff_LichtAutoMaster.Enabled
            rb_AutoLichtProg0.Enabled = ena
            rb_AutoLichtProg1.Enabled = ena
            csOnOff_LichtAutoZeit.Enabled = ena
            csOnOff_LichtAutoLux.Enabled = ena
            csOnOff_LichtAutoCopy.Enabled = ena
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the master switch, one level down. The copy lux up/down also needs its own
    ''' CopyLux switch on, matching csOnOff_LichtAutoCopyLux_Change.
    ''' </summary>
    Private Sub csOnOff_LichtAutoCopy_Change(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopy.Change
        Try
            Dim ena As Boolean = csOnOff_LichtAutoCopy.Value And csOnOff_LichtAutoCopy.Enabled
            cbo_FxAktorList.Enabled = ena
            cbo_FxSensorList.Enabled = ena
            csOnOff_LichtAutoCopyEin.Enabled = ena
            csOnOff_LichtAutoCopyAus.Enabled = ena
            csOnOff_LichtAutoCopyInvers.Enabled = ena
            csOnOff_LichtAutoCopyLux.Enabled = ena
            csUpDown_LichtAutoCopyLux.Enabled = ena And csOnOff_LichtAutoCopyLux.Value
            Lab_AktorList.Enabled = ena
            Lab_SensorList.Enabled = ena
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_LichtAutoCopy_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopy.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyOnOff = csOnOff_LichtAutoCopy.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_LichtAutoCopyAus_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopyAus.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyAus = csOnOff_LichtAutoCopyAus.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the state of the CopyEin switch in fx.
    ''' </summary>
    Private Sub csOnOff_LichtAutoCopyEin_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopyEin.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyEin = csOnOff_LichtAutoCopyEin.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_LichtAutoCopyInvers_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopyInvers.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyInvers = csOnOff_LichtAutoCopyInvers.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the copy lux value only while its switch is both on and enabled. Unlike its
    ''' neighbours, this handler has no Try block.
    ''' </summary>
    Private Sub csOnOff_LichtAutoCopyLux_Change(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopyLux.Change
        csUpDown_LichtAutoCopyLux.Enabled = csOnOff_LichtAutoCopyLux.Value And csOnOff_LichtAutoCopyLux.Enabled
    End Sub

    Private Sub csOnOff_LichtAutoCopyLux_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoCopyLux.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyLuxOnOff = csOnOff_LichtAutoCopyLux.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The And/Or choice only matters when time and lux are both active. For example, Zeit on and
    ''' Lux off leaves both radio buttons disabled, while the lux up/down simply follows the Lux
    ''' switch.
    ''' </summary>
    Private Sub csOnOff_LichtAutoLux_Change(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoLux.Change
        Try
            Dim ena As Boolean = csOnOff_LichtAutoLux.Value And csOnOff_LichtAutoZeit.Value And csOnOff_LichtAutoLux.Enabled
            csUpDown_LichtAutoLux.Enabled = csOnOff_LichtAutoLux.Value And csOnOff_LichtAutoLux.Enabled
            rb_LichtLuxAnd.Enabled = ena
            rb_LichtLuxOr.Enabled = ena
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_LichtAutoLux_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoLux.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.LuxOnOff = csOnOff_LichtAutoLux.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the Lux Change handler. Here the enabled check uses the Zeit switch, and the Zeit
    ''' up/down follows only the Zeit switch.
    ''' </summary>
    Private Sub csOnOff_LichtAutoZeit_Change(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoZeit.Change
        Try
            Dim ena As Boolean = csOnOff_LichtAutoLux.Value And csOnOff_LichtAutoZeit.Value And csOnOff_LichtAutoZeit.Enabled
            csUpDown_LichtAutoZeit.Enabled = csOnOff_LichtAutoZeit.Value And csOnOff_LichtAutoZeit.Enabled
            rb_LichtLuxAnd.Enabled = ena
            rb_LichtLuxOr.Enabled = ena
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csOnOff_LichtAutoZeit_Click(sender As Object, e As EventArgs) Handles csOnOff_LichtAutoZeit.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.ZeitOnOff = csOnOff_LichtAutoZeit.Value
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing an actor clears the sensor, both in fx and in the sensor combo. This way fx ends up
    ''' with a real actor or sensor name in only one of the two fields.
    ''' </summary>
    Private Sub cbo_FxAktorList_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_FxAktorList.DropDownClosed
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopySensor = "---"
                m_LichtPar.fx.CopyAktor = cbo_FxAktorList.Text
                cbo_FxSensorList.Text = "---"
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the actor handler: choosing a sensor sets the actor to "---" in fx and in the
    ''' actor combo.
    ''' </summary>
    Private Sub cbo_FxSensorList_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_FxSensorList.DropDownClosed
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyAktor = "---"
                m_LichtPar.fx.CopySensor = cbo_FxSensorList.Text
                cbo_FxAktorList.Text = "---"
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CInt turns the control's value into an integer and rounds it if it is fractional. The result
    ''' is stored as the lux threshold for copy mode.
    ''' </summary>
    Private Sub csUpDown_LichtAutoCopyLux_Click(sender As Object, e As EventArgs) Handles csUpDown_LichtAutoCopyLux.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.CopyLuxVal = CInt(csUpDown_LichtAutoCopyLux.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion as the copy lux handler, stored as LuxVal.
    ''' </summary>
    Private Sub csUpDown_LichtAutoLux_Click(sender As Object, e As EventArgs) Handles csUpDown_LichtAutoLux.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.LuxVal = CInt(csUpDown_LichtAutoLux.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes ZeitVal the same way setParameter does after loading, so both paths store the value
    ''' as the control holds it.
    ''' </summary>
    Private Sub csUpDown_LichtAutoZeit_Click(sender As Object, e As EventArgs) Handles csUpDown_LichtAutoZeit.Click
        Try
            If m_LichtPar IsNot Nothing Then
                m_LichtPar.fx.ZeitVal = CInt(csUpDown_LichtAutoZeit.Value)
                updateParameter()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the entry at m_id, replaces only its fx, and writes it back. The entry's other members
    ''' keep their stored values.
    ''' </summary>
    Private Sub updateParameter()
        Try
            Dim p As modPublic.clLichtParameter = LichtPar(m_id)
            p.fx = m_LichtPar.fx
            LichtPar(m_id) = p

        Catch ex As Exception
            ' If the index cannot be used or m_LichtPar.fx fails, the error is logged here instead
            ' of reaching the calling handler, which would otherwise log it itself.
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
