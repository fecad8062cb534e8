' Draws a radar status panel. UpdateRadar copies a clRadarData snapshot into private fields and
' invalidates the control. OnPaint renders only that stored copy as three status lamps, nine pairs
' of gate bars and a footer with distances and direction. Painting is double-buffered, and errors
' in both methods go to storeException instead of propagating.
Imports System.Drawing.Drawing2D

Public Class csRadarControl
    Inherits UserControl
    ''' <summary>
    ''' Nine per-gate values at indices 0 to 8; New Byte(8) allocates nine elements.
    ''' </summary>
    Private m_MovingGate() As Byte = New Byte(8) {}
    Private m_StaticGate() As Byte = New Byte(8) {}
    Private m_Presence As Boolean
    Private m_Moving As Boolean
    Private m_Static As Boolean
    Private m_MovingDistance As Integer
    Private m_StaticDistance As Integer
    Private m_Direction As Integer

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.FromArgb(50, 50, 50)
        ForeColor = Color.White
        ' A height of 380 leaves room for the footer, whose last line starts at y = 360.
        MinimumSize = New Size(300, 380)
    End Sub

    Public Sub UpdateRadar(ByVal data As modPublic.clRadarData)
        Try
            ' Gate arrays are copied only when they hold at least nine entries. Shorter or missing
            ' arrays leave the previous gate values on screen, while the remaining fields still
            ' update.
            If data.MovingGate IsNot Nothing AndAlso data.MovingGate.Length >= 9 Then Array.Copy(data.MovingGate, m_MovingGate, 9)
            If data.StaticGate IsNot Nothing AndAlso data.StaticGate.Length >= 9 Then Array.Copy(data.StaticGate, m_StaticGate, 9)

            m_Presence = data.Presence
            m_Moving = data.Moving
            m_Static = data.Static
            m_MovingDistance = data.MovingDistance
            m_StaticDistance = data.StaticDistance
            m_Direction = data.MovingDirection

            Invalidate()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(BackColor)

            Dim font As New Font("Arial", 9)
            Dim brush As Brush

            Dim statuses = {
                New With {.Name = "Presence", .[Value] = m_Presence, .Color = Color.Red},
                New With {.Name = "Moving", .[Value] = m_Moving, .Color = Color.LimeGreen},
                New With {.Name = "Static", .[Value] = m_Static, .Color = Color.Goldenrod}
            }

            Dim x As Integer = 10
            For Each status In statuses
                ' Inactive flags are drawn gray, and each lamp with its label advances 105 px.
                brush = New SolidBrush(If(status.Value, status.Color, Color.Gray))
                g.FillEllipse(brush, x, 12, 12, 12)
                brush.Dispose()
                g.DrawString(status.Name, font, Brushes.White, x + 17, 10)
                x += 105
            Next

            Dim firstGateY As Integer = 45
            Dim rowHeight As Integer = 12
            ' The track width is the client width minus the 65 px label column and a margin, never
            ' below 20 px; width 400 gives 300.
            Dim maxWidth As Integer = Math.Max(20, ClientSize.Width - 100)

            For i As Integer = 0 To 8
                Dim yBase As Integer = firstGateY + i * 32

                g.DrawString("Gate " & i, font, Brushes.White, 10, yBase)

                ' Gate values are capped at 100 and treated as percent of the track, so 50 on a
                ' 300 px track fills 150 px. Zero-width fills are skipped.
                Dim movingWidth As Integer = CInt(maxWidth * Math.Min(100, CInt(m_MovingGate(i))) / 100.0)
                g.FillRectangle(Brushes.DimGray, 65, yBase, maxWidth, rowHeight)
                If movingWidth > 0 Then g.FillRectangle(Brushes.LimeGreen, 65, yBase, movingWidth, rowHeight)

                Dim staticWidth As Integer = CInt(maxWidth * Math.Min(100, CInt(m_StaticGate(i))) / 100.0)
                ' The static bar sits 14 px below the moving bar within the same 32 px row.
                g.FillRectangle(Brushes.DimGray, 65, yBase + 14, maxWidth, rowHeight)
                If staticWidth > 0 Then g.FillRectangle(Brushes.Goldenrod, 65, yBase + 14, staticWidth, rowHeight)
            Next

            ' The footer starts below the nine 32 px rows: 45 + 288 + 5 = 338.
            Dim yInfo As Integer = firstGateY + (9 * 32) + 5
            g.DrawString("Moving: " & m_MovingDistance & " cm", font, Brushes.LimeGreen, 10, yInfo)
            g.DrawString("Static: " & m_StaticDistance & " cm", font, Brushes.Goldenrod, 150, yInfo)

            ' Only the sign of the direction is used: negative shows approach, positive shows
            ' moving away, and zero shows unknown.
            Dim direction As String = If(m_Direction < 0, "Annäherung", If(m_Direction > 0, "Entfernung", "Unbekannt"))
            g.DrawString("Richtung: " & direction, font, Brushes.White, 10, yInfo + 22)

            font.Dispose()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
End Class
