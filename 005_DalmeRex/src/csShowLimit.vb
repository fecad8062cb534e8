' Horizontal bar gauge that shows Value against the range Min..Max, drawn entirely in PicBox's
' Paint handler. Each setter that affects the picture stores its field and invalidates PicBox, and
' resizing or repainting the control itself does the same, so every paint starts from the current
' fields. When the range spans zero, the bar grows left from the zero point in ForeColorL or right
' in ForeColorR, with an optional splitter line; otherwise it fills from the left edge in
' ForeColorR. The value can be printed centred over a dark translucent box, either raw or
' formatted to DecPlace decimals.
Imports System.Math

Friend Class csShowLimit
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The colour setters don't invalidate; a new colour appears at the next repaint.
    ''' </summary>
    Public Property ForeColorL As Color
        Get
            Return m_LeftColor
        End Get
        Set(value As Color)
            m_LeftColor = value
        End Set
    End Property

    Public Property ForeColorR As Color
        Get
            Return m_RightColor
        End Get
        Set(value As Color)
            m_RightColor = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Set(value As Boolean)
            m_Enabled = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Enabled
        End Get
    End Property

    Public Overrides Property Font As Font
        Set(value As Font)
            m_Font = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Font
        End Get
    End Property

    Public Property Value As Single
        Set(value As Single)
            m_Value = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Value
        End Get
    End Property

    ''' <summary>
    ''' When State is False the fills use alpha &amp;H7F (about half), while the outline pens stay
    ''' fully opaque.
    ''' </summary>
    Public Property State As Boolean
        Set(value As Boolean)
            m_State = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_State
        End Get
    End Property

    Public Property Min As Integer
        Set(value As Integer)
            ' Min is passed to setLimit with bounds -10000 and 0, and Max with 0 and 10000, before
            ' the field is stored.
            setLimit(value, -10000, 0)
            m_Min = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Min
        End Get
    End Property

    Public Property Max As Integer
        Set(value As Integer)
            setLimit(value, 0, 10000)
            m_Max = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Max
        End Get
    End Property

    Public Property Extention As String
        Set(value As String)
            m_Ext = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_Ext
        End Get
    End Property

    Public Property DecPlace As Integer
        Set(value As Integer)
            m_DecPlace = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_DecPlace
        End Get
    End Property

    Public Property ShowSplitter As Boolean
        Set(value As Boolean)
            m_ShowSplitter = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_ShowSplitter
        End Get
    End Property

    Public Property SplitterColor As Color
        Set(value As Color)
            m_SplitterColor = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_SplitterColor
        End Get
    End Property

    Public Property ShowTextType As eShowCaptionType
        Set(value As eShowCaptionType)
            m_ShowTextType = value
            PicBox.Invalidate()
        End Set
        Get
            Return m_ShowTextType
        End Get
    End Property

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
        Try
            If IsNothing(PicBox) Then Return
            ' With both at zero, Max - Min below would be zero, so nothing is drawn.
            If m_Min = 0 And m_Max = 0 Then Return

            Dim x As Integer
            Dim zero As Integer
            Dim p As String

            ' Format pattern, e.g. DecPlace 2 gives "0.00"; DecPlace 0 gives "0". Ext is appended
            ' to the formatted text.
            p = "0" & If(m_DecPlace > 0, ".", "") & New String("0"c, m_DecPlace)

            Dim p1 As New Pen(m_LeftColor, 1), p2 As New Pen(m_RightColor, 1)
            Dim pM As New Pen(m_SplitterColor, 2)
            Dim b1 As SolidBrush
            Dim b2 As SolidBrush

            If m_State Then
                b1 = New SolidBrush(m_LeftColor)
                b2 = New SolidBrush(m_RightColor)
            Else
                b1 = New SolidBrush(Color.FromArgb(&H7F, m_LeftColor))
                b2 = New SolidBrush(Color.FromArgb(&H7F, m_RightColor))
            End If

            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)

            If (m_Min < 0) And (m_Max > 0) Then
                ' "/" yields a Double, so there is no truncation before scaling to pixels; CType
                ' then rounds to the nearest integer. Example: Min -10, Max 10, width 200 gives
                ' zero = 100; Value -5 gives x = 50 and a left bar from 50 to 100; Value 5 gives x
                ' = 150 and a right bar from 100 to 150.
                zero = CType((0 - m_Min) / (m_Max - m_Min) * PicBox.Width, Integer)
                x = CType(((m_Value - m_Min) / (m_Max - m_Min) * PicBox.Width), Integer)

                If x < zero Then
                    g.FillRectangle(b1, x, 0, zero - x, PicBox.Height)
                    g.DrawRectangle(p1, x, 0, zero - x - 1, PicBox.Height - 1)
                Else
                    g.FillRectangle(b2, zero, 0, x - zero, PicBox.Height)
                    g.DrawRectangle(p2, zero, 0, x - zero - 1, PicBox.Height - 1)
                End If

                If m_ShowSplitter Then
                    g.DrawLine(pM, zero, 0, zero, PicBox.Height)
                End If
            Else
                ' Range not spanning zero: the bar starts at the left edge. Example: Min 0, Max
                ' 100, width 200, Value 25 gives x = 50.
                x = CType((m_Value - m_Min) / (m_Max - m_Min) * PicBox.Width, Integer)

                g.FillRectangle(b2, 0, 0, x, PicBox.Height)
                g.DrawRectangle(p2, 0, 0, x - 1, PicBox.Height - 1)
            End If

            Dim c1 As SolidBrush = New SolidBrush(Me.ForeColor)
            Dim c2 As SolidBrush = New SolidBrush(Color.FromArgb(128, 0, 0, 0))

            Select Case m_ShowTextType
                Case eShowCaptionType.ShowCaption
                    ' Raw Single.ToString in the current culture; DecPlace is ignored here.
                    Dim s As String = m_Value.ToString & m_Ext
                    Dim z As SizeF = g.MeasureString(s, Font)
                    Dim pf As PointF = New Point(CType((PicBox.Width - z.Width) / 2, Integer), CType((PicBox.Height - z.Height) / 2, Integer))

                    ' A black box at alpha 128 behind the text keeps it readable over either bar
                    ' colour.
                    g.FillRectangle(c2, New RectangleF(pf, z))
                    g.DrawString(s, Font, c1, pf)
                Case eShowCaptionType.ShowValue
                    ' The comma is replaced so the decimal separator is always a point, even under
                    ' cultures that format with a comma. Example: 3.14159, DecPlace 2, Ext "V"
                    ' gives "3.14V".
                    Dim s = Replace(Format(m_Value, p), ",", ".") & m_Ext
                    Dim z As SizeF = g.MeasureString(s, Font)
                    Dim pf As PointF = New Point(CType((PicBox.Width - z.Width) / 2, Integer), CType((PicBox.Height - z.Height) / 2, Integer))

                    g.FillRectangle(c2, New RectangleF(pf, z))
                    g.DrawString(s, Font, c1, New Point(CType((PicBox.Width - z.Width) / 2, Integer), CType((PicBox.Height - z.Height) / 2, Integer)))
                Case eShowCaptionType.ShowNone
                    'nothing to do
            End Select

            ' Pens and brushes are created anew on every paint and released here.
            p1.Dispose()
            p2.Dispose()
            pM.Dispose()
            b1.Dispose()
            b2.Dispose()
            c1.Dispose()
            c2.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private m_Enabled As Boolean = True
    Private m_Value As Single = 0.0
    Private m_State As Boolean = True
    Private m_Min As Integer = -10
    Private m_Max As Integer = 10
    Private m_Ext As String
    ''' <summary>
    ''' The overridden Font returns this field rather than the base Font; the caption is measured
    ''' and drawn with it, Arial 12 by default.
    ''' </summary>
    Private m_Font As Font = New Font("Arial", 12)
    Private m_DecPlace As Integer
    Private m_Caption As String
    Private m_ShowTextType As eShowCaptionType
    Private m_ShowSplitter As Boolean = True
    Private m_LeftColor As Color
    Private m_RightColor As Color
    Private m_SplitterColor As Color

    ''' <summary>
    ''' Handles Resize and Paint of the UserControl itself and forwards both as a repaint of PicBox.
    ''' </summary>
    Private Sub csShowLimit_Redraw(sender As Object, e As EventArgs) Handles Me.Resize, Me.Paint
        PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets the default bar colours (red left, blue right, silver splitter) after the designer
    ''' components exist.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügt Initialisierungen nach dem Aufruf InitializeComponent() hinzu.
        m_LeftColor = Color.Red
        m_RightColor = Color.Blue
        m_SplitterColor = Color.Silver
    End Sub
End Class
