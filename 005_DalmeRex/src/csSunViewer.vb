' Draws a weather picture for a user control: four light readings arranged around a rotatable
' compass ring, a stack of moon, sun, cloud and rain or snow images, and a caption with sun height
' and azimuth. The Value setter stores raw readings and converts them to text. From element 0 and
' the highest reading, it tells each image to slide in or out, and Rain does the same for the last
' image. Each image object runs its own timer that moves its horizontal offset within 0..500 and
' raises Animate, which only invalidates the picture box. Resize computes the fonts, text sizes
' and image rectangles that Draw_PicBox relies on, and Rotation calls it directly.
#Region "Imports"


#End Region ' Imports

Friend Class csSunViewer
#Region "Declarations"

    ''' <summary>
    ''' Degrees-to-radians factor used when placing the compass labels in Draw_PicBox.
    ''' </summary>
    Private Const rad As Double = Math.PI / 180
    ''' <summary>
    ''' Reference size in pixels: the zoom of every image is m_ImgSize divided by this, so a
    ''' 256-pixel picture area doubles each image.
    ''' </summary>
    Private Const m_ImgBaseSize As Integer = 128
    ''' <summary>
    ''' Four raw readings indexed 0..3, written by Value at Himmelsrichtung minus 1.
    ''' </summary>
    Private m_SonneWert(3) As Integer
    Private m_SonneImage As Image
    Private m_WindRoseRotation As Single
    ''' <summary>
    ''' Indexes 1..4 are used, matching m_SunDirection and the loop in Draw_PicBox; index 0 stays
    ''' empty.
    ''' </summary>
    Private m_SunValue(4) As String
    Private m_SunDirection(4) As String
    Private m_SunValueTxtSize As SizeF
    Private m_SunDirTxtSize As SizeF
    Private m_GraphicObject() As clGraphicObject
    Private m_ImgSize As Single
    Private m_ImgPos As PointF
    Private m_TextBlockSize As SizeF
    Private m_TextSunAzimutHeight As String
    Private m_SunAzimut As Single
    Private m_SunHeight As Single
    Private m_AzimutHeightTextHeight As Single
    Private m_SunDirFont As Font = New Font(Me.Font.FontFamily, 7)
    Private m_SunValueFont As Font = Me.Font
    Private m_SunAzimutFont As Font = New Font(Me.Font.FontFamily, 8)
    Private m_MouseDownPos As Point
    Private m_OldSunAzimut As Single
    Private m_OldSunHeight As Single
    ''' <summary>
    ''' Becomes True on the first Value write; until then Resize resets every slide offset.
    ''' </summary>
    Private m_ValueShown As Boolean

    ''' <summary>
    ''' One layered image. Its scale and position are fractions given at construction, Resize turns
    ''' them into Rect, and its own timer moves the horizontal slide offset AnimationPos.
    ''' </summary>
    Private Class clGraphicObject
        Private m_Image As Image
        Private m_Rect As RectangleF
        ''' <summary>
        ''' Scale relative to the control's zoom; PosX and PosY are fractions 0..1 of the free space
        ''' left beside the image.
        ''' </summary>
        Private m_Zoom As Single
        Private m_PosX As Single
        Private m_PosY As Single
        ''' <summary>
        ''' Pixels added to Rect.X when drawing: 0 is in place, larger values push the image to the
        ''' right.
        ''' </summary>
        Private m_AnimationPos As Integer
        Private ReadOnly m_Timer As Timer

        Private m_MoveDir As Integer
        Private Const m_MoveStep As Integer = 25

        Friend Event Animate()

        Friend Property Image As Image
            Get
                Return m_Image
            End Get
            Set(value As Image)
                m_Image = value
            End Set
        End Property

        Friend Property Rect As RectangleF
            Get
                Return m_Rect
            End Get
            Set(value As RectangleF)
                m_Rect = value
            End Set
        End Property

        Friend Property Zoom As Single
            Get
                Return m_Zoom
            End Get
            Set(value As Single)
                m_Zoom = value
            End Set
        End Property

        Friend Property PosX As Single
            Get
                Return m_PosX
            End Get
            Set(value As Single)
                m_PosX = value
            End Set
        End Property

        Friend Property PosY As Single
            Get
                Return m_PosY
            End Get
            Set(value As Single)
                m_PosY = value
            End Set
        End Property

        Friend Property AnimationPos As Integer
            Get
                Return m_AnimationPos
            End Get
            Set(value As Integer)
                m_AnimationPos = value
                ' The timer stops once setLimit reports False for the 0..500 range, so sliding
                ' ends at either end.
                If Not setLimit(m_AnimationPos, 0, 500) Then
                    m_Timer.Stop()
                End If
            End Set
        End Property

        Friend Sub New(ByVal Image As Image, ByVal Zoom As Single, ByVal PosX As Single, ByVal PosY As Single)
            m_Image = Image

            m_Zoom = Zoom
            m_PosX = PosX
            m_PosY = PosY
            m_AnimationPos = 0

            ' Ticks every 25 ms, the same number that serves as the step size; it stays stopped
            ' until Show is called.
            m_Timer = New Timer With {
                .Interval = m_MoveStep
            }
            m_Timer.Stop()
            AddHandler m_Timer.Tick, AddressOf m_Timer_Tick

        End Sub

        ''' <summary>
        ''' True slides the image toward offset 0 (in place), False toward 500; calling again
        ''' reverses direction mid-slide.
        ''' </summary>
        Friend Sub Show(ByVal OnOff As Boolean)

            If OnOff Then
                m_MoveDir = -m_MoveStep
            Else
                m_MoveDir = m_MoveStep
            End If

            m_Timer.Start()

        End Sub

        ''' <summary>
        ''' Steps shrink near 0 so the image slows as it arrives. With direction -25 and a start at
        ''' 500, it moves 25 per tick until below 60, then 12.5, then 5 below 30 and 2.5 below 10.
        ''' The fractional sum is rounded back to Integer, e.g. 55 - 12.5 = 42.5 becomes 42.
        ''' </summary>
        Private Sub m_Timer_Tick(sender As Object, e As EventArgs)

            Select Case AnimationPos
                Case Is < 10
                    AnimationPos += m_MoveDir / 10

                Case Is < 30
                    AnimationPos += m_MoveDir / 5

                Case Is < 60
                    AnimationPos += m_MoveDir / 2

                Case Else
                    AnimationPos += m_MoveDir

            End Select
            ' Raised on every tick, including the one that stops the timer, so the last position
            ' gets painted.
            RaiseEvent Animate()

        End Sub

    End Class

    ''' <summary>
    ''' Shadows the base events so clicks on the picture box surface with this control as sender;
    ''' EventArgs are passed as Nothing.
    ''' </summary>
    Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

