' Defines the data types nested in the graphics editor control: the drawable object tGrafikObject
' with its text label, plus small helper structures, enums and event delegates. Each tGrafikObject
' keeps three pens and three image slots, index-aligned, and ViewIndex picks which slot is shown;
' setNextViewIndex cycles that index. SmoothPath thins the object's GraphicsPath by using
' getPointAngle and getPointDistance to drop points that add no visible bend. Clone builds a copy
' with its own pens, path and text, and setters normalise names and angles as values come in.
' Exceptions are handed to storeException rather than propagated.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class csGrafikEditor
  Inherits UserControl

  Partial Public Class tGrafikObject
    Private m_HausObjectTyp As eHausObjType = eHausObjType.None
    ''' <summary>
    ''' Centres text both horizontally and vertically around the layout point.
    ''' </summary>
    Private ReadOnly StringFormatCenter As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

    ''' <summary>
    ''' Pairs a loaded image with the file path it came from.
    ''' </summary>
    Structure tObjImage
      Public Image As Image
      Public Path As String
      ReadOnly Property Name As String
        Get
          ' VB treats Nothing as equal to "", so an unset path also yields an empty name.
          If Path = "" Then
            Return ""
          Else
            ' Returns only the last path component, e.g. "icons\lamp.png" gives "lamp.png".
            Return FileIO.FileSystem.GetFileInfo(Path).Name
          End If
        End Get
      End Property
    End Structure

    Public Property GraphName As String
      Get
        Return m_GraphName
      End Get
      Set(value As String)
        ' Empty or Nothing is stored as "---", so the getter never returns an empty name.
        Me.m_GraphName = If(value = "", "---", value)
      End Set
    End Property
    Private m_GraphName As String = "---"


    Public Property HausObjectTyp As eHausObjType
      Get
        Return Me.m_HausObjectTyp
      End Get
      Set(value As eHausObjType)
        Me.m_HausObjectTyp = value
        ' Objects of type Grafik become unselectable and every other type selectable, so this
        ' setter overrides any earlier Selectable value.
        Me.Selectable = Not (Me.m_HausObjectTyp = eHausObjType.Grafik)
      End Set
    End Property

    Public Property PenWidth As Single
      Get
        ' Reads only the first pen and throws if the pen list is empty; the setter keeps all pens
        ' at the same width.
        Return Me.Pen.First().Width
      End Get
      Set(value As Single)
        ' The limits 1 and 100 are handed to setLimit before the width reaches the pens.
        Call setLimit(value, 1, 100)
        For Each p As clPen In Me.Pen
          p.Width = value
        Next
      End Set
    End Property

    Public Property AktorName As String
      Get
        Return Me.m_AktorName
      End Get
      Set(value As String)
        ' Surrounding blanks are trimmed, e.g. "  K1 " becomes "K1"; a blank-only name falls back
        ' to "---".
        Me.m_AktorName = Trim(value)
        If Me.m_AktorName = "" Then Me.m_AktorName = "---"
      End Set
    End Property
    Private m_AktorName As String = "---"

    Public Property SensorName As String
      Get
        Return Me.m_SensorName
      End Get
      Set(value As String)
        ' Same trimming and "---" fallback as AktorName.
        Me.m_SensorName = Trim(value)
        If Me.m_SensorName = "" Then Me.m_SensorName = "---"
      End Set
    End Property
    Private m_SensorName As String = "---"

    Friend Sub New()
      Try
        ' Three colours give three pens of width 10 and three empty image slots, so Pen and Img
        ' both hold indices 0 to 2, which ViewIndex and Clone rely on.
        Dim cols() As Color = New Color() {Color.Black, Color.White, Color.Gray}
        Me.Pen = New List(Of clPen)
        Me.Img = New List(Of tObjImage)
        For Each col In cols
          Me.Pen.Add(New clPen(col, 10))
          Me.Img.Add(New tObjImage)
        Next
        Me.Path = New GraphicsPath
        Me.GrafikText = New clGrafikText
        If Me.m_HausObjectTyp = eHausObjType.Licht Then
          Me.Value1 = 100
        End If
      Catch ex As Exception
        storeException(ex)
      End Try
    End Sub

    ''' <summary>
    ''' Releases only the GraphicsPath; pens and images are not disposed here.
    ''' </summary>
    Protected Friend Overridable Sub Dispose()
      Try
        Me.Path.Dispose()
      Catch ex As Exception
        storeException(ex)
      End Try
    End Sub

    ''' <summary>
    ''' Advances ViewIndex once for non-image objects. For image objects it keeps stepping until a
    ''' slot holding an image is found, e.g. from 0 with only slot 2 filled it passes 1 and stops at
    ''' 2; with no image anywhere, three steps lead back to the start.
    ''' </summary>
    Friend Sub setNextViewIndex()
      Try
        For c As Integer = 0 To Me.Img.Count - 1
          Me.ViewIndex += 1
          ' The wrap at 2 matches the three slots created in the constructor.
          If Me.ViewIndex > 2 Then Me.ViewIndex = 0
          If Me.isImage Then
            If Me.Img(Me.ViewIndex).Image IsNot Nothing Then Exit For
          Else
            Exit For
          End If
        Next
      Catch ex As Exception
        storeException(ex)
      End Try
    End Sub

    Friend Function Clone() As tGrafikObject
      ' If any step throws, Nothing is returned.
      Clone = Nothing
      Try
        ' The initializer runs the setters in this order, so HausObjectTyp resets Selectable first
        ' and the copied Selectable then wins.
        Clone = New tGrafikObject With {
          .Closed = Me.Closed,
          .FensterOrientation = Me.FensterOrientation,
          .FensterWinkel = Me.FensterWinkel,
          .Filled = Me.Filled,
          .Fixed = Me.Fixed,
          .HausObjectTyp = Me.HausObjectTyp,
          .isImage = Me.isImage,
          .isText = Me.isText,
          .GrafikText = Me.GrafikText.Clone,
          .LightEffectID = Me.LightEffectID,
          .Name = Me.Name,
          .PenWidth = Me.PenWidth,
          .Selectable = Me.Selectable,
          .Selected = Me.Selected,
          .ViewIndex = Me.ViewIndex,
          .Value1 = Me.Value1,
          .Value2 = Me.Value2,
          .GraphName = Me.GraphName,
          .AktorName = Me.AktorName,
          .SensorName = Me.SensorName,
          .ControllerAlive = Me.ControllerAlive
        }
        For i As Integer = 0 To 2
          If Not IsNothing(Me.Pen(i)) Then
            ' Replaces the constructor's default pens with new pens of the source colour and
            ' width, so changing a clone's pen does not affect the original.
            Clone.Pen(i) = New clPen(Me.Pen(i).Color, Me.Pen(i).Width)
          End If
          If Not IsNothing(Me.Img(i)) Then
            ' The Image instance is shared by original and clone; only the slot structure is new.
            Clone.Img(i) = New tObjImage With {
             .Image = Me.Img(i).Image,
             .Path = Me.Img(i).Path
             }
          End If
        Next
        ' AddPath with False keeps the copied figures unconnected; the point check skips copying
        ' an empty path.
        Clone.Path.Reset()
        If Me.Path.PathData.Points.Count > 0 Then Clone.Path.AddPath(Me.Path, False)
      Catch ex As Exception
        storeException(ex)
      End Try
    End Function

    Friend Sub SmoothPath()
      Try

        ' wenn image, dann mach nichts
        If Me.isImage Then Exit Sub

        ' wenn kein Pfad angelegt dann auch nicht
        If Me.Path.PathPoints.Count < 2 Then Exit Sub

        Dim p As Integer
        Dim Vor As Integer
        Dim Nach As Integer
        Dim Max As Integer
        Dim sa1 As Single
        Dim sa2 As Single
        Dim dist As Single
        ' Open paths start at 1 and end at Max-1, so both endpoints always stay; closed paths test
        ' every point with wrap-around neighbours.
        Dim first As Integer = If(Me.Closed = True, 0, 1)
        Dim Counter As Boolean
        Dim PointList As New List(Of PointF)
        PointList.AddRange(Me.Path.PathPoints)
        ' Each pass removes at most one point and restarts, until a full pass removes nothing.
        Do
          Counter = False
          Max = PointList.Count - 1
          For p = first To Max - first
            Vor = p - 1
            If Vor < 0 Then Vor = Max
            Nach = p + 1
            If Nach > Max Then Nach = 0
            sa1 = getPointAngle(PointList(Vor), PointList(p))
            sa2 = getPointAngle(PointList(p), PointList(Nach))
            dist = getPointDistance(PointList(Vor), PointList(p))
            ' A point goes when its incoming and outgoing directions differ by under 4 or over 356
            ' (nearly straight across the 0/360 seam), or when it lies under 10 units from its
            ' predecessor. For (0,0),(10,0),(20,0) both angles are 0, so (10,0) is removed.
            If (Math.Abs(sa1 - sa2) < 4) Or (Math.Abs(sa1 - sa2) > 356) Or dist < 10 Then
              ' Removing shifts later indices, hence the exit and rescan from the start.
              PointList.RemoveAt(p)
              Counter = True
              Exit For
            End If
          Next
        Loop While Counter
        ' A closed shape left with fewer than three points is not rewritten, so the original path
        ' stays.
        If Me.Closed AndAlso PointList.Count < 3 Then Exit Sub
        ' All figures are rebuilt as one polygon or polyline of straight segments.
        Me.Path.Reset()
        If Me.Closed Then
          Me.Path.AddPolygon(PointList.ToArray)
        Else
          Me.Path.AddLines(PointList.ToArray)
        End If
      Catch ex As Exception
        storeException(ex)
      End Try
    End Sub

    Private Function getPointAngle(pt1 As PointF, pt2 As PointF) As Single
      Dim Deltax As Single
      Dim Deltay As Single
      getPointAngle = 0
      Try
        Deltax = pt2.X - pt1.X
        Deltay = pt2.Y - pt1.Y
        ' Atan only covers half a circle, so the left-pointing case is corrected next. With Single
        ' division a zero Deltax gives infinity instead of an exception.
        getPointAngle = CSng(Math.Atan(Deltay / Deltax) * iRad)
        ' E.g. from (0,0) to (-1,0): Atan gives 0, minus 180 is -180, and the next line turns it
        ' into 180.
        If pt1.X > pt2.X Then getPointAngle -= 180
        ' Adding 360 before Mod moves negative angles into the range 0 to 360.
        getPointAngle = (360 + getPointAngle) Mod 360
      Catch ex As Exception
        storeException(ex)
      End Try
    End Function

    Private Function getPointDistance(pt1 As PointF, pt2 As PointF) As Single
      Dim Deltax As Single
      Dim Deltay As Single
      getPointDistance = 0
      Try
        Deltax = pt1.X - pt2.X
        Deltay = pt1.Y - pt2.Y
        ' Euclidean distance, e.g. (0,0) to (3,4) gives 5.
        getPointDistance = CSng(Math.Sqrt(Math.Pow(Deltax, 2) + Math.Pow(Deltay, 2)))
      Catch ex As Exception
        storeException(ex)
      End Try
    End Function

    ''' <summary>
    ''' Text label of a graphic object. Text, Rotation, Font and strFormat raise Changed when set;
    ''' Alpha and Color do not.
    ''' </summary>
    Public Class clGrafikText
      Public Delegate Sub ChangedEventHandler()
      Public Event Changed As ChangedEventHandler
      Private m_Text As String
      Private m_Alpha As Integer
      Private m_Rotation As Integer
      Private m_Font As Drawing.Font
      Private m_Color As Drawing.Color
      Private m_strFormat As String
      Public Location As PointF

      Public Property Text As String
        Get
          Return Me.m_Text
        End Get
        Set(value As String)
          Try
            ' Empty text is ignored and the previous text kept; an unchanged non-empty text still
            ' raises Changed.
            If value = "" Then Exit Property
            Me.m_Text = value
            RaiseEvent Changed()
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Property Alpha As Integer
        Get
          Return Me.m_Alpha
        End Get
        Set(value As Integer)
          Try
            If Me.m_Alpha = value Then Exit Property
            Me.m_Alpha = value
            ' The stored value is passed to setLimit with 0 and 255, the range of an alpha
            ' channel.
            setLimit(Me.m_Alpha, 0, 255)
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Property Rotation As Integer
        Get
          Return Me.m_Rotation
        End Get
        Set(value As Integer)
          Try
            Me.m_Rotation = value
            ' Normalises to 0 to 359 for inputs from -360 up, e.g. -90 gives 270 and 450 gives 90;
            ' since VB Mod keeps the dividend's sign, -400 gives -40.
            Me.m_Rotation = (360 + Me.m_Rotation) Mod 360
            RaiseEvent Changed()
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Property Font As Drawing.Font
        Get
          Return Me.m_Font
        End Get
        Set(value As Drawing.Font)
          Try
            ' Equal fonts are skipped, so Changed fires only on a real change.
            If Me.m_Font.Equals(value) Then Exit Property
            Me.m_Font = value
            RaiseEvent Changed()
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Property Color As Drawing.Color
        Get
          Return Me.m_Color
        End Get
        Set(value As Drawing.Color)
          Try
            If Me.m_Color.Equals(value) Then Exit Property
            Me.m_Color = value
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Property strFormat As String
        Get
          Return Me.m_strFormat
        End Get
        Set(value As String)
          Try
            If Me.m_strFormat = value Then Exit Property
            Me.m_strFormat = value
            RaiseEvent Changed()
          Catch ex As Exception
            storeException(ex)
          End Try
        End Set
      End Property

      Public Sub New()
        Try
          ' m_Color is not set here and keeps the default Color value; no handler can be attached
          ' yet, so the Changed raised below reaches nobody.
          Me.m_Font = New Drawing.Font("Arial", 48)
          Me.m_strFormat = ""
          Me.m_Text = "Text"
          Me.m_Alpha = 255
          Me.m_Rotation = 0
          Me.Location = New PointF(0, 0)
          RaiseEvent Changed()
        Catch ex As Exception
          storeException(ex)
        End Try
      End Sub

      ''' <summary>
      ''' Copies through the setters, so values pass the same checks; the Font object is shared, not
      ''' copied.
      ''' </summary>
      Public Function Clone() As clGrafikText
        Clone = New tGrafikObject.clGrafikText
        Try
          Clone.Alpha = Me.m_Alpha
          Clone.Font = Me.m_Font
          Clone.Color = Me.m_Color
          Clone.Rotation = Me.m_Rotation
          Clone.Text = Me.m_Text
          Clone.strFormat = Me.m_strFormat
          Clone.Location = Me.Location
        Catch ex As Exception
          storeException(ex)
        End Try
      End Function

      Public Sub SetValue(value As Boolean)
        If value = True Then
          ' Booleans are shown as the fixed words "Ein" and "Aus".
          Me.Text = "Ein"
        Else
          Me.Text = "Aus"
        End If
      End Sub

      Public Sub SetValue(value As Single)
        Try
          ' Formats with strFormat, e.g. "0.0" turns 21.46 into "21.5"; an unchanged result is
          ' skipped so Changed is not raised.
          Dim s As String = Format(value, Me.strFormat)
          If s = Me.Text Then Exit Sub
          Me.Text = s
        Catch ex As Exception
          storeException(ex)
        End Try
      End Sub

    End Class
  End Class

  Private Structure tDrawingObject
    Public Name As String
    Public Pen As Pen
    Public Points As List(Of PointF)
    Public isImage As Boolean
    Public Filled As Boolean
    Public Closed As Boolean
  End Structure

  ''' <summary>
  ''' Pairs the object under the mouse with the outline line for that object.
  ''' </summary>
  Private Structure sHooverObject
    Public Obj As tGrafikObject
    Public Line As GraphicsPath
  End Structure

  Private Class tRaumErrorObject
    Public Name As String
    Public Etage As Integer
    Public Path As GraphicsPath
  End Class

  Private Structure tLine
    Dim Point1 As PointF
    Dim Point2 As PointF
  End Structure

  Private Class tLightEffect
    Friend Name As String
    Friend Path As GraphicsPath
    Friend Sub New()
      Me.Path = New GraphicsPath
    End Sub
  End Class


  Private Structure tLichtProperty
    Dim Center As PointF
    Dim Value As Integer
  End Structure

  ''' <summary>
  ''' Defaults mean no image, no path and no layout applied.
  ''' </summary>
  Private Class clBackgroundImage
    Public Image As Image = Nothing
    Public Path As String = ""
    Public ImageLayout As ImageLayout = ImageLayout.None
  End Class

  Private Structure tProperty
    Public Name As String
    Public Value As String
    Public HighLight As Boolean
    ''' <summary>
    ''' HighLight is optional and defaults to False.
    ''' </summary>
    Friend Sub New(Name As String, Value As String, Optional HighLight As Boolean = False)
      Me.Name = Name
      Me.Value = Value
      Me.HighLight = HighLight
    End Sub
  End Structure

  Private Class sPicContextItem
    Public ID As eContextMenuItem
    Public Text As String
    Public Img As Image
  End Class

  Public Class clExportObjects
    ''' <summary>
    ''' Each inner list holds the objects of one Etage entry.
    ''' </summary>
    Public Property Etage As New List(Of List(Of tGrafikObject))
  End Class

  Public Delegate Sub SelectedObjectChangedEventHandler(ObjectTyp As eHausObjType, ParameterID As Integer)
  Public Delegate Sub SelectedObjectDblClickEventHandler(ObjectTyp As eHausObjType, ParameterID As Integer)
  Public Delegate Sub SimulateObjectEventEventHandler(ObjectTyp As eHausObjType, ParameterID As Integer)
  Public Delegate Sub ParametersChangedEventHandler()
  Public Delegate Sub RotationChangedEventHandler(Angle As Single)
  Public Delegate Sub SunPositionChangedEventHandler(Height As Single, Azimut As Single)
  ''' <summary>
  ''' The ByRef parameters let the handler return the graph data, value range and colour to the
  ''' raiser.
  ''' </summary>
  Public Delegate Sub getGraphDataEventHandler(GraphName As String, ByRef GraphData As List(Of clGraphData), ByRef minVal As Integer, ByRef maxVal As Integer, ByRef col As Color)
  Public Delegate Sub setMotorTimeEventHandler(smCtrl As modPublic.clSMController, Motor As Integer, DriveTime As Integer, AngleTime As Single)
  Public Delegate Sub setPortModeEventHandler(smCtrl As modPublic.clSMController, rw As Boolean, Port As Integer, Mode As eOutPortMode, Motor As Integer, UpDown As eMotorDir)

  Private Enum eMoveZDir
    ''' <summary>
    ''' Unlike the other enums, these members carry explicit signed values, +1 and -1.
    ''' </summary>
    ToFront = 1
    ToBack = -1
  End Enum

  Private Enum eRotateFlipZoom
    FlipX
    FlipY
    Rotate
    ZoomPlus
    ZoomMinus
  End Enum

  Private Enum eContextMenuItem
    SelectAll
    SelectRooms
    SelectWindows
    SelectLights
    InvertSelect
    Copy
    Paste
    Cut
    Delete
    StepToFront
    StepToBack
    RotateMove
    RotateLeft
    RotateRight
    ScaleUp
    ScaleDown
    FlipHorizontal
    FlipVertikal
    Undo
    Redo
    Measure
    ToGrid
  End Enum

  Private Enum eWorkingMode
    None
    BeginDraw
    Drawing
    BeginMoving
    Moving
    BeginPointMoving
    PointMoving
    InsertImage
    InsertText
    WindRoseRotating
    BeginMeasuring
    Measuring
    FinishMeasuring
    ScrollingX
    ScrollingY
    Zooming
  End Enum

End Class
