Imports System.Drawing.Drawing2D

''' <summary>
''' Weekly time program editor, the desktop twin of the web page's TimeCanvas
''' (modJavaScripte.writeScriptTimeProg). Rows are the days Mo..So (0..6), columns the minutes
''' 0..1440 of the day. Each clTimeProgItemTimes is a red block from StartTime to EndTime over the
''' days StartDay..EndDay; a block is moved by dragging its body and resized by dragging an edge
''' (times snap to the chosen raster). "Neu" adds a block 08:00-16:00 Di-Mi, "Löschen" removes the
''' selected one. GhostTimeProg is drawn dark under the program, ErrorTimeProg green over it.
''' Every change made here raises SettingsChanged; DayTimeChanged tells when the current time
''' enters or leaves the program.
''' </summary>
Public Class csTimeControl

    Friend Event DayTimeChanged(ByVal sender As Object, ByVal DayTime As Boolean)
    Friend Event SettingsChanged(ByVal sender As Object)

    Private Enum eMoveMode
        None = -1
        Top = 1
        Right = 2
        Bottom = 3
        Left = 4
        Center = 5
    End Enum

    ' Geometry: the left margin holds the day labels, the top margin the hour numbers.
    Private Const CanvasLeft As Integer = 22
    Private Const CanvasTop As Integer = 15
    Private Const DayMinutes As Integer = 1440
    Private Const Days As Integer = 7
    Private ReadOnly m_DayNames() As String = {"Mo", "Di", "Mi", "Do", "Fr", "Sa", "So"}

    ' variables
    '----------------------------------------------------------------
    Private m_TimeProgs As New List(Of clTimeProgItemTimes)
    Private m_GhostTimeProg As New List(Of clTimeProgItemTimes)
    Private m_ErrorTimeProg As New List(Of clTimeProgItemTimes)
    Private m_Dusk As clFensterParameter.clDuskPar
    Private m_TimeStep As Integer = 15
    Private m_ActivTimeProg As Integer = -1
    Private m_MoveMode As eMoveMode = eMoveMode.None
    Private m_OldTcl As clTimeProgItemTimes
    Private m_MouseDownPos As Point
    ''' <summary>
    ''' Last reported day time state; Nothing until it was evaluated once, so the first
    ''' evaluation is always reported.
    ''' </summary>
    Private m_DayTime As Boolean?
    Private WithEvents m_DayTimeTimer As Timer

    '##########################################################################
    'Properties
    '##########################################################################

    ''' <summary>
    ''' The edited program. Setting it takes a copy of the items, so the caller's list only
    ''' changes when it reads TimeProgs back (e.g. after SettingsChanged or a dialog's OK).
    ''' </summary>
    Public Property TimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return m_TimeProgs
        End Get
        Set(value As List(Of clTimeProgItemTimes))
            Try
                m_TimeProgs = New List(Of clTimeProgItemTimes)
                If value IsNot Nothing Then
                    For Each t As clTimeProgItemTimes In value
                        m_TimeProgs.Add(New clTimeProgItemTimes(t.StartTime, t.EndTime, t.StartDay, t.EndDay))
                    Next
                End If
                m_ActivTimeProg = -1
                m_MoveMode = eMoveMode.None
                PicBox.Invalidate()
                checkDayTime()
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Programs of other objects shown dark under the own program (e.g. the rooms' heating times).
    ''' </summary>
    Public Property GhostTimeProg As List(Of clTimeProgItemTimes)
        Get
            Return m_GhostTimeProg
        End Get
        Set(value As List(Of clTimeProgItemTimes))
            m_GhostTimeProg = If(value, New List(Of clTimeProgItemTimes))
            PicBox.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Ranges shown green over the program (e.g. heating on while no room valve is open).
    ''' </summary>
    Public Property ErrorTimeProg As List(Of clTimeProgItemTimes)
        Get
            Return m_ErrorTimeProg
        End Get
        Set(value As List(Of clTimeProgItemTimes))
            m_ErrorTimeProg = If(value, New List(Of clTimeProgItemTimes))
            PicBox.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Dusk parameters of a window (clFensterParameter.Dusk) or Nothing. When set, the control
    ''' notes which dusk drives (morning up / evening down) the program's blocks enable.
    ''' </summary>
    Public Property Dusk As clFensterParameter.clDuskPar
        Get
            Return m_Dusk
        End Get
        Set(value As clFensterParameter.clDuskPar)
            m_Dusk = value
            showDuskInfo()
        End Set
    End Property

    '##########################################################################
    'Public methods
    '##########################################################################

    ''' <summary>
    ''' The program in the registry form "StartTime;EndTime;StartDay;EndDay|" per block.
    ''' </summary>
    Public Function getTimeProgsAsString() As String
        Return TimeProgsListToString(m_TimeProgs)
    End Function

    ''' <summary>
    ''' True when now (today's weekday, minute of the day) lies in one of the blocks.
    ''' </summary>
    Public Function getDayTime() As Boolean
        Return isDayTime(m_TimeProgs)
    End Function

    '##########################################################################
    'Control events
    '##########################################################################

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        cbo_TimeStep.SelectedItem = m_TimeStep.ToString
        ' The current-time line and the day time state are refreshed every 10 s.
        m_DayTimeTimer = New Timer With {.Interval = 10000}
        m_DayTimeTimer.Start()
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        m_MoveMode = eMoveMode.None
        PicBox.Invalidate()
    End Sub

    Private Sub m_DayTimeTimer_Tick(sender As Object, e As EventArgs) Handles m_DayTimeTimer.Tick
        Try
            checkDayTime()
            ' the dusk drives are switched elsewhere, so their note is refreshed here too
            showDuskInfo()
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_TimeStep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_TimeStep.SelectedIndexChanged
        m_TimeStep = CInt(Val(cbo_TimeStep.Text))
        If m_TimeStep <= 0 Then m_TimeStep = 1
    End Sub

    Private Sub btn_TimeProgAdd_Click(sender As Object, e As EventArgs) Handles btn_TimeProgAdd.Click
        Try
            ' New block 08:00 to 16:00 on Di and Mi, selected at once (as the web page does).
            m_TimeProgs.Add(New clTimeProgItemTimes(480, 960, 1, 2))
            m_ActivTimeProg = m_TimeProgs.Count - 1
            PicBox.Invalidate()
            onSettingsChanged()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_TimeProgDel_Click(sender As Object, e As EventArgs) Handles btn_TimeProgDel.Click
        Try
            ' Removes the selected block; without a selection nothing happens.
            If isinLimit(m_ActivTimeProg, 0, m_TimeProgs.Count - 1) Then
                m_TimeProgs.RemoveAt(m_ActivTimeProg)
                m_ActivTimeProg = -1
                PicBox.Invalidate()
                onSettingsChanged()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_Resize(sender As Object, e As EventArgs) Handles PicBox.Resize
        PicBox.Invalidate()
    End Sub

    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        Try
            If Not Me.Enabled Then Exit Sub
            m_MouseDownPos = e.Location
            ' The selection is cleared first and set again only when a block is hit.
            m_ActivTimeProg = -1
            m_MoveMode = hitTest(e.Location, m_ActivTimeProg)
            If m_MoveMode <> eMoveMode.None Then
                Dim t As clTimeProgItemTimes = m_TimeProgs(m_ActivTimeProg)
                ' Snapshot at press time: every move computes from it plus the whole drag
                ' distance, so rounding does not pile up.
                m_OldTcl = New clTimeProgItemTimes(t.StartTime, t.EndTime, t.StartDay, t.EndDay)
            End If
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_MouseMove(sender As Object, e As MouseEventArgs) Handles PicBox.MouseMove
        Try
            If Not Me.Enabled Then Exit Sub
            If m_MoveMode = eMoveMode.None OrElse Not isinLimit(m_ActivTimeProg, 0, m_TimeProgs.Count - 1) Then
                ' Without a drag the cursor only shows what a drag would do.
                Select Case hitTest(e.Location, Nothing)
                    Case eMoveMode.Top, eMoveMode.Bottom : PicBox.Cursor = Cursors.SizeNS
                    Case eMoveMode.Left, eMoveMode.Right : PicBox.Cursor = Cursors.SizeWE
                    Case eMoveMode.Center : PicBox.Cursor = Cursors.SizeAll
                    Case Else : PicBox.Cursor = Cursors.Default
                End Select
                Exit Sub
            End If

            Dim t As clTimeProgItemTimes = m_TimeProgs(m_ActivTimeProg)
            Dim dMin As Integer = CInt(Math.Round((e.X - m_MouseDownPos.X) * DayMinutes / canvasWidth()))
            Dim dDay As Integer = CInt(Math.Round((e.Y - m_MouseDownPos.Y) * Days / canvasHeight()))
            Dim d As Integer
            Select Case m_MoveMode
                Case eMoveMode.Left
                    ' An edge never passes the opposite one.
                    d = getStepTime(m_OldTcl.StartTime + dMin)
                    If d < t.EndTime Then t.StartTime = d
                Case eMoveMode.Right
                    d = getStepTime(m_OldTcl.EndTime + dMin)
                    If d > t.StartTime Then t.EndTime = d
                Case eMoveMode.Top
                    d = m_OldTcl.StartDay + dDay
                    If d <= t.EndDay Then t.StartDay = d
                Case eMoveMode.Bottom
                    d = m_OldTcl.EndDay + dDay
                    If d >= t.StartDay Then t.EndDay = d
                Case eMoveMode.Center
                    t.StartTime = getStepTime(m_OldTcl.StartTime + dMin)
                    t.EndTime = getStepTime(m_OldTcl.EndTime + dMin)
                    t.StartDay = m_OldTcl.StartDay + dDay
                    t.EndDay = m_OldTcl.EndDay + dDay
            End Select
            setTclLimits(t)
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBox.MouseUp
        Try
            If m_MoveMode <> eMoveMode.None AndAlso isinLimit(m_ActivTimeProg, 0, m_TimeProgs.Count - 1) Then
                Dim t As clTimeProgItemTimes = m_TimeProgs(m_ActivTimeProg)
                setTclLimits(t)
                ' Stored blocks always have StartTime <= EndTime and StartDay <= EndDay.
                If t.StartTime > t.EndTime Then
                    Dim tmp As Integer = t.StartTime : t.StartTime = t.EndTime : t.EndTime = tmp
                End If
                If t.StartDay > t.EndDay Then
                    Dim tmp As Integer = t.StartDay : t.StartDay = t.EndDay : t.EndDay = tmp
                End If
                ' A plain click only selects the block.
                If t.StartTime <> m_OldTcl.StartTime Or t.EndTime <> m_OldTcl.EndTime Or t.StartDay <> m_OldTcl.StartDay Or t.EndDay <> m_OldTcl.EndDay Then
                    onSettingsChanged()
                End If
                PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        m_MoveMode = eMoveMode.None
    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
        Try
            Dim g As Graphics = e.Graphics
            Dim enabled As Boolean = Me.Enabled
            Dim bgCol As Color = If(enabled, Color.FromArgb(0, 0, 170), Color.FromArgb(85, 85, 85))
            Dim bgColToday As Color = If(enabled, Color.FromArgb(51, 51, 170), Color.FromArgb(102, 102, 102))
            Dim fgCol As Color = If(enabled, Color.FromArgb(178, 255, 0, 0), Color.FromArgb(178, 150, 150, 150))
            Dim borderPen As New Pen(Color.FromArgb(153, 128, 128, 128), 1)
            Dim cw As Single = canvasWidth()
            Dim ch As Single = canvasHeight()
            Dim dayHeight As Single = ch / Days
            Dim today As Integer = (7 + CInt(Now.DayOfWeek) - 1) Mod 7
            Dim txtBrush As New SolidBrush(Me.ForeColor)

            Using f As New Font("Arial", 7.5F)
                ' days
                For i As Integer = 0 To Days - 1
                    Dim r As New RectangleF(CanvasLeft, CanvasTop + i * dayHeight, cw, dayHeight)
                    Using br As New SolidBrush(If(i = today, bgColToday, bgCol))
                        g.FillRectangle(br, r)
                    End Using
                    g.DrawRectangle(borderPen, r.X, r.Y, r.Width, r.Height)
                    g.DrawString(m_DayNames(i), f, txtBrush, 1, CanvasTop + (i + 0.5F) * dayHeight - f.Height / 2)
                Next
                ' hours
                Dim hourWidth As Single = cw / 24
                For i As Integer = 0 To 24
                    Dim x As Single = CanvasLeft + i * hourWidth
                    If i > 0 And i < 24 Then g.DrawLine(borderPen, x, CanvasTop, x, CanvasTop + ch)
                    ' Every second label is left out when the hours are narrow.
                    If hourWidth >= 14 Or i Mod 2 = 0 Then
                        Dim s As String = i.ToString
                        Dim sz As SizeF = g.MeasureString(s, f)
                        g.DrawString(s, f, txtBrush, Math.Min(x - sz.Width / 2, PicBox.Width - sz.Width), 0)
                    End If
                Next

                ' ghost, own program, errors
                drawItems(g, m_GhostTimeProg, Color.FromArgb(128, 20, 20, 20), Color.FromArgb(80, 80, 80), True, f)
                drawItems(g, m_TimeProgs, fgCol, Color.White, False, f)
                drawItems(g, m_ErrorTimeProg, Color.FromArgb(128, 0, 255, 0), Color.FromArgb(0, 255, 0), True, f)

                ' current time
                Dim xNow As Single = CanvasLeft + (Now.Hour * 60 + Now.Minute) * cw / DayMinutes
                Using p As New Pen(Color.FromArgb(255, 215, 0), 4)
                    g.DrawLine(p, xNow, CanvasTop + today * dayHeight, xNow, CanvasTop + (today + 1) * dayHeight)
                End Using

            End Using
            txtBrush.Dispose()
            borderPen.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    '##########################################################################
    'Procedures
    '##########################################################################

    Private Sub onSettingsChanged()
        RaiseEvent SettingsChanged(Me)
        checkDayTime()
    End Sub

    ''' <summary>
    ''' Raises DayTimeChanged when the state differs from the last one reported.
    ''' </summary>
    Private Sub checkDayTime()
        Dim dt As Boolean = getDayTime()
        If Not m_DayTime.HasValue OrElse m_DayTime.Value <> dt Then
            m_DayTime = dt
            RaiseEvent DayTimeChanged(Me, dt)
        End If
    End Sub

    Private Function canvasWidth() As Single
        Return Math.Max(1, PicBox.Width - CanvasLeft - 5)
    End Function

    Private Function canvasHeight() As Single
        Return Math.Max(1, PicBox.Height - CanvasTop - 2)
    End Function

    Private Function getItemRect(t As clTimeProgItemTimes) As RectangleF
        Dim xScale As Single = canvasWidth() / DayMinutes
        Dim yScale As Single = canvasHeight() / Days
        ' The -2 and -4 leave a gap between neighbouring blocks.
        Return New RectangleF(CanvasLeft + t.StartTime * xScale, CanvasTop + t.StartDay * yScale,
                              (t.EndTime - t.StartTime) * xScale - 2, (t.EndDay - t.StartDay + 1) * yScale - 4)
    End Function

    ''' <summary>
    ''' Finds the block and the part of it under pt. Edge bands (6 px each side) win over the
    ''' body; later blocks win over earlier ones, as they are drawn on top.
    ''' </summary>
    Private Function hitTest(pt As Point, ByRef index As Integer) As eMoveMode
        Const bo As Integer = 6
        Dim mode As eMoveMode = eMoveMode.None
        For i As Integer = 0 To m_TimeProgs.Count - 1
            Dim r As RectangleF = getItemRect(m_TimeProgs(i))
            Dim m As eMoveMode = eMoveMode.None
            If New RectangleF(r.X, r.Y - bo, r.Width, 2 * bo).Contains(pt) Then
                m = eMoveMode.Top
            ElseIf New RectangleF(r.Right - bo, r.Y, 2 * bo, r.Height).Contains(pt) Then
                m = eMoveMode.Right
            ElseIf New RectangleF(r.X, r.Bottom - bo, r.Width, 2 * bo).Contains(pt) Then
                m = eMoveMode.Bottom
            ElseIf New RectangleF(r.X - bo, r.Y, 2 * bo, r.Height).Contains(pt) Then
                m = eMoveMode.Left
            ElseIf r.Contains(pt) Then
                m = eMoveMode.Center
            End If
            If m <> eMoveMode.None Then
                mode = m
                index = i
            End If
        Next
        Return mode
    End Function

    ''' <summary>
    ''' Rounds to the nearest multiple of the raster, e.g. with 15: 52 -> 45, 53 -> 60.
    ''' </summary>
    Private Function getStepTime(t As Integer) As Integer
        Return CInt(Math.Floor(t / m_TimeStep + 0.5)) * m_TimeStep
    End Function

    Private Sub setTclLimits(t As clTimeProgItemTimes)
        Dim v As Integer
        v = t.StartTime : setLimit(v, 0, DayMinutes) : t.StartTime = v
        v = t.EndTime : setLimit(v, 0, DayMinutes) : t.EndTime = v
        v = t.StartDay : setLimit(v, 0, Days - 1) : t.StartDay = v
        v = t.EndDay : setLimit(v, 0, Days - 1) : t.EndDay = v
    End Sub

    Private Sub drawItems(g As Graphics, items As List(Of clTimeProgItemTimes), fillCol As Color, borderCol As Color, isGhost As Boolean, f As Font)
        If items Is Nothing Then Exit Sub
        Using br As New SolidBrush(fillCol)
            For i As Integer = 0 To items.Count - 1
                Dim r As RectangleF = getItemRect(items(i))
                If r.Width <= 0 Or r.Height <= 0 Then Continue For
                ' Only the selected block of the own program gets the 2 px border.
                Using p As New Pen(borderCol, If(i = m_ActivTimeProg And Not isGhost, 2, 1))
                    g.FillRectangle(br, r)
                    g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                End Using
                If Not isGhost Then
                    drawItemTime(g, items(i).StartTime, r.Left, r.Top + r.Height / 2, f)
                    drawItemTime(g, items(i).EndTime, r.Right, r.Top + r.Height / 2, f)
                End If
            Next
        End Using
    End Sub

    Private Sub drawItemTime(g As Graphics, t As Integer, x As Single, y As Single, f As Font)
        ' Minutes as HH:mm, e.g. 75 -> 01:15, 1440 -> 24:00, centred on the block edge.
        Dim txt As String = (t \ 60).ToString("00") & ":" & (t Mod 60).ToString("00")
        Dim sz As SizeF = g.MeasureString(txt, f)
        x -= sz.Width / 2
        If x > PicBox.Width - sz.Width Then x = PicBox.Width - sz.Width
        If x < CanvasLeft + 2 Then x = CanvasLeft + 2
        Using br As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
            g.FillRectangle(br, x - 1, y - sz.Height / 2, sz.Width + 2, sz.Height)
        End Using
        g.DrawString(txt, f, Brushes.White, x, y - sz.Height / 2)
    End Sub

    ''' <summary>
    ''' Shows under the grid which dusk drives of the window are switched on.
    ''' </summary>
    Private Sub showDuskInfo()
        Dim s As String = ""
        If m_Dusk IsNot Nothing Then
            ' morgens = Rollladen hoch, abends = Rollladen tief
            If m_Dusk.UpOnOff Then s = "morgens"
            If m_Dusk.DownOnOff Then s &= If(s = "", "", "/") & "abends"
            s = "Dämmerung: " & If(s = "", "aus", s)
        End If
        lab_Dusk.Text = s
    End Sub

End Class
