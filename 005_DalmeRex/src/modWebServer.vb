Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports CommonTools

''' <summary>
''' The built-in web server of the browser interface: an HttpListener on
''' WebProtocol://Prefix:WebPort/ that serves the login page, the main page of the logged-in web
''' user with its style sheets, scripts and images, and answers the requests the scripts send.
''' A session belongs to the remote address and ends on ?Logout or after WebAccessTimeOut
''' minutes without a request. The Google Home paths go to modGoogleHome.
''' </summary>
Public Module modWebServer

    ''' <summary>
    ''' One icon of the top menu. The array index is the eModule value of the page.
    ''' </summary>
    Friend Class clWebSite
        Public Property Name As String
        Public Property Image As String
        Public Property isPublic As Boolean
    End Class

    ''' <summary>
    ''' The array index is the menu id: handleWebRequest stores a requested MenuID only when it lies
    ''' between 0 and WebSite.Length - 1, so the eight entries here give the ids 0 to 7. Reordering
    ''' or inserting entries changes which page a stored id selects.
    ''' </summary>
    Friend ReadOnly WebSite As clWebSite() = {
        New clWebSite With {.Name = "Haus", .Image = "MainHausForm", .isPublic = True},
        New clWebSite With {.Name = "Heizung", .Image = "MainHeizForm", .isPublic = True},
        New clWebSite With {.Name = "Lüftung", .Image = "MainLuftForm", .isPublic = True},
        New clWebSite With {.Name = "Diagramm", .Image = "MainDiagramForm", .isPublic = True},
        New clWebSite With {.Name = "Multimedia", .Image = "MainMultimediaForm", .isPublic = True},
        New clWebSite With {.Name = "Schaltplan", .Image = "MainSchaltplanForm", .isPublic = True},
        New clWebSite With {.Name = "WebCam", .Image = "MainWebCamForm", .isPublic = True},
        New clWebSite With {.Name = "Wetter", .Image = "MainWetterForm", .isPublic = True}}

    ''' <summary>
    ''' A logged-in browser: the web user's name, the time of its last request and the values
    ''' getChangedPar last sent to it.
    ''' </summary>
    Private Class clWebSession
        ''' <summary>
        ''' The name is stored, not the WebUser index, so each request looks the user up again by
        ''' name. If that user is renamed or removed, the session stops matching and the browser
        ''' gets the login page.
        ''' </summary>
        Public Property UserName As String
        ''' <summary>
        ''' getSession refreshes this on every request that has a session and compares it with
        ''' WebAccessTimeOut, so the timeout counts from the last request, not from the login.
        ''' </summary>
        Public Property LastAccess As Date
        ''' <summary>
        ''' Key to the last value string getChangedPar sent to this browser. Clearing it, as a main
        ''' page or menu change does, makes the next poll send every value again.
        ''' </summary>
        Public Property SentPar As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' Keyed by the remote IP address without its port, so all browsers behind one address share
    ''' one session. Requests run on parallel workers, so every read and write of this dictionary is
    ''' done under SyncLock WebSessions.
    ''' </summary>
    Private ReadOnly WebSessions As New Dictionary(Of String, clWebSession)

    ''' <summary>
    ''' WebServerStart sets this and WebServerStop sets it to Nothing. The request loop keeps its
    ''' own copy, so it is not affected when this property is cleared.
    ''' </summary>
    Private Property WebListener As HttpListener
    ''' <summary>
    ''' Nothing or completed means no loop is running, and only then does WebServerStart build a new
    ''' listener.
    ''' </summary>
    Private mainWebTask As Task
    ''' <summary>
    ''' A new source is made for each start, so a token cancelled by an earlier stop cannot end a
    ''' new loop.
    ''' </summary>
    Private mainWebCts As CancellationTokenSource = Nothing

    ''' <summary>
    ''' Starts the listener and its request loop. Returns "" or the error message.
    ''' </summary>
    Public Function WebServerStart() As String
        Dim retVal As String = ""
        Try
            ' A call while the loop is still running changes nothing, so the listener is never
            ' opened twice.
            If (mainWebTask Is Nothing) OrElse mainWebTask.IsCompleted Then
                WebListener = New HttpListener
                WebListener.Prefixes.Add($"{WebProtocol}://{Prefix}:{WebPort}/")
                ' Start throws if the prefix cannot be registered, e.g. when the port is taken.
                ' The Catch below then closes the listener and returns the message.
                WebListener.Start()
                mainWebCts = New CancellationTokenSource()
                Dim token As CancellationToken = mainWebCts.Token
                ' The token is passed as a local value, so the loop keeps watching its own source
                ' even after mainWebCts is replaced or disposed.
                mainWebTask = Task.Run(Function() mainRequestLoopAsync(token))
                addWebRequestLog($"Webserver (Port {WebPort}) gestartet...")
            End If
        Catch ex As Exception
            storeException(ex, "From: modWebServer.WebServerStart()")
            retVal = ex.Message
            ' Close runs in its own Try, so a failure while closing cannot replace the message
            ' already in retVal.
            Try : WebListener?.Close() : Catch : End Try
            WebListener = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Stops the listener and ends all sessions. Returns the time-stamped status line the shutdown
    ''' shows, or the error message.
    ''' </summary>
    Public Function WebServerStop() As String
        Dim retVal As String = "Webserver gestoppt..."
        Try
            If mainWebCts IsNot Nothing Then
                ' Cancellation comes first, so when Stop makes the pending GetContextAsync fail,
                ' the loop sees the request to stop and does not log the failure as an error.
                Try : mainWebCts.Cancel() : Catch : End Try
            End If
            If WebListener IsNot Nothing Then
                ' Stop and Close make the awaited GetContextAsync throw HttpListenerException or
                ' ObjectDisposedException, and the loop leaves on either one.
                Try : WebListener.Stop() : Catch : End Try
                Try : WebListener.Close() : Catch : End Try
                WebListener = Nothing
            End If
            If mainWebTask IsNot Nothing Then
                ' Waits at most two seconds for the loop. If it has not ended by then, the
                ' reference is dropped anyway. Request workers that are already running are not
                ' waited for.
                Try : mainWebTask.Wait(2000) : Catch : End Try
                mainWebTask = Nothing
            End If
            ' The source is disposed only after the wait, so the loop can still read its token
            ' while it shuts down.
            Try : mainWebCts?.Dispose() : Catch : End Try
            mainWebCts = Nothing
            ' Clearing the sessions means every browser must log in again after a restart.
            SyncLock WebSessions
                WebSessions.Clear()
            End SyncLock
            addWebRequestLog(retVal)
        Catch ex As Exception
            storeException(ex, "From: modWebServer.WebServerStop()")
            retVal = ex.Message
        End Try
        ' The time stamp uses the weekday abbreviation of the current culture followed by the
        ' time, the same form addWebRequestLog puts in front of its lines.
        Return $"{Format(Now, "ddd HH:mm:ss")} {retVal}"
    End Function

    Private Async Function mainRequestLoopAsync(token As CancellationToken) As Task
        ' WebServerStop sets WebListener to Nothing. This copy lets the loop keep testing and
        ' awaiting the listener it was started with.
        Dim listener As HttpListener = WebListener
        ' The loop ends on cancellation, on a missing listener or once the listener has stopped
        ' listening. Each pass waits for exactly one request.
        Do While Not token.IsCancellationRequested AndAlso listener IsNot Nothing AndAlso listener.IsListening
            Try
                ' GetContextAsync waits here without blocking a thread until a browser sends a
                ' request.
                Dim context As HttpListenerContext = Await listener.GetContextAsync()
                ' Each request runs on its own worker, so a slow answer does not hold the loop.
                Dim worker As Task = Task.Run(Sub() handleWebRequest(context))
            Catch ex As ObjectDisposedException
                ' The listener was closed by WebServerStop, so the loop ends without logging.
                Exit Do
            Catch ex As HttpListenerException
                ' A stopped listener fails the pending wait with this exception, which also ends
                ' the loop.
                Exit Do
            Catch ex As Exception
                ' Any other error is logged and the loop goes on to wait for the next request,
                ' unless the server is being stopped.
                If token.IsCancellationRequested OrElse Not listener.IsListening Then Exit Do
                storeException(ex, "From: modWebServer.mainRequestLoopAsync()")
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Writes a line to the request list of the Web screen.
    ''' </summary>
    Private Sub addWebRequestLog(text As String)
        Try
            ' The form is read once into a local, so the check and the lambda below refer to the
            ' same instance even if public_frmWeb changes meanwhile.
            Dim frm As frmWeb = public_frmWeb
            ' BeginInvoke needs a window handle, so lines written before the Web screen is shown
            ' or after it closed are dropped.
            If frm Is Nothing OrElse frm.IsDisposed OrElse Not frm.IsHandleCreated Then Exit Sub
            ' The time is taken on the calling worker, so it shows when the request came in, not
            ' when the UI thread adds the line.
            Dim line As String = $"{Format(Now, "ddd HH:mm:ss")} {text}"
            ' BeginInvoke does not wait for the UI thread, so request workers are not held up by
            ' the list.
            frm.BeginInvoke(Sub() frm.lst_WebRequests.Add(line))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The extension is compared in lower case, e.g. "Cover.JPG" gives "image/jpeg". An unknown or
    ''' missing extension gives "application/octet-stream". sendFile also uses this result to choose
    ''' between JPEG and PNG output.
    ''' </summary>
    Friend Function getContentType(filePath As String) As String
        Select Case Path.GetExtension(filePath).ToLower
            ' The text types declare utf-8 because sendText encodes every string as UTF-8.
            Case ".htm", ".html" : Return "text/html; charset=utf-8"
            Case ".css" : Return "text/css; charset=utf-8"
            Case ".js" : Return "application/javascript; charset=utf-8"
            Case ".json" : Return "application/json; charset=utf-8"
            Case ".txt", ".log" : Return "text/plain; charset=utf-8"
            Case ".png" : Return "image/png"
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".gif" : Return "image/gif"
            Case ".bmp" : Return "image/bmp"
            Case ".ico" : Return "image/x-icon"
            Case ".svg" : Return "image/svg+xml"
            Case ".mp3" : Return "audio/mpeg"
            Case ".wav" : Return "audio/wav"
            Case ".ogg" : Return "audio/ogg"
            Case ".flac" : Return "audio/flac"
            Case ".m4a" : Return "audio/mp4"
            Case ".wma" : Return "audio/x-ms-wma"
            Case ".mp4", ".m4v" : Return "video/mp4"
            Case ".avi" : Return "video/x-msvideo"
            Case ".mkv" : Return "video/x-matroska"
            Case ".webm" : Return "video/webm"
            Case ".wmv" : Return "video/x-ms-wmv"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

