' Builds the graphic editor control: its constructor creates the timers, one object list,
' background image and error-line list per floor, the combo box entries, the window light-effect
' shapes, the sun arrow and the context menu. The properties let a host switch between edit and
' view mode, choose the floor shown, feed sun time and brightness, and set object states by name.
' Most setters store a field and then repaint through m_PicBox when it exists, so they are
' harmless before the picture box is created. Each floor number is the shared index into
' GrafikObjects and m_BackgroundImage. Every exception is passed to storeException instead of
' being rethrown.
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        Try

            ' All timers are created stopped with their Tick handlers attached; intervals are 40
            ' ms for blinking, 250 ms for the up/down mover, 60 s for sun position and for saving
            ' settings, and 25 ms for the auto mover.
            TimerObjBlink = New Timer
            AddHandler TimerObjBlink.Tick, New EventHandler(AddressOf TimerObjBlink_Tick)
            TimerObjBlink.Interval = 40
            TimerObjBlink.Stop()


            TimerUpDownMover = New Timer
            AddHandler TimerUpDownMover.Tick, New EventHandler(AddressOf TimerUpDownMover_Tick)
            TimerUpDownMover.Interval = 250
            TimerUpDownMover.Stop()

            TimerUpdateSunPosition = New Timer
            AddHandler TimerUpdateSunPosition.Tick, New EventHandler(AddressOf TimerUpdateSunPosition_Tick)
            TimerUpdateSunPosition.Interval = 60000
            TimerUpdateSunPosition.Stop()

            TimerSaveSettings = New Timer
            AddHandler TimerSaveSettings.Tick, New EventHandler(AddressOf TimerSaveSettings_Tick)
            TimerSaveSettings.Interval = 60000
            TimerSaveSettings.Stop()

            TimerAutoMover = New Timer
            AddHandler TimerAutoMover.Tick, New EventHandler(AddressOf TimerAutoMover_Tick)
            TimerAutoMover.Interval = 25
            TimerAutoMover.Stop()

            ' Places the dummy text box 20 pixels below the control's own height, outside the
            ' visible area.
            txt_Dummy.Top = Me.Height + 20

            ' Adds one entry per floor to all three lists in the same pass, so index n in each
            ' list belongs to the same floor; the Etage setter checks its bound against
            ' GrafikObjects.Count and then indexes m_BackgroundImage with the same value.
            For Etage As eEtage = eEtage.OG To eEtage.UG
                GrafikObjects.Add(New List(Of tGrafikObject))
                m_BackgroundImage.Add(New clBackgroundImage)
                m_RaumErrorLines.Add(New List(Of tLine))
            Next

            ' The entries are ImageLayout names, so the Etage setter can select one with
            ' ImageLayout.ToString; the first entry, None, is the starting choice.
            cbo_BackgroundLayout.Items.Add(ImageLayout.None.ToString)
            cbo_BackgroundLayout.Items.Add(ImageLayout.Center.ToString)
            cbo_BackgroundLayout.Items.Add(ImageLayout.Stretch.ToString)
            cbo_BackgroundLayout.Items.Add(ImageLayout.Zoom.ToString)
            cbo_BackgroundLayout.Text = cbo_BackgroundLayout.Items(0).ToString

            csUpDown_RollSysFahrZeit.Image = My.Resources.Resources.RollFahrZeitHoch
            csUpDown_RollSysWinkelZeit.Image = My.Resources.Resources.RollWinkelZeit

            csUpDown_ObjBlinkSpeed.Image = My.Resources.Resources.Timer
            csUpDown_ObjBlinkSteps.Image = My.Resources.Resources.Timer
            csUpDown_RoomDarkness.Image = My.Resources.Resources.Licht

            cbo_VentilTyp.Items.Add("NO")
            cbo_VentilTyp.Items.Add("NC")

            cbo_MotorMWG.Items.Add(eHimmelsrichtung.Nord.ToString)
            cbo_MotorMWG.Items.Add(eHimmelsrichtung.Ost.ToString)
            cbo_MotorMWG.Items.Add(eHimmelsrichtung.Süd.ToString)
            cbo_MotorMWG.Items.Add(eHimmelsrichtung.West.ToString)

            cbo_LichtTyp.Items.Add(eLichtTyp.None.ToString)
            cbo_LichtTyp.Items.Add(eLichtTyp.OnOff.ToString)

            ObjectOnBox.AllowDrop = True
            ObjectOffBox.AllowDrop = True
            ObjectStdBox.AllowDrop = True
            ObjectTrash.AllowDrop = True

            ' Each light effect is a path inside a 100 by 100 square. The bar variants leave
            ' 4-unit gaps between panes, such as two 48-wide halves at x 0 and x 52.
            Dim LightEffect As tLightEffect
            LightEffect = New tLightEffect
            LightEffect.Name = "Eckig ohne Sprossen"
            LightEffect.Path.AddRectangle(New Rectangle(0, 0, 100, 100))
            m_LightEffect.Add(LightEffect)
            LightEffect = New tLightEffect
            LightEffect.Name = "Eckig mit einer Sprosse"
            LightEffect.Path.AddRectangle(New Rectangle(0, 0, 48, 100))
            LightEffect.Path.AddRectangle(New Rectangle(52, 0, 48, 100))
            m_LightEffect.Add(LightEffect)
            LightEffect = New tLightEffect
            LightEffect.Name = "Eckig mit zwei Sprossen"
            LightEffect.Path.AddRectangle(New Rectangle(0, 0, 48, 48))
            LightEffect.Path.AddRectangle(New Rectangle(0, 52, 48, 48))
            LightEffect.Path.AddRectangle(New Rectangle(52, 0, 48, 48))
            LightEffect.Path.AddRectangle(New Rectangle(52, 52, 48, 48))
            m_LightEffect.Add(LightEffect)

            LightEffect = New tLightEffect
            LightEffect.Name = "Rund ohne Sprossen"
            LightEffect.Path.AddEllipse(New Rectangle(0, 0, 100, 100))
            m_LightEffect.Add(LightEffect)
            LightEffect = New tLightEffect
            LightEffect.Name = "Rund mit Sprossen"
            ' Four quarter pies of diameter 96, each moved 4 units away from its neighbours, so a
            ' 4-unit cross stays open between the quarters of the circle.
            LightEffect.Path.AddPie(New Rectangle(0, 0, 96, 96), 180, 90)
            LightEffect.Path.AddPie(New Rectangle(0, 4, 96, 96), 90, 90)
            LightEffect.Path.AddPie(New Rectangle(4, 0, 96, 96), 270, 90)
            LightEffect.Path.AddPie(New Rectangle(4, 4, 96, 96), 0, 90)

            m_LightEffect.Add(LightEffect)


            LightEffect = New tLightEffect
            LightEffect.Name = "Dreieck links"
            ' Fills the triangle at the top-right corners (0,0), (100,0), (100,100); the next
            ' shape fills the top-left half instead.
            LightEffect.Path.AddPolygon({New Point(0, 0), New Point(100, 0), New Point(100, 100)})
            m_LightEffect.Add(LightEffect)
            LightEffect = New tLightEffect
            LightEffect.Name = "Dreieck rechts"
            LightEffect.Path.AddPolygon({New Point(0, 0), New Point(100, 0), New Point(0, 100)})
            m_LightEffect.Add(LightEffect)

            For Each LightEffect In m_LightEffect
                cbo_LightEffect.Items.Add(LightEffect.Name)
            Next

            cbo_LightEffect.Items.Add("<none>")

            m_WindRose.isImage = True
            m_WindRose.Img(0) = New tGrafikObject.tObjImage With {.Image = My.Resources.Resources.windrose}
            m_WindRose.Path.AddRectangle(m_WindRoseRect)

            btn_ShowHelp.BackgroundImage = My.Resources.Resources.btnHelp
            ObjectTrash.BackgroundImage = My.Resources.Resources.Trash

            ' The arrow is laid out around the origin with its tip at (-40,0), and the label
            ' "Sonne" is placed inside its shaft starting at (-30,-9).
            Dim SunLightArrowPath As PointF() = {New PointF(-40, 0), New PointF(-15, 30), New PointF(-15, 18), New PointF(25, 18),
                                                    New PointF(25, -18), New PointF(-15, -18), New PointF(-15, -30)}
            m_SunLightArrow.AddPolygon(SunLightArrowPath)
            m_SunLightArrow.AddString("Sonne", New FontFamily("Arial"), FontStyle.Bold, 15, New PointF(-30, -9), StringFormat.GenericDefault)

            ' m_SingleProgrammMode is still its initial False at this point, so the sun timer
            ' starts here; the SingleProgrammMode setter switches it later.
            TimerUpdateSunPosition.Enabled = Not m_SingleProgrammMode

            cbo_GrafikTextFormat.Items.AddRange({"", "0.0", "+0.00", "0.0°C", "+0.0°C", "0.0W", "0Lux"})

            m_ContextMenu = New ContextMenuStrip
            m_ContextMenu.ImageScalingSize = New Size(24, 24)
            ' Creates one menu item for each eContextMenuItem value, using text, image and ID from
            ' PicContextItems; the ID goes into Tag, and all items share contextMenu_Click.
            For Each _contextMenu As eContextMenuItem In [Enum].GetValues(GetType(eContextMenuItem))
                Dim menuItem As New ToolStripMenuItem
                menuItem.Text = PicContextItems(_contextMenu).Text
                menuItem.Tag = PicContextItems(_contextMenu).ID
                menuItem.Image = PicContextItems(_contextMenu).Img
                AddHandler menuItem.Click, AddressOf contextMenu_Click
                m_ContextMenu.Items.Add(menuItem)
            Next

            ' Reached only when no step above threw an exception.
            m_CtrlInitialized = True

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#Region "Properties"

    ''' <summary>
    ''' Index into GrafikObjects and m_BackgroundImage for the floor being shown and edited.
    ''' </summary>
    Private m_Etage As Integer                    ' aktuelle etage
    ''' <summary>
    ''' Shared format that centres text both horizontally and vertically.
    ''' </summary>
    Dim StringFormatCenter As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
    Private m_showInfoBox As Boolean = True

    Public Property EditMode() As Boolean
        Get
            Return m_EditMode
        End Get
        Set(value As Boolean)
            Try
                ' Enabled follows the value before any early exit, even when m_PicBox does not
                ' exist yet.
                Me.Enabled = value
                If m_PicBox Is Nothing Then Exit Property

                ' On leaving edit mode the focus and border flags are reset even if the mode does
                ' not change.
                If Not value Then
                    m_PicBoxFocus = False
                    m_ShowBorderLine = True
                End If

                If m_EditMode = value Then Exit Property
                m_EditMode = value

                m_WorkingMode = eWorkingMode.None
                m_Cursor = Cursors.Default
                m_PicBox.Cursor = m_Cursor

                ' After leaving edit mode, the active object keeps blinking only when exactly one
                ' object is selected and it is selectable; otherwise the active index goes back to
                ' -1 and blinking stops. Entering edit mode leaves the blink timer as it is.
                If Not m_EditMode Then
                    Dim SingleObject As tGrafikObject = getFirstSelectedObject()
                    If getSelectedObjectCount() = 1 AndAlso SingleObject IsNot Nothing AndAlso SingleObject.Selectable Then
                        TimerObjBlink.Start()
                    Else
                        m_ActivObjectIndex = -1
                        setActivObject(m_ActivObjectIndex)
                        TimerObjBlink.Stop()
                    End If
                End If
                m_PicBox.Invalidate()
                RefreshGrafikListbox(m_ActivObjectIndex)

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Public Property showInfoBox() As Boolean
        Get
            Return m_showInfoBox
        End Get
        Set(value As Boolean)
            m_showInfoBox = value
            If m_PicBox IsNot Nothing Then
                m_PicBox.Invalidate()
            End If
        End Set
    End Property


    Private m_ShowSonnenEinfallsWinkel As Boolean = True
    Public Property ShowSonnenEinfallsWinkel() As Boolean
        Get
            Return m_ShowSonnenEinfallsWinkel
        End Get
        Set(value As Boolean)
            m_ShowSonnenEinfallsWinkel = value
            If m_PicBox IsNot Nothing Then
                m_PicBox.Invalidate()
            End If
        End Set
    End Property

    Private m_SingleProgrammMode As Boolean = False
    Public Property SingleProgrammMode() As Boolean
        Get
            Return m_SingleProgrammMode
        End Get
        Set(value As Boolean)
            m_SingleProgrammMode = value
            ' Turning single-program mode on also turns off controller error display; turning it
            ' off again does not restore it.
            If m_SingleProgrammMode Then m_ShowControllerError = False
            TimerUpdateSunPosition.Enabled = Not m_SingleProgrammMode
        End Set
    End Property

    Private m_BackColor As Color
    ''' <summary>
    ''' Only the inner picture box receives the colour; the value is also kept in m_BackColor for
    ''' the getter.
    ''' </summary>
    Public Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(value As Color)
            m_BackColor = value
            If m_PicBox IsNot Nothing Then
                m_PicBox.BackColor = m_BackColor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default write-only indexer: every object on every floor whose Name, AktorName or SensorName
    ''' equals ObjectName gets the value as its ViewIndex. The control repaints only when a
    ''' ViewIndex actually changed and Refresh is True.
    ''' </summary>
    Default Public WriteOnly Property setObjectStatus(ByVal ObjectName As String, Optional Refresh As Boolean = True) As Integer
        Set(ByVal value As Integer)
            Try
                For Each _GrafikObj As List(Of tGrafikObject) In GrafikObjects
                    For Each GrafikObject As tGrafikObject In _GrafikObj
                        If GrafikObject.Name = ObjectName Or GrafikObject.AktorName = ObjectName Or GrafikObject.SensorName = ObjectName Then
                            Dim StatusChanged As Boolean = GrafikObject.ViewIndex <> value
                            GrafikObject.ViewIndex = value
                            If StatusChanged And Refresh AndAlso m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
                        End If
                    Next
                Next

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Public Property Etage() As Integer
        Get
            Return m_Etage
        End Get
        Set(value As Integer)
            Try
                ' Setting the same floor again does nothing, and a value outside 0 to
                ' GrafikObjects.Count - 1 is ignored without an error.
                If m_Etage = value Then Exit Property

                If isinLimit(value, 0, GrafikObjects.Count - 1) Then
                    m_Etage = value

                    ' Clears the active object, then loads the new floor's background image and
                    ' layout into the picture box and the layout combo.
                    setActivObject(-1)
                    If m_PicBox IsNot Nothing Then
                        m_PicBox.BackgroundImageLayout = m_BackgroundImage(m_Etage).ImageLayout
                        cbo_BackgroundLayout.Text = m_BackgroundImage(m_Etage).ImageLayout.ToString
                        m_PicBox.BackgroundImage = m_BackgroundImage(m_Etage).Image
                        m_PicBox.Invalidate()

                        ' Deleting the background and changing its layout are only possible when
                        ' this floor has an image.
                        btn_delBackImage.Enabled = m_BackgroundImage(m_Etage).Image IsNot Nothing
                        cbo_BackgroundLayout.Enabled = btn_delBackImage.Enabled
                    End If

                    If m_EditMode Then RefreshGrafikListbox(-1)
                End If

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' -1 means no object is active.
    ''' </summary>
    Private m_ActivObjectIndex As Integer = -1
    Private m_ActivObjectTyp As eHausObjType = eHausObjType.None
    Private m_ActivParameterID As Integer

    Public ReadOnly Property ActivObjectTyp() As eHausObjType
        Get
            Return m_ActivObjectTyp
        End Get
    End Property

    Public ReadOnly Property ActivParameterID() As Integer
        Get
            Return m_ActivParameterID
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each call with the parameter IDs of the selected and selectable objects
    ''' on the current floor. The floor is read only when isinLimit accepts m_Etage for 0 to 2. If
    ''' an exception occurs, the IDs collected so far are returned.
    ''' </summary>
    Public ReadOnly Property ActivParameterIDList() As List(Of Integer)
        Get
            Dim list As New List(Of Integer)
            Try
                If isinLimit(m_Etage, 0, 2) Then
                    For Each GrafikObject As tGrafikObject In GrafikObjects(m_Etage)
                        If GrafikObject.Selectable And GrafikObject.Selected Then
                            list.Add(getParameterIDbyName(GrafikObject.HausObjectTyp, GrafikObject.Name))
                        End If
                    Next
                End If

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return list
        End Get
    End Property

    ''' <summary>
    ''' Looks for Name on all floors and compares only the object Name, not the actor or sensor
    ''' names that setObjectStatus also checks.
    ''' </summary>
    Public ReadOnly Property ParameterExists(ByVal Name As String) As Boolean
        Get
            Try
                For Each _GrafikObj As List(Of tGrafikObject) In GrafikObjects
                    For Each GrafikObject As tGrafikObject In _GrafikObj
                        If GrafikObject.Name = Name Then
                            Return True
                        End If
                    Next
                Next

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Joins the paths of all objects on all floors and returns their bounds rounded to whole
    ''' pixels. If an exception occurs, the getter ends without a Return, so the result is an
    ''' all-zero Rectangle.
    ''' </summary>
    Public ReadOnly Property ImageBounds() As Rectangle
        Get
            Try
                Using _path As New Drawing2D.GraphicsPath
                    For Each _GrafikObj As List(Of tGrafikObject) In GrafikObjects
                        For Each GrafikObject As tGrafikObject In _GrafikObj
                            _path.AddPath(GrafikObject.Path, False)
                        Next
                    Next

                    Return Rectangle.Round(_path.GetBounds)
                End Using
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Get
    End Property

    Private m_SunHeight As Single = 0
    Public ReadOnly Property SunHeight() As Single
        Get
            Return m_SunHeight
        End Get
    End Property

    Private m_SunAzimut As Single = 0
    Public ReadOnly Property SunAzimut() As Single
        Get
            Return m_SunAzimut
        End Get
    End Property

    ''' <summary>
    ''' Computes the sun position for the given time through getSunPosition and stores its height
    ''' and azimuth, which SunHeight, SunAzimut and SonnenWinkelHaus then report.
    ''' </summary>
    Public WriteOnly Property SunDateTime() As Date
        Set(ByVal value As Date)
            Try
                Dim SunPosition As tSunPosition = getSunPosition(value)
                m_SunHeight = SunPosition.Height
                m_SunAzimut = SunPosition.Azimut
                If m_PicBox IsNot Nothing Then
                    m_PicBox.Invalidate()
                End If

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    Public ReadOnly Property SelectedObjectCount() As Integer
        Get
            Return getSelectedObjectCount()
        End Get
    End Property

    Private m_SunLightness As Single = 0.8
    Public WriteOnly Property SunLightness() As Integer
        Set(ByVal value As Integer)
            ' The host passes the brightness scaled by 100000, so 80000 becomes 0.8, the starting
            ' value.
            m_SunLightness = value / 100000
            If m_PicBox IsNot Nothing Then
                m_PicBox.Invalidate()
            End If
        End Set
    End Property

    Public ReadOnly Property SonnenWinkelHaus() As Single
        Get
            ' Adds the wind rose rotation, the sun azimuth and 90, then folds values above 180
            ' into the negative range. For example, rotation 0 and azimuth 180 give 270, which is
            ' returned as -90.
            Dim _winkel = (m_WindRoseRotation + m_SunAzimut + 90) Mod 360
            If _winkel > 180 Then _winkel -= 360
            Return _winkel
        End Get
    End Property

    Private m_RoomDarkness As Single = 0.5
    Public ReadOnly Property RoomDarkness() As Single
        Get
            Return m_RoomDarkness
        End Get
    End Property

    Private m_ShowControllerError As Boolean = False
    Public Property ShowControllerError() As Boolean
        Get
            Return m_ShowControllerError
        End Get
        Set(value As Boolean)
            ' Only stores the flag and repaints; the SingleProgrammMode setter also clears it.
            m_ShowControllerError = value
            If m_PicBox IsNot Nothing Then m_PicBox.Invalidate()
        End Set
    End Property

#End Region

End Class
