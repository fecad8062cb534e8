' Shows the details of one selected house object (a room, a window or a light) and lets the user
' operate it. A setParameter overload records the object type, its index and its parameter object,
' swaps the matching sub-panel into Panel1, then fills the controls and event log from the shared
' RaumPar, FensterPar or LichtPar arrays at that index. A light click switches the actor at once.
' Window position and angle changes are applied by a delayed timer tick. Both paths write the
' edited parameter object back into the shared array through updateParameter.
Imports IconLib

Imports DalmeRex.modPublic

Public Class csHausInfo

#Region "Properties"
    ''' <summary>
    ''' Selected object kind. The timer tick acts only while this is Fenster, and the parameterless
    ''' setParameter resets it to None.
    ''' </summary>
    Private Property objTyp As eHausObjType = eHausObjType.None
    ''' <summary>
    ''' Index into the shared RaumPar, FensterPar and LichtPar arrays. It is -1 while nothing is
    ''' selected.
    ''' </summary>
    Private Property m_ID As Integer = -1
    Private Property m_RaumPar As clRaumParameter
    Private Property m_FensterPar As clFensterParameter
    Private Property m_LichtPar As clLichtParameter
    ''' <summary>
    ''' Delays the window motor command so that it is sent one second after the user lets go of the
    ''' position or angle control, not on every intermediate value.
    ''' </summary>
    Private WithEvents m_TimerManualRollPosDelay As New Timer With {.Interval = 1000}

#End Region

#Region "Events"
    Public Event showInfoBox(state As Boolean)
    Public Event showRaumError()
#End Region