#Region "Request dispatch"

    ''' <summary>
    ''' The order of the checks decides what needs a login: the Google Home paths, then images and
    ''' html files, then the login post. Only after these is a valid session required for logout,
    ''' menu change, main page, schematic upload, style sheets, scripts and the underscore commands.
    ''' </summary>
    Private Sub handleWebRequest(context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim response As HttpListenerResponse = context.Response
        Try
            ' The address string without the port is the session key, so later requests from the
            ' same address find the session this login opened.
            Dim remote As String = request.RemoteEndPoint.Address.ToString
            ' The path is unescaped and loses its leading slash, so "/" gives "" (the main page)
            ' and "/getChangedPar" gives "getChangedPar".
            Dim path As String = Uri.UnescapeDataString(request.Url.AbsolutePath).TrimStart("/"c)
            ' The query keeps its leading '?', which is why the checks below test for "?login",
            ' "?Logout" and "?MenuID?".
            Dim query As String = Uri.UnescapeDataString(request.Url.Query)
            ' Every request is logged, including the regular getChangedPar polls of each open
            ' page.
            addWebRequestLog($"{remote} {request.HttpMethod} /{path}{query}")

            ' Google Home: OAuth, fulfilment and the media stream come without a web login.
            Select Case True
                Case path.StartsWith("mediastream/", StringComparison.OrdinalIgnoreCase)
                    ' Each Google handler writes its own answer. Exit Sub still runs the Finally
                    ' block, which closes the response.
                    handleGoogleMediaStream(request, response) : Exit Sub
                Case path.Equals("auth", StringComparison.OrdinalIgnoreCase)
                    handleGoogleAuth(request, response) : Exit Sub
                Case path.Equals("token", StringComparison.OrdinalIgnoreCase)
                    handleGoogleToken(request, response) : Exit Sub
                Case path.Equals("smarthome", StringComparison.OrdinalIgnoreCase)
                    handleGoogleSmartHome(request, response) : Exit Sub
            End Select

            ' Images are the same for every user, the login page shows some of them.
            Select Case IO.Path.GetExtension(path).ToLower
                Case ".png", ".jpg", ".jpeg", ".gif", ".ico", ".html"
                    ' Images and html files are served before the session check, so the login page
                    ' can show them without a login.
                    sendFile(response, path) : Exit Sub
            End Select

            ' The license mode is read on each request, so a mode change takes effect on the next
            ' page that is written.
            Dim isDemo As Boolean = (modSecurity.License.Mode = eLicenseMode.Demo)

            ' A login is recognised by a POST whose query starts with "?login", whatever the path.
            ' The form fields come in the request body.
            If request.HttpMethod = "POST" AndAlso query.StartsWith("?login", StringComparison.OrdinalIgnoreCase) Then
                Dim userId As Integer = checkLogin(request, remote)
                If userId < 0 Then
                    ' A refused login gets status 401 and the login page again as its body, so the
                    ' browser shows the form once more.
                    response.StatusCode = 401
                    sendText(response, writeHTMLStartPage(), "text/html; charset=utf-8")
                Else
                    ' A successful login answers at once with the main page of that user. The
                    ' browser is not redirected.
                    sendText(response, writeHTMLMain(userId, isDemo), "text/html; charset=utf-8")
                End If
                Exit Sub
            End If

            ' getSession also refreshes LastAccess and drops a timed-out session, so this is the
            ' one place that decides whether the browser is still logged in.
            Dim session As clWebSession = getSession(remote)
            ' The user is looked up again by the stored name. No session or an unknown name gives
            ' -1.
            Dim uid As Integer = If(session Is Nothing, -1, getWebUserId(session.UserName))
            If uid < 0 Then
                ' Without a valid session every request gets the login page; the polling script
                ' stops when it reads it.
                sendText(response, writeHTMLStartPage(), "text/html; charset=utf-8")
                Exit Sub
            End If

            ' Logout is handled only for a valid session. Removing the address makes every later
            ' request from it get the login page.
            If query.StartsWith("?Logout", StringComparison.OrdinalIgnoreCase) Then
                SyncLock WebSessions
                    WebSessions.Remove(remote)
                End SyncLock
                sendText(response, writeHTMLStartPage(), "text/html; charset=utf-8")
                Exit Sub
            End If

            If query.StartsWith("?MenuID?", StringComparison.OrdinalIgnoreCase) Then
                ' Val reads the leading number and stops at the first other character, e.g.
                ' "?MenuID?3x" gives 3. An id outside WebSite is ignored, but the main page is
                ' still sent.
                Dim menuId As Integer = CInt(Val(query.Substring("?MenuID?".Length)))
                If menuId >= 0 AndAlso menuId < WebSite.Length Then WebUser(uid).MenuId = menuId
                ' The new page starts with empty fields, so the cleared SentPar makes its first
                ' poll return every value.
                session.SentPar.Clear()
                sendText(response, writeHTMLMain(uid, isDemo), "text/html; charset=utf-8")
                Exit Sub
            End If

            If path = "" Then
                ' Reloading the main page also clears SentPar, for the same reason as a menu
                ' change.
                session.SentPar.Clear()
                sendText(response, writeHTMLMain(uid, isDemo), "text/html; charset=utf-8")
                Exit Sub
            End If

            ' The schematic editor of the page posts its sheets here as UTF-8 text, and
            ' setSchematic parses it.
            If request.HttpMethod = "POST" AndAlso path = "Schematic" Then
                Dim data As String
                Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
                    data = reader.ReadToEnd()
                End Using
                setSchematic(data)
                ' The answer has an empty body with status 200, whether or not setSchematic took
                ' the data.
                sendText(response, "", "text/plain; charset=utf-8")
                Exit Sub
            End If

            ' Style sheets and scripts are written for each request, some of them for this user.
            ' An unknown name makes the writer return Nothing, and sendPage turns that into 404.
            Select Case IO.Path.GetExtension(path).ToLower
                Case ".css"
                    sendPage(response, getStyleSheet(path, uid), path) : Exit Sub
                Case ".js"
                    sendPage(response, getScript(path, uid), path) : Exit Sub
            End Select

            ' The path is split on '_', e.g. "setValue_Fenster_2_CurPo_50" gives setValue,
            ' Fenster, 2, CurPo and 50.
            Dim cmd As String() = path.Split("_"c)
            Select Case cmd(0)
                Case "getChangedPar"
                    sendText(response, getChangedPar(session), "text/plain; charset=utf-8")
                Case "setValue"
                    ' The value is joined again from the fifth part on, so a value that itself
                    ' holds '_' reaches setWebValue whole.
                    If cmd.Length >= 5 Then setWebValue(cmd(1), CInt(Val(cmd(2))), cmd(3), String.Join("_", cmd.Skip(4)))
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "setTimeProg"
                    ' All parts after the index are spans. "setTimeProg_Raum_0" with no spans
                    ' passes an empty list, which setWebTimeProg stores, so that room keeps no
                    ' time spans.
                    If cmd.Length >= 3 Then setWebTimeProg(cmd(1), CInt(Val(cmd(2))), cmd.Skip(3).ToArray)
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "setManRollPos"
                    If cmd.Length >= 4 Then setManRollPos(cmd(1), CInt(Val(cmd(2))), CInt(Val(cmd(3))))
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "setAllLightOff"
                    setAllLightOff()
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "getGraphData"
                    If cmd.Length >= 4 Then
                        ' The first argument is converted to Integer and the next two stay Double
                        ' from Val. Each is 0 if the part is not numeric.
                        sendText(response, public_frmDiagramm.csDiagramm.getGraphDataHTMLString(CInt(Val(cmd(1))), Val(cmd(2)), Val(cmd(3))), "text/plain; charset=utf-8")
                    Else
                        ' Fewer than four parts gives 400 with an empty body.
                        response.StatusCode = 400
                    End If
                Case "getMmData"
                    ' Without typ and ref the answer is an empty text.
                    sendText(response, If(cmd.Length >= 3, getMmData(CInt(Val(cmd(1))), CInt(Val(cmd(2)))), ""), "text/plain; charset=utf-8")
                Case "getWebCam"
                    ' A missing index becomes -1, which sendWebCamImage answers with 404.
                    sendWebCamImage(response, CInt(Val(If(cmd.Length > 1, cmd(1), "-1"))))
                Case "mmPlay", "mmStop", "mmPause", "mmNext", "mmPrev"
                    If cmd.Length >= 2 Then mmWebCommand(cmd)
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "mmVolumeUp", "mmVolumeDown", "mmVolumeMute"
                    ' Cutting "mmVolume" off the command leaves "Up", "Down" or "Mute" for
                    ' webVolume. Invoke runs it on the Multimedia screen's thread and waits for
                    ' it.
                    public_frmMultimedia.Invoke(Sub() public_frmMultimedia.webVolume(cmd(0).Substring("mmVolume".Length)))
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "mmSetPlayPos"
                    ' The position is taken from the third part. The second part is required by
                    ' the length check but is not read here.
                    If cmd.Length >= 3 Then public_frmMultimedia.Invoke(Sub() public_frmMultimedia.webSetPlayPos(Val(cmd(2))))
                    sendText(response, "", "text/plain; charset=utf-8")
                Case "getMediaCover"
                    sendMediaCover(response, cmd)
                Case "getMmSource"
                    sendMmSource(response, cmd)
                Case "getMediaFile"
                    sendMediaFile(response, cmd)
                Case "getVideoTxt"
                    ' Invoke returns Object, so the text is converted with CStr. Without an index
                    ' the answer is empty.
                    sendText(response, If(cmd.Length >= 2, CStr(public_frmMultimedia.Invoke(Function() public_frmMultimedia.getVideoText(CInt(Val(cmd(1)))))), ""), "text/plain; charset=utf-8")
                Case Else
                    ' Unknown commands get 404 with no body.
                    response.StatusCode = 404
            End Select

        Catch ex As Exception
            ' The raw URL is logged as it came in, before any unescaping.
            storeException(ex, $"From: modWebServer.handleWebRequest({request.RawUrl})")
            ' Setting the status runs in its own Try, so a failure here cannot escape the handler
            ' and skip the Finally block.
            Try : response.StatusCode = 500 : Catch : End Try
        Finally
            ' The Finally block closes every response, including after the early Exit Sub
            ' branches, so none of the send helpers closes the response itself.
            Try : response.OutputStream.Close() : Catch : End Try
            Try : response.Close() : Catch : End Try
        End Try
    End Sub

    Private Sub sendText(response As HttpListenerResponse, text As String, contentType As String)
        ' Nothing is sent as an empty body.
        sendBytes(response, Encoding.UTF8.GetBytes(If(text, "")), contentType)
    End Sub

    Private Sub sendBytes(response As HttpListenerResponse, data As Byte(), contentType As String)
        response.ContentType = contentType
        ' The length is set before the first write, because the headers go out with that write.
        response.ContentLength64 = data.Length
        response.OutputStream.Write(data, 0, data.Length)
    End Sub

    Private Sub sendPage(response As HttpListenerResponse, text As String, path As String)
        ' getStyleSheet and getScript return Nothing for names they do not know, which becomes 404
        ' here.
        If text Is Nothing Then
            response.StatusCode = 404
        Else
            sendText(response, text, getContentType(path))
        End If
    End Sub

    ''' <summary>
    ''' A file of that name in HttpFilePath, else the program image of that name.
    ''' </summary>
    Private Sub sendFile(response As HttpListenerResponse, fileName As String)
        ' GetFileName drops any folder part, e.g. "img/sub/Logo.png" is looked up as "Logo.png"
        ' directly in HttpFilePath.
        Dim name As String = IO.Path.GetFileName(fileName)
        Dim filePath As String = IO.Path.Combine(HttpFilePath, name)
        ' An empty HttpFilePath skips the disk and goes straight to the program resources.
        If HttpFilePath <> "" AndAlso File.Exists(filePath) Then
            sendBytes(response, File.ReadAllBytes(filePath), getContentType(filePath))
            Exit Sub
        End If
        ' The resource is found by the file name without its extension, e.g. "MainHausForm.png"
        ' loads the resource "MainHausForm". The extension only chooses the output format.
        Dim img As Image = TryCast(My.Resources.ResourceManager.GetObject(IO.Path.GetFileNameWithoutExtension(name)), Image)
        If img Is Nothing Then
            response.StatusCode = 404
            Exit Sub
        End If
        ' Only .jpg and .jpeg are sent as JPEG. A resource asked for as .gif, .ico or .html is
        ' sent as PNG.
        Dim isJpeg As Boolean = getContentType(name) = "image/jpeg"
        sendImage(response, img, If(isJpeg, ImageFormat.Jpeg, ImageFormat.Png))
    End Sub

    Private Sub sendImage(response As HttpListenerResponse, img As Image, format As ImageFormat)
        Using ms As New MemoryStream
            ' The lock is on the image object, so two requests for the same shared image, such as
            ' a webcam frame, do not encode it at the same time.
            SyncLock img
                img.Save(ms, format)
            End SyncLock
            ' The content type follows the format actually encoded, not the extension that was
            ' asked for.
            sendBytes(response, ms.ToArray, If(format Is ImageFormat.Jpeg, "image/jpeg", "image/png"))
        End Using
    End Sub

    Private Sub sendWebCamImage(response As HttpListenerResponse, index As Integer)
        ' An index outside the WebCam list, including the -1 used for a missing part, gives 404.
        If index < 0 OrElse index >= WebCam.Count Then
            response.StatusCode = 404
            Exit Sub
        End If
        ' A camera without a current frame gives Nothing, which is answered with 404.
        Dim img As Image = WebCam(index).getImage()
        If img Is Nothing Then
            response.StatusCode = 404
        Else
            sendImage(response, img, ImageFormat.Jpeg)
        End If
    End Sub

