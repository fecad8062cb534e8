Imports System.Drawing.Drawing2D

''' <summary>
''' Ten band graphic equalizer for the music player. Gain holds the band gains in dB
''' (-20..+20, the range the audio adapters accept) for the bands of the player's
''' 10-band equalizer (31 Hz .. 16 kHz). A band is set by dragging its knob or with the mouse
''' wheel over it; a double click sets it back to 0 dB. Changed is raised after each change made
''' here.
''' </summary>
Public Class csEqualizer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised on mouse release after a drag that changed a gain, after a wheel step and after a
    ''' double click reset. Setting Gain from code raises no Changed.
    ''' </summary>
    Friend Event Changed(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Const BandCount As Integer = 10
    Private Const MaxGain As Single = 20
    ''' <summary>
    ''' Labels are drawn under the bands in index order, so entry i names the band whose gain is
    ''' m_Gain(i).
    ''' </summary>
    Private ReadOnly m_BandNames() As String = {"31", "62", "125", "250", "500", "1k", "2k", "4k", "8k", "16k"}

    ' variables
    '----------------------------------------------------------------
    Private m_Gain(BandCount - 1) As Single
    ''' <summary>
    ''' Band being dragged, or -1 when no drag is under way. It is set on left mouse down and
    ''' cleared on every mouse up.
    ''' </summary>
    Private m_ActivBand As Integer = -1
    ''' <summary>
    ''' True once a drag has really changed a gain, so a click that leaves the value as it was
    ''' raises no Changed.
    ''' </summary>
    Private m_Moved As Boolean
    ''' <summary>
    ''' Alpha factor for drawing while disabled: 255 * 0.35 gives 89.
    ''' </summary>
    Private m_Opacity As Single = 0.35

    ''' <summary>
    ''' The ten band gains in dB. Missing entries count as 0, values are limited to ±20 dB.
    ''' </summary>
    Public Property Gain As Single()
        Get
            ' A copy is returned, so writing into the returned array does not change the control
            ' or redraw it.
            Return CType(m_Gain.Clone, Single())
        End Get
        Set(value As Single())
            Try
                For i As Integer = 0 To BandCount - 1
                    Dim g As Single = 0
                    ' A Nothing or short array fills the rest with 0. A three-entry array sets
                    ' bands 3 to 9 to 0 dB. Values are not rounded to the 0.5 dB steps the mouse
                    ' uses.
                    If value IsNot Nothing AndAlso i < value.Length Then g = value(i)
                    setLimit(g, -MaxGain, MaxGain)
                    m_Gain(i) = g
                Next
                ' Redraws only. No Changed event follows a set from code.
                Me.Invalidate()
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    '##########################################################################

    Public Sub New()
        ' ResizeRedraw is needed because every band rectangle is worked out from the current size.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Me.Size = New Size(512, 169)
    End Sub

    Private Function getBandRect(band As Integer) As RectangleF
        ' 35 px on the left hold the dB labels and 5 px stay free on the right. At width 512 each
        ' band is 47.2 px wide. At height 169 the track is 134 px tall, leaving 25 px below for
        ' the band names.
        Dim w As Single = (Me.Width - 40) / BandCount
        Return New RectangleF(35 + band * w, 10, w, Me.Height - 35)
    End Function

    ''' <summary>
    ''' y position of a gain inside the band rectangle (top = +20 dB, bottom = -20 dB).
    ''' </summary>
    Private Function gain2Y(r As RectangleF, g As Single) As Single
        ' With Top 10 and Height 134, +20 dB maps to y 10, 0 dB to y 77 and -20 dB to y 144.
        Return r.Top + (MaxGain - g) / (2 * MaxGain) * r.Height
    End Function

    Private Function y2Gain(r As RectangleF, y As Single) As Single
        ' Inverse of gain2Y. With the rectangle above, y 30 gives 20 - 20/134*40 = 14.03, which
        ' rounds to 14.0. Clicks above or below the track give values past ±20, which are clamped
        ' below.
        Dim g As Single = MaxGain - (y - r.Top) / r.Height * 2 * MaxGain
        ' 0.5 dB steps
        g = CSng(Math.Round(g * 2) / 2)
        setLimit(g, -MaxGain, MaxGain)
        Return g
    End Function

    Private Function getBandAt(pt As Point) As Integer
        For i As Integer = 0 To BandCount - 1
            Dim r As RectangleF = getBandRect(i)
            ' The hit area reaches 8 px above and below the track so that knobs at ±20 dB can
            ' still be grabbed. Left is inclusive and right exclusive, so neighbouring bands never
            ' share a pixel.
            If pt.X >= r.Left And pt.X < r.Right And pt.Y >= r.Top - 8 And pt.Y <= r.Bottom + 8 Then Return i
        Next
        ' Points in the label margins or below the hit areas belong to no band.
        Return -1
    End Function

    Private Sub setBandGain(band As Integer, g As Single)
        ' Only a real change marks the drag as moved and redraws.
        If m_Gain(band) <> g Then
            m_Gain(band) = g
            m_Moved = True
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Try
            If Not Me.Enabled Or e.Button <> MouseButtons.Left Then Exit Sub
            ' A press inside a band moves its knob straight to the pressed height, before any
            ' drag.
            m_ActivBand = getBandAt(e.Location)
            m_Moved = False
            If m_ActivBand >= 0 Then setBandGain(m_ActivBand, y2Gain(getBandRect(m_ActivBand), e.Y))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Try
            ' The band chosen at mouse down stays in use during the drag, whatever band the
            ' pointer is now over. y2Gain clamps heights past the track to ±20 dB.
            If m_ActivBand >= 0 And e.Button = MouseButtons.Left Then
                setBandGain(m_ActivBand, y2Gain(getBandRect(m_ActivBand), e.Y))
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' One Changed per drag, raised when the knob is let go.
        If m_ActivBand >= 0 And m_Moved Then RaiseEvent Changed(Me, EventArgs.Empty)
        m_ActivBand = -1
        m_Moved = False
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If Not Me.Enabled Then Exit Sub
        Dim band As Integer = getBandAt(e.Location)
        If band >= 0 AndAlso m_Gain(band) <> 0 Then
            m_Gain(band) = 0
            Me.Invalidate()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If Not Me.Enabled Then Exit Sub
        Dim band As Integer = getBandAt(e.Location)
        If band < 0 Then Exit Sub
        ' Only the sign of Delta is used, so each wheel notification moves 0.5 dB. At 19.5 one
        ' step up gives 20. Further steps leave the value equal, and no Changed is raised.
        Dim g As Single = m_Gain(band) + Math.Sign(e.Delta) * 0.5F
        setLimit(g, -MaxGain, MaxGain)
        If g <> m_Gain(band) Then
            m_Gain(band) = g
            Me.Invalidate()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Redraws so the faded or full opacity matches the new Enabled state.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim opacity As Integer = If(Me.Enabled, 255, CInt(255 * m_Opacity))
            ' The grid pen uses half the alpha: 127 when enabled, 44 when disabled. The font is
            ' one point smaller than the control font but never under 6.
            Using txtBrush As New SolidBrush(Color.FromArgb(opacity, Me.ForeColor)),
                  linePen As New Pen(Color.FromArgb(opacity \ 2, 60, 60, 60), 1),
                  trackBrush As New SolidBrush(Color.FromArgb(opacity, 70, 70, 70)),
                  f As New Font(Me.Font.FontFamily, Math.Max(6, Me.Font.Size - 1))

                Dim r0 As RectangleF = getBandRect(0)
                ' dB scale: +20, 0, -20
                For Each db As Single In {MaxGain, 0, -MaxGain}
                    Dim y As Single = gain2Y(r0, db)
                    g.DrawLine(linePen, r0.Left, y, getBandRect(BandCount - 1).Right, y)
                    Dim s As String = If(db > 0, "+", "") & db.ToString("0") & "dB"
                    Dim sz As SizeF = g.MeasureString(s, f)
                    g.DrawString(s, f, txtBrush, r0.Left - sz.Width, y - sz.Height / 2)
                Next

                For i As Integer = 0 To BandCount - 1
                    Dim r As RectangleF = getBandRect(i)
                    Dim cx As Single = r.Left + r.Width / 2
                    ' A 4 px track is centred in the band.
                    g.FillRectangle(trackBrush, cx - 2, r.Top, 4, r.Height)
                    ' bar from 0 dB to the gain
                    Dim y0 As Single = gain2Y(r, 0)
                    Dim y As Single = gain2Y(r, m_Gain(i))
                    Using barBrush As New SolidBrush(Color.FromArgb(opacity, If(m_Gain(i) >= 0, Color.FromArgb(40, 170, 40), Color.FromArgb(200, 120, 0))))
                        ' Min and Abs keep the height positive for gains above or below 0. At 0 dB
                        ' the bar has height 0. Green marks gains of 0 or more, orange marks cuts.
                        g.FillRectangle(barBrush, cx - 2, Math.Min(y, y0), 4, Math.Abs(y - y0))
                    End Using
                    ' knob
                    Dim knob As New RectangleF(cx - r.Width * 0.3F, y - 5, r.Width * 0.6F, 10)
                    ' The knob is 60% of the band width and 10 px tall, centred on the gain. The
                    ' 90 degree gradient runs from light at the top to grey at the bottom.
                    Using knobBrush As New LinearGradientBrush(knob, Color.FromArgb(opacity, 240, 240, 240), Color.FromArgb(opacity, 150, 150, 150), 90)
                        g.FillRectangle(knobBrush, knob)
                    End Using
                    ' The outline uses a fixed pen, so it is not faded when the control is
                    ' disabled.
                    g.DrawRectangle(Pens.DimGray, knob.X, knob.Y, knob.Width, knob.Height)
                    ' band name below
                    Dim sz As SizeF = g.MeasureString(m_BandNames(i), f)
                    ' Names are centred under the band, 6 px below the track.
                    g.DrawString(m_BandNames(i), f, txtBrush, cx - sz.Width / 2, r.Bottom + 6)
                Next
            End Using
        Catch ex As Exception
            ' An exception in painting is stored and not rethrown, so the rest of that paint pass
            ' is skipped.
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
