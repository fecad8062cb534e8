' A user control that edits one LED setting (animation index, duration, color) plus a separate
' brightness value. A color can be picked by pressing or dragging on a generated HSV color wheel,
' or by typing RGB values into three text boxes; both routes write PicAnimColor.BackColor, which
' holds the pending color. Every edit compares the controls with the stored m_LED and m_Brightness
' to enable btnSet, and clicking btnSet raises Changed with a new clLED built from the controls.
' The Load handler must run before any wheel interaction, because it builds the circle path and
' bitmap that setColor reads.
Imports IconLib

Public Class csColorPicker

    ''' <summary>
    ''' The position of each name is the value kept in clLED.Animation, because the LED setter maps
    ''' Animation directly to cboAnimation.SelectedIndex.
    ''' </summary>
    Private Property m_Animations() As String() = {"None", "Fill", "Wakeup", "Listen", "Think", "LevelMeter", "Mouth", "Rainbow", "Error"}
    Private Property m_ColorWheelBitmap() As Bitmap
    Private Property m_ColorWheelCircle() As System.Drawing.Drawing2D.GraphicsPath


    Private Property m_LED() As clLED
    Private Property m_Brightness() As Integer

    ''' <summary>
    ''' Changed carries a newly built clLED, not m_LED, so the stored values stay as they were and
    ''' btnSet remains enabled until LED or Brightness is assigned again.
    ''' </summary>
    Public Shadows Event Changed(ByVal sender As Object, ByVal LED As clLED, ByVal Brightness As Integer)

    Public Property LED() As clLED
        Get
            Return m_LED
        End Get
        Set(ByVal value As clLED)
            m_LED = value

            Dim Enable As Boolean = Not (m_LED Is Nothing)
            cboAnimation.Enabled = Enable
            sldDuration.Enabled = Enable
            If Enable Then
                ' Out-of-range values are corrected by writing back into the assigned object
                ' itself. For example, with a slider Maximum of 100, a Duration of 500 becomes
                ' CInt(100 / 5) = 20.
                If Not isinLimit(m_LED.Animation, 0, cboAnimation.Items.Count - 1) Then m_LED.Animation = 0
                cboAnimation.SelectedIndex = m_LED.Animation
                If Not isinLimit(m_LED.Duration, 0, sldDuration.Maximum) Then m_LED.Duration = CInt(sldDuration.Maximum / 5)
                sldDuration.Value = m_LED.Duration
                PicAnimColor.BackColor = m_LED.Color
                Call setTextBoxValue(m_LED.Color)
                ' Filling the text boxes fires TextChanged, which sets BackColor to an ARGB color
                ' that may not Equal a named m_LED.Color and so may enable btnSet; disabling it
                ' last makes a freshly loaded LED show no pending change.
                btnSet.Enabled = False

            End If

        End Set
    End Property

    Public Property Brightness() As Integer
        Get
            Return m_Brightness
        End Get
        Set(ByVal value As Integer)
            m_Brightness = value
            sldBrightness.Value = value
            btnSet.Enabled = False
        End Set
    End Property
    Private Sub csColorPicker_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            cboAnimation.Items.Clear()
            cboAnimation.Items.AddRange(m_Animations)
            sldDuration.Image = My.Resources.Resources.Timer
            sldBrightness.Image = My.Resources.Resources.Sonne
            m_ColorWheelCircle = New System.Drawing.Drawing2D.GraphicsPath()
            ' The ellipse covers the same disk the bitmap paints, so setColor ignores presses in
            ' the unpainted corners.
            m_ColorWheelCircle.AddEllipse(New Rectangle(0, 0, PicColorWheel.Width, PicColorWheel.Height))
            Call createColorWheelBitmap(PicColorWheel.Width)
            PicColorWheel.BackgroundImage = m_ColorWheelBitmap
            btnSet.Enabled = False
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicColorWheel_MouseDown(sender As Object, e As MouseEventArgs) Handles PicColorWheel.MouseDown
        Call setColor(e.Location)
    End Sub

    Private Sub PicColorWheel_MouseMove(sender As Object, e As MouseEventArgs) Handles PicColorWheel.MouseMove
        If e.Button = MouseButtons.Left Then
            Call setColor(e.Location)
        End If
    End Sub

    ''' <summary>
    ''' The text boxes are updated only on release, not during a drag, because writing them fires
    ''' TextChanged, which parses the boxes and sets BackColor again.
    ''' </summary>
    Private Sub PicColorWheel_MouseUp(sender As Object, e As MouseEventArgs) Handles PicColorWheel.MouseUp
        Try
            Call setTextBoxValue(PicAnimColor.BackColor)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setTextBoxValue(ByVal color As Color)
        Try
            txtRed.Text = color.R.ToString
            txtGreen.Text = color.G.ToString
            txtBlue.Text = color.B.ToString
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub setColor(ByVal mousePos As Point)
        Try
            If m_ColorWheelCircle.IsVisible(mousePos) Then
                ' Mouse coordinates are used directly as bitmap pixel coordinates.
                Dim Color As Color = m_ColorWheelBitmap.GetPixel(mousePos.X, mousePos.Y)
                PicAnimColor.BackColor = Color
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txtColor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBlue.TextChanged, txtGreen.TextChanged, txtRed.TextChanged
        Try
            ' Integer.Parse throws while a box is empty, and FromArgb throws for values above 255.
            ' The exception is stored and the previous color is kept until KeyUp clamps the value.
            Dim Red As Integer = Integer.Parse(txtRed.Text)
            Dim Green As Integer = Integer.Parse(txtGreen.Text)
            Dim Blue As Integer = Integer.Parse(txtBlue.Text)
            Dim Color As Color = System.Drawing.Color.FromArgb(255, Red, Green, Blue)
            PicAnimColor.BackColor = Color
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txtColor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtBlue.KeyPress, txtGreen.KeyPress, txtRed.KeyPress
        Call onlyNumeric(e, "")
    End Sub

    Private Sub txtColor_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtBlue.KeyUp, txtGreen.KeyUp, txtRed.KeyUp
        Try
            Dim txtbox As TextBox = CType(sender, TextBox)
            Dim strText As String = txtbox.Text
            ' Empty or partial text is left for the user to finish.
            If Not IsNumeric(strText) Then Return
            Dim intText As Integer = Integer.Parse(strText)
            If intText > 255 Then
                ' Assigning Text fires TextChanged again, so the color is refreshed with 255. The
                ' caret is then moved to the end, because assigning Text resets it.
                txtbox.Text = "255"
                txtbox.SelectionStart = txtbox.Text.Length
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub cboAnimation_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAnimation.SelectedIndexChanged
        btnSet.Enabled = SettingsChanged()
    End Sub

    Private Sub sldDuration_Click(sender As Object, e As MouseEventArgs) Handles sldDuration.Click
        btnSet.Enabled = SettingsChanged()
    End Sub
    Private Sub sldBrightness_Click(sender As Object, e As MouseEventArgs) Handles sldBrightness.Click
        btnSet.Enabled = SettingsChanged()
    End Sub
    Private Sub PicAnimColor_BackColorChanged(sender As Object, e As EventArgs) Handles PicAnimColor.BackColorChanged
        btnSet.Enabled = SettingsChanged()
    End Sub

    Private Function SettingsChanged() As Boolean
        If m_LED Is Nothing Then Return False
        ' And does not short-circuit, so all four comparisons are evaluated. Color.Equals also
        ' compares whether a color is named, so Color.Red differs from FromArgb(255, 255, 0, 0)
        ' here.
        Return Not (m_LED.Animation = cboAnimation.SelectedIndex And
                    m_LED.Duration = sldDuration.Value And
                    m_LED.Color.Equals(PicAnimColor.BackColor) And
                    m_Brightness = sldBrightness.Value)
    End Function

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        Try
            ' If nothing is selected in the combo box, SelectedIndex is -1 and is passed on as is.
            RaiseEvent Changed(Me, New clLED With {.Animation = cboAnimation.SelectedIndex, .Duration = CInt(sldDuration.Value), .Color = PicAnimColor.BackColor}, CInt(sldBrightness.Value))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub createColorWheelBitmap(ByVal size As Integer)
        Try
            m_ColorWheelBitmap = New Bitmap(size, size)
            ' With size 200, the centre is (100, 100) and the radius is 100. Pixel (150, 100)
            ' gives dx 50, dy 0 and distance 50, so hue 0 and saturation 0.5. HsvToRgb then
            ' returns (255, 128, 128).
            Dim centerX As Single = size / 2
            Dim centerY As Single = size / 2
            Dim radius As Single = size / 2
            For x As Integer = 0 To size - 1
                For y As Integer = 0 To size - 1
                    Dim dx As Single = x - centerX
                    Dim dy As Single = y - centerY
                    Dim distance As Single = Math.Sqrt(dx * dx + dy * dy)
                    If distance <= radius Then
                        ' Screen y grows downward, so hue increases clockwise from the right edge:
                        ' 0° at the right and 90° straight below the centre.
                        Dim angle As Double = Math.Atan2(dy, dx) * (180 / Math.PI)
                        If angle < 0 Then
                            angle += 360
                        End If
                        ' Saturation runs from 0 (white) at the centre to 1 (full hue) at the rim;
                        ' value is fixed at 1, so the wheel holds no dark colors.
                        Dim saturation As Single = distance / radius
                        m_ColorWheelBitmap.SetPixel(x, y, HsvToRgb(angle, saturation, 1))
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Function HsvToRgb(ByVal hue As Double, ByVal saturation As Double, ByVal value As Double) As System.Drawing.Color
        Try
            ' hi selects one of the six 60° hue sectors, and Mod 6 folds a hue of 360 back into
            ' sector 0. f is the fractional position within the sector.
            Dim hi As Integer = CInt(Math.Floor(hue / 60)) Mod 6
            Dim f As Double = hue / 60 - Math.Floor(hue / 60)

            Dim v As Double = value * 255
            Dim p As Double = v * (1 - saturation)
            Dim q As Double = v * (1 - f * saturation)
            ' p, q and t are the falling and rising channel levels. In the worked example, p = t =
            ' 127.5, which CInt rounds to even as 128.
            Dim t As Double = v * (1 - (1 - f) * saturation)

            Select Case hi
                Case 0
                    Return Color.FromArgb(CInt(v), CInt(t), CInt(p))
                Case 1
                    Return Color.FromArgb(CInt(q), CInt(v), CInt(p))
                Case 2
                    Return Color.FromArgb(CInt(p), CInt(v), CInt(t))
                Case 3
                    Return Color.FromArgb(CInt(p), CInt(q), CInt(v))
                Case 4
                    Return Color.FromArgb(CInt(t), CInt(p), CInt(v))
                Case Else
                    Return Color.FromArgb(CInt(v), CInt(p), CInt(q))
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
            ' On any failure, black is returned, so the wheel pixel still receives a color.
            Return Color.Black
        End Try
    End Function


End Class
