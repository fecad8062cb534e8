Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Reflection
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' The built-in web server (modWebServer) on a free loopback port — login page, refused
''' and accepted login, menu page, logout, the script poll and a setValue request; the switch and
''' access timeout, web users and request log of frmWeb; Google Home SYNC, QUERY and EXECUTE.
''' </summary>
<Collection("HouseGlobals")>
Public Class WebServerTests
    Implements IDisposable

    ''' <summary>
    ''' Free loopback port from CoreTests.freePort, used both for the server's WebPort and for the
    ''' client's base address, so each test instance gets a port of its own.
    ''' </summary>
    Private ReadOnly m_port As Integer
    ''' <summary>
    ''' The WebPort and Prefix values found before the test, put back at the end of Dispose.
    ''' </summary>
    Private ReadOnly m_oldPort As Integer
    Private ReadOnly m_oldPrefix As String
    Private ReadOnly m_client As HttpClient
    ''' <summary>
    ''' These three initializers run before the constructor body, so m_oldFilePath holds
    ''' HttpFilePath as it was before the constructor points it at the Script folder.
    ''' </summary>
    Private ReadOnly m_oldReady As Boolean = SystemReady
    Private ReadOnly m_oldTimeOut As Integer = WebAccessTimeOut
    Private ReadOnly m_oldFilePath As String = HttpFilePath

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets a freshly started server, a
    ''' single web user and a new client, and Dispose undoes all of it afterwards.
    ''' </summary>
    Public Sub New()
        m_port = CoreTests.freePort()

        m_oldPort = CommonTools.modGlobal.WebPort
        m_oldPrefix = CommonTools.modGlobal.Prefix
        CommonTools.modGlobal.WebPort = m_port
        CommonTools.modGlobal.Prefix = "127.0.0.1"
        ' The web files are copied to the test's output as to the program's (setAppSourcePath).
        HttpFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Script")

        SystemBoot = False
        ' Saving is switched on, so the tests that edit users on the Web screen write to the
        ' registry; Dispose deletes the WebServer key again.
        SaveSettingsEnabled = True
        WebUser.Clear()
        ' The one user the tests log in with; MenuId Wetter is why the first page after login
        ' links Wetter.css.
        WebUser.Add(New tWebUser With {.Name = "anna", .PWD = "geheim", .MenuId = eModule.Wetter})

        ' WebServerStart reports success as an empty string; any other text is shown as the
        ' failure message.
        Assert.Equal("", WebServerStart())
        ' The 30 second timeout bounds every blocking .Result call in the tests, so a server that
        ' never answers fails the test instead of hanging it.
        m_client = New HttpClient With {.BaseAddress = New Uri($"http://127.0.0.1:{m_port}/"),
                                        .Timeout = TimeSpan.FromSeconds(30)}
    End Sub

    ''' <summary>
    ''' License mode goes back to Demo because several tests switch to Full. The global lists the
    ''' tests fill are emptied, and the saved globals are restored. The client is disposed before
    ''' the server is stopped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        m_client.Dispose()
        WebServerStop()
        WebUser.Clear()
        SMController.Clear()
        FensterPar.Clear()
        LichtPar.Clear()
        public_frmWeb = Nothing
        SystemReady = m_oldReady
        WebAccessTimeOut = m_oldTimeOut
        HttpFilePath = m_oldFilePath
        deleteRegistryKey("WebServer")
        CommonTools.modGlobal.WebPort = m_oldPort
        CommonTools.modGlobal.Prefix = m_oldPrefix
    End Sub

    ''' <summary>
    ''' Blocks on .Result; GetStringAsync throws on a status other than success, which
    ''' SwitchStopsAndStartsServer relies on once the server is stopped.
    ''' </summary>
    Private Function GetText(path As String) As String
        Return m_client.GetStringAsync(path).Result
    End Function

    ''' <summary>
    ''' Posts the login form to "?login" through the shared m_client. The tests show that later
    ''' requests on this same client are then answered as logged in, until logout or timeout.
    ''' </summary>
    Private Function Login(name As String, pwd As String) As HttpResponseMessage
        Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"login", name}, {"pwd", pwd}, {"ConType", "none"}})
        Return m_client.PostAsync("?login", form).Result
    End Function

    <Fact>
    Public Sub LoginPageComesBack()
        ' With no login, the root path answers with the login page, which has a password field.
        Dim page As String = GetText("")
        Assert.StartsWith("<!DOCTYPE html", page)
        Assert.Contains("Bitte Anmelden", page)
        Assert.Contains("name='pwd'", page)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Dim response As HttpResponseMessage = Login("anna", "falsch")
        ' A refused login answers 401 and still returns the login page as its body.
        Assert.Equal(HttpStatusCode.Unauthorized, response.StatusCode)
        Assert.Contains("Bitte Anmelden", response.Content.ReadAsStringAsync().Result)
        ' Still no session: the poll of a page script gets the login page.
        Assert.StartsWith("<!DOCTYPE html", GetText("getChangedPar"))
    End Sub

    <Fact>
    Public Sub RightPasswordGetsMainPageWithMenu()
        ' Demo links the static Demo pages: the menu links are reached behind the licence check.
        modSecurity.License.Mode = eLicenseMode.Full
        Dim response As HttpResponseMessage = Login("anna", "geheim")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim page As String = response.Content.ReadAsStringAsync().Result
        Assert.Contains("TopMenuDiv", page)
        ' The main page links the menu entries as ?MenuID?n; index 0 is the Wetter page of the
        ' user's MenuId.
        Assert.Contains("?MenuID?0", page)
        Assert.Contains("Wetter.css", page)
        Assert.DoesNotContain("Bitte Anmelden", page)

        ' Another menu page, its style sheet and script.
        page = GetText("?MenuID?1")
        Assert.Contains("Heiz.css", page)
        Assert.Equal(CInt(eModule.Heizung), WebUser(0).MenuId)
        Assert.Contains("{", GetText("Global.css"))
        Assert.Contains("function readParameter()", GetText("ScriptGlobal.js"))

        ' The first poll reports every value.
        Assert.Contains("TempA_", GetText("getChangedPar"))

        ' Logout ends the session.
        Assert.Contains("Bitte Anmelden", GetText("?Logout"))
        Assert.StartsWith("<!DOCTYPE html", GetText("getChangedPar"))
    End Sub

    ' Demo: every menu link of the main page answers with its static Demo page.
    <Fact>
    Public Sub DemoMenuLinksAnswerTheirDemoPages()
        ' The license is still Demo here, as set by default and by Dispose.
        Dim page As String = Login("anna", "geheim").Content.ReadAsStringAsync().Result
        ' Group 1 is the file name and group 2 its single digit. For example, href='Demo3.html'
        ' gives "Demo3.html" and 3, and WebSite(3).Name must appear in that page.
        Dim links = Text.RegularExpressions.Regex.Matches(page, "href='(Demo(\d)\.html)'")
        ' There is one Demo link per WebSite entry.
        Assert.Equal(WebSite.Length, links.Count)
        For Each link As Text.RegularExpressions.Match In links
            Dim response As HttpResponseMessage = m_client.GetAsync(link.Groups(1).Value).Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Dim demo As String = response.Content.ReadAsStringAsync().Result
            Assert.Contains(WebSite(CInt(link.Groups(2).Value)).Name, demo)
            Assert.Contains("Demoversion", demo)
        Next
    End Sub

    ' Behind the licence: the switch (off and on), banner, icon, tool and light images of the pages
    ' come back, and a click on a light's switch (the request switchOnOff sends) reaches its board.
    <Fact>
    Public Sub PageImagesComeBack_LightSwitchReachesBoard()
        modSecurity.License.Mode = eLicenseMode.Full
        ' The TestBoard stands in for the controller board; the Answer it gives is empty, and it
        ' records each request it receives for Saw and Requests.
        Using board As New TestBoard With {.Answer = ""}
            Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", board.Port, True)
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
            SMController.Add(ctrl)
            ' The light is bound to actor L1, port 3 of Ctrl1; its index 0 in LichtPar is the 0 in
            ' the setValue request below.
            LichtPar.Add(New clLichtParameter With {.Name = "Stehlampe", .Aktor = "L1"})
            Dim page As String = Login("anna", "geheim").Content.ReadAsStringAsync().Result
            Assert.Contains("panorama2.jpg", page)
            For Each image In {"OnOff1.png", "OnOff2.png", "panorama2.jpg", "icon.png", "Werkzeug.png", "LichtOn.png", "LichtOff.png"}
                Dim response As HttpResponseMessage = m_client.GetAsync(image).Result
                Assert.Equal(HttpStatusCode.OK, response.StatusCode)
                ' Each image must come back with an image/ media type, not just any OK answer.
                Assert.StartsWith("image/", response.Content.Headers.ContentType.MediaType)
            Next
            ' The request names the list (Licht), index 0, field LiOn and the new value. The board
            ' must then receive /OutPortState with State true.
            GetText("setValue_Licht_0_LiOn_true")
            Assert.True(board.Saw("/OutPortState", """State"":true"))
        End Using
    End Sub

    ' The house page's data script holds every room, window and light of a house whose
    ' room has no sensor of its name (the power sensor has a name of its own) and whose light's
    ' sensor of its name has no tariff; a window that never moved has an empty event log.
    <Fact>
    Public Sub HouseScriptHoldsRoomsWindowsLights_WithOtherSensorNames()
        ' The current form references are saved here and restored in Finally. The UI thread takes
        ' the single frmHaus and frmDiagramm from mainForms.
        Dim oldHaus As frmHaus = public_frmHaus, oldDiagramm As frmDiagramm = public_frmDiagramm
        RunUi(Sub()
                  public_frmHaus = mainForms.OfType(Of frmHaus).Single
                  public_frmDiagramm = mainForms.OfType(Of frmDiagramm).Single
              End Sub)
        ' Port 80 is never contacted in this test; the controller only carries the two sensors.
        Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", 80, True)
        ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "Strom WZ", .Funktion = eSensorFunktion.Power, .Tarif = ePowerTarif.Tarif2, .Controller = ctrl})
        ctrl.Sensor.Add(New clDalmeRex_Sensor With {.Name = "Stehlampe", .Funktion = eSensorFunktion.Power, .Controller = ctrl})
        SMController.Add(ctrl)
        RaumPar.Clear()
        Dim room As New clRaumParameter("Wohnzimmer")
        ' The room's power sensor "Strom WZ" does not share the room's name, while "Stehlampe" is
        ' a sensor sharing the light's name but without a Tarif. These are the cases the script
        ' must cope with.
        room.Power.Sensor = "Strom WZ"
        RaumPar.Add(room)
        FensterPar.Add(New clFensterParameter With {.Name = "Fenster WZ", .Raum = "Wohnzimmer"})
        LichtPar.Add(New clLichtParameter With {.Name = "Stehlampe", .Raum = "Wohnzimmer", .Aktor = "L1"})
        Try
            Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
            Dim script As String = GetText("ScriptHausParameter.js")
            Assert.Contains("RaumPar[0] = {Name:'Wohnzimmer'", script)
            Assert.Contains("FensterPar[0] = {Name:'Fenster WZ',Raum:'Wohnzimmer'", script)
            ' LiOn is false because the light was never switched on.
            Assert.Contains("LichtPar[0] = {Name:'Stehlampe',Raum:'Wohnzimmer',LiOn:false", script)
        Finally
            RaumPar.Clear()
            public_frmHaus = oldHaus
            public_frmDiagramm = oldDiagramm
        End Try
    End Sub

    ' The house page's data script, and the camera page's, keep a room, window, light or plan
    ' object name with an apostrophe inside its JS string.
    <Fact>
    Public Sub HouseScriptQuotesNames()
        Dim oldHaus As frmHaus = public_frmHaus, oldDiagramm As frmDiagramm = public_frmDiagramm
        ' A plan object of the house editor whose name has an apostrophe. Its path is a line from
        ' (200,300) to (280,300).
        Dim go As New csGrafikEditor.tGrafikObject With {.Name = "Kinder's Fenster"}
        go.Path.AddLines({New PointF(200, 300), New PointF(280, 300)})
        RunUi(Sub()
                  public_frmHaus = mainForms.OfType(Of frmHaus).Single
                  public_frmDiagramm = mainForms.OfType(Of frmDiagramm).Single
                  ' It is added to the first object list of the editor on the UI thread, because
                  ' the editor belongs to a form.
                  public_frmHaus.csHausEditor.GrafikObjects(0).Add(go)
              End Sub)
        RaumPar.Clear()
        RaumPar.Add(New clRaumParameter("Kinder's Zimmer"))
        FensterPar.Add(New clFensterParameter With {.Name = "Kinder's Fenster", .Raum = "Kinder's Zimmer"})
        LichtPar.Add(New clLichtParameter With {.Name = "Kinder's Lampe", .Raum = "Kinder's Zimmer"})
        Try
            Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
            Dim script As String = GetText("ScriptHausParameter.js")
            ' Each apostrophe must come out as \' so the single-quoted JS string stays intact.
            Assert.Contains("= {Name:'Kinder\'s Fenster',ObjType:", script)
            Assert.Contains("RaumPar[0] = {Name:'Kinder\'s Zimmer',", script)
            Assert.Contains("FensterPar[0] = {Name:'Kinder\'s Fenster',Raum:'Kinder\'s Zimmer',", script)
            Assert.Contains("LichtPar[0] = {Name:'Kinder\'s Lampe',Raum:'Kinder\'s Zimmer',", script)
            script = GetText("ScriptWebCam.js")
            Assert.Contains("LichtPar[0] = {Name:'Kinder\'s Lampe',", script)
            Assert.Contains("FensterPar[0] = {Name:'Kinder\'s Fenster',", script)
        Finally
            RaumPar.Clear()
            ' The object is removed and the forms are restored on the UI thread, even when an
            ' assertion failed.
            RunUi(Sub()
                      public_frmHaus.csHausEditor.GrafikObjects(0).Remove(go)
                      public_frmHaus = oldHaus
                      public_frmDiagramm = oldDiagramm
                  End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub SetValueSwitchesTheRoomTimeProgram()
        RaumPar.Clear()
        ' The room starts with its time program switched off, so the setValue below must change
        ' it.
        RaumPar.Add(New clRaumParameter("Küche") With {.TimeControlOnOff = False})
        Try
            Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
            ' List Raum, index 0, field TcOn, value true: this should set TimeControlOnOff of
            ' RaumPar(0).
            GetText("setValue_Raum_0_TcOn_true")
            Assert.True(RaumPar(0).TimeControlOnOff)
            ' The test pins the result of this request: exactly one program, with StartDay 1,
            ' StartTime 480 and EndTime 660.
            GetText("setTimeProg_Raum_0_1920-2100")
            Assert.Single(RaumPar(0).TimeProgs)
            Assert.Equal(1, RaumPar(0).TimeProgs(0).StartDay)
            Assert.Equal(480, RaumPar(0).TimeProgs(0).StartTime)
            Assert.Equal(660, RaumPar(0).TimeProgs(0).EndTime)
        Finally
            RaumPar.Clear()
        End Try
    End Sub

    ' The pages' slider script, run by node on two handles: one dragged 56 px (10..30 in 0.5 steps
    ' over 113 px gives 19.5), then a click on the other that lets go without moving reports and
    ' keeps that handle's own value.
    <Fact>
    Public Sub SliderClickWithoutMoveKeepsItsValue()
        Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
        ' The port in the file name keeps temp scripts of different test instances apart.
        Dim js As String = Path.Combine(Path.GetTempPath(), $"slider-{m_port}.js")
        ' The served slider script runs outside a browser. SliderAttrib, isMobil and
        ' SliderChangeEvent are stubbed, and so is a document whose getElementById returns fake
        ' handles with clientWidth 50 in a parent of clientWidth 175. Temp is dragged from clientX
        ' 100 to 156, which is 56 px. Licht is pressed and released at 100 without moving, so it
        ' must report and keep its own 40.
        File.WriteAllText(js, GetText("ScriptSlider.js") & vbLf &
            "var SliderAttrib=[{Name:'Temp',Ext:'°C',Min:10,Max:30,Dif:0.5,Val:21.5},{Name:'Licht',Ext:'%',Min:0,Max:100,Dif:1,Val:40}];" & vbLf &
            "var out=[];function isMobil(){return false;} function SliderChangeEvent(n,v){out.push(n+' '+v);}" & vbLf &
            "function handle(id){return {id:id,className:'Slider',title:'',style:{left:'0px'},clientWidth:50,parentNode:{className:'SliderDiv',clientWidth:175}};}" & vbLf &
            "var handles={Temp:handle('Temp'),Licht:handle('Licht')};" & vbLf &
            "var document={getElementById:function(id){return handles[id];}};" & vbLf &
            "SliderMouseDown({target:handles.Temp,clientX:100});SliderMouseMove({clientX:156});SliderMouseUp();" & vbLf &
            "SliderMouseDown({target:handles.Licht,clientX:100});SliderMouseUp();" & vbLf &
            "console.log(out.join(',')+'|'+SliderAttrib[0].Val+','+SliderAttrib[1].Val);")
        Try
            ' This needs node on the PATH. Standard output is read asynchronously before
            ' WaitForExit, so a full output pipe cannot stall the process.
            Using p As Process = Process.Start(New ProcessStartInfo("node", $"""{js}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim output As Task(Of String) = p.StandardOutput.ReadToEndAsync()
                Assert.True(p.WaitForExit(30000), "node did not end")
                Assert.Equal("Temp 19.5,Licht 40|19.5,40", output.Result.Trim())
            End Using
        Finally
            ' The temp script is deleted even when node fails or the assertion does not hold.
            File.Delete(js)
        End Try
    End Sub

    ' The Schaltplan page's data script keeps a sheet, window, contact or light name with an
    ' apostrophe inside its JS string; a record the page saves reads back a text with a comma and
    ' an apostrophe and '&' (placeUml writes them %apos% and %amp%).
    <Fact>
    Public Sub SchaltplanScriptQuotesNames_SavedRecordReadsBack()
        Dim oldSchaltplan As frmSchaltplan = public_frmSchaltplan
        ' The sheet is added to the Schaltplan editor on the UI thread and removed again in
        ' Finally.
        Dim sheet As New modSchaltplan.clSheet("Hof's Seite")
        RunUi(Sub()
                  public_frmSchaltplan = mainForms.OfType(Of frmSchaltplan).Single
                  public_frmSchaltplan.csSchaltplanEditor.Sheets.Add(sheet)
              End Sub)
        FensterPar.Add(New clFensterParameter With {.Name = "Kinder's Fenster", .Sensor = "Kinder's Kontakt"})
        LichtPar.Add(New clLichtParameter With {.Name = "Oma's Lampe", .Aktor = "L1"})
        Try
            Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
            Dim script As String = GetText("ScriptSchaltplanParameter.js")
            Assert.Contains("={name:'Hof\'s Seite',", script)
            Assert.Contains("FensterPar[0] = {Name:'Kinder\'s Fenster',Sensor:'Kinder\'s Kontakt',", script)
            Assert.Contains("LichtPar[0] = {Name:'Oma\'s Lampe',Aktor:'L1',", script)
            ' parseWebObject is private and shared, so it is reached through reflection.
            Dim parse = GetType(modWebServer).GetMethod("parseWebObject", BindingFlags.NonPublic Or BindingFlags.Static)
            ' Worked case: the text is quoted, so its comma stays inside it. %amp% becomes & and
            ' %apos% becomes ', giving "Flur, Bad & Oma's", and x comes back as the string "10".
            Dim record = CType(parse.Invoke(Nothing, {"{text:'Flur, Bad %amp% Oma%apos%s',x:10}"}), Dictionary(Of String, String))
            Assert.Equal("Flur, Bad & Oma's", record("text"))
            Assert.Equal("10", record("x"))
        Finally
            RunUi(Sub()
                      public_frmSchaltplan.csSchaltplanEditor.Sheets.Remove(sheet)
                      public_frmSchaltplan = oldSchaltplan
                  End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub GoogleSyncListsThePublishedLights()
        LichtPar.Clear()
        ' One light is published and one is not; SYNC must list only the published one, typed as
        ' LIGHT.
        LichtPar.Add(New clLichtParameter With {.Name = "Stehlampe", .Raum = "Wohnen", .isPublic = True})
        LichtPar.Add(New clLichtParameter With {.Name = "Kellerlicht", .Raum = "Keller", .isPublic = False})
        Try
            ' The SYNC request needs no login: it is posted straight to smarthome on the same
            ' client.
            Dim body As New StringContent("{""requestId"":""r1"",""inputs"":[{""intent"":""action.devices.SYNC""}]}", System.Text.Encoding.UTF8, "application/json")
            Dim response As HttpResponseMessage = m_client.PostAsync("smarthome", body).Result
            Dim json As String = response.Content.ReadAsStringAsync().Result
            Assert.Contains("Stehlampe", json)
            Assert.Contains("action.devices.types.LIGHT", json)
            Assert.DoesNotContain("Kellerlicht", json)
        Finally
            LichtPar.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' The form is created and shown without a taskbar entry, and DoEvents lets pending messages
    ''' run before it is used. The callers call this inside RunUi and dispose the form through
    ''' Using.
    ''' </summary>
    Private Shared Function OpenWeb() As frmWeb
        Dim web As New frmWeb With {.ShowInTaskbar = False}
        web.Show()
        Application.DoEvents()
        Return web
    End Function

    ' The switch on the Web screen stops and starts the server; a session left longer than
    ' the access timeout set on the screen gets the login page again.
    <Fact>
    Public Sub SwitchStopsAndStartsServer_TimeoutEndsSession()
        RunUi(Sub()
                  Using web = OpenWeb()
                      ' The switch is set on and then off, so the server, already started in the
                      ' constructor, ends up stopped by the switch.
                      web.csOnOff_WebServer.Value = True
                      web.csOnOff_WebServer.Value = False
                      ' With the server stopped, the request fails. .Result wraps the error in an
                      ' AggregateException, which ThrowsAny accepts.
                      Assert.ThrowsAny(Of Exception)(Sub() GetText(""))
                      web.csOnOff_WebServer.Value = True
                      Assert.StartsWith("<!DOCTYPE html", GetText(""))

                      SystemReady = True
                      ' The access timeout is set to 1 minute.
                      web.csUpDownWebTimeOut.Value = 1
                      Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
                      Assert.DoesNotContain("Bitte Anmelden", GetText("getChangedPar"))
                      ' WebSessions is private and shared, so it is read through reflection as a
                      ' plain IDictionary. LastAccess on its values is then set late-bound.
                      Dim sessions = CType(GetType(modWebServer).GetField("WebSessions", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IDictionary)
                      ' Every session is made 2 minutes old. That is more than the 1 minute
                      ' timeout, so the next poll must get the login page instead of values.
                      For Each s In sessions.Values : s.LastAccess = Now.AddMinutes(-2) : Next
                      Assert.Contains("Bitte Anmelden", GetText("getChangedPar"))
                  End Using
              End Sub)
    End Sub

    ' Web users added, edited and deleted on the Web screen are kept in the settings with
    ' the password encrypted (the access timeout kept beside them); the request log is saved to a file.
    <Fact>
    Public Sub WebUsersAddEditDelete_Stored_RequestLogSaved()
        RunUi(Sub()
                  Using web = OpenWeb()
                      SystemReady = True
                      web.csUpDownWebTimeOut.Value = 7
                      WebUser.Clear()
                      web.btn_WebUserAdd.PerformClick()
                      web.txt_WebUserName.Text = "bert" : web.txt_WebUserPwd.Text = "pw1" : web.txt_WebUserPwd2.Text = "pw1"
                      web.btn_WebUserAddOk.PerformClick()
                      ' The first user saved sits under WebServer\Users\0. Its stored password
                      ' must be neither empty nor the plain text, yet readRegWebServer returns
                      ' pw1.
                      Dim stored = readRegistryValue(Of String)("WebServer\Users\0", "Password", "")
                      Assert.NotEqual("", stored)
                      Assert.NotEqual("pw1", stored)
                      WebUser.Clear() : WebAccessTimeOut = 0
                      readRegWebServer()
                      Assert.Equal("pw1", WebUser.Single(Function(u) u.Name = "bert").PWD)
                      Assert.Equal(7, WebAccessTimeOut)

                      web.lst_WebUser.SelectedIndex = 0
                      web.btn_WebUserEdit.PerformClick()
                      web.txt_WebUserPwd.Text = "pw2" : web.txt_WebUserPwd2.Text = "pw2"
                      web.btn_WebUserAddOk.PerformClick()
                      WebUser.Clear()
                      readRegWebServer()
                      Assert.Equal("pw2", WebUser.Single.PWD)
                      ' The running server accepts the edited password, so the reloaded WebUser
                      ' list is what logins are checked against.
                      Assert.Equal(HttpStatusCode.OK, Login("bert", "pw2").StatusCode)
                      ' renaming a user to another user's name is refused: no two users of one name
                      web.btn_WebUserAdd.PerformClick()
                      web.txt_WebUserName.Text = "carl" : web.txt_WebUserPwd.Text = "pw3" : web.txt_WebUserPwd2.Text = "pw3"
                      web.btn_WebUserAddOk.PerformClick()
                      web.lst_WebUser.SelectedIndex = 1
                      web.btn_WebUserEdit.PerformClick()
                      web.txt_WebUserName.Text = "bert"
                      ' Refusing the duplicate name opens a modal message; this timer answers it
                      ' with OK after 200 ms, because PerformClick does not return while the
                      ' message is open.
                      Dim ok As New Timer With {.Interval = 200}
                      AddHandler ok.Tick, Sub() TestUi.Answer("OK")
                      ok.Start() : web.btn_WebUserAddOk.PerformClick() : ok.Stop()
                      ' Cancel leaves the edit dialog, so the refused rename changes nothing: the
                      ' names stay bert and carl.
                      web.btn_WebUserAddCancel.PerformClick()
                      Assert.Equal({"bert", "carl"}, WebUser.Select(Function(u) u.Name))
                      web.lst_WebUser.SelectedIndex = 1
                      ' carl at index 1 is deleted first, then bert at index 0, after which the
                      ' settings hold no user.
                      web.btn_WebUserDelete.PerformClick()

                      web.lst_WebUser.SelectedIndex = 0
                      web.btn_WebUserDelete.PerformClick()
                      WebUser.Clear()
                      readRegWebServer()
                      Assert.Empty(WebUser)

                      ' The request log shows the "Anmeldung: bert" line from the login above;
                      ' WaitFor allows for it arriving later.
                      Assert.True(WaitFor(Function() web.lst_WebRequests.Text.Contains("Anmeldung: bert")))
                      Dim file = Path.Combine(Path.GetTempPath, $"web{Guid.NewGuid:N}.log")
                      ' The timer fills in the save dialog with the temp file name. The double
                      ' click opens that dialog, which blocks until it is answered.
                      Dim answer As New Timer With {.Interval = 200}
                      AddHandler answer.Tick, Sub() AnswerSaveDialog(file)
                      answer.Start()
                      ' OnDoubleClick is protected, so it is raised on the request list through
                      ' reflection; its handler saves the log.
                      GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(web.lst_WebRequests, {EventArgs.Empty})
                      answer.Stop()
                      Try
                          Assert.Contains("Anmeldung: bert", IO.File.ReadAllText(file))
                      Finally
                          IO.File.Delete(file)
                      End Try
                  End Using
              End Sub)
    End Sub

    ''' <summary>
    ''' Doubled braces are literal braces in the interpolated string. For example, intent QUERY and
    ''' payload {"devices":[...]} give
    ''' {"requestId":"r1","inputs":[{"intent":"action.devices.QUERY","payload":{"devices":[...]}}]}.
    ''' </summary>
    Private Function Google(intent As String, payload As String) As String
        Dim body As New StringContent($"{{""requestId"":""r1"",""inputs"":[{{""intent"":""action.devices.{intent}"",""payload"":{payload}}}]}}", System.Text.Encoding.UTF8, "application/json")
        Return m_client.PostAsync("smarthome", body).Result.Content.ReadAsStringAsync().Result
    End Function

    ' QUERY reports the published light's and blind's states, EXECUTE OnOff and OpenClose
    ' reach their actors' board (on 127.0.0.2, behind the licence check).
    <Fact>
    Public Sub GoogleQueryReportsStates_ExecuteSwitches()
        Using board As New TestBoard With {.Answer = ""}
            Dim ctrl As New clSMController("Ctrl1", "127.0.0.2", board.Port, True)
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L1", .Port = 3, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "M1", .Port = 5, .Funktion = eAktorFunktion.Motor, .Controller = ctrl})
            SMController.Add(ctrl)
            LichtPar.Add(New clLichtParameter With {.Name = "Stehlampe", .Aktor = "L1", .isPublic = True, .OnOff = True})
            ' CurPos 30 is reported as openPercent 70, that is 100 − 30. In the other direction,
            ' openPercent 40 below reaches the motor as Position 60.
            FensterPar.Add(New clFensterParameter With {.Name = "Rollo", .Motor = "M1", .hasMotor = True, .isPublic = True, .CurPos = 30})

            ' QUERY runs before the license is set to Full; the board requests come only after the
            ' switch to Full.
            Dim json = Google("QUERY", "{""devices"":[{""id"":""Stehlampe""},{""id"":""Rollo""}]}")
            Assert.Matches("""on"":\s*true", json)
            Assert.Matches("""openPercent"":\s*70", json)

            modSecurity.License.Mode = eLicenseMode.Full
            ' The {{ and }} in the format string are literal braces. {0} is the device id, {1} the
            ' command name and {2} its params.
            Dim exec = "{{""commands"":[{{""devices"":[{{""id"":""{0}""}}],""execution"":[{{""command"":""action.devices.commands.{1}"",""params"":{2}}}]}}]}}"
            Assert.Contains("SUCCESS", Google("EXECUTE", String.Format(exec, "Stehlampe", "OnOff", "{""on"":false}")))
            ' Board requests arrive asynchronously, so each one is awaited for up to 5 s. The
            ' counts 1, 2 and 3 are cumulative over the test.
            Assert.True(WaitFor(Function() board.Requests.Count = 1, 5000))
            Assert.StartsWith("/OutPortState", board.Requests.ElementAt(0))
            Assert.Contains("""State"":false", board.Requests.ElementAt(0))
            Google("EXECUTE", String.Format(exec, "Rollo", "OpenClose", "{""openPercent"":40}"))
            Assert.True(WaitFor(Function() board.Requests.Count = 2, 5000))
            Assert.StartsWith("/MotorPos", board.Requests.ElementAt(1))
            Assert.Contains("""Position"":60", board.Requests.ElementAt(1))
            ' all published lights at once: only the main light is switched
            ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "L2", .Port = 4, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
            ' Decke is published and marked as the main light, on actor L2 at port 4 of the same
            ' board.
            LichtPar.Add(New clLichtParameter With {.Name = "Decke", .Aktor = "L2", .isPublic = True, .isMainLight = True})
            Google("EXECUTE", "{""commands"":[{""devices"":[{""id"":""Stehlampe""},{""id"":""Decke""}],""execution"":[{""command"":""action.devices.commands.OnOff"",""params"":{""on"":true}}]}]}")
            Assert.True(WaitFor(Function() board.Requests.Count = 3, 5000))
            Assert.Contains("""State"":true", board.Requests.ElementAt(2))
        End Using
    End Sub

    ' The sample power-state script for an external sensor comes back whole: it polls the
    ' device and posts each change to this program's /api.
    <Fact>
    Public Sub DefaultPowerStateScriptPostsToTheApi()
        Dim script = modPowerShell.getDefaultScript()
        ' The sample script posts to the WifiPort /api on localhost, not to the WebPort this test
        ' server uses.
        Assert.Contains($"-Uri ""http://localhost:{CommonTools.modGlobal.WifiPort}/api""", script)
        Assert.Contains("sendDeviceState $State", script)
    End Sub

    ' Google's account linking: the sign-in sends the browser back to Google's redirect with a new
    ' code (not the secret), which the token endpoint exchanges once, with the client secret.
    <Fact>
    Public Sub GoogleAccountLinkingExchangesTheIssuedCodeOnce()
        ' GoogleSecretKey is a private shared property, read through reflection; the issued code
        ' must differ from it.
        Dim secret = CStr(GetType(modGoogleHome).GetProperty("GoogleSecretKey", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
        ' Auto-redirect is off so the 302 to Google's redirect host can be checked, instead of
        ' being followed.
        Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = m_client.BaseAddress}
            Dim auth = client.GetAsync("auth?client_id=google&redirect_uri=https%3A%2F%2Foauth-redirect.googleusercontent.com%2Fr%2Fdalmerex&state=s1&response_type=code").Result
            Assert.Equal(HttpStatusCode.Redirect, auth.StatusCode)
            Assert.Equal("oauth-redirect.googleusercontent.com", auth.Headers.Location.Host)
            ' The code is taken from the Location query, as the code= value up to the next &.
            Dim code = Text.RegularExpressions.Regex.Match(auth.Headers.Location.Query, "code=([^&]+)").Groups(1).Value
            Assert.NotEqual(secret, code)
            ' Each call of token posts the same code and client secret again. The first exchange
            ' must answer OK with an access_token, and a second with the same code must be refused
            ' with 400.
            Dim token = Function() client.PostAsync("token", New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                {"grant_type", "authorization_code"}, {"code", code}, {"client_id", "google"}, {"client_secret", secret}})).Result
            Dim first = token()
            Assert.Equal(HttpStatusCode.OK, first.StatusCode)
            Assert.Contains("access_token", first.Content.ReadAsStringAsync().Result)
            Assert.Equal(HttpStatusCode.BadRequest, token().StatusCode)
        End Using
    End Sub

End Class