#Region "Load"
    ''' <summary>
    ''' Panel1 sets the control's initial size. After that it is anchored on all four sides, so it
    ''' stretches as the control is resized.
    ''' </summary>
    Private Sub csHausInfo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            csUpDown_InfoTemp.Image = My.Resources.TempInnen
            csInfoRollPos.Image = My.Resources.Roll
            csInfoRollWinkel.Image = My.Resources.RollWinkel


            Size = Panel1.Size
            Panel1.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top

            chk_ShowInfoBox.Enabled = True

        Catch ex As Exception
            ' Every handler here passes exceptions to storeException and carries on, so a failure
            ' leaves the display partly updated rather than stopping the caller.
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Clears the selection: parameter references are dropped, the panel is disabled, a pending
    ''' delayed window command is cancelled and the event log is emptied.
    ''' </summary>
    Public Sub setParameter()
        Try

            objTyp = eHausObjType.None
            m_ID = -1
            m_RaumPar = Nothing
            m_FensterPar = Nothing
            m_LichtPar = Nothing

            lab_InfoName.Text = ""
            csOnOff_InfoLicht.TextLabel = ""
            Panel1.Enabled = False
            m_TimerManualRollPosDelay.Stop()
            ' The other setParameter overloads only append to the log, so this is the only place
            ' its old entries are removed.
            lst_EventLog.Clear()
            lst_EventLog.Enabled = False


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The displayed values are read from RaumPar(id), not from rp. rp only serves as the null
    ''' check that decides whether anything is shown.
    ''' </summary>
    Public Sub setParameter(ByVal rp As modPublic.clRaumParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Raum
            m_ID = id
            m_RaumPar = rp
            showPanel(eHausObjType.Raum)

            If Not m_RaumPar Is Nothing Then
                csUpDown_InfoTemp.Value = RaumPar(m_ID).RaumTemp
                lab_InfoName.Text = "Raum: " & RaumPar(m_ID).Name
                showEventLog(RaumPar(m_ID).EventLog)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The position and angle controls are filled from FensterPar(id). The angle control is enabled
    ''' only when that window's Sys.AngleTime is positive.
    ''' </summary>
    Public Sub setParameter(ByVal fp As clFensterParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Fenster
            m_ID = id
            m_FensterPar = fp
            Dim name As String = "<none>"

            showPanel(eHausObjType.Fenster)

            If Not m_FensterPar Is Nothing Then
                csInfoRollPos.Value = FensterPar(m_ID).CurPos
                csInfoRollWinkel.Value = FensterPar(m_ID).CurAngle
                csInfoRollWinkel.Enabled = (FensterPar(m_ID).Sys.AngleTime > 0)

                showEventLog(FensterPar(m_ID).EventLog)

                If FensterPar(m_ID).Raum <> "" Then
                    name = FensterPar(m_ID).Raum
                End If

                lab_InfoName.Text = "Fenster: " & FensterPar(m_ID).Name & "  (Raum: " & name & ")"

            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Public Sub setParameter(ByVal lp As clLichtParameter, ByVal id As Integer)
        Try
            objTyp = eHausObjType.Licht
            m_ID = id
            m_LichtPar = lp
            Dim name As String = "<none>"

            showPanel(eHausObjType.Licht)
            If Not m_LichtPar Is Nothing Then


                csOnOff_InfoLicht.Value = LichtPar(m_ID).OnOff

                showEventLog(LichtPar(m_ID).EventLog)

                If LichtPar(m_ID).Raum <> "" Then
                    name = LichtPar(m_ID).Raum
                End If
                lab_InfoName.Text = "Licht: " & LichtPar(m_ID).Name & "  (Raum: " & name & ")"
                csOnOff_InfoLicht.TextLabel = LichtPar(m_ID).Name

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The etage argument is not used. Hiding the error label also hides the object list through
    ''' Lab_RaumError_VisibleChanged.
    ''' </summary>
    Public Sub setEtage(ByVal etage As Integer)
        Try
            Lab_RaumError.Visible = False

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty string hides the error labels and any other text shows them. A Nothing argument
    ''' throws on Length and is passed to storeException.
    ''' </summary>
    Public Sub setRaumError(ByVal ObjectList As String)
        Try
            Lab_RaumError.Visible = (ObjectList.Length <> 0)
            Lab_RaumErrorObjects.Text = ObjectList
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' First every sub-panel is detached back to this control and hidden. Then only the one
    ''' matching objTyp is moved into Panel1's cell at column 0, row 1 and filled. With None, all
    ''' three stay hidden and Panel1 is still enabled.
    ''' </summary>
    Private Sub showPanel(ByVal objTyp As eHausObjType)
        Try

            Panel1.Enabled = True
            subPanelFenster.Parent = Me
            subPanelLicht.Parent = Me
            subPanelRaum.Parent = Me
            subPanelFenster.Visible = False
            subPanelLicht.Visible = False
            subPanelRaum.Visible = False

            Select Case objTyp
                Case eHausObjType.Raum
                    subPanelRaum.Visible = True
                    subPanelRaum.Parent = Panel1
                    Panel1.SetCellPosition(subPanelRaum, New TableLayoutPanelCellPosition(0, 1))
                    subPanelRaum.Dock = DockStyle.Fill

                Case eHausObjType.Fenster
                    subPanelFenster.Visible = True
                    subPanelFenster.Parent = Panel1
                    Panel1.SetCellPosition(subPanelFenster, New TableLayoutPanelCellPosition(0, 1))
                    subPanelFenster.Dock = DockStyle.Fill

                Case eHausObjType.Licht
                    subPanelLicht.Visible = True
                    subPanelLicht.Parent = Panel1
                    Panel1.SetCellPosition(subPanelLicht, New TableLayoutPanelCellPosition(0, 1))
                    subPanelLicht.Dock = DockStyle.Fill

            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each entry with a valid time appends one line, made of the time text, three spaces and then
    ''' "H-Ein" or "H-Aus" from State. A Nothing log leaves the list disabled.
    ''' </summary>
    Private Sub showEventLog(ByVal log As csList(Of clRaumEventLog))
        Try
            If log Is Nothing Then Return
            lst_EventLog.Enabled = True
            For Each lg As clRaumEventLog In log
                If IsDate(lg.Time) Then
                    lst_EventLog.Add(String.Format("{0}   {1}", getEventLogTimeString(lg.Time), If(lg.State, "H-Ein", "H-Aus")))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends lines of the form time text, three spaces, then the state and trigger text from
    ''' getEventLogString. For example: "Heute 07:30   Auf   Zeit hoch".
    ''' </summary>
    Private Sub showEventLog(ByVal log As csList(Of clFensterEventLog))
        Try
            If log Is Nothing Then Return
            lst_EventLog.Enabled = True
            For Each lg As clFensterEventLog In log
                If IsDate(lg.Time) Then
                    lst_EventLog.Add(String.Format("{0}   {1}", getEventLogTimeString(lg.Time), getEventLogString(lg)))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends lines in the same layout as the window log, using the light version of
    ''' getEventLogString, for example "Heute 18:00   Ein   Taster".
    ''' </summary>
    Private Sub showEventLog(ByVal log As csList(Of clLichtEventLog))
        Try
            If log Is Nothing Then Return
            lst_EventLog.Enabled = True
            For Each lg As clLichtEventLog In log
                If IsDate(lg.Time) Then
                    lst_EventLog.Add(String.Format("{0}   {1}", getEventLogTimeString(lg.Time), getEventLogString(lg)))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An event from today shows only the clock time, for example "Heute 14:05". Older events add
    ''' the weekday, day and month names from the current culture.
    ''' </summary>
    Private Function getEventLogTimeString(ByVal time As Date) As String
        Dim txt As String = ""
        Try
            If IsDate(time) Then
                If time.Date = Now.Date Then
                    txt = String.Format("Heute {0}", Format(time, "HH:mm"))
                Else
                    txt = Format(time, "ddd dd.MMM HH:mm")
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return txt
    End Function
    ''' <summary>
    ''' State True gives "Zu" and False gives "Auf". A trigger value not listed leaves the trigger
    ''' text empty, giving for example "Zu   " with trailing spaces.
    ''' </summary>
    Private Function getEventLogString(ByVal log As clFensterEventLog) As String
        Dim txt As String = ""
        Try
            Dim TriggerTxt As String = ""
            Select Case log.Trigger
                Case eTriggerFenster.CentralHand
                    TriggerTxt = "ZentralHand"
                Case eTriggerFenster.DuskUp
                    TriggerTxt = "Dämmerung hoch"
                Case eTriggerFenster.DuskDown
                    TriggerTxt = "Dämmerung tief"
                Case eTriggerFenster.SunUp
                    TriggerTxt = "Sonne hoch"
                Case eTriggerFenster.SunDown
                    TriggerTxt = "Sonne tief"
                Case eTriggerFenster.TimerUp
                    TriggerTxt = "Zeit hoch"
                Case eTriggerFenster.TimerDown
                    TriggerTxt = "Zeit tief"
                Case eTriggerFenster.WindUp
                    TriggerTxt = "Wind hoch"
                Case eTriggerFenster.IceUp
                    TriggerTxt = "Eis hoch"
                Case eTriggerFenster.IceDown
                    TriggerTxt = "Eis tief"
                Case eTriggerFenster.InsectDown
                    TriggerTxt = "Insektenschutz tief"
                Case eTriggerFenster.TiltUp
                    TriggerTxt = "Fenster offen hoch"
                Case eTriggerFenster.RainDown
                    TriggerTxt = "Regen tief"
                Case eTriggerFenster.Hand
                    TriggerTxt = "Hand"
                Case eTriggerFenster.HandStop
                    TriggerTxt = "Hand stop"
                Case eTriggerFenster.Web
                    TriggerTxt = "Web"
            End Select

            txt = String.Format("{0}   {1}", If(log.State, "Zu", "Auf"), TriggerTxt)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return txt
    End Function
    ''' <summary>
    ''' State True gives "Ein" and False gives "Aus". Triggers other than the four listed produce an
    ''' empty trigger text.
    ''' </summary>
    Private Function getEventLogString(ByVal log As clLichtEventLog) As String
        Dim txt As String = ""
        Try
            Dim TriggerTxt As String = ""
            Select Case log.Trigger
                Case eTriggerLicht.CentralHand
                    TriggerTxt = "ZentralHand"
                Case eTriggerLicht.Button
                    TriggerTxt = "Taster"
                Case eTriggerLicht.AutomaticTime
                    TriggerTxt = "Automatik Zeit"
                Case eTriggerLicht.AutomaticCopy
                    TriggerTxt = "Automatik Kopie"
            End Select
            txt = String.Format("{0}   {1}", If(log.State, "Ein", "Aus"), TriggerTxt)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return txt
    End Function
    ''' <summary>
    ''' Nothing happens when no light is selected or when getAktor finds no actor for
    ''' m_LichtPar.Aktor. Otherwise the trigger is marked CentralHand before the actor receives the
    ''' control's new value, and the parameter is written back.
    ''' </summary>
    Private Sub csOnOff_InfoLicht_Click(sender As Object, e As System.EventArgs) Handles csOnOff_InfoLicht.Click
        Try
            If Not m_LichtPar Is Nothing Then
                Dim aktor As clDalmeRex_Aktor = getAktor(m_LichtPar.Aktor)

                If Not aktor Is Nothing Then
                    m_LichtPar.Trigger = eTriggerLicht.CentralHand
                    aktor.setValue(csOnOff_InfoLicht.Value)
                    updateParameter(eHausObjType.Licht)
                End If

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' A click calls ReStart on the delay timer, so the command waits for the full interval after
    ''' the latest click.
    ''' </summary>
    Private Sub csInfoRollPos_Click(sender As Object, e As System.EventArgs) Handles csInfoRollPos.Click
        m_TimerManualRollPosDelay.ReStart()
    End Sub
    ''' <summary>
    ''' Stopping the timer while the button is held means that dragging never sends a command.
    ''' MouseUp starts the one-second countdown.
    ''' </summary>
    Private Sub csInfoRollPos_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles csInfoRollPos.MouseDown
        m_TimerManualRollPosDelay.Stop()
    End Sub
    Private Sub csInfoRollPos_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles csInfoRollPos.MouseUp
        m_TimerManualRollPosDelay.Start()
    End Sub
    Private Sub csInfoRollWinkel_Click(sender As Object, e As System.EventArgs) Handles csInfoRollWinkel.Click
        m_TimerManualRollPosDelay.ReStart()
    End Sub
    Private Sub csInfoRollWinkel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles csInfoRollWinkel.MouseDown
        m_TimerManualRollPosDelay.Stop()
    End Sub
    Private Sub csInfoRollWinkel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles csInfoRollWinkel.MouseUp
        m_TimerManualRollPosDelay.Start()
    End Sub
    ''' <summary>
    ''' The tick stops the timer first, so each release sends exactly one command. Position and
    ''' angle are truncated to Integer and passed with Hand and HandActiv. The object's own Trigger
    ''' is set to CentralHand before the call.
    ''' </summary>
    Private Sub m_TimerManualRollPosDelay_Tick(sender As Object, e As System.EventArgs) Handles m_TimerManualRollPosDelay.Tick
        Try
            m_TimerManualRollPosDelay.Stop()
            If Not objTyp = eHausObjType.Fenster Then Return
            m_FensterPar.Trigger = eTriggerFenster.CentralHand
            m_FensterPar.setMotorPos(CInt(csInfoRollPos.Value), CInt(csInfoRollWinkel.Value), eTriggerFenster.Hand, eFensterCmd.HandActiv)
            updateParameter(eHausObjType.Fenster)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking either label raises showRaumError.
    ''' </summary>
    Private Sub Lab_RaumError_Click(sender As System.Object, e As System.EventArgs) Handles Lab_RaumError.Click, Lab_RaumErrorObjects.Click
        RaiseEvent showRaumError()
    End Sub


    ''' <summary>
    ''' Keeps the object list label visible exactly when the error label is visible, so callers only
    ''' need to toggle Lab_RaumError.
    ''' </summary>
    Private Sub Lab_RaumError_VisibleChanged(sender As Object, e As System.EventArgs) Handles Lab_RaumError.VisibleChanged
        Lab_RaumErrorObjects.Visible = Lab_RaumError.Visible
    End Sub


    ''' <summary>
    ''' The checkbox state after the click is passed on, so a listener receives True when the box
    ''' has just been ticked.
    ''' </summary>
    Private Sub chk_ShowInfoBox_Click(sender As System.Object, e As System.EventArgs) Handles chk_ShowInfoBox.Click
        Try
            RaiseEvent showInfoBox(chk_ShowInfoBox.Checked)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Helper"
    ''' <summary>
    ''' Stores the locally edited parameter object back at m_ID in the shared array. Room selections
    ''' and None fall through, and nothing is written for them.
    ''' </summary>
    Private Sub updateParameter(ByVal objTyp As eHausObjType)
        Try

            Select Case objTyp
                Case eHausObjType.Fenster
                    FensterPar(m_ID) = m_FensterPar
                Case eHausObjType.Licht
                    LichtPar(m_ID) = m_LichtPar
            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region
End Class
