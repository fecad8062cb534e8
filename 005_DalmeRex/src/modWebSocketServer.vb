Imports System.Net
Imports System.Net.Sockets
Imports System.Net.WebSockets
Imports System.Reflection
Imports System.Text
Imports CommonTools.clsCommonTools
Imports CommonTools.clsLameWrapper
Imports CommonTools.clsLogging
Imports CommonTools.clsSettings
Imports CommonTools.clsTextToSpeech
Imports CommonTools.modGlobal
Imports CommonTools.modSpeak
Imports DalmeRex.clsImageProcessor
Imports DalmeRex.MJPEG_RTSP_Stream
Imports DalmeRex.modErrorHandler
Imports DalmeRex.modFrmMain
Imports DalmeRex.modGlobalEnums
Imports DalmeRex.modPI
Imports DalmeRex.PI_Class
Imports DalmeRex.SM3
Imports DalmeRex.Stepper.clsStepper
Imports DalmeRex.Stepper2GPIO
Imports DalmeRex.Tools
Imports DalmeRex.UPnP
Imports DalmeRex.WiFi
Imports System.Drawing.Imaging
Imports System.Threading
Imports NAudio.Wave

Public Module modWebSocketServer
    ' Erstellen eines HttpListener-Objekts
    Private Property WebSocketListener As HttpListener
    ' Globales CancellationTokenSource-Objekt, um den Thread abzubrechen
    Private cts As System.Threading.CancellationTokenSource
    ' Globales Task-Objekt für die Hauptanforderungsschleife
    Private mainWebSocketTask As Task

    ' Funktion zum Bereinigen und Stoppen des HttpListener
    Public Function WebSocketServerStop() As String
        ' The order matters. Cancelling first makes the loop condition false, Stop then unblocks
        ' the waiting GetContext so the loop can leave, and only then is Wait safe. The
        ' null-conditional calls let this run before any start.
        Try
            cts?.Cancel()
            WebSocketListener?.Stop()
            WebSocketListener?.Close()
            mainWebSocketTask?.Wait() ' Warten Sie, bis die Hauptanforderungsschleife beendet wird
            ' The result is assigned to the function name and then prefixed with weekday and time,
            ' for example "Mon 14:03:07 WebSocketserver gestoppt...".
            WebSocketServerStop = "WebSocketserver gestoppt..."
        Catch ex As Exception
            storeException(ex)
            WebSocketServerStop = ex.Message
        End Try
        Return Format(Now, "ddd HH:mm:ss") & " " & WebSocketServerStop
    End Function
    ' Funktion zum Einrichten und Starten des WebSocket-Servers
    Public Function WebSocketServerStart() As String
        ' If a server task is still running, status stays empty and the result is only the
        ' timestamp and a space.
        Dim status As String = ""
        Try
            ' Prüfen, ob der WebSocket-Server nicht bereits ausgeführt wird
            If mainWebSocketTask Is Nothing OrElse mainWebSocketTask.IsCompleted Then
                ' A new source is needed on every start because a cancelled
                ' CancellationTokenSource cannot be reset.
                cts = New System.Threading.CancellationTokenSource()
                mainWebSocketTask = Task.Run(AddressOf mainRequestLoop)
                status = String.Format("WebSocketserver (Port {0}) gestartet...", WifiPort)
            End If
        Catch ex As Exception
            storeException(ex)
            status = ex.Message
        End Try
        WebSocketServerStart = String.Format("{0} {1}", Format(Now, "ddd HH:mm:ss"), status)
    End Function

    ' Methode zum Aktualisieren des Status auf der Weboberfläche
    Sub UpdateStatus(status As String)

    End Sub

    ' Hauptanforderungsschleife
    Private Sub mainRequestLoop()
        Try
            ' HttpListener requires each prefix to end with "/".
            Dim url As String = $"{WifiProtocol}://{Prefix}:{WifiPort}/"
            ' Erstellen eines HttpListener-Objekts
            WebSocketListener = New HttpListener
            ' Den Prefix zum Listener hinzufügen
            WebSocketListener.Prefixes.Add(url)
            ' Starten des HttpListener
            WebSocketListener.Start()
            ' Cancellation is only checked between requests, because GetContext blocks until a
            ' request arrives or the listener is stopped.
            Do While Not cts.Token.IsCancellationRequested
                ' Auf eingehende Verbindungen warten
                Dim context As HttpListenerContext = WebSocketListener.GetContext()
                ' Verbindungsaufbau zum WebSocket-Server
                If context.Request.IsWebSocketRequest Then
                    ' Each WebSocket connection gets its own worker and thread, and all of them
                    ' share the server token, so cancelling also aborts their pending receives and
                    ' sends.
                    Dim worker As New WebSocketRequestWorker(context, cts.Token)
                    ' handleWebSocketRequest is an Async Sub, so this thread returns at its first
                    ' Await and the rest runs on continuations.
                    Dim workerThread As New Threading.Thread(AddressOf worker.handleWebSocketRequest)
                    workerThread.Start()
                Else
                    ' Plain HTTP requests are answered with 400 and closed at once.
                    context.Response.StatusCode = 400
                    context.Response.Close()
                End If
            Loop
        Catch ex As Exception
            ' Any exception, including the one GetContext throws after the listener is stopped,
            ' ends the loop and completes the task, which allows a later start.
            storeException(ex)
        End Try
    End Sub

    ' Worker-Klasse zur Verarbeitung von WebSocket-Anfragen
    Private Class WebSocketRequestWorker
        Private ReadOnly context As HttpListenerContext
        Private cancellationToken As System.Threading.CancellationToken

        Public Sub New(context As HttpListenerContext, cancellationToken As System.Threading.CancellationToken)
            Me.context = context
            Me.cancellationToken = cancellationToken
        End Sub

        ' Methode zur Verarbeitung von WebSocket-Anfragen
        Public Async Sub handleWebSocketRequest()
            ' The socket is declared outside the Try so that Finally can dispose it.
            Dim webSocket As System.Net.WebSockets.WebSocket = Nothing

            ' Verarbeitung von WebSocket-Nachrichten
            Try
                ' Passing Nothing accepts the connection without a subprotocol.
                Dim wsContext = Await context.AcceptWebSocketAsync(Nothing)
                webSocket = wsContext.WebSocket
                ' The upper bound is 10230, so the buffer holds 10231 bytes, and longer messages
                ' arrive in several chunks.
                Dim buffer As Byte() = New Byte(10230) {}
                ' One decoder is kept for the whole connection so that a multi-byte UTF-8
                ' character split across chunks is carried over to the next chunk.
                Dim decoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()

                ' Empfang von Daten
                Dim sb As New Text.StringBuilder()

                ' The loop ends once the state leaves Open, for example after the close handshake
                ' below.
                Do While webSocket.State = WebSocketState.Open
                    Dim result = Await webSocket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), cancellationToken)
                    ' A close frame from the client is answered with a normal closure, which moves
                    ' the socket out of the Open state.
                    If result.MessageType = WebSocketMessageType.Close Then
                        Await webSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, String.Empty, cancellationToken)
                    Else
                        ' The array is sized with GetCharCount using the same flush flag. If a
                        ' 3-byte character arrives as 2 bytes and then 1, the first chunk gives a
                        ' zero-length array and the second gives one character.
                        Dim chars(decoder.GetCharCount(buffer, 0, result.Count, result.EndOfMessage) - 1) As Char
                        Dim charCount As Integer = decoder.GetChars(buffer, 0, result.Count, chars, 0, result.EndOfMessage)
                        Dim receivedData As String = New String(chars, 0, charCount)

                        ' Anhängen an den Text
                        sb.Append(receivedData)

                        ' Prüfen, ob dies die letzte Nachricht ist
                        If result.EndOfMessage Then
                            ' Den gesamten Inhalt analysieren
                            Dim fullContent As String = sb.ToString()

                            ' Antwort an den Client senden
                            Dim smController As clSMController = getSMController(context.Request.RemoteEndPoint.Address)
                            ' The client's IP address selects the controller, and the complete
                            ' text message is passed on once all chunks are in.
                            handlePostRequest(smController, Nothing, fullContent)
                            ' The reply echoes the whole received message behind a fixed prefix.
                            Dim responseString As String = $"Antwort vom Server: {fullContent}"
                            Dim responseBuffer() As Byte = System.Text.Encoding.UTF8.GetBytes(responseString)
                            Await webSocket.SendAsync(New ArraySegment(Of Byte)(responseBuffer), WebSocketMessageType.Text, True, cancellationToken)
                            ' Clearing the builder makes sure the next message starts empty.
                            sb.Clear()
                        End If
                    End If
                Loop
            Catch ex As Exception
                ' An exception here, including cancellation, ends only this connection.
                storeException(ex)
            Finally
                If webSocket IsNot Nothing Then
                    webSocket.Dispose()
                End If
            End Try

        End Sub
    End Class

End Module
