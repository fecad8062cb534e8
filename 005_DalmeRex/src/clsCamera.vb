' Wraps one network camera for a Windows Forms picture box: an Accord MJPEG stream, or, when that
' is not running, a periodic HTTP snapshot, keeps the latest frame in m_Image, and the Paint
' handler draws it with overlays for Fenster regions (with a 0 to 100 position) and Licht regions
' (on or off). Mouse handlers select, move and reshape those regions in edit mode; outside edit
' mode they drag a Fenster position or switch a Licht, and report the result through events. Two
' timers share m_Image and m_ImageOld. The compare timer shows the difference between frames. The
' history timer prunes old JPEGs and saves new time-stamped ones when the difference exceeds
' CompareLevel, raising SensorChanged on each crossing. PicBox must be assigned before
' StartDevice, EditMode or StopDevice, because they use m_PicBox directly.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Net
Imports Accord.Video
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class clsCamera

    ''' <summary>
    ''' Side length in pixels of the square handles drawn on, and hit-tested around, each path point
    ''' in edit mode.
    ''' </summary>
    Private Const DotSize = 12
    ''' <summary>
    ''' Alpha value for overlay colours; fills use half of it (125 / 2 becomes 62 as an integer) and
    ''' the history time stamp band a quarter (31).
    ''' </summary>
    Private Const Opacity = 125
    ''' <summary>
    ''' Pixel margin from the top-left corner for the caption text on the live picture and on saved
    ''' history images.
    ''' </summary>
    Private Const Grid = 10


    Property Name As String
    Friend Property User As String
    Friend Property Pwd As String
    Friend Property CompareInfo As Label
    Friend Property HistoryCount As Integer
    Friend Property HistoryPath As String
    Friend Property TimeProgs As List(Of clTimeProgItemTimes)
    Friend Property CompareOnOff As Boolean
    Friend Property CompareLevel As Single = 10
    Friend Property TimeOut As Integer = 5000
    Property Fenster As New List(Of clWebCamFenster)
    Property Licht As New List(Of clWebCamLicht)
    Property RaumName As String = ""
    Property cts As Threading.CancellationTokenSource
    Private Property Device() As MJPEGStream
    Private Property m_Url() As String
    ''' <summary>
    ''' Index of the path point being dragged; -1 means a drag moves the whole selected object
    ''' instead of one corner.
    ''' </summary>
    Private Property m_ActivPoint As Integer = -1
    Private Property m_EditMode As Boolean
    Private Property m_UpdatePicBox() As Boolean
    Private Property m_mouseDownPos As Point
    ''' <summary>
    ''' Copy of the selected object's path taken at mouse-down; editPath translates this copy, not
    ''' the live path, so that movement does not add up over repeated MouseMove events.
    ''' </summary>
    Private Property m_oldObjectPath As New GraphicsPath
    Private Property m_Image As Drawing.Image
    Private Property m_ImageOld As Drawing.Image
    ''' <summary>
    ''' Remembers whether SensorChanged(True) was last raised, so the event fires once per crossing
    ''' of CompareLevel rather than on every history tick.
    ''' </summary>
    Private Property m_CompareTrigger As Boolean
    ''' <summary>
    ''' Snapshot threads started by the history timer; addThread drops finished ones and
    ''' AbortThreads ends the rest.
    ''' </summary>
    Private Property m_threads As New List(Of System.Threading.Thread)
    Private Property m_font As New Font("Arial", 10, FontStyle.Bold)

    ''' <summary>
    ''' Target for the JSON returned by the camera's /status address; Newtonsoft matches JSON keys
    ''' to these property names.
    ''' </summary>
    Private Class clCamProperties
        Property lamp As Boolean
        Property autolamp As Boolean
        Property framesize As Integer
        Property quality As Integer
        Property brightness As Integer
        Property contrast As Integer
        Property sharpness As Integer
        Property special_effect As Integer
        Property vflip As Boolean
        Property hmirror As Boolean
        Property cam_name As String
        Property rotate As Integer
        Property stream_url As String

    End Class

    Private Property m_CamProperty As clCamProperties

    Private WithEvents m_PicBox As PictureBox
    Private WithEvents m_TimerHistory As New Timer
    Private WithEvents m_TimerCompare As New Timer

    Friend Event SensorChanged(sender As clsCamera, OnOff As Boolean)
    Friend Event setFensterPos(FensterName As String, Pos As Integer)
    Friend Event selectedFensterChanged(FensterName As String, ID As Integer)
    Friend Event setLichtOnOff(LichtName As String)
    Friend Event selectedLichtChanged(LichtName As String, ID As Integer)
    Friend Event Click(sender As clsCamera, e As EventArgs)

    Class clWebCamFenster
        Property Name As String
        Private Property m_Pos As Integer
        ''' <summary>
        ''' Set on mouse-down over the path outside edit mode, so that following left-button moves
        ''' change Pos; cleared again on mouse-up.
        ''' </summary>
        Friend Property Active As Boolean
        Friend Property Selected As Boolean
        Property Path As New GraphicsPath

        ''' <summary>
        ''' Read as a percentage of the region's height by the paint overlay, and written from the
        ''' cursor's Y position while dragging.
        ''' </summary>
        Property Pos As Integer
            Get
                Return m_Pos
            End Get
            Set(value As Integer)
                m_Pos = value
                setLimit(m_Pos, 0, 100)
            End Set
        End Property
    End Class

    Class clWebCamLicht
        Property Name As String
        Property OnOff As Boolean
        Friend Property Selected As Boolean
        Property Path As New GraphicsPath
    End Class

    Friend Property PicBox As PictureBox
        Get
            Return m_PicBox
        End Get
        Set(value As PictureBox)
            m_PicBox = value
        End Set
    End Property

    Public Property Url() As String
        Get
            Return m_Url
        End Get
        Set(value As String)
            m_Url = value
            If m_Url = "" Then Exit Property
            If Not m_Url.ToLower.StartsWith("http://") Then
                m_Url = IO.Path.Combine("http://", m_Url)
            End If
            m_Url = Replace(m_Url, "\", "/")
        End Set
    End Property
    Public ReadOnly Property isRunning As Boolean
        Get
            Return Device IsNot Nothing AndAlso Device.IsRunning
        End Get
    End Property
    Friend Property HistoryOnOff As Boolean
        Get
            Return m_TimerHistory.Enabled
        End Get
        Set(value As Boolean)
            m_TimerHistory.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed in seconds but stored by the timer in milliseconds; setting 5 gives an interval of
    ''' 5000. The getter divides by 1000 and converts the result to an integer.
    ''' </summary>
    Friend Property HistoryInterval As Integer
        Get
            Return (m_TimerHistory.Interval / 1000)
        End Get
        Set(value As Integer)
            m_TimerHistory.Interval = value * 1000
        End Set
    End Property

    ''' <summary>
    ''' Leaving edit mode clears every selection, so no handles are drawn and later drags cannot
    ''' reshape an object.
    ''' </summary>
    Friend Property EditMode As Boolean
        Get
            Return m_EditMode
        End Get
        Set(value As Boolean)
            m_EditMode = value
            If m_EditMode = False Then
                For Each c As clWebCamFenster In Fenster
                    c.Selected = False
                Next
                For Each l As clWebCamLicht In Licht
                    l.Selected = False
                Next
            End If
            m_PicBox.Invalidate()
        End Set
    End Property

    Public Sub New()
        Call initTimer()
    End Sub

    ''' <summary>
    ''' The compare timer runs every 250 ms once a stream starts; the history timer starts at one
    ''' second and only runs after HistoryOnOff is set.
    ''' </summary>
    Private Sub initTimer()
        m_TimerHistory.Stop()
        m_TimerHistory.Interval = 1000
        m_TimerCompare.Stop()
        m_TimerCompare.Interval = 250
    End Sub

    ''' <summary>
    ''' UpdatePicBox False keeps frames flowing into m_Image for getImage and the timers, without
    ''' repainting the picture box.
    ''' </summary>
    Public Sub StartDevice(Optional UpdatePicBox As Boolean = True)
        Try
            If m_Url Is Nothing OrElse m_Url.Length = 0 Then Exit Sub
            Me.m_UpdatePicBox = UpdatePicBox
            Dim uri As String() = Split(String.Format("{0}:", m_Url), ":")
            ' getCamStatus is an Async Sub, so the status query runs in the background and
            ' streaming starts without waiting for it.
            getCamStatus(Split(Replace(uri(1), "//", ""), "/")(0))
            If cts IsNot Nothing Then cts.Cancel()
            ' The stream object is created only once, so User and Pwd are read only at that
            ' moment; later calls only restart it.
            If Device Is Nothing Then
                Device = New MJPEGStream(m_Url)
                Device.Login = User
                Device.Password = Pwd
                AddHandler Device.NewFrame, AddressOf m_Device_NewFrame
            End If
            If Device.IsRunning = False Then
                Device.Start()
                m_TimerCompare.Start()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub StopDevice()
        Try
            If Device IsNot Nothing AndAlso Device.IsRunning Then
                ' SignalToStop returns without waiting for the stream thread to end.
                Device.SignalToStop()
            End If
            ' Clearing the frame makes the Paint handler draw the black stopped screen instead of
            ' the last picture.
            m_Image = Nothing
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_Device_NewFrame(sender As Object, eventArgs As NewFrameEventArgs)
        Try
            ' Accord owns the frame bitmap and disposes it after the handler returns, so a copy is
            ' kept. The previous copy is disposed on the UI thread, which paints and compares it,
            ' under the lock the web server saves it with.
            Dim prev = m_Image
            m_Image = CType(eventArgs.Frame.Clone, Bitmap)
            If prev IsNot Nothing Then
                If m_PicBox.InvokeRequired Then
                    m_PicBox.BeginInvoke(Sub()
                                             SyncLock prev
                                                 prev.Dispose()
                                             End SyncLock
                                         End Sub)
                Else
                    SyncLock prev
                        prev.Dispose()
                    End SyncLock
                End If
            End If
            ' This handler runs on the stream's own thread, so the repaint is queued onto the
            ' control's thread with BeginInvoke.
            If Me.m_UpdatePicBox Then
                If m_PicBox.InvokeRequired Then
                    m_PicBox.BeginInvoke(Sub()
                                             m_PicBox.Invalidate()
                                         End Sub)
                Else
                    m_PicBox.Invalidate()
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shared frame itself, not a copy; the next frame replaces it and disposes it
    ''' under a lock on that object.
    ''' </summary>
    Friend Function getImage() As Drawing.Image
        Return m_Image
    End Function

    Protected Friend Overridable Sub Dispose()
        StopDevice()
    End Sub

    Public Sub DeleteSelectedFenster()
        Try
            ' Only the first selected Fenster is removed; Exit For is needed because RemoveAt
            ' shifts later items while the loop bound stays fixed.
            For I = 0 To Fenster.Count - 1
                If Fenster(I).Selected Then
                    Fenster.RemoveAt(I)
                    Exit For
                End If
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub setFensterName(newName As String)
        Try
            For Each c As clWebCamFenster In Fenster
                If c.Selected Then
                    c.Name = newName
                    Exit For
                End If
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub DeleteSelectedLicht()
        Try
            For I = 0 To Licht.Count - 1
                If Licht(I).Selected Then
                    Licht.RemoveAt(I)
                    Exit For
                End If
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub setLichtName(newName As String)
        Try
            For Each c As clWebCamLicht In Licht
                If c.Selected Then
                    c.Name = newName
                    Exit For
                End If
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the Fenster at Index and deselects all others; an Index outside the list, such as
    ''' -1, leaves none selected.
    ''' </summary>
    Public Sub setSelectedFenster(Index As Integer)
        Try
            For I = 0 To Fenster.Count - 1
                Dim c As clWebCamFenster = Fenster(I)
                c.Selected = Index = I
                Fenster(I) = c
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub setSelectedLicht(Index As Integer)
        Try
            For I = 0 To Licht.Count - 1
                Dim c As clWebCamLicht = Licht(I)
                c.Selected = Index = I
                Licht(I) = c
            Next
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles m_PicBox.Paint
        Try
            ' When names are shown, the name is drawn 8 px above the centre of a region and its
            ' value 8 px below; otherwise the value is centred.
            Dim paintOffset = If(WebCamShowName, 8, 0)
            Dim g As Graphics = e.Graphics
            Dim tmpPath As New GraphicsPath
            If m_Image Is Nothing Then
                g.Clear(Color.Black)
                g.DrawString(String.Format("{0}  Angehalten", Name), m_font, Brushes.White, New Point(Grid, Grid))
                tmpPath.Dispose()
                Exit Sub
            End If

            g.DrawImage(m_Image, New Point(0, 0))
            g.DrawString(String.Format("{0}  ({1} x {2})  {3}", Name, m_Image.Width, m_Image.Height, Format(Now, "HH:mm:ss")), m_font, Brushes.White, New Point(Grid, Grid))

            For Each c As clWebCamFenster In Fenster
                Dim b As New SolidBrush(Color.FromArgb(Opacity / 2, Color.Blue))
                g.FillPath(b, c.Path)
                b.Dispose()
                tmpPath.Reset()
                ' The white band covers the part of the quadrilateral from points 0 and 1 towards
                ' points 3 and 2, in proportion to Pos. For Pos 40, corners 2 and 3 of the band
                ' lie 40% of the way along edges 1 to 2 and 0 to 3. The path needs at least four
                ' points.
                Dim percentBrush As New SolidBrush(Color.FromArgb(Opacity / 2, Color.White))
                Dim percent = c.Pos / 100
                Dim tmpPathPt(3) As PointF
                tmpPathPt(0) = c.Path.PathPoints(0)
                tmpPathPt(1) = c.Path.PathPoints(1)
                tmpPathPt(2) = getMidPoint(c.Path.PathPoints(1), c.Path.PathPoints(2), percent)
                tmpPathPt(3) = getMidPoint(c.Path.PathPoints(0), c.Path.PathPoints(3), percent)
                tmpPath.AddPolygon(tmpPathPt)
                g.FillPath(percentBrush, tmpPath)
                percentBrush.Dispose()
                Dim col As Color = public_frmHaus.csHausEditor.getObjectColor(eHausObjType.Fenster, c.Name)
                Dim pen = New Pen(Color.FromArgb(Opacity, col), 2)
                g.DrawPath(pen, c.Path)
                pen.Dispose()
                Dim bbox = c.Path.GetBounds
                If WebCamShowName Then
                    DrawObjectStrings(g, bbox, c.Name, Opacity, -paintOffset)
                End If
                DrawObjectStrings(g, bbox, String.Format("{0}%", c.Pos), Opacity, paintOffset)
                ' In edit mode, the selected object shows a DotSize square on each path point; the
                ' same squares are hit-tested in Pic_MouseDown.
                If m_EditMode And c.Selected Then
                    Dim colorPointAndBorder As SolidBrush = New SolidBrush(Color.FromArgb(Opacity, Color.White))
                    For Each pt As PointF In c.Path.PathPoints
                        Dim rect As RectangleF
                        rect = New RectangleF(pt.X - DotSize / 2, pt.Y - DotSize / 2, DotSize, DotSize)
                        g.FillRectangle(colorPointAndBorder, rect)
                    Next
                    colorPointAndBorder.Dispose()
                End If
            Next

            For Each l As clWebCamLicht In Licht
                ' A Licht is drawn as an ellipse inside its path's bounding box, yellow when on
                ' and gray when off, and labelled Ein or Aus.
                Dim col As Color = Color.FromArgb(Opacity, If(l.OnOff, Color.Yellow, Color.Gray))
                Dim b As New SolidBrush(Color.FromArgb(Opacity / 2, col))
                g.FillEllipse(b, l.Path.GetBounds)
                b.Dispose()
                Dim pen = New Pen(Color.FromArgb(Opacity / 2, Color.Yellow), 2)
                g.DrawEllipse(pen, l.Path.GetBounds)
                pen.Dispose()
                Dim box = l.Path.GetBounds
                If WebCamShowName Then
                    DrawObjectStrings(g, box, l.Name, Opacity, -paintOffset)
                End If
                DrawObjectStrings(g, box, If(l.OnOff, "Ein", "Aus"), Opacity, paintOffset)
                If m_EditMode And l.Selected Then
                    Dim colorPointAndBorder As SolidBrush = New SolidBrush(Color.FromArgb(Opacity, Color.White))
                    For Each pt As PointF In l.Path.PathPoints
                        Dim rect As RectangleF
                        rect = New RectangleF(pt.X - DotSize / 2, pt.Y - DotSize / 2, DotSize, DotSize)
                        g.FillRectangle(colorPointAndBorder, rect)
                    Next
                    colorPointAndBorder.Dispose()
                End If
            Next
            tmpPath.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Pic_Click(sender As Object, e As EventArgs) Handles m_PicBox.Click
        RaiseEvent Click(Me, e)
    End Sub

    ''' <summary>
    ''' Clears all selections, then tests Fenster regions before Licht regions; the first object hit
    ''' wins, and Licht regions are skipped once a Fenster is selected.
    ''' </summary>
    Private Sub Pic_MouseDown(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseDown
        Try
            m_mouseDownPos = e.Location
            m_ActivPoint = -1
            m_PicBox.Cursor = Cursors.Default
            m_PicBox.Invalidate()
            Dim somethingSelected As Boolean = False
            For Each c As clWebCamFenster In Fenster
                c.Selected = False
            Next
            For Each l As clWebCamLicht In Licht
                l.Selected = False
            Next
            For I = 0 To Fenster.Count - 1
                If somethingSelected Then Exit For
                Dim c = Fenster(I)
                If m_EditMode = True Then
                    For p = 0 To c.Path.PathPoints.Count - 1
                        Dim cntrP As New GraphicsPath
                        Dim pt = c.Path.PathPoints(p)
                        cntrP.AddRectangle(New Rectangle(pt.X - DotSize / 2, pt.Y - DotSize / 2, DotSize, DotSize))
                        ' A corner handle hit sets m_ActivPoint, which makes a drag move that
                        ' corner instead of the whole object.
                        If cntrP.IsVisible(e.Location) Then
                            m_ActivPoint = p
                            c.Selected = True
                            m_PicBox.Cursor = Cursors.SizeAll
                            Exit For
                        End If
                    Next
                    ' A hit inside the body also selects the object; after a corner hit it changes
                    ' only the cursor, and m_ActivPoint keeps the corner.
                    If c.Path.IsVisible(e.Location) Then
                        c.Selected = True
                        m_PicBox.Cursor = Cursors.Hand
                    End If
                    If c.Selected Then
                        m_oldObjectPath.Reset()
                        ' Takes the snapshot that editPath translates during a whole-object drag.
                        m_oldObjectPath = c.Path.Clone
                        somethingSelected = True
                        RaiseEvent selectedFensterChanged(c.Name, I)
                    End If
                Else
                    ' Outside edit mode, a click only marks the Fenster for a position drag;
                    ' nothing is selected, so the clear events below are raised as well.
                    If c.Path.IsVisible(e.Location) Then c.Active = True
                End If
                Fenster(I) = c
            Next
            For I = 0 To Licht.Count - 1
                If somethingSelected Then Exit For
                Dim l = Licht(I)
                If m_EditMode = True Then
                    For p = 0 To l.Path.PathPoints.Count - 1
                        Dim cntrP As New GraphicsPath
                        Dim pt = l.Path.PathPoints(p)
                        cntrP.AddRectangle(New Rectangle(pt.X - DotSize / 2, pt.Y - DotSize / 2, DotSize, DotSize))
                        If cntrP.IsVisible(e.Location) Then
                            m_ActivPoint = p
                            l.Selected = True
                            m_PicBox.Cursor = Cursors.SizeAll
                            Exit For
                        End If
                    Next
                    If l.Path.IsVisible(e.Location) Then
                        l.Selected = True
                        m_PicBox.Cursor = Cursors.Hand
                    End If
                    If l.Selected Then
                        m_oldObjectPath.Reset()
                        m_oldObjectPath = l.Path.Clone
                        somethingSelected = True
                        RaiseEvent selectedLichtChanged(l.Name, I)
                    End If
                Else
                    ' A click on a Licht outside edit mode asks listeners to switch it, but only
                    ' when getLichtPar4Name finds an entry for its name.
                    If l.Path.IsVisible(e.Location) Then
                        Dim LichtPar = getLichtPar4Name(l.Name)
                        If LichtPar IsNot Nothing Then
                            RaiseEvent setLichtOnOff(l.Name)
                        End If
                    End If
                End If
                Licht(I) = l
            Next
            ' The events with "" and -1 tell listeners that no Fenster and no Licht is selected.
            If somethingSelected = False Then
                RaiseEvent selectedFensterChanged("", -1)
                RaiseEvent selectedLichtChanged("", -1)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Pic_MouseMove(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseMove
        Try
            Dim mouseCursor As Cursor = Cursors.Default
            ' With the left button down in edit mode, the selected object is moved or reshaped;
            ' without a button, the cursor becomes a hand over any region.
            If e.Button = MouseButtons.Left Then
                If m_EditMode Then
                    For Each c As clWebCamFenster In Fenster
                        If c.Selected Then
                            editPath(c.Path, False, e.Location)
                            m_PicBox.Invalidate()
                        End If
                    Next
                    For Each l As clWebCamLicht In Licht
                        If l.Selected Then
                            editPath(l.Path, True, e.Location)
                            m_PicBox.Invalidate()
                        End If
                    Next
                Else
                    If e.Button = MouseButtons.Left Then
                        For Each c As clWebCamFenster In Fenster
                            If c.Active Then
                                Dim bbox = c.Path.GetBounds
                                ' Maps the cursor's height inside the region's bounds to a
                                ' percentage: with a top of 100 and a height of 200, a mouse Y of
                                ' 150 gives Pos 25.
                                c.Pos = ((e.Y - bbox.Top) / bbox.Height) * 100
                                m_PicBox.Invalidate()
                            End If
                        Next
                    End If

                End If
            Else
                For Each c As clWebCamFenster In Fenster
                    If c.Path.IsVisible(e.Location) Then mouseCursor = Cursors.Hand
                Next
                For Each l As clWebCamLicht In Licht
                    If l.Path.IsVisible(e.Location) Then mouseCursor = Cursors.Hand
                Next
            End If
            m_PicBox.Cursor = mouseCursor
        Catch ex As Exception
            storeException(ex, Nothing)
            ' Resetting the active point makes any later drag move the whole object rather than
            ' keep editing a corner.
            m_ActivPoint = -1
        End Try
    End Sub

    Private Sub Pic_MouseUp(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseUp
        Try
            m_ActivPoint = -1
            Dim somethingSelected As Boolean
            If Math.Abs(m_mouseDownPos.X - e.X) > 20 Then somethingSelected = True
            If Math.Abs(m_mouseDownPos.Y - e.Y) > 20 Then somethingSelected = True
            ' The final position is reported only on release, through setFensterPos, and then
            ' every Active flag is cleared.
            If Not m_EditMode And e.Button = MouseButtons.Left Then
                For Each c As clWebCamFenster In Fenster
                    If c.Active Then
                        RaiseEvent setFensterPos(c.Name, c.Pos)
                    End If
                    c.Active = False
                Next
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Pic_DoubleClick(sender As Object, e As EventArgs) Handles m_PicBox.DoubleClick
        Try

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "History"

    ''' <summary>
    ''' Shows the difference between the current frame and the copy from the previous tick, with two
    ''' decimals; on the first tick the copy is taken from the same frame, so nothing is compared
    ''' against an empty image.
    ''' </summary>
    Private Sub m_TimerCompare_Tick(sender As Object, e As EventArgs) Handles m_TimerCompare.Tick
        Try
            If CompareInfo Is Nothing Then Exit Sub
            If m_Image Is Nothing Then Exit Sub
            If m_ImageOld Is Nothing Then m_ImageOld = m_Image.Clone
            Dim dif As Single = FastBitmapCompare(m_Image, m_ImageOld)
            CompareInfo.Text = Format(dif, "0.00")
            ' The new copy is stored before the old one is disposed, so the field never refers to
            ' a disposed image.
            Dim prev = m_ImageOld
            m_ImageOld = m_Image.Clone
            prev.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs only when a history folder is set and exists, and the time programme allows it. Old
    ''' files are pruned first; then a snapshot is requested if the stream is stopped, and a stamped
    ''' JPEG is saved when the difference exceeds CompareLevel.
    ''' </summary>
    Private Sub m_TimerHistory_Tick(sender As Object, e As EventArgs) Handles m_TimerHistory.Tick
        Try
            If HistoryPath = "" Then Exit Sub
            If isDayTime(TimeProgs) = False Then Exit Sub
            If Directory.Exists(HistoryPath) = False Then Exit Sub
            ' Name "Cam 1:Hof" becomes "Cam_1_Hof.jpeg"; saved files are named with a time stamp
            ' before it, so "*Cam_1_Hof.jpeg" finds this camera's history.
            Dim fStr As String = Replace(Name, " ", "_")
            fStr = Replace(fStr, "/", "_")
            fStr = Replace(fStr, "\", "_")
            fStr = Replace(fStr, ":", "_") & ".jpeg"
            Dim d = New DirectoryInfo(HistoryPath)
            Dim Files() As FileInfo = d.GetFiles("*" & fStr)
            ' The time stamp prefix yyyy-MM-dd_HHmmss sorts in time order, so the oldest files
            ' come first. With HistoryCount 5 and 7 files, indices 0 to 2 are deleted, leaving 4
            ' plus the file this tick may add.
            If Files.Count >= HistoryCount Then
                Dim strFiles As New List(Of String)
                For Each fn As FileInfo In Files
                    strFiles.Add(fn.FullName)
                Next
                strFiles.Sort()
                For I = 0 To strFiles.Count - HistoryCount
                    IO.File.Delete(My.Computer.FileSystem.CombinePath(HistoryPath, strFiles(I)))
                Next
            End If
            If isRunning = False Then
                Dim url = Replace(m_Url, "videostream", "snapshot", 1, -1, CompareMethod.Text)
                Dim t As New Threading.Thread(AddressOf responseImageThread) With {.IsBackground = True}
                t.Start(url)
                addThread(t)
            End If
            If m_Image Is Nothing Then Exit Sub
            If m_ImageOld Is Nothing Then Exit Sub
            ' While the stream runs, m_ImageOld is the copy from the compare timer; after a
            ' snapshot it is the frame from before that snapshot.
            If Me.CompareOnOff = True Then
                Dim dif As Single = FastBitmapCompare(CType(m_Image, Bitmap), CType(m_ImageOld, Bitmap))
                If dif > CompareLevel Then
                    Dim s = Format(Now, "yyyy-MM-dd_HHmmss")
                    Dim clone As Image = CType(m_Image.Clone, Image)
                    Dim g As Graphics = Graphics.FromImage(clone)
                    Dim font As New Font("Arial", 10)
                    Dim s_string As Size = Size.Round(g.MeasureString(s, font))
                    Dim pt As New Point(Grid, Grid)
                    ' A translucent dark band behind the time stamp keeps the text readable on
                    ' bright pictures.
                    Dim b As New SolidBrush(Color.FromArgb(Opacity / 4, Color.Black))
                    g.FillRectangle(b, New Rectangle(pt, s_string))
                    g.DrawString(s, font, Brushes.White, pt)
                    g.Dispose()
                    b.Dispose()
                    font.Dispose()
                    clone.Save(IO.Path.Combine(HistoryPath, String.Format("{0}_{1}", s, fStr)), Drawing.Imaging.ImageFormat.Jpeg)
                    clone.Dispose()
                    ' SensorChanged fires only on a change of state: True when the difference
                    ' first exceeds the level, and False on the first tick below it.
                    If m_CompareTrigger = False Then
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
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Takes an Object so it can be used as a parameterised thread start; TimeOut is in
    ''' milliseconds.
    ''' </summary>
    Private Sub responseImageThread(Url As Object)
        Try
            Dim httpWebRequest As HttpWebRequest = TryCast(WebRequest.Create(Url.ToString()), HttpWebRequest)
            httpWebRequest.Credentials = New NetworkCredential(User, Pwd)
            httpWebRequest.Timeout = TimeOut
            ' The response is closed after the picture is copied out of it, so the connection
            ' goes back to the pool for the next snapshot.
            Using httpWebResponse As HttpWebResponse = TryCast(httpWebRequest.GetResponse(), HttpWebResponse)
                If m_Image IsNot Nothing Then
                    ' Keeps the previous picture so the history timer has a pair of frames to
                    ' compare.
                    m_ImageOld = m_Image.Clone
                End If
                ' Copying into a new Bitmap detaches the picture from the response stream, which
                ' is closed when the Using block ends.
                m_Image = New Bitmap(Image.FromStream(httpWebResponse.GetResponseStream()))
            End Using
        Catch ex As WebException
            Dim s As String = ex.Message
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub addThread(ByRef t As Threading.Thread)
        Try
            ' Walks backwards so RemoveAt does not skip the item that moves into the freed index.
            For I = m_threads.Count - 1 To 0 Step -1
                If m_threads(I).IsAlive = False Then m_threads.RemoveAt(I)
            Next
            m_threads.Add(t)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub AbortThreads()
        Try
            For i = m_threads.Count - 1 To 0 Step -1
                m_threads(i).Abort()
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "editPath"

    ''' <summary>
    ''' Because pa is ByRef, a property passed in, such as c.Path, receives the new path. With no
    ''' active point, the whole snapshot is moved by the offset from mouse-down: down at (50,50) and
    ''' now at (60,45) translates it by (10,-5).
    ''' </summary>
    Private Sub editPath(ByRef pa As GraphicsPath, isLicht As Boolean, pt As Point)
        Try
            If m_ActivPoint < 0 Then
                Dim m As Matrix = New Matrix()
                m.Translate(pt.X - m_mouseDownPos.X, pt.Y - m_mouseDownPos.Y)
                Dim pathClone As GraphicsPath = m_oldObjectPath.Clone()
                pathClone.Transform(m)
                pa = pathClone.Clone
                pathClone.Dispose()
                m.Dispose()
            Else
                Dim PointList As List(Of PointF) = pa.PathPoints.ToList
                Dim _x As Integer = pt.X
                Dim _y As Integer = pt.Y
                Dim prevPt = m_ActivPoint - 1
                Dim nextPt = m_ActivPoint + 1
                ' Neighbours wrap around the polygon: for point 0 of four, the previous one is 3
                ' and the next one is 1.
                If prevPt < 0 Then prevPt = pa.PointCount - 1
                If nextPt > pa.PointCount - 1 Then nextPt = 0
                ' A Licht stays an axis-aligned rectangle: moving corner 0 gives next corner 1 the
                ' new Y and previous corner 3 the new X, and corners 1 and 3 do the reverse.
                If isLicht Then
                    Select Case m_ActivPoint
                        Case 0, 2
                            PointList(nextPt) = New Point(PointList(nextPt).X, _y)
                            PointList(prevPt) = New Point(_x, PointList(prevPt).Y)
                        Case 1, 3
                            PointList(nextPt) = New Point(_x, PointList(nextPt).Y)
                            PointList(prevPt) = New Point(PointList(prevPt).X, _y)
                    End Select
                Else
                    ' For a Fenster, a coordinate within 10 px of a neighbour's snaps to it,
                    ' unless Alt alone is held; with Alt, the corner follows the cursor exactly.
                    If Control.ModifierKeys <> Keys.Alt Then
                        If Math.Abs(PointList(prevPt).X - pt.X) < 10 Then _x = PointList(prevPt).X
                        If Math.Abs(PointList(prevPt).Y - pt.Y) < 10 Then _y = PointList(prevPt).Y
                        If Math.Abs(PointList(nextPt).X - pt.X) < 10 Then _x = PointList(nextPt).X
                        If Math.Abs(PointList(nextPt).Y - pt.Y) < 10 Then _y = PointList(nextPt).Y
                    End If
                End If
                ' Points are rebuilt as integer Points, so edited corners land on whole pixels.
                PointList(m_ActivPoint) = New Point(_x, _y)
                pa.Reset()
                pa.AddPolygon(PointList.ToArray)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Linear interpolation from pt1 to pt2: pos 0 gives pt1, pos 1 gives pt2, and pos 0.4 between
    ''' (0,0) and (0,100) gives (0,40). On an error it returns (0,0).
    ''' </summary>
    Private Function getMidPoint(pt1 As PointF, pt2 As PointF, pos As Single) As PointF
        Dim tmpPoint As PointF
        Try
            Dim dX As Single = pt2.X - pt1.X
            Dim dY As Single = pt2.Y - pt1.Y
            tmpPoint = New PointF(pt1.X + dX * pos, pt1.Y + dY * pos)
        Catch ex As Exception
            storeException(ex, Nothing)
            tmpPoint = New PointF(0, 0)
        End Try
        Return tmpPoint
    End Function

    Private Sub DrawObjectStrings(ByRef g As Graphics, box As RectangleF, txt As String, opa As Integer, Optional yOffset As Integer = 0)
        Try
            Dim size As SizeF = g.MeasureString(txt, m_font)
            ' Centres the text in the box, then shifts it by yOffset; for a box from 100 to 200
            ' wide and text 40 wide, x is 130.
            Dim pointer As New PointF((box.Left + box.Right - size.Width) / 2, (box.Top + box.Bottom - size.Height) / 2 + yOffset)
            g.DrawString(txt, m_font, New SolidBrush(Color.FromArgb(opa, Color.White)), pointer)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the camera's /status JSON and keeps it in m_CamProperty only when the reply has a
    ''' non-null Device value; otherwise the previous properties stay. Timeouts and HTTP failures
    ''' are caught, so StartDevice is not affected.
    ''' </summary>
    Private Async Sub getCamStatus(host As String)
        Try
            If host.Trim = "" Then Exit Sub
            Using _http As New HttpClient
                Dim response As String
                Dim jCamProps As clCamProperties
                _http.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                response = Await _http.GetStringAsync(String.Format("http://{0}/status", host))
                Dim jDevice = JsonConvert.DeserializeAnonymousType(response, New With {.Device = ""})
                If jDevice IsNot Nothing AndAlso jDevice.Device IsNot Nothing Then
                    jCamProps = JsonConvert.DeserializeObject(Of clCamProperties)(response)
                    If jCamProps IsNot Nothing Then
                        m_CamProperty = jCamProps
                    End If
                End If
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
