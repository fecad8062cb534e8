Imports System.Drawing.Drawing2D

''' <summary>
''' On/off switch with an optional image and a text label, drawn on PicBox. A click flips Value
''' and raises Change, then Click. With TriStateMode the click steps TriVal through
''' Zero (aus), One (ein) and Two (umschalten), the values the macro actions read
''' (clMacroAktor.TriVal: 0 = aus, 1 = ein, 2 = umschalten).
''' </summary>
Public Class csOnOff_Button

    ''' <summary>
    ''' Drei Schaltzustände. 0 ist der Grundwert der Designer (aus).
    ''' </summary>
    Public Enum triState As Short
        ''' <summary>
        ''' The numbers matter: a click steps them with (m_TriVal + 1) Mod 3, and the paint code
        ''' maps One to the right knob position, Two to the middle and anything else to the left.
        ''' </summary>
        Zero = 0    'aus
        One = 1     'ein
        Two = 2     'umschalten
    End Enum

    ' Ereignis, welches bei Wertänderung aufgerufen wird
    '----------------------------------------------------------------
    Friend Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The PictureBox fills the whole control, so user clicks arrive at PicBox; this event hides
    ''' the base Click and is raised from PicBox_MouseDown after any Change.
    ''' </summary>
    Friend Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

    ' variables
    '----------------------------------------------------------------
    Private m_Value As Boolean = False
    ''' <summary>
    ''' The tri-state value only drives drawing and Change while m_TriStateMode is on; outside that
    ''' mode TriVal just stores it.
    ''' </summary>
    Private m_TriVal As triState = triState.Zero
    Private m_TriStateMode As Boolean = False
    Private m_TextLabel As String = ""
    ''' <summary>
    ''' The TextFont setter ignores Nothing, so this field is never Nothing.
    ''' </summary>
    Private m_TextFont As Font = New Font("Arial", 12, FontStyle.Bold)
    Private m_Image As Image
    Private m_Border As Integer = 3
    ''' <summary>
    ''' This factor scales the alpha when the control is disabled: CInt(255 * 0.35) = 89.
    ''' </summary>
    Private m_Opacity As Single = 0.35

    '##########################################################################

    Public Property Value() As Boolean
        Get
            Return m_Value
        End Get
        Set(value As Boolean)
            Try
                ' In tri-state mode Value stands for "ein", so TriVal follows it.
                If m_TriStateMode Then
                    ' Value True maps to One and False to Zero, so Two can never be set through
                    ' Value. For example, with TriVal at Two, assigning False moves it to Zero and
                    ' raises Change.
                    setTriVal(If(value, triState.One, triState.Zero))
                ElseIf m_Value Xor value Then
                    m_Value = value
                    PicBox.Invalidate()
                    RaiseEvent Change(Me, EventArgs.Empty)
                End If
            Catch ex As Exception
                ' Exceptions, including ones thrown by Change handlers, go to storeException and
                ' are not passed to the caller.
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Public Property TriVal() As triState
        Get
            Return m_TriVal
        End Get
        Set(value As triState)
            Try
                If m_TriStateMode Then
                    setTriVal(value)
                Else
                    ' Outside tri-state mode the value is only kept.
                    m_TriVal = value
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Public Property TriStateMode() As Boolean
        Get
            Return m_TriStateMode
        End Get
        Set(value As Boolean)
            m_TriStateMode = value
            ' Entering tri-state mode brings m_Value in line with TriVal, so Value then reads True
            ' only for One. Leaving the mode keeps m_Value. No Change is raised here.
            If m_TriStateMode Then m_Value = (m_TriVal = triState.One)
            PicBox.Invalidate()
        End Set
    End Property

    Public Property TextLabel() As String
        Get
            Return m_TextLabel
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the paint code's test for an empty label
            ' still works.
            m_TextLabel = If(value, "")
            PicBox.Invalidate()
        End Set
    End Property

    Public Property TextFont() As Font
        Get
            Return m_TextFont
        End Get
        Set(value As Font)
            ' Nothing keeps the previous font.
            If Not IsNothing(value) Then m_TextFont = value : PicBox.Invalidate()
        End Set
    End Property

    Public Property Image() As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            ' Nothing is allowed: the paint code then skips the image square and starts the switch
            ' at the left edge of the inner rectangle.
            m_Image = value
            PicBox.Invalidate()
        End Set
    End Property

    Public Property Border() As Integer
        Get
            Return m_Border
        End Get
        Set(value As Integer)
            m_Border = value
            setLimit(m_Border, 0, 20)
            PicBox.Invalidate()
        End Set
    End Property

    '##########################################################################

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' With Dock Fill, PicBox covers the control, so all painting and mouse input go through
        ' its handlers.
        PicBox.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Sets TriVal and the matching Value; Change is raised once when TriVal changes.
    ''' </summary>
    Private Sub setTriVal(value As triState)
        ' Assigning the current value does nothing: no repaint and no Change.
        If value <> m_TriVal Then
            m_TriVal = value
            ' Value is True only for One, so Two (umschalten) reads as False.
            m_Value = (m_TriVal = triState.One)
            PicBox.Invalidate()
            RaiseEvent Change(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        Try
            ' A disabled control and any button other than the left one are ignored. Focus is
            ' taken before the state changes.
            If Not Me.Enabled Then Exit Sub
            If e.Button <> MouseButtons.Left Then Exit Sub
            If Me.CanFocus Then Me.Focus()

            ' For example, Two gives (2 + 1) Mod 3 = 0, which is Zero. In tri-state mode every
            ' click therefore changes the state and raises Change.
            If m_TriStateMode Then
                ' Zero -> One -> Two -> Zero
                setTriVal(CType((m_TriVal + 1) Mod 3, triState))
            Else
                ' This goes through the Value property, so its Xor guard applies and Change is
                ' raised.
                Me.Value = Not m_Value
            End If

            ' Click comes after Change, so its handlers read the new Value.
            RaiseEvent Click(Me, EventArgs.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_DoubleClick(sender As Object, e As EventArgs) Handles PicBox.DoubleClick
        ' A double-click is only passed on as the control's own DoubleClick while the control is
        ' enabled.
        If Me.Enabled Then OnDoubleClick(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' PicBox is checked for Nothing before use. The repaint switches between full and faded
        ' colours.
        If Not IsNothing(PicBox) Then PicBox.Invalidate()
    End Sub

    Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' When disabled every alpha is scaled by m_Opacity, as in csSliderButton.
            Dim opacity As Integer = If(Me.Enabled, 255, CInt(255 * m_Opacity))
            ' The inner rectangle is inset by m_Border on every side. For example, a 100x30
            ' control with border 3 gives 94x24 at (3,3).
            Dim inner As New Rectangle(m_Border, m_Border, PicBox.Width - 2 * m_Border, PicBox.Height - 2 * m_Border)
            ' If the border leaves no room, nothing is drawn at all.
            If inner.Width <= 0 Or inner.Height <= 0 Then Exit Sub

            Dim x As Integer = inner.Left

            ' image in the left square
            If Not IsNothing(m_Image) Then
                ' The image is drawn as a square with the side length of the inner height. When
                ' disabled, a faded copy made by getTransparentImage is drawn instead.
                g.DrawImage(If(Me.Enabled, m_Image, getTransparentImage(m_Image, m_Opacity)), x, inner.Top, inner.Height, inner.Height)
                x += inner.Height + m_Border
            End If

            ' switch: a rounded track with a knob, left = aus, right = ein, middle = umschalten
            Dim trackH As Single = inner.Height * 0.7F
            ' The track is 1.8 times its height wide, limited to the space left. For example, an
            ' inner height of 24 gives trackH 16.8 and trackW 30.24.
            Dim trackW As Single = Math.Min(trackH * 1.8F, inner.Right - x)
            ' The track is kept at least as wide as it is high, so getRoundPath always gets a
            ' width of at least twice its radius. When space is short, the track may reach past
            ' the right edge.
            If trackW < trackH Then trackW = trackH
            Dim track As New RectangleF(x, inner.Top + (inner.Height - trackH) / 2, trackW, trackH)
            Dim trackCol As Color
            Dim knobPos As Single
            ' Outside tri-state mode only One or Zero can be chosen, so the orange middle position
            ' appears only in tri-state mode.
            Select Case If(m_TriStateMode, m_TriVal, If(m_Value, triState.One, triState.Zero))
                Case triState.One
                    trackCol = Color.FromArgb(opacity, 40, 170, 40)
                    knobPos = track.Right - trackH
                Case triState.Two
                    trackCol = Color.FromArgb(opacity, 230, 150, 0)
                    ' The knob is centred in the track. For example, (30.24 - 16.8) / 2 = 6.72 px
                    ' from the left.
                    knobPos = track.Left + (trackW - trackH) / 2
                Case Else
                    trackCol = Color.FromArgb(opacity, 90, 90, 90)
                    knobPos = track.Left
            End Select

            ' A radius of half the track height turns both ends into half circles.
            Using path As GraphicsPath = getRoundPath(track, trackH / 2)
                Using br As New SolidBrush(trackCol)
                    g.FillPath(br, path)
                End Using
                Using pn As New Pen(Color.FromArgb(opacity, 40, 40, 40), 1)
                    g.DrawPath(pn, path)
                End Using
            End Using

            ' The knob sits in the track's end square, inset 2 px on each side.
            Dim knob As New RectangleF(knobPos + 2, track.Top + 2, trackH - 4, trackH - 4)
            Using knobBrush As New LinearGradientBrush(knob, Color.FromArgb(opacity, 250, 250, 250), Color.FromArgb(opacity, 170, 170, 170), 80)
                g.FillEllipse(knobBrush, knob)
            End Using
            Using pn As New Pen(Color.FromArgb(opacity, 60, 60, 60), 1)
                g.DrawEllipse(pn, knob)
            End Using

            ' label right of the switch
            If m_TextLabel <> "" Then
                Dim tx As Single = track.Right + m_Border * 2
                Dim textSize As SizeF = g.MeasureString(m_TextLabel, m_TextFont)
                Using br As New SolidBrush(Color.FromArgb(opacity, Me.ForeColor))
                    ' The label is centred vertically on the full PicBox height, not on the inner
                    ' rectangle.
                    g.DrawString(m_TextLabel, m_TextFont, br, New PointF(tx, (PicBox.Height - textSize.Height) / 2))
                End Using
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The shape is made of two 180-degree arcs: the left one sweeps from the bottom (90) over the
    ''' left to the top, the right one from the top (270) over the right to the bottom. CloseFigure
    ''' joins them with the straight bottom edge.
    ''' </summary>
    Private Function getRoundPath(rect As RectangleF, radius As Single) As GraphicsPath
        Dim path As New GraphicsPath
        Dim d As Single = 2 * radius
        path.AddArc(rect.Left, rect.Top, d, d, 90, 180)
        path.AddArc(rect.Right - d, rect.Top, d, d, 270, 180)
        path.CloseFigure()
        Return path
    End Function

End Class
