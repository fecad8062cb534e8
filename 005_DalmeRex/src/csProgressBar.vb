''' <summary>
''' A self-drawn horizontal progress bar. Every property setter stores its field and invalidates the
''' embedded PicBox, and all drawing happens in PicBox_Paint. That handler reads the fields to fill
''' the background, the value portion, an optional gloss overlay and an optional centred percentage
''' label. Value is kept as Single so fractional progress is not truncated before it is scaled to
''' pixels. Minimum and Maximum are bounded against each other by their setters. Resizing the
''' control stretches PicBox over the whole client area, and PicBox's own Resize handler then
''' triggers a repaint.
''' </summary>
Friend Class csProgressBar
    Inherits Windows.Forms.UserControl

    Private m_Enabled As Boolean = True
    Private m_Value As Single = 0 'best to have Single for avoiding truncation
    Private m_Minimum As Int32 = 0
    Private m_Maximum As Int32 = 100
    Private m_Color As Color = Color.LimeGreen
    Private m_BackColor As Color = Color.Silver
    Private m_showValue As Boolean = True
    Private m_flatStyle As Boolean = False

    Public Shadows Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Xor is True only when the stored and new flags differ, so assigning the same state
            ' again causes no repaint.
            If m_Enabled Xor Value Then 'test if really a change
                m_Enabled = Value
                PicBox.Invalidate()
            End If
        End Set
    End Property

    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Refresh paints at once instead of only queueing an invalidation.
            MyBase.Visible = Value
            Refresh()
        End Set
    End Property

    Public Property Value() As Single
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Single)
            Try
                If Not IsNothing(PicBox) Then
                    ' Updates are ignored while the bar is disabled or the value is unchanged, so
                    ' a disabled bar keeps showing its last value.
                    Dim HasChanged As Boolean = Not m_Value = Value
                    If m_Enabled And HasChanged Then
                        m_Value = Value
                        ' setLimit is given the stored value with the current Minimum and Maximum
                        ' as bounds before the repaint.
                        setLimit(m_Value, m_Minimum, m_Maximum)
                        PicBox.Invalidate()
                        ' Refresh paints immediately instead of waiting for the queued
                        ' invalidation from PicBox.
                        Refresh()
                    End If
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property Minimum() As Int32
        Get
            Return m_Minimum
        End Get
        Set(ByVal Value As Int32)
            m_Minimum = Value
            ' The bounds passed here stop one short of Maximum; PicBox_Paint divides by Maximum -
            ' Minimum.
            setLimit(m_Minimum, -2000000000, m_Maximum - 1)
            PicBox.Invalidate()
        End Set
    End Property

    Public Property Maximum() As Int32
        Get
            Return m_Maximum
        End Get
        Set(ByVal Value As Int32)
            m_Maximum = Value
            ' The bounds start one above Minimum, mirroring the Minimum setter.
            setLimit(m_Maximum, m_Minimum + 1, 2000000000)
            PicBox.Invalidate()
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
            PicBox.Invalidate()
        End Set
    End Property

    Public Overrides Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As Color)
            m_BackColor = Value
            PicBox.Invalidate()
        End Set
    End Property

    Public Property showValue() As Boolean
        Get
            Return m_showValue
        End Get
        Set(ByVal Value As Boolean)
            m_showValue = Value
            PicBox.Invalidate()
        End Set
    End Property

    Public Property flatStyle() As Boolean
        Get
            Return m_flatStyle
        End Get
        Set(ByVal Value As Boolean)
            m_flatStyle = Value
            PicBox.Invalidate()
        End Set
    End Property

    'the drawing happens on paint of the PictureBox
    Private Sub PicBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicBox.Paint
        Try
            If Not IsNothing(PicBox) Then
                Dim G As Graphics = e.Graphics

                'interior
                Dim w As Int32 = PicBox.Width - 1
                ' The value's fraction of the range is multiplied by the usable width. For
                ' example, Minimum 0, Maximum 100, Value 25 and a 201 px PicBox give w = 200 and
                ' wv = 50. One pixel is subtracted from the width and height so the DrawRectangle
                ' border stays inside the box.
                Dim wv As Int32 = CInt((m_Value - m_Minimum) / (m_Maximum - m_Minimum) * w)
                Dim h As Int32 = PicBox.Height - 1
                Dim rect As New Rectangle(0, 0, w, h)
                Dim rectv As New Rectangle(0, 0, wv, h)

                ' Gloss bands: a highlight over the top 35 % of the height and a shading band over
                ' the lower half.
                Dim rectG As New RectangleF(0, 0, w, h * 0.35)
                Dim rectG2 As New RectangleF(0, h * 0.5, w, h * 0.5)

                Dim CL As Color
                If m_Enabled Then
                    CL = m_Color
                Else
                    ' Disabled bars use the plain average of the R, G and B channels. LimeGreen
                    ' (50, 205, 50) gives 305 / 3 = 101.67, which becomes 102 on assignment to
                    ' Int32.
                    Dim GrayC As Int32 = (Val(m_Color.R) + Val(m_Color.G) + Val(m_Color.B)) / 3
                    CL = Color.FromArgb(GrayC, GrayC, GrayC)
                End If

                Using bgBrush As New SolidBrush(m_BackColor), valBrush As New SolidBrush(CL)
                    G.FillRectangle(bgBrush, rect)
                    G.FillRectangle(valBrush, rectv)
                End Using

                If Not m_flatStyle Then
                    ' The top band fades white from alpha 225 to 125, and the lower band runs from
                    ' transparent white to black at alpha 80. The gloss and the border are drawn
                    ' only when flatStyle is off.
                    Using gb1 As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, rectG.Height), Color.FromArgb(225, Color.White), Color.FromArgb(125, Color.White)), gb2 As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, rectG2.Height), Color.FromArgb(0, Color.White), Color.FromArgb(80, Color.Black))
                        G.FillRectangle(gb1, rectG)
                        G.FillRectangle(gb2, rectG2)
                    End Using
                    G.DrawRectangle(Pens.DarkGray, rect)
                End If

                'value
                If m_showValue Then
                    ' The label is the integer percentage of the range. The backslash makes % a
                    ' literal so Format does not multiply by 100: Value 25 on 0..100 gives "25 %".
                    Dim str As String = Format(CInt((m_Value - m_Minimum) * 100 / (m_Maximum - m_Minimum)), "0 \%")
                    Dim fnt As Font = New Font("Arial", 11, FontStyle.Bold)
                    Dim rectM As SizeF = G.MeasureString(str, fnt)
                    ' The text is centred on PicBox using its measured size.
                    Dim rectS As New PointF((PicBox.Width - rectM.Width) / 2, (PicBox.Height - rectM.Height) / 2)
                    ' A black copy offset by 1.5 px is drawn first and the white text over it,
                    ' forming a drop shadow.
                    Dim rectS2 As New PointF(rectS.X + 1.5, rectS.Y + 1.5)

                    G.DrawString(str, fnt, Brushes.Black, rectS2)
                    G.DrawString(str, fnt, Brushes.White, rectS)
                    fnt.Dispose()
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub PicBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicBox.Resize
        PicBox.Invalidate()
    End Sub

    Private Sub csProgressBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps PicBox covering the full control; its Resize handler then invalidates it.
        PicBox.Location = New Point(0, 0)
        PicBox.Size = New Size(Width, Height)
    End Sub

End Class