#End Region

#Region "Login and sessions"

    ''' <summary>
    ''' Checks the posted login against the web users and opens the session of this address.
    ''' Returns the index in WebUser, or -1 when the login is refused.
    ''' </summary>
    Private Function checkLogin(request As HttpListenerRequest, remote As String) As Integer
        Dim body As String
        ' The login form comes as a URL-encoded body such as "login=name&pwd=secret", read in full
        ' as UTF-8.
        Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
            body = reader.ReadToEnd()
        End Using
        ' ParseQueryString splits on '&' and '=' and decodes the escapes. A field that is missing
        ' gives Nothing, which the lines below turn into "".
        Dim form As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(body)
        Dim login As String = If(form("login"), "")
        Dim pwd As String = If(form("pwd"), "")
        ' The user is found by name without regard to case. The password is compared as given,
        ' case included.
        Dim uid As Integer = getWebUserId(login)
        ' WebUser holds the passwords as decrypted by readRegWebServer.
        If uid < 0 OrElse login = "" OrElse pwd = "" OrElse WebUser(uid).PWD <> pwd Then
            addWebRequestLog($"{remote} Anmeldung abgelehnt: {login}")
            Return -1
        End If
        ' These flags are stored on the shared WebUser entry, so the last login of a user decides
        ' them for every session of that user.
        WebUser(uid).isLocalNet = isLocalNet(request.RemoteEndPoint.Address)
        ' Any of the listed words anywhere in the user agent, in any case, marks the browser as
        ' mobile, e.g. "Android".
        WebUser(uid).isMobil = Regex.IsMatch(If(request.UserAgent, ""), "(iPhone|iPod|iPad|blackberry|android|Kindle|htc|lg|midp|mmp|mobile|nokia|opera mini|palm|pocket|psp|sgh|smartphone|symbian|treo mini|Playstation Portable|SonyEricsson|Samsung|MobileExplorer|PalmSource|Benq|Windows Phone|Windows Mobile|IEMobile|Windows CE|Nintendo Wii|Wiko)", RegexOptions.IgnoreCase)
        SyncLock WebSessions
            ' A new session replaces any earlier one of the same address and starts with an empty
            ' SentPar.
            WebSessions(remote) = New clWebSession With {.UserName = WebUser(uid).Name, .LastAccess = Now}
        End SyncLock
        addWebRequestLog($"{remote} Anmeldung: {WebUser(uid).Name}")
        Return uid
    End Function

    ''' <summary>
    ''' The session of this address, or Nothing when there is none or it timed out. A timeout of 0
    ''' minutes keeps a session until logout.
    ''' </summary>
    Private Function getSession(remote As String) As clWebSession
        ' The lookup, the timeout check and the removal all happen inside one lock, so two
        ' parallel requests cannot both see a session that is being removed.
        SyncLock WebSessions
            Dim session As clWebSession = Nothing
            If Not WebSessions.TryGetValue(remote, session) Then Return Nothing
            ' E.g. a timeout of 10 with the last request 10.5 minutes ago removes the session, so
            ' the request gets the login page.
            If WebAccessTimeOut > 0 AndAlso (Now - session.LastAccess).TotalMinutes > WebAccessTimeOut Then
                WebSessions.Remove(remote)
                addWebRequestLog($"{remote} Zeitüberschreitung: {session.UserName}")
                Return Nothing
            End If
            ' Each request that finds its session moves the timeout forward.
            session.LastAccess = Now
            Return session
        End SyncLock
    End Function

    Private Function getWebUserId(name As String) As Integer
        For i As Integer = 0 To WebUser.Count - 1
            ' Names are compared in lower case, and the first match wins. No match gives -1.
            If WebUser(i).Name.ToLower = name.ToLower Then Return i
        Next
        Return -1
    End Function

    Private Function isLocalNet(address As IPAddress) As Boolean
        If IPAddress.IsLoopback(address) Then Return True
        Dim a As String = address.ToString
        Dim l As String = LocalIPv4
        ' Same /24 network as this computer.
        Return l.Contains(".") AndAlso a.StartsWith(l.Substring(0, l.LastIndexOf(".") + 1))
    End Function

