' Wraps one MJPEG network camera for display in a WinForms PictureBox. Frames from an Accord
' MJPEGStream are cloned into m_Image and painted with overlays: Fenster polygons that show a
' 0–100 position and Licht ellipses that show on or off. In edit mode the user selects, moves and
' reshapes these overlays. Otherwise the user drags Fenster positions and clicks Licht entries,
' and the results go to the host through events. Two UI timers work on the shared m_Image: a 250
' ms compare tick shows the frame difference in a label and keeps a reference copy, and a history
' tick prunes and saves motion snapshots, fetches single images on background threads when no
' stream is running, and raises SensorChanged when motion starts or ends. PicBox and Url must be
' assigned before StartDevice, EditMode or any of the selection methods run.
Option Explicit On

Imports Newtonsoft.Json
Imports System
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Timers
Imports System.Drawing
Imports System.Threading
Imports System.Net.Http
Imports System.Net
Imports Accord.Video
Imports System.IO
Imports System.ComponentModel

Public Class clCamera

    ''' <summary>
    ''' Edge length in pixels of the square handles drawn on, and hit-tested at, each path point;
    ''' handles are centred, so they reach 6 px each way from the point.
    ''' </summary>
    Const DotSize = 12
    ''' <summary>
    ''' Alpha value (0–255) used for outlines, handles and overlay texts.
    ''' </summary>
    Const Opacity = 125
    ''' <summary>
    ''' Pixel offset from the top-left corner for the caption text, both on screen and on saved
    ''' history images.
    ''' </summary>
    Const Grid = 10


    ''' <summary>
    ''' Overlay region whose Path is treated as a quadrilateral: painting reads PathPoints 0 to 3 to
    ''' draw the position fill, so fewer than four points make painting throw.
    ''' </summary>
    Public Class clWebCamFenster

        Public Property Name As String
        ''' <summary>
        ''' Backing value for Pos; only the Pos setter passes it through setLimit.
        ''' </summary>
        Private Property m_Pos As Integer
        Friend Property Active As Boolean
        Friend Property Selected As Boolean
        ''' <summary>
        ''' Shape of the region in PictureBox coordinates; editPath rebuilds it in place when a
        ''' corner moves and replaces it when the whole shape is dragged.
        ''' </summary>
        Public Property Path As GraphicsPath = New GraphicsPath()

        ''' <summary>
        ''' Position in percent, shown as the share of the quad filled from edge 0–1 towards edge
        ''' 3–2.
        ''' </summary>
        Public Property Pos As Integer
            Get
                Return m_Pos
            End Get
            Set(value As Integer)
                m_Pos = value
                ' The stored value is handed to setLimit with the bounds 0 and 100, so a drag that
                ' leaves the region's bounds is passed there as well.
                setLimit(m_Pos, 0, 100)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Overlay drawn as the ellipse inside its Path bounds; editPath keeps its four points as an
    ''' axis-aligned rectangle.
    ''' </summary>
    Public Class clWebCamLicht

        Public Property Name As String
        Public Property OnOff As Boolean
        Friend Property Selected As Boolean
        Public Property Path As GraphicsPath = New GraphicsPath()

    End Class

    Public Property Name As String
    Friend Property User As String
    Friend Property Pwd As String
    Friend Property CompareInfo As Label
    Friend Property HistoryCount As Integer
    Friend Property HistoryPath As String
    Friend Property TimeProgs As List(Of clTimeProgItemTimes)
    Friend Property CompareOnOff As Boolean
    ''' <summary>
    ''' Threshold for the FastBitmapCompare result; a history tick saves a snapshot only when the
    ''' difference is above this value.
    ''' </summary>
    Friend Property CompareLevel As Single = 10
    ''' <summary>
    ''' Timeout in milliseconds for the single-image HTTP request made when no stream is running.
    ''' </summary>
    Friend Property TimeOut As Integer = 5000
    ''' <summary>
    ''' Overlays are hit-tested and painted in list order; at mouse-down, the first Fenster hit wins
    ''' over any later Fenster and over every Licht.
    ''' </summary>
    Public Property Fenster As List(Of clWebCamFenster) = New List(Of clWebCamFenster)
    Public Property Licht As List(Of clWebCamLicht) = New List(Of clWebCamLicht)
    Public Property RaumName As String = ""
    ''' <summary>
    ''' Cancelled by StartDevice when set; this class never creates it.
    ''' </summary>
    Public Property cts As CancellationTokenSource

    ''' <summary>
    ''' Created once on the first StartDevice and reused afterwards with the URL and login it was
    ''' built with.
    ''' </summary>
    Private Property Device As MJPEGStream
    Private Property m_Url As String
    ''' <summary>
    ''' Index of the path point being dragged, or -1 when the whole shape is dragged or nothing is
    ''' active.
    ''' </summary>
    Private Property m_ActivPoint As Integer = -1
    Private Property m_EditMode As Boolean
    ''' <summary>
    ''' When False, new frames are still stored but the PictureBox is not invalidated for them.
    ''' </summary>
    Private Property m_UpdatePicBox As Boolean
    Private Property m_mouseDownPos As Point
    ''' <summary>
    ''' Copy of the selected path taken at mouse-down; translation drags are computed from it so the
    ''' offsets don't accumulate.
    ''' </summary>
    Private Property m_oldObjectPath As GraphicsPath = New GraphicsPath()
    Private Property m_Image As Image
    ''' <summary>
    ''' Reference frame for difference measuring, replaced by the compare tick and by snapshot
    ''' threads.
    ''' </summary>
    Private Property m_ImageOld As Image
    ''' <summary>
    ''' Remembers whether the last motion check was above CompareLevel, so SensorChanged fires only
    ''' on transitions.
    ''' </summary>
    Private Property m_CompareTrigger As Boolean
    ''' <summary>
    ''' Background snapshot threads, kept so AbortThreads can reach them.
    ''' </summary>
    Private Property m_threads As List(Of Thread) = New List(Of Thread)
    Private Property m_font As Font = New Font("Arial", 10, FontStyle.Bold)
    Private Property m_CamProperty As clCamProperties

    Private WithEvents m_PicBox As PictureBox
    Private WithEvents m_TimerHistory As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private WithEvents m_TimerCompare As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()

    ''' <summary>
    ''' SensorChanged reports motion start and end; setFensterPos reports a position chosen by
    ''' dragging; setLichtOnOff asks the host to toggle a Licht; the selected events report index -1
    ''' and an empty name when a click hits nothing.
    ''' </summary>
    Friend Event SensorChanged(sender As clCamera, OnOff As Boolean)
    Friend Event setFensterPos(FensterName As String, Pos As Integer)
    Friend Event selectedFensterChanged(FensterName As String, ID As Integer)
    Friend Event setLichtOnOff(LichtName As String)
    Friend Event selectedLichtChanged(LichtName As String, ID As Integer)
    Friend Event Click(sender As clCamera, e As EventArgs)


    Friend Property PicBox As PictureBox
        Get
            Return m_PicBox
        End Get
        Set(value As PictureBox)
            m_PicBox = value
        End Set
    End Property

    Public Property Url As String
        Get
            Return m_Url
        End Get
        Set(value As String)
            m_Url = value
            If m_Url = "" Then Exit Property
            If Not m_Url.ToLower.StartsWith("http://") Then m_Url = Path.Combine("http://", m_Url)
            m_Url = Replace(m_Url, "\", "/")
        End Set
    End Property

    ''' <summary>
    ''' False both before the first StartDevice and after the stream has stopped.
    ''' </summary>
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
    ''' Exposed in seconds while the timer works in milliseconds; the getter divides and converts
    ''' back, so 2500 ms reads as 2.
    ''' </summary>
    Friend Property HistoryInterval As Integer
        Get
            Return m_TimerHistory.Interval / 1000
        End Get
        Set(value As Integer)
            ' A WinForms Timer rejects intervals below 1 ms, so a value of 0 here throws.
            m_TimerHistory.Interval = value * 1000
        End Set
    End Property

    ''' <summary>
    ''' Leaving edit mode clears every selection so no handles stay drawn.
    ''' </summary>
    Friend Property EditMode As Boolean
        Get
            Return m_EditMode
        End Get
        Set(e As Boolean)
            m_EditMode = e
            If m_EditMode = False Then
                For Each p In Fenster
                    p.Selected = False
                Next
                For Each p In Licht
                    p.Selected = False
                Next
            End If
            ' Invalidates unconditionally, so PicBox must already be assigned.
            m_PicBox.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Both timers start stopped; the compare timer starts with the stream, and the history timer
    ''' only through HistoryOnOff.
    ''' </summary>
    Public Sub New()
        initTimer()
    End Sub

    Private Sub initTimer()

        m_TimerHistory.Stop()
        m_TimerHistory.Interval = 1000
        m_TimerCompare.Stop()
        m_TimerCompare.Interval = 250

    End Sub

    ''' <summary>
    ''' Starts streaming from Url; with UpdatePicBox False, frames are only kept for comparing and
    ''' history, not repainted.
    ''' </summary>
    Public Sub StartDevice(Optional UpdatePicBox As Boolean = True)

        Try

            ' Without a URL there is nothing to connect to, and the call returns without changing
            ' state.
            If m_Url Is Nothing OrElse m_Url.Length = 0 Then Exit Sub

            Dim b As String

            m_UpdatePicBox = UpdatePicBox

            b = String.Format("{0}:", m_Url)
            Dim r() As String = Split(b, ":")
            ' The status request runs as an Async Sub and isn't awaited, so streaming starts
            ' without waiting for it.
            getDeviceStatus(Split(Replace(r(1), "//", ""), "/")(0))

            If cts IsNot Nothing Then cts.Cancel()

            If Device Is Nothing Then
                Device = New MJPEGStream(m_Url) With {
                                                    .Login = User,
                                                    .Password = Pwd
                                                    }
                AddHandler Device.NewFrame, AddressOf m_Device_NewFrame

            End If

            ' Starting only a stopped stream lets repeated calls be harmless; the compare timer is
            ' started together with the stream and is not stopped by StopDevice.
            If Not Device.IsRunning Then
                Device.Start()
                m_TimerCompare.Start()
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Requests the stream stop without waiting for it; clearing m_Image makes the next paint show
    ''' the black "Angehalten" screen.
    ''' </summary>
    Public Sub StopDevice()

        Try

            If Device IsNot Nothing AndAlso Device.IsRunning Then
                ' SignalToStop returns at once; the grabber thread may still deliver a frame,
                ' which would refill m_Image.
                Device.SignalToStop()
            End If

            m_Image = Nothing
            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub m_Device_NewFrame(sender As Object, eventArgs As NewFrameEventArgs)

        ' update der pic box aus dem anderen Thread. Invoke notwendig
        Try
            ' The clone is needed because Accord disposes the frame once the event handlers
            ' return. The previous clone is disposed on the UI thread, which paints and compares
            ' it, under the lock the web server saves it with.
            Dim prev = m_Image
            m_Image = DirectCast(eventArgs.Frame.Clone(), Bitmap)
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
            ' Invoke blocks the grabber thread until the UI thread has queued the repaint, so a
            ' busy UI slows frame intake.
            If m_UpdatePicBox Then
                If m_PicBox.InvokeRequired Then
                    m_PicBox.Invoke(Sub() m_PicBox.Invalidate())
                Else
                    m_PicBox.Invalidate()
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the shared frame object itself; the next NewFrame disposes it on the UI thread, so
    ''' callers off the UI thread should hold the lock on it while using it.
    ''' </summary>
    Friend Function getImage() As Image
        Return m_Image
    End Function

    ''' <summary>
    ''' Stops the stream and releases both timers; PicBox stays owned by the caller.
    ''' </summary>
    Protected Friend Overridable Sub Dispose()
        StopDevice()
        m_TimerHistory.Dispose()
        m_TimerCompare.Dispose()
    End Sub

#Region "setFenster"

    ''' <summary>
    ''' Removes the first selected Fenster only; leaving the loop right after RemoveAt matters
    ''' because the upper bound was fixed before removal and the shifted list would otherwise be
    ''' indexed past its end.
    ''' </summary>
    Public Sub DeleteSelectedFenster()

        Try

            For i = 0 To Fenster.Count - 1
                If Fenster.Item(i).Selected Then
                    Fenster.RemoveAt(i)
                    Exit For
                End If
            Next

            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Renames only the first selected Fenster; with none selected only a repaint happens.
    ''' </summary>
    Public Sub setFensterName(newName As String)

        Try

            Dim p As clWebCamFenster

            For Each p In Fenster
                If p.Selected Then
                    p.Name = newName
                    Exit For
                End If
            Next

            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

#End Region

#Region "setLicht"

    Public Sub DeleteSelectedLicht()

        Try
            For i = 0 To Licht.Count - 1
                If Licht.Item(i).Selected Then
                    Licht.RemoveAt(i)
                    Exit For
                End If
            Next

            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public Sub setLichtName(newName As String)

        Try

            Dim p As clWebCamLicht

            For Each p In Licht
                If p.Selected Then
                    p.Name = newName
                    Exit For
                End If
            Next

            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Selects exactly the entry at Index and deselects the rest; -1 or any index outside the list
    ''' clears the selection.
    ''' </summary>
    Public Sub setSelectedFenster(Index As Integer)

        Try

            For i As Integer = 0 To Fenster.Count - 1
                Dim tmp As clWebCamFenster = Fenster.Item(i)
                tmp.Selected = (Index = i)
                Fenster.Item(i) = tmp
            Next
            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public Sub setSelectedLicht(Index As Integer)

        Try

            For i As Integer = 0 To Licht.Count - 1
                Dim tmp As clWebCamLicht = Licht.Item(i)
                tmp.Selected = (Index = i)
                Licht.Item(i) = tmp
            Next
            m_PicBox.Invalidate()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Paints the current frame, then every Fenster and every Licht with their texts, and handles
    ''' for selected objects in edit mode. Any exception stops the rest of this paint and is passed
    ''' to storeException.
    ''' </summary>
    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles m_PicBox.Paint

        Try

            ' With names shown, the name is drawn 8 px above the centre and the state text 8 px
            ' below; without names the state text sits centred.
            Dim diff As Integer = If(WebCamShowName, 8, 0)
            Dim g As Graphics = e.Graphics
            Dim p As GraphicsPath = New GraphicsPath

            If m_Image Is Nothing Then
                ' ein schwarzes bild
                g.Clear(Color.Black)
                g.DrawString($"{Name}  Angehalten", m_font, Brushes.White, New Point(Grid, Grid))
                p.Dispose()
                Exit Sub
            End If

            ' das aktuelle Bild zeichnen
            g.DrawImage(m_Image, New Point(0, 0))
            g.DrawString($"{Name}  ({m_Image.Width} x {m_Image.Height})  {Format(Now, "HH:mm:ss")}", m_font, Brushes.White, New Point(Grid, Grid))

            ' alle Fentser einzeichnen
            For Each f As clWebCamFenster In Fenster
                ' zeichne Polygon
                Dim polyBrush As SolidBrush = New SolidBrush(Color.FromArgb(62, Color.Blue))
                g.FillPath(polyBrush, f.Path)
                polyBrush.Dispose()
                p.Reset()
                ' Position einzeichnen
                Dim posBrush As SolidBrush = New SolidBrush(Color.FromArgb(62, Color.White))
                ' Pos 40 gives 0.4: the light fill covers points 0 and 1 plus the points 40 % of
                ' the way along edges 1→2 and 0→3.
                Dim pos As Single = f.Pos / 100
                Dim pts(3) As PointF

                ' The same scratch path p is reused for each Fenster after its Reset.
                pts(0) = f.Path.PathPoints(0)
                pts(1) = f.Path.PathPoints(1)
                pts(2) = getMidPoint(f.Path.PathPoints(1), f.Path.PathPoints(2), pos)
                pts(3) = getMidPoint(f.Path.PathPoints(0), f.Path.PathPoints(3), pos)
                p.AddPolygon(pts)
                g.FillPath(posBrush, p)
                posBrush.Dispose()
                ' Linie zeichnen
                Dim col As Color = public_frmHaus.csHausEditor.getObjectColor(eHausObjType.Fenster, f.Name)
                ' The outline colour comes from the house editor's colour for this Fenster name.
                Dim pen As Pen = New Pen(Color.FromArgb(Opacity, col), 2)
                g.DrawPath(pen, f.Path)
                pen.Dispose()
                ' Texte ausgegeben
                Dim bounds = f.Path.GetBounds()
                If WebCamShowName Then DrawObjectStrings(g, bounds, f.Name, Opacity, -diff)
                DrawObjectStrings(g, bounds, $"{f.Pos}%", Opacity, diff)
                ' Eck-Punkte anzeigen
                If m_EditMode And f.Selected Then
                    ' Handle squares are centred on each point: DotSize 12 minus the 6 px offset
                    ' spans pt−6 to pt+6.
                    Dim b As SolidBrush = New SolidBrush(Color.FromArgb(Opacity, Color.White))
                    For Each pt As PointF In f.Path.PathPoints
                        ' zeichne Punkte
                        Dim r As RectangleF = New RectangleF(pt.X - 6, pt.Y - 6, DotSize, DotSize)
                        g.FillRectangle(b, r)
                    Next
                    b.Dispose()
                End If
            Next

            ' alle Lichter einzeichnen
            For Each l As clWebCamLicht In Licht
                ' Yellow marks a Licht that is on, gray one that is off.
                Dim col As Color = Color.FromArgb(Opacity, If(l.OnOff, Color.Yellow, Color.Gray))
                ' zeichne Polygon
                Dim polyBrush As SolidBrush = New SolidBrush(Color.FromArgb(62, col))
                ' The ellipse fills the Path bounds, so the shape follows the rectangle kept by
                ' editPath.
                g.FillEllipse(polyBrush, l.Path.GetBounds())
                polyBrush.Dispose()
                ' Linie zeichnen
                Dim pen As Pen = New Pen(Color.FromArgb(62, Color.Yellow), 2)
                g.DrawEllipse(pen, l.Path.GetBounds())
                pen.Dispose()
                ' Texte ausgegeben
                Dim bounds = l.Path.GetBounds
                If WebCamShowName Then DrawObjectStrings(g, bounds, l.Name, Opacity, -diff)
                DrawObjectStrings(g, bounds, If(l.OnOff, "Ein", "Aus"), Opacity, diff)
                ' Eck-Punkte anzeigen
                If m_EditMode And l.Selected Then
                    Dim b As SolidBrush = New SolidBrush(Color.FromArgb(Opacity, Color.White))
                    For Each pt As PointF In l.Path.PathPoints
                        ' zeichne Punkte
                        Dim r As RectangleF = New RectangleF(pt.X - 6, pt.Y - 6, DotSize, DotSize)
                        g.FillRectangle(b, r)
                    Next
                    b.Dispose()
                End If
            Next
            p.Dispose()

        Catch ex As Exception
            storeException(ex)

        End Try

    End Sub

    Private Sub Pic_Click(sender As Object, e As EventArgs) Handles m_PicBox.Click

        RaiseEvent Click(Me, e)

    End Sub

    ''' <summary>
    ''' Decides what a press hits. In edit mode, handles are tested before the interior, and the
    ''' first object hit is selected and snapshotted for dragging. Outside edit mode, Fenster under
    ''' the mouse become Active for position dragging, and a Licht under it raises setLichtOnOff
    ''' when getLichtPar4Name knows its name.
    ''' </summary>
    Private Sub Pic_MouseDown(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseDown

        Try

            ' The press location is the origin for translation drags in editPath and for the drag
            ' distance in MouseUp.
            m_mouseDownPos = e.Location
            m_ActivPoint = -1
            m_PicBox.Cursor = Cursors.Default
            m_PicBox.Invalidate()

            Dim found As Boolean = False

            ' Every selection is cleared first, so a press on empty space deselects everything.
            For Each f In Fenster
                f.Selected = False
            Next
            For Each l In Licht
                l.Selected = False
            Next

            For i As Integer = 0 To Fenster.Count - 1
                If found Then Exit For
                Dim f As clWebCamFenster = Fenster.Item(i)
                If m_EditMode Then
                    ' Each handle is tested with its own local square path, built from DotSize
                    ' around the point.
                    For j As Integer = 0 To f.Path.PathPoints.Count - 1
                        Dim m_oldObjectPath = New GraphicsPath
                        Dim p As PointF = f.Path.PathPoints(j)
                        m_oldObjectPath.AddRectangle(New Rectangle(p.X - DotSize / 2, p.Y - DotSize / 2, DotSize, DotSize))
                        If m_oldObjectPath.IsVisible(e.Location) Then
                            m_ActivPoint = j
                            f.Selected = True
                            m_PicBox.Cursor = Cursors.SizeAll
                            Exit For
                        End If
                    Next
                    ' A press inside the shape selects it too; if a handle was hit first,
                    ' m_ActivPoint keeps that point, so the drag reshapes rather than moves.
                    If (f.Path.IsVisible(e.Location)) Then
                        f.Selected = True
                        m_PicBox.Cursor = Cursors.Hand
                    End If
                    ' Only the first object hit is selected. The field then holds its clone,
                    ' and m_ActivPoint holds the point hit on it.
                    If f.Selected Then
                        m_oldObjectPath.Reset()
                        m_oldObjectPath = f.Path.Clone()
                        found = True
                        RaiseEvent selectedFensterChanged(f.Name, i)
                    End If
                Else
                    ' Outside edit mode found stays False, so several overlapping Fenster can
                    ' become Active together, and the events at the end fire on every press.
                    If (f.Path.IsVisible(e.Location)) Then
                        f.Active = True
                    End If
                End If
                Fenster.Item(i) = f
            Next

            For i As Integer = 0 To Licht.Count - 1
                ' A Fenster hit in edit mode ends the search before any Licht is tested.
                If found Then Exit For
                Dim l As clWebCamLicht = Licht.Item(i)
                If m_EditMode Then
                    For j As Integer = 0 To l.Path.PathPoints.Count - 1
                        Dim m_oldObjectPath = New GraphicsPath
                        Dim p As PointF = l.Path.PathPoints(j)
                        m_oldObjectPath.AddRectangle(New Rectangle(p.X - DotSize / 2, p.Y - DotSize / 2, DotSize, DotSize))
                        If m_oldObjectPath.IsVisible(e.Location) Then
                            m_ActivPoint = j
                            l.Selected = True
                            m_PicBox.Cursor = Cursors.SizeAll
                            Exit For
                        End If
                    Next
                    If (l.Path.IsVisible(e.Location)) Then
                        l.Selected = True
                        m_PicBox.Cursor = Cursors.Hand

                    End If
                    If l.Selected Then
                        m_oldObjectPath.Reset()
                        m_oldObjectPath = l.Path.Clone()
                        found = True
                        RaiseEvent selectedLichtChanged(l.Name, i)
                    End If
                Else
                    If (l.Path.IsVisible(e.Location)) Then
                        ' Only a Licht that getLichtPar4Name resolves raises setLichtOnOff; others
                        ' are ignored.
                        Dim p As clLichtParameter = getLichtPar4Name(l.Name)
                        If Not IsNothing(p) Then
                            RaiseEvent setLichtOnOff(l.Name)
                        End If
                    End If
                End If
                Licht.Item(i) = l
            Next

            ' Tells the host that nothing is selected, with an empty name and index -1.
            If Not found Then
                RaiseEvent selectedFensterChanged("", -1)
                RaiseEvent selectedLichtChanged("", -1)
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' With the left button held, edit mode reshapes or moves selected overlays, and normal mode
    ''' sets the position of Active Fenster. Without a button, the cursor turns into a hand over any
    ''' overlay.
    ''' </summary>
    Private Sub Pic_MouseMove(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseMove

        Try

            Dim cur As Cursor = Cursors.Default

            If (e.Button = MouseButtons.Left) Then
                If m_EditMode Then
                    ' Selection is cleared at each press and set on at most one object, so only
                    ' that object is edited here.
                    For Each f As clWebCamFenster In Fenster
                        If f.Selected Then
                            editPath(f.Path, False, e.Location)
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
                    If (e.Button = MouseButtons.Left) Then
                        For Each f As clWebCamFenster In Fenster
                            If f.Active Then
                                Dim b As RectangleF = f.Path.GetBounds
                                ' Position follows the vertical mouse offset inside the bounds:
                                ' top 100, height 200 and Y 150 give (150−100)/200·100 = 25.
                                f.Pos = (e.Y - b.Top) / b.Height * 100
                                m_PicBox.Invalidate()
                            End If
                        Next
                    End If
                End If
            Else
                ' change cursor for selectable objects at mouse position
                For Each f As clWebCamFenster In Fenster
                    If f.Path.IsVisible(e.Location) Then cur = Cursors.Hand
                Next
                For Each l As clWebCamLicht In Licht
                    If l.Path.IsVisible(e.Location) Then cur = Cursors.Hand
                Next
            End If

            ' Assigned on every move, so during a left-button drag the cursor returns to Default.
            m_PicBox.Cursor = cur

        Catch ex As Exception
            storeException(ex)
            ' After an error, further moves in the same drag translate the whole shape instead of
            ' reshaping a point.
            m_ActivPoint = -1
        End Try

    End Sub

    ''' <summary>
    ''' Ends a drag: clears the active point and, in normal mode, reports the final Pos of each
    ''' Active Fenster and deactivates it.
    ''' </summary>
    Private Sub Pic_MouseUp(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseUp

        Try

            Dim isDrag As Boolean
            m_ActivPoint = -1

            If Math.Abs(m_mouseDownPos.X - e.X) > 20 Then isDrag = True
            If Math.Abs(m_mouseDownPos.Y - e.Y) > 20 Then isDrag = True

            If Not m_EditMode And (e.Button = MouseButtons.Left) Then
                For Each f As clWebCamFenster In Fenster
                    If f.Active Then RaiseEvent setFensterPos(f.Name, f.Pos)
                    f.Active = False
                Next
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub Pic_DoubleClick(sender As Object, e As EventArgs) Handles m_PicBox.DoubleClick

        Try

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Every 250 ms measures how much the frame changed since the last tick and writes it to
    ''' CompareInfo with two decimals.
    ''' </summary>
    Private Sub m_TimerCompare_Tick(sender As Object, e As EventArgs) Handles m_TimerCompare.Tick

        Try

            ' Nothing is measured until a label is assigned or while there is no frame.
            If IsNothing(CompareInfo) Then Exit Sub
            If IsNothing(m_Image) Then Exit Sub
            ' On the first tick the reference is a copy of the current frame, so the first value
            ' compares the frame with itself.
            If IsNothing(m_ImageOld) Then m_ImageOld = m_Image.Clone()
            Dim v = FastBitmapCompare(CType(m_Image, Bitmap), CType(m_ImageOld, Bitmap))
            CompareInfo.Text = Format(v, "0.00")
            Dim prev = m_ImageOld
            ' The reference is replaced by a fresh copy, so the history tick compares against a
            ' frame at most one compare interval old while streaming.
            m_ImageOld = m_Image.Clone()
            prev.Dispose()

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Once per HistoryInterval seconds during the TimeProgs day time: prunes old files for this
    ''' camera, fetches a single image when not streaming, and saves a stamped copy and flips the
    ''' motion sensor when the difference passes CompareLevel.
    ''' </summary>
    Private Sub m_TimerHistory_Tick(sender As Object, e As EventArgs) Handles m_TimerHistory.Tick

        Try

            ' Does nothing without an existing folder or outside the day time reported by
            ' isDayTime.
            If HistoryPath = "" Then Exit Sub
            If Not isDayTime(TimeProgs) Then Exit Sub
            If Not Directory.Exists(HistoryPath) Then Exit Sub

            ' The camera name becomes a file suffix with spaces, slashes, backslashes and colons
            ' turned into underscores: "Cam 1: Hof" gives "Cam_1__Hof.jpeg".
            Dim f = Replace(Name, " ", "_")
            f = Replace(f, "/", "_")
            f = Replace(f, "\", "_")
            f = $"{Replace(f, ":", "_")}.jpeg"

            ' zuerst die Files sortieren und die letzten löschen. Wir behalten nur die letzten xx von jeder Kamera
            ' ohne subdir

            Dim dInfo = New DirectoryInfo(HistoryPath)
            ' Only files ending in this camera's suffix are matched, so several cameras can share
            ' one folder.
            Dim f1 = dInfo.GetFiles($"*{f}")

            ' Saved names start with a yyyy-MM-dd_HHmmss stamp, so sorting the names orders them
            ' by age.
            If f1.Count >= HistoryCount Then
                Dim l = New List(Of String)
                For Each d1 In f1
                    l.Add(d1.FullName)
                Next
                l.Sort()
                ' Deletes Count−HistoryCount+1 of the oldest files, leaving room for one new file:
                ' 12 files with HistoryCount 10 delete indices 0 to 2 and keep 9.
                For i = 0 To l.Count - HistoryCount
                    File.Delete(FileIO.FileSystem.CombinePath(HistoryPath, l(i)))
                Next
            End If

            ' get photo of not already running
            If Not isRunning Then
                ' The single-image URL is the stream URL with "videostream" replaced by
                ' "snapshot", ignoring case.
                Dim st = Replace(m_Url, "videostream", "snapshot", , , CompareMethod.Text)
                ' The fetch runs on a background thread and fills m_Image later, so this tick's
                ' comparison still uses frames from earlier fetches.
                Dim Thread As Thread = New Thread(New ParameterizedThreadStart(AddressOf responseImageThread)) With {.IsBackground = True}
                Thread.Start(st)
                addThread(Thread)
            End If

            ' later die Actions ausführen
            If IsNothing(m_Image) Then Exit Sub
            If IsNothing(m_ImageOld) Then Exit Sub

            ' ausrechnen, ob ein Unterschied besteht und ob wir den dann speichern sollen
            If CompareOnOff Then
                ' getriggert vom Bewegungsmelder aus soll nur die Differenz ausgenutzt werden
                Dim v = FastBitmapCompare(CType(m_Image, Bitmap), CType(m_ImageOld, Bitmap))
                ' Above CompareLevel, a copy of the frame gets a dimmed box with the time stamp at
                ' Grid, Grid and is saved as "{stamp}_{suffix}".
                If v > CompareLevel Then
                    Dim fn = Format(Now, "yyyy-MM-dd_HHmmss")
                    Dim tmp = CType(m_Image.Clone(), Image)
                    Dim g = Graphics.FromImage(tmp)
                    Dim fnt = New Font("Arial", 10)
                    Dim s = Size.Round(g.MeasureString(fn, fnt))
                    Dim p = New Point(Grid, Grid)
                    Dim b As SolidBrush = New SolidBrush(Color.FromArgb(80, Color.Black))
                    g.FillRectangle(b, New Rectangle(p, s))
                    g.DrawString(fn, fnt, Brushes.White, p)
                    g.Dispose()
                    b.Dispose()
                    fnt.Dispose()
                    tmp.Save(Path.Combine(HistoryPath, $"{fn}_{f}"), Imaging.ImageFormat.Jpeg)
                    tmp.Dispose()
                    ' SensorChanged(True) is raised once per motion phase, not for every saved
                    ' snapshot.
                    If Not m_CompareTrigger Then
                        RaiseEvent SensorChanged(Me, True)
                        m_CompareTrigger = True
                    End If
                Else
                    ' The first tick below the threshold after motion reports
                    ' SensorChanged(False).
                    If m_CompareTrigger Then
                        RaiseEvent SensorChanged(Me, False)
                        m_CompareTrigger = False
                    End If
                End If

            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fetches one image with the camera credentials and TimeOut, keeping the previous frame as
    ''' m_ImageOld before replacing m_Image.
    ''' </summary>
    Private Sub responseImageThread(Url As Object)

        Try

            Dim req As HttpWebRequest = WebRequest.Create(Url.ToString())
            req.Credentials = New NetworkCredential(User, Pwd)
            req.Timeout = TimeOut
            ' The whole body is buffered and the stream is left open, because GDI+ needs the
            ' source stream for as long as the image created from it exists.
            Dim ms As New MemoryStream()
            Using resp As HttpWebResponse = req.GetResponse()
                resp.GetResponseStream().CopyTo(ms)
            End Using
            ms.Position = 0

            If Not IsNothing(m_Image) Then m_ImageOld = m_Image.Clone()
            m_Image = Image.FromStream(ms)

        Catch ex As WebException
            ' HTTP failures and timeouts are not passed to storeException; the response is closed
            ' and the frame stays unchanged.
            Dim t = ex.Message
            If ex.Response IsNot Nothing Then ex.Response.Close()
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

#Region "Threads"

    ''' <summary>
    ''' Drops finished threads before adding the new one so the list only grows with live fetches;
    ''' it walks backwards so RemoveAt doesn't shift entries not yet checked.
    ''' </summary>
    Private Sub addThread(ByRef t As Thread)

        Try

            For i = m_threads.Count - 1 To 0 Step -1
                If Not m_threads(i).IsAlive Then m_threads.RemoveAt(i)
            Next

            m_threads.Add(t)

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Calls Abort on every thread still in the list.
    ''' </summary>
    Public Sub AbortThreads()

        Try

            For i = m_threads.Count - 1 To 0 Step -1
                m_threads(i).Abort()
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Applies a drag at pt to a path. With an active point, it moves that point and rebuilds the
    ''' polygon; otherwise it replaces pa with the mouse-down snapshot shifted by the mouse offset.
    ''' The caller's Path property receives the new path through ByRef.
    ''' </summary>
    Private Sub editPath(ByRef pa As GraphicsPath, isLicht As Boolean, pt As Point)

        Try

            If m_ActivPoint >= 0 Then

                Dim p As List(Of PointF) = pa.PathPoints.ToList
                ' Break the object, if we mouse down on a point marker
                Dim backPointX As Integer = pt.X
                Dim backPointY As Integer = pt.Y

                ' Neighbour indices wrap around, so point 0's previous neighbour is the last
                ' point.
                Dim activMinusOnePoint As Integer = m_ActivPoint - 1
                Dim activPlusOnePoint As Integer = m_ActivPoint + 1

                If activMinusOnePoint < 0 Then activMinusOnePoint = pa.PointCount - 1
                If activPlusOnePoint > pa.PointCount - 1 Then activPlusOnePoint = 0

                If isLicht Then

                    ' Rechteck bewegen
                    Select Case m_ActivPoint

                        ' Assumes AddRectangle's order (0 top-left, 1 top-right, 2 bottom-right, 3
                        ' bottom-left): moving corner 0 sets point 1's Y and point 3's X, so the
                        ' shape stays an axis-aligned rectangle.
                        Case 0, 2
                            p(activPlusOnePoint) = New Point(p(activPlusOnePoint).X, backPointY)
                            p(activMinusOnePoint) = New Point(backPointX, p(activMinusOnePoint).Y)

                        Case 1, 3
                            p(activPlusOnePoint) = New Point(backPointX, p(activPlusOnePoint).Y)
                            p(activMinusOnePoint) = New Point(p(activMinusOnePoint).X, backPointY)

                    End Select

                Else

                    ' Snap, bringt es nur bei der Watch
                    If Not Control.ModifierKeys = Keys.Alt Then

                        ' Wenn ein Punkt durch den anderen Punkt überdeckt, 
                        ' dann den Wert "Y" vom anderen Punkt annehmen, 
                        If Math.Abs(p(activMinusOnePoint).X - pt.X) < 10 Then
                            ' Unless Alt is held, a coordinate within 10 px of a neighbour's snaps
                            ' to it, e.g. X 95 next to a neighbour at 100 becomes 100; the next
                            ' neighbour is checked last and wins.
                            backPointX = p(activMinusOnePoint).X
                        End If
                        If Math.Abs(p(activMinusOnePoint).Y - pt.Y) < 10 Then
                            backPointY = p(activMinusOnePoint).Y
                        End If

                        If Math.Abs(p(activPlusOnePoint).X - pt.X) < 10 Then
                            backPointX = p(activPlusOnePoint).X
                        End If
                        If Math.Abs(p(activPlusOnePoint).Y - pt.Y) < 10 Then
                            backPointY = p(activPlusOnePoint).Y
                        End If

                    End If

                End If

                ' The new point is truncated to whole pixels through Point.
                p(m_ActivPoint) = New Point(backPointX, backPointY)
                ' Resetting and re-adding mutates the path object in place, so the overlay's Path
                ' shows the change without reassignment.
                pa.Reset()
                pa.AddPolygon(p.ToArray())

            Else

                Dim newMatrix As New System.Drawing.Drawing2D.Matrix
                Dim newObjectPath As GraphicsPath
                ' The offset is always measured from the press position, applied to the snapshot:
                ' press at (50,50), move to (60,45) shifts the original by (10,−5), however many
                ' moves came between.
                newMatrix.Translate(pt.X - m_mouseDownPos.X, pt.Y - m_mouseDownPos.Y)
                newObjectPath = m_oldObjectPath.Clone()
                newObjectPath.Transform(newMatrix)
                pa = newObjectPath.Clone()
                newObjectPath.Dispose()
                newMatrix.Dispose()

            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Linear interpolation from pt1 to pt2: pos 0 gives pt1, pos 1 gives pt2, and pos 0.25 between
    ''' (0,0) and (0,200) gives (0,50).
    ''' </summary>
    Private Function getMidPoint(pt1 As PointF, pt2 As PointF, pos As Single) As PointF

        Try

            Dim diffX = pt2.X - pt1.X
            Dim diffY = pt2.Y - pt1.Y

            Return New PointF(pt1.X + diffX * pos, pt1.Y + diffY * pos)

        Catch ex As Exception
            storeException(ex)
            Return New PointF(0, 0)
        End Try

    End Function

    ''' <summary>
    ''' Draws txt centred in box and shifted by yOffset: for a box from x 100 to 200 and a text 40
    ''' px wide, x is (100+200−40)/2 = 130.
    ''' </summary>
    Private Sub DrawObjectStrings(ByRef g As Graphics, box As RectangleF, txt As String, opa As Integer, Optional yOffset As Integer = 0)

        Try

            Dim size As SizeF = g.MeasureString(txt, m_font)
            Dim x As PointF = New PointF((box.Left + box.Right - size.Width) / 2, ((box.Top + box.Bottom - size.Height) / 2) + yOffset)
            g.DrawString(txt, m_font, New SolidBrush(Color.FromArgb(opa, Color.White)), x)

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Target for the camera's /status JSON; Json.NET maps its fields by matching property names.
    ''' </summary>
    Private Class clCamProperties

        Public Property lamp As Boolean
        Public Property autolamp As Boolean
        Public Property framesize As Integer
        Public Property quality As Integer
        Public Property brightness As Integer
        Public Property contrast As Integer
        Public Property sharpness As Integer
        Public Property special_effect As Integer
        Public Property vflip As Boolean ' vertical flip
        Public Property hmirror As Boolean ' horizontal mirror(left<->right)
        Public Property cam_name As String
        Public Property rotate As Integer
        Public Property stream_url As String

    End Class

    ''' <summary>
    ''' Reads the camera's /status page and keeps the parsed settings in m_CamProperty; any failure,
    ''' including a host that doesn't answer, goes to storeException.
    ''' </summary>
    Private Async Sub getDeviceStatus(host As String)

        Try

            If host.Trim = "" Then Exit Sub

            Using client As HttpClient = New HttpClient()

                ' The status URL is built from the host alone, without the port or path of the
                ' stream URL.
                Dim responseString = Await client.GetStringAsync($"http://{host}/status")

                ' A first pass reads only a Device field; the full settings are parsed only when
                ' that field is present.
                Dim Dev = JsonConvert.DeserializeAnonymousType(responseString, New With {.Device = ""})
                If Not Dev Is Nothing Then
                    If Not Dev.Device Is Nothing Then
                        Dim t1 = JsonConvert.DeserializeObject(Of clCamProperties)(responseString)
                        If Not t1 Is Nothing Then m_CamProperty = t1
                    End If
                End If

            End Using

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

End Class