#End Region  ' Declarations


#Region "Properties"

    ''' <summary>
    ''' Accepts raw values only for indexes 1 to the count of m_SonneWert; any other index is
    ''' ignored without error.
    ''' </summary>
    Friend Default WriteOnly Property Value(ByVal Himmelsrichtung As eHimmelsrichtung) As Integer

        Set(ByVal value As Integer)


            Try
                If Not isinLimit(CInt(Himmelsrichtung), 1, m_SonneWert.Count) Then Exit Property

                Dim ValueID As Integer = Himmelsrichtung - 1
                Dim ValueID_West As Integer = 0

                m_SonneWert(ValueID) = value

                ' The text lands one slot higher because the text arrays start at 1.
                m_SunValue(ValueID + 1) = Digit2Lux(m_SonneWert(ValueID))

                ' Day or night is decided by element 0 alone, being above 500.
                Dim DayImg As Boolean = (m_SonneWert(ValueID_West) > 500)

                ' Cloud visibility follows the brightest of the four readings.
                Dim MaxVal As Integer = getSonneMaxWert()

                ' At night only the moon shows. By day a maximum of 30000 shows the sun and clouds
                ' 3, 4 and 5, 70000 shows the sun and only cloud 5, and 10000 shows all four
                ' clouds and no sun. Exactly 20000 shows neither the sun nor cloud 2.
                m_GraphicObject(0)?.Show(Not DayImg)
                m_GraphicObject(1)?.Show(MaxVal > 20000 And DayImg)
                m_GraphicObject(2)?.Show(MaxVal < 20000 And DayImg)
                m_GraphicObject(3)?.Show(MaxVal < 40000 And DayImg)
                m_GraphicObject(4)?.Show(MaxVal < 60000 And DayImg)
                m_GraphicObject(5)?.Show(MaxVal < 80000 And DayImg)
                ' From now on Resize no longer resets slide offsets.
                m_ValueShown = True

                m_PicBox.Invalidate()

            Catch ex As Exception
                storeException(ex)
            End Try

        End Set
    End Property

    Friend WriteOnly Property Rain() As Boolean
        Set(ByVal value As Boolean)

            Try

                ' The last object is the precipitation image; index 6 below is that same entry
                ' while the array holds seven objects.
                m_GraphicObject(m_GraphicObject.Count - 1).Show(value)
                ' An outside temperature above 0 selects rain, otherwise snow. The new image is
                ' drawn into the Rect computed earlier by Resize.
                If cHeizung.TempIstAussen > 0 Then
                    m_GraphicObject(6).Image = My.Resources.Resources.Regen1
                Else
                    m_GraphicObject(6).Image = My.Resources.Resources.Schnee1
                End If

                m_PicBox.Invalidate()

            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Friend Property Rotation() As Single

        Get
            Return m_WindRoseRotation
        End Get

        Set(ByVal value As Single)
            ' Wraps into 0..360 for values above -360: -90 gives 270 and 450 gives 90, while -400
            ' stays -40. Resize then runs to rebuild the layout and repaint.
            m_WindRoseRotation = (360 + value) Mod 360
            csSunViewer_Resize(Nothing, Nothing)
        End Set
    End Property

    Friend Property SunAzimut As Single
        Get
            Return m_SunAzimut
        End Get
        Set(value As Single)
            ' Only shown in the caption; the repaint brings the new number on screen.
            m_SunAzimut = value
            m_PicBox.Invalidate()
        End Set
    End Property

    Friend Property SunHeight As Single
        Get
            Return m_SunHeight
        End Get
        Set(value As Single)
            m_SunHeight = value
            m_PicBox.Invalidate()
        End Set
    End Property