#End Region

#Region "Pages"

    Private Function getStyleSheet(path As String, uid As Integer) As String
        ' Only the bare file name counts, e.g. "css/Haus.css" gives writeCssHaus. An unknown name
        ' returns Nothing and so becomes 404.
        Select Case IO.Path.GetFileNameWithoutExtension(path)
            Case "Global" : Return writeCssGlobal()
            Case "Footer" : Return writeCssFooter(uid)
            Case "Haus" : Return writeCssHaus()
            Case "Heiz" : Return writeCssHeiz()
            Case "Luft" : Return writeCssLuft()
            Case "Diag" : Return writeCssDiag()
            Case "mm" : Return writeCssMM()
            Case "Schaltplan" : Return writeCssSchaltplan()
            Case "WebCam" : Return writeCssWebCam()
            Case "Wetter" : Return writeCssWeather()
        End Select
        Return Nothing
    End Function

    Private Function getScript(path As String, uid As Integer) As String
        ' Scripts are chosen like the style sheets: by the file name without folder or extension.
        Select Case IO.Path.GetFileNameWithoutExtension(path)
            Case "ScriptGlobal" : Return writeScriptGlobal(uid)
            Case "ScriptSlider" : Return writeScriptSlider()
            Case "ScriptSwitchOnOff" : Return writeScriptSwitchOnOff()
            Case "ScriptTimeProg" : Return writeScriptTimeProg()
            Case "ScriptHausParameter" : Return writeScriptHausParameter()
            Case "ScriptHausMain" : Return writeScriptHausMain()
            Case "ScriptHeizMain" : Return writeScriptHeizMain()
            Case "ScriptLuftMain" : Return writeScriptLuftMain()
            Case "ScriptDiag" : Return writeScriptDiag()
            Case "ScriptAudioPlayer" : Return writeScriptAudioPlayer()
            Case "ScriptMM"
                ' The media list is rebuilt before ScriptMM is written, so the refs the page gets
                ' from the script match the list getMmData reads.
                updateMmFileWebList()
                Return writeScriptMM()
            Case "ScriptSchaltplanParameter" : Return writeScriptSchaltplanParameter()
            Case "ScriptSchaltplanMain" : Return writeScriptSchaltplanMain()
            Case "ScriptSchaltplanSheet" : Return writeScriptSchaltplanSheet()
            Case "ScriptSchaltplanTool" : Return writeScriptSchaltplanTool()
            Case "ScriptSchaltplanLib" : Return writeScriptSchaltplanLib()
            Case "ScriptWebCam" : Return writeScriptWebCam()
            Case "ScriptWetter" : Return writeScriptWeather()
            Case "ScriptSunViewer" : Return writeScriptSunViewer()
        End Select
        Return Nothing
    End Function

#End Region

