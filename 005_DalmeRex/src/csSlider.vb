' Implements a slider control that draws its own rounded thumb, optional track line and value text
' inside an inner PictureBox, with an optional square image box beside it. OnResize lays out the
' image box and slider area and resets the thumb's size. SetThumbPositionFromValue then maps the
' stored value to a pixel offset. Mouse input flows the other way: the pointer position is turned
' into an offset, mapped back to a value by GetValueFromPos, then snapped, clamped and stored by
' SetValueInternal, which raises Changed. The shared state that ties these steps together is
' ThumbRect, m_Value and IsDragging.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Media
Imports System.Drawing.Design

Public Class csSlider
    Inherits UserControl

    ''' <summary>
    ''' These events hide the base UserControl events of the same names. They are raised only from
    ''' the SliderArea mouse handlers, with this control as sender but coordinates relative to
    ''' SliderArea.
    ''' </summary>
    Public Shadows Event Changed(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Click(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

    Private m_Extention As String = ""
    Private m_ValueFormat As String = ""
    Private m_Minimum As Integer = 0
    Private m_Maximum As Integer = 100
    Private m_Value As Single = 0
    ''' <summary>
    ''' Step size for snapping values. Its setter keeps it above zero because it is used as a
    ''' divisor.
    ''' </summary>
    Private m_Dif As Single = 1.0F
    Private m_Orientation As Orientation = Orientation.Horizontal
    Private m_ThumbSize As Integer = 50
    Private m_ShowTrackLine As Boolean = False
    Private m_ShowValue As Boolean = True
    ''' <summary>
    ''' Alpha factor applied to the image and thumb while disabled, for example 0.35 gives thumb
    ''' alpha CInt(255 * 0.35) = 89.
    ''' </summary>
    Private m_Opacity As Single = 0.35F
    Private m_BackColor As Color = Color.Transparent
    Private m_Image As Image
    Private m_ShowImage As Boolean = True
    ''' <summary>
    ''' Pen width in pixels for both the grey and blue parts of the track line.
    ''' </summary>
    Private TrackThickness As Integer = 4
    Private glob As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture 'for numeric value format you must specify a fixed globalization standard
    ''' <summary>
    ''' True between a left-button press and the next mouse-up on SliderArea. While set, the public
    ''' Value setter is ignored.
    ''' </summary>
    Private IsDragging As Boolean = False
    ''' <summary>
    ''' Bounds of the thumb in SliderArea coordinates. OnResize sets its size and
    ''' SetThumbPositionFromValue sets its position along the track.
    ''' </summary>
    Private ThumbRect As Rectangle

#Region "Enabled"
    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Both child boxes are repainted so the disabled fading in their Paint handlers takes
            ' effect immediately.
            Try
                MyBase.Enabled = value
                If IsNothing(ImagePicBox) = False Then
                    ImagePicBox.Invalidate()
                    SliderArea.Invalidate()
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try

        End Set
    End Property
#End Region 'Enabled

#Region "BackColor"
    Public Overrides Property BackColor As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            ' The colour is kept in a field and also passed to the base control, then the slider
            ' area is repainted.
            m_BackColor = value
            MyBase.BackColor = value
            SliderArea.Invalidate()
        End Set
    End Property
#End Region 'BackColor


#Region "Padding"
    Public Overloads Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As Padding)
            MyBase.Padding = value
            ' Padding changes shift the slider area and thumb, so the full layout is recomputed.
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'Padding

#Region "Orientation"
    Public Property Orientation As Orientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal value As Orientation)
            m_Orientation = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'Orientation

#Region "ThumbSize"
    Public Property ThumbSize As Integer
        Get
            Return m_ThumbSize
        End Get
        Set(ByVal value As Integer)
            ' Sizes below 10 pixels are raised to 10.
            If value < 10 Then value = 10
            m_ThumbSize = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'ThumbSize

#Region "ShowTrackLine"
    Public Property ShowTrackLine As Boolean
        Get
            Return m_ShowTrackLine
        End Get
        Set(ByVal value As Boolean)
            m_ShowTrackLine = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region

