Imports System.Drawing.Drawing2D
Imports System.Globalization

''' <summary>
''' One recorded point of a graph: TC is the time as OLE Automation date (days), Value the reading
''' (an actor records 1 for on, 0 for off).
''' </summary>
Public Class clGraphData
    Public Property TC As Double
    Public Property Value As Single
End Class

''' <summary>
''' Time diagram of recorded sensor and actor values, drawn by the control itself. Graphs are kept
''' sorted by name (like the graph list of frmDiagramm, which uses the index of this list). A value
''' is recorded when it changes, and a graph holds its value until the next point, so lines are drawn
''' as steps. Drag pans the time axis, the mouse wheel zooms; with Measuring on, a drag marks a range
''' whose values are summed up; a click on a line makes its graph the active one.
''' </summary>
Public Class csDiagramm
    Inherits UserControl

    ''' <summary>
    ''' Holds the settings and the points of one graph. GraphDataAdd keeps the points in Data in
    ''' ascending TC order. csDiagramm changes them only under a SyncLock on m_Graphs, the single
    ''' lock shared by all graphs.
    ''' </summary>
    Public Class clGraph
        Public Property Name As String = ""
        Public Property Typ As eSourceTyp = eSourceTyp.Sensor
        Public Property Source As String = ""
        Public Property Color As Color = Color.White
        Public Property SensorFunktion As eSensorFunktion = eSensorFunktion.Analog
        Public Property Visible As Boolean = True
        ''' <summary>
        ''' Days the data are kept.
        ''' </summary>
        Public Property RecordTime As Integer = 7
        ''' <summary>
        ''' The list reference never changes, only its content, so code holding it keeps seeing the
        ''' current points.
        ''' </summary>
        Friend ReadOnly Data As New List(Of clGraphData)

        Public ReadOnly Property DataCount As Integer
            Get
                Return Data.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0..DataCount-1 returns Nothing instead of throwing; for example,
        ''' getData(DataCount) gives Nothing.
        ''' </summary>
        Public Function getData(i As Integer) As clGraphData
            If i < 0 OrElse i >= Data.Count Then Return Nothing
            Return Data(i)
        End Function
    End Class

    ''' <summary>
    ''' Carries the index of the active graph (-1 for none) and that graph's point count.
    ''' </summary>
    Public Event ActivGraphChanged(ActivGraph As Integer, DataCount As Integer)
    Public Event GraphListChanged(GraphNameList As List(Of String))
    Public Event SaveSingleGraphData(Graph As clGraph)
    Public Event MeasuringCancel()

    ''' <summary>
    ''' The diagram is painted on this docked picture box, and all mouse handling is done on it as
    ''' well.
    ''' </summary>
    Friend WithEvents PicGraph As New PictureBox With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' sortGraphs keeps this list sorted by name, so an index into it is valid only until the next
    ''' add, remove or rename.
    ''' </summary>
    Private ReadOnly m_Graphs As New List(Of clGraph)
    Private m_ActivGraph As Integer = -1
    Private m_Measuring As Boolean
    ''' <summary>
    ''' Start and end of the measured range in days; NaN means no range is marked.
    ''' </summary>
    Private m_MeasureFrom As Double = Double.NaN
    Private m_MeasureTo As Double = Double.NaN
    Private m_MouseDown As Point
    ''' <summary>
    ''' (-1,-1) lies outside any m_Plot, so no cursor line is drawn before the first mouse move.
    ''' </summary>
    Private m_MousePos As Point = New Point(-1, -1)
    Private m_Dragging As Boolean
    ''' <summary>
    ''' Set once the mouse has moved more than 2 pixels sideways during a press; this is how a drag
    ''' is told from a click.
    ''' </summary>
    Private m_Moved As Boolean
    ''' <summary>
    ''' The plot area of the last drawing. The mouse handlers convert pixels to time with it, so
    ''' they rely on a paint having run first.
    ''' </summary>
    Private m_Plot As Rectangle

    Public Property GraphLineWidth As Integer = 1
    ''' <summary>
    ''' Pan offset in pixels, added to the x of every time. limitPosX keeps it between the negative
    ''' overhang width and 0.
    ''' </summary>
    Public Property GraphPosX As Long
    ''' <summary>
    ''' At 1, all recorded days fit the plot width; the mouse wheel keeps the value between 1 and
    ''' 250.
    ''' </summary>
    Public Property Zoom As Single = 1
    Public Property LabelSize As Integer = 10
    Public Property FontBold As Boolean
    Public Property RedrawEnabled As Boolean = True
    Public Property ShowWorldView As Boolean = True

    Private m_showDetail As Boolean
    Public Property showDetail As Boolean
        Get
            Return m_showDetail
        End Get
        Set(value As Boolean)
            m_showDetail = value
            PicGraph.Invalidate()
        End Set
    End Property

    Private m_showMinMax As Boolean
    Public Property showMinMax As Boolean
        Get
            Return m_showMinMax
        End Get
        Set(value As Boolean)
            m_showMinMax = value
            PicGraph.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Every set, even to the same value, clears the marked range and repaints.
    ''' </summary>
    Public Property Measuring As Boolean
        Get
            Return m_Measuring
        End Get
        Set(value As Boolean)
            m_Measuring = value
            m_MeasureFrom = Double.NaN
            m_MeasureTo = Double.NaN
            PicGraph.Invalidate()
        End Set
    End Property

    Public Sub New()
        Controls.Add(PicGraph)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

#Region "Graph list"
    Public ReadOnly Property GraphCount As Integer
        Get
            Return m_Graphs.Count
        End Get
    End Property

    Private Function getGraph(i As Integer) As clGraph
        Return m_Graphs(i)
    End Function

    Private Sub sortGraphs()
        ' The active graph is remembered by reference, because sorting can move it to another
        ' index.
        Dim act As clGraph = If(m_ActivGraph >= 0 AndAlso m_ActivGraph < m_Graphs.Count, m_Graphs(m_ActivGraph), Nothing)
        SyncLock m_Graphs
            ' The graphs are sorted into a new list and copied back, so the list object that
            ' serves as the lock stays the same.
            Dim sorted = m_Graphs.OrderBy(Function(g) g.Name, StringComparer.CurrentCultureIgnoreCase).ToList
            m_Graphs.Clear()
            m_Graphs.AddRange(sorted)
        End SyncLock
        ' IndexOf finds the same object again. For example, an active "Pump" at index 0 is at
        ' index 2 once "Boiler" and "Light" have been added.
        m_ActivGraph = If(act Is Nothing, -1, m_Graphs.IndexOf(act))
        ' The names are sent in the new order, so their positions match the indices in m_Graphs.
        RaiseEvent GraphListChanged(m_Graphs.Select(Function(g) g.Name).ToList)
        PicGraph.Invalidate()
    End Sub

    ''' <summary>
    ''' Names are not checked for duplicates, and lookups by name elsewhere take the first match.
    ''' </summary>
    Public Sub GraphAdd(Graph As clGraph)
        Try
            SyncLock m_Graphs
                m_Graphs.Add(Graph)
            End SyncLock
            sortGraphs()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub GraphRemove(Name As String)
        Try
            Dim i As Integer = m_Graphs.FindIndex(Function(g) g.Name = Name)
            If i < 0 Then Exit Sub
            SyncLock m_Graphs
                m_Graphs.RemoveAt(i)
            End SyncLock
            ' The active index is corrected for the removed entry before sortGraphs, which reads
            ' m_ActivGraph to keep the active graph by reference. For example, active 3 with 1
            ' removed becomes 2.
            If m_ActivGraph = i Then
                m_ActivGraph = -1
            ElseIf m_ActivGraph > i Then
                m_ActivGraph -= 1
            End If
            sortGraphs()
            ' Raised even when the active graph is unchanged, reporting 0 points when none is
            ' active.
            RaiseEvent ActivGraphChanged(m_ActivGraph, If(m_ActivGraph < 0, 0, m_Graphs(m_ActivGraph).DataCount))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Renaming re-sorts the list, so the graph may be at another index right after the set.
    ''' </summary>
    Public Property GraphName(i As Integer) As String
        Get
            Return getGraph(i).Name
        End Get
        Set(value As String)
            getGraph(i).Name = value
            sortGraphs()
        End Set
    End Property

    Public Property GraphSource(i As Integer) As String
        Get
            Return getGraph(i).Source
        End Get
        Set(value As String)
            getGraph(i).Source = value
        End Set
    End Property

    Public Property GraphColor(i As Integer) As Color
        Get
            Return getGraph(i).Color
        End Get
        Set(value As Color)
            getGraph(i).Color = value
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property GraphVisible(i As Integer) As Boolean
        Get
            Return getGraph(i).Visible
        End Get
        Set(value As Boolean)
            getGraph(i).Visible = value
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property GraphTyp(i As Integer) As eSourceTyp
        Get
            Return getGraph(i).Typ
        End Get
        Set(value As eSourceTyp)
            getGraph(i).Typ = value
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property GraphFunktion(i As Integer) As eSensorFunktion
        Get
            Return getGraph(i).SensorFunktion
        End Get
        Set(value As eSensorFunktion)
            getGraph(i).SensorFunktion = value
        End Set
    End Property

    Public ReadOnly Property SensorTyp(i As Integer) As eSensorFunktion
        Get
            Return getGraph(i).SensorFunktion
        End Get
    End Property

    ''' <summary>
    ''' Tarif number of the source sensor (index into the kWh prices), -1 for none.
    ''' </summary>
    Public ReadOnly Property Tarif(i As Integer) As Integer
        Get
            ' Only a sensor graph can have a tariff; an actor graph, or a source for which
            ' getSensor returns Nothing, gives ePowerTarif.none.
            If getGraph(i).Typ <> eSourceTyp.Sensor Then Return ePowerTarif.none
            Dim s As clDalmeRex_Sensor = getSensor(getGraph(i).Source)
            Return If(s Is Nothing, ePowerTarif.none, s.Tarif)
        End Get
    End Property

    Public Property RecordTime(i As Integer) As Integer
        Get
            Return getGraph(i).RecordTime
        End Get
        Set(value As Integer)
            getGraph(i).RecordTime = value
        End Set
    End Property

    Public Function getActivGraph() As Integer
        Return m_ActivGraph
    End Function

    Public Sub setActivGraph(Name As String)
        ' An unknown name gives -1, which leaves no graph active; the event then reports 0 points.
        m_ActivGraph = m_Graphs.FindIndex(Function(g) g.Name = Name)
        RaiseEvent ActivGraphChanged(m_ActivGraph, If(m_ActivGraph < 0, 0, m_Graphs(m_ActivGraph).DataCount))
        PicGraph.Invalidate()
    End Sub