#Region "Script requests"

    Private Function webTemp(value As Single) As String
        ' The sign is always shown and there is one decimal, with a comma turned into a point,
        ' e.g. 21.46 gives "+21.5" and -3 gives "-3.0".
        Return Replace(Format(value, "+0.0;-0.0"), ",", ".")
    End Function

    ''' <summary>
    ''' The values the pages show and poll, as 'key_value' or 'key_index_value' entries. Only
    ''' entries that changed since the session's last poll are sent, joined with ';'.
    ''' </summary>
    Private Function getChangedPar(session As clWebSession) As String
        ' A list keeps the order of the entries, so the reply lists changes in the order they are
        ' added here.
        Dim par As New List(Of KeyValuePair(Of String, String))
        Try
            par.Add(New KeyValuePair(Of String, String)("TempI", webTemp(cHeizung.TempIstInnen(True))))
            par.Add(New KeyValuePair(Of String, String)("TempA", webTemp(cHeizung.TempIstAussen(True))))
            par.Add(New KeyValuePair(Of String, String)("TempHV", webTemp(cHeizung.TempIstHeizVorlauf(True))))
            par.Add(New KeyValuePair(Of String, String)("TempHR", webTemp(cHeizung.TempIstHeizRuecklauf(True))))
            par.Add(New KeyValuePair(Of String, String)("TempBr", webTemp(cHeizung.TempIstBrauchWasser(True))))
            par.Add(New KeyValuePair(Of String, String)("TempLuftAb", webTemp(cLüftung.TempAbLuft(True))))
            par.Add(New KeyValuePair(Of String, String)("TempLuftZu", webTemp(cLüftung.TempZuLuft(True))))
            par.Add(New KeyValuePair(Of String, String)("Wind", cWetter.WindIstWert.ToString))
            ' Booleans are sent in lower case, "true" or "false", the same form webBool reads
            ' back.
            par.Add(New KeyValuePair(Of String, String)("Regen", cWetter.Rain.ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HePuSo", cHeizung.SolePumpe(True).ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HeWP1", cHeizung.IsOn(True).ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HePuHe", cHeizung.HeizPumpe(True).ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HeWP2", cHeizung.BrauchWasserIsOn(True).ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HePuLa", cHeizung.LadePumpe(True).ToString.ToLower))
            par.Add(New KeyValuePair(Of String, String)("HePuZi", cHeizung.ZirkPumpe(True).ToString.ToLower))

            ' One counter for each of three floors, indexed by the room's Etage. An Etage outside
            ' 0 to 2 throws, and the Catch then keeps only the entries added before it.
            Dim FensterCnt As Integer() = New Integer(2) {}
            Dim LichterCnt As Integer() = New Integer(2) {}
            For i As Integer = 0 To FensterPar.Count - 1
                With FensterPar(i)
                    par.Add(New KeyValuePair(Of String, String)("FensterClosed_" & i.ToString, .Closed.ToString.ToLower))
                    par.Add(New KeyValuePair(Of String, String)("FensterPos_" & i.ToString, .CurPos.ToString))
                    par.Add(New KeyValuePair(Of String, String)("FensterWin_" & i.ToString, .CurAngle.ToString))
                    ' A window whose room name matches no room gives -1 and is not counted, but
                    ' its own entries are still sent.
                    Dim r As Integer = getRaumID4Name(.Room)
                    ' Counts windows that have a sensor and are open, per floor.
                    If .isSensor And Not .Closed AndAlso r >= 0 Then FensterCnt(RaumPar(r).Etage) += 1
                End With
            Next
            For i As Integer = 0 To LichtPar.Count - 1
                With LichtPar(i)
                    par.Add(New KeyValuePair(Of String, String)("LichtOn_" & i.ToString, .OnOff.ToString.ToLower))
                    ' The power is formatted with one decimal and a W suffix, e.g. 12.34 gives
                    ' "12.3W".
                    par.Add(New KeyValuePair(Of String, String)("LichtLw_" & i.ToString, Format(.Power.Wert, "0.0W")))
                    Dim r As Integer = getRaumID4Name(.Room)
                    ' Counts lights that are on, per floor of their room.
                    If .OnOff AndAlso r >= 0 Then LichterCnt(RaumPar(r).Etage) += 1
                End With
            Next
            For i As Integer = 0 To RaumPar.Count - 1
                With RaumPar(i)
                    par.Add(New KeyValuePair(Of String, String)("RaumLw_" & i.ToString, Format(.Power.Wert, "0.0W")))
                    par.Add(New KeyValuePair(Of String, String)("RaumHz_" & i.ToString, .HeatingIsOn.ToString.ToLower))
                End With
            Next
            ' Counts are sent for floors 0, 1 and 2 even when nothing is counted there, so the
            ' info bar can show zero.
            For e As Integer = 0 To 2
                par.Add(New KeyValuePair(Of String, String)("InfoFensterCnt_" & e.ToString, FensterCnt(e).ToString))
                par.Add(New KeyValuePair(Of String, String)("InfoLichterCnt_" & e.ToString, LichterCnt(e).ToString))
            Next
        Catch ex As Exception
            storeException(ex, "From: modWebServer.getChangedPar()")
        End Try

        Dim result As New StringBuilder
        ' Two requests of the same session can poll at once, so SentPar is locked while it is
        ' compared and updated.
        SyncLock session.SentPar
            For Each p In par
                Dim old As String = Nothing
                ' A value equal to the last one sent is left out. When nothing changed, the reply
                ' is an empty string.
                If session.SentPar.TryGetValue(p.Key, old) AndAlso old = p.Value Then Continue For
                session.SentPar(p.Key) = p.Value
                ' Each entry is the key, '_' and the value, followed by ';', e.g.
                ' "TempI_+21.5;FensterClosed_0_true;".
                result.Append(p.Key).Append("_").Append(p.Value).Append(";")
            Next
        End SyncLock
        Return result.ToString
    End Function

    Private Function webBool(value As String) As Boolean
        ' Only "true", in any case and with surrounding spaces, gives True. "1" or an empty string
        ' gives False.
        Return value.Trim.ToLower = "true"
    End Function

    ''' <summary>
    ''' setValue_&lt;Kind&gt;_&lt;index&gt;_&lt;id&gt;_&lt;value&gt;: the ids are those of the
    ''' switches and sliders of the pages and the keys of ScriptHausParameter.
    ''' </summary>
    Private Sub setWebValue(kind As String, index As Integer, id As String, value As String)
        Try
            ' Val reads a number with a point as the decimal mark, whatever the culture. Text that
            ' is not numeric gives 0.
            Dim v As Double = Val(value)
            ' Unknown kinds and ids are ignored without an answer to the page.
            Select Case kind
                Case "Master"
                    With cMasterAutomatik
                        Select Case id
                            Case "MasterOn" : .Master = webBool(value)
                            Case "MaTcl" : .Zeit = webBool(value)
                            Case "MaWiEis" : .EisWind = webBool(value)
                            Case "MaSoTi" : .SonneTief = webBool(value)
                            Case "MaDaTi" : .DämmerTief = webBool(value)
                            Case "MaSoHo" : .SonneHoch = webBool(value)
                            Case "MaDaHo" : .DämmerHoch = webBool(value)
                            Case "MaLi" : .Licht = webBool(value)
                            Case "MaFe" : .Fenster = webBool(value)
                        End Select
                    End With

                Case "Raum"
                    ' An index outside RaumPar ends the call without change. Licht and Fenster
                    ' check their own lists the same way.
                    If index < 0 OrElse index >= RaumPar.Count Then Exit Sub
                    Select Case id
                        Case "TcOn" : RaumPar(index).TimeControlOnOff = webBool(value)
                    End Select

                Case "Licht"
                    If index < 0 OrElse index >= LichtPar.Count Then Exit Sub
                    Dim lp As clLichtParameter = LichtPar(index)
                    Select Case id
                        Case "LiOn", "DiVal"
                            ' For DiVal any value above 0 switches on, e.g. "35" is on and "0" is
                            ' off.
                            Dim onOff As Boolean = If(id = "LiOn", webBool(value), v > 0)
                            Dim Aktor As clDalmeRex_Aktor = getAktor(lp.Aktor)
                            ' Only the actor is switched. The light's OnOff is not changed here;
                            ' AktorChanged sets it when the actor reports its new state.
                            If Aktor IsNot Nothing Then Aktor.setValue(onOff)
                        Case "TcOn" : lp.TimeControlOnOff = webBool(value)
                        Case "CopyOn" : lp.fx.CopyOnOff = webBool(value)
                        Case "LuxOn" : lp.fx.CopyLuxOnOff = webBool(value)
                    End Select

                Case "Fenster"
                    If index < 0 OrElse index >= FensterPar.Count Then Exit Sub
                    With FensterPar(index)
                        Select Case id
                            ' CurPo keeps the current angle and CurWi keeps the current position,
                            ' so each slider moves only its own axis.
                            Case "CurPo" : .setMotorPos(CInt(v), .CurAngle, eTriggerFenster.Web, eFensterCmd.HandActiv)
                            Case "CurWi" : .setMotorPos(.CurPos, CInt(v), eTriggerFenster.Web, eFensterCmd.HandActiv)
                            Case "TcOn" : .TimeControlOnOff = webBool(value)
                            Case "SoTiOn" : .Sun.DownOnOff = webBool(value)
                            ' CInt rounds halves to the nearest even number, e.g. "12.5" gives 12
                            ' and "13.5" gives 14.
                            Case "SoTiLux" : .Sun.LightnessDown = CInt(v)
                            Case "SoTiZo" : .Sun.DelayDown = CInt(v)
                            Case "SoTiTempA" : .Sun.TempGrenzAussenTief = CInt(v)
                            Case "SoTiTempI" : .Sun.TempGrenzInnenTief = CInt(v)
                            Case "SoTiPo" : .Sun.PosDown = CInt(v)
                            Case "SoTiWi" : .Sun.AngleDown = CInt(v)
                            Case "SoHoOn" : .Sun.UpOnOff = webBool(value)
                            Case "SoHoLux" : .Sun.LightnessUp = CInt(v)
                            Case "SoHoZo" : .Sun.DelayUp = CInt(v)
                            Case "SoHoTempA" : .Sun.TempGrenzAussenHoch = CInt(v)
                            Case "SoHoTempI" : .Sun.TempGrenzInnenHoch = CInt(v)
                            Case "SoHoPo" : .Sun.PosUp = CInt(v)
                            Case "SoHoWi" : .Sun.AngleUp = CInt(v)
                            Case "SoAzi" : .Sun.Azimut = CInt(v)
                            Case "SoBal" : .Sun.BalanceTime = CInt(v)
                            Case "SoAzHo" : .Sun.Altitude = CInt(v)
                            Case "DaHoOn" : .Dusk.UpOnOff = webBool(value)
                            Case "DaHoLux" : .Dusk.LightnessUp = CInt(v)
                            Case "DaHoZo" : .Dusk.DelayUp = CInt(v)
                            Case "DaHoWi" : .Dusk.AngleUp = CInt(v)
                            Case "DaTiOn" : .Dusk.DownOnOff = webBool(value)
                            Case "DaTiLux" : .Dusk.LightnessDown = CInt(v)
                            Case "DaTiZo" : .Dusk.DelayDown = CInt(v)
                            Case "DaTiWi" : .Dusk.AngleDown = CInt(v)
                            Case "NlOn" : .NightAirCondition.OnOff = webBool(value)
                            Case "NlTemp" : .NightAirCondition.TempLimit = CInt(v)
                            Case "NlPo" : .NightAirCondition.Pos = CInt(v)
                            Case "NlWi" : .NightAirCondition.Angle = CInt(v)
                            Case "NlIs" : .InsectProtect.OnOff = webBool(value)
                            Case "WindOn" : .Wind.OnOff = webBool(value)
                            Case "WindVal" : .Wind.Value = CInt(v)
                            Case "WindZo" : .Wind.DelayDown = CInt(v)
                            Case "EisOn" : .Ice.OnOff = webBool(value)
                            Case "EisEin" : .Ice.Ein = CInt(v)
                            Case "EisAus" : .Ice.Aus = CInt(v)
                            Case "FaRoHo" : .WindowOpen.MotorUp = webBool(value)
                            Case "FaZoTi" : .WindowOpen.DelayDown = CInt(v)
                            Case "ReTi" : .Rain.MotorDown = webBool(value)
                            Case "ReZoTi" : .Rain.DelayDown = CInt(v)
                            Case "RePo" : .Rain.Pos = CInt(v)
                            Case "SiSuOn" : .ViewProtect.OnOff = webBool(value)
                            Case "SiSuLux" : .ViewProtect.Lightness = CInt(v)
                        End Select
                    End With

                Case "Heizung"
                    With cHeizung
                        Select Case id
                            ' Temperatures go through CSng and keep their decimals, e.g. "21.5"
                            ' stays 21.5.
                            Case "HeTempIT" : .setTempSollTag(CSng(v))
                            Case "HeTempIN" : .setTempSollNacht(CSng(v))
                            Case "HeVorGr" : .setTempMaxHeizVorlauf(CSng(v))
                            Case "HeTempGrA" : .setTempGrenzAussen(CSng(v))
                            Case "HeBrWT" : .setTempSollBrauchWasserTag(CSng(v))
                            Case "HeBrWN" : .setTempSollBrauchWasserNacht(CSng(v))
                            Case "HeTakt" : .HeizTakt = CInt(v)
                            Case "HeTempAI" : .TempAIFaktor = CInt(v)
                            Case "HeSonneAI" : .SonneAIFaktor = CInt(v)
                            Case "HeWetterAI" : .VorhersageAIFaktor = CInt(v)
                            Case "HeStabTemp" : .HeizStabGrenzTemp = CInt(v)
                            Case "HeStabTakt" : .HeizStabTakt = CInt(v)
                            Case "HeWasserDelta" : .WasserDelta = CInt(v)
                            Case "HeizungOnOff" : .setHeizungOnOff(webBool(value))
                            Case "BrauchwasserOnOff" : .setBrauchWasserOnOff(webBool(value))
                            Case "ZirkOnOff" : .setZirkOnOff(webBool(value))
                            Case "TimeProgHeiz" : .setTimeProgHeiz(CInt(v))
                        End Select
                    End With

                Case "Lüftung"
                    With cLüftung
                        Select Case id
                            ' The ventilation values are whole numbers and are rounded the same
                            ' way as the window values.
                            Case "LuLeT" : .LeistungTag = CInt(v)
                            Case "LuLeN" : .LeistungNacht = CInt(v)
                            Case "LuFeOff" : .FensterAus = CInt(v)
                            Case "StossLuftTime" : .setStossLuftTime(CInt(v))
                            Case "LüftungOnOff" : .setOnOff(webBool(value))
                            Case "StossLuftOnOff" : .setStossLuftOnOff(webBool(value))
                        End Select
                    End With
            End Select
        Catch ex As Exception
            storeException(ex, $"From: modWebServer.setWebValue({kind}_{index}_{id}_{value})")
        End Try
    End Sub

    ''' <summary>
    ''' setTimeProg_&lt;Kind&gt;_&lt;index&gt;_&lt;start-end&gt;…: each span in minutes from the
    ''' start of the week (day * 1440 + minute of the day).
    ''' </summary>
    Private Sub setWebTimeProg(kind As String, index As Integer, spans As String())
        Try
            ' The list is built completely before it is assigned, so the target gets the whole new
            ' program at once.
            Dim progs As New List(Of clTimeProgItemTimes)
            For Each s As String In spans
                ' Each span is "start-end" in minutes of the week, e.g. "1500-1560" gives minutes
                ' 60 and 120 of day 1.
                Dim se As String() = s.Split("-"c)
                ' A part without exactly one '-' is skipped, and the remaining spans are still
                ' used.
                If se.Length <> 2 Then Continue For
                Dim ss As Integer = CInt(Val(se(0)))
                Dim ee As Integer = CInt(Val(se(1)))
                progs.Add(New clTimeProgItemTimes(ss Mod 1440, ee Mod 1440, ss \ 1440, ee \ 1440))
            Next
            Select Case kind
                Case "Raum"
                    ' The whole program is replaced, so spans the page did not send are removed.
                    If index >= 0 AndAlso index < RaumPar.Count Then RaumPar(index).TimeProgs = progs
                Case "Fenster"
                    If index >= 0 AndAlso index < FensterPar.Count Then FensterPar(index).TimeProgs = progs
                Case "Licht"
                    If index >= 0 AndAlso index < LichtPar.Count Then LichtPar(index).TimeProgs = progs
                Case "Heizung"
                    ' The index is passed on to cHeizung unchecked. Only the room, window and
                    ' light lists are range checked here.
                    cHeizung.setHeizTimeProgs(index, progs)
                Case "BrauchWasser"
                    cHeizung.setBrauchWasserTimeProgs(progs)
                Case "Zirkulation"
                    cHeizung.setZirkTimeProgs(progs)
                Case "Lüftung"
                    cLüftung.setTimeProgs(progs)
            End Select
        Catch ex As Exception
            storeException(ex, $"From: modWebServer.setWebTimeProg({kind}_{index})")
        End Try
    End Sub

    ''' <summary>
    ''' setManRollPos_&lt;scope&gt;_&lt;pos&gt;_&lt;arg&gt;: moves the blinds of the house, a floor
    ''' (arg), the room of RaumPar(arg) or a facade to pos, as the manual buttons of the Haus screen
    ''' do.
    ''' </summary>
    Private Sub setManRollPos(scope As String, pos As Integer, arg As Integer)
        Try
            ' A scope that is not one of the four facades leaves fassade at its default value.
            ' Case Else below compares it only when scope starts with "Fas".
            Dim fassade As eHimmelsrichtung
            Select Case scope
                Case "FasNord" : fassade = eHimmelsrichtung.Nord
                Case "FasOst" : fassade = eHimmelsrichtung.Ost
                Case "FasSüd" : fassade = eHimmelsrichtung.Süd
                Case "FasWest" : fassade = eHimmelsrichtung.West
            End Select
            For Each obj As clFensterParameter In FensterPar
                ' Windows without a motor cannot be moved and are skipped in every scope.
                If Not obj.hasMotor Then Continue For
                Dim r As Integer = getRaumID4Name(obj.Raum)
                Dim result As Boolean
                Select Case scope
                    Case "Haus" : result = True
                    Case "Etage" : result = r >= 0 AndAlso RaumPar(r).Etage = arg
                    ' arg is a RaumPar index, and windows are matched to that room by name.
                    Case "Raum" : result = arg >= 0 AndAlso arg < RaumPar.Count AndAlso obj.Raum = RaumPar(arg).Name
                    Case Else : result = scope.StartsWith("Fas") AndAlso fassade = obj.Sys.MWG
                End Select
                ' A window locked by ice or wind is left where it is, even for the whole house.
                If result AndAlso Not obj.Ice.Locked AndAlso Not obj.Wind.Locked Then
                    ' pos is passed as both position and angle.
                    obj.setMotorPos(pos, pos, eTriggerFenster.Web, eFensterCmd.HandActiv)
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"From: modWebServer.setManRollPos({scope}_{pos}_{arg})")
        End Try
    End Sub

    Private Sub setAllLightOff()
        Try
            For Each lp As clLichtParameter In LichtPar
                ' Only lights that are on are switched, and each goes through its actor, as
                ' setWebValue does.
                If lp.OnOff Then
                    Dim Aktor As clDalmeRex_Aktor = getAktor(lp.Aktor)
                    If Aktor IsNot Nothing Then Aktor.setValue(False)
                End If
            Next
        Catch ex As Exception
            storeException(ex, "From: modWebServer.setAllLightOff()")
        End Try
    End Sub

    ''' <summary>
    ''' POST Schematic from the Schaltplan page (saveToServer): records 'Kind={key:value,…}'
    ''' joined with '&amp;'. Each Sheet record is followed by its Component, Wire, String and Box
    ''' records. The sheets replace those of the editor through updateFromWeb.
    ''' </summary>
    Private Sub setSchematic(data As String)
        Try
            ' The sheets are collected into a BindingList, the type passed to updateFromWeb.
            Dim sheets As New ComponentModel.BindingList(Of clSheet)
            Dim sh As clSheet = Nothing
            For Each record As String In data.Split("&"c)
                ' The record is split at the first '=', so an '=' inside the body stays in the
                ' value.
                Dim eq As Integer = record.IndexOf("="c)
                If eq < 0 Then Continue For
                Dim kind As String = record.Substring(0, eq)
                Dim f As Dictionary(Of String, String) = parseWebObject(record.Substring(eq + 1))
                ' A Sheet record starts a new sheet. The records that follow belong to it until
                ' the next Sheet record.
                If kind = "Sheet" Then
                    sh = New clSheet(webField(f, "name")) With {.Origin = New PointF(CSng(Val(webField(f, "x"))), CSng(Val(webField(f, "y")))),
                                                                 .Zoom = CSng(Val(webField(f, "z")))}
                    ' A zoom of 0, below 0 or missing is set to 1.
                    If sh.Zoom <= 0 Then sh.Zoom = 1
                    sheets.Add(sh)
                    Continue For
                End If
                ' Records that come before the first Sheet record are dropped.
                If sh Is Nothing Then Continue For
                Select Case kind
                    Case "Component"
                        Dim typ As eCompType
                        ' The component type comes by its enum name. An unknown name skips the
                        ' whole component.
                        If Not [Enum].TryParse(webField(f, "typ"), typ) Then Continue For
                        Dim c As New clComponentObject(typ, New PointF(CSng(Val(webField(f, "x"))), CSng(Val(webField(f, "y")))))
                        With c
                            .ID = CInt(Val(webField(f, "id")))
                            .AktorName = webField(f, "aktor")
                            .SensorName = webField(f, "sensor")
                            .InportCount = CInt(Val(webField(f, "inport")))
                            .SchwelleMin = CSng(Val(webField(f, "min")))
                            .SchwelleMax = CSng(Val(webField(f, "max")))
                            .Gain = CSng(Val(webField(f, "gain")))
                            .PWMInterval = CInt(Val(webField(f, "pwmi")))
                            .ReglerTimeTn = CInt(Val(webField(f, "tn")))
                            .CntMax = CInt(Val(webField(f, "counter")))
                            .DurationOn = CInt(Val(webField(f, "on")))
                            .DurationOff = CInt(Val(webField(f, "off")))
                            .Mirror = webBool(webField(f, "mirror"))
                            .Enabled = webBool(webField(f, "enabled"))
                            .EdgeUp = webBool(webField(f, "edgeUp"))
                            .EdgeDown = webBool(webField(f, "edgeDown"))
                            .TimeProgs = TimeProgListFromString(webField(f, "Tcl"))
                            .Message = webField(f, "message")
                            ' pinNetList: the net ids of the inputs, then of the output, each ended by ';'.
                            Dim nets As String() = webField(f, "pinNetList").Split(";"c)
                            ' E.g. InportCount 2 with "4;7;9;" gives the inputs nets 4 and 7 and
                            ' the output net 9. An empty entry leaves that pin's net as it is.
                            For i As Integer = 0 To .InportCount - 1
                                If i < nets.Length AndAlso nets(i) <> "" Then
                                    Dim pin As clComponentPin = .Inport(i)
                                    pin.NetID = CInt(Val(nets(i)))
                                    .Inport(i) = pin
                                End If
                            Next
                            ' The output value is set only when an output net is given.
                            If .InportCount < nets.Length AndAlso nets(.InportCount) <> "" Then
                                Dim pin As clComponentPin = .Outport
                                pin.NetID = CInt(Val(nets(.InportCount)))
                                pin.Value = CSng(Val(webField(f, "outport")))
                                .Outport = pin
                            End If
                        End With
                        sh.Component.Add(c)
                    Case "Wire"
                        Dim pts As New List(Of PointF)
                        ' Points come as "x;y" pairs joined with '|', e.g. "10;20|30;20" gives two
                        ' points. A pair that does not split into two parts is skipped.
                        For Each pt As String In webField(f, "points").Split("|"c)
                            Dim xy As String() = pt.Split(";"c)
                            If xy.Length = 2 Then pts.Add(New PointF(CSng(Val(xy(0))), CSng(Val(xy(1)))))
                        Next
                        Dim w As New clWireObject(pts.ToArray) With {.NetID = CInt(Val(webField(f, "id"))),
                                                                    .SignalType = CType(CInt(Val(webField(f, "typ"))), eSignalType)}
                        For Each nd As String In webField(f, "nodes").Split("|"c)
                            Dim cp As String() = nd.Split(";"c)
                            ' Nodes come as pairs of whole numbers joined with '|', like the
                            ' points.
                            If cp.Length = 2 Then w.Nodes.Add(New tNode(CInt(Val(cp(0))), CInt(Val(cp(1)))))
                        Next
                        sh.Wire.Add(w)
                    Case "String"
                        ' White and transparent are only the starting colors. The rgba strings set
                        ' below replace them.
                        Dim t As New clStringObject(webField(f, "text"), New PointF(CSng(Val(webField(f, "x"))), CSng(Val(webField(f, "y")))), Color.White, Color.Transparent)
                        With t
                            .FontFamily = webField(f, "font")
                            .FontSize = CSng(Val(webField(f, "fontSize")))
                            .FontStyle = webField(f, "fontStyle")
                            ' Each '#' in the color string becomes ',' before it is stored.
                            .rgbaForeColor = webField(f, "foreColor").Replace("#", ",")
                            .rgbaBackColor = webField(f, "backColor").Replace("#", ",")
                        End With
                        sh.TextString.Add(t)
                    Case "Box"
                        Dim b As New clTextBoxObject(webField(f, "title"), New PointF(CSng(Val(webField(f, "x"))), CSng(Val(webField(f, "y")))),
                                                     New SizeF(CSng(Val(webField(f, "w"))), CSng(Val(webField(f, "h")))))
                        b.rgbaForeColor = webField(f, "foreColor").Replace("#", ",")
                        b.rgbaBackColor = webField(f, "backColor").Replace("#", ",")
                        sh.TextBox.Add(b)
                End Select
            Next
            ' Without any Sheet record the editor is not touched, so a body that cannot be read
            ' never empties the schematic.
            If sheets.Count = 0 Then Exit Sub
            Dim editor As csSchaltplanEditor = public_frmSchaltplan.csSchaltplanEditor
            ' The editor is a control on the UI thread, so the update runs there through Invoke,
            ' and the worker waits until it is done.
            editor.Invoke(Sub() editor.updateFromWeb(sheets))
            addWebRequestLog($"Schaltplan übernommen ({sheets.Count} Seiten)")
        Catch ex As Exception
            storeException(ex, "From: modWebServer.setSchematic()")
        End Try
    End Sub

    ''' <summary>
    ''' A record body '{key:value,key:'text',…}' as key/value pairs. Quotes are removed and the
    ''' %auml%-style marks of placeUml are turned back into their characters.
    ''' </summary>
    Private Function parseWebObject(body As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        ' TrimStart and TrimEnd remove every leading '{' and every trailing '}'.
        body = body.Trim.TrimStart("{"c).TrimEnd("}"c)
        Dim parts As New List(Of String)
        Dim cur As New StringBuilder
        Dim inQuote As Boolean
        For Each ch As Char In body
            ' A quote switches quoting on or off and is itself dropped, so "{name:'A,B',x:5}"
            ' gives "name:A,B" and "x:5".
            If ch = "'"c Then
                inQuote = Not inQuote
            ElseIf ch = ","c AndAlso Not inQuote Then
                parts.Add(cur.ToString) : cur.Clear()
            Else
                cur.Append(ch)
            End If
        Next
        parts.Add(cur.ToString)
        ' The marks are turned back only after splitting, so an apostrophe or '&' in a text value
        ' cannot split a record or a field.
        Dim marks As String(,) = {{"%auml%", "ä"}, {"%Auml%", "Ä"}, {"%ouml%", "ö"}, {"%Ouml%", "Ö"}, {"%uuml%", "ü"}, {"%Uuml%", "Ü"}, {"%szlig%", "ß"}, {"%apos%", "'"}, {"%amp%", "&"}}
        For Each part As String In parts
            ' Each field is split at its first ':', so a value may contain ':'. A part without ':'
            ' is ignored. For a repeated key the last value wins.
            Dim c As Integer = part.IndexOf(":"c)
            If c < 0 Then Continue For
            Dim value As String = part.Substring(c + 1)
            For m As Integer = 0 To marks.GetLength(0) - 1
                value = value.Replace(marks(m, 0), marks(m, 1))
            Next
            ' The key is trimmed, the value is not.
            result(part.Substring(0, c).Trim) = value
        Next
        Return result
    End Function

    Private Function webField(f As Dictionary(Of String, String), key As String) As String
        Dim value As String = Nothing
        ' A missing key gives "", which Val reads as 0 and webBool as False.
        Return If(f.TryGetValue(key, value), value, "")
    End Function

#End Region

#Region "Multimedia player"

    ''' <summary>
    ''' mmPlay_&lt;typ&gt;_&lt;ref&gt;, mmStop_&lt;typ&gt;, mmPause_&lt;typ&gt;, mmNext_&lt;typ&gt;, mmPrev_&lt;typ&gt;:
    ''' the page drives the player of the Multimedia screen on its own thread.
    ''' </summary>
    Private Sub mmWebCommand(cmd As String())
        ' The media type is the number in the second part. An empty or non-numeric part gives 0.
        Dim typ As mmType = CType(CInt(Val(cmd(1))), mmType)
        Dim frm As frmMultimedia = public_frmMultimedia
        Select Case cmd(0)
            ' mmPlay is done only when the third part, the ref, is present. Invoke makes the
            ' worker wait until the player has handled the command.
            Case "mmPlay" : If cmd.Length >= 3 Then frm.Invoke(Sub() frm.webPlay(typ, CInt(Val(cmd(2)))))
            Case "mmStop" : frm.Invoke(Sub() frm.webStop(typ))
            Case "mmPause" : frm.Invoke(Sub() frm.webPause(typ))
            Case "mmNext" : frm.Invoke(Sub() frm.webStep(typ, 1))
            Case "mmPrev" : frm.Invoke(Sub() frm.webStep(typ, -1))
        End Select
    End Sub

    ''' <summary>
    ''' The media file of getMmSource_/getMediaFile_/getMediaCover_ &lt;typ&gt;_&lt;ref&gt;; ref "current"
    ''' is the title playing now.
    ''' </summary>
    Private Function getWebMediaFile(cmd As String()) As String
        ' With fewer than three parts there is no file, and sendMmSource and sendMediaFile answer
        ' 404.
        If cmd.Length < 3 Then Return Nothing
        Dim typ As mmType = CType(CInt(Val(cmd(1))), mmType)
        ' "current" is taken from the Musik entry of mmFileName, whatever typ the request gives.
        If cmd(2).Equals("current", StringComparison.OrdinalIgnoreCase) Then Return mmFileName(mmType.Musik)
        ' The ref is the index the page got from getMmData. The screen resolves it to a path on
        ' its own thread.
        Return CStr(public_frmMultimedia.Invoke(Function() public_frmMultimedia.getMediaFilePath(typ, CInt(Val(cmd(2))))))
    End Function

    ''' <summary>
    ''' getMediaCover_&lt;typ&gt;_&lt;ref&gt;: the cover of a title as PNG.
    ''' </summary>
    Private Sub sendMediaCover(response As HttpListenerResponse, cmd As String())
        Dim file As String = getWebMediaFile(cmd)
        ' The cover is fetched on the Multimedia screen's thread and then encoded as PNG by
        ' sendImage.
        Dim img As Image = CType(public_frmMultimedia.Invoke(Function() public_frmMultimedia.getCoverImage(file)), Image)
        sendImage(response, img, ImageFormat.Png)
    End Sub

    ''' <summary>
    ''' getMmSource_&lt;typ&gt;_&lt;ref&gt;_&lt;w&gt;_&lt;h&gt;: a photo fitted into w x h as JPEG.
    ''' </summary>
    Private Sub sendMmSource(response As HttpListenerResponse, cmd As String())
        Dim file As String = getWebMediaFile(cmd)
        If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then
            response.StatusCode = 404
            Exit Sub
        End If
        Using src As Image = Image.FromFile(file)
            ' Width and height default to the source size, so without them the photo keeps its
            ' size.
            Dim w As Integer = If(cmd.Length >= 4, CInt(Val(cmd(3))), src.Width)
            Dim h As Integer = If(cmd.Length >= 5, CInt(Val(cmd(4))), src.Height)
            ' The smaller ratio keeps the aspect ratio, e.g. 4000x3000 into 800x800 gives min(0.2,
            ' 0.267) = 0.2 and so 800x600. A small photo is enlarged the same way.
            Dim scale As Double = Math.Min(Math.Max(1, w) / src.Width, Math.Max(1, h) / src.Height)
            ' Each side is at least one pixel, so a very small target size still gives a valid
            ' bitmap.
            Using bmp As New Bitmap(Math.Max(1, CInt(src.Width * scale)), Math.Max(1, CInt(src.Height * scale)))
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImage(src, 0, 0, bmp.Width, bmp.Height)
                End Using
                sendImage(response, bmp, ImageFormat.Jpeg)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' getMediaFile_&lt;typ&gt;_&lt;ref&gt;: the media file itself, for the browser's own player.
    ''' </summary>
    Private Sub sendMediaFile(response As HttpListenerResponse, cmd As String())
        Dim file As String = getWebMediaFile(cmd)
        If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then
            response.StatusCode = 404
            Exit Sub
        End If
        ' The whole file is read into memory and sent in one response with its full length.
        sendBytes(response, IO.File.ReadAllBytes(file), getContentType(file))
    End Sub

#End Region

#Region "Multimedia tree"

    ''' <summary>
    ''' One row of the media tree of the Multimedia page: name, 1 for a folder or 2 for a file
    ''' (eFolder/eFile of ScriptMM) and depth. The index in the list is the ref the page sends.
    ''' </summary>
    Friend Class clMmFileWebItem
        Public Property Name As String
        Public Property Typ As Integer
        Public Property Level As Integer
    End Class

    ''' <summary>
    ''' Three lists indexed by media type 0 to 2. updateMmFileWebList replaces each with a new list,
    ''' so the refs stay those of the last ScriptMM.
    ''' </summary>
    Private ReadOnly m_mmFileWebList As List(Of clMmFileWebItem)() = {New List(Of clMmFileWebItem), New List(Of clMmFileWebItem), New List(Of clMmFileWebItem)}

    ''' <summary>
    ''' The media tree of type typ (Musik, Video, Photo) as a flat list, depth first, as it was
    ''' when ScriptMM was last written.
    ''' </summary>
    Friend Function mmFileWebList(typ As Integer) As List(Of clMmFileWebItem)
        Return m_mmFileWebList(typ)
    End Function

    Private Sub updateMmFileWebList()
        Try
            ' getTreeViewJson gives one tree for each media type. A missing tree leaves that type
            ' with an empty list.
            Dim trees As List(Of modMultimedia.TreeNodeJson)() = getTreeViewJson()
            For typ As Integer = 0 To 2
                Dim lst As New List(Of clMmFileWebItem)
                If trees IsNot Nothing AndAlso typ < trees.Length AndAlso trees(typ) IsNot Nothing Then addMmFileWebItems(lst, trees(typ), 0)
                m_mmFileWebList(typ) = lst
            Next
        Catch ex As Exception
            storeException(ex, "From: modWebServer.updateMmFileWebList()")
        End Try
    End Sub

    Private Sub addMmFileWebItems(lst As List(Of clMmFileWebItem), nodes As List(Of modMultimedia.TreeNodeJson), level As Integer)
        For Each n As modMultimedia.TreeNodeJson In nodes
            If n Is Nothing Then Continue For
            ' Folder, open folder and desktop nodes count as folders. Every other type is a file.
            Dim isFolder As Boolean = n.Type = mmIcon.Folder.ToString OrElse n.Type = mmIcon.FolderOpen.ToString OrElse n.Type = mmIcon.Desktop.ToString
            lst.Add(New clMmFileWebItem With {.Name = n.Text, .Typ = If(isFolder, 1, 2), .Level = level})
            ' Children are added right after their parent with Level + 1, which getMmData relies
            ' on to find a folder's rows.
            If n.Nodes IsNot Nothing Then addMmFileWebItems(lst, n.Nodes, level + 1)
        Next
    End Sub

    ''' <summary>
    ''' getMmData_&lt;typ&gt;_&lt;ref&gt;: the rows below folder ref as 'name;typ;level;ref|'.
    ''' </summary>
    Private Function getMmData(typ As Integer, ref As Integer) As String
        Dim result As New StringBuilder
        ' A typ outside 0 to 2 or a ref outside the list gives an empty answer.
        If typ < 0 OrElse typ > 2 Then Return ""
        Dim lst As List(Of clMmFileWebItem) = m_mmFileWebList(typ)
        If ref < 0 OrElse ref >= lst.Count Then Return ""
        ' E.g. rows A(level 0), B(1), C(1), D(2), E(0) with ref 0 give B and C: D is one level
        ' deeper and E ends the folder. The reply is "B;2;1;1|C;1;1;2|" when B is a file and C a
        ' folder.
        Dim level As Integer = lst(ref).Level
        For i As Integer = ref + 1 To lst.Count - 1
            ' The first row at or above the folder's level ends its contents.
            If lst(i).Level <= level Then Exit For
            If lst(i).Level = level + 1 Then
                result.Append(lst(i).Name).Append(";").Append(lst(i).Typ).Append(";").Append(lst(i).Level).Append(";").Append(i).Append("|")
            End If
        Next
        Return result.ToString
    End Function

#End Region

End Module
