''' <summary>
''' Control panel for the house automation: its switch handlers copy each master flag into the
''' shared cMasterAutomatik settings and write it to the "System" registry section, and its three
''' buttons drive window roller motors by hand. The host calls setEtage and setParameter first, to
''' record the current floor and the selected room, window or light. ManuellRoll later reads that
''' state when the floor or room option is checked. Windows are picked by the radio buttons (facade,
''' room, floor, whole house), and each one must then pass its lock and weather checks before
''' setMotorPos is called. Errors in the two setters, the master automatic switch and ManuellRoll go
''' to storeException and are not passed on.
''' </summary>
Public Class csHausMaster

    ''' <summary>
    ''' Requested roller position. ManuellRoll maps Open to motor position and angle 0, Close to 100
    ''' and 100, and Shade to each window's own sun-down position and angle.
    ''' </summary>
    Private Enum eManFensterPos
        Open
        Close
        Shade
    End Enum

    ''' <summary>
    ''' Kind of house object last passed to setParameter. It stays None until that call, so the room
    ''' label is cleared and ManuellRoll finds no room name.
    ''' </summary>
    Private Property m_ObjTyp As eHausObjType = eHausObjType.None
    ''' <summary>
    ''' Index into RaumPar, FensterPar or LichtPar, depending on m_ObjTyp.
    ''' </summary>
    Private Property m_ID As Integer
    ''' <summary>
    ''' Floor number from setEtage. ManuellRoll compares it with the floor of each window's room
    ''' when the floor option is checked.
    ''' </summary>
    Private Property m_Etage As Integer


    Friend Sub setEtage(etage As Integer)
        Try
            m_Etage = etage
            ' The label is updated inside the Try. A failing name lookup therefore leaves m_Etage
            ' set but the label unchanged.
            LabManEtage.Text = "(" & EtageName(m_Etage) & ")"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Friend Sub setParameter(objTyp As eHausObjType, ID As Integer)
        Try
            m_ObjTyp = objTyp
            m_ID = ID
            ' For windows and lights the label shows the room they belong to, not their own name.
            ' An ID outside the list throws and is caught below, after m_ObjTyp and m_ID have
            ' already been stored.
            Select Case m_ObjTyp
                Case eHausObjType.Raum
                    LabManRaum.Text = "(" & RaumPar(m_ID).Name & ")"
                Case eHausObjType.Fenster
                    LabManRaum.Text = "(" & FensterPar(m_ID).Raum & ")"
                Case eHausObjType.Licht
                    LabManRaum.Text = "(" & LichtPar(m_ID).Raum & ")"
                Case Else
                    LabManRaum.Text = ""
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub csOnOff_MasterAutomatik_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterAutomatik.Change
        Try
            ' The master switch gates every window and light timer: both loops set each
            ' TimerEnabled to the new value, so switching it off stops all of them at once. The
            ' registry write comes after the loops, so an exception in a loop skips it.
            cMasterAutomatik.Master = csOnOff_MasterAutomatik.Value
            For Each obj As clFensterParameter In FensterPar
                obj.TimerEnabled = cMasterAutomatik.Master
            Next
            For Each obj As clLichtParameter In LichtPar
                obj.TimerEnabled = cMasterAutomatik.Master
            Next
            writeRegistryValue("System", "MasterAutomatik", cMasterAutomatik.Master, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub csOnOff_MasterDämmerHoch_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterDämmerHoch.Change
        ' Like the switch handlers below it, this one only stores its flag and writes it to the
        ' registry under a value named after the property. Unlike the master switch it changes no
        ' timers and has no error handling.
        cMasterAutomatik.DämmerHoch = csOnOff_MasterDämmerHoch.Value
        writeRegistryValue("System", "MasterDämmerHoch", cMasterAutomatik.DämmerHoch, False)
    End Sub


    Private Sub csOnOff_MasterDämmerTief_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterDämmerTief.Change
        cMasterAutomatik.DämmerTief = csOnOff_MasterDämmerTief.Value
        writeRegistryValue("System", "MasterDämmerTief", cMasterAutomatik.DämmerTief, False)
    End Sub


    Private Sub csOnOff_MasterEisWind_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterEisWind.Change
        cMasterAutomatik.EisWind = csOnOff_MasterEisWind.Value
        writeRegistryValue("System", "MasterEisWind", cMasterAutomatik.EisWind, False)
    End Sub


    Private Sub csOnOff_MasterFenster_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterFenster.Change
        cMasterAutomatik.Fenster = csOnOff_MasterFenster.Value
        writeRegistryValue("System", "MasterFenster", cMasterAutomatik.Fenster, False)
    End Sub


    Private Sub csOnOff_MasterLicht_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterLicht.Change
        cMasterAutomatik.Licht = csOnOff_MasterLicht.Value
        writeRegistryValue("System", "MasterLicht", cMasterAutomatik.Licht, False)
    End Sub


    Private Sub csOnOff_MasterSonneTief_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterSonneTief.Change
        cMasterAutomatik.SonneTief = csOnOff_MasterSonneTief.Value
        writeRegistryValue("System", "MasterSonneTief", cMasterAutomatik.SonneTief, False)
    End Sub


    Private Sub csOnOff_MasterSonneHoch_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterSonneHoch.Change
        cMasterAutomatik.SonneHoch = csOnOff_MasterSonneHoch.Value
        writeRegistryValue("System", "MasterSonneHoch", cMasterAutomatik.SonneHoch, False)
    End Sub


    Private Sub csOnOff_MasterZeit_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterZeit.Change
        cMasterAutomatik.Zeit = csOnOff_MasterZeit.Value
        writeRegistryValue("System", "MasterZeit", cMasterAutomatik.Zeit, False)
    End Sub

    Private Sub csOnOff_MasterMacro_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterMacro.Change
        cMasterAutomatik.Macro = csOnOff_MasterMacro.Value
        writeRegistryValue("System", "MasterMacro", cMasterAutomatik.Macro, False)
    End Sub

    Private Sub csOnOff_MasterSchaltplan_Change(sender As Object, e As EventArgs) Handles csOnOff_MasterSchaltplan.Change
        cMasterAutomatik.Schaltplan = csOnOff_MasterSchaltplan.Value
        writeRegistryValue("System", "MasterSchaltplan", cMasterAutomatik.Schaltplan, False)
    End Sub


    Private Sub btn_ManVerschatten_Click(sender As Object, e As EventArgs) Handles btn_ManVerschatten.Click
        ManuellRoll(eManFensterPos.Shade)
    End Sub

    Private Sub btn_ManHoch_Click(sender As Object, e As EventArgs) Handles btn_ManHoch.Click
        ManuellRoll(eManFensterPos.Open)
    End Sub

    Private Sub btn_ManTief_Click(sender As Object, e As EventArgs) Handles btn_ManTief.Click
        ManuellRoll(eManFensterPos.Close)
    End Sub


    Private Sub ManuellRoll(ByVal pos As eManFensterPos)
        Try
            Dim fassade As eHimmelsrichtung = eHimmelsrichtung.Nord
            Dim result As Boolean = False
            Dim raumName As String = ""

            ' Select Case True takes the first checked radio button. For the floor, room and house
            ' options fassade keeps its Nord default, and the filter below ignores it for them.
            ' The room option gets the room name from the selected object; when m_ObjTyp is None,
            ' raumName stays empty.
            Select Case True
                Case rbManFassadeNord.Checked : fassade = eHimmelsrichtung.Nord
                Case rbManFassadeOst.Checked : fassade = eHimmelsrichtung.Ost
                Case rbManFassadeSüd.Checked : fassade = eHimmelsrichtung.Süd
                Case rbManFassadeWest.Checked : fassade = eHimmelsrichtung.West
                Case rbManEtage.Checked
                Case rbManRaum.Checked
                    With Me
                        Select Case .m_ObjTyp
                            Case eHausObjType.Raum : raumName = RaumPar(.m_ID).Name
                            Case eHausObjType.Fenster : raumName = FensterPar(.m_ID).Raum
                            Case eHausObjType.Licht : raumName = LichtPar(.m_ID).Raum
                        End Select
                    End With
            End Select

            For Each obj As clFensterParameter In FensterPar
                ' result is reset for each window. Only windows with a motor that match the
                ' checked option get a command.
                result = False
                If obj.hasMotor Then
                    If (rbManFassadeNord.Checked Or rbManFassadeOst.Checked Or rbManFassadeSüd.Checked Or rbManFassadeWest.Checked) AndAlso fassade = obj.Sys.MWG Then
                        result = True
                    ElseIf rbManRaum.Checked AndAlso obj.Raum = raumName Then
                        result = True
                    ElseIf rbManEtage.Checked AndAlso RaumPar(getRaumID4Name(obj.Raum)).Etage = m_Etage Then
                        result = True
                    ElseIf rbManHaus.Checked Then
                        result = True
                    End If
                End If

                If result Then
                    ' A window moves only if sun control is on for it, neither the ice nor the
                    ' wind lock is active, and it is either closed or its open-window and rain
                    ' rules allow the move. Example: Closed False, WindowOpen.MotorUp False,
                    ' Rain.MotorDown True and cWetter.Rain True gives (True And True) = False,
                    ' which is False, so the window is skipped.
                    If obj.Sun.DownOnOff Then
                        If obj.Ice.Locked = False Then
                            If obj.Wind.Locked = False Then
                                If obj.Closed = True Or (obj.WindowOpen.MotorUp = False And (obj.Rain.MotorDown And cWetter.Rain) = False) Then
                                    Select Case pos
                                        Case eManFensterPos.Open
                                            obj.setMotorPos(0, 0, eTriggerFenster.Hand, eFensterCmd.HandActiv)
                                        Case eManFensterPos.Close
                                            obj.setMotorPos(100, 100, eTriggerFenster.Hand, eFensterCmd.HandActiv)
                                        Case eManFensterPos.Shade
                                            ' Shade reports the sun-down trigger and command
                                            ' instead of the hand ones, and it uses the window's
                                            ' own PosDown and AngleDown.
                                            obj.setMotorPos(obj.Sun.PosDown, obj.Sun.AngleDown, eTriggerFenster.SunDown, eFensterCmd.SunActiv)
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
