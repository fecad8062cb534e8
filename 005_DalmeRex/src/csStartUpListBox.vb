''' <summary>
''' Shows startup messages as text lines drawn over a two-layer logo in PicBox. Add appends a
''' message and trims the list, Clear empties it, and both invalidate PicBox so its Paint handler
''' redraws. The Resize handler recomputes the centered logo positions, the line height and how many
''' lines fit, which Add then uses as its cap. Exceptions in Add and in both handlers are caught and
''' ignored.
''' </summary>
Public Class csStartUpListBox
    Dim m_LogoString As String = "DalmeRex"
    Dim m_LogoFont As Font = New Font("Bauhaus 93", 72)
    Dim m_LogoPos1 As Point = New Point(4, 4)
    Dim m_LogoPos2 As Point = New Point(0, 0)
    Dim m_maxItemCount As Integer = 10
    Dim m_lineHeight As Integer = 15
    Dim m_Items As List(Of String) = New List(Of String)


    Sub Add(ByVal Text As String)

        Try

            m_Items.Add(Text)

            ' Only as many messages as fit in the box are kept, and the oldest is dropped first.
            While m_Items.Count > 0 AndAlso m_Items.Count > m_maxItemCount
                m_Items.RemoveAt(0)
            End While

            PicBox.Invalidate()


        Catch ex As Exception

        End Try

    End Sub

    Sub Clear()

        m_Items.Clear()
        PicBox.Invalidate()

    End Sub

    Private Sub PicBox_Resize(sender As Object, e As EventArgs) Handles PicBox.Resize

        Try

            Using g As Graphics = PicBox.CreateGraphics

                Dim sizeF As SizeF = g.MeasureString(m_LogoString, m_LogoFont)

                ' Centers the logo: a 400-pixel-wide box and a 300-pixel-wide string give X = 50.
                ' The yellow copy sits 4 pixels right and down from the faint white one.
                m_LogoPos1 = New Point(CInt((PicBox.Width - sizeF.Width) / 2), CInt((PicBox.Height - sizeF.Height) / 2))
                m_LogoPos2 = New Point(m_LogoPos1.X + 4, m_LogoPos1.Y + 4)

                m_lineHeight = CInt(g.MeasureString("Beispiel", Me.Font).Height) + 1
                ' Number of lines that fit between the top and bottom padding. CInt rounds to the
                ' nearest whole number, so 190 pixels at 16 per line gives 12.
                m_maxItemCount = CInt((PicBox.Height - Padding.Top - Padding.Bottom) / m_lineHeight)

            End Using


        Catch ex As Exception

        End Try

    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint

        Try

            If IsNothing(PicBox) Then Return

            Dim g As Graphics = e.Graphics

            Using whiteBrush As New SolidBrush(Color.FromArgb(60, Color.White))
                g.DrawString(m_LogoString, m_LogoFont, whiteBrush, m_LogoPos1)
            End Using
            Using yellowBrush As New SolidBrush(Color.FromArgb(175, Color.Yellow))
                g.DrawString(m_LogoString, m_LogoFont, yellowBrush, m_LogoPos2)
            End Using

            For idx As Integer = 0 To m_Items.Count - 1

                Dim pos As PointF = New PointF(Padding.Left, Padding.Top + idx * m_lineHeight)

                g.DrawString(m_Items(idx), Me.Font, Brushes.White, pos)

            Next


        Catch ex As Exception

        End Try

    End Sub

End Class
