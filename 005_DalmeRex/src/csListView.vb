Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Drawing2D

Public Class csListView
    Inherits ListView

    ' Event-Deklarationen
    Public Event ScrolledToEnd(ByVal sender As Object)
    Public Event ScrollPositionChanged(sender As Object, e As csListViewScrollEventArgs)
    ' Windows-Nachrichten für Scroll-Events
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_MOUSEWHEEL As Integer = &H20A
    ' Kontrollvariablen für Scroll-Position und letztes Scroll-Ereignis
    Private lastVerticalScrollPos As Integer
    Private lastHorizontalScrollPos As Integer
    Private ReadOnly timeLabel As Label
    Private Const SB_ENDSCROLL As Integer = 8
    ''' <summary>
    ''' This is built once from the font at construction; a later change to Font does not update
    ''' the header font.
    ''' </summary>
    Private Property m_HeaderFont As Font = New Font(Me.Font, FontStyle.Bold)
    Private Property m_ButtonColumnIndex As Integer = -1
    Private Property m_LinkColumnIndex As Integer = -1
    Private Property m_WifiSignalColumnIndex As Integer = -1
    Private Property m_TimeProgColumnIndex As Integer = -1
    Private Property m_ButtonColumnEnabled As Boolean = True
    Private Property m_LinkColumnEnabled As Boolean = True

    ' Event for handling button clicks on subitems.
    Public Event SubItemButtonClick(ByVal item As ListViewItem, ByVal subItem As ListViewItem.ListViewSubItem)
    Public Event SubItemLinkClick(ByVal item As ListViewItem, ByVal subItem As ListViewItem.ListViewSubItem)

    ''' <summary>
    ''' A public property to enable or disable button clicks.
    ''' When set to false, the buttons will be drawn greyed out and not react to clicks.
    ''' </summary>
    Public Property ButtonColumnEnabled As Boolean
        Get
            Return m_ButtonColumnEnabled
        End Get
        Set(ByVal value As Boolean)
            m_ButtonColumnEnabled = value
            ' Refresh repaints immediately, so headers and link colours reflect the new
            ' enabled state right away.
            Me.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Public property to enable or disable Link clicks.
    ''' When set to false, the link text will be drawn greyed out and not react to clicks.
    ''' </summary>
    Public Property LinkColumnEnabled As Boolean
        Get
            Return m_LinkColumnEnabled
        End Get
        Set(ByVal value As Boolean)
            m_LinkColumnEnabled = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Public property to get or set the column index used for Button columns.
    ''' When changed, this property calls Invalidate() to trigger a repaint.
    ''' </summary>
    Public Property ButtonColumnIndex As Integer
        Get
            Return m_ButtonColumnIndex
        End Get
        Set(ByVal value As Integer)
            m_ButtonColumnIndex = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Public property to get or set the column index used for Link columns.
    ''' When changed, this property calls Invalidate() to trigger a repaint.
    ''' </summary>
    Public Property LinkColumnIndex As Integer
        Get
            Return m_LinkColumnIndex
        End Get
        Set(ByVal value As Integer)
            m_LinkColumnIndex = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Public property to get or set the column index used for the WiFi signal.
    ''' When changed, this property calls Invalidate() to trigger a repaint.
    ''' </summary>
    Public Property WifiSignalColumnIndex As Integer
        Get
            Return m_WifiSignalColumnIndex
        End Get
        Set(ByVal value As Integer)
            m_WifiSignalColumnIndex = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Public property to get or set the column index used for the timeprog column.
    ''' When changed, this property calls Invalidate() to trigger a repaint.
    ''' </summary>
    Public Property TimeProgColumnIndex As Integer
        Get
            Return m_TimeProgColumnIndex
        End Get
        Set(ByVal value As Integer)
            m_TimeProgColumnIndex = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Public property to get or set the font used to render the column headers.
    ''' When changed, this property calls Invalidate() to trigger a repaint.
    ''' </summary>
    Public Property HeaderFont As Font
        Get
            Return m_HeaderFont
        End Get
        Set(ByVal value As Font)
            m_HeaderFont = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Initializes a new instance of the csListView class and sets it up for owner-drawn details view.
    ''' </summary>
    Public Sub New()

        ' Label für die Zeitanzeige erstellen
        timeLabel = New Label With {
            .AutoSize = True,
            .BackColor = Color.FromArgb(45, 45, 48),
            .ForeColor = Color.White,
            .Padding = New Padding(4, 2, 4, 2),
            .Visible = False
        }
        ' Set to owner-drawn mode so that we can handle painting manually.
        Me.OwnerDraw = True
        Me.View = View.Details
    End Sub

    ''' <summary>
    ''' Handles low-level Windows messages to detect scroll events and scroll-end events.
    ''' </summary>
    ''' <param name="m">The Windows message to process.</param>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            ' The base handler runs first so the scroll position is already updated when
            ' GetScrollPos is read. Any exception here, including from the scroll handlers, is
            ' swallowed silently.
            MyBase.WndProc(m)
            If Me.View = Windows.Forms.View.Details Then
                Select Case m.Msg
                    Case WM_VSCROLL, WM_HSCROLL
                        ' Für vertikale und horizontale Scroll-Ereignisse
                        HandleScrollMessage(m)
                    Case WM_MOUSEWHEEL
                        ' Für Mausrad-Ereignisse
                        HandleMouseWheel(m)
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The base handler runs first, so ordinary MouseClick subscribers run before the subitem
    ''' events.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Try

            ' Tests if the user clicked on a subitem.
            Dim info = Me.HitTest(e.Location)
            If info.SubItem IsNot Nothing AndAlso info.Item IsNot Nothing Then

                ' only react on a click if the field is not empty
                If String.IsNullOrEmpty(info.SubItem.Text) Then Exit Sub

                ' Determine the column index of the clicked subitem.
                Dim colIndex As Integer = info.Item.SubItems.IndexOf(info.SubItem)

                ' Special columns are matched in this order, so if the button and link indexes
                ' are equal, the button column wins. An index of -1 never matches a real
                ' column.
                If colIndex = m_ButtonColumnIndex Then
                    ' Check whether the click occurred within the bounds of the subitem cell.
                    Dim subRect As Rectangle = info.SubItem.Bounds
                    If m_ButtonColumnEnabled AndAlso subRect.Contains(e.Location) Then
                        ' Raise the event.
                        RaiseEvent SubItemButtonClick(info.Item, info.SubItem)
                    End If
                ElseIf colIndex = m_LinkColumnIndex Then
                    Dim subRect As Rectangle = info.SubItem.Bounds
                    If m_LinkColumnEnabled AndAlso subRect.Contains(e.Location) Then
                        RaiseEvent SubItemLinkClick(info.Item, info.SubItem)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are stored rather than rethrown, so a faulty handler does not break mouse
            ' input.
            storeException(ex, Nothing)
        End Try
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Try

            ' Display the existing Time prog bubble.
            Dim info = Me.HitTest(e.Location)
            ' Outside any cell, the cursor is reset and the time tooltip is hidden.
            If info.SubItem Is Nothing OrElse info.Item Is Nothing Then
                Me.Cursor = Cursors.Default
                timeLabel.Hide()
                Exit Sub
            End If

            Dim colIndex = info.Item.SubItems.IndexOf(info.SubItem)
            If colIndex = m_ButtonColumnIndex Then
                timeLabel.Hide()
                Me.Cursor = If(m_ButtonColumnEnabled, Cursors.Hand, Cursors.Default)
            ElseIf colIndex = m_LinkColumnIndex Then
                timeLabel.Hide()
                Me.Cursor = If(m_LinkColumnEnabled, Cursors.Hand, Cursors.Default)
            ElseIf colIndex = m_TimeProgColumnIndex Then
                Me.Cursor = Cursors.Default
                ' --- Show time tooltip ---
                Dim eventLogs As csList(Of clLichtEventLog) = TryCast(info.Item.Tag, csList(Of clLichtEventLog))
                If eventLogs IsNot Nothing Then
                    ' Nothing means the cursor is not within 2 px of any event marker.
                    Dim str As String = getTimeProgString(e, info.SubItem.Bounds, eventLogs)
                    If str Is Nothing Then
                        timeLabel.Hide()
                    Else
                        ShowTimeLabel(str, e.Location)
                    End If
                Else
                    timeLabel.Hide()
                End If
            Else
                timeLabel.Hide()
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Hides the tooltip when the cursor leaves the control, since it lives on the form and
        ' would otherwise stay visible.
        timeLabel.Hide()
    End Sub
    Private Sub ShowTimeLabel(timeText As String, mouseLocation As Point)
        Try

            ' The label is hosted on the form, not the list, so it can extend past the list's
            ' edges. Without a parent form no tooltip is shown.
            Dim parentForm As Form = Me.FindForm()
            If parentForm Is Nothing Then Exit Sub

            ' Hinzufügen zur Form, falls noch nicht vorhanden
            If Not parentForm.Controls.Contains(timeLabel) Then
                ' Hidden before it is added so it does not appear at its previous location
                ' before being positioned.
                timeLabel.Visible = False ' Erst verstecken
                parentForm.Controls.Add(timeLabel)
            End If

            ' Offsets the label 18 px left of and below the cursor. The point goes from list
            ' coordinates to screen to form coordinates because the label is positioned on the
            ' form, whatever containers lie in between.
            Dim screenLocation As Point = Me.PointToScreen(New Point(mouseLocation.X - 18, mouseLocation.Y + 18))
            Dim parentLocation As Point = parentForm.PointToClient(screenLocation)
            ' Keeps the label above sibling controls added to the form after it.
            timeLabel.BringToFront()
            timeLabel.Text = timeText
            timeLabel.Location = parentLocation
            timeLabel.Visible = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The marker x-position must match DrawTimeProgSubItem: cell X plus day fraction times
    ''' cell width. For example, with a 240 px cell and a day fraction of 0.5, the marker sits
    ''' 120 px in. A hit needs to be strictly less than 2 px away. Events are checked in Tag
    ''' order, not sorted order, so the first event within range wins, not the nearest.
    ''' </summary>
    Private Function getTimeProgString(e As MouseEventArgs, rect As Rectangle, eventLogs As List(Of clLichtEventLog)) As String
        Try

            Dim i As Integer
            For i = 0 To eventLogs.Count - 1 Step +1
                Dim xpos As Single = rect.X + CSng(eventLogs(i).getDayFraction * rect.Width)
                ' Prüfe ob die Maus nahe genug am Event-Marker ist (within 2 pixels)
                If Math.Abs(xpos - e.X) < 2 Then
                    ' The backslash makes the colon literal instead of the culture's time
                    ' separator. HH gives 24-hour time.
                    Return eventLogs(i).Time.ToString("HH\:mm")
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function
    Private Sub HandleScrollMessage(ByRef m As Message)
        Try

            ' Prüfen, ob es sich um ein vertikales oder horizontales Scroll-Ereignis handelt
            If m.Msg = WM_VSCROLL OrElse m.Msg = WM_HSCROLL Then
                Dim isVertical As Boolean = (m.Msg = WM_VSCROLL)
                ' Only the low word of wParam is the scroll command. Position changes are
                ' reported once per gesture, on SB_ENDSCROLL, not for each line step or thumb
                ' movement.
                Dim scrollCmd As Integer = m.WParam.ToInt32() And &HFFFF  ' Das Befehlslowwort

                ' Scroll-Befehl abgeschlossen (SB_ENDSCROLL)
                If scrollCmd = SB_ENDSCROLL Then
                    ' Hole die aktuelle Scroll-Position
                    Dim currentScrollPos As Integer = NativeMethods.GetScrollPos(Me.Handle, If(isVertical, 1, 0)) ' 1 = SB_VERT, 0 = SB_HORZ

                    ' Prüfen, ob die Scroll-Position sich geändert hat
                    If (isVertical AndAlso currentScrollPos <> lastVerticalScrollPos) OrElse
                    (Not isVertical AndAlso currentScrollPos <> lastHorizontalScrollPos) Then

                        If isVertical Then
                            RaiseEvent ScrollPositionChanged(Me, New csListViewScrollEventArgs(ScrollType.Vertical, currentScrollPos, lastVerticalScrollPos))
                            lastVerticalScrollPos = currentScrollPos
                        Else
                            RaiseEvent ScrollPositionChanged(Me, New csListViewScrollEventArgs(ScrollType.Horizontal, currentScrollPos, lastHorizontalScrollPos))
                            lastHorizontalScrollPos = currentScrollPos
                        End If
                    End If
                End If
            End If

            ' Scroll bis zum Ende prüfen (nur für vertikales Scrollen)
            If m.Msg = WM_VSCROLL Then
                ' With no items, TopItem and Items(0) are unavailable. The exception ends in
                ' the Catch, so an empty list never raises ScrolledToEnd.
                Dim topVisibleItemIndex As Integer = Me.TopItem.Index
                ' VB "/" divides as floating point, so Floor keeps only whole rows; a plain
                ' CInt would round instead. For example, 200 / 17 = 11.76 gives 11 rows, and a
                ' partly visible last row is not counted.
                Dim visibleItemCount As Integer = CInt(Math.Floor(Me.ClientRectangle.Height / Me.Items(0).Bounds.Height))
                ' For example, top index 40 with 11 visible rows gives 50. With 51 items (last
                ' index 50), ScrolledToEnd is raised.
                Dim bottomVisibleItemIndex As Integer = topVisibleItemIndex + visibleItemCount - 1

                ' Prüfen, ob wir das Ende des Items erreicht haben
                If bottomVisibleItemIndex >= Me.Items.Count - 1 Then
                    ' This is raised on every vertical scroll message while the last row is in
                    ' view, not once per arrival, so handlers can receive it repeatedly.
                    RaiseEvent ScrolledToEnd(Me)
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub HandleMouseWheel(ByRef m As Message)
        Try

            ' Wert des Mausrades (positiv für nach oben, negativ für nach unten)
            Dim wheelValue As Integer = CInt(m.WParam.ToInt64() >> 16 And &HFFFF)

            ' Prüfen, ob wir das Ende des Items erreicht haben
            Dim topVisibleItemIndex As Integer = Me.TopItem.Index
            Dim visibleItemCount As Integer = CInt(Math.Floor(Me.ClientRectangle.Height / Me.Items(0).Bounds.Height))
            Dim bottomVisibleItemIndex As Integer = topVisibleItemIndex + visibleItemCount - 1

            ' This runs for every wheel message in either direction, so ScrolledToEnd can
            ' repeat while the end stays visible.
            If bottomVisibleItemIndex >= Me.Items.Count - 1 Then
                RaiseEvent ScrolledToEnd(Me)
            End If

            ' Scroll-Änderung durch das Mausrad prüfen
            If wheelValue <> 0 Then
                ' Unlike scroll-bar messages, a wheel message reports whenever the delta is
                ' non-zero, even if the position did not change, for example at the top of the
                ' list.
                ' Read after the end check: Mono has no user32, and its exception ends the handler.
                Dim currentVerticalScrollPos As Integer = NativeMethods.GetScrollPos(Me.Handle, 1) ' Vertikaler Scroll
                RaiseEvent ScrollPositionChanged(Me, New csListViewScrollEventArgs(ScrollType.Vertical, currentVerticalScrollPos, lastVerticalScrollPos))
                lastVerticalScrollPos = currentVerticalScrollPos
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnDrawColumnHeader(ByVal e As DrawListViewColumnHeaderEventArgs)
        Try
            ' Create a StringFormat object to set alignment according to column header.
            Dim sf As New StringFormat()
            Select Case e.Header.TextAlign
                Case HorizontalAlignment.Center
                    sf.Alignment = StringAlignment.Center
                Case HorizontalAlignment.Right
                    sf.Alignment = StringAlignment.Far
                Case Else
                    sf.Alignment = StringAlignment.Near
            End Select

            ' Draw the default background.
            e.DrawBackground()

            ' Measure the header string.
            Dim sz As SizeF = e.Graphics.MeasureString(e.Header.Text, m_HeaderFont)
            ' Center the text vertically.
            Dim vpadding As Single = (e.Bounds.Height - sz.Height) / 2
            ' Apply horizontal padding (if necessary, adjust here).
            Dim position As New Point(CInt(e.Bounds.X + vpadding), CInt(e.Bounds.Y + vpadding))
            ' Determine grey text color for disabled columns (button or link columns that are disabled)
            Dim c1 As Boolean = (e.ColumnIndex = m_ButtonColumnIndex And Me.m_ButtonColumnEnabled = False)
            Dim c2 As Boolean = (e.ColumnIndex = m_LinkColumnIndex And Me.m_LinkColumnEnabled = False)
            ' Headers of disabled button or link columns are drawn in silver. These are shared
            ' system brushes and are not disposed.
            Dim brush As Brush = If(c1 Or c2, Brushes.Silver, Brushes.Black)

            ' Draw the header text using the custom header font and calculated position.
            e.Graphics.DrawString(e.Header.Text, m_HeaderFont, brush, New RectangleF(position.X, position.Y, e.Bounds.Width - 2 * vpadding, sz.Height), sf)
            sf.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Protected Overrides Sub OnDrawSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Try
            ' Check if this subitem belongs to the column designated as a button column.
            Dim colIndex As Integer = e.ColumnIndex

            ' The order of these checks decides which renderer a column gets if indexes
            ' overlap. Only unassigned columns fall back to default drawing.
            If colIndex = m_ButtonColumnIndex Then
                DrawButtonSubItem(e)
            ElseIf colIndex = m_LinkColumnIndex Then
                DrawLinkSubItem(e)
            ElseIf colIndex = m_WifiSignalColumnIndex Then
                DrawWifiSignalSubItem(e)
            ElseIf colIndex = m_TimeProgColumnIndex Then
                DrawTimeProgSubItem(e)
            Else
                ' For all other columns, use the default drawing.
                e.DrawDefault = True
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DrawButtonSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Try
            ' Empty text is drawn as a normal cell, matching the click handler, which ignores
            ' empty cells.
            If String.IsNullOrEmpty(e.SubItem.Text) Then
                e.DrawDefault = True
                Exit Sub
            End If

            e.DrawBackground()

            ' Determine whether the mouse pointer is over the control.
            Dim isHot As Boolean = Me.ClientRectangle.Contains(Me.PointToClient(Cursor.Position))

            ' Set the button state according to the hot state.
            Dim state As PushButtonState = If(isHot, PushButtonState.Hot, PushButtonState.Normal)

            ' The hot state applies to the whole control, not to each cell: every button draws
            ' hot while the cursor is anywhere over the list.
            ButtonRenderer.DrawButton(e.Graphics, e.Bounds, e.SubItem.Text, Me.Font, False, state)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DrawLinkSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Try
            If String.IsNullOrEmpty(e.SubItem.Text) Then
                e.DrawDefault = True
                Exit Sub
            End If

            e.DrawBackground()

            ' Set up colors for the link.
            Dim linkColor As Color = If(m_LinkColumnEnabled, Color.Blue, Color.Black)
            Using linkFont As New Font(e.SubItem.Font, FontStyle.Underline)

                ' Draw the link text.
                TextRenderer.DrawText(e.Graphics, e.SubItem.Text, linkFont, e.Bounds, linkColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub DrawWifiSignalSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Try
            Dim txt As String
            ' Val reads the leading number, so text such as "-67 dBm" gives -67. Text that is
            ' non-numeric or empty gives 0 and is shown as no answer.
            Dim signalValue As Integer = CInt(Val(e.SubItem.Text))

            ' Font mit 90% der Größe des Subitems
            Dim smallFont As New Font(e.SubItem.Font.FontFamily, CSng(e.SubItem.Font.Size * 0.9))
            Dim sigBounds As Rectangle = Nothing
            ' Alles weiße löschen
            Using whiteBrush As New SolidBrush(Color.White)
                e.Graphics.FillRectangle(whiteBrush, e.Bounds)
            End Using

            ' A value of 0 is treated as no response from the device, not as a signal level.
            If signalValue = 0 Then
                txt = "keine Antwort"
                ' This leaves 1 px free above and below the filled bar.
                sigBounds = New Rectangle(e.Bounds.X, e.Bounds.Y + 1, e.Bounds.Width, e.Bounds.Height - 2) ' Leeren Rechteck mit 1px Rand
                Using errBrush As HatchBrush = getWifiErrorBrush()
                    e.Graphics.FillRectangle(errBrush, sigBounds) ' Rot für "kein Signal"
                End Using
            Else
                ' Anzeige formatieren
                txt = signalValue.ToString() & "dBm"
                ' Maps dBm linearly onto the cell width. For example, -60 gives 60 and then
                ' 0.5, which is half the width. Values outside -120..0 give bar widths outside
                ' 0..cell width.
                Dim val2 As Integer = 120 + signalValue ' 120dBm max; werden also von 0-120 runter gezählte dBm
                Dim fval As Single = CSng(val2 / 120.0)
                sigBounds = New Rectangle(e.Bounds.X, e.Bounds.Y + 1, CInt(fval * e.Bounds.Width), e.Bounds.Height - 2) ' Rand 1px oben und unten
                ' The gradient spans the full column width, taken from row 0, rather than the
                ' bar. Colour therefore depends on absolute position, and a weak signal shows
                ' only the red and yellow part. Row 0 must have a subitem at this column.
                Dim rec As Rectangle = Me.Items(0).SubItems(m_WifiSignalColumnIndex).Bounds
                Using sigBrush As LinearGradientBrush = getWifiSignalBrush(rec)
                    e.Graphics.FillRectangle(sigBrush, sigBounds)
                End Using
            End If

            ' Text ganz normal zentriert darüberlegen
            Dim textSize As SizeF = e.Graphics.MeasureString(txt, smallFont)
            ' The -1 raises the centred text by one pixel.
            Dim textPos As New PointF(e.Bounds.X + (e.Bounds.Width - textSize.Width) / 2, e.Bounds.Y + (e.Bounds.Height - textSize.Height) / 2 - 1)
            Using grayBrush As New SolidBrush(Color.Gray)
                e.Graphics.DrawString(txt, smallFont, grayBrush, textPos)
            End Using
            smallFont.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Function getWifiErrorBrush() As HatchBrush
        Try
            Return New HatchBrush(HatchStyle.BackwardDiagonal, Color.Red, Color.White)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function
    ' Dieses Brush-Object erstellen aus folgenden Stufen (Positionen als Anteil der Breite):
    ' 0.0: rot
    ' 0.2: gelb
    ' 0.7: grün
    ' 1.0: grün
    Private Function getWifiSignalBrush(rec As Rectangle) As LinearGradientBrush
        Try
            ' The initial size of 3 is replaced by the four-element arrays below. Colors and
            ' Positions must have equal length, start at 0.0 and end at 1.0, or GDI+ rejects
            ' the blend.
            Dim cb = New ColorBlend(3)
            cb.Colors = {Color.Red, Color.Yellow, Color.Lime, Color.Lime}
            cb.Positions = {0.0F, 0.2F, 0.7F, 1.0F}

            ' InterpolationColors overrides the two end colours given here; the gradient runs
            ' horizontally from left to right across rec.
            Return New LinearGradientBrush(rec.Location, New PointF(rec.Right, rec.Y), Color.Red, Color.Lime) With {
                .InterpolationColors = cb
            }
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function
    Private Sub DrawTimeProgSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Try

            ' Bounds leicht anpassen
            Dim rec As Rectangle = New Rectangle(e.Bounds.X, e.Bounds.Y + 1, e.Bounds.Width, e.Bounds.Height - 2)

            ' Blauen Hintergrund erstellen
            Using bgBrush As New SolidBrush(Color.FromArgb(220, Color.Blue))
                e.Graphics.FillRectangle(bgBrush, rec)
            End Using

            ' Helligkeitsunterschied für Stunden-Gridlines
            Using lightLine As New Pen(Color.FromArgb(40, Color.White), 1)
                Using darkerLine As New Pen(Color.FromArgb(80, Color.White), 1)
                    For i As Integer = 1 To 23
                        ' Hour i lies at i/24 of the width; for example, with 240 px, hour 6
                        ' is at left + 60. Hours 0 and 24 are the cell edges, so only 1 to 23
                        ' are drawn.
                        Dim xpos As Double = rec.Left + (i * rec.Width) / 24.0
                        ' Jede 3. Stunde dunkler zeichnen
                        If i Mod 3 <> 0 Then
                            ' Hours not divisible by 3 use the lower-alpha pen; hours 3, 6,
                            ' ..., 21 use the alpha-80 pen.
                            e.Graphics.DrawLine(lightLine, New Point(CInt(xpos), rec.Top), New Point(CInt(xpos), rec.Bottom))
                        Else
                            e.Graphics.DrawLine(darkerLine, New Point(CInt(xpos), rec.Top), New Point(CInt(xpos), rec.Bottom))
                        End If
                    Next
                End Using
            End Using

            ' Get the list of eventLogs from the items baggage.
            Dim eventLogs As csList(Of clLichtEventLog) = TryCast(e.Item.Tag, csList(Of clLichtEventLog))
            ' Without event logs in the Tag, only the blue background and hour grid are drawn.
            If eventLogs Is Nothing OrElse eventLogs.Count = 0 Then
                Exit Sub
            End If

            ' Sort the eventLogs by their time within day.
            Dim sortedEvents As List(Of clLichtEventLog) = eventLogs.OrderBy(Function(log) log.getDayMinutes).ToList()

            ' Draw rectangles that represent periods when the light is on.
            Using onBrush As New SolidBrush(Color.FromArgb(200, Color.Red))
                ' Each event's state holds until the next event; the last event's state runs
                ' to the end of the day (1.0). For example, on at 0.25 and off at 0.75 fills
                ' 25% to 75% of the cell. No on-state is assumed before the first event.
                For i As Integer = 0 To sortedEvents.Count - 1
                    Dim [event] As clLichtEventLog = sortedEvents(i)
                    Dim startFraction As Double = [event].getDayFraction
                    ' Determine end fraction: next event's start or end of day (1.0).
                    Dim nextFraction As Double = If(i < sortedEvents.Count - 1, sortedEvents(i + 1).getDayFraction, 1.0)

                    If [event].State Then ' If light is turned on.
                        Dim startX As Single = rec.X + CSng(startFraction * rec.Width)
                        Dim endX As Single = rec.X + CSng(nextFraction * rec.Width)
                        Dim onRect As New Rectangle(CInt(startX), rec.Y, CInt(endX - startX), rec.Height)
                        ' Events at the same minute, or ones that round to the same pixel,
                        ' give zero width and are skipped.
                        If onRect.Width > 0 Then
                            e.Graphics.FillRectangle(onBrush, onRect)
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' user32 GetScrollPos for the scroll handling in WndProc (nBar: 0 = SB_HORZ, 1 = SB_VERT).
    ''' </summary>
    Private NotInheritable Class NativeMethods
        <DllImport("user32.dll")>
        Friend Shared Function GetScrollPos(hWnd As IntPtr, nBar As Integer) As Integer
        End Function
    End Class
End Class