#End Region   ' Properties


#Region "Methods"

    Public Sub New()

        InitializeComponent()
        Try
            ' Initial captions, shown until Value delivers readings.
            m_SunValue(1) = "0Lux"
            m_SunValue(2) = "0kLx"
            m_SunValue(3) = "0kLx"
            m_SunValue(4) = "0kLx"

            m_SunDirection(1) = eHimmelsrichtung.Nord.ToString
            m_SunDirection(2) = eHimmelsrichtung.Ost.ToString
            m_SunDirection(3) = eHimmelsrichtung.Süd.ToString
            m_SunDirection(4) = eHimmelsrichtung.West.ToString

            ' Order matters. Value addresses indexes 0..5 (moon, sun, clouds) and Rain addresses
            ' the last entry. Drawing goes in array order, so later entries cover earlier ones.
            ' The arguments are image, zoom, PosX and PosY.
            m_GraphicObject = New clGraphicObject() {New clGraphicObject(My.Resources.Resources.Mond, 1, 0, 0),
                                                            New clGraphicObject(My.Resources.Resources.Sonne, 1, 0, 0),
                                                            New clGraphicObject(My.Resources.Resources.Wolke2, 0.7, 0.6, 0.3),
                                                            New clGraphicObject(My.Resources.Resources.Wolke1, 0.7, 0.35, 0.7),
                                                            New clGraphicObject(My.Resources.Resources.Wolke1, 0.55, 0.2, 0.5),
                                                            New clGraphicObject(My.Resources.Resources.Wolke1, 0.4, 0.6, 0.4),
                                                            New clGraphicObject(My.Resources.Resources.Regen1, 0.8, 0.4, 0.9)}

            For i As Integer = 0 To m_GraphicObject.Count - 1
                ' A tick on any object repaints the picture box.
                AddHandler m_GraphicObject(i).Animate, AddressOf m_GraphicObject_Animate
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub csSunViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.Transparent
        m_PicBox.BackColor = Color.Transparent
    End Sub

    Private Sub m_PicBox_Click(sender As Object, e As EventArgs) Handles m_PicBox.Click
        RaiseEvent Click(Me, Nothing)
    End Sub

    Private Sub m_PicBox_DoubleClick(sender As Object, e As EventArgs) Handles m_PicBox.DoubleClick
        RaiseEvent DoubleClick(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Records the press location plus cWetter's current sun azimuth and height in fields.
    ''' </summary>
    Private Sub m_PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles m_PicBox.MouseDown
        m_MouseDownPos = e.Location
        m_OldSunAzimut = cWetter.SunAzimut
        m_OldSunHeight = cWetter.SunHeight
    End Sub

    Private Sub m_PicBox_Paint(sender As Object, e As PaintEventArgs) Handles m_PicBox.Paint
        Draw_PicBox(e.Graphics)
    End Sub

    ''' <summary>
    ''' Works out fonts, text sizes, the square image area and each object's Rect. Draw_PicBox reads
    ''' these fields, so a paint before the first resize works with zero sizes.
    ''' </summary>
    Private Sub csSunViewer_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Try

            If m_PicBox IsNot Nothing Then
                Using G As Graphics = m_PicBox.CreateGraphics

                ' Textgrößen ermitteln
                m_SunDirFont?.Dispose()
                m_SunDirFont = New Font(Me.Font.FontFamily, 7)
                m_SunValueFont = Me.Font
                m_SunAzimutFont?.Dispose()
                m_SunAzimutFont = New Font(Me.Font.FontFamily, 8)

                m_SunValueTxtSize = G.MeasureString("100kLx", m_SunValueFont)
                m_SunDirTxtSize = G.MeasureString("West", m_SunDirFont)

                m_AzimutHeightTextHeight = G.MeasureString("Sonnenstand", m_SunAzimutFont).Height
                End Using

                m_TextBlockSize = New SizeF(m_SunValueTxtSize.Width, m_SunValueTxtSize.Height + m_SunDirTxtSize.Height)

                ' Bildgröße ist Grundlage für die Berechnung aller Zirkonskoordinaten. 
                ' Breite der Wetterrose ist dahernur Rest der Bildbreite abzgl. Textbreite.
                m_ImgSize = Width

                ' Example: Width 300, Height 250, a text block of 50 by 30 and a caption height of
                ' 12 give a first limit of 250 - 60 - 18 = 172 and a second of 300 - 100 = 200.
                ' The image area is therefore 172 pixels and the zoom 172/128, about 1.34.
                setLimit(m_ImgSize, 50, CInt(Height - (2 * m_TextBlockSize.Height) - (m_AzimutHeightTextHeight * 1.5)))
                setLimit(m_ImgSize, 50, (Width - (2 * m_TextBlockSize.Width)))

                ' Mittelpunkt der Bildfläche ermitteln
                m_ImgPos = New PointF(((Width - m_ImgSize) / 2), ((Height - m_SunDirTxtSize.Height - m_ImgSize) / 2))

                ' Zoomfaktor der Grafiken ermitteln
                Dim Zoom As Single = m_ImgSize / m_ImgBaseSize

                ' Grafikobjekte gezoomt platzieren
                If m_GraphicObject IsNot Nothing Then

                    For i As Integer = 0 To m_GraphicObject.Count - 1
                        With m_GraphicObject(i)
                            Dim Width As Single = (.Image.Width * Zoom) * m_GraphicObject(i).Zoom
                            Dim Height As Single = (.Image.Height * Zoom) * m_GraphicObject(i).Zoom

                            ' PosX 0 puts the image at the left edge of the area and 1 puts it
                            ' flush right; with an area of 172, an image width of 72 and PosX 0.6,
                            ' it sits 60 pixels in.
                            Dim X As Single = m_ImgPos.X + (m_GraphicObject(i).PosX * (m_ImgSize - Width))
                            Dim Y As Single = m_ImgPos.Y + (m_GraphicObject(i).PosY * (m_ImgSize - Height))
                            ' Until Value has been set, each object restarts i control widths to
                            ' the right, clamped to 500. After that a resize keeps the current
                            ' slide positions.
                            If Not m_ValueShown Then .AnimationPos = i * Me.Width
                            .Rect = New RectangleF(X, Y, Width, Height)
                        End With
                    Next

                End If

                ' The picture box is stretched to the control so painting covers the whole area.
                m_PicBox.Size = Me.Size
                m_PicBox.Invalidate()
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shared handler for the Animate events of all objects.
    ''' </summary>
    Private Sub m_GraphicObject_Animate()
        m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Serves both the on-screen paint and getSunImage, so it takes sizes from the fields and from
    ''' Me rather than from the picture box.
    ''' </summary>
    Private Sub Draw_PicBox(ByVal g As Graphics)
        Dim txtSize As SizeF
        Dim DirPos, ValuePos As PointF
        Dim ImgCenter As PointF
        Dim SonnenAzimut As Single

        Try

            ' The centre sits above the caption strip, which is 1.5 caption heights tall.
            ImgCenter = New PointF(Me.Width / 2, (Me.Height - (m_AzimutHeightTextHeight * 1.5)) / 2)

            Using DirTextBrush As SolidBrush = New SolidBrush(Me.ForeColor)

            ' Hier sind die Wolkengrafiken gestapelt
            For i As Integer = 0 To m_GraphicObject.Count - 1
                ' Only X is shifted by the slide offset, so images slide horizontally.
                Dim Rect As RectangleF = New RectangleF(m_GraphicObject(i).Rect.X + m_GraphicObject(i).AnimationPos,
                                                        m_GraphicObject(i).Rect.Y,
                                                        m_GraphicObject(i).Rect.Width,
                                                        m_GraphicObject(i).Rect.Height)

                g.DrawImage(m_GraphicObject(i).Image, Rect)
            Next

            ' Textpositionierung 
            Dim TextRadius As SizeF = New SizeF(((Me.Width - m_SunValueTxtSize.Width) / 2), (Me.Height - m_SunValueTxtSize.Height - m_SunDirTxtSize.Height - (m_AzimutHeightTextHeight * 1.5)) / 2)

            ' Labels sit on an ellipse whose half-axes leave room for one text block at each side.
            ' Index 1 starts at the top, turned by m_WindRoseRotation, and each next one is 90
            ' degrees clockwise: at rotation 0, i = 2 gives sine 1 and cosine 0, so it lands at
            ' the right.
            For i As Integer = 1 To 4
                SonnenAzimut = ((i - 1) * 90 + m_WindRoseRotation) * rad

                Dim DirValueCenter As PointF = New PointF(ImgCenter.X + Math.Sin(SonnenAzimut) * TextRadius.Width, ImgCenter.Y - Math.Cos(SonnenAzimut) * TextRadius.Height)

                ' Richtungsbezeichnung ausgeben
                txtSize = g.MeasureString(m_SunDirection(i), m_SunDirFont)
                ' The direction name goes at the top of the block and the value aligns to the
                ' block's bottom, so both lines share one text block height.
                DirPos = New PointF(DirValueCenter.X - (txtSize.Width / 2), DirValueCenter.Y - (m_TextBlockSize.Height / 2))
                g.DrawString(m_SunDirection(i), m_SunDirFont, DirTextBrush, DirPos)

                ' Lichtstärke ausgeben
                txtSize = g.MeasureString(m_SunValue(i), m_SunValueFont)
                ValuePos = New PointF(DirValueCenter.X - (txtSize.Width / 2), DirValueCenter.Y + (m_TextBlockSize.Height / 2) - m_SunValueTxtSize.Height)
                g.DrawString(m_SunValue(i), m_SunValueFont, DirTextBrush, ValuePos)
            Next

            ' Sonnenstand und Höhe
            m_TextSunAzimutHeight = "Sonnenstand:" & "    " & "Höhe: " & Format(m_SunHeight, "0.0°") & "    " & "Azimut: " & Format(m_SunAzimut, "0.0°")

            ' The caption is centred horizontally, with its top 1.25 text heights above the bottom
            ' edge.
            txtSize = g.MeasureString(m_TextSunAzimutHeight, m_SunAzimutFont)
            g.DrawString(m_TextSunAzimutHeight, m_SunAzimutFont, DirTextBrush, New PointF((Me.Width - txtSize.Width) / 2, Me.Height - (txtSize.Height * 1.25)))
            End Using

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' setLimit first bounds the value to 0..100000. Below 1000 it is shown in lux, e.g. 850 gives
    ''' "850Lux"; otherwise it is shown in kilolux without decimals, e.g. 45000 gives "45kLx". If an
    ''' exception occurs, the empty string is returned.
    ''' </summary>
    Private Function Digit2Lux(Value As Integer) As String
        Try
            setLimit(Value, 0, 100000)

            ' siehe Datenblatt BH1750!
            Select Case Value
                Case Is < 1000
                    Return Format(Value, "0Lux")

                Case Else
                    Return Format(Value / 1000, "0kLx")

            End Select

        Catch ex As Exception
            storeException(ex)
        End Try

        ' wenn obige Funktion fehlschlug:
        Return ""
    End Function

    ''' <summary>
    ''' Starts at 0, so if all readings are zero or negative the result is 0.
    ''' </summary>
    Private Function getSonneMaxWert() As Integer

        getSonneMaxWert = 0

        Try
            For i As Integer = 0 To m_SonneWert.Count - 1
                If m_SonneWert(i) > getSonneMaxWert Then
                    getSonneMaxWert = m_SonneWert(i)
                End If
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Renders the same drawing into a new bitmap of the picture box size and hands it to the
    ''' caller. Returns Nothing if creating the bitmap or graphics fails.
    ''' </summary>
    Friend Function getSunImage() As Image

        Try
            Dim Img As Image = New Bitmap(m_PicBox.Size.Width, m_PicBox.Size.Height)
            Dim G As Graphics = Graphics.FromImage(Img)
            Draw_PicBox(G)
            G.Dispose()

            Return Img

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Toggles visibility Count times 2, an even number of flips, so the box ends as it started.
    ''' Awaiting between flips keeps the UI thread running, and a Count of 0 or less does nothing.
    ''' </summary>
    Public Async Function flash(Optional ByVal Count As Integer = 5, Optional ByVal intervalMs As Integer = 250) As Task

        Try
            If m_PicBox IsNot Nothing Then
                For i As Integer = 1 To Count * 2
                    m_PicBox.Visible = Not m_PicBox.Visible
                    Await Task.Delay(intervalMs)
                Next
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

    End Function

#End Region   ' Methods

End Class
