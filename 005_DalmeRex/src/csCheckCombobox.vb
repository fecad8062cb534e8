' Builds a multi-select combo-box-like control from a borderless, read-only TextBox that shows the
' checked entries joined by Separator and a Panel drawn as a drop-down arrow at the right edge.
' Clicking either one toggles a ToolStripDropDown that hosts a CheckedListBox through a
' ToolStripControlHost. Check changes from clicks, keyboard shortcuts, SetChecked or the Text
' setter pass through CheckList_ItemCheck, which rebuilds the text and raises
' ItemCheckStateChanged. Height follows the font, and DoLayout repositions the children after
' every resize. Many members catch exceptions and hand them to storeException with Nothing.
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' Makes ItemCheckStateChanged the event the designer opens when the control is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ItemCheckStateChanged")> _
Public Class csCheckComboBox
    Inherits UserControl

    ' Declare events
    Public Event ItemCheckStateChanged As EventHandler


    ' ----------------- 
    ' --- CONSTANTS ---
    ' ----------------- 

    Private Const MinControlHeight As Integer = 23

    ' ----------------- 
    ' --- MEMBERS ---
    ' ----------------- 

    Private ReadOnly m_textBox As New TextBox
    Private ReadOnly m_dropDownBtn As New Panel
    ''' <summary>
    ''' Set by the button's MouseEnter and MouseLeave handlers and read in DropDownBtn_Paint to pick
    ''' the Hot or Normal arrow style.
    ''' </summary>
    Private m_dropDownBtnHot As Boolean = False
    Private ReadOnly m_dropDown As New ToolStripDropDown() With {.Padding = Padding.Empty}
    ''' <summary>
    ''' CheckOnClick lets a single click toggle an entry, and turning IntegralHeight off keeps the
    ''' exact height computed in UpdateDropDownSize instead of rounding it to whole rows.
    ''' </summary>
    Private ReadOnly m_checkList As New CheckedListBox() With {.CheckOnClick = True, .BorderStyle = BorderStyle.None, .IntegralHeight = False}
    ''' <summary>
    ''' Wraps the check list so the ToolStripDropDown can show it; because its AutoSize is off,
    ''' UpdateDropDownSize must set its size by hand.
    ''' </summary>
    Private ReadOnly m_host As ToolStripControlHost

    ' ----------------- 
    ' --- PROPERTIES ---
    ' ----------------- 
    Private Const MaxVisibleItems As Integer = 10
    Public Property BorderColor As Color = Color.LightGray
    Public Overrides Property Text As String
        Get
            Return m_textBox.Text
        End Get
        Set(value As String)
            ' Splits on commas and trims each part, so "Red, Blue" checks the entries "Red" and
            ' "Blue". A Nothing value gives a Nothing list, which SetChecked treats as unchecking
            ' everything.
            Dim items As List(Of String) = value?.Split(","c).Select(Function(s) s.Trim()).ToList()
            SetChecked(items)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer and IntelliSense; the getter always returns False and assignments
    ''' are ignored, so the control never sizes itself to its content.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property AutoSize() As Boolean
        'this property is redeclared to prevent autosizing
        Get
            Return False
        End Get

        Set(value As Boolean)
            'do nothing
        End Set
    End Property

    ' --------------- 
    ' --- CTOR ---
    ' --------------- 

    Public Property Separator As String = ", "

    Public Sub New()
        Try

            ' --- Settings ---
            Me.Height = MinControlHeight
            Me.BorderStyle = BorderStyle.None
            Me.BackColor = Color.White
            m_textBox.BackColor = Color.White

            ' --- TextBox ---
            m_textBox.BorderStyle = BorderStyle.None
            ' Offsets the text box inside the one-pixel border drawn in OnPaint.
            m_textBox.Location = New Point(2, 3)
            m_textBox.Cursor = Cursors.Default
            ' Together with the swallowed key events, this keeps the text box display-only, so its
            ' text changes only through UpdateText.
            m_textBox.ShortcutsEnabled = False
            AddHandler m_textBox.KeyPress, AddressOf Txt_KeyPress
            AddHandler m_textBox.KeyDown, AddressOf Txt_KeyDown
            ' Clicking the text area opens or closes the list just as the arrow button does.
            AddHandler m_textBox.Click, AddressOf ToggleDropDown

            ' --- DropDownBtn ---
            m_dropDownBtn.Width = 20
            m_dropDownBtn.Cursor = Cursors.Default
            AddHandler m_dropDownBtn.Click, AddressOf ToggleDropDown
            AddHandler m_dropDownBtn.Paint, AddressOf DropDownBtn_Paint
            AddHandler m_dropDownBtn.MouseEnter, Sub()
                                                     m_dropDownBtnHot = True
                                                     m_dropDownBtn.Invalidate()
                                                 End Sub
            AddHandler m_dropDownBtn.MouseLeave, Sub()
                                                     m_dropDownBtnHot = False
                                                     m_dropDownBtn.Invalidate()
                                                 End Sub
            ' --- Add controls ---
            Controls.Add(m_textBox)
            Controls.Add(m_dropDownBtn)

            ' --- DropDown ---
            m_host = New ToolStripControlHost(m_checkList) With {
                .AutoSize = False,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty
            }

            m_dropDown.Items.Add(m_host)

            ' --- CheckList ---
            AddHandler m_checkList.ItemCheck, AddressOf CheckList_ItemCheck
            AddHandler m_checkList.KeyDown, AddressOf CheckList_KeyDown
            AddHandler m_dropDown.Closing, AddressOf DropDown_Closing

            'update size
            Me.AutoSize = False
            ' AdjustHeight may change Height, so DoLayout runs after it to fit the children to the
            ' final size.
            AdjustHeight()
            DoLayout()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' -------------- 
    ' --- OVERRIDES ---
    ' -------------- 
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        DoLayout()
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        Try
            MyBase.OnFontChanged(e)
            m_textBox.Font = Me.Font
            m_checkList.Font = Me.Font
            AdjustHeight()
            DoLayout()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub AdjustHeight()
        Try

            ' Calculate proper height based on font
            Dim textHeight As Integer = TextRenderer.MeasureText("Ay", Me.Font).Height
            ' Example: if the font measures 30 pixels tall the control becomes 30 high; if it
            ' measures 15 the minimum of 23 is kept.
            Me.Height = Math.Max(MinControlHeight, textHeight)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub DoLayout()
        Try

            ' --- Position controls ---
            m_dropDownBtn.Location = New Point(Me.Width - m_dropDownBtn.Width - 1, 1)
            m_dropDownBtn.Height = Me.Height - 2
            m_textBox.Width = Me.Width - m_dropDownBtn.Width - 6
            m_textBox.Height = Me.Height - 4

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, BorderColor, ButtonBorderStyle.Solid)
    End Sub

    Private Sub DropDownBtn_Paint(sender As Object, e As PaintEventArgs)
        Dim style = If(m_dropDownBtnHot, ComboBoxState.Hot, ComboBoxState.Normal)
        If Not Me.Enabled Then
            style = ComboBoxState.Disabled
        End If
        If Not Me.Enabled Then
            style = ComboBoxState.Disabled
        End If
        ' The rectangle reaches one pixel past the panel's top, right and bottom edges, so those
        ' edges of the drawn button are clipped by the panel.
        Dim ddRect = New Rectangle(0, -1, m_dropDownBtn.Width + 1, m_dropDownBtn.Height + 2)
        ComboBoxRenderer.DrawDropDownButton(e.Graphics, ddRect, style)
    End Sub

    ' -------------- 
    ' --- PUBLIC METHODS ---
    ' -------------- 
    Public Sub AddItem(text As String, Optional checked As Boolean = False)
        ' Duplicates are allowed; calling UpdateText lets an entry added as checked appear in the
        ' text at once.
        m_checkList.Items.Add(text, checked)
        UpdateText()
    End Sub

    Public Sub AddItems(items As IEnumerable(Of String))
        Try
            For Each item In items
                m_checkList.Items.Add(item, False)
            Next
            ' The text is rebuilt once after the loop; every entry added here starts unchecked.
            UpdateText()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub ClearItems()
        m_checkList.Items.Clear()
        UpdateText()
    End Sub

    Public Function GetCheckedTexts() As List(Of String)
        Dim checkedTexts As New List(Of String)()
        Try
            ' Walks CheckedItems in list order, so the result and the displayed text follow the
            ' order in which entries were added.
            For Each item In m_checkList.CheckedItems
                checkedTexts.Add(item.ToString())
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return checkedTexts
    End Function

    Public Sub SetChecked(text As String, checked As Boolean)
        Try
            ' IndexOf compares the stored item with the given string, so matching is exact and
            ' case-sensitive; a text not in the list is silently ignored.
            Dim index = m_checkList.Items.IndexOf(text)
            If index >= 0 Then
                m_checkList.SetItemChecked(index, checked)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub SetChecked(items As List(Of String))
        Try
            For i = 0 To m_checkList.Items.Count - 1
                ' Every entry not named in the list is unchecked, making this a full replacement
                ' of the selection rather than an addition.
                m_checkList.SetItemChecked(i, If(items?.Contains(m_checkList.Items(i).ToString()), False))
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ' ------------------- 
    ' --- EVENT HANDLER ---
    ' ------------------- 

    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs)
        e.Handled = True
    End Sub

    Private Sub Txt_KeyDown(sender As Object, e As KeyEventArgs)
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    Private Sub ToggleDropDown(sender As Object, e As EventArgs)
        Try

            If m_dropDown.Visible Then
                m_dropDown.Close()
            Else
                UpdateDropDownSize()
                ' Opens the list just below the control, at its bottom-left corner in control
                ' coordinates.
                m_dropDown.Show(Me, New Point(0, Me.Height))
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub UpdateDropDownSize()
        Try
            Dim itemCount As Integer = m_checkList.Items.Count
            ' Example: no entries still gives one row, 4 entries give 4 rows, and 25 entries are
            ' capped at 10 rows with the rest reached by scrolling. The height is rows times
            ' ItemHeight, and the width matches the control.
            Dim visibleItemCount As Integer = Math.Max(1, Math.Min(itemCount, MaxVisibleItems))
            Dim desiredHeight As Integer = visibleItemCount * m_checkList.ItemHeight

            m_checkList.Size = New Size(Me.Width, desiredHeight)
            m_host.Size = m_checkList.Size
            m_dropDown.Width = Me.Width
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub CheckList_ItemCheck(sender As Object, e As ItemCheckEventArgs)
        Try
            ' ItemCheck fires before the list records the new state, so CheckedItems still holds
            ' the old state here. BeginInvoke defers UpdateText and the event until the change has
            ' been applied.
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(Sub()
                                                  UpdateText()
                                                  RaiseEvent ItemCheckStateChanged(Me, EventArgs.Empty)
                                              End Sub))
            Else
                ' Without a window handle nothing can be deferred, so the text is built from the
                ' incoming state and the event fires at once.
                Dim items As New List(Of String)()
                For i = 0 To m_checkList.Items.Count - 1
                    Dim state = If(i = e.Index, e.NewValue, m_checkList.GetItemCheckState(i))
                    ' An Indeterminate entry counts as selected, as it does in CheckedItems.
                    If state <> CheckState.Unchecked Then
                        items.Add(m_checkList.Items(i).ToString())
                    End If
                Next
                m_textBox.Text = If(items.Count > 0, String.Join(Separator, items), String.Empty)
                RaiseEvent ItemCheckStateChanged(Me, EventArgs.Empty)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub CheckList_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            Dim handled = False
            ' Ctrl+A checks every entry, Ctrl+C or Ctrl+N clears them all, and Ctrl+T inverts
            ' them. Each SetItemChecked call goes through CheckList_ItemCheck, so listeners can be
            ' notified several times for one shortcut.
            If e.Control Then
                Select Case e.KeyCode
                    Case Keys.A
                        For i = 0 To m_checkList.Items.Count - 1
                            m_checkList.SetItemChecked(i, True)
                        Next
                        handled = True
                    Case Keys.C, Keys.N
                        For i = 0 To m_checkList.Items.Count - 1
                            m_checkList.SetItemChecked(i, False)
                        Next
                        handled = True
                    Case Keys.T
                        For i = 0 To m_checkList.Items.Count - 1
                            ' Only Checked counts as on, so an Indeterminate entry becomes checked
                            ' when inverted.
                            Dim state = m_checkList.GetItemCheckState(i) = CheckState.Checked
                            m_checkList.SetItemChecked(i, Not state)
                        Next
                        handled = True
                End Select
            End If

            If handled Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub DropDown_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs)
        ' Clicking an entry would otherwise close the popup after each toggle. Closing for any
        ' other reason, such as a click outside or ToggleDropDown calling Close, still goes ahead.
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            e.Cancel = True
        End If
    End Sub

    Private Sub UpdateText()
        Try
            Dim items = GetCheckedTexts()
            ' Example: with "Red" and "Blue" checked and the default Separator, the text box shows
            ' "Red, Blue"; with nothing checked it is empty.
            m_textBox.Text = If(items.Count > 0, String.Join(Separator, items), String.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