#End Region

#Region "Data"
    Public Sub GraphDataAdd(Graph As clGraph, Time As Double, Value As Boolean)
        ' An actor state is stored as 1 or 0, so on/off graphs use the same numeric path as
        ' sensors.
        GraphDataAdd(Graph, Time, If(Value, 1.0F, 0.0F))
    End Sub

    ''' <summary>
    ''' Inserts a point in time order; a point at the same time replaces the old one.
    ''' </summary>
    Public Sub GraphDataAdd(Graph As clGraph, Time As Double, Value As Single)
        Try
            SyncLock m_Graphs
                Dim d As List(Of clGraphData) = Graph.Data
                ' The search runs backwards from the end. Points normally arrive in time order, so
                ' the loop stops at once and the insert becomes an append.
                Dim i As Integer = d.Count
                While i > 0 AndAlso d(i - 1).TC > Time
                    i -= 1
                End While
                ' Example: with TCs 1, 2, 4, Time 3 stops i at 2 and inserts between 2 and 4. Time
                ' 2 also stops at i = 2, finds d(1).TC = 2 and replaces that value, so times stay
                ' unique.
                If i > 0 AndAlso d(i - 1).TC = Time Then
                    d(i - 1).Value = Value
                Else
                    d.Insert(i, New clGraphData With {.TC = Time, .Value = Value})
                End If
            End SyncLock
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the current value of a sensor or the state of an actor in every graph fed by it, when
    ''' it differs from the last point; data older than the record time are dropped.
    ''' </summary>
    Public Sub GraphDataAddNow(AktorOrSensor As Object)
        Try
            Dim Name As String, Typ As eSourceTyp, Value As Single
            ' Only sensors and actors are recorded; any other object returns without a change.
            If TypeOf AktorOrSensor Is clDalmeRex_Sensor Then
                Dim s As clDalmeRex_Sensor = CType(AktorOrSensor, clDalmeRex_Sensor)
                Name = s.Name : Typ = eSourceTyp.Sensor : Value = s.Value
            ElseIf TypeOf AktorOrSensor Is clDalmeRex_Aktor Then
                Dim a As clDalmeRex_Aktor = CType(AktorOrSensor, clDalmeRex_Aktor)
                Name = a.Name : Typ = eSourceTyp.Aktor : Value = If(a.State, 1.0F, 0.0F)
            Else
                Exit Sub
            End If
            ' All graphs fed by this source get one shared time stamp, so their points line up.
            Dim tNow As Double = Now.ToOADate
            For i As Integer = 0 To m_Graphs.Count - 1
                Dim g As clGraph = m_Graphs(i)
                ' A graph is fed only when both its type and its source name match.
                If g.Typ <> Typ OrElse g.Source <> Name Then Continue For
                ' A value is stored only if it differs from the last point, since each value is
                ' held until the next point.
                If g.Data.Count > 0 AndAlso g.Data(g.Data.Count - 1).Value = Value Then Continue For
                GraphDataAdd(g, tNow, Value)
                ' Cleaning on every stored point keeps each graph within its record time without a
                ' separate timer.
                cleanGraph(g.Name)
                ' Only the active graph's new count is reported.
                If i = m_ActivGraph Then RaiseEvent ActivGraphChanged(i, g.DataCount)
            Next
            ' With RedrawEnabled off, points are still stored, but no repaint is requested.
            If RedrawEnabled Then PicGraph.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the points before the record time (the last of them moves to its start, so the value
    ''' held then is kept) and repeated values.
    ''' </summary>
    Public Sub cleanGraph(Name As String)
        Try
            Dim g As clGraph = m_Graphs.Find(Function(x) x.Name = Name)
            If g Is Nothing Then Exit Sub
            ' At least one day is kept, even for a RecordTime of 0 or less; RecordTime 7 gives now
            ' minus 7 days.
            Dim tMin As Double = Now.AddDays(-Math.Max(1, g.RecordTime)).ToOADate
            SyncLock m_Graphs
                Dim d As List(Of clGraphData) = g.Data
                ' n is the index of the last point before tMin. Removing the n points ahead of it
                ' keeps that point, which holds the value at tMin. For example, TCs 1, 2, 3, 9
                ' with tMin 5 give n = 2: points 1 and 2 go, and 3 stays and is moved to 5.
                Dim n As Integer = d.FindLastIndex(Function(p) p.TC < tMin)
                If n > 0 Then d.RemoveRange(0, n)
                ' A lone remaining point keeps its own time; otherwise the graph starts exactly at
                ' the record limit.
                If d.Count > 1 AndAlso d(0).TC < tMin Then d(0).TC = tMin
                ' The loop runs backwards so RemoveAt does not shift the indices still to be
                ' checked. Of each run of equal values only the first point stays, which preserves
                ' the step shape.
                For i As Integer = d.Count - 1 To 1 Step -1
                    If d(i).Value = d(i - 1).Value Then d.RemoveAt(i)
                Next
            End SyncLock
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Function getFirstRecordTime() As Double
        ' Starting at now means that with no data the result is now, and a point later than now
        ' cannot move it.
        Dim t As Double = Now.ToOADate
        SyncLock m_Graphs
            For Each g As clGraph In m_Graphs
                If g.Data.Count > 0 Then t = Math.Min(t, g.Data(0).TC)
            Next
        End SyncLock
        Return t
    End Function

    Public Function getLastRecordTime() As Double
        ' MinValue marks that no graph has data, in which case now is returned.
        Dim t As Double = Double.MinValue
        SyncLock m_Graphs
            For Each g As clGraph In m_Graphs
                If g.Data.Count > 0 Then t = Math.Max(t, g.Data(g.Data.Count - 1).TC)
            Next
        End SyncLock
        Return If(t = Double.MinValue, Now.ToOADate, t)
    End Function

    ''' <summary>
    ''' Axis of a graph: whole-numbered Ymin and Ymax around its values with Ycnt grid lines; an actor
    ''' always gets 0..1.
    ''' </summary>
    Private Sub calcYAxis(g As clGraph, ByRef yMin As Single, ByRef yMax As Single, ByRef yCnt As Integer)
        ' Actors skip the data scan, because on/off always fits 0..1 with two grid lines.
        If g.Typ = eSourceTyp.Aktor Then
            yMin = 0 : yMax = 1 : yCnt = 2
            Return
        End If
        Dim lo As Single = Single.MaxValue, hi As Single = Single.MinValue
        SyncLock m_Graphs
            For Each p As clGraphData In g.Data
                If p.Value < lo Then lo = p.Value
                If p.Value > hi Then hi = p.Value
            Next
        End SyncLock
        ' With no points, lo stays above hi; the axis then falls back to 0..1.
        If lo > hi Then lo = 0 : hi = 1
        ' A range below 1 counts as 1, so the step is never below 1 and a constant value still
        ' gets an axis.
        Dim range As Double = Math.Max(hi - lo, 1)
        ' The step is the first of 1, 2, 5 or 10 times a power of ten that reaches a fifth of the
        ' range, giving about five intervals.
        Dim rough As Double = range / 5
        Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(rough)))
        Dim stp As Double = mag
        For Each f As Double In {1, 2, 5, 10}
            stp = f * mag
            If stp >= rough Then Exit For
        Next
        ' Example: values from 12.3 to 47.8 give range 35.5, rough 7.1, mag 1 and step 10, so yMin
        ' is 10, yMax is 50 and yCnt is 5.
        stp = Math.Max(1, Math.Round(stp))
        yMin = CSng(Math.Floor(lo / stp) * stp)
        yMax = CSng(Math.Ceiling(hi / stp) * stp)
        ' A constant value such as 5 gives yMin = yMax = 5. The axis is widened to 5..6, so
        ' Value2Y never divides by zero.
        If yMax <= yMin Then yMax = CSng(yMin + stp)
        yCnt = CInt((yMax - yMin) / stp) + 1
    End Sub

    ''' <summary>
    ''' Each of Ymin, Ymax and Ycnt recomputes the whole axis by scanning all points of the graph.
    ''' </summary>
    Public ReadOnly Property Ymin(i As Integer) As Single
        Get
            Dim lo, hi As Single, n As Integer
            calcYAxis(getGraph(i), lo, hi, n)
            Return lo
        End Get
    End Property

    Public ReadOnly Property Ymax(i As Integer) As Single
        Get
            Dim lo, hi As Single, n As Integer
            calcYAxis(getGraph(i), lo, hi, n)
            Return hi
        End Get
    End Property

    Public ReadOnly Property Ycnt(i As Integer) As Integer
        Get
            Dim lo, hi As Single, n As Integer
            calcYAxis(getGraph(i), lo, hi, n)
            Return n
        End Get
    End Property

    ''' <summary>
    ''' The points of the last day of a graph (for the house view), with its axis and colour.
    ''' </summary>
    Public Function getGraphDataByName(Name As String, ByRef minVal As Integer, ByRef maxVal As Integer, ByRef col As Color) As List(Of clGraphData)
        Dim ret As New List(Of clGraphData)
        Try
            Dim g As clGraph = m_Graphs.Find(Function(x) x.Name = Name)
            ' For an unknown name an empty list is returned, and the ByRef values are left as they
            ' came in.
            If g Is Nothing Then Return ret
            Dim lo, hi As Single, n As Integer
            calcYAxis(g, lo, hi, n)
            ' The axis ends are whole numbers because the step is whole and at least 1, so CInt
            ' loses nothing.
            minVal = CInt(lo) : maxVal = CInt(hi) : col = g.Color
            Dim tFrom As Double = Now.AddDays(-1).ToOADate
            SyncLock m_Graphs
                ' Copies of the points are returned, so the caller can read them outside the lock
                ' while recording goes on.
                ret.AddRange(g.Data.Where(Function(p) p.TC >= tFrom).Select(Function(p) New clGraphData With {.TC = p.TC, .Value = p.Value}))
            End SyncLock
        Catch ex As Exception
            storeException(ex)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' "time,value,time,value,..." of graph i between tFrom and tTo (days), with a dot as decimal
    ''' separator; the value held at tFrom starts the list.
    ''' </summary>
    Public Function getGraphDataHTMLString(i As Integer, tFrom As Double, tTo As Double) As String
        Dim sb As New System.Text.StringBuilder
        Try
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            SyncLock m_Graphs
                Dim d As List(Of clGraphData) = getGraph(i).Data
                ' The last point before tFrom holds the value at tFrom and is written with tFrom
                ' as its time. For example, points (1, 3) and (5, 4) with tFrom 2 and tTo 6 give
                ' "2,3,5,4".
                Dim first As Integer = d.FindLastIndex(Function(p) p.TC < tFrom)
                If first >= 0 Then sb.Append(tFrom.ToString("0.######", inv) & "," & d(first).Value.ToString("0.####", inv))
                For Each p As clGraphData In d.Where(Function(x) x.TC >= tFrom AndAlso x.TC <= tTo)
                    ' A comma is added only after something has been written, so the string never
                    ' starts with one.
                    If sb.Length > 0 Then sb.Append(",")
                    sb.Append(p.TC.ToString("0.######", inv) & "," & p.Value.ToString("0.####", inv))
                Next
            End SyncLock
        Catch ex As Exception
            storeException(ex)
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Saves the data of every graph: its Data key is rebuilt by the SaveSingleGraphData handler.
    ''' </summary>
    Public Sub writeRegDiagramData(showIt As Boolean)
        Try
            ' ToArray iterates over a copy, so a handler that changes m_Graphs does not break the
            ' loop.
            For Each g As clGraph In m_Graphs.ToArray
                If showIt Then setStartUpList("Sichere Graph " & g.Name, 0.2)
                ' When either flag blocks the delete, the save event is still raised for the
                ' graph.
                If SaveSettingsEnabled AndAlso Not SystemBoot Then deleteRegistryKey("Diagramm\" & g.Name & "\Data")
                RaiseEvent SaveSingleGraphData(g)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
#End Region

#Region "Drawing"
    ''' <summary>
    ''' Recorded time in whole days (set by updateRange before drawing and mouse actions).
    ''' </summary>
    Private m_DataMin As Double
    Private m_DataMax As Double = 1

    Private Sub updateRange()
        ' The range spans whole days around all points; a first point at 10.3 and a last at 12.2
        ' give 10..13.
        m_DataMin = Math.Floor(getFirstRecordTime())
        ' The range is at least one day wide, so ScaleX never divides by zero.
        m_DataMax = Math.Max(Math.Ceiling(getLastRecordTime()), m_DataMin + 1)
    End Sub

    Private Function DataMin() As Double
        Return m_DataMin
    End Function

    Private Function DataMax() As Double
        Return m_DataMax
    End Function

    ''' <summary>
    ''' Pixels per day.
    ''' </summary>
    Private Function ScaleX() As Double
        ' Example: a plot 800 px wide showing 2 days at Zoom 1 gives 400 px per day, and Zoom 2
        ' gives 800.
        Return Math.Max(1, m_Plot.Width) / (m_DataMax - m_DataMin) * Zoom
    End Function

    Private Function Time2X(t As Double) As Single
        ' GraphPosX is 0 or negative, so panning shifts earlier times out to the left.
        Return CSng(m_Plot.Left + GraphPosX + (t - DataMin()) * ScaleX())
    End Function

    Private Function X2Time(x As Single) As Double
        ' This is the exact inverse of Time2X and turns mouse pixels into times.
        Return DataMin() + (x - m_Plot.Left - GraphPosX) / ScaleX()
    End Function

    Private Function Value2Y(v As Single, lo As Single, hi As Single) As Single
        ' lo maps to the bottom edge and hi to the top; calcYAxis keeps hi above lo.
        Return CSng(m_Plot.Bottom - (v - lo) / (hi - lo) * m_Plot.Height)
    End Function

    ''' <summary>
    ''' Value a graph holds at time t (NaN before its first point).
    ''' </summary>
    Private Function ValueAt(g As clGraph, t As Double) As Single
        SyncLock m_Graphs
            ' A value is held from its point until the next one, so the last point at or before t
            ' gives the value.
            Dim i As Integer = g.Data.FindLastIndex(Function(p) p.TC <= t)
            Return If(i < 0, Single.NaN, g.Data(i).Value)
        End SyncLock
    End Function

    Private Sub limitPosX()
        ' minPos is how far the full time range overhangs the plot, and at Zoom 1 it is 0, so no
        ' pan is possible. For example, an 800 px plot at Zoom 2 has 1600 px of data and a minPos
        ' of -800.
        Dim minPos As Long = CLng(Math.Min(0, m_Plot.Width - (DataMax() - DataMin()) * ScaleX()))
        GraphPosX = Math.Max(minPos, Math.Min(0, GraphPosX))
    End Sub

    Private Sub PicGraph_Paint(sender As Object, e As PaintEventArgs) Handles PicGraph.Paint
        Try
            drawDiagramm(e.Graphics, PicGraph.ClientSize)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Function getGraphImage() As Image
        ' Draws the same picture as on screen at the picture box size (at least 1×1) into a new
        ' bitmap on each call.
        Dim bmp As New Bitmap(Math.Max(1, PicGraph.Width), Math.Max(1, PicGraph.Height))
        Using gr As Graphics = Graphics.FromImage(bmp)
            drawDiagramm(gr, bmp.Size)
        End Using
        Return bmp
    End Function

    Private Sub drawDiagramm(gr As Graphics, size As Size)
        ' The label font is created for each drawing and disposed at the end.
        Dim lblFont As New Font(Font.FontFamily, Math.Max(6, LabelSize), If(FontBold, FontStyle.Bold, FontStyle.Regular))
        Dim fg As Color = ForeColor
        gr.Clear(BackColor)
        gr.SmoothingMode = SmoothingMode.AntiAlias
        Dim worldH As Integer = If(ShowWorldView, 12, 0)
        ' Margins are 55 px on the left for the value labels, 10 px on top, and 30 px below for
        ' the time labels plus the world view strip.
        m_Plot = New Rectangle(55, 10, Math.Max(10, size.Width - 65), Math.Max(10, size.Height - 40 - worldH))
        ' The range and pan limit are recomputed on every paint, so newly recorded days widen the
        ' axis at once.
        updateRange()
        limitPosX()
        ' With no valid active graph, the first graph supplies the axis and is drawn on top
        ' without being made active.
        Dim ag As Integer = If(m_ActivGraph >= 0 AndAlso m_ActivGraph < m_Graphs.Count, m_ActivGraph, If(m_Graphs.Count > 0, 0, -1))

        Using gridPen As New Pen(Color.FromArgb(80, fg)), fgBrush As New SolidBrush(fg)
            gr.DrawRectangle(gridPen, m_Plot)
            ' y grid and labels of the active graph
            If ag >= 0 Then
                Dim lo, hi As Single, n As Integer
                calcYAxis(m_Graphs(ag), lo, hi, n)
                For k As Integer = 0 To n - 1
                    ' The n lines are spread evenly from lo to hi; for example, 10..50 with n = 5
                    ' gives 10, 20, 30, 40, 50.
                    Dim v As Single = lo + (hi - lo) * k / Math.Max(1, n - 1)
                    Dim y As Single = Value2Y(v, lo, hi)
                    gr.DrawLine(gridPen, m_Plot.Left, y, m_Plot.Right, y)
                    Dim s As String = v.ToString("0.##")
                    gr.DrawString(s, lblFont, fgBrush, m_Plot.Left - 4 - gr.MeasureString(s, lblFont).Width, y - lblFont.Height / 2.0F)
                Next
            End If
            ' time grid: the smallest step with at least 80 px between the lines
            Dim steps() As Double = {1 / 288, 1 / 96, 1 / 24, 3 / 24, 6 / 24, 12 / 24, 1, 2, 7}
            ' The steps are 5 min, 15 min, 1, 3, 6 and 12 hours, then 1, 2 and 7 days. At 400 px
            ' per day, 3 hours give 50 px and 6 hours give 100, so 6 hours is chosen.
            Dim stp As Double = steps.FirstOrDefault(Function(x) x * ScaleX() >= 80)
            ' FirstOrDefault gives 0 when no step reaches 80 px, and the week step is used then.
            If stp = 0 Then stp = 7
            ' The first grid line is at the first whole multiple of the step at or right of the
            ' left plot edge.
            Dim t As Double = Math.Ceiling(X2Time(m_Plot.Left) / stp) * stp
            While Time2X(t) <= m_Plot.Right
                Dim x As Single = Time2X(t)
                gr.DrawLine(gridPen, x, m_Plot.Top, x, m_Plot.Bottom)
                ' Below one day the label is the clock time; otherwise it is the weekday and date.
                Dim s As String = DateTime.FromOADate(t).ToString(If(stp < 1, "HH:mm", "ddd dd.MM."))
                gr.DrawString(s, lblFont, fgBrush, x - gr.MeasureString(s, lblFont).Width / 2, m_Plot.Bottom + 2)
                t += stp
            End While

            ' the lines, the active one on top
            gr.SetClip(m_Plot)
            Dim tNow As Double = Now.ToOADate
            ' Graphs are drawn in index order except the active one, which comes last so it lies
            ' over the others.
            For Each i As Integer In Enumerable.Range(0, m_Graphs.Count).Where(Function(x) x <> ag).Concat(If(ag >= 0, New Integer() {ag}, New Integer() {}))
                Dim g As clGraph = m_Graphs(i)
                If Not g.Visible OrElse g.Data.Count = 0 Then Continue For
                Dim lo, hi As Single, n As Integer
                calcYAxis(g, lo, hi, n)
                Dim pts As New List(Of PointF)
                SyncLock m_Graphs
                    For k As Integer = 0 To g.Data.Count - 1
                        Dim x As Single = Time2X(g.Data(k).TC)
                        Dim y As Single = Value2Y(g.Data(k).Value, lo, hi)
                        ' A corner at the new x and the previous y is added before each point, so
                        ' the line runs flat and then jumps, showing the held value.
                        If pts.Count > 0 Then pts.Add(New PointF(x, pts(pts.Count - 1).Y))
                        pts.Add(New PointF(x, y))
                    Next
                End SyncLock
                ' The last value is held up to now, or up to the last point if that lies later.
                pts.Add(New PointF(Math.Max(Time2X(tNow), pts(pts.Count - 1).X), pts(pts.Count - 1).Y))
                ' The active line is drawn one pixel thicker than the others.
                Using p As New Pen(g.Color, GraphLineWidth + If(i = ag, 1, 0))
                    If pts.Count > 1 Then gr.DrawLines(p, pts.ToArray)
                End Using
                ' Point dots are skipped for graphs with 2000 points or more.
                If i = ag AndAlso showDetail AndAlso g.Data.Count < 2000 Then
                    Using b As New SolidBrush(g.Color)
                        ' Even indices of pts are the data points and odd ones are the corners;
                        ' stopping at Count - 2 leaves out the tail that runs to now.
                        For k As Integer = 0 To pts.Count - 2 Step 2
                            gr.FillEllipse(b, pts(k).X - 2.5F, pts(k).Y - 2.5F, 5, 5)
                        Next
                    End Using
                End If
            Next
            ' The clip is removed so labels and the world view outside the plot can be drawn.
            gr.ResetClip()

            If ag >= 0 Then drawActivInfo(gr, m_Graphs(ag), lblFont, fgBrush)

            ' world view: all recorded time with the visible part
            If ShowWorldView Then
                Dim wv As New Rectangle(m_Plot.Left, size.Height - worldH - 2, m_Plot.Width, worldH)
                gr.DrawRectangle(gridPen, wv)
                Dim full As Double = (DataMax() - DataMin()) * ScaleX()
                ' The bar marks the visible part of all recorded time. A GraphPosX of -800 with
                ' 1600 px of data puts it half the strip to the right, and its width is the strip
                ' width divided by Zoom.
                Dim x0 As Single = CSng(wv.Left - GraphPosX / full * wv.Width)
                Using b As New SolidBrush(Color.FromArgb(100, fg))
                    gr.FillRectangle(b, x0, wv.Top + 1, CSng(Math.Max(2, m_Plot.Width / full * wv.Width)), wv.Height - 1)
                End Using
            End If
        End Using
        lblFont.Dispose()
    End Sub

    ''' <summary>
    ''' Min/max lines, the value under the mouse and the measured range of the active graph.
    ''' </summary>
    Private Sub drawActivInfo(gr As Graphics, g As clGraph, lblFont As Font, fgBrush As Brush)
        Dim lo, hi As Single, n As Integer
        calcYAxis(g, lo, hi, n)
        ' The time range currently visible at this pan and zoom.
        Dim tFrom As Double = X2Time(m_Plot.Left), tTo As Double = X2Time(m_Plot.Right)
        Dim vals As List(Of Single)
        SyncLock m_Graphs
            vals = g.Data.Where(Function(p) p.TC >= tFrom AndAlso p.TC <= tTo).Select(Function(p) p.Value).ToList
        End SyncLock
        Dim held As Single = ValueAt(g, tFrom)
        ' The value held into the left edge also counts, so a flat visible line still has a min
        ' and a max.
        If Not Single.IsNaN(held) Then vals.Add(held)

        If showMinMax AndAlso vals.Count > 0 Then
            Using p As New Pen(g.Color) With {.DashStyle = DashStyle.Dash}
                For Each v As Single In {vals.Min, vals.Max}
                    Dim y As Single = Value2Y(v, lo, hi)
                    gr.DrawLine(p, m_Plot.Left, y, m_Plot.Right, y)
                    ' Each label sits 50 px left of the right plot edge, just above its line.
                    gr.DrawString(v.ToString("0.##"), lblFont, fgBrush, m_Plot.Right - 50, y - lblFont.Height)
                Next
            End Using
        End If

        ' The cursor line and value readout appear only while the mouse is inside the plot.
        If showDetail AndAlso m_Plot.Contains(m_MousePos) Then
            Dim t As Double = X2Time(m_MousePos.X)
            Dim v As Single = ValueAt(g, t)
            Using p As New Pen(Color.FromArgb(120, g.Color))
                gr.DrawLine(p, m_MousePos.X, m_Plot.Top, m_MousePos.X, m_Plot.Bottom)
            End Using
            If Not Single.IsNaN(v) Then gr.DrawString(String.Format("{0:ddd dd.MM. HH:mm}  {1:0.##}", DateTime.FromOADate(t), v), lblFont, fgBrush, m_MousePos.X + 4, m_Plot.Top + 2)
        End If

        If Measuring AndAlso Not Double.IsNaN(m_MeasureFrom) AndAlso Not Double.IsNaN(m_MeasureTo) AndAlso m_MeasureFrom <> m_MeasureTo Then
            ' The range may have been dragged either way; t1 is always the earlier end.
            Dim t1 As Double = Math.Min(m_MeasureFrom, m_MeasureTo), t2 As Double = Math.Max(m_MeasureFrom, m_MeasureTo)
            Using b As New SolidBrush(Color.FromArgb(50, g.Color))
                gr.FillRectangle(b, Time2X(t1), m_Plot.Top, Time2X(t2) - Time2X(t1), m_Plot.Height)
            End Using
            ' time-weighted over the held values
            Dim area As Double = 0, mn As Single = Single.MaxValue, mx As Single = Single.MinValue
            ' The range starts with the value held at t1. If that is NaN (t1 before the first
            ' point), it is skipped in the sum.
            Dim pts As New List(Of clGraphData) From {New clGraphData With {.TC = t1, .Value = ValueAt(g, t1)}}
            SyncLock m_Graphs
                pts.AddRange(g.Data.Where(Function(p) p.TC > t1 AndAlso p.TC < t2))
            End SyncLock
            ' This end point only closes the last interval; its value is never read.
            pts.Add(New clGraphData With {.TC = t2})
            For k As Integer = 0 To pts.Count - 2
                Dim v As Single = pts(k).Value
                If Single.IsNaN(v) Then Continue For
                ' Each held value is multiplied by its duration in days; for example, 500 held for
                ' 0.5 day adds 250.
                area += v * (pts(k + 1).TC - pts(k).TC)
                mn = Math.Min(mn, v) : mx = Math.Max(mx, v)
            Next
            Dim lines As New List(Of String) From {"Zeitraum: " & TimeSpan.FromDays(t2 - t1).ToString("d\.hh\:mm")}
            If g.SensorFunktion = eSensorFunktion.Power OrElse g.SensorFunktion = eSensorFunktion.Power3P Then
                ' The area is in value·days, so times 24 gives value·hours, and dividing by 1000
                ' gives kilo-units as the kWh label reads. For example, an area of 250 gives 6
                ' kWh, and over 0.5 day an average of 0.5 kW.
                Dim kWh As Double = area * 24 / 1000
                ' Tarif is looked up by index, so IndexOf supplies g's current position.
                Dim tf As Integer = Tarif(m_Graphs.IndexOf(g))
                lines.Add(String.Format("Verbrauch: {0:0.00} kWh", kWh))
                ' Costs are shown only when the tariff is a valid index into KiloWattStundenPreis.
                If tf >= 0 AndAlso tf < KiloWattStundenPreis.Length Then lines.Add(String.Format("Kosten: {0:0.00} €", kWh * KiloWattStundenPreis(tf)))
                lines.Add(String.Format("Durchschnitt: {0:0.00} kW", area / (t2 - t1) / 1000))
            ElseIf mn <= mx Then
                lines.Add(String.Format("Max-Wert: {0:0.0}", mx))
                lines.Add(String.Format("Min-Wert: {0:0.0}", mn))
                lines.Add(String.Format("Durchschnitt: {0:0.0}", area / (t2 - t1)))
            End If
            ' The text block starts at the left end of the marked range.
            gr.DrawString(String.Join(vbCrLf, lines), lblFont, fgBrush, Time2X(t1) + 4, m_Plot.Top + 4)
        End If
    End Sub
#End Region

#Region "Mouse"
    Private Sub PicGraph_MouseDown(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseDown
        ' The right button only ends measuring and starts no drag.
        If e.Button = MouseButtons.Right Then
            If Measuring Then
                Measuring = False
                RaiseEvent MeasuringCancel()
            End If
            Exit Sub
        End If
        ' The range is refreshed before X2Time so the measured start matches the current data.
        updateRange()
        m_MouseDown = e.Location
        m_Dragging = True
        m_Moved = False
        If Measuring Then
            m_MeasureFrom = X2Time(e.X)
            m_MeasureTo = m_MeasureFrom
        End If
    End Sub

    Private Sub PicGraph_MouseMove(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseMove
        Try
            ' Until the mouse has moved more than 2 px sideways, the press still counts as a click
            ' for MouseUp.
            If m_Dragging AndAlso Math.Abs(e.X - m_MouseDown.X) > 2 Then m_Moved = True
            If m_Dragging AndAlso m_Moved Then
                If Measuring Then
                    m_MeasureTo = X2Time(e.X)
                Else
                    ' Pans by the movement since the last event, and limitPosX clamps the result
                    ' at the next paint.
                    GraphPosX += e.X - m_MousePos.X
                End If
            End If
            m_MousePos = e.Location
            ' Without a drag or the detail view, the position is stored but nothing repaints.
            If m_Dragging OrElse showDetail Then PicGraph.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub PicGraph_MouseUp(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseUp
        Try
            ' Only a left press released without sideways movement selects a graph; a drag never
            ' does.
            If m_Dragging AndAlso Not m_Moved AndAlso e.Button = MouseButtons.Left Then selectGraphAt(e.Location)
            m_Dragging = False
            PicGraph.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub PicGraph_MouseWheel(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseWheel, Me.MouseWheel
        Try
            updateRange()
            Dim t As Double = X2Time(e.X)
            ' Each wheel notch scales the zoom by 1.25 or 0.8, kept within 1..250.
            Zoom = CSng(Math.Max(1, Math.Min(250, Zoom * If(e.Delta > 0, 1.25, 0.8))))
            ' GraphPosX is solved from Time2X so that the time under the mouse stays at e.X after
            ' zooming.
            GraphPosX = CLng(e.X - m_Plot.Left - (t - DataMin()) * ScaleX())
            PicGraph.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub PicGraph_MouseEnter(sender As Object, e As EventArgs) Handles PicGraph.MouseEnter
        ' The picture box takes no focus, so the wheel goes to the control itself.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' A click near a visible line makes its graph the active one. The event is raised before the
    ''' index changes, so the graph list of the form follows (and calls setActivGraph).
    ''' </summary>
    Private Sub selectGraphAt(pt As Point)
        Dim t As Double = X2Time(pt.X)
        ' Lines more than 8 px away vertically from the click are ignored; the nearest one within
        ' that distance wins.
        Dim best As Integer = -1, bestDist As Single = 8
        For i As Integer = 0 To m_Graphs.Count - 1
            Dim g As clGraph = m_Graphs(i)
            If Not g.Visible Then Continue For
            Dim v As Single = ValueAt(g, t)
            ' A graph with no value at the clicked time, because the click is before its first
            ' point, cannot be hit.
            If Single.IsNaN(v) Then Continue For
            Dim lo, hi As Single, n As Integer
            calcYAxis(g, lo, hi, n)
            Dim dist As Single = Math.Abs(Value2Y(v, lo, hi) - pt.Y)
            If dist < bestDist Then best = i : bestDist = dist
        Next
        ' A miss, or a click on the line that is already active, changes nothing.
        If best < 0 OrElse best = m_ActivGraph Then Exit Sub
        RaiseEvent ActivGraphChanged(best, m_Graphs(best).DataCount)
        m_ActivGraph = best
        PicGraph.Invalidate()
    End Sub
#End Region

End Class
