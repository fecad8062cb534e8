''' <summary>
''' Picture with up to two value captions, drawn on the control itself so that Click, drag and
''' mouse events are the control's own. The image takes the left square; Value is drawn in Font
''' right of it, Value2 (if set) below Value in a smaller font. Without captions the image is
''' centred, so the box also serves as an image button.
''' </summary>
Public Class csImageBox
    Inherits System.Windows.Forms.UserControl

    ' variables
    '----------------------------------------------------------------
    Private m_Image As Image
    Private m_Value As String = ""
    Private m_Value2 As String = ""
    Private m_ID As Integer
    ''' <summary>
    ''' Fraction of full alpha used while the control is disabled, for the caption brush and for
    ''' getTransparentImage; 255 * 0.35 = 89.25, so disabled text is drawn with alpha 89.
    ''' </summary>
    Private m_Opacity As Single = 0.35
    Private WithEvents m_FlashTimer As Timer
    ''' <summary>
    ''' Half-blinks still to run; each timer tick toggles m_FlashHide once and counts this down by
    ''' one.
    ''' </summary>
    Private m_FlashCount As Integer
    ''' <summary>
    ''' True during a hidden phase of a flash; OnPaint then skips the image but still draws the
    ''' captions.
    ''' </summary>
    Private m_FlashHide As Boolean

    Public Property Image() As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            m_Image = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(value As String)
            ' Nothing is stored as "", so OnPaint can test both captions with plain comparisons
            ' against "".
            m_Value = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property Value2() As String
        Get
            Return m_Value2
        End Get
        Set(value As String)
            m_Value2 = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(value As Integer)
            ' ID is only stored for the caller; this class never reads it, and setting it does not
            ' repaint.
            m_ID = value
        End Set
    End Property

    '##########################################################################

    Public Sub New()
        ' The whole face is drawn in OnPaint, double-buffered to avoid flicker; ResizeRedraw is
        ' needed because image size and caption positions depend on the control's size.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        Me.Size = New Size(145, 52)

        ' A Windows Forms timer, so Tick runs on the UI thread and can invalidate the control
        ' directly; it stays stopped until flash starts it.
        m_FlashTimer = New Timer With {.Interval = 250}
        m_FlashTimer.Stop()
    End Sub

    ''' <summary>
    ''' Lets the box blink: the image is hidden and shown again count times, interval ms each.
    ''' </summary>
    Public Sub flash(count As Integer, interval As Integer)
        Try
            If count <= 0 Or interval <= 0 Then Exit Sub
            ' Each blink is one hide plus one show, so count 3 gives 6 ticks (hide, show, hide,
            ' show, hide, show) and lasts 6 * interval ms.
            m_FlashCount = 2 * count
            m_FlashTimer.Interval = interval
            m_FlashTimer.Start()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_FlashTimer_Tick(sender As Object, e As EventArgs) Handles m_FlashTimer.Tick
        Try
            m_FlashCount -= 1
            m_FlashHide = Not m_FlashHide
            If m_FlashCount <= 0 Then
                ' Always ends with the image shown.
                m_FlashTimer.Stop()
                m_FlashHide = False
            End If
            Me.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Paint depends on Enabled (image and text opacity), so a change must redraw.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            Dim g As Graphics = e.Graphics
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim opacity As Integer = If(Me.Enabled, 255, CInt(255 * m_Opacity))
            Dim hasText As Boolean = m_Value <> "" Or m_Value2 <> ""
            ' The image is a square with the shorter side; at the default 145 x 52 it is 52 x 52.
            Dim imgSize As Integer = Math.Min(Me.Height, Me.Width)
            Dim textLeft As Single = 0

            If Not IsNothing(m_Image) Then
                Dim rect As Rectangle
                If hasText Then
                    ' With captions the image sits at the left edge and the text area starts right
                    ' of it: 145 - 52 leaves 93 px for text.
                    rect = New Rectangle(0, (Me.Height - imgSize) \ 2, imgSize, imgSize)
                    textLeft = imgSize
                Else
                    ' Without captions the square is centred: at 145 x 52 it starts at x = (145 -
                    ' 52) \ 2 = 46.
                    rect = New Rectangle((Me.Width - imgSize) \ 2, (Me.Height - imgSize) \ 2, imgSize, imgSize)
                End If
                If Not m_FlashHide Then
                    g.DrawImage(If(Me.Enabled, m_Image, getTransparentImage(m_Image, m_Opacity)), rect)
                End If
            End If

            If hasText Then
                Using br As New SolidBrush(Color.FromArgb(opacity, Me.ForeColor))
                    Dim areaW As Single = Me.Width - textLeft
                    If m_Value2 = "" Then
                        Dim s As SizeF = g.MeasureString(m_Value, Me.Font)
                        ' A single caption is centred both ways in the text area.
                        g.DrawString(m_Value, Me.Font, br, textLeft + (areaW - s.Width) / 2, (Me.Height - s.Height) / 2)
                    Else
                        ' The second caption uses 60 % of the font size, e.g. 10 pt becomes 6 pt;
                        ' the font is disposed after drawing.
                        Using f2 As New Font(Me.Font.FontFamily, Me.Font.Size * 0.6F, Me.Font.Style)
                            Dim s1 As SizeF = g.MeasureString(m_Value, Me.Font)
                            Dim s2 As SizeF = g.MeasureString(m_Value2, f2)
                            ' Both lines are stacked and centred as one block: top is half the
                            ' height left over after both measured heights.
                            Dim top As Single = (Me.Height - s1.Height - s2.Height) / 2
                            g.DrawString(m_Value, Me.Font, br, textLeft + (areaW - s1.Width) / 2, top)
                            g.DrawString(m_Value2, f2, br, textLeft + (areaW - s2.Width) / 2, top + s1.Height)
                        End Using
                    End If
                End Using
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The timer is created by this control, so it is disposed with it.
        If disposing AndAlso m_FlashTimer IsNot Nothing Then m_FlashTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
