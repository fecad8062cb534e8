' Draws a horizontal slider inside a picture box: an optional square image at the left, then a
' track with a rounded, gradient-filled thumb that shows the formatted value. Mouse, keyboard and
' property setters all go through setValue, which snaps to the step, limits the value to Min..Max,
' turns it into a thumb pixel position and calls updateSlider to rebuild the paths that painting,
' hit testing and text placement read. Pressing beside the thumb steps once and starts a repeat
' timer, and dragging the thumb maps the pixel offset back to a value. Change is held back while a
' mouse button is down and raised on release, after which a hidden text box takes focus so arrow
' and plus/minus keys keep working.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class csSliderButton

    ''' <summary>
    ''' Repeat timer for a button held beside the thumb; its Tick is wired with AddHandler in the
    ''' constructor, since the handler has no Handles clause.
    ''' </summary>
    Private WithEvents m_ClickTimer As Timer

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ClickTimer = New Timer With {.Interval = m_ClickInterval1}
        ' Created stopped; only a MouseDown beside the thumb starts it, with the long first delay.
        m_ClickTimer.Stop()
        AddHandler m_ClickTimer.Tick, AddressOf m_ClickTimer_Tick
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Moves the hidden text box above the control's top edge; it can still take focus, which
        ' MouseUp gives it so that txtDummy_KeyDown receives keys.
        txtDummy.Top = -50
    End Sub

    '******************************************************************************************************************************************************************
    'PicBox Events
    '******************************************************************************************************************************************************************

    Private Sub PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBox.MouseUp
        Try
            ' Auto-repeat and the pressed flag are reset before the Enabled check, so they are
            ' cleared even if the control was disabled during the press.
            m_ClickTimer.Stop()
            m_MouseButtonPressed = False
            If Not m_Enabled Then Exit Sub
            m_SliderMoving = False
            m_SliderPosOld = m_SliderPos
            PicBox.Invalidate()
            ' Focus goes to the hidden text box so the next arrow, plus or minus key reaches
            ' txtDummy_KeyDown.
            txtDummy.Focus()
            ' Change is raised on every release, even when the value did not move, because
            ' setValue withheld it while the button was down. Each Click raised here and in
            ' KeyDown passes Nothing as its event args.
            RaiseEvent Change(Me)
            RaiseEvent MouseUp(Me, e)
            RaiseEvent Click(Me, Nothing)
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        Try
            If Not m_Enabled Then Exit Sub
            ' The press point and the thumb position at this moment are the anchors that MouseMove
            ' measures the drag from.
            m_MouseDownPos = e.Location
            m_SliderPosOld = m_SliderPos
            ' A hit on the filled thumb path starts a drag; anything else is treated as a track
            ' click.
            m_SliderMoving = m_SliderPath.IsVisible(m_MouseDownPos)
            m_MouseButtonPressed = True
            If Not m_SliderMoving Then
                ' Reset to the long first delay on every press, because Tick switches the timer to
                ' the short one.
                m_ClickTimer.Interval = m_ClickInterval1
                Dim Rect As RectangleF = m_SliderPath.GetBounds()
                ' Only X is compared, against the thumb's bounding box: left of it steps down by
                ' one Dif, right of it steps up, and a press inside its X range but off the path
                ' does nothing.
                If m_MouseDownPos.X < Rect.Left Then    'Scroll down
                    m_TimerDif = -m_Dif
                    setValue(m_Value + m_TimerDif)
                    ' The first step happens at once; the timer then repeats it, first after
                    ' m_ClickInterval1 and then every m_ClickInterval2 (500 ms, then 50 ms by
                    ' default).
                    m_ClickTimer.Start()
                ElseIf m_MouseDownPos.X > Rect.Right Then   'Scroll up
                    m_TimerDif = m_Dif
                    setValue(m_Value + m_TimerDif)
                    m_ClickTimer.Start()
                End If
            End If
            RaiseEvent MouseDown(Me, e)
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub PicBox_MouseMove(sender As Object, e As MouseEventArgs) Handles PicBox.MouseMove
        ' Mouse move of the thumb: move the thumb accordingly
        Try
            If Not m_Enabled Then Exit Sub
            If Not m_SliderMoving Then Exit Sub
            ' The cursor's offset since MouseDown is added to the thumb position captured then, so
            ' the thumb keeps the grip point under the cursor instead of jumping to it.
            Dim newSliderPos As Single = (m_SliderPosOld + e.X) - m_MouseDownPos.X
            ' Turns the dragged pixel position back into a value. Example at 250x70 with a thumb
            ' 100 wide and margin 5: the slider area starts at 74 and is 175 px wide, so the span
            ' is 175 - 100 - 10 = 65 px for the range 0..100, and a position of 139 gives
            ' (139 - 74) / 65 * 100 = 100. setValue then snaps and limits the result.
            Dim newValue As Single = ((newSliderPos - PicBox.Height - 4) / (m_SliderArea.Width - m_SliderSize.Width - 2 * m_SliderMargin) * (m_Max - m_Min)) + m_Min
            ' MouseMove is passed on only when the snapped value really changed, so small moves
            ' within one step raise nothing.
            If setValue(newValue) Then
                RaiseEvent MouseMove(Me, e)
            End If
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub PicBox_LostFocus(sender As Object, e As EventArgs) Handles PicBox.LostFocus
        ' Losing focus ends a drag and any auto-repeat.
        m_SliderMoving = False
        m_ClickTimer.Stop()
    End Sub

    Private Sub PicBox_Resize(sender As Object, e As EventArgs) Handles PicBox.Resize
        Try
            If IsNothing(PicBox) Then Exit Sub
            ' Stretches the picture box over the whole control, so the layout below follows the
            ' control's size.
            PicBox.Size = Me.Size
            ' The image square is Height wide and a 4 px gap follows: at 300x40 the track becomes
            ' (44, 1, 255, 38).
            m_SliderArea = New Rectangle(PicBox.Height + 4, 1, PicBox.Width - PicBox.Height - 5, PicBox.Height - 2)
            Dim sliderWidth As Integer = m_SliderWidth
            ' The thumb width is given to setLimit with 10 and three quarters of the track (191
            ' for a 255 px track) as bounds; only a local copy is passed, so m_SliderWidth keeps
            ' the requested width.
            setLimit(sliderWidth, 10, CInt(m_SliderArea.Width * 0.75))
            ' The thumb height leaves m_SliderMargin above and below: 40 - 2 * 5 = 30 at the
            ' default margin.
            m_SliderSize = New Size(sliderWidth, PicBox.Height - 2 * m_SliderMargin)
            ' Forced so the pixel position is recomputed for the new track width even when the
            ' value is unchanged; the updateSlider call below also covers the case where setValue
            ' returns early on an empty range.
            setValue(m_Value, True)
            updateSlider()
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
        Try
            Dim g As Graphics = e.Graphics

            g.SmoothingMode = SmoothingMode.AntiAlias
            ' While disabled every alpha is scaled by m_Opacity: the default 0.35 gives 255 *
            ' 0.35, about 89, and the pens and the shadow take 75% and 65% of that.
            Dim opacity As Integer = If(m_Enabled, 255, 255 * m_Opacity)
            Dim SliderBounds As RectangleF = m_SliderPath.GetBounds
            Dim TextSize As SizeF = g.MeasureString(m_ValueString, m_TextFont)
            ' Centres the value text in the thumb's bounding box, so the text travels with the
            ' thumb.
            Dim TextPoint As New PointF(SliderBounds.Left + (SliderBounds.Width - TextSize.Width) / 2, SliderBounds.Top + (SliderBounds.Height - TextSize.Height) / 2)
            ' The shadow uses the inverse of ForeColor, so white text gets a black shadow, offset
            ' down and right by a fifteenth of the text height.
            Dim ShadowColor As Color = Color.FromArgb(opacity * 0.65, 255 - Me.ForeColor.R, 255 - Me.ForeColor.G, 255 - Me.ForeColor.B)
            Dim ShadowDif As Single = TextSize.Height / 15
            Dim c1 As Color = Color.FromArgb(opacity, 200, 200, 200)
            Dim c2 As Color = Color.FromArgb(opacity, 100, 100, 100)
            ' The track background is a white wash at a fixed alpha of 20, the same whether the
            ' control is enabled or not.
            Using AreaBrush As New SolidBrush(Color.FromArgb(20, Color.White))
                g.FillRectangle(AreaBrush, m_SliderArea)
            End Using
            ' Gradient at 80 degrees from light gray to dark gray across the thumb's bounds.
            Using GradBrush As New LinearGradientBrush(SliderBounds, c1, c2, 80)
                g.FillPath(GradBrush, m_SliderPath)
            End Using
            ' A light upper-left and a dark lower-right outline give the thumb a raised look.
            Using LightPen As New Pen(Color.FromArgb(opacity * 0.75, 220, 220, 220), 1), DarkPen As New Pen(Color.FromArgb(opacity * 0.75, 40, 40, 40), 1)
                g.DrawPath(LightPen, m_LightBorderPath)
                g.DrawPath(DarkPen, m_DarkBorderPath)
            End Using
            Using ShadowBrush As New SolidBrush(ShadowColor), TextBrush As New SolidBrush(Color.FromArgb(opacity, Me.ForeColor))
                g.DrawString(m_ValueString, m_TextFont, ShadowBrush, New PointF(TextPoint.X + ShadowDif, TextPoint.Y + ShadowDif))
                g.DrawString(m_ValueString, m_TextFont, TextBrush, TextPoint)
            End Using
            If Not IsNothing(m_Image) Then
                ' The image is scaled into the Height-by-Height square at the left edge; while
                ' disabled, getTransparentImage is given m_Opacity.
                g.DrawImage(If(m_Enabled, m_Image, getTransparentImage(m_Image, m_Opacity)), 0, 0, PicBox.Height, PicBox.Height)
            End If
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    '******************************************************************************************************************************************************************
    'txtDummy Events
    '******************************************************************************************************************************************************************


    Private Sub txtDummy_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDummy.KeyDown
        Try
            ' Shift multiplies the step by ten, so with Dif 0.5 a Shift+Right adds 5. Change comes
            ' from setValue itself, as no mouse button is down here.
            Dim keyValue As Single = If(e.Shift, 10 * m_Dif, m_Dif)
            Select Case e.KeyCode
                Case Keys.Up, Keys.Right, Keys.Oemplus, Keys.Add
                    setValue(m_Value + keyValue)
                    RaiseEvent Click(Me, Nothing)
                Case Keys.Left, Keys.Down, Keys.OemMinus, Keys.Subtract
                    setValue(m_Value - keyValue)
                    RaiseEvent Click(Me, Nothing)
            End Select
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    '******************************************************************************************************************************************************************
    'Procedures
    '******************************************************************************************************************************************************************

    Private Function setValue(ByVal newValue As Single, Optional ByVal Force As Boolean = False) As Boolean    ' Set the value of the slider
        Try
            Dim dif As Integer = m_Max - m_Min
            If Not IsNothing(PicBox) Then
                ' An empty range (Min = Max) is refused before it is used as a divisor, leaving
                ' the value, the text and the thumb as they were.
                If dif = 0 Then Return False
                ' Int floors, so the value snaps down to a multiple of the step: Dif 0.5 turns 3.7
                ' into 3.5, and Dif 1 turns -3.7 into -4. Multiples are counted from zero, not
                ' from Min, and snapping comes before limiting.
                newValue = Int(newValue / m_Dif) * m_Dif
                setLimit(newValue, m_Min, m_Max)
                ' Value to pixels, stored as whole pixels: at 300x40 with a 100 px thumb the span
                ' is 255 - 100 - 10 = 145, so value 40 of 0..100 gives 44 + 58 = 102. The position
                ' and the text are refreshed even when the value stays the same.
                m_SliderPos = PicBox.Height + 4 + ((newValue - m_Min) / dif * (m_SliderArea.Width - m_SliderSize.Width - 2 * m_SliderMargin))
                ' The unit suffix is appended as plain text after formatting. The replace turns
                ' every comma in the formatted number into a dot.
                m_ValueString = Replace(Format(newValue, m_ValueFormat), ",", ".") & m_Extention
                ' True only for a real change; Force rebuilds and repaints without reporting a
                ' change to the caller.
                Dim ret As Boolean = Not (m_Value = newValue)
                If ret Or Force Then
                    m_Value = newValue
                    updateSlider()
                    ' While a button is down Change is withheld; MouseUp or the Value setter
                    ' raises it instead.
                    If Not m_MouseButtonPressed Then
                        If Not SystemBoot Then RaiseEvent Change(Me) ' But raise the event only once the mouse button has been released. If not, this generates too many events.
                    End If
                    PicBox.Invalidate()
                End If
                Return ret
            End If
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
        Return False
    End Function

    Private Sub updateSlider()
        Try
            ' r is the thumb height and w its width; sr puts the gloss edge at 45% of the height,
            ' and gr is the gloss corner radius at two thirds of BorderRadius.
            Dim r As Single = m_SliderSize.Height
            Dim w As Single = m_SliderSize.Width
            Dim br As Single = m_BorderRadius
            Dim sr As Single = r * 0.45
            Dim gr As Single = m_BorderRadius / 1.5
            Dim d As Single = 2.0F * gr
            ' The corner radius is fitted to at most half the width and half the height, so
            ' opposite arcs cannot overlap.
            setLimit(br, 1, w / 2)
            setLimit(br, 1, r / 2)
            Dim d_br As Single = 2.0F * br

            ' Creating the Light Border Path
            m_LightBorderPath.Reset()
            ' The light outline runs from the middle of the bottom-left corner (135°) up the left
            ' edge and across the top to the middle of the top-right corner (315°); x is offset by
            ' m_SliderPos + m_SliderMargin and y by m_SliderMargin.
            m_LightBorderPath.AddArc(New RectangleF(m_SliderPos + m_SliderMargin, r - d_br + m_SliderMargin, d_br, d_br), 135, 45)
            m_LightBorderPath.AddLine(New PointF(m_SliderPos + m_SliderMargin, r - br + m_SliderMargin), New PointF(m_SliderPos + m_SliderMargin, br + m_SliderMargin))
            m_LightBorderPath.AddArc(New RectangleF(m_SliderPos + m_SliderMargin, m_SliderMargin, d_br, d_br), 180, 90)
            m_LightBorderPath.AddLine(New PointF(m_SliderPos + br + m_SliderMargin, m_SliderMargin), New PointF(m_SliderPos + w - br + m_SliderMargin, m_SliderMargin))
            m_LightBorderPath.AddArc(New RectangleF(m_SliderPos + w - d_br + m_SliderMargin, m_SliderMargin, d_br, d_br), 270, 45)

            ' Creating the Dark Border Path
            m_DarkBorderPath.Reset()
            ' The dark outline continues from 315° down the right edge, along the bottom and back
            ' to 135°, so the two halves meet at the diagonal corners.
            m_DarkBorderPath.AddArc(New RectangleF(m_SliderPos + w - d_br + m_SliderMargin, m_SliderMargin, d_br, d_br), 315, 45)
            m_DarkBorderPath.AddLine(New PointF(m_SliderPos + w + m_SliderMargin, br + m_SliderMargin), New PointF(m_SliderPos + w + m_SliderMargin, r - br + m_SliderMargin))
            m_DarkBorderPath.AddArc(New RectangleF(m_SliderPos + w - d_br + m_SliderMargin, r - d_br + m_SliderMargin, d_br, d_br), 0, 90)
            m_DarkBorderPath.AddLine(New PointF(m_SliderPos + w - br + m_SliderMargin, r + m_SliderMargin), New PointF(m_SliderPos + br + m_SliderMargin, r + m_SliderMargin))
            m_DarkBorderPath.AddArc(New RectangleF(m_SliderPos + m_SliderMargin, r - d_br + m_SliderMargin, d_br, d_br), 90, 45)

            ' Merging the two borders paths into one
            m_SliderPath.Reset()
            m_SliderPath.AddPath(m_LightBorderPath, False)
            ' Connecting the dark figure to the end of the light one makes a single outline; Paint
            ' fills this path, MouseDown hit-tests it and its bounds place the text.
            m_SliderPath.AddPath(m_DarkBorderPath, True)

            ' Creating the gloss path
            m_GlossPath.Reset()
            ' Gloss outline: the thumb's top part down to sr, with lower corners of radius gr.
            m_GlossPath.AddLine(New PointF(m_SliderPos + m_SliderMargin, sr - gr + m_SliderMargin), New PointF(m_SliderPos + m_SliderMargin, m_SliderMargin))
            m_GlossPath.AddLine(New PointF(m_SliderPos + m_SliderMargin, m_SliderMargin), New PointF(m_SliderPos + w + m_SliderMargin, m_SliderMargin))
            m_GlossPath.AddLine(New PointF(m_SliderPos + w + m_SliderMargin, br + m_SliderMargin), New PointF(m_SliderPos + w + m_SliderMargin, r - br + m_SliderMargin))
            m_GlossPath.AddArc(New RectangleF(m_SliderPos + w - d + m_SliderMargin, sr - d + m_SliderMargin, d, d), 0, 90)
            m_GlossPath.AddLine(New PointF(m_SliderPos + w - gr + m_SliderMargin, sr + m_SliderMargin), New PointF(m_SliderPos + gr + m_SliderMargin, sr + m_SliderMargin))
            m_GlossPath.AddArc(New RectangleF(m_SliderPos + m_SliderMargin, sr - d + m_SliderMargin, d, d), 90, 90)

            ' Refresh the picturebox
            PicBox.Invalidate()
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    '******************************************************************************************************************************************************************
    'Timers
    '******************************************************************************************************************************************************************

    Private Sub m_ClickTimer_Tick(sender As Object, e As EventArgs)
        Try
            ' From the first tick on, the interval is the short repeat value, so a held button
            ' steps slowly once and then quickly.
            m_ClickTimer.Interval = m_ClickInterval2
            ' Steps in the direction chosen at MouseDown until MouseUp, LostFocus or disabling
            ' stops the timer; setValue's limits hold the value at Min or Max.
            setValue(m_Value + m_TimerDif)
        Catch ex As Exception
            modTools.storeException(ex)
        End Try
    End Sub

    '******************************************************************************************************************************************************************
    'Declarations
    '******************************************************************************************************************************************************************

    Private Property m_Enabled As Boolean = True
    Private Property m_TextFont As Font = New Font("Arial", 12, FontStyle.Bold)
    Private Property m_Extention As String
    Private Property m_ValueFormat As String = "0"
    ''' <summary>
    ''' Alpha fraction used for drawing while disabled.
    ''' </summary>
    Private Property m_Opacity As Single = 0.35
    Private Property m_Value As Single = 0  ' Value
    ''' <summary>
    ''' Step size; values snap to multiples of it, and it decides between whole-number and
    ''' one-decimal display.
    ''' </summary>
    Private Property m_Dif As Single = 1   ' Difference between the increase
    Private Property m_Min As Integer = 0 ' Min value
    Private Property m_Max As Integer = 100 ' Max value
    Private Property m_BorderRadius As Integer = 4
    Private Property m_LightBorderPath As GraphicsPath = New GraphicsPath ' The semi-light border path
    Private Property m_DarkBorderPath As GraphicsPath = New GraphicsPath ' The semi-Dark border path
    Private Property m_MouseDownPos As Point = New Point(0, 0) ' Coordinates of the point where the mouse was pressed down
    Private Property m_GlossPath As GraphicsPath = New GraphicsPath ' The gloss path
    Private Property m_SliderPath As GraphicsPath = New GraphicsPath ' The slider path
    ''' <summary>
    ''' Left edge of the thumb in control pixels, before m_SliderMargin is added.
    ''' </summary>
    Private Property m_SliderPos As Integer ' Slider position in pixels
    Private Property m_SliderPosOld As Integer ' Old Position of the slider
    ''' <summary>
    ''' Thumb size: the height is the control height minus both margins, and the width is
    ''' SliderWidth after limiting.
    ''' </summary>
    Private Property m_SliderSize As SizeF = New SizeF(10, 10)
    Private Property m_SliderWidth As Integer = 100
    Private Property m_SliderMoving As Boolean ' True when the mouse button is pressed down and the slider moves
    ''' <summary>
    ''' The track to the right of the image square; the 1x1 start value is replaced on the first
    ''' resize.
    ''' </summary>
    Private Property m_SliderArea As Rectangle = New Rectangle(0, 0, 1, 1)
    Private Property m_SliderMargin As Integer = 5
    Private Property m_Image As Image
    Private Property m_ValueString As String
    Private Property m_ClickInterval1 As Integer = 500 'Timer intevals
    Private Property m_ClickInterval2 As Integer = 50
    Private Property m_MouseButtonPressed As Boolean = False 'To avoid too many ChaneEvents, raise them only once the mouse button is released
    ''' <summary>
    ''' Signed step for the repeat timer, -Dif or +Dif as chosen at MouseDown.
    ''' </summary>
    Private Property m_TimerDif As Single = 1
    ''' <summary>
    ''' Friend events, visible only inside this assembly.
    ''' </summary>
    Friend Event Change(sender As Object)
    Friend Event Click(sender As Object, e As MouseEventArgs)
    Friend Event MouseUp(sender As Object, e As MouseEventArgs)
    Friend Event MouseDown(sender As Object, e As MouseEventArgs)
    Friend Event MouseMove(sender As Object, e As MouseEventArgs)

    '******************************************************************************************************************************************************************
    'Properties
    '******************************************************************************************************************************************************************

    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal newValue As Boolean)
            Try
                If IsNothing(PicBox) Then Exit Property
                ' Xor is True only when the state really changes, so setting the current value
                ' does nothing.
                If m_Enabled Xor newValue Then
                    m_Enabled = newValue
                    ' Disabling stops auto-repeat; the mouse handlers exit early while disabled,
                    ' so any drag stops too.
                    If Not m_Enabled Then m_ClickTimer.Stop()
                    PicBox.Invalidate()
                End If
            Catch ex As Exception
                modTools.storeException(ex)
            End Try
        End Set
    End Property

    Public Property Extention() As String
        Get
            Return m_Extention
        End Get
        Set(ByVal newValue As String)
            m_Extention = newValue
            ' Forced so the shown text takes the new suffix at once, even though the value is
            ' unchanged.
            setValue(m_Value, True)
        End Set
    End Property

    Public Property Value() As Single ' Value
        Get
            Return m_Value
        End Get
        Set(ByVal newValue As Single)
            ' setValue withholds Change while a button is down, so a value set from outside during
            ' a press raises it here, and only when the value really changed.
            If setValue(newValue) AndAlso m_MouseButtonPressed Then
                If Not SystemBoot Then RaiseEvent Change(Me)
            End If
        End Set
    End Property

    Public WriteOnly Property AliasValue() As String
        Set(ByVal newValue As String)
            ' Shows any string in place of the value until the next setValue rebuilds the text
            ' from the value.
            m_ValueString = newValue
            PicBox.Invalidate()
        End Set
    End Property

    Public Property Image() As Bitmap ' Image on the PicBox
        Get
            Return m_Image
        End Get
        Set(ByVal newValue As Bitmap)
            m_Image = newValue
            PicBox.Invalidate()
        End Set
    End Property

    Public WriteOnly Property Opacity() As Single ' Opacity
        Set(ByVal newValue As Single)
            ' Only affects drawing while the control is disabled.
            m_Opacity = newValue
            PicBox.Invalidate()
        End Set
    End Property

    Public Property Min() As Integer ' Minimum value
        Get
            Return m_Min
        End Get
        Set(ByVal newValue As Integer)
            m_Min = newValue
            ' Re-snaps and re-limits the current value to the new range. The thumb is rebuilt
            ' even when the value stays the same.
            If Not setValue(m_Value) Then updateSlider()
        End Set
    End Property

    Public Property Max() As Integer ' Maximum value
        Get
            Return m_Max
        End Get
        Set(ByVal newValue As Integer)
            m_Max = newValue
            ' As with Min, the current value is re-fitted to the new range and the thumb is
            ' rebuilt either way.
            If Not setValue(m_Value) Then updateSlider()
        End Set
    End Property

    Public Property Dif() As Single ' Difference between the increase
        Get
            Return m_Dif
        End Get
        Set(newValue As Single)
            Try
                ' A zero step would be a divisor in setValue's snapping, so it becomes 1.
                If newValue = 0 Then newValue = 1
                m_Dif = newValue
                ' Whole-number steps show no decimals; any fractional step shows one decimal
                ' place, so steps of 0.25 are shown rounded to tenths.
                If m_Dif = Int(m_Dif) Then m_ValueFormat = "0" Else m_ValueFormat = "0.0"
                setValue(m_Value, True)
            Catch ex As Exception
                modTools.storeException(ex)
            End Try
        End Set
    End Property

    Public Property TextFont() As Font ' The text font
        Get
            Return m_TextFont
        End Get
        Set(ByVal newValue As Font)
            ' No repaint here; the new font shows on the next paint.
            m_TextFont = newValue
        End Set
    End Property

    Public Property BorderRadius() As Integer ' The border radius of the selection
        Get
            Return m_BorderRadius
        End Get
        Set(ByVal newValue As Integer)
            m_BorderRadius = newValue
            ' Kept within 0..100 here; updateSlider further fits it to the thumb.
            setLimit(m_BorderRadius, 0, 100)
            ' Re-runs the full layout so the thumb is rebuilt with the new radius.
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property

    Public Property SliderWidth() As Integer ' Width of the slider 
        Get
            Return m_SliderWidth
        End Get
        Set(ByVal newValue As Integer)
            m_SliderWidth = newValue
            ' The width limits are applied in PicBox_Resize, so the stored value stays as given
            ' while the drawn thumb may be narrower or wider.
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property

    Public Property SliderMargin() As Integer ' Vertical margins on the slider
        Get
            Return m_SliderMargin
        End Get
        Set(ByVal newValue As Integer)
            ' Limited to 0..20 before it is stored, unlike SliderWidth.
            setLimit(newValue, 0, 20)
            m_SliderMargin = newValue
            PicBox_Resize(Nothing, Nothing)
        End Set
    End Property

End Class
