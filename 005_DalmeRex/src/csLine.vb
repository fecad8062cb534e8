''' <summary>
''' Draws a three-pixel-thick separator whose orientation follows its shape: a resize makes it
''' horizontal when wider than tall, otherwise vertical, and stores two parallel one-pixel segments.
''' Painting clears to the parent's background colour, then draws the first segment in a darker
''' shade and the second in a lighter one, both blended from that background by getSlideColor.
''' </summary>
Public Class csLine

    Dim m_pt1 As New Point(0, 0)
    Dim m_pt2 As New Point(10, 0)
    Dim m_pt3 As New Point(0, 1)
    Dim m_pt4 As New Point(10, 1)

    Private Sub csLine_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' A square control is treated as vertical, because only a strictly greater width chooses
        ' the horizontal layout.
        If Me.Width > Me.Height Then
            Me.Height = 3
            m_pt1 = New Point(0, 1)
            m_pt2 = New Point(Me.Width, 1)
            m_pt3 = New Point(0, 2)
            m_pt4 = New Point(Me.Width, 2)
        Else
            Me.Width = 3
            m_pt1 = New Point(1, 0)
            m_pt2 = New Point(1, Me.Height)
            m_pt3 = New Point(2, 0)
            m_pt4 = New Point(2, Me.Height)
        End If
    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
        Dim Background As Color = Parent.BackColor
        Dim col1 As Color = getSlideColor(Color.Black, Background, 0.8F)
        Dim col2 As Color = getSlideColor(Background, Color.White, 0.2F)
        Dim graphics As Graphics = e.Graphics
        graphics.Clear(Background)
        Using b1 As New SolidBrush(col1), p1 As New Pen(b1, 1)
            graphics.DrawLine(p1, m_pt1, m_pt2)
        End Using
        Using b2 As New SolidBrush(col2), p2 As New Pen(b2, 1)
            graphics.DrawLine(p2, m_pt3, m_pt4)
        End Using
    End Sub
End Class