#Region "ShowValue"
    Public Property ShowValue As Boolean
        Get
            Return m_ShowValue
        End Get
        Set(ByVal value As Boolean)
            m_ShowValue = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region

#Region "Minimum"
    Public Property Minimum As Integer
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Integer)
            ' Raising the minimum drags the maximum and the current value up with it so Minimum <=
            ' Value <= Maximum still holds. The value is written directly, so no snapping happens
            ' and Changed is not raised.
            m_Minimum = value
            If m_Maximum < m_Minimum Then
                m_Maximum = m_Minimum
            End If
            If m_Value < m_Minimum Then
                m_Value = m_Minimum
            End If
            SetThumbPositionFromValue()
        End Set
    End Property
#End Region 'Minimum

#Region "Maximum"
    Public Property Maximum As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Integer)
            ' Mirrors the Minimum setter: the minimum and value are pulled down to stay inside the
            ' new maximum, without snapping or raising Changed.
            m_Maximum = value
            If m_Minimum > m_Maximum Then
                m_Minimum = m_Maximum
            End If
            If m_Value > m_Maximum Then
                m_Value = m_Maximum
            End If
            SetThumbPositionFromValue()
        End Set
    End Property
#End Region 'Maximum

#Region "Value"
    Public Property Value As Single
        Get
            Return m_Value
        End Get
        Set(ByVal value As Single)
            ' Outside assignments are dropped during a drag, so the mouse position wins until the
            ' button is released.
            If Not IsDragging Then
                SetValueInternal(value)
            End If
        End Set
    End Property
#End Region 'Value

#Region "ValueFormat"
    Public Property ValueFormat As String
        Get
            Return m_ValueFormat
        End Get
        Set(ByVal value As String)
            m_ValueFormat = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'ValueFormat

#Region "Dif"
    Public Property Dif As Single
        Get
            Return m_Dif
        End Get
        Set(ByVal value As Single)
            ' Zero or negative steps fall back to 1, which keeps the division in the rounding code
            ' defined.
            If value <= 0 Then
                value = 1
            End If
            m_Dif = value
        End Set
    End Property
#End Region 'Dif

#Region "Extention"
    Public Property Extention As String
        Get
            Return m_Extention
        End Get
        Set(ByVal value As String)
            m_Extention = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'Extention

#Region "Opacity"
    Public WriteOnly Property Opacity As Single
        Set(ByVal value As Single)
            m_Opacity = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'Opacity

#Region "Image"
    Public Property Image As Image
        Get
            Return m_Image
        End Get
        Set(ByVal value As Image)
            m_Image = value
            ImagePicBox.Invalidate()
        End Set
    End Property
#End Region 'Image

#Region "ShowImage"
    Public Property ShowImage As Boolean
        Get
            Return m_ShowImage
        End Get
        Set(ByVal value As Boolean)
            m_ShowImage = value
            OnResize(EventArgs.Empty)
        End Set
    End Property
