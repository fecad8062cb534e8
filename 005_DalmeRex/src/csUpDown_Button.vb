''' <summary>
''' Draws a numeric up/down control on one picture box: a value area with an optional image before
''' it, and two shaded ball buttons with arrows at the right edge. PicBox_Resize derives every
''' rectangle and arrow path from the control height, and PicBox_Paint draws from those cached
''' shapes, so properties that change layout call the resize routine. Pressing a ball steps the
''' value once, then a timer repeats the step after 500 ms and every 50 ms after that, until release
''' or focus loss. Clicking the value area opens the txtDummy overlay for typed input. Every value
''' change goes through edit_Value, which adds the offset, rebuilds the display string and raises
''' Change and Click.
''' </summary>
Friend Class csUpDown_Button
    Private m_Enabled As Boolean = True
    Private m_DirektInputEnabled As Boolean = True
    ''' <summary>
    ''' Font used for the value text; the control's own Font property is not used for it.
    ''' </summary>
    Private m_TextFont As New Font("Arial", 12, FontStyle.Bold)
    Private m_Extention As String
    ''' <summary>
    ''' Number format passed to Format in edit_Value; only the Dif setter changes it.
    ''' </summary>
    Private m_ValueFormat As String = "0"
    ''' <summary>
    ''' Alpha fraction used when disabled; 0.25 gives 255 * 0.25 = 63.75, which is converted to 64
    ''' for the ball, text and image alpha.
    ''' </summary>
    Private m_Opacity As Single = 0.25
    Private m_Value As Single = 0.0
    Private m_Dif As Single = 1.0
    Private m_Min As Integer = 0
    Private m_Max As Integer = 100
    Private m_ViewOnly As Boolean
    ''' <summary>
    ''' Delay in ms before the first repeat while a ball is held; PicBox_MouseDown restores it on
    ''' every press.
    ''' </summary>
    Private m_ClickInterval1 As Integer = 500
    ''' <summary>
    ''' Repeat delay in ms after the first tick.
    ''' </summary>
    Private m_ClickInterval2 As Integer = 50
    Private WithEvents m_ClickTimer As Timer
    Private m_BallUpRec As New RectangleF
    Private m_BallDownRec As New RectangleF
    Private m_TextBoxRec As New RectangleF
    ''' <summary>
    ''' Three-pixel strip along the bottom of the value area that shows the ValueInLimit colour as a
    ''' gradient.
    ''' </summary>
    Private m_IstValueRec As New RectangleF
    Private m_Border As Integer = 5
    Private m_ArrowUp As New Drawing2D.GraphicsPath
    Private m_ArrowDown As New Drawing2D.GraphicsPath
    ''' <summary>
    ''' Offset in pixels of the ball highlight from the ball's top-left corner: 0.3 of the ball
    ''' height looks raised, 0.7 looks pressed.
    ''' </summary>
    Private m_LightCenterUp As Integer
    Private m_LightCenterDown As Integer
    Private m_Image As Image
    Private m_ImageIsPresent As Boolean
    ''' <summary>
    ''' Text actually drawn; rebuilt by edit_Value and overwritten by AliasValue.
    ''' </summary>
    Private m_ValueString As String
    Private m_ValueInLimit As Integer = 0
    ''' <summary>
    ''' Left colour of the range strip gradient, chosen by the sign of ValueInLimit.
    ''' </summary>
    Private m_TextBoxBackColor As SolidBrush = Brushes.White
    ''' <summary>
    ''' Designer value of ValueInLimit: even (0) draws the range bar white.
    ''' </summary>
    Public Enum ValInLimit As Short
        even = 0
    End Enum
    Friend Event Change(sender As Object)
    Friend Event Click(sender As Object, e As MouseEventArgs)
    Friend Event MouseUp(sender As Object, e As MouseEventArgs)
    Friend Event MouseDown(sender As Object, e As MouseEventArgs)

    Public Property Enabled As Boolean
        Get
            Return m_Enabled
        End Get
        Set(value As Boolean)
            Try
                ' Xor makes the block run only when the state really changes. Disabling stops the
                ' repeat timer so a held ball does not keep stepping.
                If m_Enabled Xor value Then
                    m_Enabled = value
                    If Not m_Enabled Then
                        m_ClickTimer.Stop()
                    End If
                    PicBox.Invalidate()
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public Property TextFont As Font
        Get
            Return m_TextFont
        End Get
        Set(value As Font)
            Try
                ' A Nothing font is ignored and the previous font is kept.
                If Not IsNothing(value) Then m_TextFont = value : PicBox.Invalidate()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Font)
            ' Any assigned font is replaced by a fixed 8.25 pt Microsoft Sans Serif; the drawn
            ' value uses TextFont instead.
            Dim f As New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            MyBase.Font = f
        End Set
    End Property
    Public Property Extention As String
        Get
            Return m_Extention
        End Get
        Set(value As String)
            ' Takes effect in the display only when edit_Value next rebuilds the string.
            m_Extention = value
            PicBox.Invalidate()
        End Set
    End Property
    Public Property Value As Single
        Get
            Return m_Value
        End Get
        Set(value As Single)
            Try
                m_Value = value
                ' A zero offset only rebuilds the display string; Change is still raised unless
                ' SystemBoot is set, but Click is not.
                edit_Value(0, False)
                PicBox.Invalidate(Rectangle.Round(m_TextBoxRec))
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public WriteOnly Property AliasValue As String
        Set(value As String)
            ' Replaces the drawn text until the next edit_Value call rebuilds it from the number.
            m_ValueString = value
            PicBox.Invalidate()
        End Set
    End Property
    Public Property DirektInputEnabled As Boolean
        Get
            Return m_DirektInputEnabled
        End Get
        Set(value As Boolean)
            m_DirektInputEnabled = value
        End Set
    End Property
    Public Property Image As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            m_Image = value
            ' The image takes a ball-sized slot to the left of the value area, so the layout must
            ' be recomputed.
            m_ImageIsPresent = Not IsNothing(m_Image)
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property
    Public Property Border As Integer
        Get
            Return m_Border
        End Get
        Set(value As Integer)
            m_Border = value
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property
    Public WriteOnly Property Opacity As Single
        Set(value As Single)
            m_Opacity = value
            PicBox.Invalidate()
        End Set
    End Property
    Public Property Min As Integer
        Get
            Return m_Min
        End Get
        Set(value As Integer)
            m_Min = value
            PicBox.Invalidate()
        End Set
    End Property
    Public Property Max As Integer
        Get
            Return m_Max
        End Get
        Set(value As Integer)
            m_Max = value
            PicBox.Invalidate()
        End Set
    End Property
    Public Property Dif As Single
        Get
            Return m_Dif
        End Get
        Set(value As Single)
            Try
                m_Dif = value
                ' The step is passed to setLimit with the bounds 0 and m_Max.
                setLimit(m_Dif, 0, m_Max)
                ' A whole step shows no decimals and any fractional step shows one: Dif 2 gives
                ' "0", Dif 0.5 and Dif 0.25 both give "0.0".
                If m_Dif = Int(m_Dif) Then m_ValueFormat = "0" Else m_ValueFormat = "0.0"
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public Property ValueInLimit As Integer
        Get
            Return m_ValueInLimit
        End Get
        Set(value As Integer)
            m_ValueInLimit = value
            ' Only the sign is used: positive gives light green, negative gives light red, zero
            ' gives white.
            Select Case m_ValueInLimit
                Case Is > 0
                    m_TextBoxBackColor = New SolidBrush(Color.FromArgb(128, 255, 128))
                Case Is < 0
                    m_TextBoxBackColor = New SolidBrush(Color.FromArgb(255, 128, 128))
                Case Else
                    m_TextBoxBackColor = New SolidBrush(Color.FromArgb(255, 255, 255))
            End Select
            PicBox.Invalidate()
        End Set
    End Property
    Public Property ViewOnly As Boolean
        Get
            Return m_ViewOnly
        End Get
        Set(value As Boolean)
            m_ViewOnly = value
            ' View-only collapses the balls to zero size and widens the value area to the right
            ' edge.
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            ' The timer is created stopped, with the long first interval.
            m_ClickTimer = New Timer With {.Interval = m_ClickInterval1}
            m_ClickTimer.Stop()
            ' m_ClickTimer_Tick has no Handles clause, so this AddHandler is the only thing that
            ' connects it.
            AddHandler m_ClickTimer.Tick, AddressOf m_ClickTimer_Tick
            ' Builds the layout and the initial display string before the first paint.
            PicBox_Resize(Nothing, Nothing)
            edit_Value(0, False)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBox.MouseUp
        Try
            If Not IsNothing(PicBox) Then
                m_ClickTimer.Stop()
                ' Restores the raised highlight on both balls after a press.
                m_LightCenterUp = m_BallUpRec.Height * 0.3
                m_LightCenterDown = m_LightCenterUp
                PicBox.Invalidate()
                If m_Enabled Then RaiseEvent MouseUp(Me, e)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub
    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        Try
            If Not m_Enabled Then Exit Sub
            Dim _Location As Point = e.Location
            ' Resets to the long delay so each new press waits 500 ms before repeating.
            m_ClickTimer.Interval = m_ClickInterval1
            If m_BallUpRec.Contains(_Location) Then
                ' Commits any open typed edit first, so the step applies to the typed number.
                txtDummy_LostFocus(Nothing, Nothing)
                m_LightCenterUp = m_BallUpRec.Height * 0.7
                ' The sign of m_Dif sets the direction for this step and for every timer tick. It
                ' stays set, so the Dif property reads negative after a down press.
                m_Dif = Math.Abs(m_Dif)
                m_ClickTimer.Start()
                edit_Value(m_Dif, True)
            Else
                If m_BallDownRec.Contains(_Location) Then
                    txtDummy_LostFocus(Nothing, Nothing)
                    ' Both balls share one size, so the up ball's height also gives the down
                    ' highlight.
                    m_LightCenterDown = m_BallUpRec.Height * 0.7
                    m_Dif = -Math.Abs(m_Dif)
                    m_ClickTimer.Start()
                    edit_Value(m_Dif, True)
                Else
                    If m_TextBoxRec.Contains(_Location) AndAlso m_DirektInputEnabled Then
                        txtDummy.Font = m_TextFont
                        txtDummy.ForeColor = Me.ForeColor
                        txtDummy.Bounds = Rectangle.Round(m_TextBoxRec)
                        ' The invariant culture lets the overlay always show a dot as the decimal
                        ' separator, which matches the parse in txtDummy_LostFocus.
                        txtDummy.Text = m_Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        txtDummy.Visible = True
                        txtDummy.SelectAll()
                        txtDummy.Focus()
                    Else
                        ' A click elsewhere on the control commits an open edit.
                        txtDummy_LostFocus(Nothing, Nothing)
                    End If
                End If
            End If
            If m_Enabled Then RaiseEvent MouseDown(Me, e)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub PicBox_LostFocus(sender As Object, e As EventArgs) Handles PicBox.LostFocus
        Try
            m_ClickTimer.Stop()
            ' Commits typed input when the picture box loses focus.
            txtDummy_LostFocus(txtDummy, Nothing)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub PicBox_Resize(sender As Object, e As EventArgs) Handles PicBox.Resize
        Try
            PicBox.Size = Me.Size
            ' The control height is the size of one ball slot; all shapes scale from it.
            Dim _BallSize As Integer = Me.Height
            Dim _Matrix As New Drawing2D.Matrix
            ' Arrow polygon in ball-slot units, tip at the top. For a height of 30 the tip is at
            ' (15, 6) before the shift.
            Dim _PointsUp() As PointF = New PointF() {New PointF(_BallSize * 0.5, _BallSize * 0.2),
                                                      New PointF(_BallSize * 0.7, _BallSize * 0.4),
                                                      New PointF(_BallSize * 0.6, _BallSize * 0.4),
                                                      New PointF(_BallSize * 0.6, _BallSize * 0.8),
                                                      New PointF(_BallSize * 0.4, _BallSize * 0.8),
                                                      New PointF(_BallSize * 0.4, _BallSize * 0.4),
                                                      New PointF(_BallSize * 0.3, _BallSize * 0.4)}
            m_ArrowUp.Reset()
            m_ArrowUp.AddPolygon(_PointsUp)
            ' Shifts the up arrow into the second slot from the right. For a width of 200 and
            ' height of 30 the shift is 140, so the tip lands at (155, 6).
            _Matrix.Translate(PicBox.Width - 2 * _BallSize, 0)
            m_ArrowUp.Transform(_Matrix)

            Dim _PointsDown() As PointF = New PointF() {New PointF(_BallSize * 0.5, _BallSize * 0.8),
                                                        New PointF(_BallSize * 0.7, _BallSize * 0.6),
                                                        New PointF(_BallSize * 0.6, _BallSize * 0.6),
                                                        New PointF(_BallSize * 0.6, _BallSize * 0.2),
                                                        New PointF(_BallSize * 0.4, _BallSize * 0.2),
                                                        New PointF(_BallSize * 0.4, _BallSize * 0.6),
                                                        New PointF(_BallSize * 0.3, _BallSize * 0.6)}
            m_ArrowDown.Reset()
            m_ArrowDown.AddPolygon(_PointsDown)
            _Matrix.Reset()
            ' The down arrow goes into the rightmost slot.
            _Matrix.Translate(PicBox.Width - _BallSize, 0)
            m_ArrowDown.Transform(_Matrix)

            Dim _X1 As Integer = m_Border
            ' The ball diameter is the slot size minus a border on each side. A height of 30 with
            ' border 5 gives 20.
            Dim _SizeX As Integer = _BallSize - 2 * m_Border
            Dim _ImageSizeBorder As Integer
            If m_ViewOnly Then
                _SizeX = 0
                _ImageSizeBorder = Me.Width - m_Border
            Else
                If m_ImageIsPresent Then
                    ' Value area width leaves room for two ball slots plus, with an image, one
                    ' image slot. For 200 x 30 the width is 135 without an image and 105 with one.
                    _ImageSizeBorder = Me.Width - 3 * _BallSize - m_Border
                Else
                    _ImageSizeBorder = Me.Width - 2 * _BallSize - m_Border
                End If
            End If
            ' For 200 x 30 the down ball is at (175, 5) and the up ball is at (145, 5), both 20 x
            ' 20.
            m_BallDownRec = New RectangleF(PicBox.Width - _BallSize + _X1, m_Border, _SizeX, _SizeX)
            m_BallUpRec = New RectangleF(PicBox.Width - 2 * _BallSize + _X1, m_Border, _SizeX, _SizeX)
            If m_ImageIsPresent Then
                ' With an image, the value area starts after the image slot, at X = 35 for a
                ' height of 30.
                m_TextBoxRec = New RectangleF(_BallSize + m_Border, m_Border, _ImageSizeBorder, _BallSize - 2 * m_Border)
            Else
                m_TextBoxRec = New RectangleF(m_Border, m_Border, _ImageSizeBorder, _BallSize - 2 * m_Border)
            End If
            m_IstValueRec = New RectangleF(m_TextBoxRec.X, m_TextBoxRec.Bottom - 3, m_TextBoxRec.Width, 3)
            ' A raised highlight of 0.3 x 20 = 6 pixels from the ball corner.
            m_LightCenterUp = m_BallUpRec.Height * 0.3
            m_LightCenterDown = m_LightCenterUp
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub PicBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicBox.Paint
        Try
            Dim G As Graphics = e.Graphics
            ' Side of the image square: the control height minus both borders.
            Dim _BallSize As Integer = PicBox.Height - 2 * m_Border
            ' Full alpha when enabled; otherwise m_Opacity scales it.
            Dim _Opacity As Integer = If(m_Enabled, 255, 255 * m_Opacity)
            Dim _Color As Color = Color.FromArgb(_Opacity, 50, 50, 50)
            ' The value area is always filled white; only the bottom strip carries the range
            ' colour.
            G.FillRectangle(Brushes.White, m_TextBoxRec)
            Dim _SolidBrush As New SolidBrush(Color.FromArgb(_Opacity, Me.ForeColor))
            Dim _Gradient As New Drawing2D.LinearGradientBrush(
                      New PointF(m_IstValueRec.Left, m_IstValueRec.Top),
                      New PointF(m_IstValueRec.Right, m_IstValueRec.Top),
                      m_TextBoxBackColor.Color,
                      Color.White)
            G.FillRectangle(_Gradient, m_IstValueRec)
            _Gradient.Dispose()
            ' The value string is centred horizontally in the value area and vertically in the
            ' whole control.
            Dim _SizeF As SizeF = G.MeasureString(m_ValueString, m_TextFont)
            G.DrawString(m_ValueString,
                         m_TextFont,
                         _SolidBrush,
                         New PointF(m_TextBoxRec.Left + (m_TextBoxRec.Width - _SizeF.Width) / 2, (PicBox.Height - _SizeF.Height) / 2))
            _SolidBrush.Dispose()

            ' When disabled, the image is passed through getTransparentImage with m_Opacity
            ' instead of being drawn directly.
            If m_ImageIsPresent Then G.DrawImage(If(m_Enabled, m_Image, getTransparentImage(m_Image, m_Opacity)), m_Border, m_Border, _BallSize, _BallSize)
            If Not ViewOnly Then
                DrawBall(G, m_BallUpRec, _Color, m_ArrowUp, _Opacity, m_LightCenterUp)
                DrawBall(G, m_BallDownRec, _Color, m_ArrowDown, _Opacity, m_LightCenterDown)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub txtDummy_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDummy.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then txtDummy_LostFocus(txtDummy, Nothing)
            ' Escape puts the current value back into the box with commas turned to dots so the
            ' invariant parse accepts it, then commits it. This discards the typed text.
            If e.KeyCode = Keys.Escape Then txtDummy.Text = Replace(m_Value.ToString, ",", ".") : txtDummy_LostFocus(txtDummy, Nothing)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub txtDummy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDummy.KeyPress
        ' A comma is turned into a dot so both keys enter the decimal separator that the invariant
        ' parse expects.
        If e.KeyChar = "," Then e.KeyChar = "."
        ' The character is then passed to onlyNumeric, with . - and + as extra allowed characters.
        onlyNumeric(e, ".-+")
    End Sub
    Private Sub txtDummy_LostFocus(sender As Object, e As EventArgs) Handles txtDummy.LostFocus
        Try
            ' Runs only while the overlay is open, so the mouse handlers can call this freely. If
            ' the parse throws, the exception goes to storeException and the box stays visible.
            If txtDummy.Visible Then
                m_Value = Single.Parse(txtDummy.Text, System.Globalization.CultureInfo.InvariantCulture)
                ' A zero offset pushes the typed number through the limits and formatting, and
                ' raises Change and Click.
                edit_Value(0, True)
                txtDummy.Visible = False
                PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub DrawBall(ByVal g As Graphics, ByVal BallRec As RectangleF, ByVal Col As Color, ByVal Symbol As Drawing2D.GraphicsPath, ByVal Opacity As Integer, ByVal LightCenter As Integer)
        Try
            Dim _BallSize As Integer = BallRec.Height
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If m_Enabled Then
                ' Shadow ellipse below the ball, starting 10% in and 65% down, 95% of the ball
                ' wide and 35% tall. It is drawn only when the control is enabled.
                Dim _ShadowRec As New Rectangle(BallRec.X + _BallSize * 0.1, BallRec.Y + _BallSize * 0.65, _BallSize * 0.95, _BallSize * 0.35)
                Dim _ShadowGraph As New Drawing2D.GraphicsPath
                _ShadowGraph.AddEllipse(_ShadowRec)
                Dim _ColorBlend As New Drawing2D.ColorBlend
                Dim _ShadowColor As Integer = Opacity * 0.65
                _ColorBlend.Colors = {Color.Transparent, Color.FromArgb(_ShadowColor, Color.Black), Color.FromArgb(_ShadowColor, Color.Black)}
                ' In a path gradient, position 0 is the outline and 1 is the centre, so the shadow
                ' fades from transparent at its rim to 65% of the ball's alpha in black.
                _ColorBlend.Positions = {0.0F, 0.25F, 1.0F}
                Dim _Shadow As New Drawing2D.PathGradientBrush(_ShadowGraph)
                _Shadow.InterpolationColors = _ColorBlend
                ' Shadow centre placed three quarters of the way down the ellipse.
                Dim _CenterPoint As New Point(_ShadowRec.Left + _ShadowRec.Width * 0.5, _ShadowRec.Top + _ShadowRec.Height * 0.75)
                _Shadow.CenterPoint = _CenterPoint
                g.FillEllipse(_Shadow, _ShadowRec)
                _Shadow.Dispose()
                _ShadowGraph.Dispose()
            End If

            Dim _Ball As New Drawing2D.GraphicsPath
            _Ball.Reset()
            _Ball.AddEllipse(BallRec)
            Dim _Gradient As New Drawing2D.PathGradientBrush(_Ball)
            _Gradient.CenterColor = Color.FromArgb(Opacity, 255, 255, 255)
            Dim _Color() As Color = {Color.FromArgb(Opacity, Col)}
            _Gradient.SurroundColors = _Color
            ' The white centre sits LightCenter pixels from the ball's top-left corner. On a 20 px
            ' ball, 6 puts the shine upper left and 14 puts it lower right for the pressed look.
            _Gradient.CenterPoint = New PointF(BallRec.X + LightCenter, BallRec.Y + LightCenter)
            g.FillEllipse(_Gradient, BallRec)
            _Gradient.Dispose()
            _Ball.Dispose()

            ' The arrow outline width scales with the ball; a 20 px ball gets a 0.2 px gray pen.
            Using _SymbolBrush As New SolidBrush(Color.FromArgb(Opacity, Color.White)), _Pen As New Pen(Brushes.Gray, _BallSize / 100)
                g.FillPath(_SymbolBrush, Symbol)
                g.DrawPath(_Pen, Symbol)
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Private Sub m_ClickTimer_Tick(sender As Object, e As EventArgs)
        ' After the first tick, repeats switch to the short interval until release.
        m_ClickTimer.Interval = m_ClickInterval2
        edit_Value(m_Dif, True)
    End Sub
    Private Sub edit_Value(Offset As Single, _RaiseEvent As Boolean)
        Try
            If Not IsNothing(PicBox) Then
                ' A Static local keeps its value per instance across calls. If a Change or Click
                ' handler sets Value again, the nested call returns at once instead of recursing.
                Static _DoIt As Boolean
                If _DoIt Then Exit Sub
                _DoIt = True
                Try
                    m_Value += Offset
                    ' The stepped value is passed to setLimit with m_Min and m_Max before
                    ' formatting.
                    setLimit(m_Value, m_Min, m_Max)
                    ' The extension is appended as plain text after formatting. Commas in the
                    ' number become dots, e.g. 12.5 with "0.0" and " bar" shows "12.5 bar" under any
                    ' culture.
                    m_ValueString = Replace(Format(m_Value, m_ValueFormat), ",", ".") & m_Extention
                    PicBox.Invalidate()
                    ' Both events are suppressed while SystemBoot is set. Click is raised only for
                    ' user-driven changes, where _RaiseEvent is True.
                    If Not SystemBoot Then
                        RaiseEvent Change(Me)
                        If _RaiseEvent Then RaiseEvent Click(Me, Nothing)
                    End If
                Finally
                    ' Finally clears the guard even when formatting or an event handler throws, so
                    ' later edits still run.
                    _DoIt = False
                End Try
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
End Class
