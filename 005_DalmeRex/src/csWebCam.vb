' Shows an MJPEG camera stream in a user control and draws editable window and lamp shapes over
' it, which the user can reshape, move and operate. Frames arrive on the stream's thread and are
' handed to the UI thread. There Pic_Paint draws the latest image and every overlay, and fades
' overlays that are neither hovered nor selected. The mouse handlers share m_mouseDownPos,
' m_ActivPoint and m_oldObjectPath: MouseDown picks the object and the vertex, MouseMove either
' reshapes or moves it through editPath (edit mode) or sets a window position, and MouseUp reports
' that position. StartDevice starts the stream and the compare and refresh timers, while the
' history timer is switched separately through HistoryOnOff; it prunes and saves motion snapshots,
' raises SensorChanged when the motion state changes, and fetches single snapshots on worker
' threads while the stream is stopped.
Imports Newtonsoft.Json.Linq

Public Class csWebCam

    ''' <summary>
    ''' SensorChanged reports motion starting (True) and ending (False); setFensterPos and
    ''' setLichtOnOff carry user requests to the host; the selected...Changed events report the
    ''' object picked by a mouse press, with an empty name and -1 when nothing was hit.
    ''' </summary>
    Friend Event SensorChanged(sender As csWebCam, OnOff As Boolean)
    Friend Event setFensterPos(FensterName As String, Pos As Integer)
    Friend Shadows Event selectedFensterChanged(FensterName As String, ID As Integer)
    Friend Event setLichtOnOff(LichtName As String, OnOff As Boolean)
    Friend Shadows Event selectedLichtChanged(LichtName As String, ID As Integer)
    ''' <summary>
    ''' Click shadows the control's own Click and is re-raised from Pic_Click with this control as
    ''' the sender.
    ''' </summary>
    Friend Shadows Event Click(sender As csWebCam, e As EventArgs)

    ''' <summary>
    ''' Camera settings filled from the device's JSON status reply by HandleCamResponse; fields
    ''' whose keys never appear in the reply keep their previous values.
    ''' </summary>
    Private Structure tCamProperties
        Dim lamp As Boolean
        Dim autolamp As Boolean
        Dim framesize As Integer
        Dim quality As Integer
        Dim brightness As Integer
        Dim contrast As Integer
        Dim sharpness As Integer
        Dim special_effect As Integer
        Dim vflip As Boolean
        Dim hmirror As Boolean
        Dim cam_name As String
        Dim rotate As Integer
        Dim stream_url As String
    End Structure

    ''' <summary>
    ''' Window overlay: Path holds the outline polygon and Pos is drawn by Pic_Paint as a filled
    ''' band covering Pos percent of the shape.
    ''' </summary>
    Public Class tWebCamFenster
        Private m_Pos As Integer
        Private m_Focused As Boolean = False
        Public Selected As Boolean
        Public Name As String
        Public Path As New Drawing2D.GraphicsPath
        ''' <summary>
        ''' Alpha used for drawing; decreaseObjOpacity lowers it on each paint and setting Focused
        ''' to True restores maxOpacity.
        ''' </summary>
        Public Opacity As Integer = maxOpacity

        Public Property Pos() As Integer
            Get
                Return m_Pos
            End Get
            Set(ByVal value As Integer)
                m_Pos = value
                ' Pic_Paint divides Pos by 100 and uses the result as the fraction along the
                ' window's side edges, so the value is passed through setLimit with bounds 0 and
                ' 100 right after it is stored.
                setLimit(m_Pos, 0, 100)
            End Set
        End Property

        Public Property Focused() As Boolean
            Get
                Return m_Focused
            End Get
            Set(ByVal value As Boolean)
                m_Focused = value
                ' Focusing shows the hovered object at full strength at once; losing focus leaves
                ' Opacity alone so it fades out gradually.
                If m_Focused Then Opacity = maxOpacity
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Lamp overlay: Path is a four-point rectangle whose bounds are drawn as an ellipse, and OnOff
    ''' picks the yellow or gray outline and the "Ein"/"Aus" label.
    ''' </summary>
    Public Class tWebCamLicht
        Private m_Focused As Boolean = False
        Public Selected As Boolean
        Public Name As String
        Public OnOff As Boolean
        Public Opacity As Integer = maxOpacity
        Public Path As New Drawing2D.GraphicsPath

        Public Property Focused() As Boolean
            Get
                Return m_Focused
            End Get
            Set(ByVal value As Boolean)
                m_Focused = value
                If m_Focused Then Opacity = maxOpacity
            End Set
        End Property

    End Class

    ''' <summary>
    ''' DotSize is the edge length in pixels of the square vertex handles, used both for drawing and
    ''' for hit testing; the opacity bounds are alpha values.
    ''' </summary>
    Private Const DotSize As Integer = 12
    Private Const minOpacity As Integer = 50
    Private Const maxOpacity As Integer = 200
    Public User As String
    Public Pwd As String
    Public CompareInfo As Label
    Public RaumName As String
    Public HistoryCount As Integer
    Public HistoryPath As String
    Public TimeProgs As List(Of clTimeProgItemTimes)
    Public CompareOnOff As Boolean
    ''' <summary>
    ''' Threshold for the FastBitmapCompare result; above it the history tick saves a snapshot and
    ''' reports motion.
    ''' </summary>
    Public CompareLevel As Single = 10
    ''' <summary>
    ''' HTTP timeout in milliseconds for single-snapshot requests made by responseImageThread.
    ''' </summary>
    Public TimeOut As Integer = 5000
    Public Fenster As New List(Of tWebCamFenster)
    Public Licht As New List(Of tWebCamLicht)

    ''' <summary>
    ''' Index of the vertex being dragged; -1 means a drag moves the whole object instead.
    ''' </summary>
    Private m_ActivPoint As Integer = -1
    Private m_EditMode As Boolean
    Private m_mouseDownPos As Point
    ''' <summary>
    ''' Copy of the selected object's path taken at mouse press; each move applies the total drag
    ''' offset to this copy, so successive MouseMove events do not add up.
    ''' </summary>
    Private m_oldObjectPath As New Drawing2D.GraphicsPath
    Private m_Image As Image
    Private m_ImageOld As Image
    Private m_Source As String
    Private m_ErrorCounter As Integer
    ''' <summary>
    ''' Last reported motion state, so SensorChanged fires only when the state flips.
    ''' </summary>
    Private m_CompareTrigger As Boolean
    ''' <summary>
    ''' Snapshot worker threads, kept so AbortThreads can end them.
    ''' </summary>
    Private m_threads As New List(Of Threading.Thread)
    Private m_font As New Font("Arial", 10, FontStyle.Bold)
    Private WithEvents m_Device As New AForge.Video.MJPEGStream
    Private WithEvents m_TimerHistory As New Timer
    Private WithEvents m_TimerCompare As New Timer
    Private WithEvents m_TimerRefresh As New Timer

    Private m_CamProp As tCamProperties

    Public Property Source() As String
        Get
            Return m_Source
        End Get
        Set(ByVal value As String)
            m_Source = value
            If m_Source <> "" Then
                If Not m_Source.ToLower.StartsWith("http://") Then m_Source = IO.Path.Combine("http://", m_Source)
                If m_Source.ToLower.EndsWith("/") Then m_Source = Strings.Left(m_Source, m_Source.Length - 1)
                m_Source = Replace(m_Source, "\", "/")
            End If
        End Set
    End Property

    Public ReadOnly Property isRunning As Boolean
        Get
            ' Reports False when no stream object exists instead of failing.
            If IsNothing(m_Device) Then Return False
            Return m_Device.IsRunning
        End Get
    End Property

    Public Property HistoryOnOff As Boolean
        Get
            Return m_TimerHistory.Enabled
        End Get
        Set(ByVal value As Boolean)
            m_TimerHistory.Enabled = value
        End Set
    End Property

    Public Property HistoryInterval As Integer
        Get
            ' The property is in seconds and the timer in milliseconds; a WinForms Timer rejects
            ' an Interval below 1, so setting 0 or less throws.
            Return m_TimerHistory.Interval / 1000
        End Get
        Set(ByVal value As Integer)
            m_TimerHistory.Interval = value * 1000
        End Set
    End Property

    Public ReadOnly Property Image As Image
        Get
            Return m_Image
        End Get
    End Property

    Public Property EditMode As Boolean
        Get
            Return m_EditMode
        End Get
        Set(ByVal value As Boolean)
            m_EditMode = value
            ' Leaving edit mode clears every selection, so no handles are drawn and the next drag
            ' is not treated as an edit.
            If Not m_EditMode Then
                For Each o In Fenster
                    o.Selected = False
                Next
                For Each o In Licht
                    o.Selected = False
                Next
            End If
            Pic.Invalidate()
        End Set
    End Property


    Public Sub New()
        InitializeComponent()

        ' All timers start stopped. History ticks every 1 s, compare every 250 ms, and refresh
        ' every 100 ms; the refresh rate also sets how fast overlays fade.
        m_TimerHistory.Stop()
        m_TimerHistory.Interval = 1000
        m_TimerCompare.Stop()
        m_TimerCompare.Interval = 250
        m_TimerRefresh.Stop()
        m_TimerRefresh.Interval = 100
    End Sub

    Public Sub StartDevice()
        Try
            m_ErrorCounter = 0
            If IsNothing(m_Source) OrElse m_Source.Length = 0 Then Exit Sub

            Dim ar() As String = Split(m_Source & ":", ":")
            ' Fire-and-forget status query; the stream starts without waiting for the reply.
            getDeviceStatus(Split(Replace(ar(1), "//", ""), "/")(0))

            m_Device.Source = m_Source
            m_Device.Login = User
            m_Device.Password = Pwd
            m_Device.Start()
            ' The compare and refresh timers start only here, and StopDevice stops only the
            ' refresh timer.
            m_TimerCompare.Start()
            m_TimerRefresh.Start()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub StopDevice()
        Try
            m_TimerRefresh.Stop()
            ' SignalToStop returns without waiting for the stream's thread to end.
            If Not IsNothing(m_Device) AndAlso m_Device.IsRunning Then _
                m_Device.SignalToStop()
            m_ErrorCounter = 0
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub AbortThreads()
        Try
            ' Aborts threads from last to first; the list itself is not changed here, and
            ' addThread removes dead entries later.
            For c As Integer = m_threads.Count - 1 To 0 Step -1
                m_threads(c).Abort()
            Next
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub HandleCamResponse(data As String)
        Try
            Dim json = JObject.Parse(data)
            Dim elements As List(Of JToken) = json.Children().ToList

            ' Each child of a JObject is a JProperty. Values are converted to the field's type
            ' through JToken conversions; a value that fails to convert ends the loop, and the
            ' error is logged with the earlier fields already set.
            For Each item As JProperty In elements
                item.CreateReader()
                Select Case item.Name
                    Case "lamp" : m_CamProp.lamp = item.Value
                    Case "autolamp" : m_CamProp.autolamp = item.Value
                    Case "framesize" : m_CamProp.framesize = item.Value
                    Case "quality" : m_CamProp.quality = item.Value
                    Case "brightness" : m_CamProp.brightness = item.Value
                    Case "contrast" : m_CamProp.contrast = item.Value
                    Case "sharpness" : m_CamProp.sharpness = item.Value
                    Case "special_effect" : m_CamProp.special_effect = item.Value
                    Case "vflip" : m_CamProp.vflip = item.Value
                    Case "hmirror" : m_CamProp.hmirror = item.Value
                    Case "cam_name" : m_CamProp.cam_name = item.Value.ToString
                    Case "rotate" : m_CamProp.rotate = item.Value
                    Case "stream_url" : m_CamProp.stream_url = item.Value.ToString
                End Select
            Next
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub DeleteSelectedFenster()
        Try
            ' Removes only the first selected window; Exit For also stops the index loop from
            ' running past the end of the shortened list.
            For c As Integer = 0 To Fenster.Count - 1
                If Fenster(c).Selected Then
                    Fenster.RemoveAt(c)
                    Exit For
                End If
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub setFensterName(newName As String)
        Try
            ' Renames only the first selected window.
            For Each o In Fenster
                If o.Selected Then
                    o.Name = newName
                    Exit For
                End If
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub DeleteSelectedLicht()
        Try
            ' Removes only the first selected lamp, the same way DeleteSelectedFenster handles
            ' windows.
            For c As Integer = 0 To Licht.Count - 1
                If Licht(c).Selected Then
                    Licht.RemoveAt(c)
                    Exit For
                End If
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub setLichtName(newName As String)
        Try
            ' Renames only the first selected lamp.
            For Each o In Licht
                If o.Selected Then
                    o.Name = newName
                    Exit For
                End If
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub setSelectedFenster(Index As Integer)
        Try
            ' An Index that matches no entry, such as -1, deselects every window; because the
            ' items are classes, the write-back stores the same reference.
            For c As Integer = 0 To Fenster.Count - 1
                Dim myFenster = Fenster(c)
                myFenster.Selected = (Index = c)
                Fenster(c) = myFenster
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Public Sub setSelectedLicht(Index As Integer)
        Try
            ' Same selection rule as setSelectedFenster, applied to the lamps.
            For c As Integer = 0 To Licht.Count - 1
                Dim myLicht = Licht(c)
                myLicht.Selected = (Index = c)
                Licht(c) = myLicht
            Next
            Pic.Invalidate()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Signals the stream to stop without waiting for it, and disposes the timers.
    ''' </summary>
    Protected Friend Overridable Overloads Sub Dispose()
        Try
            ' The timers are disposed even while the stream may still be stopping.
            If m_Device.IsRunning Then _
                m_Device.SignalToStop()
            m_TimerHistory.Dispose()
            m_TimerCompare.Dispose()
            m_TimerRefresh.Dispose()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub m_Device_NewFrame(sender As Object, e As AForge.Video.NewFrameEventArgs) Handles m_Device.NewFrame
        Try
            ' The frame is copied on the stream's thread, and the swap runs on the UI thread
            ' through BeginInvoke, so m_Image changes only where Paint and the timers read it; the
            ' previous frame is disposed only after it has been replaced.
            Dim frame As New Bitmap(e.Frame)
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Dim old As Image = m_Image
                                                 m_Image = frame
                                                 If Not IsNothing(old) Then old.Dispose()
                                                 Pic.Invalidate()
                                             End Sub))
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub Pic_Paint(sender As Object, e As PaintEventArgs) Handles Pic.Paint
        Try
            ' Vertical label offset: with names shown, the name sits 8 px above the centre and the
            ' value 8 px below it; otherwise the value is centred.
            Dim iDotSize As Integer = If(WebCamShowName, 8, 0)

            Dim G As Graphics = e.Graphics
            Dim P As New Drawing2D.GraphicsPath

            G.Clear(Color.Black)
            ' The image is drawn unscaled from the top-left corner, so overlay coordinates are
            ' image pixel coordinates.
            If Not IsNothing(m_Image) Then G.DrawImage(m_Image, New Point(0, 0))
            G.DrawString(Name & "  " & Format(Now, "HH:mm:ss"), m_font, Brushes.White, New Point(10, 10))
            For Each o In Fenster
                ' Fading happens during painting, so its speed follows the paint rate: dropping 5
                ' per paint from 200 reaches 50 after 30 paints.
                decreaseObjOpacity(o)

                ' Fills use half the opacity, so an opacity of 200 gives alpha 100.
                Dim HBr As New SolidBrush(Color.FromArgb(o.Opacity / 2, Color.Blue))
                G.FillPath(HBr, o.Path)
                HBr.Dispose()

                P.Reset()
                Dim B As New SolidBrush(Color.FromArgb(o.Opacity / 2, Color.White))
                ' The band runs from edge 0-1 toward edge 3-2. For example, Pos 40 gives fac 0.4,
                ' which puts the band's far corners 40% of the way along the edges 1→2 and 0→3;
                ' the path needs at least four points.
                Dim fac As Single = o.Pos / 100
                Dim pointArray(3) As PointF
                pointArray(0) = o.Path.PathPoints(0)
                pointArray(1) = o.Path.PathPoints(1)
                pointArray(2) = getMidPoint(o.Path.PathPoints(1), o.Path.PathPoints(2), fac)
                pointArray(3) = getMidPoint(o.Path.PathPoints(0), o.Path.PathPoints(3), fac)
                P.AddPolygon(pointArray)
                G.FillPath(B, P)
                B.Dispose()

                ' The outline color comes from the house editor, looked up by the window's name.
                Dim col As Color = public_frmHaus.csHausEditor.getObjectColor(eHausObjType.Fenster, o.Name)
                Dim HPen As New Pen(Color.FromArgb(o.Opacity, col), 2)
                G.DrawPath(HPen, o.Path)
                HPen.Dispose()

                Dim HBox As RectangleF = o.Path.GetBounds
                If WebCamShowName Then DrawObjectStrings(G, HBox, o.Name, o.Opacity, -iDotSize)
                DrawObjectStrings(G, HBox, o.Pos.ToString & "%", o.Opacity, iDotSize)

                ' Vertex handles are drawn only for the selected object in edit mode.
                If m_EditMode And o.Selected Then
                    Dim HBr1 As New SolidBrush(Color.FromArgb(o.Opacity, Color.White))
                    For Each PtF As PointF In o.Path.PathPoints
                        Dim objHolder As New RectangleF(PtF.X - (DotSize / 2), PtF.Y - (DotSize / 2), DotSize, DotSize)
                        G.FillRectangle(HBr1, objHolder)
                    Next
                    HBr1.Dispose()
                End If
            Next

            For Each o In Licht
                decreaseObjOpacity(o)

                Dim HBr As New SolidBrush(Color.FromArgb(o.Opacity / 2, Color.Blue))
                G.FillEllipse(HBr, o.Path.GetBounds)
                HBr.Dispose()

                ' The outline shows the lamp state: yellow when on, gray when off.
                Dim col As Color = Color.FromArgb(o.Opacity, If(o.OnOff, Color.Yellow, Color.Gray))
                Dim HPen As New Pen(col, 2)
                G.DrawEllipse(HPen, o.Path.GetBounds)
                HPen.Dispose()
                Dim HBox As RectangleF = o.Path.GetBounds
                If WebCamShowName Then DrawObjectStrings(G, HBox, o.Name, o.Opacity, -iDotSize)
                DrawObjectStrings(G, HBox, If(o.OnOff, "Ein", "Aus"), o.Opacity, iDotSize)

                If m_EditMode And o.Selected Then
                    Dim HBr1 As New SolidBrush(Color.FromArgb(o.Opacity, Color.White))
                    For Each PtF As PointF In o.Path.PathPoints
                        Dim objHolder As New RectangleF(PtF.X - (DotSize / 2), PtF.Y - (DotSize / 2), DotSize, DotSize)
                        G.FillRectangle(HBr1, objHolder)
                    Next
                    HBr1.Dispose()
                End If
            Next
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub Pic_Click(sender As Object, e As EventArgs) Handles Pic.Click
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub Pic_MouseDown(sender As Object, e As MouseEventArgs) Handles Pic.MouseDown
        Try
            ' Records where the press happened, which is the origin for move drags; all selections
            ' are cleared first, so at most one object is selected afterwards.
            m_mouseDownPos = e.Location
            m_ActivPoint = -1
            Pic.Cursor = Cursors.Default
            Pic.Invalidate()
            Dim bFoundFenster As Boolean = False
            For Each o In Fenster
                o.Selected = False
            Next
            For Each o In Licht
                o.Selected = False
            Next

            ' Windows win over lamps: lamps are tested only when no window was hit. Only the first
            ' window hit is selected and supplies m_oldObjectPath.
            For c As Integer = 0 To Fenster.Count - 1
                If bFoundFenster Then Exit For
                Dim myWebCamFenster As tWebCamFenster = Fenster(c)
                ' Outside edit mode no object is selected here, so the press always ends by
                ' raising both events with "" and -1.
                If m_EditMode Then
                    ' Handles are tested first; a hit stores the vertex index so that MouseMove
                    ' reshapes the window rather than moving it.
                    For d As Integer = 0 To myWebCamFenster.Path.PathPoints.Count - 1
                        Dim objPath = New Drawing2D.GraphicsPath
                        Dim myPoint As PointF = myWebCamFenster.Path.PathPoints(d)
                        objPath.AddRectangle(New Rectangle(myPoint.X - CInt(DotSize / 2), myPoint.Y - CInt(DotSize / 2), DotSize, DotSize))
                        If objPath.IsVisible(e.Location) Then
                            m_ActivPoint = d
                            myWebCamFenster.Selected = True
                            Pic.Cursor = Cursors.SizeAll
                            Exit For
                        End If
                    Next

                    ' An interior hit also selects the window; m_ActivPoint keeps any vertex found
                    ' by the handle test.
                    If myWebCamFenster.Path.IsVisible(e.Location) Then
                        myWebCamFenster.Selected = True
                        Pic.Cursor = Cursors.Hand
                    End If
                End If

                If myWebCamFenster.Selected Then
                    m_oldObjectPath.Reset()
                    ' Takes the reference copy of the path that editPath moves with the drag
                    ' offset.
                    m_oldObjectPath = myWebCamFenster.Path.Clone
                    bFoundFenster = True
                    RaiseEvent selectedFensterChanged(myWebCamFenster.Name, c)
                End If
                Fenster(c) = myWebCamFenster
            Next

            If Not bFoundFenster Then
                For c As Integer = 0 To Licht.Count - 1
                    If bFoundFenster Then Exit For
                    Dim myWebCamLicht As tWebCamLicht = Licht(c)
                    If m_EditMode Then
                        For d As Integer = 0 To myWebCamLicht.Path.PathPoints.Count - 1
                            Dim objPath = New Drawing2D.GraphicsPath
                            Dim myPoint As PointF = myWebCamLicht.Path.PathPoints(d)
                            objPath.AddRectangle(New Rectangle(myPoint.X - CInt(DotSize / 2), _
                                                                            myPoint.Y - CInt(DotSize / 2), DotSize, DotSize))
                            If objPath.IsVisible(e.Location) Then
                                m_ActivPoint = d
                                myWebCamLicht.Selected = True
                                Pic.Cursor = Cursors.SizeAll
                                Exit For
                            End If
                        Next

                        ' Lamps use the Focused flag set by the last hover in MouseMove instead of
                        ' testing the path again.
                        If myWebCamLicht.Focused Then
                            myWebCamLicht.Selected = True
                            Pic.Cursor = Cursors.Hand
                        End If
                    End If
                    If myWebCamLicht.Selected Then
                        m_oldObjectPath.Reset()
                        m_oldObjectPath = myWebCamLicht.Path.Clone
                        bFoundFenster = True
                        RaiseEvent selectedLichtChanged(myWebCamLicht.Name, c)
                    End If
                    Licht(c) = myWebCamLicht
                Next
            End If

            ' Nothing was hit, so listeners are told that no window and no lamp is selected.
            If Not bFoundFenster Then
                RaiseEvent selectedFensterChanged("", -1)
                RaiseEvent selectedLichtChanged("", -1)
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub Pic_MouseMove(sender As Object, e As MouseEventArgs) Handles Pic.MouseMove
        Try
            Dim myCursor As Cursor = Cursors.Default

            ' Dragging in edit mode reshapes or moves every selected object.
            If m_EditMode And e.Button = Windows.Forms.MouseButtons.Left Then
                For Each o In Fenster
                    If o.Selected Then
                        ' editPath receives the field ByRef; in move mode it replaces o.Path with
                        ' a new path.
                        editPath(o.Path, False, e.Location)
                        Pic.Invalidate()
                    End If
                Next
                For Each o In Licht
                    If o.Selected Then
                        editPath(o.Path, True, e.Location)
                        Pic.Invalidate()
                    End If
                Next
            Else
                ' Dragging outside edit mode sets the focused window's Pos from the pointer's
                ' height in its bounds. For example, Top 100, Height 200 and Y 150 give 25; values
                ' outside the range are limited by the Pos setter.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    For Each o In Fenster
                        ' Focused is not updated while a button is held, so the window under the
                        ' pointer at the press keeps taking the drag even after the pointer leaves
                        ' it.
                        If o.Focused Then
                            Dim HBox As RectangleF = o.Path.GetBounds
                            o.Pos = CInt((e.Y - HBox.Top) / HBox.Height * 100)
                            Pic.Invalidate()
                            Exit For
                        End If
                    Next
                Else
                    ' Hovering updates Focused on every object, and any hovered object shows the
                    ' hand cursor.
                    For Each o In Fenster
                        o.Focused = o.Path.IsVisible(e.Location)
                        If o.Focused Then myCursor = Cursors.Hand
                    Next
                    For Each o In Licht
                        o.Focused = o.Path.IsVisible(e.Location)
                        If o.Focused Then myCursor = Cursors.Hand
                    Next
                End If
            End If

            Pic.Cursor = myCursor
        Catch ex As Exception
            storeException(ex, "")
            ' Resets the vertex after an error so the next drag moves the object instead of
            ' editing a vertex.
            m_ActivPoint = -1
        End Try
    End Sub

    Private Sub Pic_MouseUp(sender As Object, e As MouseEventArgs) Handles Pic.MouseUp
        Try
            m_ActivPoint = -1

            Dim d1 As Integer = Math.Abs(m_mouseDownPos.X - e.X)
            Dim d2 As Integer = Math.Abs(m_mouseDownPos.Y - e.Y)
            ' After a left release outside edit mode, reports the focused window's final Pos to
            ' the host.
            If Not m_EditMode And e.Button = Windows.Forms.MouseButtons.Left Then
                For Each o In Fenster
                    If o.Focused Then
                        RaiseEvent setFensterPos(o.Name, o.Pos)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub Pic_Doubleclick(sender As Object, e As EventArgs) Handles Pic.DoubleClick
        Try
            ' Double-clicking a hovered lamp asks for the opposite of its stored state. Exit Sub
            ' then skips the stream toggle, even when getLichtPar4Name returns Nothing.
            For Each o In Licht
                If o.Focused Then
                    Dim lp As clLichtParameter = getLichtPar4Name(o.Name)
                    If Not IsNothing(lp) Then
                        RaiseEvent setLichtOnOff(o.Name, Not lp.OnOff)
                    End If
                    Exit Sub
                End If
            Next

            ' A double-click away from a lamp toggles the stream.
            If m_Device.IsRunning Then
                StopDevice()
            Else
                StartDevice()
            End If

        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub m_TimerCompare_Tick(sender As Object, e As EventArgs) Handles m_TimerCompare.Tick
        Try
            ' Needs both the display label and a frame before it can compare anything.
            If IsNothing(CompareInfo) Then Exit Sub
            If IsNothing(m_Image) Then Exit Sub
            ' On the first tick the frame is compared with its own clone.
            If IsNothing(m_ImageOld) Then m_ImageOld = m_Image.Clone

            Dim f As Single = FastBitmapCompare(m_Image, m_ImageOld)
            CompareInfo.Text = Format(f, "0.00")
            ' Keeps a clone of the current frame for the next tick and disposes the previous one
            ' only after it has been replaced.
            Dim prev As Image = m_ImageOld
            m_ImageOld = m_Image.Clone
            prev.Dispose()
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub m_TimerHistory_Tick(sender As Object, e As EventArgs) Handles m_TimerHistory.Tick
        Try
            ' The tick does nothing without a history folder, outside the times isDayTime accepts,
            ' or when the folder is missing.
            If HistoryPath = "" Then Exit Sub
            If Not isDayTime(TimeProgs) Then Exit Sub
            If Not IO.Directory.Exists(HistoryPath) Then Exit Sub
            ' Builds a file name from the control's Name with spaces, slashes and colons replaced;
            ' snapshots are saved as "<timestamp>_<shortFN>", and the pattern "*" & shortFN finds
            ' them again.
            Dim shortFN As String = Replace(Name, " ", "_")
            shortFN = Replace(shortFN, "/", "_")
            shortFN = Replace(shortFN, "\", "_")
            shortFN = Replace(shortFN, ":", "_") & ".jpeg"


            Dim HistDirInfo As New IO.DirectoryInfo(HistoryPath)
            Dim HistFiles() As IO.FileInfo = HistDirInfo.GetFiles("*" & shortFN)
            ' Deletes the oldest files so the save below brings the total back to HistoryCount.
            ' For example, 12 files and HistoryCount 10 delete indices 0 to 2, leaving 9.
            If HistFiles.Count >= HistoryCount Then
                Dim fn As New List(Of String)
                For Each f In HistFiles
                    fn.Add(f.FullName)
                Next
                ' Sorting by full path is chronological because every name starts with a
                ' yyyy-MM-dd_HHmmss timestamp.
                fn.Sort()
                For c As Integer = 0 To fn.Count - HistoryCount
                    IO.File.Delete(FileIO.FileSystem.CombinePath(HistoryPath, fn(c)))
                Next
            End If

            ' While the stream is stopped, fetches a single image from the URL with every
            ' "videostream" (any case) replaced by "snapshot". The result arrives later on the UI
            ' thread, so this tick compares images from earlier fetches.
            If Not isRunning Then
                Dim src As String = Replace(m_Source, "videostream", "snapshot", 1, -1, CompareMethod.Text)
                Dim t As New System.Threading.Thread(AddressOf responseImageThread)
                t.IsBackground = True
                t.Start(src)
                addThread(t)
            End If

            If IsNothing(m_Image) Then Exit Sub
            ' The old image comes from the compare timer or from the snapshot thread.
            If IsNothing(m_ImageOld) Then Exit Sub

            ' Snapshots and motion events are produced only while CompareOnOff is True.
            If CompareOnOff = True Then
                ' For example, with CompareLevel 10 a result of 12.5 saves a timestamped snapshot
                ' and reports motion, while 8 ends a reported motion.
                Dim CompR As Single = FastBitmapCompare(m_Image, m_ImageOld)
                If CompR > CompareLevel Then
                    ' The timestamp is drawn on a half-transparent dark box in the copy only, and
                    ' it also serves as the file-name prefix that the pruning relies on.
                    Dim myDate As String = Format(Now, "yyyy-MM-dd_HHmmss")
                    Dim bmpTmp As Image = m_Image.Clone
                    Dim g As Graphics = Graphics.FromImage(bmpTmp)
                    Dim myFont As New Font("Arial", 10)
                    Dim myStringSize As Size = Size.Round(g.MeasureString(myDate, myFont))
                    Dim pos As New Point(10, 10)
                    Dim MyBrush As New SolidBrush(Color.FromArgb(80, Color.Black))
                    g.FillRectangle(MyBrush, New Rectangle(pos, myStringSize))
                    g.DrawString(myDate, myFont, Brushes.White, pos)
                    g.Dispose()
                    MyBrush.Dispose()
                    myFont.Dispose()

                    bmpTmp.Save(IO.Path.Combine(HistoryPath, myDate & "_" & shortFN), _
                                                                        Imaging.ImageFormat.Jpeg)
                    bmpTmp.Dispose()
                    ' A successful save resets the error count.
                    m_ErrorCounter = 0
                    ' SensorChanged fires only on the change from no motion to motion, and the
                    ' Else branch handles the change back.
                    If Not m_CompareTrigger Then
                        RaiseEvent SensorChanged(Me, True)
                        m_CompareTrigger = True
                    End If
                Else
                    If m_CompareTrigger Then
                        RaiseEvent SensorChanged(Me, False)
                        m_CompareTrigger = False
                    End If
                End If
            End If
        Catch ex As Exception
            storeException(ex, "")
            ' The eleventh exception without a successful save in between stops the history timer,
            ' after which HistoryOnOff reads False.
            m_ErrorCounter += 1
            If m_ErrorCounter > 10 Then m_TimerHistory.Stop()
        End Try
    End Sub

    Private Sub m_TimerRefresh_Tick(sender As Object, e As EventArgs) Handles m_TimerRefresh.Tick
        ' Repaints regularly, which keeps the clock text current and the fades running even when
        ' no frames arrive.
        Pic.Invalidate()
    End Sub

    Private Sub responseImageThread(Url As Object)
        Try
            ' Runs on a background thread started by the history tick, with the configured
            ' credentials and timeout.
            Dim req As Net.HttpWebRequest = DirectCast(Net.WebRequest.Create(Url.ToString), Net.HttpWebRequest)
            req.Credentials = New Net.NetworkCredential(User, Pwd)
            req.Timeout = TimeOut

            Using resp As Net.HttpWebResponse = DirectCast(req.GetResponse, Net.HttpWebResponse)
                Using img As Image = Image.FromStream(resp.GetResponseStream())
                    ' Copies the image into a new Bitmap so it outlives the response stream and
                    ' img, which the Using blocks dispose.
                    Dim snap As New Bitmap(img)
                    ' On the UI thread the current image becomes the old one, and the older image
                    ' is disposed, so the history compare sees two consecutive snapshots.
                    Me.BeginInvoke(New MethodInvoker(Sub()
                                                         If Not IsNothing(m_Image) Then
                                                             If Not IsNothing(m_ImageOld) Then m_ImageOld.Dispose()
                                                             m_ImageOld = m_Image
                                                         End If
                                                         m_Image = snap
                                                     End Sub))
                End Using
            End Using
        Catch wex As Net.WebException
            ' Web errors such as timeouts end the attempt without being passed to storeException.
            Dim com As String = wex.Message
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub addThread(ByRef t As Threading.Thread)
        Try
            ' Drops finished threads before adding the new one; the loop runs in reverse so
            ' RemoveAt does not skip entries.
            For c As Integer = m_threads.Count - 1 To 0 Step -1
                If Not m_threads(c).IsAlive Then m_threads.RemoveAt(c)
            Next
            m_threads.Add(t)
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub editPath(ByRef PA As Drawing2D.GraphicsPath, isLicht As Boolean, pt As Point)
        Try
            ' A dragged vertex reshapes the path; otherwise the whole object is moved.
            If m_ActivPoint >= 0 Then
                Dim myNewPoints As List(Of PointF) = PA.PathPoints.ToList
                Dim myX As Integer = pt.X
                Dim myY As Integer = pt.Y
                Dim nPreActivPoint As Integer = m_ActivPoint - 1
                Dim nNxtActivPoint As Integer = m_ActivPoint + 1
                ' Neighbor indices wrap around, so vertex 0's previous neighbor is the last point.
                If nPreActivPoint < 0 Then nPreActivPoint = PA.PointCount - 1
                If nNxtActivPoint > PA.PointCount - 1 Then nNxtActivPoint = 0
                ' Keeps the lamp's rectangle axis-aligned, assuming AddRectangle's point order
                ' (top-left, top-right, bottom-right, bottom-left). For example, moving vertex 0
                ' gives vertex 1 the new Y and vertex 3 the new X.
                If isLicht Then
                    Select Case m_ActivPoint
                        Case 0, 2
                            myNewPoints(nNxtActivPoint) = New Point(myNewPoints(nNxtActivPoint).X, myY)
                            myNewPoints(nPreActivPoint) = New Point(myX, myNewPoints(nPreActivPoint).Y)
                        Case 1, 3
                            myNewPoints(nNxtActivPoint) = New Point(myX, myNewPoints(nNxtActivPoint).Y)
                            myNewPoints(nPreActivPoint) = New Point(myNewPoints(nPreActivPoint).X, myY)
                    End Select
                Else
                    ' Window vertices snap to a neighbor's X or Y within 10 px unless exactly Alt
                    ' alone is held. For example, with a neighbor at X 100, a pointer at X 106
                    ' gives X 100.
                    If (Control.ModifierKeys <> Keys.Alt) Then
                        If Math.Abs(myNewPoints(nPreActivPoint).X - pt.X) < 10 Then myX = myNewPoints(nPreActivPoint).X
                        If Math.Abs(myNewPoints(nPreActivPoint).Y - pt.Y) < 10 Then myY = myNewPoints(nPreActivPoint).Y
                        If Math.Abs(myNewPoints(nNxtActivPoint).X - pt.X) < 10 Then myX = myNewPoints(nNxtActivPoint).X
                        If Math.Abs(myNewPoints(nNxtActivPoint).Y - pt.Y) < 10 Then myY = myNewPoints(nNxtActivPoint).Y
                    End If
                End If
                ' The Single coordinates are converted to Integer when the Point is built.
                myNewPoints(m_ActivPoint) = New Point(myX, myY)

                ' Rebuilds the polygon from the edited list, so the number of points stays the
                ' same.
                PA.Reset()
                PA.AddPolygon(myNewPoints.ToArray)
            Else
                'Moving object
                Dim myMatrix As New Drawing2D.Matrix
                ' Translates a clone of the path saved at the press by the total offset since the
                ' press.
                myMatrix.Translate(pt.X - m_mouseDownPos.X, pt.Y - m_mouseDownPos.Y)
                Dim myTransformPath As Drawing2D.GraphicsPath = m_oldObjectPath.Clone
                myTransformPath.Transform(myMatrix)
                ' Assigning to the ByRef parameter replaces the caller's path with the moved one.
                PA = myTransformPath.Clone
                myTransformPath.Dispose()
                myMatrix.Dispose()
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Linear interpolation: pos 0 returns pt1, 1 returns pt2, and 0.5 the midpoint; for example,
    ''' (0,0) and (10,20) with 0.4 give (4,8).
    ''' </summary>
    Private Function getMidPoint(pt1 As PointF, pt2 As PointF, pos As Single) As PointF
        Try
            Dim Width As Single = pt2.X - pt1.X
            Dim Height As Single = pt2.Y - pt1.Y

            Return New PointF(pt1.X + Width * pos, pt1.Y + Height * pos)
        Catch ex As Exception
            storeException(ex, "")
            Return New PointF(0, 0)
        End Try
    End Function

    Private Function isPathVisible(PA As Drawing2D.GraphicsPath, pt As Point, ByRef myCursor As Cursor) As Boolean
        Dim objPath As New Drawing2D.GraphicsPath
        Try
            For d As Integer = 0 To PA.PathPoints.Count - 1
                Dim myPoint As PointF = PA.PathPoints(d)
                objPath.AddRectangle(New Rectangle(myPoint.X - 5, myPoint.Y - 5, 10, 10))
            Next
            If objPath.IsVisible(pt) Then
                myCursor = Cursors.SizeAll
                Return True
            ElseIf PA.IsVisible(pt) Then
                myCursor = Cursors.Hand
                Return True
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return False
    End Function

    Private Sub decreaseObjOpacity(ByRef obj As tWebCamFenster)
        Try
            ' Only objects that are neither selected nor hovered fade, by 5 per call, kept between
            ' minOpacity and maxOpacity by setLimit.
            If Not (obj.Selected Or obj.Focused) Then
                obj.Opacity -= 5
                setLimit(obj.Opacity, minOpacity, maxOpacity)
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub decreaseObjOpacity(ByRef obj As tWebCamLicht)
        Try
            ' Same fading rule as the window overload, applied to lamps.
            If Not (obj.Selected Or obj.Focused) Then
                obj.Opacity -= 5
                setLimit(obj.Opacity, minOpacity, maxOpacity)
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Private Sub DrawObjectStrings(ByRef g As Graphics, _
                                  box As RectangleF, txt As String, opa As Integer, _
                                  Optional yOffset As Integer = 0)
        Try
            ' Centres the text in the box and then shifts it vertically by yOffset.
            Dim sizeF As SizeF = g.MeasureString(txt, m_font)
            Dim p As New PointF((box.Left + box.Right - sizeF.Width) / 2, _
                                (box.Top + box.Bottom - sizeF.Height) / 2 + yOffset)
            g.DrawString(txt, m_font, New SolidBrush(Color.FromArgb(opa, Color.White)), p)
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' As an Async Sub it cannot be awaited by StartDevice, so its errors are logged here; an empty
    ''' host skips the query, and Invoke runs HandleCamResponse on the control's thread.
    ''' </summary>
    Private Async Sub getDeviceStatus(host As String)
        Try
            If host.Trim() = "" Then Exit Sub
            Using client As New Net.Http.HttpClient
                Dim response As String = Await client.GetStringAsync("http://" & host & "/status")
                Me.Invoke(Sub() HandleCamResponse(response))
            End Using
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub
End Class
