Imports System.IO
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic
Imports DalmeRex.modSchaltplan

''' <summary>
''' The Schaltplan editor (csSchaltplanEditor) and its runtime on the Schaltplan screen
''' (frmSchaltplan), driven through the program's own handlers.
''' </summary>
Public Class SchematicTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        deleteRegistryKey("Schematics")
        SMController.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        SystemReady = False
        SMController.Clear()
        InfoMessage.Clear()
        public_frmSchaltplan = Nothing
        public_frmInfoMessage = Nothing
        deleteRegistryKey("Schematics")
    End Sub

    Private Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Dim m = target.GetType.GetMethod(name, Flags, Nothing, args.Select(Function(a) a.GetType).ToArray, Nothing)
        Return m.Invoke(target, args)
    End Function

    Private Shared Function Prop(target As Object, name As String) As Object
        Return target.GetType.GetProperty(name, Flags).GetValue(target)
    End Function

    Private Shared Sub Raise(ctrl As Control, name As String, arg As EventArgs)
        GetType(Control).GetMethod(name, Flags).Invoke(ctrl, New Object() {arg})
    End Sub

    Private Shared Function NewEditor(ByRef f As Form) As csSchaltplanEditor
        f = New Form With {.Width = 1200, .Height = 800, .ShowInTaskbar = False}
        Dim ed As New csSchaltplanEditor With {.Dock = DockStyle.Fill}
        f.Controls.Add(ed)
        f.Show()
        Application.DoEvents()
        ed.EditMode = True
        Return ed
    End Function

    ''' <summary>Drags a library entry onto the sheet, as a drag from the library does.</summary>
    Private Shared Function Drop(ed As csSchaltplanEditor, typ As eCompType, x As Integer, y As Integer) As clComponentObject
        Invoke(ed, "createDragDropInfo", ed.getLibComps.ToList.FindIndex(Function(c) c.CompType = typ))
        Dim info = CStr(ed.GetType.GetField("m_LibDragDropInfo", Flags).GetValue(ed))
        Dim scr = ed.m_PicBox.PointToScreen(New Point(x, y))
        Invoke(ed, "m_PicBox_DragDrop", ed.m_PicBox, New DragEventArgs(New DataObject(DataFormats.Text, info), 0, scr.X, scr.Y, DragDropEffects.All, DragDropEffects.All))
        Return ed.Sheets(0).Component.Last
    End Function

    ''' <summary>Clicks on a point of the sheet (sheet units) as the mouse would.</summary>
    Private Shared Sub Click(ed As csSchaltplanEditor, pt As PointF)
        Dim origin = CType(Prop(ed, "m_Origin"), PointF)
        Dim zoom = CSng(Prop(ed, "m_Zoom"))
        Dim x = CInt((pt.X + origin.X) * zoom), y = CInt((pt.Y + origin.Y) * zoom)
        Raise(ed.m_PicBox, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        Raise(ed.m_PicBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Raise(ed.m_PicBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Private Shared Function Describe(sheet As clSheet) As String
        Return String.Join(";", sheet.Component.Select(Function(c) $"{c.ID}:{c.CompType}:{c.Location}:{c.SensorName}{c.AktorName}:{String.Join(",", Enumerable.Range(0, c.PinCount).Select(Function(p) c(p).NetID))}")) &
               "|" & String.Join(";", sheet.Wire.Select(Function(w) $"{w.NetID}:{String.Join(",", w.Nodes.Select(Function(n) n.ComponentID & "/" & n.Pin))}"))
    End Function

    ' Components from the library, a wire between their pins, undo/redo, the settings
    ' across a restart (saveObjectsToReg / loadObjectsFromReg) and export to / import from a file.
    <Fact>
    Public Sub Editor_PlaceWireUndoSaveLoadExportImport()
        RunUi(Sub()
                  Dim f As Form = Nothing, f2 As Form = Nothing
                  Dim ed = NewEditor(f)
                  Using f
                      Dim sensor = Drop(ed, eCompType.Sensor, 200, 200)
                      Dim aktor = Drop(ed, eCompType.Aktor, 500, 200)
                      Assert.Equal(2, ed.Sheets(0).Component.Count)
                      ' a double-click on a library entry picks up a component, one on an empty spot of the
                      ' library drops it again; a further one leaves the placed components alone
                      Dim libY = CInt(ed.GetType.GetField("m_LibY", Flags).GetValue(ed))
                      Dim libDoubleClick = Sub(pt As PointF)
                                               Raise(ed.m_PicLib, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, CInt(pt.X), CInt(pt.Y) + libY, 0))
                                               Raise(ed.m_PicLib, "OnDoubleClick", EventArgs.Empty)
                                           End Sub
                      Dim libBounds = ed.getLibComps.First.BodyPath.GetBounds
                      libDoubleClick(New PointF(libBounds.X + libBounds.Width / 2, libBounds.Y + libBounds.Height / 2))
                      Assert.Equal(3, ed.Sheets(0).Component.Count)
                      libDoubleClick(New PointF(1, 1))
                      libDoubleClick(New PointF(1, 1))
                      Assert.Equal(2, ed.Sheets(0).Component.Count)
                      sensor.SensorName = "TempInnen"
                      aktor.AktorName = "LichtFlur"

                      ' a click on the sensor's output pin starts the wire, one on the actor's input ends it
                      Click(ed, sensor.Outport.Location)
                      Click(ed, aktor.Inport(0).Location)
                      Assert.Single(ed.Sheets(0).Wire)
                      sensor = ed.Sheets(0).Component(0) : aktor = ed.Sheets(0).Component(1)
                      Assert.NotEqual(0, sensor.Outport.NetID)
                      Assert.Equal(sensor.Outport.NetID, aktor.Inport(0).NetID)

                      ' Ctrl+Z takes the wire back, Ctrl+Y brings it again
                      Raise(ed.txtDummy, "OnKeyDown", New KeyEventArgs(Keys.Z Or Keys.Control))
                      Assert.Empty(ed.Sheets(0).Wire)
                      Assert.Equal(2, ed.Sheets(0).Component.Count)
                      Raise(ed.txtDummy, "OnKeyDown", New KeyEventArgs(Keys.Y Or Keys.Control))
                      Assert.Single(ed.Sheets(0).Wire)
                      ed.Sheets(0).Component(0).SensorName = "TempInnen"
                      ed.Sheets(0).Component(1).AktorName = "LichtFlur"
                      Dim saved = Describe(ed.Sheets(0))

                      ed.saveObjectsToReg()
                      Assert.False(ed.SaveRequired)
                      Dim ed2 = NewEditor(f2)
                      Using f2
                          ed2.loadObjectsFromReg()
                          Assert.Equal("Blatt 1", ed2.Sheets.Single.Name)
                          Assert.Equal(saved, Describe(ed2.Sheets(0)))
                      End Using

                      ' export (Ctrl+E, its save dialog answered) and the file dropped back in
                      Dim file = Path.Combine(Path.GetTempPath, $"sch{Guid.NewGuid:N}.smSCH")
                      Dim answer As New Timer With {.Interval = 200}
                      AddHandler answer.Tick, Sub() AnswerSaveDialog(file)
                      answer.Start()
                      Raise(ed.txtDummy, "OnKeyDown", New KeyEventArgs(Keys.E Or Keys.Control))
                      answer.Stop()
                      Assert.True(IO.File.Exists(file))
                      Try
                          Invoke(ed, "m_PicBox_DragDrop", ed.m_PicBox, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                          Assert.Equal(2, ed.Sheets.Count)
                          Assert.Equal("Importiert 2", ed.Sheets(1).Name)
                          Assert.Equal({eCompType.Sensor, eCompType.Aktor}, ed.Sheets(1).Component.Select(Function(c) c.CompType).ToArray)
                          Assert.Equal("LichtFlur", ed.Sheets(1).Component(1).AktorName)
                          Assert.Single(ed.Sheets(1).Wire)
                          Assert.Equal(ed.Sheets(1).Wire(0).NetID, ed.Sheets(1).Component(1).Inport(0).NetID)
                          ' the fallback name is not one a sheet already has
                          ed.Sheets(1).Name = "Importiert 3"
                          Invoke(ed, "m_PicBox_DragDrop", ed.m_PicBox, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                          Assert.Equal({"Blatt 1", "Importiert 3", "Importiert 4"}, ed.Sheets.Select(Function(s) s.Name).ToArray)
                      Finally
                          IO.File.Delete(file)
                      End Try
                  End Using
              End Sub)
    End Sub

    ' A temperature from the board flows through a comparator (Schmitt trigger) and an
    ' on-delay timer to the actor's switch command and an on-screen message, only while the
    ' schematic automatic (cMasterAutomatik.Schaltplan) is on. Settings as the program starts.
    <Fact>
    Public Sub Runtime_SensorThroughGatesToActorAndMessage()
        Dim board As New TestBoard With {.Answer = ""}
        Try
            ' the board's sensor and actor as the program reads them at start
            Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", board.Port, True)
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LichtFlur", .Port = 3, .Funktion = eAktorFunktion.OnOff})
            ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "TempInnen", .Port = 1, .Funktion = eSensorFunktion.Analog})
            CoreTests.storeController(ctrl)

            RunUi(Sub()
                      ' the schematic as saved before: Sensor -> SMT(20..25) -> Verz(1 s on) -> Aktor + Meldung
                      Dim f As Form = Nothing
                      Dim ed = NewEditor(f)
                      Using f
                          Dim comps = ed.Sheets(0).Component
                          Dim add = Function(typ As eCompType, x As Integer, netIn As Integer, netOut As Integer) As clComponentObject
                                        Dim c As New clComponentObject(typ, New PointF(x, 100), False) With {.ID = 101 + comps.Count}
                                        For Each pn In {If(netIn > 0, 0, -1), If(netOut > 0, c.PinCount - 1, -1)}.Where(Function(i) i >= 0)
                                            Dim pin = c(pn)
                                            pin.NetID = If(pn = 0 AndAlso netIn > 0, netIn, netOut)
                                            c(pn) = pin
                                        Next
                                        comps.Add(c)
                                        Return c
                                    End Function
                          add(eCompType.Sensor, 0, 0, 1).SensorName = "TempInnen"
                          Dim smt = add(eCompType.SMT, 100, 1, 2)
                          smt.SchwelleMin = 20 : smt.SchwelleMax = 25
                          Dim verz = add(eCompType.Verz, 200, 2, 3)
                          verz.DurationOn = 1 : verz.DurationOff = 0
                          add(eCompType.Aktor, 300, 3, 0).AktorName = "LichtFlur"
                          Dim msg = add(eCompType.Meldung, 300, 3, 0)
                          msg.Message = "Zu warm" : msg.ShowMessage = True
                          For n = 1 To 3
                              ed.Sheets(0).Wire.Add(New clWireObject(New PointF(n * 100, 100), New PointF(n * 100 + 50, 100)) With {.NetID = n})
                          Next
                          ed.saveObjectsToReg()
                      End Using

                      Using screen As New frmSchaltplan With {.ShowInTaskbar = False}
                          screen.Show()
                          Application.DoEvents()
                          screen.csSchaltplanEditor.loadObjectsFromReg()
                          SystemReady = True
                          modSecurity.License.Mode = eLicenseMode.Full
                          cMasterAutomatik.Master = True
                          cMasterAutomatik.Schaltplan = True
                          Dim sensor = getSensor("TempInnen")

                          sensor.Value = 30
                          SensorChanged(sensor)
                          Assert.Empty(board.Requests) ' the timer holds it back
                          Assert.True(WaitFor(Function() board.Requests.Count > 0, 5000))
                          Assert.StartsWith("/OutPortState", board.Requests(0))
                          Assert.Contains("""State"":true", board.Requests(0))
                          Assert.Contains(InfoMessage, Function(m) m.Text = "Zu warm")

                          ' with the schematic automatic off the actor gets no command
                          cMasterAutomatik.Schaltplan = False
                          sensor.Value = 10
                          SensorChanged(sensor)
                          Pump(1500)
                          Assert.Single(board.Requests)
                          For Each frm In Application.OpenForms.OfType(Of frmInfoMessage).ToList : frm.Close() : Next
                      End Using
                  End Sub)
        Finally
            cMasterAutomatik.Schaltplan = False
            cMasterAutomatik.Master = False
            board.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The sheet of the schematic screen: the X10 key "TV" drives its remote contact, wired to a
    ''' message component that speaks "Guten Tag" (after ringTone, "" for none) when its input goes on.
    ''' Saved and loaded as the program does. Returns the player of the spoken messages.
    ''' </summary>
    Private Shared Function SpeakingSheet(sch As frmSchaltplan, mm As frmMultimedia, ringTone As String) As Func(Of clsAudioPlayer)
        ' the voices and the ring tones as the program's start loads them; without Media beside the
        ' exe (the test host) it lists those of the working folder's Media (the test's output)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        clsAudioTools.initVoiceAudio()
        Assert.True(WaitFor(Function() clsAudioTools.VoiceSpeaker.Count > 0, 30000), "no voices")
        ' the ring tones ship beside the exe; in process the exe is the test host
        modGlobals.RingToneMediaPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Media")
        mm.ctlMediaSettings.onoff_RemoteControl.Value = True
        modX10.stopX10Receifer()
        Dim ed = sch.csSchaltplanEditor
        Dim contact As New clComponentObject(eCompType.Kontakt, New PointF(100, 100), False) With {.ID = 901, .SensorName = "TV"}
        Dim pin = contact.Outport : pin.NetID = 1 : contact(contact.PinCount - 1) = pin
        Dim msg As New clComponentObject(eCompType.Meldung, New PointF(200, 100), False) With {.ID = 902, .Message = "Guten Tag", .VoiceActive = True, .VoiceActionEventOn = True, .VoiceAlarmMedia = ringTone}
        pin = msg(0) : pin.NetID = 1 : msg(0) = pin
        ed.Sheets(0).Component.Add(contact)
        ed.Sheets(0).Component.Add(msg)
        ed.Sheets(0).Wire.Add(New clWireObject(New PointF(150, 100), New PointF(200, 100)) With {.NetID = 1})
        ed.saveObjectsToReg()
        ed.loadObjectsFromReg()
        SystemReady = True
        Dim prop = GetType(clsAudioTools).GetProperty("m_Player", BindingFlags.NonPublic Or BindingFlags.Static)
        Return Function() CType(prop.GetValue(Nothing), clsAudioPlayer)
    End Function

    ' The X10 key speaks the message with the ring tone before it: the file played
    ' holds the gong and the spoken message (both MP3s decoded and mixed without Windows' ACM).
    <Fact>
    Public Sub X10_key_speaks_the_message_after_its_ring_tone()
        OptionsTests.WithX10Screens(Sub(mm, info, sch)
                                        Dim player = SpeakingSheet(sch, mm, "Gong.mp3")
                                        Dim played = Path.Combine(Path.GetTempPath(), "audioRingAndMessage902.mp3")
                                        File.Delete(played)
                                        X10_Event("MTTV", X10KeyState.X10KEY_ON, 1)
                                        Assert.True(WaitFor(Function() player().isPlaying, 30000), $"nothing played: {String.Join(" | ", ExceptionList)}")
                                        Assert.Equal(played, player().CurrentFile)
                                        Dim seconds = Function(f As String) TagLib.File.Create(f).Properties.Duration.TotalSeconds
                                        Dim both = seconds(Path.Combine(modGlobals.RingToneMediaPath, "Gong.mp3")) + seconds(Path.Combine(Path.GetTempPath(), "audioMessage902.mp3"))
                                        Assert.InRange(seconds(played), both - 0.2, both + 0.2)
                                        Assert.True(WaitFor(Function() Not player().isPlaying, 15000), "the message did not end")
                                    End Sub)
    End Sub

    ' A spoken message that ends (its player is disposed as it ends) throws
    ' nothing on the playback thread, which would end the program, and the key speaks it again.
    ' The test host outlives such an exception, so the test sees it as the sound output does: the
    ' end of the message, told by the adapter, reaches a handler added after the player's.
    <Fact>
    Public Sub X10_key_speaks_the_message_twice_in_a_row()
        OptionsTests.WithX10Screens(Sub(mm, info, sch)
                                        Dim player = SpeakingSheet(sch, mm, "")
                                        Dim adapter = GetType(clsAudioPlayer).GetProperty("m_outputAdapter", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        Dim told = 0
                                        For i = 1 To 2
                                            X10_Event("MTTV", X10KeyState.X10KEY_ON, 1)
                                            Assert.True(WaitFor(Function() player().isPlaying, 30000), $"message {i} not played: {String.Join(" | ", ExceptionList)}")
                                            AddHandler CType(adapter.GetValue(player()), LocalAudioAdapter).MediaInfoChanged, Sub(s, e) Threading.Interlocked.Increment(told)
                                            Assert.True(WaitFor(Function() Not player().isPlaying, 15000), $"message {i} did not end")
                                            Assert.True(WaitFor(Function() told = i, 5000), $"the end of message {i} threw on the playback thread")
                                            X10_Event("MTTV", X10KeyState.X10KEY_OFF, 1)
                                        Next
                                    End Sub)
    End Sub

End Class