#End Region 'ShowImage


    ''' <summary>
    ''' Setting Size here triggers OnResize, which lays out the two child boxes. The final call
    ''' places the thumb for the starting value.
    ''' </summary>
    Public Sub New()
        Try
            Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Me.Size = New Size(200, 30)
            Me.MinimumSize = New Size(20, 20)

            ' SliderArea is added before ImagePicBox, which puts the image box in front where the
            ' two overlap.
            Me.Controls.Add(SliderArea)
            Me.Controls.Add(ImagePicBox)
            With ImagePicBox
                .SizeMode = PictureBoxSizeMode.Zoom
                .BackColor = Color.Transparent
                .Location = New Point(0, 0)
            End With

            SetThumbPositionFromValue()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Side length of the square image box: the control's height when horizontal, its width when
    ''' vertical, or 0 when the image is hidden, so the slider area takes the full space.
    ''' </summary>
    Private ReadOnly Property ImageWidth As Integer
        Get
            If m_ShowImage Then
                If m_Orientation = Orientation.Horizontal Then
                    Return Me.Height
                Else
                    Return Me.Width
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Every layout-affecting property setter routes through here. The thumb's cross-axis position
    ''' and size are derived from Padding, and its position along the track is overwritten at the
    ''' end by SetThumbPositionFromValue.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        Try
            If m_Orientation = Orientation.Horizontal Then
                ' Horizontal layout puts the image at the left and the slider area to its right,
                ' shifted by Padding.Left.
                If m_ShowImage Then
                    ImagePicBox.Size = New Size(Me.Height, Me.Height)
                    ImagePicBox.Location = New Point(0, 0)
                End If

                SliderArea.Location = New Point(ImageWidth + Padding.Left, 0)
                SliderArea.Size = New Size(Me.Width - ImageWidth - Padding.Left, Me.Height)

                ThumbRect = New Rectangle(Padding.Left, Padding.Top, m_ThumbSize, Me.Height - Padding.Top - Padding.Bottom)

            Else
                ' Vertical layout puts the image at the bottom and the slider area above it,
                ' shortened by Padding.Bottom.
                If m_ShowImage Then
                    ImagePicBox.Size = New Size(Me.Width, Me.Width)
                    ImagePicBox.Location = New Point(0, Me.Height - ImageWidth)
                End If

                SliderArea.Location = New Point(0, 0)
                SliderArea.Size = New Size(Me.Width, Me.Height - ImageWidth - Padding.Bottom)

                ThumbRect = New Rectangle(Padding.Left, Padding.Top, Me.Width - Padding.Left - Padding.Right, m_ThumbSize)
            End If

            SliderArea.Invalidate()
            SetThumbPositionFromValue()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maps m_Value linearly onto the free travel of the thumb, which is the slider-area length
    ''' minus the thumb length. Example: Minimum 0, Maximum 100, Value 25, area width 170, thumb 50
    ''' gives pixelRange 120 and X = 30. Vertically the same numbers give Y = 120 - 30 = 90, so
    ''' larger values sit higher. An empty value range or a slider area no longer than the thumb
    ''' leaves ThumbRect where OnResize put it.
    ''' </summary>
    Private Sub SetThumbPositionFromValue()
        Try
            If m_Maximum = m_Minimum Then Return

            Dim range As Integer = m_Maximum - m_Minimum
            Dim available As Integer
            Dim thumbDim As Integer

            If m_Orientation = Orientation.Horizontal Then
                available = SliderArea.Width
                thumbDim = ThumbRect.Width
            Else
                available = SliderArea.Height
                thumbDim = ThumbRect.Height
            End If

            Dim pixelRange As Integer = available - thumbDim
            If pixelRange <= 0 Then Return

            Dim relative As Integer = CInt(((m_Value - m_Minimum) / range) * pixelRange)

            If m_Orientation = Orientation.Horizontal Then
                ThumbRect = New Rectangle(New Point(relative, ThumbRect.Y), ThumbRect.Size)
            Else
                ' Invert for vertical
                Dim inverted As Integer = pixelRange - relative
                ThumbRect = New Rectangle(New Point(ThumbRect.X, inverted), ThumbRect.Size)
            End If

            SliderArea.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Inverse of SetThumbPositionFromValue. It clamps the offset to 0..pixelRange, scales it to
    ''' the value range, then snaps it to a multiple of Dif. Example: range 0..100, pixelRange 120,
    ''' pos 61 gives 50.83. With Dif 5 this becomes Round(10.17) * 5 = 50.
    ''' </summary>
    Private Function GetValueFromPos(pos As Integer) As Single
        Try
            Dim range As Single = m_Maximum - m_Minimum
            Dim available, thumbDim As Integer

            If m_Orientation = Orientation.Horizontal Then
                available = SliderArea.Width
                thumbDim = ThumbRect.Width
            Else
                available = SliderArea.Height
                thumbDim = ThumbRect.Height
            End If

            Dim pixelRange As Integer = available - thumbDim
            ' Vertical offsets are flipped before clamping so the bottom of the track maps to
            ' Minimum.
            If m_Orientation = Orientation.Vertical Then
                pos = pixelRange - pos ' Invert for vertical
            End If

            If pos < 0 Then pos = 0
            If pos > pixelRange Then pos = pixelRange

            ' A thumb exactly as long as the area leaves no travel, so the minimum is returned
            ' instead of dividing by zero.
            If pixelRange = 0 Then Return m_Minimum

            Dim relative As Single = (CSng(pos) / pixelRange) * range + m_Minimum
            Return CSng(Math.Round(relative / m_Dif) * m_Dif)
        Catch ex As Exception
            storeException(ex, Nothing)
            ' A failure yields 0, which SetValueInternal will still clamp into range.
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Single entry point for user-driven value changes. It snaps to Dif, clamps to
    ''' Minimum..Maximum, and only acts when the result differs, so repeated mouse moves over the
    ''' same step raise no events. Math.Round rounds midpoints to even: with Dif 0.5, an input of
    ''' 0.25 becomes Round(0.5) * 0.5 = 0.
    ''' </summary>
    Private Sub SetValueInternal(value As Single)
        value = CSng(Math.Round(value / m_Dif) * m_Dif)

        If value < m_Minimum Then value = m_Minimum
        If value > m_Maximum Then value = m_Maximum

        If m_Value <> value Then
            m_Value = value
            SetThumbPositionFromValue()
            ' Changed is raised only once SystemReady is true, but the value and thumb are still
            ' updated before that.
            If SystemReady Then RaiseEvent Changed(Me, EventArgs.Empty)
        End If
    End Sub


