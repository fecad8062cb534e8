''' <summary>
''' A horizontal scroll bar drawn on the child picture box Pic, which is kept the size of the
''' control. Each property setter stores its field and invalidates Pic, so Pic_Paint redraws the
''' thumb from Min, Max, Value, ScrollBarLength and Opacity. A left-button drag changes the value
''' relative to the value captured at mouse down, clamps it to Min..Max and raises Change. Setting
''' Value from code does not raise Change.
''' </summary>
Friend Class csScrollBar
    ' ScrollBar control
    '
    ' Colors:
    '
    ' Property        | Child control
    ' --------------- | ----------------
    ' BackColor       | Pic.BackColor
    ' ForeColor       | SrollBar region

    Private m_Enabled As Boolean = True
    Private m_BackColor As Color
    Private m_ForeColor As Color
    Private m_Min As Integer = 0
    Private m_Max As Integer = 10
    Private m_Value As Integer = 5
    Private m_ScrollBarLength As Single = 0.1
    Private m_Opacity As Single = 1
    Private m_MouseDownPos As Point
    Private m_MouseDownValue As Integer
    Public Event Change(sender As Object)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' This goes through the overridden BackColor setter, which invalidates Pic, so it must
        ' follow InitializeComponent.
        BackColor = Color.Transparent
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Enabled As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            m_Enabled = Value
            Pic.Invalidate()
        End Set
    End Property

    Public Property Min As Integer
        Get
            Return m_Min
        End Get
        Set(ByVal Value As Integer)
            m_Min = Value
            Pic.Invalidate()
        End Set
    End Property

    Public Property Max As Integer
        Get
            Return m_Max
        End Get
        Set(ByVal Value As Integer)
            m_Max = Value
            Pic.Invalidate()
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Integer)
            ' No clamping happens here, and Change is not raised; Pic_Paint places the thumb
            ' assuming Value lies between Min and Max.
            m_Value = Value
            Pic.Invalidate()
        End Set
    End Property

    Public Property ScrollBarLength As Single
        Get
            Return m_ScrollBarLength
        End Get
        Set(ByVal Value As Single)
            ' This is the thumb width as a fraction of Pic's width less 4 pixels.
            m_ScrollBarLength = Value
            setLimit(m_ScrollBarLength, 0.1F, 1.0F)
            Pic.Invalidate()
        End Set
    End Property

    Public Property Opacity As Single
        Get
            Return m_Opacity
        End Get
        Set(ByVal Value As Single)
            ' The alpha for both colours is Opacity times 255, so 0.5 gives CInt(127.5), which is
            ' 128.
            m_Opacity = Value
            setLimit(m_Opacity, 0.0F, 1.0F)
            Pic.Invalidate()
        End Set
    End Property

    Overrides Property ForeColor As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal Value As Color)
            m_ForeColor = Value
            Pic.Invalidate()
        End Set
    End Property

    Overrides Property BackColor As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As Color)
            m_BackColor = Value
            Pic.Invalidate()
        End Set
    End Property

    Private Sub csScrollBar_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            If IsNothing(Pic) Then Exit Sub
            ' Pic fills the whole control, so its mouse coordinates are the control's.
            Pic.Location = New Point(0, 0)
            Pic.Size = Size
            Pic.Invalidate()
        Catch ex As Exception
            ' Errors are handed to storeException rather than thrown out of the Resize handler.
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub Pic_MouseDown(sender As Object, e As MouseEventArgs) Handles Pic.MouseDown
        ' The drag is measured from this point and value, so the thumb follows the pointer instead
        ' of jumping to it.
        m_MouseDownPos = e.Location
        m_MouseDownValue = m_Value
    End Sub

    Private Sub Pic_MouseMove(sender As Object, e As MouseEventArgs) Handles Pic.MouseMove
        If e.Button = MouseButtons.Left AndAlso m_Enabled Then
            ' Value moves by the drag distance scaled to the Min to Max span and bypasses the Value setter,
            ' so the repaint is requested here.
            Dim Travel As Single = (Pic.Width - 4) * (1 - m_ScrollBarLength)
            ' For example, Width 104 and ScrollBarLength 0.2 give Travel 80; with Min 0 and Max
            ' 10, a 40-pixel drag adds 40 * 10 / 80 = 5.
            If Travel > 0 Then m_Value = m_MouseDownValue + CInt((e.X - m_MouseDownPos.X) * (m_Max - m_Min) / Travel)
            ' This keeps a long drag inside Min..Max.
            m_Value = Math.Max(m_Min, Math.Min(m_Max, m_Value))
            Pic.Invalidate()
            RaiseEvent Change(Me)
        End If
    End Sub

    Private Sub Pic_Paint(sender As Object, e As PaintEventArgs) Handles Pic.Paint
        Dim W As Single
        Dim P As Single
        Try
            If IsNothing(Pic) Then Exit Sub
            Pic.BackColor = Color.FromArgb(CInt(m_Opacity * 255), m_BackColor)
            With e.Graphics
                Using Brush As New SolidBrush(Color.FromArgb(CInt(m_Opacity * 255), m_ForeColor))
                ' For example, Width 104 and length 0.2 give W 20; Value 5 in 0..10 gives P = (100
                ' - 20) * 0.5 = 40.
                W = (Pic.Width - 4) * m_ScrollBarLength
                P = (Pic.Width - 4 - W) * (m_Value - m_Min) / (m_Max - m_Min)
                ' The thumb is inset 2 pixels from the top and bottom edges.
                Dim r As New RectangleF(P, 2, W, Pic.Height - 4)
                .FillRectangle(Brush, r)
                End Using
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
