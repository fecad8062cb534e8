' Checks a room's consistency and keeps the editor's graphic objects in step with controller and
' sensor data. For a room it finds doors, windows and lights that are assigned to it but lie on
' another floor or outside its outline, and stores connector lines and highlight outlines for each
' floor; showRaumError then selects those outlines. It also handles selection helpers, an undo
' buffer for each of three floors, a pen value type, and the graphic object whose path follows its
' text. GrafikObjects holds one object list per floor, and m_Etage is the floor being shown; most
' methods end by invalidating m_PicBox so the changes get drawn.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class csGrafikEditor
    Inherits UserControl


    Public Sub showRaumError()
        Try
            ' The flag is set before the selection is rebuilt from the error objects stored by
            ' checkRaumError, and only those on the floor being shown are selected.
            m_showRaumError = True
            ClearSelection()
            For Each el In m_RaumErrorObjects

                If el.Etage = m_Etage Then
                    Me.lst_GrafikObject.SelectedItems.Add(el.Name)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Kept outside the Try, so the view is redrawn even when building the selection fails.
        m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns a space-separated list of misplaced items. Items on another floor carry the
    ''' EtageName prefix and a colon before the name. Returns empty when the room is fine, when the
    ''' name belongs to a non-room object, or when the name is not found.
    ''' </summary>
    Friend Function checkRaumError(ByVal RaumName As String) As String
        Dim retValue As String = String.Empty
        Dim FensterEtage As Integer = 0
        Dim LichtEtage As Integer = 0

        Try
            ' Holds one anchor point for each of the three floors. It sits at the horizontal
            ' centre of that floor's selector button on the house form, 5 pixels from the top; for
            ' example, Left 100 and Width 40 give x = 120.
            Dim EtagePnt(2) As PointF

            Dim found As Boolean = False
            For i = 0 To 2
                ' Connector lines are rebuilt for all floors on every check. Earlier error objects
                ' are not cleared here.
                m_RaumErrorLines(i) = New List(Of tLine)
                EtagePnt(i) = New PointF(CSng(public_frmHaus.rb_HausEtage(i).Left + public_frmHaus.rb_HausEtage(i).Width / 2), 5)
            Next


            For i = 0 To GrafikObjects.Count - 1
                For j = 0 To GrafikObjects(i).Count - 1
                    ' Only the first object with this name on any floor is examined. The Return
                    ' below ends the search, whatever that object's type.
                    If GrafikObjects(i)(j).Name = RaumName Then
                        Dim r As tGrafikObject = GrafikObjects(i)(j)

                        If r.HausObjectTyp = eHausObjType.Raum Then
                            'alle Fenster und Türen checken

                            Dim RaumMitteRaum As PointF = getObjectCenter(r)

                            ' An unnamed room is skipped, since it would otherwise match every
                            ' window or light whose Raum field is empty.
                            If r.Name <> "" Then
                                For Each f In FensterPar
                                    If f.Raum = r.Name Then

                                        ' Raum der Tür/Fenster
                                        Dim win As tGrafikObject = getGrafikObjByName(f.Name, FensterEtage)
                                        ' FensterEtage is passed to the lookup and afterwards used
                                        ' as the window's floor index. The cloned path gives the
                                        ' highlight its own outline, separate from the live
                                        ' object.
                                        Dim pf As GraphicsPath = CType(win.Path.Clone, GraphicsPath)
                                        Dim RaumMitteFen As PointF = getObjectCenter(win)

                                        ' RaumMitteRaum = Die Mitte des Raum's auf dem die Grafik gezeichnet werden soll
                                        '  RaumMitteFen = Mitte des Fensters
                                        If i <> FensterEtage Then
                                            ' Fenster liegt auf anderer Etage


                                            m_RaumErrorLines(FensterEtage).Add(New tLine With {.Point1 = EtagePnt(FensterEtage), .Point2 = RaumMitteFen})
                                            ' For an item on another floor, two half-lines are
                                            ' stored. On the item's floor, a line runs from that
                                            ' floor's button anchor to the item; on the room's
                                            ' floor, a line runs from the room centre to the same
                                            ' anchor. Each view therefore points toward the other
                                            ' floor.
                                            m_RaumErrorLines(i).Add(New tLine With {.Point2 = EtagePnt(FensterEtage), .Point1 = RaumMitteRaum})
                                            m_RaumErrorObjects.Add(New tRaumErrorObject With {.Name = win.Name, .Etage = FensterEtage, .Path = pf})
                                            retValue &= EtageName(FensterEtage) & ":" & win.Name & " "
                                            found = True

                                        ElseIf Not isGrafikInSide(r, win) Then
                                            m_RaumErrorLines(i).Add(New tLine With {.Point1 = RaumMitteRaum, .Point2 = RaumMitteFen})
                                            m_RaumErrorObjects.Add(New tRaumErrorObject With {.Name = win.Name, .Etage = FensterEtage, .Path = pf})
                                            retValue &= win.Name & " "
                                            found = True

                                        End If
                                    End If
                                Next

                                For Each lp In LichtPar
                                    If lp.Raum = r.Name Then

                                        ' Lights are checked exactly like windows and doors, using
                                        ' LichtEtage as their floor index.
                                        Dim win As tGrafikObject = getGrafikObjByName(lp.Name, LichtEtage)
                                        Dim pf As GraphicsPath = CType(win.Path.Clone, GraphicsPath)
                                        Dim RaumMitteFen As PointF = getObjectCenter(win)

                                        If i <> LichtEtage Then

                                            m_RaumErrorLines(LichtEtage).Add(New tLine With {.Point1 = EtagePnt(LichtEtage), .Point2 = RaumMitteFen})
                                            m_RaumErrorLines(i).Add(New tLine With {.Point2 = EtagePnt(LichtEtage), .Point1 = RaumMitteRaum})
                                            m_RaumErrorObjects.Add(New tRaumErrorObject With {.Name = win.Name, .Etage = LichtEtage, .Path = pf})
                                            retValue &= EtageName(LichtEtage) & ":" & win.Name & " "
                                            found = True

                                        ElseIf Not isGrafikInSide(r, win) Then
                                            m_RaumErrorLines(i).Add(New tLine With {.Point1 = RaumMitteRaum, .Point2 = RaumMitteFen})
                                            m_RaumErrorObjects.Add(New tRaumErrorObject With {.Name = win.Name, .Etage = LichtEtage, .Path = pf})
                                            retValue &= win.Name & " "
                                            found = True

                                        End If
                                    End If
                                Next

                                ' The room itself is highlighted only if at least one of its items
                                ' was misplaced.
                                If found Then
                                    m_RaumErrorObjects.Add(New tRaumErrorObject With {.Name = r.Name, .Etage = i, .Path = CType(r.Path.Clone, GraphicsPath)})
                                End If
                            End If

                        End If

                        ' Trim removes the trailing space left by each appended name.
                        Return retValue.Trim
                    End If
                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)

        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Copies controller liveness and WiFi signal from the parameter tables onto every room, window
    ''' and light graphic. Objects whose lookup returns Nothing keep their previous values.
    ''' </summary>
    Friend Sub ControllerAliveChanged()
        Try
            For Each ligo In GrafikObjects
                For Each go In ligo
                    Select Case go.HausObjectTyp
                        Case eHausObjType.Raum
                            ' A room with neither an actor nor a sensor ("---") has no controller
                            ' to watch, so it is always shown as alive.
                            If go.AktorName = "---" AndAlso go.SensorName = "---" Then
                                go.ControllerAlive = True
                            Else
                                Dim RP = getRaumPar4Ventil(go.Name)
                                If RP IsNot Nothing Then
                                    go.ControllerAlive = RP.ControllerAlive
                                    go.WifiSignal = RP.WifiSignal
                                End If
                            End If

                        Case eHausObjType.Fenster
                            Dim FP = getFensterPar4Name(go.Name)
                            If FP IsNot Nothing Then
                                go.ControllerAlive = FP.ControllerAlive
                                go.WifiSignal = FP.WifiSignal
                            End If

                        Case eHausObjType.Licht
                            Dim LP = getLichtPar4Name(go.Name)
                            If LP IsNot Nothing Then
                                go.ControllerAlive = LP.ControllerAlive
                                go.WifiSignal = LP.WifiSignal
                            End If
                    End Select
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)

        End Try

        m_PicBox.Invalidate()
    End Sub


    ''' <summary>
    ''' Pushes a new reading into every text graphic bound to this sensor name. Several labels may
    ''' show the same sensor, so the loop does not stop at the first match.
    ''' </summary>
    Public Sub SensorChanged(ByVal SensorName As String, ByVal SensorValue As Single)
        Try
            For Each EtageObjects In GrafikObjects
                For Each go In EtageObjects
                    If go.isText Then
                        If go.SensorName = SensorName Then
                            go.GrafikText.SetValue(SensorValue)
                        End If
                    End If
                Next                   ' Grafik
            Next                      ' Etage
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the name-based overload, but takes the name and the value from the sensor object's
    ''' Name and State.
    ''' </summary>
    Public Sub SensorChanged(ByVal sensor As clDalmeRex_Sensor)

        Try
            For Each EtageObjects In GrafikObjects
                For Each go In EtageObjects
                    If go.isText Then
                        If go.SensorName = sensor.Name Then
                            go.GrafikText.SetValue(sensor.State)
                        End If
                    End If
                Next                   ' Grafik
            Next                      ' Etage
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Gathers the non-empty image file paths of all image graphics on all floors. Duplicates are
    ''' kept, and if an exception occurs the paths gathered so far are returned.
    ''' </summary>
    Public Function getGrafikEditorImageList() As List(Of String)
        Dim retValue As New List(Of String)

        Try
            For Each EtageObjects In GrafikObjects
                For Each go In EtageObjects
                    If go.isImage Then
                        For Each img In go.Img
                            If img.Path <> "" Then
                                retValue.Add(img.Path)
                            End If
                        Next
                    End If
                Next                ' Grafik
            Next                   ' Etage
        Catch ex As Exception
            storeException(ex, Nothing)

        End Try

        Return retValue
    End Function

    Public Sub ClearSelection()
        ' Stops the selection blink and resets its phase, so a later selection starts blinking
        ' from the beginning.
        TimerObjBlink.Stop()
        m_BlinkIndex = 0
        ' Index -1 is passed on to setActivObject as the no-selection value.
        m_ActivObjectIndex = -1
        setActivObject(m_ActivObjectIndex)
        m_PicBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Searches only the floor in m_Etage, whatever value etage has. The first object matching both
    ''' type and name becomes active through its index in that floor's list.
    ''' </summary>
    Public Sub setActivObject(ByVal etage As Integer, ByVal typ As eHausObjType, ByVal name As String)

        Try
            For i = 0 To GrafikObjects(m_Etage).Count - 1
                Dim go As tGrafikObject = GrafikObjects(m_Etage)(i)

                If go.HausObjectTyp = typ AndAlso go.Name = name Then
                    setActivObject(i)
                    Exit For
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first Grafik-type object bound to this sensor on any floor. It activates that
    ''' object by its index within its floor and returns the floor, so the caller can switch to it;
    ''' returns -1 when there is none.
    ''' </summary>
    Public Function setActivGrafik(ByVal Sensor As clDalmeRex_Sensor) As Integer

        Try
            For go As Integer = 0 To GrafikObjects.Count - 1
                For i As Integer = 0 To GrafikObjects(go).Count - 1
                    Dim g As tGrafikObject = GrafikObjects(go)(i)

                    If g.HausObjectTyp = eHausObjType.Grafik Then
                        If g.SensorName = Sensor.Name Then
                            setActivObject(i)
                            Return go
                        End If
                    End If

                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Same as the sensor overload, but matches on the actor name.
    ''' </summary>
    Public Function setActivGrafik(ByVal Aktor As clDalmeRex_Aktor) As Integer
        Try

            For go As Integer = 0 To GrafikObjects.Count - 1
                For i As Integer = 0 To GrafikObjects(go).Count - 1
                    Dim g As tGrafikObject = GrafikObjects(go)(i)

                    If g.HausObjectTyp = eHausObjType.Grafik Then
                        If g.AktorName = Aktor.Name Then
                            setActivObject(i)
                            Return go
                        End If
                    End If

                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return -1


    End Function

    ''' <summary>
    ''' Returns the floor of the first object with this type and name. Both a match on floor 0 and a
    ''' failed search give 0.
    ''' </summary>
    Public Function getEtage4Objekt(ByVal typ As eHausObjType, ByVal name As String) As Integer
        Try


            For go As Integer = 0 To GrafikObjects.Count - 1
                For i As Integer = 0 To GrafikObjects(go).Count - 1
                    Dim g As tGrafikObject = GrafikObjects(go)(i)
                    If g.HausObjectTyp = typ AndAlso g.Name = name Then
                        Return go
                    End If
                Next
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Keeps up to m_Capacity snapshots of graphic objects for each of the three floors. UndoPos
    ''' holds, for each floor, the next entry Restore will hand out.
    ''' </summary>
    Private Class clUndo

        Private Const m_Capacity As Integer = 50
        Private ReadOnly m_UndoObject(2) As List(Of tGrafikObject)
        Friend UndoPos(2) As Integer

        Friend Sub New()
            Try

                For idx = 0 To m_UndoObject.Count - 1
                    m_UndoObject(idx) = New List(Of tGrafikObject)
                Next

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Sub


        Friend Sub Store(Etage As Integer, go As tGrafikObject)
            Try

                ' Cloning freezes the object's current state, so later edits do not change the
                ' snapshot.
                m_UndoObject(Etage).Add(go.Clone)
                ' Once the 51st snapshot arrives, the oldest is dropped, so each floor keeps at
                ' most 50 entries.
                If m_UndoObject(Etage).Count > m_Capacity Then
                    m_UndoObject(Etage).RemoveAt(0)
                End If
                ' Every Store moves the position to the newest entry, so the next Restore starts
                ' from the latest snapshot.
                UndoPos(Etage) = m_UndoObject(Etage).Count - 1

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Hands out a copy of the snapshot at UndoPos and then moves UndoPos by dir. With three
        ''' entries and UndoPos 2, repeated calls with dir -1 return entries 2, 1 and 0; the fourth
        ''' call returns Nothing because the position is now -1.
        ''' </summary>
        Friend Function Restore(Etage As Integer, dir As Integer) As tGrafikObject
            Dim rv As tGrafikObject = Nothing
            Try

                If Not isinLimit(UndoPos(Etage), 0, m_UndoObject(Etage).Count - 1) Then Return Nothing

                rv = m_UndoObject(Etage)(UndoPos(Etage)).Clone

                UndoPos(Etage) += dir
                ' The copy is returned unselected, so a restored object does not come back
                ' highlighted.
                rv.Selected = False

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try

            Return rv
        End Function

        ''' <summary>
        ''' Unlike Restore, this returns the stored snapshot itself rather than a copy, without
        ''' moving the position. An index out of range is caught and gives Nothing.
        ''' </summary>
        Friend Function getLastObjectData(ByVal Etage As Integer) As tGrafikObject
            Try
                Return m_UndoObject(Etage)(UndoPos(Etage))
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return Nothing
        End Function
    End Class  ' clUndo

    ''' <summary>
    ''' A value type: calling setWidth on an element read from a List(Of clPen) changes only a copy,
    ''' unless that copy is written back.
    ''' </summary>
    Public Structure clPen
        Public Color As Color
        Public Width As Single

        Public Sub New(ByVal Color As Color, ByVal Width As Single)
            Me.Color = Color
            Me.Width = Width
        End Sub

        Public Sub setWidth(ByVal width As Single)
            Me.Width = width
        End Sub

        ''' <summary>
        ''' Builds a new Pen on every call; the caller owns it and should dispose it.
        ''' </summary>
        Public Function getPen() As Pen
            Return New Pen(Color, Width)
        End Function
    End Structure

    Partial Public Class tGrafikObject

        Public Property Closed As Boolean
        Public Property Filled As Boolean
        Public Property Fixed As Boolean

        Public Property isImage As Boolean
        Public Property Name As String
        Public Property Selectable As Boolean
        Public Property Selected As Boolean
        Public Property ViewIndex As Integer
        Public Property Pen As List(Of clPen)
        Public Property Img As List(Of tObjImage)
        Public Property Path As GraphicsPath
        Public Property GroupID As Integer

        Private m_isText As Boolean


        Public WithEvents GrafikText As clGrafikText

        Public Property FensterOrientation As eOrientation
        Public Property FensterWinkel As Single
        Public Property LightEffectID As Integer
        Public Property Value1 As Integer
        Public Property Value2 As Integer
        Public Property ControllerAlive As Boolean
        Public Property WifiSignal As Integer
        ''' <summary>
        ''' For text objects, rebuilds Path as the bounding rectangle of the rotated text outline,
        ''' so hit testing and selection use that rectangle. Non-text objects keep their path.
        ''' </summary>
        Public Sub GrafikText_Changed() Handles GrafikText.Changed
            Try

                If Not m_isText Then Return

                Path.Reset()

                Using pb As New PictureBox, g = pb.CreateGraphics, gp As New GraphicsPath
                    ' StringFormatCenter lays the string out around Location, which is also the
                    ' pivot point for the rotation below.
                    gp.AddString(GrafikText.Text, GrafikText.Font.FontFamily, CInt(GrafikText.Font.Style), GrafikText.Font.Size, GrafikText.Location, StringFormatCenter)
                    Using matrix As New Matrix
                        matrix.RotateAt(CSng(GrafikText.Rotation), GrafikText.Location)
                        gp.Transform(matrix)
                    End Using

                    ' Only the bounds are kept, not the glyph outlines, so the path is always a
                    ' single axis-aligned rectangle.
                    Path.AddRectangle(gp.GetBounds)
                End Using

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Sub

        Public Property isText As Boolean
            Get
                Return m_isText
            End Get
            Set(ByVal Value As Boolean)
                Try


                    ' Setting the same value again does nothing, so an existing text is not
                    ' cleared by a repeated False.
                    If m_isText = Value Then Return
                    ' The flag is stored before the text is cleared, so if clearing raises Changed
                    ' the handler above returns at its first check.
                    m_isText = Value

                    If m_isText Then
                        ' A text object is treated as a closed, filled shape.
                        Closed = True
                        Filled = True
                    Else
                        GrafikText.Text = ""

                    End If


                Catch ex As Exception
                    storeException(ex, Nothing)
                End Try
            End Set
        End Property
    End Class  ' tGrafikObject


End Class
