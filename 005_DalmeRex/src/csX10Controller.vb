' Draws one of two remote-control layouts on PicBox and turns clicks on its keys into a command
' string. Load builds glow pens and, through createKeys0 and createKeys1, a list of key shapes per
' layout; each key holds a hit-test path, a label path and hover and selection flags. The mouse
' handlers hit-test the current layout's paths, update those flags and m_KeyCommand, then
' invalidate so Paint redraws housing and keys for curRemoteView. selectReceivedKey lets outside
' code mark keys by command, the mouse events are re-raised to subscribers, and failures go to
' storeException instead of propagating.
Option Explicit On
Imports DalmeRex.modTools

Public Class csX10Controller
  ''' <summary>
  ''' Keys are a value type: every loop below reads a copy from the list, changes its flags and must
  ''' store it back at the same index, or the change is lost. Name also steers drawing, since a key
  ''' named "Power" gets a stroked symbol instead of filled text.
  ''' </summary>
  Private Structure sRemoteKey
    Dim Name As String
    Dim Command As String
    Dim BodyPath As Drawing2D.GraphicsPath
    Dim TextPath As Drawing2D.GraphicsPath
    Dim TextColor As Color
    Dim HighLight As Boolean
    Dim Selected As Boolean
    Dim HideBody As Boolean
  End Structure

  ' coordinate definitions
  Dim rKeys(1) As List(Of sRemoteKey)
  ''' <summary>
  ''' Index into rKeys: 0 is the housing with bowed sides and ellipse and ring keys, 1 the
  ''' straight-sided layout with rectangle keys. The RemoteView setter keeps it within 0..1.
  ''' </summary>
  Dim curRemoteView As Integer = 0

  ''' <summary>
  ''' Command of the last key hit or received. Both DrawButtons methods show it centred at the top,
  ''' and it is empty after a click that misses every key.
  ''' </summary>
  Dim m_KeyCommand As String

  ''' <summary>
  ''' Housing geometry: the paths span x 0..200 and use ctrlHeight for the side arcs, while the top
  ''' and bottom caps reach down to y 750.
  ''' </summary>
  Const ctrlWidth As Integer = 200
  Const ctrlHeight As Integer = 700


  ''' <summary>
  ''' With maxHighLightSteps 4, each pen array has five elements, because a VB array bound is the
  ''' upper index; Load gives them widths 3 to 15.
  ''' </summary>
  Const maxHighLightWidth As Integer = 15
  Const maxHighLightSteps As Integer = 4
  Dim penHighLight(maxHighLightSteps) As Pen
  Dim penSelected(maxHighLightSteps) As Pen

  ''' <summary>
  ''' Housing gradient stops from light to dark grey, also used to shade the swales of layout 0.
  ''' </summary>
  Dim GradientColor1 As Color = Color.FromArgb(255, 220, 220, 220)
  Dim GradientColor2 As Color = Color.FromArgb(255, 150, 150, 150)
  Dim GradientColor3 As Color = Color.FromArgb(255, 80, 80, 80)

  ''' <summary>
  ''' Re-raised from PicBox only after key flags and m_KeyCommand are updated, so handlers can
  ''' already read KeyCommand; DoubleClick passes this control as sender.
  ''' </summary>
  Public Event MouseUp(ByVal e As MouseEventArgs)
  Public Event MouseDown(ByVal e As MouseEventArgs)
  Public Event MouseMove(ByVal e As MouseEventArgs)
  Public Event DoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)

  ''' <summary>
  ''' Setting this neither repaints nor changes selections; a value set before Load pre-selects the
  ''' matching key.
  ''' </summary>
  Friend Property KeyCommand As String
    Get
      Return m_KeyCommand
    End Get
    Set(value As String)
      m_KeyCommand = value
    End Set
  End Property
  ''' <summary>
  ''' Each layout keeps its own flags, so a key that was highlighted stays flagged when the view is
  ''' switched back to.
  ''' </summary>
  Friend Property RemoteView As Integer
    Get
      Return curRemoteView
    End Get
    Set(value As Integer)
      curRemoteView = value
      ' Out-of-range values wrap: 2 becomes 0 and -1 becomes 1, so stepping by one cycles through
      ' both layouts.
      If curRemoteView > rKeys.Count - 1 Then curRemoteView = 0
      If curRemoteView < 0 Then curRemoteView = rKeys.Count - 1
      PicBox.Invalidate()
    End Set
  End Property

  Private Sub csX10Controller_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      ' cnt is 5, so x 0..4 gives widths 3, 6, 9, 12, 15 and alphas 200, 160, 120, 80, 40. The
      ' wider a pen, the fainter it is, so stacking all five yields a glow that fades outwards.
      Dim cnt = penHighLight.Length
      Dim w As Integer, t As Integer
      For x As Integer = 0 To cnt - 1
        w = (x + 1) * (maxHighLightWidth / cnt)
        t = (cnt - x) * CInt(200 / cnt)
        penHighLight(x) = New Pen(New SolidBrush(Color.FromArgb(t, Color.White)), w)
        penSelected(x) = New Pen(New SolidBrush(Color.FromArgb(t, Color.Lime)), w)
      Next
      ' Both key lists are built here; until then the mouse handlers and Paint have no keys to
      ' work on.
      createKeys0()
      createKeys1()
      ' Applies a KeyCommand set before Load. IsNothing skips a list whose creation threw inside
      ' its own Try.
      For i As Integer = 0 To rKeys.Count - 1
        If IsNothing(rKeys(i)) Then Continue For
        For c2 As Integer = 0 To rKeys(i).Count - 1
          Dim r = rKeys(i)(c2)
          If r.Command = m_KeyCommand Then r.Selected = True
          rKeys(i)(c2) = r
        Next
      Next
      PicBox.Invalidate()
    Catch ex As System.Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
    Try
      Dim doInv As Boolean = False
      ' Cleared first, so a click outside every key leaves no command and deselects all keys.
      m_KeyCommand = ""
      For c As Integer = 0 To rKeys(curRemoteView).Count - 1
        Dim rKey As sRemoteKey = rKeys(curRemoteView)(c)
        Dim newState As Boolean = rKey.BodyPath.IsVisible(e.Location)
        ' Where key paths overlap, the later key in the list sets the command.
        If newState Then m_KeyCommand = rKey.Command
        ' Xor is true only when the flag actually changes, so a repaint is requested only then.
        If newState Xor rKey.Selected Then
          rKey.Selected = newState
          doInv = True
        End If
        ' Stores the modified copy back; without this the structure change would be discarded.
        rKeys(curRemoteView)(c) = rKey
      Next
      If doInv Then PicBox.Invalidate()
      RaiseEvent MouseDown(e)
    Catch ex As System.Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Same hit-test as MouseDown but for hover: every key under the pointer glows and a key the
  ''' pointer leaves loses its glow. Only the current layout is tested.
  ''' </summary>
  Private Sub PicBox_MouseMove(sender As Object, e As MouseEventArgs) Handles PicBox.MouseMove
    Try
      Dim doInv As Boolean = False
      For c As Integer = 0 To rKeys(curRemoteView).Count - 1
        Dim rKey As sRemoteKey = rKeys(curRemoteView)(c)
        Dim newState As Boolean = rKey.BodyPath.IsVisible(e.Location)
        If newState Xor rKey.HighLight Then
          rKey.HighLight = newState
          doInv = True
        End If
        rKeys(curRemoteView)(c) = rKey
      Next
      If doInv Then PicBox.Invalidate()
      RaiseEvent MouseMove(e)
    Catch ex As System.Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBox.MouseUp
    RaiseEvent MouseUp(e)
  End Sub


  Private Sub PicBox_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBox.MouseDoubleClick
    RaiseEvent DoubleClick(Me, e)
  End Sub
  ''' <summary>
  ''' Housing first, then keys over it. Any other view value would draw nothing, which the
  ''' RemoteView setter prevents.
  ''' </summary>
  Private Sub PicBox_Paint(sender As Object, e As PaintEventArgs) Handles PicBox.Paint
    Try
      Dim g As Graphics = e.Graphics
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

      Select Case curRemoteView
        Case 0
          DrawHousing0(g)
          DrawButtons0(g)
        Case 1
          DrawHousing1(g)
          DrawButtons1(g)
      End Select
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Four arcs chained by AddArc, which joins each arc's start to the previous arc's end with a
  ''' line. The caps are half-ellipses 30 high; the side arcs take the inner halves of ellipses 20
  ''' wide centred on x 0 and x 200, so the sides bow inward by up to 10 px at mid-height. GDI+
  ''' angles run clockwise, hence the negative sweeps for the sides.
  ''' </summary>
  Private Function getHousingPath0() As Drawing2D.GraphicsPath
    Dim gP As New Drawing2D.GraphicsPath
    Dim bounds As Rectangle

    bounds = New Rectangle(0, 10, ctrlWidth, 30)
    gP.AddArc(bounds, -180, 180)

    bounds = New Rectangle(190, 30, 20, ctrlHeight)
    gP.AddArc(bounds, -90, -180)

    bounds = New Rectangle(0, 720, ctrlWidth, 30)
    gP.AddArc(bounds, 0, 180)

    bounds = New Rectangle(-10, 30, 20, ctrlHeight)
    gP.AddArc(bounds, 90, -180)

    gP.CloseFigure()

    Return gP
  End Function

  Private Sub DrawHousing0(ByVal g As Graphics)
    Try
      Dim gP As Drawing2D.GraphicsPath = getHousingPath0()

      ' fill the panel outline
      g.FillPath(getGradientBrush(gP.GetBounds,
                                  GradientColor2, GradientColor1, GradientColor2, GradientColor3,
                                  0.2F, 0.6F, Drawing2D.LinearGradientMode.Horizontal), gP)

      ' draw the outline
      g.DrawPath(Pens.Gray, gP)

      ' Dark ellipse at the top serves as a display; DrawButtons0 writes m_KeyCommand at y 15
      ' inside it.
      Dim rect As Rectangle = New Rectangle(5, 10, 190, 25)
      g.FillEllipse(getGradientBrush(rect, Color.Black, Color.FromArgb(255, 120, 120, 120), Color.Black, Color.Black, 0.2F, 0.4F, Drawing2D.LinearGradientMode.Horizontal), rect)

      ' draw swales
      DrawSwale(g, 100, 170, 130, 130, GradientColor3, GradientColor1)
      DrawSwale(g, 100, 455, 110, 110, GradientColor3, GradientColor1)
      DrawSwale(g, 100, 670, 50, 50, GradientColor3, GradientColor1)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Paints layout 0 keys from rKeys(curRemoteView), then fixed colour marks and the current
  ''' command on top.
  ''' </summary>
  Private Sub DrawButtons0(g As Graphics)
    Try
      Dim gP As New Drawing2D.GraphicsPath
      Dim col1 As Color = Color.FromArgb(255, 70, 70, 70)
      Dim col2 As Color = Color.FromArgb(255, 10, 10, 10)
      Dim brush1 As Drawing2D.LinearGradientBrush

      Dim fnt As New Font("Arial", 10, FontStyle.Bold)
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      For Each rKey As sRemoteKey In rKeys(curRemoteView)
        With rKey
          ' The glow is stroked before the body fill, so the fill covers the inner half of each
          ' stroke and only the outer part shows. Selected takes precedence over HighLight.
          If .Selected Then
            For x As Integer = 0 To penSelected.Length - 1
              g.DrawPath(penSelected(x), .BodyPath)
            Next
          ElseIf .HighLight Then
            For x As Integer = 0 To penHighLight.Length - 1
              g.DrawPath(penHighLight(x), .BodyPath)
            Next
          End If
          If Not .HideBody Then
            ' The gradient spans this key's own bounds plus one pixel on each side, so each key
            ' gets the full light-to-dark shading regardless of its position.
            With Rectangle.Round(.BodyPath.GetBounds)
              brush1 = New Drawing2D.LinearGradientBrush(New Point(.Left - 1, 0), New Point(.Right + 1, 0), col1, col2)
            End With
            g.FillPath(brush1, rKey.BodyPath)
            brush1.Dispose()
          End If
          ' The power symbol is made of lines, not glyph outlines, so it is stroked; filling it
          ' would draw almost nothing.
          If rKey.Name = "Power" Then
            Using pn As New Pen(rKey.TextColor, 2)
              g.DrawPath(pn, rKey.TextPath)
            End Using
          Else
            Using sb As New SolidBrush(rKey.TextColor)
              g.FillPath(sb, rKey.TextPath)
            End Using
          End If
        End With
      Next

      ' These rings sit on the four keys at y 232..250 that were created with FontSize -1 and
      ' carry no label; the red dot sits on the unlabelled key at (40, 585).
      g.DrawEllipse(New Pen(Color.Red, 3), New RectangleF(23.5, 225, 15, 15))
      g.DrawEllipse(New Pen(Color.Green, 3), New RectangleF(55.5, 240, 15, 15))
      g.DrawEllipse(New Pen(Color.Yellow, 3), New RectangleF(93, 243, 15, 15))
      g.DrawEllipse(New Pen(Color.Blue, 3), New RectangleF(130, 240, 15, 15))
      g.FillEllipse(Brushes.Red, New RectangleF(33, 578, 15, 15))

      ' Centred on the control's actual width rather than ctrlWidth; an empty command draws
      ' nothing visible.
      Dim fWidth = g.MeasureString(m_KeyCommand, fnt)
      g.DrawString(m_KeyCommand, fnt, Brushes.White, New PointF((Me.Width - fWidth.Width) / 2, 15))
      fnt.Dispose()

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Only the caps are arcs; AddArc's joining line and CloseFigure supply straight sides at x 200
  ''' and x 0.
  ''' </summary>
  Private Function getHousingPath1() As Drawing2D.GraphicsPath
    Dim gP As New Drawing2D.GraphicsPath
    Dim bounds As Rectangle

    bounds = New Rectangle(0, 5, ctrlWidth, 30)
    gP.AddArc(bounds, -180, 180)

    bounds = New Rectangle(0, 720, ctrlWidth, 30)
    gP.AddArc(bounds, 0, 180)

    gP.CloseFigure()

    Return gP
  End Function

  Private Sub DrawHousing1(g As Graphics)
    Try
      Dim gP As Drawing2D.GraphicsPath = getHousingPath1()

      ' fill the panel outline
      g.FillPath(getGradientBrush(gP.GetBounds,
                                  GradientColor2, GradientColor1, GradientColor2, GradientColor3,
                                  0.2F, 0.6F, Drawing2D.LinearGradientMode.Horizontal), gP)

      ' draw the outline
      g.DrawPath(Pens.Gray, gP)

      ' draw buttonPanel
      gP.Reset()
      ' Dark strip along the right edge from x 160 to 200. Between y 160 and 400 its left edge
      ' steps in to x 190, leaving the housing visible where DrawButtons1 draws its rockers at x
      ' 160..186.
      Dim x1 As Integer = 160
      Dim x2 As Integer = 200
      Dim x3 As Integer = 190
      gP.AddPolygon({New Point(x1, 8), New Point(x3, 13), New Point(x2, 19), New Point(x2, 737),
                     New Point(x3, 741), New Point(x1, 747), New Point(x1, 422), New Point(x3, 400),
                     New Point(x3, 160), New Point(x1, 138)})
      g.FillPath(getGradientBrush(gP.GetBounds, Color.Black, Color.FromArgb(255, 80, 80, 80), Color.Black, Color.Black, 0.3F, 0.6F, Drawing2D.LinearGradientMode.Horizontal), gP)

      ' create dimple
      gP.Reset()
      ' Narrow black wedge on the left edge spanning y 80 to 287.
      x1 = 0
      x2 = x1 + 10
      gP.AddPolygon({New Point(x1, 80), New Point(x2, 87), New Point(x2, 280), New Point(x1, 287)})
      g.FillPath(Brushes.Black, gP)

      ' draw swales
      Dim swCol1 = Color.FromArgb(255, 40, 40, 40)
      Dim swCol2 = Color.FromArgb(255, 100, 100, 100)
      DrawSwale(g, 80, 285, 130, 130, swCol1, swCol2)
      DrawSwale(g, 80, 545, 40, 40, swCol1, swCol2)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Paints layout 1: decorative rockers first, then the keys, fixed colour marks and the current
  ''' command.
  ''' </summary>
  Private Sub DrawButtons1(g As Graphics)
    Try
      Dim gP As New Drawing2D.GraphicsPath
      Dim col1 As Color = Color.FromArgb(255, 180, 180, 180)
      Dim col2 As Color = Color.FromArgb(255, 50, 50, 50)
      Dim fnt As New Font("Arial", 10, FontStyle.Bold)
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      ' Three parallelograms at y 145..260, 250..310 and 320..415 are decoration only. The keys on
      ' them are HideBody ellipses from createKeys1, so over these shapes only their labels and
      ' glow appear.
      Dim x1 As Integer = 160
      Dim x2 As Integer = 186
      Dim brush1 = New Drawing2D.LinearGradientBrush(New Point(x1 - 1, 0), New Point(x2 + 1, 0), col1, col2)

      ' draw volume, program, arrow pad
      gP.AddPolygon({New Point(x1, 145), New Point(x2, 165), New Point(x2, 260), New Point(x1, 240)})
      g.FillPath(brush1, gP)
      g.DrawPath(Pens.DimGray, gP)
      gP.Reset()
      gP.AddPolygon({New Point(x1, 250), New Point(x2, 270), New Point(x2, 290), New Point(x1, 310)})
      g.FillPath(brush1, gP)
      g.DrawPath(Pens.DimGray, gP)
      gP.Reset()
      gP.AddPolygon({New Point(x1, 320), New Point(x2, 300), New Point(x2, 395), New Point(x1, 415)})
      g.FillPath(brush1, gP)
      g.DrawPath(Pens.DimGray, gP)
      g.DrawString("Vol", fnt, Brushes.White, New Point(x1 + 1, 195))
      g.DrawString("P", fnt, Brushes.White, New Point(x1 + 7, 350))
      ' brush1 is reassigned for each key below, so the shared rocker brush must be disposed
      ' first.
      brush1.Dispose()

      For Each rKey As sRemoteKey In rKeys(curRemoteView)
        With rKey
          If .Selected Then
            For x As Integer = 0 To penSelected.Length - 1
              g.DrawPath(penSelected(x), .BodyPath)
            Next
          ElseIf .HighLight Then
            For x As Integer = 0 To penHighLight.Length - 1
              g.DrawPath(penHighLight(x), .BodyPath)
            Next
          End If
          If Not .HideBody Then
            With Rectangle.Round(.BodyPath.GetBounds)
              brush1 = New Drawing2D.LinearGradientBrush(New Point(.Left - 1, 0), New Point(.Right + 1, 0), col1, col2)
            End With
            g.FillPath(brush1, rKey.BodyPath)
            brush1.Dispose()
          End If
          If rKey.Name = "Power" Then
            Using pn As New Pen(rKey.TextColor, 2)
              g.DrawPath(pn, rKey.TextPath)
            End Using
          Else
            Using sb As New SolidBrush(rKey.TextColor)
              g.FillPath(sb, rKey.TextPath)
            End Using
          End If
        End With
      Next

      ' Colour bars lie across the four rectangle keys at y 160 and 195; the red dot, sized by
      ' maxHighLightWidth, is centred on the unlabelled key at (180, 630).
      g.FillRectangle(Brushes.Red, New Rectangle(35, 157, 30, 7))
      g.FillRectangle(Brushes.Blue, New Rectangle(35, 192, 30, 7))
      g.FillRectangle(Brushes.Yellow, New Rectangle(105, 157, 30, 7))
      g.FillRectangle(Brushes.Green, New Rectangle(105, 192, 30, 7))
      g.FillEllipse(Brushes.Red, New Rectangle(173, 623, maxHighLightWidth, maxHighLightWidth))

      Dim fWidth = g.MeasureString(m_KeyCommand, fnt)
      ' Layout 1 has no dark display, so the command is drawn in black at y 10 on the light
      ' housing.
      g.DrawString(m_KeyCommand, fnt, Brushes.Black, New PointF((Me.Width - fWidth.Width) / 2, 10))
      fnt.Dispose()
      gP.Dispose()

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try

  End Sub
  ''' <summary>
  ''' Fills a w by h ellipse centred on (x, y), shaded diagonally from col1 at the top-left corner
  ''' to col2 at the bottom-right; for example (100, 170, 130, 130) fills x 35..165, y 105..235.
  ''' </summary>
  Private Sub DrawSwale(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal col1 As Color, ByVal col2 As Color)
    Try
      Dim rect As Rectangle = New Rectangle(x - 0.5 * w, y - 0.5 * h, w, h)
      Dim brush1 = New Drawing2D.LinearGradientBrush(rect.Location, New Point(x + 0.5 * w, y + 0.5 * h), col1, col2)
      g.FillEllipse(brush1, rect)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub createRectKey(remote As List(Of sRemoteKey), ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal Text As String, ByVal Command As String, Optional ByVal FontSize As Single = 10, Optional YOffset As Integer = 0)
    Try
      Dim g As Graphics = PicBox.CreateGraphics
      g.Dispose()
      Dim rKey As New sRemoteKey
      Dim sf As New StringFormat
      sf.Alignment = StringAlignment.Center
      sf.LineAlignment = StringAlignment.Center
      rKey.BodyPath = New Drawing2D.GraphicsPath
      ' Centred on (x, y); half-widths become Doubles and are rounded to Integer, so (50, 40, 45,
      ' 16) gives x 27.5, rounded to 28, and a key spanning y 32..48.
      rKey.BodyPath.AddRectangle(New Rectangle(x - 0.5 * w, y - 0.5 * h, w, h))

      rKey.TextPath = New Drawing2D.GraphicsPath
      Dim p As Point
      ' A non-zero YOffset places the label at y - YOffset and makes it black, so a negative
      ' offset puts it below the key on the grey housing; for example a key at y 40 with -15 gets
      ' its label at y 55, past the key's bottom edge at 48.
      If YOffset <> 0 Then
        p = New Point(x, y - YOffset)
        rKey.TextColor = Color.Black
      Else
        p = New Point(x, y)
        rKey.TextColor = Color.White
      End If

      ' FontSize 0 or less leaves the label path empty. Style 1 is FontStyle.Bold.
      If FontSize > 0 Then
        rKey.TextPath.AddString(Text, New FontFamily("Arial"), 1, FontSize, p, sf)
      End If
      rKey.Name = Text
      rKey.Command = Command
      remote.Add(rKey)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub createEllipseKey(remote As List(Of sRemoteKey), ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal Text As String, ByVal Command As String, Optional ByVal FontSize As Single = 10, Optional YOffset As Integer = 0, Optional TextColor As Color = Nothing, Optional ByVal HideBody As Boolean = False)
    Try
      Dim g As Graphics = PicBox.CreateGraphics
      g.Dispose()
      Dim rKey As New sRemoteKey
      Dim sf As New StringFormat

      ' An omitted TextColor arrives as Color.Empty with alpha 0, and any fully transparent colour
      ' is turned into white. Unlike createRectKey, YOffset does not switch the colour, so callers
      ' pass black for labels placed off the key.
      If TextColor.A = 0 Then TextColor = Color.White

      sf.Alignment = StringAlignment.Center
      sf.LineAlignment = StringAlignment.Center
      rKey.BodyPath = New Drawing2D.GraphicsPath
      rKey.BodyPath.AddEllipse(New Rectangle(x - CInt(w / 2), y - CInt(h / 2), w, h))

      rKey.TextPath = New Drawing2D.GraphicsPath
      rKey.TextColor = TextColor
      ' Power gets a symbol instead of text: a 320° arc starting at -70°, leaving a 40° gap at the
      ' top, plus a vertical stroke from 0.35·h above the centre down to it. For w = h = 40 at
      ' (100, 670) the arc box is 88, 658, 24, 24 and the stroke runs from y 656 to 670. FontSize
      ' and YOffset are ignored here.
      If Text = "Power" Then
        rKey.TextPath.AddArc(New RectangleF(CInt(x - (0.3 * w)), CInt(y - (0.3 * h)), CInt(0.6 * w), CInt(0.6 * h)), -70, 320)
        rKey.TextPath.StartFigure()
        rKey.TextPath.AddLine(New PointF(x, CInt(y - (0.35 * h))), New Point(x, y))
      ElseIf FontSize > 0 Then
        rKey.TextPath.AddString(Text, New FontFamily("Arial"), 1, FontSize, New Point(x, y - YOffset), sf)
      End If
      rKey.Name = Text
      rKey.Command = Command
      rKey.HideBody = HideBody

      remote.Add(rKey)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub createSegmentKey(remote As List(Of sRemoteKey), x As Integer, y As Integer, w As Integer, h As Integer,
                               Orient As Integer, Text As String, Command As String, Optional FontSize As Single = 12)
    Try
      Dim g As Graphics = PicBox.CreateGraphics
      g.Dispose()
      Dim rKey As New sRemoteKey
      ' Outer ellipse w by h and an inner one inset 20 px per side; for w 120 they are 120 and 80
      ' wide, so the key is a 20-px band of the ring.
      Dim rect = New Rectangle(x - 0.5 * w, y - 0.5 * h, w, h)
      Dim rect2 = New Rectangle(x - 0.5 * w + 20, y - 0.5 * h + 20, w - 40, h - 40)
      Dim angle As Integer = Orient * 90
      rKey.BodyPath = New Drawing2D.GraphicsPath
      ' Each key covers 80° of the ring centred on -angle: Orient 0 right, 1 top, 2 left, 3 bottom
      ' (-270° equals 90°). Neighbours are 90° apart, leaving 10° gaps, and the inner arc runs
      ' backwards so the figure closes as one wedge.
      rKey.BodyPath.AddArc(rect, -40 - angle, 80)
      rKey.BodyPath.AddArc(rect2, 40 - angle, -80)
      rKey.BodyPath.CloseFigure()

      Dim p As PointF = New Point(x, y)
      rKey.TextPath = New Drawing2D.GraphicsPath
      Dim useFont As New FontFamily("Arial")
      Dim sf As New StringFormat
      sf.Alignment = StringAlignment.Center
      sf.LineAlignment = StringAlignment.Center
      If FontSize > 0 Then
        rKey.TextPath.AddString(Text, useFont, CInt(FontStyle.Regular), FontSize, p, sf)
      End If
      Dim mx As New Drawing2D.Matrix
      ' Translate is prepended, so it acts before the rotation. The label is first moved w/2-13
      ' above the centre (47 px for w=120), then turned by 90-angle about the centre. Orient 0 ends
      ' right of centre turned 90°, so "↑" reads as a right arrow. Orient 2 turns -90° to the
      ' left, and Orient 1 stays on top unturned. Orient 3 is only moved down, which is why the
      ' Down key passes "↓" itself.
      If Orient = 3 Then
        mx.Translate(0, w / 2 - 13)
      Else
        mx.RotateAt(90 - angle, p)
        mx.Translate(0, -w / 2 + 13)
      End If
      rKey.TextPath.Transform(mx)
      rKey.TextColor = Color.White

      rKey.Name = Text
      rKey.Command = Command
      remote.Add(rKey)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Layout 0 keys are centred on x 100, half of ctrlWidth. List order is both paint order and the
  ''' order that decides MouseDown's command on overlap.
  ''' </summary>
  Private Sub createKeys0()
    Try
      Dim cx = 100
      Dim bw = 35
      Dim bh = 20
      Dim nw = 25
      Dim nh = 25
      rKeys(0) = New List(Of sRemoteKey)
      createEllipseKey(rKeys(0), cx - 67, 50, bw, bh, "TV", "MTTV")
      createEllipseKey(rKeys(0), cx - 22, 50, bw, bh, "VCR", "MTVCR")
      createEllipseKey(rKeys(0), cx + 22, 50, bw, bh, "DVD", "DVD")
      createEllipseKey(rKeys(0), cx + 67, 50, bw, bh, "Music", "Book")
      createEllipseKey(rKeys(0), cx - 67, 83, bw, bh, "Radio", "MTRadio")
      createEllipseKey(rKeys(0), cx - 22, 83, bw, bh, "Photo", "Web")
      createEllipseKey(rKeys(0), cx + 22, 83, bw, bh, "TV-Preview", "MTPC", 7, -15, Color.Black)
      createEllipseKey(rKeys(0), cx + 67, 83, bw, bh, "ChannelList", "MTChannelList", 7, -15, Color.Black)
      createEllipseKey(rKeys(0), cx - 67, 115, nw, nh, "Setup", "D", 9, -18, Color.Black)
      createEllipseKey(rKeys(0), cx + 67, 115, nw, nh, " Video" & vbCrLf &
                                                       "       Desktop", "MTAlbum", 8, -22, Color.Black)

      ' Four segment keys with the same centre and size form one ring, and the Mute ellipse, 36
      ' wide, sits in its 80-px hole.
      createSegmentKey(rKeys(0), cx, 170, 120, 120, 0, "+ Vol +", "VolumeDown")
      createSegmentKey(rKeys(0), cx, 170, 120, 120, 1, "+ Chan +", "ChannelUp")
      createSegmentKey(rKeys(0), cx, 170, 120, 120, 2, "- Vol -", "VolumeUp")
      createSegmentKey(rKeys(0), cx, 170, 120, 120, 3, "- Chan -", "ChannelDown")
      createEllipseKey(rKeys(0), cx, 170, 36, 36, "Mute", "A", 12)
      ' FontSize -1 leaves these keys unlabelled; DrawButtons0 draws coloured rings over them.
      createEllipseKey(rKeys(0), cx - 70, 232, nw, nh, "Rot", "MTArtist", -1)
      createEllipseKey(rKeys(0), cx - 37, 247, nw, nh, "Grün", "MTGenre", -1)
      createEllipseKey(rKeys(0), cx, 250, nw, nh, "Gelb", "MTTrack", -1)
      createEllipseKey(rKeys(0), cx + 37, 247, nw, nh, "Blau", "MTUp", -1)
      createEllipseKey(rKeys(0), cx + 70, 232, nw, nh, "TXT", "MTAddDelete")
      createEllipseKey(rKeys(0), cx - 60, 280, bw, bh, "1", "One", 14)
      createEllipseKey(rKeys(0), cx, 285, bw, bh, "2", "Two", 14)
      createEllipseKey(rKeys(0), cx + 60, 280, bw, bh, "3", "Three", 14)
      createEllipseKey(rKeys(0), cx - 60, 310, bw, bh, "4", "Four", 14)
      createEllipseKey(rKeys(0), cx, 315, bw, bh, "5", "Five", 14)
      createEllipseKey(rKeys(0), cx + 60, 310, bw, bh, "6", "Six", 14)
      createEllipseKey(rKeys(0), cx - 60, 340, bw, bh, "7", "Seven", 14)
      createEllipseKey(rKeys(0), cx, 345, bw, bh, "8", "Eight", 14)
      createEllipseKey(rKeys(0), cx + 60, 340, bw, bh, "9", "Nine", 14)
      createEllipseKey(rKeys(0), cx - 60, 370, bw, bh, "TV/Radio", "Bookmark", 7)
      createEllipseKey(rKeys(0), cx, 375, bw, bh, "0", "Zero", 16)
      createEllipseKey(rKeys(0), cx + 60, 370, bw, bh, "←", "Resize", 18)
      createEllipseKey(rKeys(0), cx - 67, 405, nw, nh, "Rename", "MTLeft", 9, 18, Color.Black)
      createEllipseKey(rKeys(0), cx + 67, 405, nw, nh, "SnapShot", "MTAB", 9, 18, Color.Black)

      ' Three of these keys pass the same arrow and rely on the rotation in createSegmentKey to
      ' point it; w 100 gives a band between diameters 60 and 100.
      createSegmentKey(rKeys(0), cx, 455, 100, 100, 0, "↑", "Right", 18)
      createSegmentKey(rKeys(0), cx, 455, 100, 100, 1, "↑", "Up", 18)
      createSegmentKey(rKeys(0), cx, 455, 100, 100, 2, "↑", "Left", 18)
      createSegmentKey(rKeys(0), cx, 455, 100, 100, 3, "↓", "Down", 18)
      createEllipseKey(rKeys(0), cx, 455, 30, 30, "Ok", "Ok", 14)
      createEllipseKey(rKeys(0), cx - 67, 510, nw, nh, "Aquire" & vbCrLf & "Image", "MTDown", 9, 22, Color.Black)
      createEllipseKey(rKeys(0), cx + 67, 510, nw, nh, "Edit" & vbCrLf & "Image", "MTRight", 9, 22, Color.Black)
      createEllipseKey(rKeys(0), cx - 60, 550, bw, bh, "<<", "Rewind", 10)
      createEllipseKey(rKeys(0), cx, 550, bw, bh, "|>", "Play", 10)
      createEllipseKey(rKeys(0), cx + 60, 550, bw, bh, ">>", "Forward", 10)
      createEllipseKey(rKeys(0), cx - 60, 585, bw, bh, "Record", "Record", -1)
      createEllipseKey(rKeys(0), cx, 585, bw, bh, "Stop", "Stop", 10)
      createEllipseKey(rKeys(0), cx + 60, 585, bw, bh, "||", "Pause", 10)
      createEllipseKey(rKeys(0), cx - 65, 620, nw, nh, "|<<", "E", 10)
      createEllipseKey(rKeys(0), cx, 620, nw, nh, "FullScreen", "MTEnter", 9, -19, Color.Black)
      createEllipseKey(rKeys(0), cx + 65, 620, nw, nh, ">>|", "F", 10)
      createEllipseKey(rKeys(0), cx - 65, 655, nw, nh, "DVDMenü", "C", 9, -19, Color.Black)
      createEllipseKey(rKeys(0), cx, 670, 40, 40, "Power", "Power", 10)
      createEllipseKey(rKeys(0), cx + 65, 655, nw, nh, "DVD-Audio", "MTPlayList", 9, -19, Color.Black)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Layout 1 keys, also centred on x 100; the right-hand column at x 173..180 lines up with the
  ''' dark strip and rockers drawn by DrawHousing1 and DrawButtons1.
  ''' </summary>
  Private Sub createKeys1()
    Try
      Dim cx = 100
      Dim bw = 45
      Dim bh = 16
      Dim nw = 28
      Dim nh = 28
      rKeys(1) = New List(Of sRemoteKey)
      ' Each rectangle key is 45 by 16 with its label 15 px below the centre, outside the key.
      createRectKey(rKeys(1), cx - 50, 40, bw, bh, "Live TV", "Bookmark", 10, -15)
      createRectKey(rKeys(1), cx - 50, 75, bw, bh, "Photo", "Web", 10, -15)
      createRectKey(rKeys(1), cx - 50, 110, bw, bh, "DVD Menü", "DVD", 10, -15)
      createRectKey(rKeys(1), cx + 20, 40, bw, bh, "Rec. TV", "MTAB", 10, -15)
      createRectKey(rKeys(1), cx + 20, 75, bw, bh, "Music", "Book", 10, -15)
      createRectKey(rKeys(1), cx + 20, 110, bw, bh, "Video", "MTVCR", 10, -15)
      createRectKey(rKeys(1), cx - 50, 160, bw, bh, "Audio", "MTArtist", 10, -15)
      createRectKey(rKeys(1), cx - 50, 195, bw, bh, "Title", "MTUp", 10, -15)
      createRectKey(rKeys(1), cx + 20, 160, bw, bh, "Angle", "MTTrack", 10, -15)
      createRectKey(rKeys(1), cx + 20, 195, bw, bh, "Subtitle", "MTGenre", 10, -15)

      createSegmentKey(rKeys(1), cx - 20, 285, 120, 120, 0, "↑", "Right", 16)
      createSegmentKey(rKeys(1), cx - 20, 285, 120, 120, 1, "↑", "Up", 16)
      createSegmentKey(rKeys(1), cx - 20, 285, 120, 120, 2, "↑", "Left", 16)
      createSegmentKey(rKeys(1), cx - 20, 285, 120, 120, 3, "↓", "Down", 16)
      createEllipseKey(rKeys(1), cx - 20, 285, 50, 50, "Ok", "Ok", 16)
      createEllipseKey(rKeys(1), cx - 70, 380, nw, nh, "1", "One", 14)
      createEllipseKey(rKeys(1), cx - 20, 380, nw, nh, "2", "Two", 14)
      createEllipseKey(rKeys(1), cx + 30, 380, nw, nh, "3", "Three", 14)
      createEllipseKey(rKeys(1), cx - 70, 420, nw, nh, "4", "Four", 14)
      createEllipseKey(rKeys(1), cx - 20, 420, nw, nh, "5", "Five", 14)
      createEllipseKey(rKeys(1), cx + 30, 420, nw, nh, "6", "Six", 14)
      createEllipseKey(rKeys(1), cx - 70, 460, nw, nh, "7", "Seven", 14)
      createEllipseKey(rKeys(1), cx - 20, 460, nw, nh, "8", "Eight", 14)
      createEllipseKey(rKeys(1), cx + 30, 460, nw, nh, "9", "Nine", 14)
      createEllipseKey(rKeys(1), cx - 70, 500, nw, nh, "*", "MTDown", 14)
      createEllipseKey(rKeys(1), cx - 20, 500, nw, nh, "0", "Zero", 14)
      createEllipseKey(rKeys(1), cx + 30, 500, nw, nh, "#", "MTRight", 14)
      ' FontSize -1 leaves this key without a label.
      createEllipseKey(rKeys(1), cx - 20, 545, 30, 30, "World", "D", -1)

      createEllipseKey(rKeys(1), cx - 70, 590, nw, nh, "<<", "Rewind", 10)
      createEllipseKey(rKeys(1), cx - 20, 590, nw, nh, ">>", "Forward", 10)
      createEllipseKey(rKeys(1), cx + 30, 590, nw, nh, "|>", "Play", 10)
      createEllipseKey(rKeys(1), cx - 70, 630, nw, nh, "|<", "E", 10)
      createEllipseKey(rKeys(1), cx - 20, 630, nw, nh, ">|", "F", 10)
      createEllipseKey(rKeys(1), cx + 30, 630, nw, nh, "Stop", "Stop", 10)

      ' For a key named Power the YOffset is ignored, because createEllipseKey draws the power
      ' symbol instead of text.
      createEllipseKey(rKeys(1), cx + 80, 30, nw, nh, "Power", "Power", 10, -20)
      createEllipseKey(rKeys(1), cx + 80, 75, nw, nh, "Guide", "MTAlbum", 10, -20, Color.White)
      createEllipseKey(rKeys(1), cx + 80, 120, nw, nh, "Text", "MTAddDelete", 10, -20, Color.White)

      ' Skipped optional arguments keep their defaults; HideBody True leaves only the label and
      ' glow, drawn over the rockers.
      createEllipseKey(rKeys(1), cx + 73, 180, bw - 15, bw - 15, "+", "VolumeDown", 14, , , True)
      createEllipseKey(rKeys(1), cx + 73, 230, bw - 15, bw - 15, "-", "VolumeUp", 14, , , True)
      createEllipseKey(rKeys(1), cx + 73, 280, bw - 15, bw - 15, "Mute", "A", 10, , , True)
      createEllipseKey(rKeys(1), cx + 73, 330, bw - 15, bw - 15, "+", "ChannelUp", 14, , , True)
      createEllipseKey(rKeys(1), cx + 73, 380, bw - 15, bw - 15, "-", "ChannelDown", 14, , , True)
      createEllipseKey(rKeys(1), cx + 80, 460, nw, nh, "Back", "Resize", 10, -20, Color.White)
      createEllipseKey(rKeys(1), cx + 80, 500, nw, nh, "Info", "MTPC", 10, -20, Color.White)
      createEllipseKey(rKeys(1), cx + 80, 590, nw, nh, "||", "Pause", 10)
      createEllipseKey(rKeys(1), cx + 80, 630, nw, nh, "Record", "Record", -1)

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Builds a four-stop blend: col1 at 0, col2 at pos2, col3 at pos3 and col4 at 1. The housing
  ''' call therefore runs mid grey at the left edge, light at 20 %, mid at 60 % and dark at the
  ''' right edge.
  ''' </summary>
  Private Function getGradientBrush(r As RectangleF, col1 As Color, col2 As Color, col3 As Color, col4 As Color, ByVal pos2 As Single, ByVal pos3 As Single, Optional ByVal Orient As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal) As Drawing2D.LinearGradientBrush
    Dim br As Drawing2D.LinearGradientBrush = Nothing
    Try
      Dim myBlend As New Drawing2D.ColorBlend() With {
        .Colors = {col1, col2, col3, col4},
        .Positions = {0.0F, pos2, pos3, 1.0F}
      }

      ' The two Black end colours are replaced by InterpolationColors. If creation throws, br
      ' stays Nothing and the caller's FillPath fails inside the caller's own Try.
      br = New Drawing2D.LinearGradientBrush(r, Color.Black, Color.Black, Orient) With {
        .InterpolationColors = myBlend
      }
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
    Return br
  End Function

  ''' <summary>
  ''' Marks keys for a command arriving from outside and shows that command in the display.
  ''' </summary>
  Public Sub selectReceivedKey(bszCommand As String)
    Try
      m_KeyCommand = bszCommand
      ' Requires Load to have built both lists; a list that is still Nothing throws here and the
      ' error is only passed to storeException.
      For i = 0 To rKeys.Count - 1
        For y = 0 To rKeys(i).Count - 1
          Dim rKey As sRemoteKey = rKeys(i)(y)
          ' Keys in both layouts are checked, so a command shared by keys in both views selects
          ' all of them; an unknown command clears every selection but is still displayed.
          rKey.Selected = (rKey.Command = bszCommand)
          rKeys(i)(y) = rKey
        Next
      Next
      PicBox.Invalidate()
    Catch ex As System.Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Returns a new housing path for the current view, which the caller then owns; an out-of-range
  ''' view yields the empty path rP.
  ''' </summary>
  Function getOutLinePath() As Drawing2D.GraphicsPath
    Dim rP As New Drawing2D.GraphicsPath
    Try
      Dim w = ctrlWidth
      Dim h = ctrlHeight
      Select Case curRemoteView
        Case 0
          Return getHousingPath0()
        Case 1
          Return getHousingPath1()
      End Select
    Catch ex As System.Exception
      storeException(ex, Nothing)
    End Try
    Return rP
  End Function
End Class
