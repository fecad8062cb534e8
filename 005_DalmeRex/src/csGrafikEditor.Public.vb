Imports System.Drawing.Drawing2D
Imports System.Globalization

''' <summary>
''' The members frmHaus, frmDiagramm, modRegistry, the cameras and the web pages call on the house
''' editor: picture box, settings storage, device and graph lists, tooltips, colours.
''' </summary>
Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The root key of the editor's settings. Each floor is written to the subkey Etage{n} below
    ''' it, and each object to a numbered subkey of its floor.
    ''' </summary>
    Private Const RegSection As String = "GraphikObjekte"

    ''' <summary>
    ''' frmHaus hands over the picture box the plan is drawn into (Img_Haus). Its events then run
    ''' through the m_PicBox handlers.
    ''' </summary>
    Public Sub setPicBox(ByVal pb As PictureBox)
        Try
            ' A Nothing picture box is stored as it is and gets no settings.
            m_PicBox = pb
            If m_PicBox Is Nothing Then Exit Sub
            m_PicBox.BackColor = m_BackColor
            ' The background is taken only when the current floor has an entry in
            ' m_BackgroundImage.
            If isinLimit(m_Etage, 0, m_BackgroundImage.Count - 1) Then
                m_PicBox.BackgroundImageLayout = m_BackgroundImage(m_Etage).ImageLayout
                m_PicBox.BackgroundImage = m_BackgroundImage(m_Etage).Image
            End If
            ' The zoom is clamped to m_MinZoom before the first repaint.
            If m_Zoom < m_MinZoom Then m_Zoom = m_MinZoom
            m_PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "Registry"

    Private Shared Function pt2String(ByVal p As PointF) As String
        ' Invariant culture keeps "." as the decimal separator on every locale, so ";" never meets
        ' a decimal comma. For example, (1.5, 2) becomes "1.5;2".
        Return p.X.ToString(CultureInfo.InvariantCulture) & ";" & p.Y.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function string2Pt(ByVal s As String) As PointF
        ' The appended ";0" gives a value without a Y part a Y of 0, so "3.5" becomes (3.5, 0).
        ' With a complete value like "3.5;2", the extra part is simply ignored.
        Dim a() As String = Split(s & ";0", ";")
        Return New PointF(Single.Parse(a(0), CultureInfo.InvariantCulture), Single.Parse(a(1), CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Writes the plan: per floor the background image and under GraphikObjekte\Etage{n}\{i} each
    ''' object with its points, pens, images and text. The floors are deleted first, so removed
    ''' objects leave no keys behind.
    ''' </summary>
    Public Sub saveObjectsToReg(Optional ByVal ShowIt As Boolean = False)
        Try
            If ShowIt Then setStartUpList("Sichere Haus-Grafik...", 1)
            writeRegistryValue(RegSection, "WindRoseRotation", m_WindRoseRotation.ToString(CultureInfo.InvariantCulture))
            writeRegistryValue(RegSection, "Grid", txt_Grid.Text)
            writeRegistryValue(RegSection, "Snap", txt_Snap.Text)
            writeRegistryValue(RegSection, "Rotate", txt_Rotate.Text)
            writeRegistryValue(RegSection, "maxObjectOutSideSpace", txt_maxObjectOutSideSpace.Text)
            writeRegistryValue(RegSection, "GraphPreviewHours", txt_GraphPreviewHours.Text)
            For e As Integer = 0 To GrafikObjects.Count - 1
                Dim sectEtage As String = String.Format("{0}\Etage{1}", RegSection, e)
                ' The old floor keys are removed before writing only when saving is enabled and no
                ' system boot is running.
                If SaveSettingsEnabled AndAlso Not SystemBoot Then deleteRegistryKey(sectEtage)
                writeRegistryValue(sectEtage, "BackgroundImage", m_BackgroundImage(e).Path)
                writeRegistryValue(sectEtage, "BackgroundLayout", CInt(m_BackgroundImage(e).ImageLayout).ToString)
                ' Count tells loadObjectsFromReg how many numbered object subkeys to read back.
                writeRegistryValue(sectEtage, "Count", GrafikObjects(e).Count.ToString)
                For i As Integer = 0 To GrafikObjects(e).Count - 1
                    Dim go As tGrafikObject = GrafikObjects(e)(i)
                    Dim sect As String = String.Format("{0}\{1}", sectEtage, i)
                    writeRegistryValue(sect, "Name", go.Name)
                    writeRegistryValue(sect, "Typ", CInt(go.HausObjectTyp).ToString)
                    writeRegistryValue(sect, "isImage", go.isImage.ToString)
                    writeRegistryValue(sect, "isText", go.isText.ToString)
                    writeRegistryValue(sect, "Closed", go.Closed.ToString)
                    writeRegistryValue(sect, "Filled", go.Filled.ToString)
                    writeRegistryValue(sect, "Fixed", go.Fixed.ToString)
                    writeRegistryValue(sect, "GroupID", go.GroupID.ToString)
                    writeRegistryValue(sect, "LightEffectID", go.LightEffectID.ToString)
                    writeRegistryValue(sect, "FensterOrientation", CInt(go.FensterOrientation).ToString)
                    writeRegistryValue(sect, "FensterWinkel", go.FensterWinkel.ToString(CultureInfo.InvariantCulture))
                    writeRegistryValue(sect, "GraphName", go.GraphName)
                    writeRegistryValue(sect, "AktorName", go.AktorName)
                    writeRegistryValue(sect, "SensorName", go.SensorName)
                    writeRegistryValue(sect, "Value1", go.Value1.ToString)
                    writeRegistryValue(sect, "Value2", go.Value2.ToString)
                    ' Points are stored as "x;y" pairs joined by "|".
                    writeRegistryValue(sect, "Points", String.Join("|", go.Path.PathPoints.Select(Function(p) pt2String(p))))
                    For n As Integer = 0 To 2
                        ' Each of the three view states stores its pen as ARGB integer and width,
                        ' for example "-16777216;2" for an opaque black pen of width 2, plus its
                        ' image path, or an empty string when there is none.
                        writeRegistryValue(sect, "Pen" & n, go.Pen(n).Color.ToArgb.ToString & ";" & go.Pen(n).Width.ToString(CultureInfo.InvariantCulture))
                        writeRegistryValue(sect, "Img" & n, If(go.Img(n).Path, ""))
                    Next
                    If go.isText Then
                        With go.GrafikText
                            writeRegistryValue(sect, "Text", .Text)
                            ' The font is written as an invariant string, and loadObjectsFromReg
                            ' turns it back with ConvertFromInvariantString.
                            writeRegistryValue(sect, "TextFont", New FontConverter().ConvertToInvariantString(.Font))
                            writeRegistryValue(sect, "TextColor", .Color.ToArgb.ToString)
                            writeRegistryValue(sect, "TextAlpha", .Alpha.ToString)
                            writeRegistryValue(sect, "TextRotation", .Rotation.ToString)
                            writeRegistryValue(sect, "TextFormat", .strFormat)
                            writeRegistryValue(sect, "TextLocation", pt2String(.Location))
                        End With
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what saveObjectsToReg wrote, together with the blink and room-darkness values
    ''' the sliders store under GraphikObjekte.
    ''' </summary>
    Public Sub loadObjectsFromReg()
        Try
            ' The flag stays set during the whole load and is cleared in the Finally.
            m_CtrlInitializing = True
            m_WindRoseRotation = Single.Parse(readRegistryValue(Of String)(RegSection, "WindRoseRotation", "0"), CultureInfo.InvariantCulture)
            m_WindRoseRotationOld = m_WindRoseRotation
            ' Each missing value keeps what the control currently shows.
            txt_Grid.Text = readRegistryValue(Of String)(RegSection, "Grid", txt_Grid.Text)
            txt_Snap.Text = readRegistryValue(Of String)(RegSection, "Snap", txt_Snap.Text)
            txt_Rotate.Text = readRegistryValue(Of String)(RegSection, "Rotate", txt_Rotate.Text)
            txt_maxObjectOutSideSpace.Text = readRegistryValue(Of String)(RegSection, "maxObjectOutSideSpace", txt_maxObjectOutSideSpace.Text)
            txt_GraphPreviewHours.Text = readRegistryValue(Of String)(RegSection, "GraphPreviewHours", txt_GraphPreviewHours.Text)
            csUpDown_ObjBlinkSteps.Value = readRegistryValue(Of Integer)(RegSection, "ObjBlinkSteps", CInt(csUpDown_ObjBlinkSteps.Value))
            csUpDown_ObjBlinkSpeed.Value = readRegistryValue(Of Integer)(RegSection, "ObjBlinkSpeed", CInt(csUpDown_ObjBlinkSpeed.Value))
            set_BlinkParameter(CInt(csUpDown_ObjBlinkSpeed.Value), CInt(csUpDown_ObjBlinkSteps.Value))
            ' The darkness may have been stored with a decimal comma, which is replaced by a point
            ' before the invariant parse: "0,5" becomes 0.5. The slider shows it as a percentage,
            ' here 50.
            m_RoomDarkness = Single.Parse(readRegistryValue(Of String)(RegSection, "RoomDarkness", m_RoomDarkness.ToString).Replace(",", "."), CultureInfo.InvariantCulture)
            csUpDown_RoomDarkness.Value = m_RoomDarkness * 100

            ' The number of floors comes from GrafikObjects, not from the registry. Each floor is
            ' emptied and then rebuilt.
            For e As Integer = 0 To GrafikObjects.Count - 1
                Dim sectEtage As String = String.Format("{0}\Etage{1}", RegSection, e)
                GrafikObjects(e).Clear()
                m_BackgroundImage(e).Path = readRegistryValue(Of String)(sectEtage, "BackgroundImage", "")
                m_BackgroundImage(e).ImageLayout = CType(readRegistryValue(Of Integer)(sectEtage, "BackgroundLayout", 0), ImageLayout)
                ' The path is kept even when its file is missing; the image is then Nothing.
                m_BackgroundImage(e).Image = If(m_BackgroundImage(e).Path <> "" AndAlso IO.File.Exists(m_BackgroundImage(e).Path), ImageFromFile(m_BackgroundImage(e).Path), Nothing)
                For i As Integer = 0 To readRegistryValue(Of Integer)(sectEtage, "Count", 0) - 1
                    Dim sect As String = String.Format("{0}\{1}", sectEtage, i)
                    Dim go As New tGrafikObject
                    go.HausObjectTyp = CType(readRegistryValue(Of Integer)(sect, "Typ", CInt(eHausObjType.Grafik)), eHausObjType)
                    go.Name = readRegistryValue(Of String)(sect, "Name", "")
                    go.isImage = readRegistryValue(Of Boolean)(sect, "isImage", False)
                    go.Closed = readRegistryValue(Of Boolean)(sect, "Closed", False)
                    go.Filled = readRegistryValue(Of Boolean)(sect, "Filled", False)
                    go.Fixed = readRegistryValue(Of Boolean)(sect, "Fixed", False)
                    go.GroupID = readRegistryValue(Of Integer)(sect, "GroupID", 0)
                    go.LightEffectID = readRegistryValue(Of Integer)(sect, "LightEffectID", 0)
                    go.FensterOrientation = CType(readRegistryValue(Of Integer)(sect, "FensterOrientation", 0), eOrientation)
                    go.FensterWinkel = Single.Parse(readRegistryValue(Of String)(sect, "FensterWinkel", "0"), CultureInfo.InvariantCulture)
                    go.GraphName = readRegistryValue(Of String)(sect, "GraphName", "")
                    go.AktorName = readRegistryValue(Of String)(sect, "AktorName", "")
                    go.SensorName = readRegistryValue(Of String)(sect, "SensorName", "")
                    go.Value1 = readRegistryValue(Of Integer)(sect, "Value1", 0)
                    go.Value2 = readRegistryValue(Of Integer)(sect, "Value2", 0)
                    For n As Integer = 0 To 2
                        ' The appended ";" makes an empty value split into an empty first part, so
                        ' the object keeps its default pen.
                        Dim p() As String = Split(readRegistryValue(Of String)(sect, "Pen" & n, "") & ";", ";")
                        If p(0) <> "" Then go.Pen(n) = New clPen(Color.FromArgb(CInt(p(0))), Single.Parse(p(1), CultureInfo.InvariantCulture))
                        Dim imgPath As String = readRegistryValue(Of String)(sect, "Img" & n, "")
                        If imgPath <> "" Then
                            ' A missing image file leaves Image at Nothing, and drawObject then
                            ' falls back to the state-0 image.
                            go.Img(n) = New tGrafikObject.tObjImage With {.Path = imgPath, .Image = If(IO.File.Exists(imgPath), ImageFromFile(imgPath), Nothing)}
                        End If
                    Next
                    Dim pts As String = readRegistryValue(Of String)(sect, "Points", "")
                    Dim L As New List(Of PointF)
                    If pts <> "" Then L = Split(pts, "|").Select(Function(s) string2Pt(s)).ToList
                    If go.isImage Then
                        ' Image objects take the stored points as a polygon unchanged, since
                        ' drawObject uses points 0, 1 and 3 as image corners. All other objects
                        ' are built through editGraficsPath.
                        If L.Count > 0 Then go.Path.AddPolygon(L.ToArray)
                    Else
                        editGraficsPath(go, L)
                    End If
                    If readRegistryValue(Of Boolean)(sect, "isText", False) Then
                        go.isText = True
                        With go.GrafikText
                            .Location = string2Pt(readRegistryValue(Of String)(sect, "TextLocation", "0;0"))
                            Dim f As String = readRegistryValue(Of String)(sect, "TextFont", "")
                            If f <> "" Then .Font = CType(New FontConverter().ConvertFromInvariantString(f), Font)
                            .Color = Color.FromArgb(readRegistryValue(Of Integer)(sect, "TextColor", Color.Black.ToArgb))
                            .Alpha = readRegistryValue(Of Integer)(sect, "TextAlpha", 255)
                            .Rotation = readRegistryValue(Of Integer)(sect, "TextRotation", 0)
                            .strFormat = readRegistryValue(Of String)(sect, "TextFormat", "")
                            .Text = readRegistryValue(Of String)(sect, "Text", "Text")
                        End With
                        ' GrafikText_Changed runs only after all text fields are set.
                        go.GrafikText_Changed()
                    End If
                    ' Objects are appended in their stored index order, which keeps the saved
                    ' drawing order.
                    GrafikObjects(e).Add(go)
                Next
            Next
            If m_PicBox IsNot Nothing AndAlso isinLimit(m_Etage, 0, m_BackgroundImage.Count - 1) Then
                m_PicBox.BackgroundImageLayout = m_BackgroundImage(m_Etage).ImageLayout
                m_PicBox.BackgroundImage = m_BackgroundImage(m_Etage).Image
                ' The delete button is enabled only when the current floor's background image was
                ' actually loaded.
                btn_delBackImage.Enabled = m_BackgroundImage(m_Etage).Image IsNot Nothing
                m_PicBox.Invalidate()
            End If
            ' Index -1 lies outside the list, so only the objects marked as selected are
            ' highlighted.
            RefreshGrafikListbox(-1)
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            m_CtrlInitializing = False
        End Try
    End Sub

#End Region

#Region "Listen"

    Private Shared Sub fillCombo(ByVal cbo As ComboBox, ByVal items As IEnumerable(Of String))
        ' The typed or chosen text survives the refill; it is put back after the items are
        ' rebuilt.
        Dim txt As String = cbo.Text
        cbo.Items.Clear()
        ' "---" is always the first entry and stands for no assignment, the value the info box and
        ' the graph preview skip.
        cbo.Items.Add("---")
        For Each s As String In items
            ' Duplicate names are added only once.
            If Not cbo.Items.Contains(s) Then cbo.Items.Add(s)
        Next
        cbo.Text = txt
    End Sub

    Public Sub updateAktorList()
        Try
            fillCombo(cbo_RaumAktor, getAktorList())
            fillCombo(cbo_LichtAktor, getAktorList())
            fillCombo(cbo_GrafikAktor, getAktorList())
            ' The blind actor combo is filled from the motor list, the others from the actor list.
            fillCombo(cbo_RollAktor, getMotorList())
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub updateSensorList()
        Try
            fillCombo(cbo_RaumSensor, getSensorList())
            fillCombo(cbo_GrafikSensor, getSensorList())
            ' The window sensor combo is filled from the contact list; the power combos use the
            ' general sensor list.
            fillCombo(cbo_FensterSensor, getKontaktList())
            fillCombo(cbo_RaumLeistung, getSensorList())
            fillCombo(cbo_LichtLeistung, getSensorList())
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The diagram's graph names, offered as preview graph of rooms and lights.
    ''' </summary>
    Public Sub RefreshGraphList(ByVal GraphNameList As List(Of String))
        Try
            fillCombo(cbo_RaumGraphName, GraphNameList)
            fillCombo(cbo_LichtGraphName, GraphNameList)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub setToolTips(ByVal state As Boolean)
        Try
            ' The tooltip is created once. RemoveAll makes repeated calls replace the texts
            ' instead of adding to them, and False leaves the tooltips empty.
            If ttp Is Nothing Then ttp = New ToolTip With {.AutomaticDelay = 500, .AutoPopDelay = 10000}
            ttp.RemoveAll()
            If Not state Then Exit Sub
            ttp.SetToolTip(btn_AddObject, "Neues Objekt (Linienzug) zeichnen")
            ttp.SetToolTip(btn_AddImage, "Bild einfügen")
            ttp.SetToolTip(btn_AddText, "Text einfügen")
            ttp.SetToolTip(btn_ObjectDel, "Ausgewählte Objekte löschen")
            ttp.SetToolTip(btn_ObjektlistUp, "Objekt eine Ebene nach hinten")
            ttp.SetToolTip(btn_ObjektlistDown, "Objekt eine Ebene nach vorne")
            ttp.SetToolTip(btn_ObjektlistEditName, "Objektnamen übernehmen")
            ttp.SetToolTip(btn_ToGrid, "Ausgewählte Objekte ins Raster rücken")
            ttp.SetToolTip(btn_Measure, "Strecke messen")
            ttp.SetToolTip(btn_setBackImage, "Hintergrundbild der Etage setzen")
            ttp.SetToolTip(btn_ShowHelp, "Hilfe ein/aus")
            ttp.SetToolTip(ObjectOffBox, "Farbe/Bild Aus (ziehen zum Tauschen)")
            ttp.SetToolTip(ObjectOnBox, "Farbe/Bild Ein (ziehen zum Tauschen)")
            ttp.SetToolTip(ObjectStdBox, "Farbe/Bild Standard (ziehen zum Tauschen)")
            ttp.SetToolTip(ObjectTrash, "Bild hierher ziehen zum Entfernen")
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Colour the object of this type and name shows in its current state; black when unknown.
    ''' </summary>
    Public Function getObjectColor(ByVal typ As eHausObjType, ByVal name As String) As Color
        Try
            ' The first object on any floor with this type and name wins. Its pen is chosen by
            ' ViewIndex, with the same fallback to state 0 as drawObject.
            For Each list As List(Of tGrafikObject) In GrafikObjects
                For Each go As tGrafikObject In list
                    If go.HausObjectTyp = typ AndAlso go.Name = name Then
                        Return go.Pen(If(isinLimit(go.ViewIndex, 0, 2), go.ViewIndex, 0)).Color
                    End If
                Next
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Color.Black
    End Function

    Public Function getFensterSonnenWinkel(ByVal name As String) As Single
        Dim etage As Integer
        Dim go As tGrafikObject = getGrafikObjByName(name, etage)
        ' An unknown window name yields 0; the floor returned in etage is not used.
        If go Is Nothing Then Return 0
        Return go.FensterWinkel
    End Function

    ''' <summary>
    ''' The objects of one floor as JavaScript object bodies for the web page (GraphicObj).
    ''' </summary>
    Public Function getObjectHTMLstring(ByVal etage As Integer) As List(Of String)
        Dim ret As New List(Of String)
        Try
            ' An invalid floor gives an empty list. On an exception, the strings built so far are
            ' returned.
            If Not isinLimit(etage, 0, GrafikObjects.Count - 1) Then Return ret
            For Each go As tGrafikObject In GrafikObjects(etage)
                ' Coordinates are rounded with CInt, which rounds halves to even, and written as
                ' "x|y" pairs joined by ";".
                Dim pl As String = String.Join(";", go.Path.PathPoints.Select(Function(p) CInt(p.X).ToString & "|" & CInt(p.Y).ToString))
                ' Names and texts pass through jsStringContent before being put between single
                ' quotes. Booleans are lower-cased to JavaScript literals, and LightOnCnt always
                ' starts at 0.
                Dim s As String = "Name:'" & jsStringContent(go.Name) & "',ObjType:" & CInt(go.HausObjectTyp).ToString &
                    ",isImage:" & go.isImage.ToString.ToLower & ",isText:" & go.isText.ToString.ToLower &
                    ",Closed:" & go.Closed.ToString.ToLower & ",Filled:" & go.Filled.ToString.ToLower &
                    ",PenWidth:" & CInt(go.PenWidth).ToString & ",ViewIndex:" & go.ViewIndex.ToString &
                    ",LightEffect:" & go.LightEffectID.ToString & ",LightOnCnt:0" &
                    ",Color:['" & Color2HashColor(go.Pen(0).Color) & "','" & Color2HashColor(go.Pen(1).Color) & "','" & Color2HashColor(go.Pen(2).Color) & "']" &
                    ",ImgPath:['" & go.Img(0).Name & "','" & go.Img(1).Name & "','" & go.Img(2).Name & "']" &
                    ",PointList:'" & pl & "'"
                If go.isText Then
                    With go.GrafikText
                        ' Font holds the CSS shorthand, for example "12px Arial", while the size
                        ' is truncated by CInt to whole pixels.
                        s &= ",Text:'" & jsStringContent(.Text) & "',Location:'" & CInt(.Location.X).ToString & ";" & CInt(.Location.Y).ToString &
                             "',Rotation:" & .Rotation.ToString & ",FontFamily:'" & .Font.FontFamily.Name &
                             "',FontSize:" & CInt(.Font.Size).ToString & ",FontBold:" & .Font.Bold.ToString.ToLower &
                             ",Font:'" & CInt(.Font.Size).ToString & "px " & .Font.FontFamily.Name & "'"
                    End With
                End If
                ret.Add(s)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Object list of the floor shown; the object with this index is selected in it.
    ''' </summary>
    Private Sub RefreshGrafikListbox(ByVal index As Integer)
        Try
            If Not isinLimit(m_Etage, 0, GrafikObjects.Count - 1) Then Exit Sub
            ' The flag is set during the rebuild and reset in the Finally.
            m_lst_GrafikObjectDblClickActiv = True
            lst_GrafikObject.BeginUpdate()
            lst_GrafikObject.Items.Clear()
            ' List entries follow the order of the floor's objects, so a list index is also an
            ' object index.
            For Each go As tGrafikObject In GrafikObjects(m_Etage)
                lst_GrafikObject.Items.Add(go.Name)
            Next
            For i As Integer = 0 To GrafikObjects(m_Etage).Count - 1
                If GrafikObjects(m_Etage)(i).Selected Then lst_GrafikObject.SetSelected(i, True)
            Next
            ' The given index is selected in addition to the objects already marked as selected.
            If isinLimit(index, 0, lst_GrafikObject.Items.Count - 1) Then lst_GrafikObject.SetSelected(index, True)
            lst_GrafikObject.EndUpdate()
            Lab_ObjectCount.Text = String.Format("Objekte ({0})", GrafikObjects(m_Etage).Count)
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            m_lst_GrafikObjectDblClickActiv = False
        End Try
    End Sub

#End Region

End Class
