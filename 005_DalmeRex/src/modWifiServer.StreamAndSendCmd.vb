Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports DalmeRex.modInternet
Imports DalmeRex.modPublic

Partial Public Module modWifiServer

#Region "rtsp_site"

    ' The files that Play handed to a speaker or Chromecast (full paths). Besides files in the temp
    ' folder, the stream endpoint sends only these.
    Friend ReadOnly StreamFiles As New Concurrent.ConcurrentDictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Serves a local file: the path is the unescaped text after the first "file=" in the raw URL,
    ''' or else the whole unescaped raw URL. The file is sent only if it exists and lies under the
    ''' temp folder or is listed in StreamFiles; otherwise the answer is 400 with no body. Example:
    ''' "/play?file=song%20a.mp3" gives "song a.mp3", a bare name, so the temp folder's copy is used
    ''' if it is present.
    ''' </summary>
    Private Async Function handleStreamRequestAsync(request As HttpListenerRequest, response As HttpListenerResponse) As Task
        Try
            Dim rawUrl As String = request.RawUrl
            Dim filePath As String = Uri.UnescapeDataString(rawUrl)
            If rawUrl.Contains("file=") Then
                ' Everything after "file=" is taken, so any further query parameters behind it
                ' become part of the path.
                Dim startIndexOffset As Integer = rawUrl.IndexOf("file=") + "file=".Length
                Dim filePath2 As String = rawUrl.Substring(startIndexOffset)
                Dim tempPath As String = Path.GetTempPath
                filePath = Uri.UnescapeDataString(filePath2)

                ' Only a bare name is tried in the temp folder, and the temp path is kept only if
                ' that file exists there. Otherwise the name stays relative and is resolved
                ' against the current directory by File.Exists and GetFullPath.
                If modTools.getFilePathMode(filePath) = modTools.FilePathMode.FileOnly Then
                    Dim tmpPath As String = Path.Combine(tempPath, filePath)
                    If File.Exists(tmpPath) Then
                        filePath = tmpPath
                    End If
                End If
            End If

            ' GetFullPath on both sides resolves ".." segments before the prefix test. StreamFiles
            ' is matched against the full path, ignoring case, so its entries only match when they
            ' were added as full paths.
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) OrElse
                Not (Path.GetFullPath(filePath).StartsWith(Path.GetFullPath(Path.GetTempPath), StringComparison.OrdinalIgnoreCase) OrElse
                     StreamFiles.ContainsKey(Path.GetFullPath(filePath))) Then
                response.StatusCode = 400 ' Bad Request
            Else
                Try
                    response.ContentType = modWebServer.getContentType(filePath)
                    response.StatusCode = 200
                    Using fileStream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                        Try
                            ' If the length cannot be read, the error is ignored and the response
                            ' goes out without a Content-Length.
                            response.ContentLength64 = fileStream.Length
                        Catch
                        End Try

                        Dim outputStream As Stream = response.OutputStream
                        If outputStream?.CanWrite = True Then
                            Await fileStream.CopyToAsync(outputStream)
                            Await outputStream.FlushAsync
                        End If
                    End Using
                Catch ex As Exception
                    ' Set when the content type lookup, opening the file or copying it throws.
                    ' Errors before this block are only logged by the outer catch, which leaves
                    ' the status as it was.
                    response.StatusCode = 500 ' Internal Server Error
                End Try
            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Writes the whole buffer under a matching Content-Length, without flushing or closing the
    ''' stream. A failure is only logged, tagged with the caller's source text.
    ''' </summary>
    Private Async Function sendResponseAsync(response As HttpListenerResponse, buffer As Byte(), contentType As String, source As String) As Task
        Try
            response.ContentType = contentType
            response.ContentLength64 = buffer.Length
            Dim outputStream As Stream = response.OutputStream
            If outputStream?.CanWrite = True Then
                Await outputStream.WriteAsync(buffer, 0, buffer.Length)
            End If
        Catch ex As Exception
            modTools.storeException(ex, String.Format("From: modWifiServer.sendResponse.WriteAsync({0})", source))
        End Try
    End Function

#End Region

#Region "Send Data to Shelly Plugs"

    ''' <summary>
    ''' Post a data object as JSON string formatted to a Stepper Motor Controller
    ''' </summary>
    ''' <param name="smCtrl">the clSMController object</param>
    ''' <param name="path">like "/set/bClosedLoopMode?" followed by parameters to set</param>
    ''' <param name="data">a populated data object to post</param>
    Friend Async Function sendControllerCmdAsync(smCtrl As clSMController, path As String, data As Object) As Task(Of Boolean)
        Dim ret As Boolean = False
        Try
            If modSecurity.License.Mode = eLicenseMode.Demo Then
                Return True
            End If
            If Not smCtrl.Activ Then
                Return True
            End If
            Dim url As String = $"{CommonTools.modGlobal.WifiProtocol}://{smCtrl.IP}:{smCtrl.Port}{path}"
            Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(data)
            Dim content As New StringContent(jsonString, Encoding.UTF8, "application/json")
            Using client As New HttpClient
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                ' A non-2xx status does not throw here, but a timeout or connection error does.
                ' The catch then returns False without updating Alive or raising the signal
                ' events.
                Dim response As HttpResponseMessage = Await client.PostAsync(url, content)
                ret = response.IsSuccessStatusCode
                If ret Then
                    Dim responseFromServer As String = Await response.Content.ReadAsStringAsync()
                    Dim scd As clSMControllerDevice = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clSMControllerDevice)(responseFromServer, json_settings)
                    Await DalmeRexPostResponse(smCtrl, scd)
                Else
                    Dim sdata As New sWifiRequest With {
                        .Host = smCtrl.Name
                    }
                    WifiSendFailMessage(sdata)
                End If
                ' Alive follows each exchange that got an HTTP answer, and WifiSignalChanged runs
                ' after it so that it sees the new state.
                smCtrl.Alive = ret
                WifiSignalChanged(smCtrl)
                EventOutgoingData(smCtrl.Name, $"sendControllerCmd: {path}")
            End Using
        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.sendControllerCmd({smCtrl.Name})")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Send a data query to shelly
    ''' </summary>
    ''' <param name="smCtrl">Stepper Motor Controller object</param>
    ''' <param name="query">the GET query to provide data</param>
    ''' <returns>true upon success</returns>
    Friend Async Function sendShellyCmdAsync(smCtrl As clSMController, query As String) As Task(Of Boolean)
        ' Success means the GET body starts with "{", so a 2xx reply with any other text, even
        ' with leading whitespace, marks the controller not alive. Demo mode and inactive
        ' controllers return True, as in sendControllerCmdAsync.
        Dim ret As Boolean = False
        Dim responseFromServer As String = Nothing
        Try
            If modSecurity.License.Mode = eLicenseMode.Demo Then
                Return True
            End If
            If Not smCtrl.Activ Then
                Return True
            End If
            Using client As New HttpClient
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                ' GetStringAsync throws on a non-2xx status, so an error reply goes to the catch
                ' and leaves Alive unchanged.
                responseFromServer = Await client.GetStringAsync($"{CommonTools.modGlobal.WifiProtocol}://{smCtrl.IP}:{smCtrl.Port}{query}")
                If responseFromServer IsNot Nothing Then
                    ret = responseFromServer.StartsWith("{")
                End If
            End Using
            smCtrl.Alive = ret
            WifiSignalChanged(smCtrl)
            EventOutgoingData(smCtrl.Name, $"Shelly: {query}")
        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.sendShellyCmd({smCtrl.Name})")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Unlike the two methods above, this one sends even in demo mode or for an inactive
    ''' controller. It discards the body and leaves Alive and the events alone; True means the GET
    ''' finished with a 2xx status.
    ''' </summary>
    Friend Async Function sendGetCmdAsync(smctrl As clSMController, pathQuery As String) As Task(Of Boolean)
        Dim baseAddress As String = $"{CommonTools.modGlobal.WifiProtocol}://{smctrl.IP}:{smctrl.Port}"
        Try
            Using client As New HttpClient
                client.Timeout = TimeSpan.FromSeconds(HttpClientTimeOut)
                Await client.GetStringAsync($"{baseAddress}{pathQuery}")
                Return True
            End Using
        Catch ex As Exception
            modTools.storeException(ex, $"From: modWifiServer.sendGetCmd({baseAddress})")
        End Try
        Return False
    End Function

#End Region

End Module
