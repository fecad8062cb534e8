''' <summary>
''' A user control that shows and edits the time program and the time-control on/off switch for one
''' house object: a room's heating, a window or door, or a light. One of the setParameter overloads
''' binds it to an object by storing the parameter object, its id and its type, then loads the time
''' programs into csTimeProg and sets up the switch. Edits from the switch or the program editor are
''' written into the held parameter object. updateParameter then copies them into the matching
''' RaumPar, FensterPar or LichtPar entry. Because of this, a setParameter call must come before any
''' edit event has an effect. The help label text follows the object type and the switch state.
''' </summary>
Public Class csHausZeit
#Region "Private property"
    ''' <summary>
    ''' Selects which of the three parameter fields the event handlers read. None makes those
    ''' handlers do nothing.
    ''' </summary>
    Private Property objTyp As eHausObjType = eHausObjType.None
    ''' <summary>
    ''' Index into RaumPar, FensterPar or LichtPar used by updateParameter. -1 marks the unbound
    ''' state.
    ''' </summary>
    Private Property m_ID As Integer = -1
    Private Property m_RaumPar As clRaumParameter
    Private Property m_FensterPar As clFensterParameter
    Private Property m_LichtPar As clLichtParameter
#End Region

    Private Sub csHausZeit_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Resize can fire before the child controls exist, so layout is skipped until then.
            If csOnOff_Zeit Is Nothing Then Exit Sub

            ' Splits the width, less 36 pixels of margins, between switch and label. For example,
            ' a width of 436 gives w = 200 for each, and the label sits 6 pixels right of the
            ' switch.
            Dim w As Integer = CInt((Me.Width - 36I) / 2I)
            csOnOff_Zeit.Width = w

            lab_ZeitProgHilfe.Left = csOnOff_Zeit.Right + 6
            lab_ZeitProgHilfe.Width = w
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unbinds the control. Both inner controls are disabled and the help text is cleared, so later
    ''' clicks and program edits are ignored.
    ''' </summary>
    Public Sub setParameter()
        objTyp = eHausObjType.None
        m_ID = -1
        m_RaumPar = Nothing
        m_FensterPar = Nothing
        m_LichtPar = Nothing

        csTimeProg.Enabled = False
        csOnOff_Zeit.Enabled = False
        lab_ZeitProgHilfe.Text = ""

    End Sub
    Public Sub setParameter(ByVal rp As clRaumParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Raum
            m_ID = id
            m_RaumPar = rp

            ' If a Nothing parameter is passed, the type and id are still stored, but the inner
            ' controls keep their previous contents.
            If m_RaumPar IsNot Nothing Then
                csTimeProg.TimeProgs = m_RaumPar.TimeProgs
                ' Only rooms show the heating ghost programs, and dusk stays empty because it is
                ' used for windows only.
                csTimeProg.GhostTimeProg = cHeizung.GhostTimeProgs
                csTimeProg.Dusk = Nothing
                ' The switch is usable only when both the master and time automatics are on and
                ' the room has heating.
                csOnOff_Zeit.Enabled = cMasterAutomatik.Zeit And m_RaumPar.hatHeizung And cMasterAutomatik.Master
                csOnOff_Zeit.Value = m_RaumPar.TimeControlOnOff
                csOnOff_Zeit.TextLabel = "Heizprogramm Raum " & m_RaumPar.Name
            End If

            setTimeProgHelpText()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Public Sub setParameter(ByVal fp As clFensterParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Fenster
            m_ID = id
            m_FensterPar = fp

            If m_FensterPar IsNot Nothing Then
                csTimeProg.TimeProgs = m_FensterPar.TimeProgs
                csTimeProg.GhostTimeProg = Nothing
                csTimeProg.Dusk = m_FensterPar.Dusk
                csOnOff_Zeit.Enabled = cMasterAutomatik.Zeit And m_FensterPar.hasMotor And cMasterAutomatik.Master
                csOnOff_Zeit.Value = m_FensterPar.TimeControlOnOff
                ' Entries with a motor are labelled as a window, all others as a door.
                csOnOff_Zeit.TextLabel = If(m_FensterPar.hasMotor, "Zeitprogramm Fenster ", "Zeitprogramm Tür ") & m_FensterPar.Name
            End If

            setTimeProgHelpText()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    Public Sub setParameter(ByVal lp As clLichtParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Licht
            m_ID = id
            m_LichtPar = lp

            If m_LichtPar IsNot Nothing Then
                csTimeProg.TimeProgs = m_LichtPar.TimeProgs
                csTimeProg.GhostTimeProg = Nothing
                csTimeProg.Dusk = Nothing
                csOnOff_Zeit.Enabled = cMasterAutomatik.Zeit And cMasterAutomatik.Master
                csOnOff_Zeit.Value = m_LichtPar.TimeControlOnOff
                csOnOff_Zeit.TextLabel = "Zeitprogramm Licht " & m_LichtPar.Name
            End If

            setTimeProgHelpText()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' At click time Value holds the switch's new state. It enables the editor and is stored in the
    ''' held object and then in the indexed list.
    ''' </summary>
    Private Sub csOnOff_Zeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_Zeit.Click
        Try
            Dim b As Boolean = csOnOff_Zeit.Value
            csTimeProg.Enabled = b

            Select Case objTyp
                Case eHausObjType.Raum
                    If m_RaumPar Is Nothing Then Exit Sub
                    m_RaumPar.TimeControlOnOff = b
                    updateParameter()

                Case eHausObjType.Fenster
                    If m_FensterPar Is Nothing Then Exit Sub
                    m_FensterPar.TimeControlOnOff = b
                    updateParameter()

                Case eHausObjType.Licht
                    If m_LichtPar Is Nothing Then Exit Sub
                    m_LichtPar.TimeControlOnOff = b
                    updateParameter()
            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The editor is enabled only if the switch is both on and enabled, so a disabled switch keeps
    ''' it locked even when its Value is true.
    ''' </summary>
    Private Sub csOnOff_Zeit_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csOnOff_Zeit.Change
        Try
            csTimeProg.Enabled = csOnOff_Zeit.Value And csOnOff_Zeit.Enabled
            setTimeProgHelpText()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the held object's programs with the editor's current ones and propagates them. If
    ''' the matching field is Nothing, the resulting exception goes to storeException.
    ''' </summary>
    Private Sub csTimeProg_SettingsChanged(ByVal sender As Object) Handles csTimeProg.SettingsChanged
        Try
            Select Case objTyp
                Case eHausObjType.Raum
                    m_RaumPar.TimeProgs = csTimeProg.TimeProgs
                    updateParameter()

                Case eHausObjType.Fenster
                    m_FensterPar.TimeProgs = csTimeProg.TimeProgs
                    updateParameter()

                Case eHausObjType.Licht
                    m_LichtPar.TimeProgs = csTimeProg.TimeProgs
                    updateParameter()
            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The text depends on the object type and the switch state. With objTyp None, the label is set
    ''' to an empty string.
    ''' </summary>
    Private Sub setTimeProgHelpText()
        Try
            Dim s As String = ""
            Dim b As Boolean = csOnOff_Zeit.Value
            Select Case objTyp
                Case eHausObjType.Raum
                    If b Then
                        s = "Im rot markierten Bereich wird geheizt" & vbCrLf & "wenn alle Fenster geschlossen sind." & vbCrLf & "Im dunkelblauen Bereich läuft die Heizung."
                    Else
                        s = "Es wird nicht geheizt."
                    End If
                Case eHausObjType.Fenster
                    If b Then
                        s = "Im rot markierten Bereich werden die" & vbCrLf & "Rollläden bei Dämmerung morgens hoch," & vbCrLf & "bzw. abends tief gefahren."
                    Else
                        s = "Rollläden werden nach Dämmerung gefahren."
                    End If

                Case eHausObjType.Licht
                    If b Then
                        s = "Im rot markierten Bereich werden die" & vbCrLf & "eingestellten Automatiken ausgeführt."
                    Else
                        s = "Automatiken werden immer ausgeführt."
                    End If
            End Select

            lab_ZeitProgHilfe.Text = s
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the entry at m_ID, copies over only TimeControlOnOff and TimeProgs, and writes the
    ''' entry back through the indexer. Other settings in the stored entry are left unchanged. Only
    ''' room changes notify cHeizung.
    ''' </summary>
    Private Sub updateParameter()
        Try

            Select Case objTyp
                Case eHausObjType.Raum
                    Dim rp As clRaumParameter = RaumPar(m_ID)
                    rp.TimeControlOnOff = m_RaumPar.TimeControlOnOff
                    rp.TimeProgs = m_RaumPar.TimeProgs
                    RaumPar(m_ID) = rp
                    cHeizung.RaumTimeProgChanged()

                Case eHausObjType.Fenster
                    Dim fp As clFensterParameter = FensterPar(m_ID)
                    fp.TimeControlOnOff = m_FensterPar.TimeControlOnOff
                    fp.TimeProgs = m_FensterPar.TimeProgs
                    FensterPar(m_ID) = fp

                Case eHausObjType.Licht
                    Dim lp As clLichtParameter = LichtPar(m_ID)
                    lp.TimeControlOnOff = m_LichtPar.TimeControlOnOff
                    lp.TimeProgs = m_LichtPar.TimeProgs
                    LichtPar(m_ID) = lp
            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
