''' <summary>
''' A WinForms user control that shows chat messages as colored Label bubbles, one per row, in a
''' three-column TableLayoutPanel. AddMessage builds each bubble, gets its color from the default
''' indexer, places it by role and then scrolls it into view. The bubble's Resize handler keeps its
''' row height in step, and a bubble click is raised as BubbleClick with the bubble's text and the
''' index stored in its Tag. The mouse-down, move and up handlers share drag state so the panel
''' scrolls by dragging, and the wheel handler scrolls by the wheel delta. Each Sub catches
''' exceptions and passes them to storeException.
''' </summary>
Public Class csChatPanelControl
    Inherits UserControl

    Private tableMessages As TableLayoutPanel

    ' --- Scroll Drag State ---
    Private isDragging As Boolean = False
    ''' <summary>
    ''' Both values are captured at mouse-down, so each move computes its scroll from the drag start
    ''' rather than adding up small steps.
    ''' </summary>
    Private dragStartPoint As Point
    Private scrollStartValue As Integer
    ' --- End Edit ---

    ' --- Events ---
    Public Event BubbleClick(message As String, Index As Integer) ' Raised with the bubble text and its index
    ''' <summary>
    ''' Raised with no arguments when the panel itself is clicked, outside any bubble.
    ''' </summary>
    Public Event Click()
    ' --- End Edit ---

    ' --- New Padding Properties ---
    ' These properties allow the designer to control padding for user and assistant bubbles.
    Private m_BubbleMargin As New Padding(3)
    ''' <summary>
    ''' These values are copied into each bubble when it is created, so a change affects only
    ''' bubbles added after it.
    ''' </summary>
    Private m_BubblePadding As New Padding(8)

    Public Property BubbleMargin As Padding
        Get
            Return m_BubbleMargin
        End Get
        Set(value As Padding)
            m_BubbleMargin = value
        End Set
    End Property

    Public Property BubblePadding As Padding
        Get
            Return m_BubblePadding
        End Get
        Set(value As Padding)
            m_BubblePadding = value
        End Set
    End Property
    ' --- End New Padding Properties ---

    ' Determines bubble color based on message source and role.
    Default Public ReadOnly Property getBubbleColor(source As eSpeechMessageSource, role As eSpeechMessageRole) As Color
        Get
            ' Select Case True takes the first case that holds. Role is tested before source, so
            ' every assistant message is silver whatever its source, user messages are colored by
            ' source, and any other pairing is dark gray.
            Select Case True
                Case role = eSpeechMessageRole.assistant
                    Return Color.Silver
                Case source = eSpeechMessageSource.Speech
                    Return Color.FromArgb(255, 192, 128)
                Case source = eSpeechMessageSource.KeyBoard
                    Return Color.LightGreen
                Case Else
                    Return Color.FromArgb(80, 80, 80)
            End Select
        End Get
    End Property

    Public Sub New()
        Try
            tableMessages = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .AutoScroll = True,
            .ColumnCount = 3,
            .RowCount = 0,
            .GrowStyle = TableLayoutPanelGrowStyle.AddRows,
            .Padding = New Padding(5)
        }
            ' Two fixed 30-pixel gutters with the middle column taking the rest; for a 400-pixel
            ' content width the middle column gets 340.
            tableMessages.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 30))
            tableMessages.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            tableMessages.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 30))

            ' --- Event wiring for drag, wheel, and click ---
            AddHandler tableMessages.MouseDown, AddressOf tableMessages_MouseDown
            AddHandler tableMessages.MouseMove, AddressOf tableMessages_MouseMove
            AddHandler tableMessages.MouseUp, AddressOf tableMessages_MouseUp
            AddHandler tableMessages.MouseWheel, AddressOf tableMessages_MouseWheel
            AddHandler tableMessages.Click, AddressOf tableMessages_Click
            ' --- End Edit ---

            Controls.Add(tableMessages)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub ClearMessages()
        Try
            ' Disposing a child control removes it from its parent, so the count drops on each
            ' pass and the loop ends.
            Do While tableMessages.Controls.Count > 0
                tableMessages.Controls(0).Dispose()
            Loop
            tableMessages.Controls.Clear()
            ' Resetting rows means the next AddMessage starts at row 0 and its Tag index starts
            ' again at 0.
            tableMessages.RowCount = 0
            tableMessages.RowStyles.Clear()
            tableMessages.PerformLayout()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' --- Scroll Drag and Wheel Event Handlers ---
    Private Sub tableMessages_MouseDown(sender As Object, e As MouseEventArgs)
        Try
            If e.Button = MouseButtons.Left Then
                isDragging = True
                dragStartPoint = e.Location
                scrollStartValue = tableMessages.VerticalScroll.Value
                tableMessages.Cursor = Cursors.Hand
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub tableMessages_MouseMove(sender As Object, e As MouseEventArgs)
        Try
            If isDragging Then
                ' Dragging upward gives a positive delta and scrolls down. Example: start Y 200
                ' and scroll 50, pointer now at Y 150, so delta is 50 and the new value is 100,
                ' then clamped to Minimum and Maximum.
                Dim deltaY As Integer = dragStartPoint.Y - e.Location.Y
                Dim newScrollValue As Integer = scrollStartValue + deltaY
                newScrollValue = Math.Max(tableMessages.VerticalScroll.Minimum, newScrollValue)
                newScrollValue = Math.Min(tableMessages.VerticalScroll.Maximum, newScrollValue)
                tableMessages.VerticalScroll.Value = newScrollValue
                tableMessages.PerformLayout()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub tableMessages_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            ' Only a left-button release ends the drag, matching the left-button press that starts
            ' it.
            If e.Button = MouseButtons.Left Then
                isDragging = False
                tableMessages.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub tableMessages_MouseWheel(sender As Object, e As MouseEventArgs)
        Try
            ' Returns without scrolling if another handler has already marked the wheel event as
            ' handled.
            If TypeOf e Is HandledMouseEventArgs AndAlso DirectCast(e, HandledMouseEventArgs).Handled Then Return
            ' Delta is positive when the wheel rolls away from the user, so subtracting it scrolls
            ' up. Example: Value 300 with Delta 120 gives 180, and Delta -120 gives 420 before
            ' clamping.
            Dim newScrollValue As Integer = tableMessages.VerticalScroll.Value - e.Delta
            newScrollValue = Math.Max(tableMessages.VerticalScroll.Minimum, newScrollValue)
            newScrollValue = Math.Min(tableMessages.VerticalScroll.Maximum, newScrollValue)
            tableMessages.VerticalScroll.Value = newScrollValue
            tableMessages.PerformLayout()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub tableMessages_Click(sender As Object, e As EventArgs)
        Try
            RaiseEvent Click()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    ' --- End Edit ---

    Public Sub bubble_Click(sender As Object, e As EventArgs)
        ' The sender must be a bubble Label wired in AddMessage, whose Tag holds an integer; any
        ' other sender fails in CType and the error goes to storeException.
        Try
            ' Assuming the sender is a Label control, get its text and tag
            Dim bubble As Label = CType(sender, Label)

            ' Raise the BubbleClick event with the message string and the Tag (index)
            RaiseEvent BubbleClick(bubble.Text, CInt(bubble.Tag))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' Adjusts the row height for a bubble when its size changes.
    Private Sub bubble_Resize(sender As Object, e As EventArgs)
        Try
            Dim bubble As Label = CType(sender, Label)
            ' The range check skips any row that has no RowStyle entry.
            Dim pos As TableLayoutPanelCellPosition = tableMessages.GetPositionFromControl(bubble)
            Dim r As Integer = pos.Row
            Dim c As Integer = pos.Column
            If r >= 0 AndAlso r < tableMessages.RowStyles.Count Then
                ' AutoSize labels grow with their text, so the row is set to the label height plus
                ' its vertical margins. Example: height 40 with 3-pixel margins gives 46.
                Dim desiredHeight As Integer = bubble.Height + bubble.Margin.Top + bubble.Margin.Bottom
                tableMessages.RowStyles(r).Height = desiredHeight
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' Adds a new message bubble to the chat panel.
    Public Async Sub AddMessage(source As eSpeechMessageSource, role As eSpeechMessageRole, text As String)
        Try
            ' Create a new bubble (a Label) with text, margin and color.
            Dim bubble As New Label()
            ' VB strings have no escape sequences, so this turns the literal two-character
            ' backslash-n into real line breaks.
            bubble.Text = text.Replace("\n", vbNewLine)
            bubble.AutoSize = True
            ' A 40-pixel minimum keeps one-line bubbles at a common height; the width is left to
            ' AutoSize.
            bubble.MinimumSize = New Size(0, 40)
            ' --- New Padding Assignments ---
            bubble.Padding = m_BubblePadding
            bubble.Margin = m_BubbleMargin

            ' Me(source, role) calls the default property getBubbleColor.
            bubble.BackColor = Me(source, role)
            bubble.TextAlign = ContentAlignment.MiddleLeft
            ' The Tag is read before the bubble is added. Example: with three bubbles present, the
            ' new one gets Tag 3.
            bubble.Tag = tableMessages.Controls.Count ' Use the new control count as the index

            ' Add click and resize event handlers.
            AddHandler bubble.Click, AddressOf bubble_Click
            AddHandler bubble.Resize, AddressOf bubble_Resize

            ' Layout is suspended so the new row and the bubble are laid out together once.
            tableMessages.SuspendLayout()
            tableMessages.RowCount += 1
            ' RowCount has already gone up by one, so the new row's index is RowCount - 1.
            ' Example: 0 rows becomes 1, giving row 0.
            tableMessages.RowStyles.Add(New RowStyle(SizeType.AutoSize, 0))
            Dim currentRow As Integer = tableMessages.RowCount - 1

            ' User bubbles start in column 1 and are anchored right, while assistant bubbles start
            ' in column 0 and are anchored left. A role other than these two adds a row but no
            ' bubble.
            Select Case role
                Case eSpeechMessageRole.user
                    bubble.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    tableMessages.Controls.Add(bubble, 1, currentRow)
                Case eSpeechMessageRole.assistant
                    bubble.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    tableMessages.Controls.Add(bubble, 0, currentRow)
            End Select

            tableMessages.PerformLayout()
            ' Each bubble spans two columns: the middle and right columns for the user, the left
            ' and middle columns for the assistant.
            tableMessages.SetColumnSpan(bubble, 2)
            tableMessages.ResumeLayout(True)

            ' The short delay lets layout and AutoSize finish before scrolling. As an Async Sub,
            ' the caller is not held at this await and cannot await completion.
            Await Task.Delay(100)
            tableMessages.ScrollControlIntoView(bubble)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub



End Class
