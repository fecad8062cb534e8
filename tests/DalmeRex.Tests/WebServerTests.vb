Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports DalmeRex
Imports DalmeRex.modPublic

''' <summary>
''' Issue 10: the built-in web server (modWebServer) on a free loopback port — login page, refused
''' and accepted login, menu page, logout, the script poll and a setValue request.
''' </summary>
<Collection("HouseGlobals")>
Public Class WebServerTests
    Implements IDisposable

    Private ReadOnly m_port As Integer
    Private ReadOnly m_oldPort As Integer
    Private ReadOnly m_oldPrefix As String
    Private ReadOnly m_client As HttpClient

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        m_port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()

        m_oldPort = CommonTools.modGlobal.WebPort
        m_oldPrefix = CommonTools.modGlobal.Prefix
        CommonTools.modGlobal.WebPort = m_port
        CommonTools.modGlobal.Prefix = "127.0.0.1"

        WebUser.Clear()
        WebUser.Add(New tWebUser With {.Name = "anna", .PWD = "geheim", .MenuId = eModule.Wetter})

        Assert.Equal("", WebServerStart())
        m_client = New HttpClient With {.BaseAddress = New Uri($"http://127.0.0.1:{m_port}/"),
                                        .Timeout = TimeSpan.FromSeconds(30)}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modSecurity.License.Mode = eLicenseMode.Demo
        m_client.Dispose()
        WebServerStop()
        WebUser.Clear()
        CommonTools.modGlobal.WebPort = m_oldPort
        CommonTools.modGlobal.Prefix = m_oldPrefix
    End Sub

    Private Function GetText(path As String) As String
        Return m_client.GetStringAsync(path).Result
    End Function

    Private Function Login(name As String, pwd As String) As HttpResponseMessage
        Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"login", name}, {"pwd", pwd}, {"ConType", "none"}})
        Return m_client.PostAsync("?login", form).Result
    End Function

    <Fact>
    Public Sub LoginPageComesBack()
        Dim page As String = GetText("")
        Assert.StartsWith("<!DOCTYPE html", page)
        Assert.Contains("Bitte Anmelden", page)
        Assert.Contains("name='pwd'", page)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Dim response As HttpResponseMessage = Login("anna", "falsch")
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

    <Fact>
    Public Sub SetValueSwitchesTheRoomTimeProgram()
        RaumPar.Clear()
        RaumPar.Add(New clRaumParameter("Küche") With {.TimeControlOnOff = False})
        Try
            Assert.Equal(HttpStatusCode.OK, Login("anna", "geheim").StatusCode)
            GetText("setValue_Raum_0_TcOn_true")
            Assert.True(RaumPar(0).TimeControlOnOff)
            GetText("setTimeProg_Raum_0_1920-2100")
            Assert.Single(RaumPar(0).TimeProgs)
            Assert.Equal(1, RaumPar(0).TimeProgs(0).StartDay)
            Assert.Equal(480, RaumPar(0).TimeProgs(0).StartTime)
            Assert.Equal(660, RaumPar(0).TimeProgs(0).EndTime)
        Finally
            RaumPar.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub GoogleSyncListsThePublishedLights()
        LichtPar.Clear()
        LichtPar.Add(New clLichtParameter With {.Name = "Stehlampe", .Raum = "Wohnen", .isPublic = True})
        LichtPar.Add(New clLichtParameter With {.Name = "Kellerlicht", .Raum = "Keller", .isPublic = False})
        Try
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

End Class
