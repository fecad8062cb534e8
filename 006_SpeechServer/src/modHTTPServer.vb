' Serves audio files from the user's temp folder over HTTP, so clients can fetch a WAV or MP3 by
' file name. startHTTPServer builds a wildcard-host prefix from modGlobal's protocol and port,
' starts the shared HttpListener and hands it to HandleHTTPRequestsAsync. That loop answers one
' request at a time for as long as the listener is running. GET requests with a path are resolved
' by handlePathController, and every other request gets a short placeholder body. stopHTTPServer
' aborts and closes the same listener, and both start and stop report their outcome through an
' event.
Imports System.Net
Imports System.Text
Imports CommonTools

Module modHTTPServer
    ''' <summary>
    ''' Shared by start, stop and the request loop; every call to startHTTPServer replaces it with a
    ''' new instance.
    ''' </summary>
    Dim myHttpListener As HttpListener
    Dim listenerTask As Task

    ''' <summary>
    ''' The result text is either a status message or the text of the exception that ended the
    ''' attempt.
    ''' </summary>
    Friend Event onWifiServerStart(result As String)
    Friend Event onWifiServerStop(result As String)

    Friend Sub startHTTPServer()
        Dim Res As String = ""

        myHttpListener = New HttpListener
        Try
            Dim HttpUrl As String = modGlobal.HTTPProtocol & "://*:" & modGlobal.HTTPPort.ToString & "/"

            myHttpListener.Prefixes.Add(HttpUrl)
            myHttpListener.Start()
            ' The loop is not awaited, so this sub returns as soon as the loop reaches its first
            ' GetContextAsync.
            listenerTask = HandleHTTPRequestsAsync(myHttpListener)

            Res = "Wifiserver (Port " & modGlobal.HTTPPort.ToString & ") gestartet..."
        Catch exc As Exception
            ' An access-denied message (German text) only goes into the event result, while any
            ' other error also opens a dialog.
            Select Case exc.Message.ToLower
                Case "zugriff verweigert"
                Case Else
                    MessageBox.Show("Unbekannter Fehler!" & vbNewLine & exc.Message, "Error", MessageBoxButtons.OK)
            End Select
            Res = exc.Message
        Finally
            ' Raised in Finally, so subscribers hear about both success and failure.
            RaiseEvent onWifiServerStart(Res)
        End Try
    End Sub

    Friend Sub stopHTTPServer()
        Dim Res As String = ""

        Try
            ' Calling stop before any start leaves Res empty, and the event still fires with "".
            If Not myHttpListener Is Nothing Then
                If myHttpListener.IsListening Then
                    myHttpListener.Abort()
                End If
                myHttpListener.Close()
                Res = "Wifiserver gestoppt..."
            End If
        Catch exc As Exception
            Res = exc.Message
        Finally
            RaiseEvent onWifiServerStop(Res)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a request path into the response body and sets the matching content type on response;
    ''' a missing file, an unknown extension or a path outside the temp folder gets "Ok" as
    ''' text/html.
    ''' </summary>
    Private Function handlePathController(ByRef response As HttpListenerResponse, path As String) As Byte()
        Dim Buffer() As Byte = {}

        Try
            Dim tempfolder As String = System.IO.Path.GetFullPath(System.IO.Path.GetTempPath())
            ' The trailing separator keeps a sibling folder such as C:\Temp2 from passing the
            ' prefix test for C:\Temp.
            If Not tempfolder.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                tempfolder &= System.IO.Path.DirectorySeparatorChar.ToString()
            End If
            ' GetFullPath resolves ".." parts, so "x.wav" becomes C:\Temp\x.wav, and a path that
            ' climbs out of the folder no longer starts with tempfolder.
            Dim filename As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(tempfolder, path))
            Dim fileext As String = System.IO.Path.GetExtension(filename)

            ' Clearing the extension sends the request to the "Ok" branch of the Select below.
            If Not filename.StartsWith(tempfolder, StringComparison.OrdinalIgnoreCase) Then fileext = ""
            If FileIO.FileSystem.FileExists(filename) = False Then fileext = ""
            Select Case fileext.ToLower
                Case ".wav"
                    response.ContentType = "audio/wav"
                    Buffer = System.IO.File.ReadAllBytes(filename)
                Case ".mp3"
                    response.ContentType = "audio/mpeg"
                    Buffer = System.IO.File.ReadAllBytes(filename)

                Case Else
                    response.ContentType = "text/html"
                    Buffer = System.Text.Encoding.UTF8.GetBytes("Ok")
            End Select

        Catch ex As Exception
            ' When reading fails, the empty initial buffer is returned and any content type
            ' already set stays on the response.
            modUDPInit.storeException(ex)
        End Try

        Return Buffer
    End Function

    Private Async Function HandleHTTPRequestsAsync(listener As System.Net.HttpListener) As Task
        ' "{}" is the default body for requests that are not GETs with a path.
        Dim Buffer() As Byte = Encoding.UTF8.GetBytes("{}")

        Do While listener.IsListening
            Dim context As HttpListenerContext = Await listener.GetContextAsync()
            Dim request As HttpListenerRequest = context.Request
            Dim response As HttpListenerResponse = context.Response
            Dim RemIPEndPoint As System.Net.IPEndPoint = context.Request.RemoteEndPoint
            Dim hostname As String
            ' Reset on every pass, so the body of one request never carries over to the next.
            Buffer = Encoding.UTF8.GetBytes("{}")

            Try
                hostname = modUDPServer.GetClientHostname(RemIPEndPoint.Address)

                ' These headers stop caching and allow any web page origin to call the server.
                response.Headers.Add("expires", "1")
                response.Headers.Add("Cache-Control", "no-cache")
                response.Headers.Add("Access-Control-Allow-Origin", "*")

                response.StatusCode = 200
                response.ContentEncoding = Encoding.UTF8

                Dim actionCode As String = request.HttpMethod
                Select Case actionCode
                    Case "GET"
                        Dim path As String = request.Url.GetComponents(UriComponents.Path, UriFormat.SafeUnescaped)
                        ' Requests whose path is empty or a single character keep the "{}" body.
                        If path.Length > 1 Then
                            Buffer = handlePathController(response, path)
                        End If
                End Select

            Catch ex As Exception
                modUDPInit.storeException(ex)
            End Try

            ' HTML Seite zurückgeben, um Kompatibilität mit Websites herzustellen
            Try
                ' The body is always written, even after an exception above, so the client still
                ' gets a response.
                response.ContentLength64 = Buffer.Length
                Dim st As System.IO.Stream = response.OutputStream
                Await st.WriteAsync(Buffer, 0, Buffer.Length)
                st.Close()

                response.Close()
            Catch ex As Exception
                modUDPInit.storeException(ex)
                ' When writing fails, Abort drops the connection instead of leaving it open.
                response.Abort()
            End Try
        Loop
    End Function
End Module
