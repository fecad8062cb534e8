Imports System.IO
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' Webcams on the Web screen (frmWeb, frmEditCamProperties, clsCamera, modCamera)
''' against the stand-in camera (stubs/camera, run in the test on a free loopback port).
''' </summary>
Public Class CameraTests
    Implements IDisposable

    ''' <summary>
    ''' Binding flags for private instance members; Invoke adds Public, so it reaches both private
    ''' event handlers and public methods, while Raise uses them alone to reach Control's protected
    ''' On&lt;name&gt; methods.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly m_Server As CameraStub.CameraServer
    Private ReadOnly m_Url As String
    ''' <summary>
    ''' A temporary folder with a unique name for each test instance, used as the camera's history
    ''' folder; the "N" format gives the GUID as 32 hex digits with no dashes.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath, "camtest" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose wrap every test:
    ''' they clear the shared camera, controller, light and window lists and the stored webcam key,
    ''' so no test sees another's state.
    ''' </summary>
    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        deleteRegistryKey("System\WebCam")
        WebCam.Clear()
        SMController.Clear()
        LichtPar.Clear()
        FensterPar.Clear()
        m_Server = New CameraStub.CameraServer With {.Port = CoreTests.freePort(), .User = "cam", .Password = "geheim", .Fps = 10}
        m_Server.Start()
        m_Url = $"http://127.0.0.1:{m_Server.Port}/videostream"
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each c In WebCam : c.StopDevice() : Next
        WebCam.Clear()
        m_Server.Stop()
        ' Click_InLightAndWindowArea_SwitchesAndMoves switches the license to Full; this puts it
        ' back to Demo.
        modSecurity.License.Mode = eLicenseMode.Demo
        SMController.Clear()
        LichtPar.Clear()
        FensterPar.Clear()
        deleteRegistryKey("System\WebCam")
        ' The ?. skips the call in tests that never opened the Web screen.
        RunUi(Sub() public_frmOption?.Dispose())
        public_frmOption = Nothing
        public_frmWeb = Nothing
        ' Errors are ignored, so a file that is still open does not fail the test.
        Try : Directory.Delete(m_Dir, True) : Catch : End Try
    End Sub

    ''' <summary>
    ''' Finds the method by name only, so a missing name gives a NullReferenceException and
    ''' overloads give an AmbiguousMatchException; event handlers are called with sender Nothing and
    ''' EventArgs.Empty.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, name As String, ParamArray args As Object())
        target.GetType.GetMethod(name, Flags Or BindingFlags.Public).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' The method is taken from Control, but invoking it calls any override, so the control's own
    ''' mouse handling runs as it would for a real event.
    ''' </summary>
    Private Shared Sub Raise(ctrl As Control, name As String, arg As EventArgs)
        GetType(Control).GetMethod(name, Flags).Invoke(ctrl, New Object() {arg})
    End Sub

    ''' <summary>
    ''' frmOption is created first and stored in public_frmOption; DoEvents then handles the
    ''' messages from Show before the test drives the form.
    ''' </summary>
    Private Shared Function OpenWeb() As frmWeb
        public_frmOption = New frmOption
        Dim web As New frmWeb With {.ShowInTaskbar = False}
        web.Show()
        Application.DoEvents()
        Return web
    End Function

    ''' <summary>A camera on the stand-in, stored and read back as at the program's start.</summary>
    Private Function LoadCamera(web As frmWeb, timeProg As String) As clsCamera
        ' HistoryInterval 1 makes the history tick come quickly enough for the waits in the
        ' history tests.
        Dim cam As New clsCamera With {.Name = "Garten", .Url = m_Url, .User = "cam", .Pwd = "geheim", .HistoryPath = m_Dir,
                                       .HistoryInterval = 1, .HistoryCount = 100, .TimeProgs = TimeProgListFromString(timeProg)}
        ' The window area spans x 100..200 and y 100..300, and the light area x 220..300 and y
        ' 100..180; the click test picks its points inside these rectangles.
        cam.Fenster.Add(New clsCamera.clWebCamFenster With {.Name = "Fenster1", .Path = New Drawing2D.GraphicsPath})
        cam.Fenster(0).Path.AddRectangle(New Rectangle(100, 100, 100, 200))
        cam.Licht.Add(New clsCamera.clWebCamLicht With {.Name = "Licht1", .Path = New Drawing2D.GraphicsPath})
        cam.Licht(0).Path.AddRectangle(New Rectangle(220, 100, 80, 80))
        WebCam.Add(cam)
        ' The camera is written, the list cleared and the settings read again, so the test uses
        ' the object built from the stored settings rather than the one created here.
        writeRegWebCam()
        WebCam.Clear()
        readRegWebCams()
        ' Selecting the first row makes the Edit, Start and Stop buttons act on this camera.
        web.LV_WebCam.Items(0).Selected = True
        ' Single fails the test unless exactly one camera was read back.
        Return WebCam.Single
    End Function

    ' A webcam added, set up in its dialog (address, login, history, motion compare,
    ' window and light areas), edited and deleted on the Web screen; the settings keep it.
    <Fact>
    Public Sub Webcam_AddEditDelete_StoredAndReadBack()
        RunUi(Sub()
                  ' Window and light parameters with these names let the dialog's combo boxes
                  ' offer "Fenster1" and "Licht1".
                  FensterPar.Add(New clFensterParameter With {.Name = "Fenster1"})
                  LichtPar.Add(New clLichtParameter With {.Name = "Licht1"})
                  Using web = OpenWeb()
                      ' A new camera gets the default name "Kamera 1" and opens its properties
                      ' dialog.
                      Invoke(web, "btn_WebCamAdd_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("Kamera 1", WebCam.Single.Name)
                      Dim dlg = web.CamProperties
                      Assert.True(dlg.Visible)
                      dlg.txt_WebCamName.Text = "Garten"
                      dlg.txt_WebCamHost.Text = m_Url.Substring(7)
                      dlg.txt_WebCamUser.Text = "cam"
                      dlg.txt_WebCamPwd.Text = "geheim"
                      dlg.chk_WebCamHistoryOnOff.Checked = True
                      dlg.txt_WebCamHistoryPath.Text = m_Dir
                      dlg.txt_WebCamHistoryInterval.Text = "5"
                      dlg.txt_WebCamHistoryCount.Text = "20"
                      dlg.chk_WebCamCompare.Checked = True
                      dlg.txt_WebCamCompareLevel.Text = "12"
                      dlg.cbo_WebCamRaum.SelectedIndex = 0
                      dlg.cbo_WebCamFenster.SelectedItem = "Fenster1"
                      Invoke(dlg, "btn_WebCamFensterAdd_Click", Nothing, EventArgs.Empty)
                      dlg.cbo_WebCamLicht.SelectedItem = "Licht1"
                      Invoke(dlg, "btn_WebCamLichtAdd_Click", Nothing, EventArgs.Empty)
                      Invoke(dlg, "btn_Ok_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("Garten", web.LV_WebCam.Items(0).Text)

                      ' The camera list and the list view are emptied and the settings read again,
                      ' so the asserts that follow check only what was stored.
                      WebCam.Clear()
                      web.LV_WebCam.Items.Clear()
                      readRegWebCams()
                      Dim cam = WebCam.Single
                      Assert.Equal({"Garten", m_Url, "cam", "geheim", m_Dir}, {cam.Name, cam.Url, cam.User, cam.Pwd, cam.HistoryPath})
                      Assert.True(cam.HistoryOnOff)
                      Assert.Equal({5, 20}, {cam.HistoryInterval, cam.HistoryCount})
                      Assert.True(cam.CompareOnOff)
                      Assert.Equal(12.0F, cam.CompareLevel)
                      Assert.Equal("Fenster1", cam.Fenster.Single.Name)
                      Assert.Equal(New RectangleF(100, 100, 100, 200), cam.Fenster(0).Path.GetBounds)
                      Assert.Equal("Licht1", cam.Licht.Single.Name)
                      Assert.Equal(New RectangleF(200, 100, 100, 100), cam.Licht(0).Path.GetBounds)
                      ' Turning history off keeps the camera from writing pictures into m_Dir for
                      ' the rest of the test.
                      cam.HistoryOnOff = False

                      ' edit: the selected camera in the dialog, renamed
                      web.LV_WebCam.Items(0).Selected = True
                      Invoke(web, "btn_WebCamEdit_Click", Nothing, EventArgs.Empty)
                      ' Edit opens the dialog on the same camera object, not on a copy.
                      Assert.Same(cam, web.CamProperties.Cam)
                      web.CamProperties.txt_WebCamName.Text = "Hof"
                      Invoke(web.CamProperties, "btn_Ok_Click", Nothing, EventArgs.Empty)
                      ' The renamed camera is stored under the subkey of its index, 0.
                      Assert.Equal("Hof", readRegistryValue(Of String)("System\WebCam\0", "Name", ""))

                      ' delete, confirmed
                      Dim ok As New Timer With {.Interval = 200}
                      AddHandler ok.Tick, Sub() Answer("OK")
                      ok.Start()
                      Invoke(web, "btn_WebCamDelete_Click", Nothing, EventArgs.Empty)
                      ' Stopping the timer keeps it from answering a later dialog.
                      ok.Stop()
                      Assert.Empty(WebCam)
                      Assert.Empty(web.LV_WebCam.Items)
                      ' The default -1 tells a missing Count apart from a stored 0.
                      Assert.Equal(0, readRegistryValue(Of Integer)("System\WebCam", "Count", -1))
                  End Using
              End Sub)
    End Sub

    ' Start shows the stand-in's stream (login checked), Stop ends it; stopped, the
    ' history tick fetches a snapshot instead.
    <Fact>
    Public Sub Camera_StartStop_FramesAndSnapshot()
        RunUi(Sub()
                  Using web = OpenWeb()
                      ' "0;1439;0;6|" is minute 0 to 1439 on days 0 to 6, which is the whole week,
                      ' so the time program never blocks this test.
                      Dim cam = LoadCamera(web, "0;1439;0;6|")
                      Invoke(web, "btn_WebCamStart_Click", Nothing, EventArgs.Empty)
                      Assert.True(WaitFor(Function() cam.getImage IsNot Nothing, 10000))
                      Assert.True(cam.isRunning)
                      Assert.Equal(New Size(320, 240), cam.getImage.Size)
                      ' a later frame releases this one (a disposed image has no size to read)
                      Dim first = cam.getImage
                      ' A GDI+ image throws ArgumentException on Width once it is disposed; a live
                      ' image never has a negative width, so the wait ends only when a later frame
                      ' has freed the first one.
                      Assert.True(WaitFor(Function()
                                              Try
                                                  Return first.Width < 0
                                              Catch ex As ArgumentException
                                                  Return True
                                              End Try
                                          End Function, 10000))

                      Invoke(web, "btn_WebCamStop_Click", Nothing, EventArgs.Empty)
                      Assert.True(WaitFor(Function() Not cam.isRunning, 5000))
                      Assert.Null(cam.getImage)

                      ' The history tick handler is called directly instead of waiting for its
                      ' interval.
                      Invoke(cam, "m_TimerHistory_Tick", Nothing, EventArgs.Empty)
                      Assert.True(WaitFor(Function() cam.getImage IsNot Nothing, 10000))
                      Assert.Equal(New Size(320, 240), cam.getImage.Size)
                  End Using
              End Sub)
    End Sub

    ' With motion compare on, within its time program the camera saves changing pictures to its
    ' history folder and motion switches the sensor of its name on, a still picture off; outside
    ' it saves none.
    <Fact>
    Public Sub History_WithinTimeProgram_MotionSetsSensor()
        RunUi(Sub()
                  Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", 80, True)
                  ' The sensor has the camera's name, "Garten", which is how motion finds the
                  ' sensor to set.
                  ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "Garten", .Port = 1, .Funktion = eSensorFunktion.Digital, .Controller = ctrl})
                  SMController.Add(ctrl)
                  Dim sensor = ctrl.Sensor(0)
                  Using web = OpenWeb()
                      Dim cam = LoadCamera(web, "0;1439;0;6|")
                      cam.CompareOnOff = True
                      cam.HistoryOnOff = True
                      ' History files end in the camera name plus ".jpeg"; the wait needs both a
                      ' file and the sensor set to 1.
                      Assert.True(WaitFor(Function() Directory.GetFiles(m_Dir, "*Garten.jpeg").Length > 0 AndAlso sensor.Value = 1, 15000))
                      m_Server.Moving = False
                      Assert.True(WaitFor(Function() sensor.Value = 0, 10000))

                      m_Server.Moving = True
                      ' The program leaves out the current time: before noon it covers minutes
                      ' 1380..1439 (from 23:00), otherwise minutes 0..60; at 09:30 (minute 570),
                      ' for example, the first program is chosen and 570 lies outside it.
                      cam.TimeProgs = TimeProgListFromString(If(Now.Hour < 12, "1380;1439;0;6|", "0;60;0;6|"))
                      ' The folder is emptied so that only pictures saved under the new program
                      ' would count.
                      For Each f In Directory.GetFiles(m_Dir) : File.Delete(f) : Next
                      Pump(3000)
                      Assert.Empty(Directory.GetFiles(m_Dir))
                      cam.HistoryOnOff = False

                      ' motion in the lower part of the picture counts too
                      Using still As New Bitmap(320, 240, Imaging.PixelFormat.Format24bppRgb), moved As New Bitmap(320, 240, Imaging.PixelFormat.Format24bppRgb)
                          ' The yellow square spans y 150..230 of the 240 rows, all in the lower
                          ' part of the picture.
                          Using g = Graphics.FromImage(moved) : g.FillRectangle(Brushes.Yellow, 120, 150, 80, 80) : End Using
                          Assert.True(modTools.FastBitmapCompare(still, moved) > cam.CompareLevel)
                      End Using
                  End Using
              End Sub)
    End Sub

    ' Outside edit mode a click in a light's area switches that light, a drag in a
    ' window's area moves its blind to the dragged height.
    <Fact>
    Public Sub Click_InLightAndWindowArea_SwitchesAndMoves()
        ' The test board records each request it receives; its port is given to the controller
        ' below.
        Using board As New TestBoard With {.Answer = ""}
            RunUi(Sub()
                      Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", board.Port, True)
                      ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
                      ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "M1", .Port = 5, .Funktion = eAktorFunktion.Motor, .Controller = ctrl})
                      SMController.Add(ctrl)
                      ' The parameters link Licht1 to actor L1 and Fenster1 to motor M1, matching
                      ' the area names that LoadCamera gives the camera.
                      LichtPar.Add(New clLichtParameter With {.Name = "Licht1", .Aktor = "L1"})
                      FensterPar.Add(New clFensterParameter With {.Name = "Fenster1", .Motor = "M1", .hasMotor = True})
                      Using web = OpenWeb()
                          Dim pb = LoadCamera(web, "0;1439;0;6|").PicBox
                          ' Dispose puts the license back to Demo.
                          modSecurity.License.Mode = eLicenseMode.Full
                          ' The point (250,150) lies inside the light rectangle (x 220..300) and
                          ' right of the window rectangle (x 100..200), so only the light is hit.
                          Raise(pb, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 250, 150, 0))
                          Raise(pb, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 250, 150, 0))
                          Assert.True(WaitFor(Function() board.Requests.Count = 1, 5000))
                          Assert.StartsWith("/OutPortState", board.Requests(0))
                          Assert.Contains("""State"":true", board.Requests(0))

                          ' The drag runs from y 120 to y 200 inside the window rectangle, which
                          ' spans y 100..300; 200 is half its height down, matching the expected
                          ' position of 50.
                          Raise(pb, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 150, 120, 0))
                          Raise(pb, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 150, 200, 0))
                          Raise(pb, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 150, 200, 0))
                          Assert.True(WaitFor(Function() board.Requests.Count = 2, 5000))
                          Assert.StartsWith("/MotorPos", board.Requests(1))
                          Assert.Contains("""Position"":50", board.Requests(1))

                          ' editing: a drag moves only the first of two overlapping windows
                          Dim cam = WebCam.Single
                          ' Fenster2 spans 150..250 on both axes, so (175,175) lies in both
                          ' windows.
                          cam.Fenster.Add(New clsCamera.clWebCamFenster With {.Name = "Fenster2", .Path = New Drawing2D.GraphicsPath})
                          cam.Fenster(1).Path.AddRectangle(New Rectangle(150, 150, 100, 100))
                          cam.EditMode = True
                          ' The drag moves by +10 on each axis; only Fenster(0) should shift, from
                          ' 100,100 to 110,110.
                          Raise(pb, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 175, 175, 0))
                          Raise(pb, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 185, 185, 0))
                          Raise(pb, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 185, 185, 0))
                          Assert.Equal(New RectangleF(110, 110, 100, 200), cam.Fenster(0).Path.GetBounds)
                          Assert.Equal(New RectangleF(150, 150, 100, 100), cam.Fenster(1).Path.GetBounds)
                      End Using
                  End Sub)
        End Using
    End Sub

    ' Motion compare and history switched on in the camera's dialog keep the moving pictures
    ' in the history folder.
    <Fact>
    Public Sub History_CompareSwitchedOnInTheDialog_SavesMotion()
        RunUi(Sub()
                  Using web = OpenWeb()
                      Dim cam = LoadCamera(web, "0;1439;0;6|")
                      ' Edit acts on the camera that LoadCamera selected.
                      Invoke(web, "btn_WebCamEdit_Click", Nothing, EventArgs.Empty)
                      web.CamProperties.chk_WebCamHistoryOnOff.Checked = True
                      web.CamProperties.chk_WebCamCompare.Checked = True
                      Invoke(web.CamProperties, "btn_Ok_Click", Nothing, EventArgs.Empty)
                      ' With the history interval of 1 from LoadCamera, a motion picture should
                      ' appear within the 15 seconds.
                      Assert.True(WaitFor(Function() Directory.GetFiles(m_Dir, "*Garten.jpeg").Length > 0, 15000))
                      cam.HistoryOnOff = False
                  End Using
              End Sub)
    End Sub

End Class
