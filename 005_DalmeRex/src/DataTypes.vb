' Holds weather readings and forecasts as plain data objects, plus two WinForms helpers: a combo
' box that draws items in their own colour or greyed out, and a form that can be dragged by its
' client area. Times are kept as OLE Automation date numbers and turned into text only by the
' read-only string properties. The weather constructors create the nested objects up front, so
' code filling them can assign sub-properties without null checks. The combo box keeps two lists
' parallel to its Items by index, and the form tracks one drag across three mouse events.
#Region "Coordinates info"
Public Class clWeatherClouds
     Public Property Value As Integer
    Public Property All As Integer
    Public Property Name As String
End Class

''' <summary>
''' One forecast slot whose Time is an OA date; the constructor fills all seven nested objects so
''' none starts as Nothing.
''' </summary>
Public Class clWeatherTimeZone
        Public Sub New()
            Symbol = New clWeatherSymbol
            Precipitation = New clWeatherPrecipitation
            Wind = New clWeatherWind
            Temp = New clWeatherTemp
            Pressure = New clWeatherPressure
            Humidity = New clWeatherHumidity
            Clouds = New clWeatherClouds
        End Sub
        Public Property Time As Double
        Public Property Symbol As clWeatherSymbol
        Public Property Precipitation As clWeatherPrecipitation
        Public Property Wind As clWeatherWind
        Public Property Temp As clWeatherTemp
        Public Property Pressure As clWeatherPressure
        Public Property Humidity As clWeatherHumidity
        Public Property Clouds As clWeatherClouds
        Public ReadOnly Property TimeString(Optional sFormat As String = "HH:mm") As String
            Get
                ' FromOADate reads the fraction as time of day, so a Time ending in .5 yields
                ' "12:00" with the default "HH:mm" pattern.
                Return Format(DateTime.FromOADate(Time), sFormat)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Current conditions; it has no Precipitation, so its constructor creates six nested objects.
    ''' </summary>
    Public Class clWeatherCurrent

        Public Sub New()
            Symbol = New clWeatherSymbol
            Wind = New clWeatherWind
            Temp = New clWeatherTemp
            Pressure = New clWeatherPressure
            Humidity = New clWeatherHumidity
            Clouds = New clWeatherClouds
        End Sub
        Public Property City As String
        Public Property Country As String
        Public Property Time As Double
        Public Property Visibility As Integer
        Public Property SunRise As Double
        Public Property SunSet As Double
        Public Property Symbol As clWeatherSymbol
        Public Property Wind As clWeatherWind
        Public Property Temp As clWeatherTemp
        Public Property Pressure As clWeatherPressure
        Public Property Humidity As clWeatherHumidity
        Public Property Clouds As clWeatherClouds
        Public Property GeoLat As Single
        Public Property GeoLon As Single
        Public ReadOnly Property SunRiseString As String
            Get
                Return Format(DateTime.FromOADate(SunRise), "HH:mm")
            End Get
        End Property
        Public ReadOnly Property SunSetString As String
            Get
                Return Format(DateTime.FromOADate(SunSet), "HH:mm")
            End Get
        End Property
    End Class
    Public Class clWeatherForeCast
        Public Sub New()
            ' Starts with an empty list so slots can be appended straight away.
            TimeZone = New List(Of clWeatherTimeZone)
        End Sub
        Public Property City As String
        Public Property Country As String
        ''' <summary>
        ''' SunRise and SunSet are Friend, so outside the assembly only the formatted strings can be
        ''' read.
        ''' </summary>
        Friend Property SunRise As Double
        Friend Property SunSet As Double

        Public ReadOnly Property SunRiseString(Optional sFormat As String = "HH:mm") As String
            Get
                Return Format(DateTime.FromOADate(SunRise), sFormat)
            End Get
        End Property

        Public ReadOnly Property SunSetString(Optional sFormat As String = "HH:mm") As String
            Get
                Return Format(DateTime.FromOADate(SunSet), sFormat)
            End Get
        End Property

        Public Property TimeZone As List(Of clWeatherTimeZone)
    End Class
#End Region

  Public Class csComboBox
    Inherits ComboBox
    ''' <summary>
    ''' Entry i of ItemEnabled and ItemColor describes item i of Items.
    ''' </summary>
    Property ItemEnabled As List(Of Boolean)
    Property ItemColor As List(Of Color)

    Public Sub New()
      ' Owner drawing routes item painting through OnDrawItem below.
      DrawMode = DrawMode.OwnerDrawFixed
      initCustomProps()
    End Sub

    ''' <summary>
    ''' Recreates either list only when it is Nothing; the other members call this before touching
    ''' the lists.
    ''' </summary>
    Private Sub initCustomProps()
      Try
        If (IsNothing(ItemEnabled)) Then
          ItemEnabled = New List(Of Boolean)
        End If
        If (IsNothing(ItemColor)) Then
          ItemColor = New List(Of Color)
        End If
      Catch ex As Exception
        storeException(ex, Nothing)
      End Try

    End Sub
    Public Sub Items_Add(item As String, isEnabled As Boolean)
      ' Adds to Items and both lists together so indexes stay aligned; the default colour is
      ' ControlText.
      Me.Items.Add(item)
      initCustomProps()
      ItemEnabled.Add(isEnabled)
      ItemColor.Add(SystemColors.ControlText)
    End Sub
    Public Sub Items_Add(item As String, isEnabled As Boolean, Color As Color)
      Me.Items.Add(item)
      initCustomProps()
      ItemEnabled.Add(isEnabled)
      ItemColor.Add(Color)
    End Sub
    Public Sub Items_Clear()
      Me.Items.Clear()
      initCustomProps()
      ItemEnabled.Clear()
      ItemColor.Clear()
    End Sub
    Public Property Items_Enabled(Index As Integer) As Boolean
      Get
        ' An index outside isinLimit's range reads as False and is ignored on set instead of
        ' raising.
        If Not (isinLimit(Index, 0, ItemEnabled.Count - 1)) Then Return False
        Return ItemEnabled.Item(Index)
      End Get
      Set(value As Boolean)
        If isinLimit(Index, 0, ItemEnabled.Count - 1) Then
          ItemEnabled(Index) = value
        End If
      End Set
    End Property

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
      Try
        initCustomProps()
        If e.Index < 0 Then
          Return
        End If
        ' Items added directly to Items have no entries yet, so they are padded as enabled
        ' ControlText; 5 items with 3 flags gets two True flags.
        While Items.Count > ItemEnabled.Count
          ItemEnabled.Add(True)
        End While
        While Items.Count > ItemColor.Count
          ItemColor.Add(SystemColors.ControlText)
        End While
        e.DrawBackground()
        Dim brush As Brush
        If ItemEnabled.Item(e.Index) Then
          brush = New SolidBrush(ItemColor.Item(e.Index))
        Else
          ' A disabled item is drawn in the light system colour instead of its own.
          brush = SystemBrushes.ControlLight
        End If
        e.Graphics.DrawString(Me.Items(e.Index).ToString(), e.Font, brush, e.Bounds)
        ' Only the SolidBrush created above is disposed; the system brush is shared, not owned
        ' here.
        If ItemEnabled.Item(e.Index) Then
          brush.Dispose()
        End If
        e.DrawFocusRectangle()
      Catch ex As Exception
        ' Drawing errors go to storeException rather than out of the paint.
        storeException(ex, Nothing)
      End Try
    End Sub


  End Class

  Public Class clsMoveForm
    Inherits Form

    Private isDragging As Boolean = False
    Private mouseOffset As Point

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      If e.Button = MouseButtons.Left Then
        isDragging = True
        ' Client coordinates of the grab point, which stays under the cursor while dragging.
        mouseOffset = New Point(e.X, e.Y)
      End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      If isDragging Then
        Dim newLocation As Point = Me.Location
        ' e.X is also client-relative, so offset (10,5) and a move to (14,8) shift the form by
        ' (4,3), putting the cursor back at (10,5).
        newLocation.X += e.X - mouseOffset.X
        newLocation.Y += e.Y - mouseOffset.Y
        Me.Location = newLocation
      End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      ' Releasing the left button, the one that started the drag, ends it.
      If e.Button = MouseButtons.Left Then
        isDragging = False
      End If
    End Sub
  End Class