#Region "ImagePicBox"
    Friend WithEvents ImagePicBox As New PictureBox

    Private Sub ImagePicBox_Paint(sender As Object, e As PaintEventArgs) Handles ImagePicBox.Paint
        Try
            Dim g As Graphics = e.Graphics
            ' When disabled, the image is drawn through getTransparentImage using the Opacity
            ' setting.
            If m_ShowImage And IsNothing(m_Image) = False Then
                Dim rect As New Rectangle(0, 0, ImageWidth, ImageWidth)
                If Enabled Then
                    g.DrawImage(m_Image, rect)
                Else
                    g.DrawImage(getTransparentImage(m_Image, m_Opacity), rect)
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region 'ImagePicBox


#Region "SliderArea"
    ''' <summary>
    ''' Inner picture box that receives all slider painting and mouse input. Its coordinates are the
    ''' ones ThumbRect uses.
    ''' </summary>
    Private WithEvents SliderArea As New PictureBox
    Protected Sub SliderArea_Paint(sender As Object, e As PaintEventArgs) Handles SliderArea.Paint
        Try
            Dim g As Graphics = e.Graphics

            ' Calculate center, start, and end points for the track line
            Dim thumbCenter As Point
            Dim trackStart As Point
            Dim trackEnd As Point

            ' The track runs from half a thumb in from one end to half a thumb in from the other,
            ' so its ends line up with the thumb centre at the value limits.
            If m_Orientation = Orientation.Horizontal Then
                Dim centerY As Integer = SliderArea.Height / 2
                trackStart = New Point(ThumbRect.Width / 2, centerY)
                trackEnd = New Point(SliderArea.Width - ThumbRect.Width / 2, centerY)
                thumbCenter = New Point(ThumbRect.Location.X + ThumbRect.Width / 2, centerY)
            Else
                Dim centerX As Integer = SliderArea.Width / 2
                ' In vertical mode the track starts at the bottom, so the blue filled part grows
                ' upward from the minimum.
                trackStart = New Point(centerX, SliderArea.Height - ThumbRect.Height / 2)
                trackEnd = New Point(centerX, ThumbRect.Height / 2)
                thumbCenter = New Point(centerX, ThumbRect.Location.Y + ThumbRect.Height / 2)
            End If

            ' Draw background layer for contrast
            Using bgBrush As New SolidBrush(Color.FromArgb(20, Color.White))
                ' A faint white wash over the whole area keeps the thumb visible over a
                ' transparent or dark background.
                g.FillRectangle(bgBrush, New Rectangle(0, 0, SliderArea.Width, SliderArea.Height))
            End Using

            ' Draw slider track
            If m_ShowTrackLine Then
                Using gp As New Pen(Color.LightGray, TrackThickness)
                    gp.StartCap = LineCap.Round
                    gp.EndCap = LineCap.Round
                    g.DrawLine(gp, trackStart, trackEnd)
                End Using

                ' The blue segment from the track start to the thumb centre shows the filled
                ' portion. It is drawn over the grey full-length line.
                Using gp As New Pen(Color.DodgerBlue, TrackThickness)
                    gp.StartCap = LineCap.Round
                    gp.EndCap = LineCap.Round
                    If m_Orientation = Orientation.Horizontal Then
                        g.DrawLine(gp, trackStart, thumbCenter)
                    Else
                        g.DrawLine(gp, trackStart, thumbCenter)
                    End If
                End Using
            End If

            ' Draw the new draggable slider button
            DrawThumb(ThumbRect, g)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a rounded, gradient-filled thumb with a two-tone border and, optionally, the value
    ''' text centred on it. Example: a 50x30 thumb becomes a 49x29 rectangle with corner radius
    ''' CInt(29 * 0.2) = 6.
    ''' </summary>
    Private Sub DrawThumb(thumb As Rectangle, g As Graphics)
        Try
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' Inset rectangle slightly to avoid edge clipping at small sizes
            Dim rect As New Rectangle(thumb.X, thumb.Y, thumb.Width - 1, thumb.Height - 1)

            ' Corner radius relative to thumb size
            Dim radius As Integer = CInt(Math.Min(rect.Width, rect.Height) * 0.2) ' 20% of thumb size

            ' The gradient runs across the thumb's short axis: top to bottom on a horizontal
            ' slider, left to right on a vertical one.
            Dim m As LinearGradientMode = If(m_Orientation = Orientation.Horizontal, LinearGradientMode.Vertical, LinearGradientMode.Horizontal)

            ' Opacity level when enabled or faded
            Dim o As Integer = If(Enabled, 255, CInt(255 * m_Opacity))

            ' Fill rounded rectangle with subtle highlight to shadow gradient
            Using br As New LinearGradientBrush(rect, Color.FromArgb(o, 220, 220, 220), Color.FromArgb(o, 120, 120, 120), m)
                Using p As New GraphicsPath()
                    ' Build rounded rectangle path manually (works on all .NET versions)
                    p.AddArc(rect.X, rect.Y, radius, radius, 180, 90)
                    p.AddArc(rect.Right - radius, rect.Y, radius, radius, 270, 90)
                    p.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90)
                    p.AddArc(rect.X, rect.Bottom - radius, radius, radius, 90, 90)
                    p.CloseFigure()
                    g.FillPath(br, p)
                End Using
            End Using

            ' Draw highlight border
            DrawBorder(rect, radius, CInt(o * 0.75), g)

            If m_ShowValue Then
                Dim slidervalue As String = GetSliderValueString()
                ' The shadow colour is the inverse of ForeColor at 75% of the thumb alpha. It is
                ' drawn one pixel down and right before the main text so it reads as an outline on
                ' either light or dark text.
                Dim txtColor As Color = Color.FromArgb(CInt(o * 0.75), 255 - Me.ForeColor.R, 255 - Me.ForeColor.G, 255 - Me.ForeColor.B)

                ' Calculate shadow location
                Dim sz As SizeF = g.MeasureString(slidervalue, Me.Font)
                Dim pt As New Point(thumb.Left + thumb.Width / 2, thumb.Top + thumb.Height / 2)
                Dim spt As New PointF(pt.X - sz.Width / 2, pt.Y - sz.Height / 2)

                ' Draw shadow
                Using shadowBrush As New SolidBrush(txtColor)
                    g.DrawString(slidervalue, Me.Font, shadowBrush,
                                          spt.X + 1, spt.Y + 1)
                End Using

                ' Draw text
                Using textBrush As New SolidBrush(Color.FromArgb(o, Me.ForeColor))
                    g.DrawString(slidervalue, Me.Font, textBrush,
                                          spt)
                End Using
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the rounded outline at the 135 and 315 degree points. The upper-left half is drawn
    ''' light and the lower-right half dark, which gives a raised look. Both halves use the alpha
    ''' passed in.
    ''' </summary>
    Private Sub DrawBorder(rect As Rectangle, radius As Integer, opacity As Integer, g As Graphics)
        Try
            ' Draw outer highlight border
            Using p As New Pen(Color.FromArgb(opacity, 220, 220, 220), 1)
                Using gp As New GraphicsPath
                    gp.AddArc(rect.Left, rect.Bottom - radius, radius, radius, 135, 45)
                    gp.AddArc(rect.Left, rect.Top, radius, radius, 180, 90)
                    gp.AddArc(rect.Right - radius, rect.Top, radius, radius, 270, 45)
                    g.DrawPath(p, gp)
                End Using
            End Using

            ' Draw inner shadow border
            Using p As New Pen(Color.FromArgb(opacity, 40, 40, 40), 1)
                Using gp As New GraphicsPath
                    gp.AddArc(rect.Right - radius, rect.Top, radius, radius, 315, 45)
                    gp.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90)
                    gp.AddArc(rect.Left, rect.Bottom - radius, radius, radius, 90, 45)
                    g.DrawPath(p, gp)
                End Using
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any colon in ValueFormat switches to time display, with the value treated as whole seconds.
    ''' 3725 shows as 1:02:05 and 125 shows as 2:05. Otherwise ValueFormat is used as a numeric
    ''' format string under the invariant culture, defaulting to "0". Extention is appended in both
    ''' cases.
    ''' </summary>
    Private Function GetSliderValueString() As String
        Try
            If m_ValueFormat.Contains(":") Then
                ' Treat it as a time format
                Dim totalSeconds As Integer = CInt(m_Value)
                Dim ts As TimeSpan = TimeSpan.FromSeconds(totalSeconds)

                If ts.TotalHours >= 1 Then
                    ' Hours are printed from TotalHours rather than the format string, so
                    ' durations of a day or more keep counting, for example 90000 seconds gives
                    ' 25:00:00.
                    Return CInt(Math.Floor(ts.TotalHours)).ToString(Me.glob) & ts.ToString("\:mm\:ss") & m_Extention
                Else
                    Return ts.ToString("m\:ss") & m_Extention
                End If
            Else
                ' Fallback to default format if none is set
                Dim fmt As String = m_ValueFormat
                If String.IsNullOrEmpty(fmt) Then fmt = "0"
                Return String.Format("{0}{1}", m_Value.ToString(fmt, Me.glob), m_Extention)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
            ' On a formatting error, the raw value and suffix are shown instead.
            Return $"{m_Value}{m_Extention}"
        End Try
    End Function

    ''' <summary>
    ''' Converts the pointer position into the thumb's left or top offset by subtracting half the
    ''' thumb length, so the thumb centres under the cursor. Example: e.X 100 with a 50-pixel thumb
    ''' gives 75.
    ''' </summary>
    Private Function GetRelativeMousePos(e As MouseEventArgs) As Integer
        Try
            If m_Orientation = Orientation.Horizontal Then
                Return e.X - ThumbRect.Width / 2
            Else
                Return e.Y - ThumbRect.Height / 2
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Releasing any button ends a drag, and it raises both Click and MouseUp every time, in that
    ''' order.
    ''' </summary>
    Private Sub SliderArea_MouseUp(sender As Object, e As MouseEventArgs) Handles SliderArea.MouseUp
        IsDragging = False
        RaiseEvent Click(Me, e)
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub SliderArea_MouseDown(sender As Object, e As MouseEventArgs) Handles SliderArea.MouseDown
        ' Only the left button moves the thumb. The value jumps to the click point before dragging
        ' starts.
        If e.Button = MouseButtons.Left Then
            Dim pos As Integer = GetRelativeMousePos(e)
            SetValueInternal(GetValueFromPos(pos))
            IsDragging = True
            RaiseEvent MouseDown(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Mouse moves are ignored unless a left-button drag is active. The explicit repaint ensures
    ''' the area is redrawn even when the snapped value did not change.
    ''' </summary>
    Private Sub SliderArea_MouseMove(sender As Object, e As MouseEventArgs) Handles SliderArea.MouseMove
        If IsDragging Then
            Dim pos As Integer = GetRelativeMousePos(e)
            SetValueInternal(GetValueFromPos(pos))
            SliderArea.Invalidate()
            RaiseEvent MouseMove(Me, e)
        End If
    End Sub


#End Region 'SliderArea


End Class
