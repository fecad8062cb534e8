' Shared by the HTTP stand-ins (stubs/ai, weather, radio; linked into each project): the HttpListener that
' takes the requests one after another and hands each to the server's handler, and the JSON answer.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Friend Module StubHttp

    ''' <summary>
    ''' Starts an HttpListener on the prefixes that hands every request to handle while it waits for the
    ''' next one; a request that handle fails on is answered 500 {"error": message}.
    ''' </summary>
    Function Listen(handle As Action(Of HttpListenerContext), ParamArray prefixes As String()) As HttpListener
        Dim listener As New HttpListener
        For Each prefix As String In prefixes
            listener.Prefixes.Add(prefix)
        Next
        listener.Start()
        Dim onContext As AsyncCallback = Nothing
        onContext = Sub(ar As IAsyncResult)
                        Dim ctx As HttpListenerContext
                        Try
                            ctx = listener.EndGetContext(ar)
                        Catch
                            Exit Sub ' stopped
                        End Try
                        Try
                            listener.BeginGetContext(onContext, Nothing)
                        Catch
                        End Try
                        Try
                            handle(ctx)
                        Catch ex As Exception
                            Try
                                Answer(ctx, 500, New JObject From {{"error", ex.Message}})
                            Catch
                            End Try
                        End Try
                    End Sub
        listener.BeginGetContext(onContext, Nothing)
        Return listener
    End Function

    Sub StopListening(listener As HttpListener)
        Try
            listener.Stop()
            listener.Close()
        Catch
        End Try
    End Sub

    Sub Answer(ctx As HttpListenerContext, status As Integer, json As JToken)
        Dim data As Byte() = Encoding.UTF8.GetBytes(json.ToString(Formatting.None))
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "application/json; charset=utf-8"
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.OutputStream.Close()
    End Sub
End Module
