Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Threading
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The Haus screen — plan view and plan editor (csGrafikEditor), the csHaus* panels and
''' the window/light parameters they edit — driven through the program's own classes.
''' </summary>
<Collection("HouseGlobals")>
Public Class HouseTests

    ''' <summary>
    ''' Calls the control's protected On&lt;name&gt;, as the real input would.
    ''' </summary>
    Private Shared Sub Raise(ctrl As Control, name As String, arg As EventArgs)
        Dim m = GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(ctrl, New Object() {arg})
    End Sub

    Private Shared Sub Mouse(ctrl As Control, name As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        Raise(ctrl, name, New MouseEventArgs(button, clicks, x, y, 0))
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).First, T)
    End Function

    Private Shared Sub ResetGlobals()
        SystemBoot = False
        SaveSettingsEnabled = True
        RaumPar.Clear()
        FensterPar.Clear()
        LichtPar.Clear()
        GrafikPar.Clear()
        modGlobals.SMController.Clear()
        cMasterAutomatik.Master = True
        cMasterAutomatik.Zeit = True
    End Sub

    ''' <summary>
    ''' Runs body with an editor and its plan picture box on a shown form, as frmHaus sets it up;
    ''' the form is closed after it.
    ''' </summary>
    Private Shared Sub OnEditor(body As Action(Of csGrafikEditor, PictureBox))
        Using f As New Form With {.Width = 1200, .Height = 800, .ShowInTaskbar = False}
            Dim pb As New PictureBox With {.Bounds = New Rectangle(0, 0, 500, 400)}
            Dim ed As New csGrafikEditor With {.Bounds = New Rectangle(510, 0, 600, 760)}
            f.Controls.Add(pb)
            f.Controls.Add(ed)
            f.Show()
            Application.DoEvents()
            ed.setPicBox(pb)
            body(ed, pb)
        End Using
    End Sub

    ''' <summary>A shown form holding the control.</summary>
    Private Shared Function Shown(c As Control) As Form
        Dim f As New Form With {.ShowInTaskbar = False}
        f.Controls.Add(c)
        f.Show()
        Return f
    End Function

    Private Shared Function AddObject(ed As csGrafikEditor, etage As Integer, typ As eHausObjType, name As String, r As Rectangle) As csGrafikEditor.tGrafikObject
        Dim go As New csGrafikEditor.tGrafikObject With {.Name = name, .Closed = True}
        go.HausObjectTyp = typ
        go.Path.AddPolygon({New PointF(r.Left, r.Top), New PointF(r.Right, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)})
        ed.GrafikObjects(etage).Add(go)
        Return go
    End Function

    ' A click in the plan selects the light (SelectedObjectChanged with its parameter),
    ' a double click asks to switch it, and another floor shows its own objects.
    <Fact>
    Public Sub PlanView_ClickSelectsLight_DoubleClickAsksToSwitch()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               AddObject(ed, 0, eHausObjType.Raum, "Wohnen", New Rectangle(20, 20, 200, 150))
                               AddObject(ed, 0, eHausObjType.Licht, "Deckenlicht", New Rectangle(100, 80, 20, 20))
                               AddObject(ed, 1, eHausObjType.Raum, "Keller", New Rectangle(20, 20, 100, 100))
                               ed.TidyParameter()
                               Assert.Equal(2, RaumPar.Count)
                               Assert.Single(LichtPar)

                               Dim selected As New List(Of String)
                               Dim dbl As New List(Of String)
                               AddHandler ed.SelectedObjectChanged, Sub(t, id) selected.Add(t.ToString & ":" & id)
                               AddHandler ed.SelectedObjectDblClick, Sub(t, id) dbl.Add(t.ToString & ":" & id)

                               Mouse(pb, "OnMouseDown", 110, 90)
                               Assert.Equal("Licht:0", selected.Last)
                               Assert.Equal(eHausObjType.Licht, ed.ActivObjectTyp)

                               Mouse(pb, "OnMouseDoubleClick", 110, 90, MouseButtons.Left, 2)
                               Assert.Equal(New String() {"Licht:0"}, dbl.ToArray)

                               Mouse(pb, "OnMouseDown", 50, 50)
                               Assert.Equal("Raum:" & RaumPar.FindIndex(Function(p) p.Name = "Wohnen"), selected.Last)

                               ed.Etage = 1
                               Assert.Equal(eHausObjType.None, ed.ActivObjectTyp)
                               Mouse(pb, "OnMouseDown", 50, 50)
                               Assert.Equal("Raum:" & RaumPar.FindIndex(Function(p) p.Name = "Keller"), selected.Last)
                           End Sub)
              End Sub)
    End Sub

    ' In edit mode a figure is drawn with the mouse, renamed, saved to the settings and
    ' read back by a new editor (as after a restart).
    <Fact>
    Public Sub Editor_DrawRenameSaveAndLoad()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               ed.EditMode = True
                               Raise(Find(Of Button)(ed, "btn_AddObject"), "OnClick", EventArgs.Empty)
                               Mouse(pb, "OnMouseDown", 40, 40)
                               Mouse(pb, "OnMouseMove", 240, 40, MouseButtons.None)
                               Mouse(pb, "OnMouseDown", 240, 40)
                               Mouse(pb, "OnMouseMove", 240, 200, MouseButtons.None)
                               Mouse(pb, "OnMouseDown", 240, 200)
                               Mouse(pb, "OnMouseDown", 240, 200, MouseButtons.Right)

                               Assert.Single(ed.GrafikObjects(0))
                               Dim go = ed.GrafikObjects(0)(0)
                               Assert.Equal("Grafik1", go.Name)
                               Assert.Equal(3, go.Path.PointCount)

                               Dim txt = Find(Of TextBox)(ed, "txt_ObjName")
                               txt.Text = "Wand"
                               Raise(txt, "OnKeyUp", New KeyEventArgs(Keys.D))
                               Raise(Find(Of Button)(ed, "btn_ObjektlistEditName"), "OnClick", EventArgs.Empty)
                               Assert.Equal("Wand", go.Name)

                               ed.saveObjectsToReg(False)
                           End Sub)

                  OnEditor(Sub(ed2, pb2)
                               ed2.loadObjectsFromReg()
                               Assert.Single(ed2.GrafikObjects(0))
                               Assert.Equal("Wand", ed2.GrafikObjects(0)(0).Name)
                               Assert.Equal(New PointF(240, 200), ed2.GrafikObjects(0)(0).Path.PathPoints(2))
                           End Sub)
              End Sub)
    End Sub

    ' Objects are deleted with the delete button, their parameters with them.
    <Fact>
    Public Sub Editor_DeleteRemovesObjectAndParameter()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               AddObject(ed, 0, eHausObjType.Fenster, "Fenster1", New Rectangle(50, 50, 40, 10))
                               ed.TidyParameter()
                               Assert.Single(FensterPar)
                               ed.EditMode = True
                               Find(Of CheckBox)(ed, "chk_DeleteConfirm").Checked = False
                               ed.setActivObject(0)
                               Raise(Find(Of Button)(ed, "btn_ObjectDel"), "OnClick", EventArgs.Empty)
                               Assert.Empty(ed.GrafikObjects(0))
                               Assert.Empty(FensterPar)
                               Assert.False(ed.ParameterExists("Fenster1"))
                           End Sub)
              End Sub)
    End Sub

    ' While a text object is selected its settings panel can be used, and while one
    ' object is selected the list's up/down buttons, which move it in the list.
    <Fact>
    Public Sub Editor_TextPanelAndListOrderButtonsFollowSelection()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               AddObject(ed, 0, eHausObjType.Raum, "Wohnen", New Rectangle(20, 20, 200, 150))
                               ed.TidyParameter()
                               ed.EditMode = True
                               Raise(Find(Of Button)(ed, "btn_AddText"), "OnClick", EventArgs.Empty)
                               Dim panel = Find(Of Panel)(ed, "Panel_GrafikType")
                               Dim up = Find(Of Button)(ed, "btn_ObjektlistUp")
                               Assert.True(panel.Enabled)
                               Assert.True(up.Enabled AndAlso Find(Of Button)(ed, "btn_ObjektlistDown").Enabled)
                               Find(Of TextBox)(ed, "txt_GrafikTextString").Text = "Hallo"
                               Assert.Equal("Hallo", ed.GrafikObjects(0)(1).GrafikText.Text)
                               Mouse(up, "OnMouseDown", 5, 5)
                               Mouse(up, "OnMouseUp", 5, 5)
                               Assert.Equal("Text1", ed.GrafikObjects(0)(0).Name)
                               ed.setActivObject(1)
                               Assert.False(panel.Enabled)
                           End Sub)
              End Sub)
    End Sub

    ' After a click on a row of the object list the keys go to the list: Down selects
    ' the next row (the plan's object stays where it is), Delete removes it after asking.
    <Fact>
    Public Sub Editor_ListKeysSelectNextRowAndDelete()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               Dim room = AddObject(ed, 0, eHausObjType.Raum, "Wohnen", New Rectangle(20, 20, 200, 150))
                               AddObject(ed, 0, eHausObjType.Fenster, "Fenster1", New Rectangle(50, 165, 40, 10))
                               ed.TidyParameter()
                               ed.EditMode = True
                               Dim lst = Find(Of ListBox)(ed, "lst_GrafikObject")
                               ' A key as the keyboard sends it: WM_KEYDOWN and WM_KEYUP to the focused control.
                               Dim press = Sub(k As Keys)
                                               Dim focused = AllControls(ed).First(Function(c) c.Focused)
                                               For Each msg As Integer In {&H100, &H101}
                                                   GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(focused, New Object() {Message.Create(focused.Handle, msg, New IntPtr(k), IntPtr.Zero)})
                                               Next
                                           End Sub
                               Dim row = lst.GetItemRectangle(0)
                               Mouse(lst, "OnMouseDown", row.X + 5, row.Y + 5)
                               Mouse(lst, "OnMouseUp", row.X + 5, row.Y + 5)
                               Assert.True(room.Selected)
                               press(Keys.Down)
                               Assert.True(ed.GrafikObjects(0)(1).Selected)
                               Assert.Equal(New PointF(20, 20), room.Path.PathPoints(0))

                               Dim asked As Boolean = False
                               Dim ok As New Windows.Forms.Timer With {.Interval = 200}
                               AddHandler ok.Tick, Sub()
                                                       asked = asked OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.Text = "Löschen")
                                                       Answer("OK")
                                                   End Sub
                               ok.Start()
                               press(Keys.Delete)
                               ok.Dispose()
                               Assert.True(asked)
                               Assert.Equal({"Wohnen"}, ed.GrafikObjects(0).Select(Function(o) o.Name).ToArray)
                           End Sub)
              End Sub)
    End Sub

    ' The master switch sets the global automation flag and every window's timer.
    <Fact>
    Public Sub Master_AutomatikSwitchSetsGlobalFlag()
        RunUi(Sub()
                  ResetGlobals()
                  Dim m As New csHausMaster
                  Using Shown(m)
                      m.csOnOff_MasterAutomatik.Value = True
                      Mouse(m.csOnOff_MasterAutomatik.PicBox, "OnMouseDown", 5, 5)
                      Assert.False(cMasterAutomatik.Master)
                      Mouse(m.csOnOff_MasterAutomatik.PicBox, "OnMouseDown", 5, 5)
                      Assert.True(cMasterAutomatik.Master)
                  End Using
              End Sub)
    End Sub

    ' The time program switch of csHausZeit is stored in the window's parameters.
    <Fact>
    Public Sub Zeit_SwitchStoresTimeControlOfWindow()
        RunUi(Sub()
                  ResetGlobals()
                  Dim fp As New clFensterParameter With {.Name = "Fenster1", .hasMotor = True}
                  FensterPar.Add(fp)
                  Dim z As New csHausZeit
                  Using Shown(z)
                      z.setParameter(fp, 0)
                      Assert.True(z.csOnOff_Zeit.Enabled)
                      Mouse(z.csOnOff_Zeit.PicBox, "OnMouseDown", 5, 5)
                      Assert.True(FensterPar(0).TimeControlOnOff)
                  End Using
              End Sub)
    End Sub

    ' A sun-protection slider of csHausSonne writes its value into the window's Sun.
    <Fact>
    Public Sub Sonne_SliderStoresLightnessUp()
        RunUi(Sub()
                  ResetGlobals()
                  Dim fp As New clFensterParameter With {.Name = "Fenster1", .hasMotor = True}
                  FensterPar.Add(fp)
                  Dim s As New csHausSonne
                  Using Shown(s)
                      s.setParameter(fp, 0)
                      s.csUpDown_RollSonneHoch.Value = 33
                      ' The slider raises Click when the mouse is released over its track.
                      Mouse(s.csUpDown_RollSonneHoch.Controls(0), "OnMouseUp", 5, 5)
                      Assert.Equal(33, FensterPar(0).Sun.LightnessUp)
                  End Using
              End Sub)
    End Sub

    ' The frost switch of csHausWindEis turns the window's ice lock rule on and off; off
    ' also releases a set lock.
    <Fact>
    Public Sub WindEis_IceSwitchStoresOnOff()
        RunUi(Sub()
                  ResetGlobals()
                  cMasterAutomatik.EisWind = True
                  Dim fp As New clFensterParameter With {.Name = "Fenster1", .hasMotor = True}
                  fp.Ice.Locked = True
                  FensterPar.Add(fp)
                  Dim w As New csHausWindEis
                  Using Shown(w)
                      w.setParameter(fp, 0)
                      w.csOnOff_RollEis.Value = True
                      Mouse(w.csOnOff_RollEis.PicBox, "OnMouseDown", 5, 5)
                      Assert.False(FensterPar(0).Ice.OnOff)
                      Assert.False(FensterPar(0).Ice.Locked)
                  End Using
              End Sub)
    End Sub

    ' The timer switch of csHausLicht (auto-off after a time) is stored in the light's fx,
    ' with the minutes the page shows (a new light's 0 shows as the slider's 1 min).
    <Fact>
    Public Sub Licht_AutoZeitSwitchStoresFx()
        RunUi(Sub()
                  ResetGlobals()
                  cMasterAutomatik.Licht = True
                  Dim lp As New clLichtParameter With {.Name = "Licht1"}
                  lp.fx.MasterOnOff = True
                  LichtPar.Add(lp)
                  Dim l As New csHausLicht
                  Using Shown(l)
                      l.setParameter(lp, 0)
                      Dim before As Boolean = l.csOnOff_LichtAutoZeit.Value
                      Mouse(l.csOnOff_LichtAutoZeit.PicBox, "OnMouseDown", 5, 5)
                      Assert.Equal(Not before, LichtPar(0).fx.ZeitOnOff)
                      Assert.Equal(1.0F, l.csUpDown_LichtAutoZeit.Value)
                      Assert.Equal(1, LichtPar(0).fx.ZeitVal)
                  End Using
              End Sub)
    End Sub

    ' The light's "Ins Steuergerät übertragen" sets its output port to on/off mode on
    ' the actor's controller (setPortMode, which frmHaus sends to the device).
    <Fact>
    Public Sub Editor_TransferLightSetsPortMode()
        RunUi(Sub()
                  ResetGlobals()
                  Dim ctrl As New modPublic.clSMController("Ctrl1", "127.0.0.2", 80, True)
                  ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Controller = ctrl})
                  modGlobals.SMController.Add(ctrl)
                  OnEditor(Sub(ed, pb)
                               AddObject(ed, 0, eHausObjType.Licht, "Licht1", New Rectangle(50, 50, 20, 20))
                               ed.TidyParameter()
                               LichtPar(0).Aktor = "L1"
                               Dim calls As New List(Of String)
                               AddHandler ed.setPortMode, Sub(c, rw, port, mode, motor, dir) calls.Add(c.Name & ":" & port & ":" & mode.ToString)
                               ed.EditMode = True
                               ed.setActivObject(0)
                               Raise(Find(Of Button)(ed, "btn_rwDalmeRexLicht"), "OnClick", EventArgs.Empty)
                               Assert.Equal(New String() {"Ctrl1:3:EinAus"}, calls.ToArray)
                           End Sub)
              End Sub)
    End Sub

    ' On the Haus screen the floor buttons switch the plan's floor and the last page
    ' button opens the plan editor (edit mode), the first one returns to the plan view.
    <Fact>
    Public Sub HausScreen_FloorAndPageButtons()
        RunUi(Sub()
                  ResetGlobals()
                  Using f As New frmHaus With {.ShowInTaskbar = False, .Size = New Size(1300, 800)}
                      f.Show()
                      Application.DoEvents()
                      Raise(f.rb_HausEtage(1), "OnClick", EventArgs.Empty)
                      Assert.Equal(1, f.csHausEditor.Etage)
                      Raise(f.rb_HausEtage(0), "OnClick", EventArgs.Empty)
                      Assert.Equal(0, f.csHausEditor.Etage)

                      Raise(f.rb_HausSettings(f.rb_HausSettings.Count - 1), "OnClick", EventArgs.Empty)
                      Assert.True(f.csHausEditor.EditMode)
                      Assert.True(f.csHausEditor.Visible)
                      Raise(f.rb_HausSettings(0), "OnClick", EventArgs.Empty)
                      Assert.False(f.csHausEditor.EditMode)
                      Assert.True(f.csHausMaster.Visible)
                  End Using
              End Sub)
    End Sub

    ' Help text switched off after it was on: the page button's tip goes, and the ToolTip that
    ' showed it is released.
    <Fact>
    Public Sub HausScreen_HelpTextOffRemovesTips()
        RunUi(Sub()
                  ResetGlobals()
                  Using f As New frmHaus With {.ShowInTaskbar = False}
                      f.Show()
                      Application.DoEvents()
                      f.setToolTips(True)
                      Dim shown = CType(GetType(frmHaus).GetField("ttp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolTip)
                      Dim released As Boolean = False
                      AddHandler shown.Disposed, Sub() released = True
                      Assert.Equal("Manuelle Bedienung", shown.GetToolTip(f.rb_HausSettings(0).PicBox))
                      f.setToolTips(False)
                      Assert.Equal("", shown.GetToolTip(f.rb_HausSettings(0).PicBox))
                      Assert.True(released)
                  End Using
              End Sub)
    End Sub

    ' "simulate object event" of the Haus screen toggles a light as if its actor had
    ' reported it (the handler Ctrl+double-click in the plan raises).
    <Fact>
    Public Sub HausScreen_SimulateLightEvent()
        RunUi(Sub()
                  ResetGlobals()
                  Dim ctrl As New modPublic.clSMController("Ctrl1", "127.0.0.2", 80, True)
                  ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Controller = ctrl})
                  modGlobals.SMController.Add(ctrl)
                  LichtPar.Add(New clLichtParameter With {.Name = "Licht1", .Aktor = "L1"})
                  Using f As New frmHaus With {.ShowInTaskbar = False}
                      f.Show()
                      Application.DoEvents()
                      Dim m = GetType(frmHaus).GetMethod("csHausEditor_SimulateObjectEvent", BindingFlags.NonPublic Or BindingFlags.Instance)
                      m.Invoke(f, New Object() {eHausObjType.Licht, 0})
                      Assert.True(LichtPar(0).OnOff)
                      Assert.Single(LichtPar(0).EventLog)
                      m.Invoke(f, New Object() {eHausObjType.Licht, 0})
                      Assert.False(LichtPar(0).OnOff)
                  End Using
              End Sub)
    End Sub

    ' A text of the plan bound to a sensor shows what the board reports, in the text's
    ' format: an analog value through SensorChanged, a contact through KontaktChanged.
    <Fact>
    Public Sub Plan_TextBoundToSensorShowsItsValue()
        RunUi(Sub()
                  ResetGlobals()
                  StartTests.UseMainForms()
                  Dim ed = public_frmHaus.csHausEditor
                  Dim analog As New clDalmeRex_Sensor With {.Name = "analog1", .Funktion = eSensorFunktion.Analog}
                  Dim kontakt As New clDalmeRex_Sensor With {.Name = "Kontakt1", .Funktion = eSensorFunktion.Digital}
                  Try
                      Dim texts = {analog, kontakt}.Select(Function(sensor)
                                                               Dim go As New csGrafikEditor.tGrafikObject With {.Name = "Text" & sensor.Name, .isText = True, .SensorName = sensor.Name}
                                                               go.GrafikText.strFormat = "0.0"
                                                               ed.GrafikObjects(0).Add(go)
                                                               Return go.GrafikText
                                                           End Function).ToList
                      analog.setFeedBack(512.0F)
                      SensorChanged(analog)
                      Assert.Equal(512.0F.ToString("0.0"), texts(0).Text)
                      kontakt.setFeedBack(True)
                      KontaktChanged(kontakt)
                      Assert.Equal("Ein", texts(1).Text)
                  Finally
                      For Each l In ed.GrafikObjects : l.Clear() : Next
                  End Try
              End Sub)
    End Sub

    ' The sun position is computed from date and place: high at a summer noon, below the
    ' horizon at a winter midnight.
    <Fact>
    Public Sub SunPosition_DayAndNight()
        modGlobals.Standort.GeoLat = 50
        modGlobals.Standort.GeoLon = 10
        Assert.True(modGeografics.getSunPosition(New Date(2024, 6, 21, 13, 0, 0)).Height > 30)
        Assert.True(modGeografics.getSunPosition(New Date(2024, 12, 21, 0, 30, 0)).Height < 0)
    End Sub

    ' A window's sun angle follows its position on the plan: a window on the south wall
    ' of a room faces the light coming from the south (0° = north, into the room).
    <Fact>
    Public Sub Editor_WindowSunAngleFromPlan()
        RunUi(Sub()
                  ResetGlobals()
                  OnEditor(Sub(ed, pb)
                               AddObject(ed, 0, eHausObjType.Raum, "Kind", New Rectangle(100, 100, 100, 100))
                               ed.TidyParameter()
                               ed.EditMode = True
                               Raise(Find(Of Button)(ed, "btn_AddObject"), "OnClick", EventArgs.Empty)
                               Mouse(pb, "OnMouseDown", 130, 200)
                               Mouse(pb, "OnMouseMove", 170, 200, MouseButtons.None)
                               Mouse(pb, "OnMouseDown", 170, 200)
                               Mouse(pb, "OnMouseDown", 170, 200, MouseButtons.Right)
                               Dim win = ed.GrafikObjects(0).Last
                               Dim tab = Find(Of TabControl)(ed, "TabObjectType")
                               tab.SelectedIndex = CInt(eHausObjType.Fenster)
                               Raise(tab, "OnClick", EventArgs.Empty)
                               Assert.Equal(eHausObjType.Fenster, win.HausObjectTyp)
                               Dim fp = FensterPar.Find(Function(p) p.Name = win.Name)
                               Assert.NotNull(fp)
                               Assert.Equal("Kind", fp.Raum)
                               Assert.Equal(0.0F, ed.getFensterSonnenWinkel(win.Name), 1)
                           End Sub)
              End Sub)
    End Sub

    ' Rooms, windows and lights with capital letters keep their bindings through the
    ' program's save and its start-up load (Mono's registry gives the key names in lower case).
    ' A blind's angle time keeps its decimals; the room's panel shows the stored
    ' microphone, and opening the boxes keeps it and a speaker that is no longer listed.
    <Fact>
    Public Sub Parameters_WithMixedCaseNames_SurviveSaveAndLoad()
        RunUi(Sub()
                  ResetGlobals()
                  StartTests.UseMainForms()
                  Dim ed = public_frmHaus.csHausEditor
                  Try
                      For Each l In ed.GrafikObjects : l.Clear() : Next
                      AddObject(ed, 0, eHausObjType.Raum, "WohnZimmer", New Rectangle(20, 20, 200, 150))
                      AddObject(ed, 0, eHausObjType.Fenster, "FensterSued", New Rectangle(50, 160, 40, 10))
                      AddObject(ed, 0, eHausObjType.Licht, "Deckenlicht", New Rectangle(100, 80, 20, 20))
                      ed.TidyParameter()
                      With RaumPar(0) : .TempSensor = "TempWohnen" : .Microphone = "Lautsprecher (Stand-in)" : .Speaker = "Weg" : End With
                      With FensterPar(0) : .Motor = "Rollo1" : .Sensor = "Kontakt1" : .Raum = "WohnZimmer" : .Sys.AngleTime = 4.3F : End With
                      LichtPar(0).Aktor = "Licht1"
                      modSecurity.License.Mode = eLicenseMode.Full
                      writeReg(False, True)

                      ResetGlobals()
                      ed.loadObjectsFromReg()
                      readRegMainParameter()
                      Assert.Equal("WohnZimmer|TempWohnen", String.Join(";", RaumPar.Select(Function(p) p.Name & "|" & p.TempSensor)))
                      Assert.Equal("FensterSued|Rollo1|Kontakt1|WohnZimmer", String.Join(";", FensterPar.Select(Function(p) p.Name & "|" & p.Motor & "|" & p.Sensor & "|" & p.Raum)))
                      Assert.Equal("Deckenlicht|Licht1", String.Join(";", LichtPar.Select(Function(p) p.Name & "|" & p.Aktor)))
                      Assert.Equal(4.3F, FensterPar(0).Sys.AngleTime)

                      OnEditor(Sub(ed2, pb2)
                                   ed2.loadObjectsFromReg()
                                   ed2.EditMode = True
                                   ed2.setActivObject(0)
                                   Dim mic = Find(Of ComboBox)(ed2, "cbo_Microphone")
                                   Assert.Equal("Lautsprecher (Stand-in)", mic.Text)
                                   Raise(mic, "OnClick", EventArgs.Empty)
                                   Raise(Find(Of ComboBox)(ed2, "cbo_Speaker"), "OnClick", EventArgs.Empty)
                                   Assert.Equal("Lautsprecher (Stand-in)|Weg", RaumPar(0).Microphone & "|" & RaumPar(0).Speaker)
                               End Sub)
                  Finally
                      modSecurity.License.Mode = eLicenseMode.Demo
                      For Each l In ed.GrafikObjects : l.Clear() : Next
                      ResetGlobals()
                  End Try
              End Sub)
    End Sub

End Class
