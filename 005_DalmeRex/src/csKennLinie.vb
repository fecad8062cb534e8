Imports System.Drawing.Drawing2D

''' <summary>
''' Editor for a sensor characteristic curve (Kennlinie): a table of points (Digit = controller
''' input 0..1023, Wert = sensor value) beside a graph of the curve. The table is edited directly,
''' or text is dropped onto the control (from Excel or a text editor: one point per line, Digit and
''' Wert separated by tab, ";" or blanks). Dragging the graph hands the table out as such text.
''' </summary>
Public Class csKennLinie
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Upper end of the Digit axis; the graph maps Digit 0..1023 onto the full plot width.
    ''' </summary>
    Private Const DigitMax As Integer = 1023

    Private WithEvents dgv_Points As DataGridView
    Private WithEvents PicGraph As PictureBox

    ' variables
    '----------------------------------------------------------------
    Private m_BackgroundGradientAngle As Integer = 60
    Private m_BackgroundGradientStartColor As Color = Color.White
    Private m_BackgroundGradientEndColor As Color = Color.Gainsboro
    Private m_MouseDownPos As Point
    ''' <summary>
    ''' True while the PointList setter refills the grid, so the per-row change events do not each
    ''' repaint; the setter repaints once at the end.
    ''' </summary>
    Private m_Loading As Boolean

    '##########################################################################
    'Properties
    '##########################################################################

    ''' <summary>
    ''' The points of the table, in table order. Rows whose Digit or Wert is not a number are left
    ''' out. Setting it fills the table.
    ''' </summary>
    Friend Property PointList As List(Of clSensorKennLinienPunkt)
        Get
            ' The list is rebuilt from the grid cells on every read, so it always reflects the
            ' user's latest edits.
            Dim lst As New List(Of clSensorKennLinienPunkt)
            Try
                For Each row As DataGridViewRow In dgv_Points.Rows
                    If row.IsNewRow Then Continue For
                    Dim d, v As Single
                    ' Both cells must parse or the whole row is skipped; a half-filled row
                    ' therefore neither appears in the graph nor is dragged out.
                    If parseNumber(row.Cells(0).Value, d) And parseNumber(row.Cells(1).Value, v) Then
                        ' CInt rounds a fractional Digit to the nearest integer, halves to even:
                        ' 12.7 gives 13, 12.5 gives 12.
                        lst.Add(New clSensorKennLinienPunkt(CInt(d), v))
                    End If
                Next
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return lst
        End Get
        Set(value As List(Of clSensorKennLinienPunkt))
            Try
                m_Loading = True
                dgv_Points.Rows.Clear()
                If value IsNot Nothing Then
                    For Each p As clSensorKennLinienPunkt In value
                        ' The value is written in invariant culture so parseNumber reads it back
                        ' unchanged whatever the system locale.
                        dgv_Points.Rows.Add(p.Digit.ToString, p.Value.ToString(Globalization.CultureInfo.InvariantCulture))
                    Next
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            Finally
                m_Loading = False
            End Try
            ' Repaints even when filling the grid failed, so the graph shows whatever rows made it
            ' in.
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property BackgroundGradientAngle As Integer
        Get
            Return m_BackgroundGradientAngle
        End Get
        Set(value As Integer)
            m_BackgroundGradientAngle = value
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property BackgroundGradientStartColor As Color
        Get
            Return m_BackgroundGradientStartColor
        End Get
        Set(value As Color)
            m_BackgroundGradientStartColor = value
            PicGraph.Invalidate()
        End Set
    End Property

    Public Property BackgroundGradientEndColor As Color
        Get
            Return m_BackgroundGradientEndColor
        End Get
        Set(value As Color)
            m_BackgroundGradientEndColor = value
            PicGraph.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Empties table and graph.
    ''' </summary>
    Public Sub Clear()
        Try
            dgv_Points.Rows.Clear()
            PicGraph.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    '##########################################################################
    'Control events
    '##########################################################################

    Public Sub New()
        ' AllowDrop is set on both child controls because they cover the whole surface; their drag
        ' events go to the same handlers as the control's own.
        PicGraph = New PictureBox With {.Dock = DockStyle.Fill, .AllowDrop = True}
        dgv_Points = New DataGridView With {
            .Dock = DockStyle.Left,
            .Width = 170,
            .AllowUserToResizeRows = False,
            .RowHeadersWidth = 24,
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText,
            .AllowDrop = True}
        dgv_Points.Columns.Add("Digit", "Digit")
        dgv_Points.Columns.Add("Wert", "Wert")
        ' Set after the columns exist (Mono's grid fails on Fill without columns).
        dgv_Points.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' The Fill-docked graph is added before the left-docked grid so it only takes the space
        ' the 170 px grid leaves.
        Me.Controls.Add(PicGraph)
        Me.Controls.Add(dgv_Points)
        Me.Size = New Size(677, 349)
    End Sub

    Private Sub dgv_Points_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_Points.CellValueChanged
        ' Covers edits and rows typed into the new-row line; refills through PointList are
        ' repainted by the setter instead.
        If Not m_Loading Then PicGraph.Invalidate()
    End Sub

    Private Sub dgv_Points_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgv_Points.RowsRemoved
        If Not m_Loading Then PicGraph.Invalidate()
    End Sub

    Private Sub Me_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter, dgv_Points.DragEnter, PicGraph.DragEnter
        ' Only text can be dropped; any other data gets the None effect, which refuses the drop.
        If e.Data.GetDataPresent(DataFormats.Text) Or e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Me_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop, dgv_Points.DragDrop, PicGraph.DragDrop
        Try
            ' A drop onto the graph itself (our own drag) changes nothing.
            If sender Is PicGraph AndAlso e.Data.GetDataPresent(GetType(csKennLinie)) Then Exit Sub
            ' Unicode text is tried first; plain Text is the fallback for sources that offer only
            ' that.
            Dim txt As String = CStr(e.Data.GetData(DataFormats.UnicodeText))
            If txt Is Nothing Then txt = CStr(e.Data.GetData(DataFormats.Text))
            Dim lst As List(Of clSensorKennLinienPunkt) = getPointsFromText(txt)
            ' Text without a single point leaves the table unchanged.
            If lst.Count > 0 Then PointList = lst
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicGraph_MouseDown(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseDown
        ' Start point for the drag threshold tested in PicGraph_MouseMove.
        m_MouseDownPos = e.Location
    End Sub

    Private Sub PicGraph_MouseMove(sender As Object, e As MouseEventArgs) Handles PicGraph.MouseMove
        Try
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' The drag starts once the mouse left the system drag rectangle.
            Dim ds As Size = SystemInformation.DragSize
            ' Both offsets must stay below the system drag size to skip, so moving far enough
            ' along either axis alone starts the drag.
            If Math.Abs(e.X - m_MouseDownPos.X) < ds.Width And Math.Abs(e.Y - m_MouseDownPos.Y) < ds.Height Then Exit Sub
            Dim data As New DataObject
            data.SetData(DataFormats.UnicodeText, getPointsAsText())
            ' Marker format; Me_DragDrop ignores a drop of such data onto a graph, whichever
            ' csKennLinie it came from.
            data.SetData(GetType(csKennLinie), Me)
            ' DoDragDrop returns only when the drop has finished or been cancelled.
            PicGraph.DoDragDrop(data, DragDropEffects.Copy)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicGraph_Resize(sender As Object, e As EventArgs) Handles PicGraph.Resize
        PicGraph.Invalidate()
    End Sub

    Private Sub PicGraph_Paint(sender As Object, e As PaintEventArgs) Handles PicGraph.Paint
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim rc As Rectangle = PicGraph.ClientRectangle
            If rc.Width <= 0 Or rc.Height <= 0 Then Exit Sub
            Using bg As New LinearGradientBrush(rc, m_BackgroundGradientStartColor, m_BackgroundGradientEndColor, m_BackgroundGradientAngle)
                g.FillRectangle(bg, rc)
            End Using

            ' plot area, margins for the scale texts
            Dim area As New RectangleF(50, 10, rc.Width - 50 - 10 - Me.Padding.Right, rc.Height - 10 - 25 - Me.Padding.Bottom)
            ' The plot area keeps 50 px on the left for value labels and 25 px at the bottom for
            ' Digit labels; at a 507 x 349 graph with no padding it is 447 x 314.
            If area.Width <= 0 Or area.Height <= 0 Then Exit Sub
            g.DrawRectangle(Pens.Gray, area.X, area.Y, area.Width, area.Height)

            ' Sorted by Digit so the curve runs left to right whatever order the table rows are
            ' in.
            Dim pts As List(Of clSensorKennLinienPunkt) = PointList.OrderBy(Function(p) p.Digit).ToList
            Dim vMin As Single = 0, vMax As Single = 1
            If pts.Count > 0 Then
                vMin = pts.Min(Function(p) p.Value)
                vMax = pts.Max(Function(p) p.Value)
                ' Equal values would divide by zero in toPoint; widening the range by 1 draws them
                ' all on the bottom line, e.g. 5..6 for a curve at 5.
                If vMax = vMin Then vMax = vMin + 1
            End If

            ' Worked example: Digit 512 in a 447 px wide area starting at 50 lands at 50 + 512 /
            ' 1023 * 447, about 273.7.
            Dim toPoint = Function(p As clSensorKennLinienPunkt) New PointF(area.Left + p.Digit / DigitMax * area.Width,
                                                                          area.Bottom - (p.Value - vMin) / (vMax - vMin) * area.Height)
            ' Scale text is one point smaller than the control font but at least 6 pt.
            Using f As New Font(Me.Font.FontFamily, Math.Max(6, Me.Font.Size - 1)),
                  gridPen As New Pen(Color.FromArgb(60, Color.Black), 1),
                  txtBrush As New SolidBrush(Me.ForeColor)
                ' scale: 5 steps on each axis
                For i As Integer = 0 To 4
                    Dim x As Single = area.Left + i * area.Width / 4
                    Dim y As Single = area.Bottom - i * area.Height / 4
                    g.DrawLine(gridPen, x, area.Top, x, area.Bottom)
                    g.DrawLine(gridPen, area.Left, y, area.Right, y)
                    ' Digit labels come from 1023 / 4 steps rounded by CInt: 0, 256, 512, 767,
                    ' 1023.
                    Dim sx As String = CInt(i * DigitMax / 4).ToString
                    Dim szx As SizeF = g.MeasureString(sx, f)
                    g.DrawString(sx, f, txtBrush, x - szx.Width / 2, area.Bottom + 3)
                    ' Value labels divide vMin..vMax into quarters with at most two decimals; with
                    ' no points this gives 0 to 1.
                    Dim sy As String = (vMin + i * (vMax - vMin) / 4).ToString("0.##")
                    Dim szy As SizeF = g.MeasureString(sy, f)
                    g.DrawString(sy, f, txtBrush, area.Left - szy.Width - 2, y - szy.Height / 2)
                Next
            End Using

            ' A connecting line needs at least two points; a single point is shown by its marker
            ' only.
            If pts.Count > 1 Then
                Using p As New Pen(Color.Red, 2)
                    g.DrawLines(p, pts.Select(toPoint).ToArray)
                End Using
            End If
            For Each pt As clSensorKennLinienPunkt In pts
                Dim c As PointF = toPoint(pt)
                ' Markers are 6 px circles centred on each point.
                g.FillEllipse(Brushes.DarkRed, c.X - 3, c.Y - 3, 6, 6)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    '##########################################################################
    'Procedures
    '##########################################################################

    Private Function parseNumber(o As Object, ByRef value As Single) As Boolean
        If o Is Nothing Then Return False
        ' Comma or point both work as decimal separator: " 2,75 " is read as 2.75.
        Dim s As String = Trim(CStr(o)).Replace(",", ".")
        ' Invariant culture with NumberStyles.Float makes the result independent of the system
        ' locale and accepts exponents; an empty string fails.
        Return Single.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value)
    End Function

    ''' <summary>
    ''' Reads one point per line; lines that do not start with two numbers (e.g. a header) are
    ''' skipped.
    ''' </summary>
    Private Function getPointsFromText(txt As String) As List(Of clSensorKennLinienPunkt)
        Dim lst As New List(Of clSensorKennLinienPunkt)
        If String.IsNullOrEmpty(txt) Then Return lst
        ' Splitting on CR and LF separately with empty entries removed handles CRLF, LF and blank
        ' lines alike.
        For Each line As String In txt.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Comma is not a separator here, so "12;3,5" still splits into Digit 12 and Wert 3.5;
            ' columns after the second are ignored.
            Dim parts() As String = line.Split({vbTab, ";", " "}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length < 2 Then Continue For
            Dim d, v As Single
            If parseNumber(parts(0), d) And parseNumber(parts(1), v) Then
                lst.Add(New clSensorKennLinienPunkt(CInt(d), v))
            End If
        Next
        Return lst
    End Function

    Private Function getPointsAsText() As String
        Dim sb As New System.Text.StringBuilder
        For Each p As clSensorKennLinienPunkt In PointList
            ' Tab-separated, invariant-culture lines in exactly the format getPointsFromText reads
            ' back, and which spreadsheets split into two columns.
            sb.Append(p.Digit).Append(vbTab).Append(p.Value.ToString(Globalization.CultureInfo.InvariantCulture)).Append(vbCrLf)
        Next
        Return sb.ToString
    End Function
End Class
